' Represents one editable row in a tree of station rows and keeps a WinForms TreeNode in step with
' it. Each row carries command data, retry and error settings, and a RowNodeCollection of child
' rows. Its RowType decides, through AuthByType, whether it may hold children, be edited, be
' deleted or be moved between levels. The add, insert, remove and move methods work through
' ParentNode and RowNodes. The display methods render the fields into the tree node according to
' the shared NodeStyles table, which InitNodeStyles or LoadNodeStyles must fill before anything is
' rendered. Rows and styles are written to XML and read back by loaders that use the same element
' names and throw on any other element.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Namespace Station
    Public NotInheritable Class RowNode
        ''' <summary>
        ''' The default row is a Flow row with empty text fields, Action on, one retry and a
        ''' RetryInterval of 100. UpdateTreeNode runs before the Tag is set and does nothing while
        ''' NodeStyles is Nothing, so a row built before styles are loaded keeps a blank tree node
        ''' until it is refreshed.
        ''' </summary>
        Sub New()
            RowType = RowTypeEnum.Flow
            ' The RowType setter on the line above already runs AuthByType, so this repeat call
            ' leaves the permission flags the same.
            AuthByType(RowType)
            Me.Action = True
            RecordName = String.Empty
            Me.Retry = 1
            Me.RetryInterval = 100
            Me.Label = String.Empty
            Me.Description = String.Empty
            Me.ErrorCode = String.Empty
            Me.ErrorMessage = String.Empty
            Me.CommandType = String.Empty
            Me.Command = String.Empty
            Parameters = New List(Of CommandParam)
            Children = New List(Of RowNode)
            RowNodes = New RowNodeCollection(Me)
            TreeNode = New TreeNode
            UpdateTreeNode(TreeNode)
            TreeNode.Tag = Me
        End Sub

        ''' <summary>
        ''' Uses the same defaults as the parameterless constructor but takes the given type, label
        ''' and description; these show in the tree text only once NodeStyles is set.
        ''' </summary>
        Sub New(type As RowTypeEnum, text As String, desc As String)
            RowType = type
            AuthByType(RowType)
            Me.Action = True
            RecordName = String.Empty
            Me.Retry = 1
            Me.RetryInterval = 100
            Me.Label = text
            Me.Description = desc
            Me.ErrorCode = String.Empty
            Me.ErrorMessage = String.Empty
            Me.CommandType = String.Empty
            Me.Command = String.Empty
            Parameters = New List(Of CommandParam)
            Children = New List(Of RowNode)
            RowNodes = New RowNodeCollection(Me)
            TreeNode = New TreeNode
            UpdateTreeNode(TreeNode)
            TreeNode.Tag = Me
        End Sub

        ''' <summary>
        ''' Uses the same defaults, with only the type chosen by the caller.
        ''' </summary>
        Sub New(type As RowTypeEnum)
            RowType = type
            AuthByType(RowType)
            Me.Label = String.Empty
            Me.Description = String.Empty
            Me.Action = True
            RecordName = String.Empty
            Me.Retry = 1
            Me.RetryInterval = 100
            Me.ErrorCode = String.Empty
            Me.ErrorMessage = String.Empty
            Me.CommandType = String.Empty
            Me.Command = String.Empty
            Parameters = New List(Of CommandParam)
            Children = New List(Of RowNode)
            RowNodes = New RowNodeCollection(Me)
            TreeNode = New TreeNode
            UpdateTreeNode(TreeNode)
            TreeNode.Tag = Me
        End Sub

        Enum RowTypeEnum
            FixedModule
            [Module]
            Control
            Flow
        End Enum
        Property Label As String
        Property Description As String
        Property Action As Boolean
        Property RecordName As String
        Property Retry As Integer
        Property RetryInterval As Integer
        Property ErrorCode As String
        Property ErrorMessage As String
        Property CommandType As String
        Property Command As String
        Property Parameters As List(Of CommandParam)
        Private _rowType As RowTypeEnum
        ''' <summary>
        ''' Setting the type always recomputes the four permission flags, so a type read from XML or
        ''' from the grid also changes what the row may do.
        ''' </summary>
        Property RowType As RowTypeEnum
            Set(value As RowTypeEnum)
                _rowType = value
                AuthByType(value)
            End Set
            Get
                Return _rowType
            End Get
        End Property
        Property TreeNode As TreeNode
        Property TreeView As TreeViewEx
        Property StationPlan As StationPlan
        Property RowLever As Integer '0 means fixed. when insert new node, the lever of children equal to parent+1
        Property RowIndex As Integer
        Property RowNodes As RowNodeCollection
        Property ParentNode As RowNode
        ''' <summary>
        ''' This class only creates the list empty and reads it in Clone; nothing in this class adds
        ''' to it.
        ''' </summary>
        Friend Children As List(Of RowNode)

        ''' <summary>
        ''' Permission table by type. FixedModule can take children but cannot be edited, deleted or
        ''' moved to another level. Module and Control allow everything. Flow allows everything
        ''' except holding children.
        ''' </summary>
        Private Sub AuthByType(type As RowTypeEnum)
            Select Case type
                Case RowTypeEnum.FixedModule
                    Me.CanAddChildNode = True
                    Me.CanChangeContent = False
                    Me.CanDelete = False
                    Me.CanChangeLever = False
                Case RowTypeEnum.Module
                    Me.CanAddChildNode = True
                    Me.CanChangeContent = True
                    Me.CanDelete = True
                    Me.CanChangeLever = True
                Case RowTypeEnum.Control
                    Me.CanAddChildNode = True
                    Me.CanChangeContent = True
                    Me.CanDelete = True
                    Me.CanChangeLever = True
                Case RowTypeEnum.Flow
                    Me.CanAddChildNode = False
                    Me.CanChangeContent = True
                    Me.CanDelete = True
                    Me.CanChangeLever = True
            End Select
        End Sub

        'Authentication define
        Property CanDelete As Boolean
        Property CanAddChildNode As Boolean
        Property CanChangeContent As Boolean
        Property CanChangeLever As Boolean


        ''' <summary>
        ''' A row that cannot hold children, such as a Flow row, passes the new row to its parent at
        ''' RowIndex + 1, so it lands as the next sibling just below this row.
        ''' </summary>
        Public Sub AddNode(childNode As RowNode)
            If CanAddChildNode Then
                RowNodes.Add(childNode)
            Else
                ParentNode.InsertNode(RowIndex + 1, childNode)
            End If
        End Sub
        ''' <summary>
        ''' When this row cannot hold children, the index is passed unchanged to the parent, so it
        ''' then counts positions in the parent's collection and not in this row's.
        ''' </summary>
        Public Sub InsertNode(index As Integer, childNode As RowNode)
            If CanAddChildNode Then
                RowNodes.Insert(index, childNode)
            Else
                ParentNode.InsertNode(index, childNode)
            End If
        End Sub
        ''' <summary>
        ''' A child whose type forbids deletion, such as a FixedModule row, is silently kept.
        ''' </summary>
        Public Sub RemoveChildNode(childNode As RowNode)
            If Not childNode.CanDelete Then Return
            RowNodes.Remove(childNode)
        End Sub
        ''' <summary>
        ''' An index at or past the end is ignored, and so is a child that cannot be deleted.
        ''' </summary>
        Public Sub RemoveChildAt(index As Integer)
            If index >= RowNodes.Count Then Return
            Dim child As RowNode = RowNodes(index)
            If Not child.CanDelete Then Return
            RowNodes.RemoveAt(index)
        End Sub
        ''' <summary>
        ''' Returns False without any change when this row cannot be deleted; the move methods rely
        ''' on that result to keep FixedModule rows in place.
        ''' </summary>
        Public Function Remove() As Boolean
            If Not CanDelete Then Return False
            ParentNode.RowNodes.Remove(Me)
            Return True
        End Function
        ''' <summary>
        ''' The first row of its parent stays put; any other row is taken out of the parent's
        ''' collection and inserted again at RowIndex - 1.
        ''' </summary>
        Sub MoveUp()
            If RowIndex = 0 Then Return
            If Not Remove() Then Return
            ParentNode.RowNodes.Insert(RowIndex - 1, Me)
        End Sub
        ''' <summary>
        ''' The last row of its parent stays put; any other row is removed and inserted again at
        ''' RowIndex + 1 in the same parent.
        ''' </summary>
        Sub MoveDown()
            If RowIndex = ParentNode.RowNodes.Count - 1 Then Return
            If Not Remove() Then Return
            ParentNode.RowNodes.Insert(RowIndex + 1, Me)
        End Sub
        ''' <summary>
        ''' Rows at level 0 and rows that cannot change level stay put. Any other row leaves its
        ''' parent and goes into the grandparent's collection, directly after its former parent, one
        ''' level up.
        ''' </summary>
        Sub MoveLeft()
            If RowLever = 0 Then Return
            If Not CanChangeLever Then Return
            If Not Remove() Then Return
            ParentNode.ParentNode.RowNodes.Insert(ParentNode.RowIndex + 1, Me)
        End Sub
        Sub MoveRight()
            ' The first row has no row above it that could become its parent, so it stays put.
            If RowIndex = 0 Then Return
            If Not CanChangeLever Then Return
            ' The row is appended as the last child of the row just above it; a row above that
            ' cannot hold children, such as a Flow row, leaves it in place.
            Dim parent As RowNode = ParentNode.RowNodes(RowIndex - 1)
            If Not parent.CanAddChildNode Then Return
            If Not Remove() Then Return
            parent.RowNodes.Add(Me)
        End Sub

        ''' <summary>
        ''' Makes a deep copy: strings are copied, each CommandParam is cloned, and child rows are
        ''' cloned recursively and added through the copy's own RowNodes. The copy gets a new
        ''' TreeNode tagged with itself. TreeView, StationPlan, ParentNode, RowLever and RowIndex
        ''' are not set here.
        ''' </summary>
        Function Clone() As RowNode
            Dim newRowNode As New RowNode
            With newRowNode
                ' Assigning RowType through the setter also sets the copy's permission flags.
                .RowType = RowType
                .Action = Action
                .RecordName = RecordName
                .Retry = Retry
                .RetryInterval = RetryInterval
                .Label = String.Copy(Label)
                .Description = String.Copy(Description)
                .ErrorCode = String.Copy(ErrorCode)
                .ErrorMessage = String.Copy(ErrorMessage)
                .CommandType = String.Copy(CommandType)
                .Command = String.Copy(Command)
                .Parameters = New List(Of CommandParam)
                For Each p As CommandParam In Parameters
                    .Parameters.Add(p.Clone())
                Next
                .RowNodes = New RowNodeCollection(newRowNode)
                .Children = New List(Of RowNode)
                .TreeNode = New TreeNode
                .TreeNode.Tag = newRowNode
                .UpdateTreeNode()
                ' Children here is this row's list, not the copy's empty one, because unqualified
                ' names inside With still refer to Me.
                For Each row As RowNode In Children
                    .RowNodes.Add(row.Clone)
                Next
            End With
            Return newRowNode
        End Function

        ''' <summary>
        ''' Looks up the shared style for this row's type; a type missing from NodeStyles raises
        ''' KeyNotFoundException.
        ''' </summary>
        Sub UpdateTreeNodeStyle(node As TreeNode)
            If NodeStyles Is Nothing Then Return
            node.NodeFont = NodeStyles(RowType).NodeFont
            node.ForeColor = NodeStyles(RowType).NodeForeColor
            node.BackColor = NodeStyles(RowType).NodeBackColor
            node.ImageKey = NodeStyles(RowType).NodeImageKey
        End Sub
        ''' <summary>
        ''' Builds the tree text from the fields the style switches on and joins the parts with '|'.
        ''' For example, with ShowRowType, ShowLabel, ShowCommand, ShowParameter, ShowAction and
        ''' ShowRetry on, take a Flow row labelled Init with command Set, parameters 1 and 2, Action
        ''' True and the default Retry. It gives Flow|Init Set(1,2)|A(T)|R(1).
        ''' </summary>
        Sub UpdateTreeNodeText(node As TreeNode)
            If NodeStyles Is Nothing Then Return
            Dim sb As New StringBuilder
            Dim split As Char = "|"
            Dim s As RowNodeStyle = NodeStyles(RowType)

            If s.ShowRowType Then sb.Append($"{RowType}")
            'command
            If s.ShowCommand AndAlso Not String.IsNullOrEmpty(Command) Then
                If Not sb.Length = 0 Then sb.Append(split)
                If s.ShowLabel AndAlso Not String.IsNullOrWhiteSpace(Label) Then sb.Append($"{Label} ")
                sb.Append(Command)
                If s.ShowParameter Then
                    If Parameters.Count > 0 Then
                        sb.Append("(")
                        sb.Append(Parameters(0).Value)
                        For i As Integer = 1 To Parameters.Count - 1
                            sb.Append("," + Parameters(i).Value)
                        Next
                        sb.Append(")")
                    Else
                        sb.Append("()")
                    End If
                End If
            Else
                If s.ShowLabel AndAlso Not String.IsNullOrWhiteSpace(Label) Then
                    If Not sb.Length = 0 Then sb.Append(split)
                    sb.Append($"{Label} ")
                End If
            End If

            'Others
            If s.ShowAction Then
                If Not sb.Length = 0 Then sb.Append(split)
                sb.Append($"A({IIf(Action, "T", "F")})")
            End If
            If s.ShowRecord AndAlso Not String.IsNullOrEmpty(RecordName) Then
                If Not sb.Length = 0 Then sb.Append(split)
                sb.Append($"C({RecordName})")
            End If
            If s.ShowErrorCode Then
                If Not sb.Length = 0 Then sb.Append(split)
                ' E(...) is written even when ErrorCode is empty, which gives E(); the message
                ' follows after a comma only when it is shown and not empty.
                sb.Append($"E(")
                sb.Append(ErrorCode)
                If s.ShowErrorMessage AndAlso Not String.IsNullOrEmpty(ErrorMessage) Then
                    sb.Append($",")
                    sb.Append($"{ErrorMessage}")
                End If
                sb.Append(")")
            End If
            If s.ShowRetry Then
                If Not sb.Length = 0 Then sb.Append(split)
                sb.Append($"R(")
                sb.Append(Retry)
                If s.ShowRetryInterval Then
                    sb.Append(",")
                    sb.Append(RetryInterval)
                End If
                sb.Append(")")
            End If
            ' The description is appended after a space and a quote, with no '|' separator, like a
            ' trailing remark.
            If s.ShowDescription AndAlso Not String.IsNullOrEmpty(Description) Then
                sb.Append(" '")
                sb.Append(Description)
            End If
            ' PadRight pads shorter text with spaces to 64 characters and leaves longer text
            ' whole.
            node.Text = sb.ToString.PadRight(64)
        End Sub
        ''' <summary>
        ''' The tree checkbox mirrors Action.
        ''' </summary>
        Sub UpdateTreeCheck(node As TreeNode)
            node.Checked = Action
        End Sub
        ''' <summary>
        ''' Refreshes the style, text and checkbox of this row's own TreeNode; nothing changes while
        ''' NodeStyles is Nothing.
        ''' </summary>
        Public Sub UpdateTreeNode()
            If NodeStyles Is Nothing Then Return
            UpdateTreeNodeStyle(TreeNode)
            UpdateTreeNodeText(TreeNode)
            UpdateTreeCheck(TreeNode)
        End Sub
        ''' <summary>
        ''' Applies the same refresh to any given TreeNode, still rendered from this row's data.
        ''' </summary>
        Public Sub UpdateTreeNode(node As TreeNode)
            If NodeStyles Is Nothing Then Return
            UpdateTreeNodeStyle(node)
            UpdateTreeNodeText(node)
            UpdateTreeCheck(node)
        End Sub
        ''' <summary>
        ''' Works depth-first: each row is refreshed and then its children, so the whole subtree
        ''' under the given collection is redrawn.
        ''' </summary>
        Sub UpdateRowNodesStyle(nodes As RowNodeCollection)
            For Each n As RowNode In nodes
                n.UpdateTreeNode()
                If n.RowNodes.Count > 0 Then UpdateRowNodesStyle(n.RowNodes)
            Next
        End Sub
        ''' <summary>
        ''' Holds one style per row type, shared by every row; it stays Nothing until InitNodeStyles
        ''' or LoadNodeStyles runs.
        ''' </summary>
        Public Shared Property NodeStyles As Dictionary(Of RowTypeEnum, RowNodeStyle)
        ''' <summary>
        ''' Fills the table with a style for each of the four types, built by RowNodeStyle's type
        ''' constructor.
        ''' </summary>
        Public Shared Sub InitNodeStyles()
            NodeStyles = New Dictionary(Of RowTypeEnum, RowNodeStyle) From {
                {RowTypeEnum.FixedModule, New RowNodeStyle(RowTypeEnum.FixedModule)},
                {RowTypeEnum.Module, New RowNodeStyle(RowTypeEnum.Module)},
                {RowTypeEnum.Control, New RowNodeStyle(RowTypeEnum.Control)},
                {RowTypeEnum.Flow, New RowNodeStyle(RowTypeEnum.Flow)}
                }
        End Sub
        ''' <summary>
        ''' Reads the children of one NodeStyle element into a new RowNodeStyle; settings absent
        ''' from the XML keep the RowNodeStyle defaults. Show flags and colors convert the element
        ''' text implicitly, so a flag must read True or False and a color must be an integer ARGB
        ''' value, or the conversion throws.
        ''' </summary>
        Private Shared Function LoadNodeStyle(nodeList As Xml.XmlNodeList) As RowNodeStyle
            Dim style As New RowNodeStyle
            For Each node As Xml.XmlNode In nodeList
                Dim s As Xml.XmlElement = node
                Select Case s.LocalName
                    Case "Font"
                        ' The Font element carries size and style as attributes and the family
                        ' name as its text, which is the shape SaveNodeStyles writes.
                        Dim fStyle As Drawing.FontStyle = CType([Enum].Parse(GetType(Drawing.FontStyle), s.GetAttribute("FontStyle")), Drawing.FontStyle)
                        Dim fontSize As Single = s.GetAttribute("FontSize")
                        style.NodeFont = New Drawing.Font(s.InnerText, fontSize, fStyle)
                    Case "ForeColor" : style.NodeForeColor = Drawing.Color.FromArgb(s.InnerText)
                    Case "BackColor" : style.NodeBackColor = Drawing.Color.FromArgb(s.InnerText)
                    Case "ImageKey" : style.NodeImageKey = s.InnerText
                    Case "ShowRowType" : style.ShowRowType = s.InnerText
                    Case "ShowRecord" : style.ShowRecord = s.InnerText
                    Case "ShowLabel" : style.ShowLabel = s.InnerText
                    Case "ShowDescription" : style.ShowDescription = s.InnerText
                    Case "ShowAction" : style.ShowAction = s.InnerText
                    Case "ShowRetry" : style.ShowRetry = s.InnerText
                    Case "ShowRetryInterval" : style.ShowRetryInterval = s.InnerText
                    Case "ShowErrorCode" : style.ShowErrorCode = s.InnerText
                    Case "ShowErrorMessage" : style.ShowErrorMessage = s.InnerText
                    Case "ShowCommand" : style.ShowCommand = s.InnerText
                    Case "ShowParameter" : style.ShowParameter = s.InnerText
                    Case Else
                        Throw New Exception($"LoadRowNodes Unknown LocalName:{s.LocalName}")
                End Select
            Next
            Return style
        End Function
        ''' <summary>
        ''' Replaces NodeStyles with an empty table before reading, so a file that fails part way
        ''' leaves only the styles read so far. The root must be NodeStyles, and each child must be
        ''' a NodeStyle whose Type names a RowTypeEnum member. A repeated Type makes Dictionary.Add
        ''' throw.
        ''' </summary>
        Public Shared Sub LoadNodeStyles(path As String)
            NodeStyles = New Dictionary(Of RowTypeEnum, RowNodeStyle)
            Dim xdoc As New Xml.XmlDocument
            ' Clearing XmlResolver stops the document from resolving external entities or DTDs
            ' while it loads.
            xdoc.XmlResolver = Nothing
            xdoc.Load(path)
            Dim n As Xml.XmlElement
            Dim nodeList As Xml.XmlNodeList = xdoc.SelectSingleNode("NodeStyles").ChildNodes
            For Each node As Xml.XmlNode In nodeList
                n = node
                Select Case n.LocalName
                    Case "NodeStyle"
                        Dim styleType As RowTypeEnum = CType([Enum].Parse(GetType(RowTypeEnum), n.GetAttribute("Type")), RowTypeEnum)
                        NodeStyles.Add(styleType, LoadNodeStyle(n.ChildNodes))
                    Case Else
                        Throw New Exception($"LoadNodeStyles Unknown LocalName:{n.LocalName}")
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes the table in the shape LoadNodeStyles reads. Show flags are written only when
        ''' True, so a False flag is left out and comes back as the RowNodeStyle default on load.
        ''' </summary>
        Public Shared Sub SaveNodeStyles(path As String)
            Dim settings As New Xml.XmlWriterSettings
            With settings
                .Indent = True
                .NewLineOnAttributes = False
                ' UTF8Encoding(False) writes the file without a byte order mark.
                .Encoding = New UTF8Encoding(False)
            End With
            Using xw As Xml.XmlWriter = Xml.XmlWriter.Create(path, settings)
                xw.WriteStartDocument()
                xw.WriteStartElement("NodeStyles")
                For Each style As KeyValuePair(Of RowTypeEnum, RowNodeStyle) In NodeStyles
                    xw.WriteStartElement("NodeStyle")
                    xw.WriteAttributeString("Type", style.Key.ToString)
                    xw.WriteStartElement("Font")
                    xw.WriteAttributeString("FontSize", style.Value.NodeFont.Size.ToString)
                    xw.WriteAttributeString("FontStyle", style.Value.NodeFont.Style.ToString)
                    xw.WriteString(style.Value.NodeFont.Name.ToString)
                    xw.WriteEndElement()
                    xw.WriteElementString("ForeColor", style.Value.NodeForeColor.ToArgb.ToString)
                    xw.WriteElementString("BackColor", style.Value.NodeBackColor.ToArgb.ToString)
                    xw.WriteElementString("ImageKey", style.Value.NodeImageKey)
                    If style.Value.ShowRowType Then xw.WriteElementString("ShowRowType", style.Value.ShowRowType.ToString)
                    If style.Value.ShowLabel Then xw.WriteElementString("ShowLabel", style.Value.ShowLabel.ToString)
                    If style.Value.ShowDescription Then xw.WriteElementString("ShowDescription", style.Value.ShowDescription.ToString)
                    If style.Value.ShowAction Then xw.WriteElementString("ShowAction", style.Value.ShowAction.ToString)
                    If style.Value.ShowRecord Then xw.WriteElementString("ShowRecord", style.Value.ShowRecord.ToString)
                    If style.Value.ShowRetry Then xw.WriteElementString("ShowRetry", style.Value.ShowRetry.ToString)
                    If style.Value.ShowRetryInterval Then xw.WriteElementString("ShowRetryInterval", style.Value.ShowRetryInterval.ToString)
                    If style.Value.ShowErrorCode Then xw.WriteElementString("ShowErrorCode", style.Value.ShowErrorCode.ToString)
                    If style.Value.ShowErrorMessage Then xw.WriteElementString("ShowErrorMessage", style.Value.ShowErrorMessage.ToString)
                    If style.Value.ShowCommand Then xw.WriteElementString("ShowCommand", style.Value.ShowCommand.ToString)
                    If style.Value.ShowParameter Then xw.WriteElementString("ShowParameter", style.Value.ShowParameter.ToString)
                    xw.WriteEndElement()
                Next
                xw.WriteEndElement()
                xw.WriteEndDocument()
            End Using
        End Sub
        ''' <summary>
        ''' Save the row node and its child nodes;
        ''' </summary>
        Public Sub SaveRowNode(xw As Xml.XmlWriter)
            xw.WriteStartElement("RowNode")

            ' RowType, Action, Retry and RetryInterval are always written, while empty text fields
            ' are skipped. On load, a missing element leaves the constructor's empty string, so a
            ' round trip keeps these fields.
            xw.WriteElementString("RowType", RowType.ToString)
            If Not String.IsNullOrEmpty(Label) Then xw.WriteElementString("Label", Label)
            xw.WriteElementString("Action", Action.ToString)
            If Not String.IsNullOrEmpty(CommandType) Then xw.WriteElementString("CommandType", CommandType)
            If Not String.IsNullOrEmpty(Command) Then xw.WriteElementString("Command", Command)
            If Not String.IsNullOrEmpty(Description) Then xw.WriteElementString("Description", Description)
            xw.WriteElementString("Retry", Retry.ToString)
            xw.WriteElementString("RetryInterval", RetryInterval.ToString)
            If Not String.IsNullOrEmpty(RecordName) Then
                xw.WriteElementString("RecordName", RecordName)
            End If
            If Not String.IsNullOrEmpty(ErrorCode) Then xw.WriteElementString("ErrorCode", ErrorCode)
            If Not String.IsNullOrEmpty(ErrorMessage) Then xw.WriteElementString("ErrorMessage", ErrorMessage)
            'parameters
            For Each param As CommandParam In Parameters
                ' Each parameter becomes a Parameter element with its metadata as attributes and
                ' its value as text, and LoadFormXmlNodeList reads it back.
                xw.WriteStartElement("Parameter")
                xw.WriteAttributeString("Type", param.Type)
                xw.WriteAttributeString("Desc", param.Desc)
                xw.WriteAttributeString("LowerLimit", param.LowerLimit)
                xw.WriteAttributeString("UpperLimit", param.UpperLimit)
                xw.WriteString(param.Value)
                xw.WriteEndElement()
            Next
            ' Child rows are nested under a RowNodes element only when there are any.
            If Me.RowNodes.Count > 0 Then
                SaveRowNodes(xw, Me.RowNodes)
            End If
            xw.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes a RowNodes wrapper holding one RowNode element per row, recursing through
        ''' SaveRowNode.
        ''' </summary>
        Public Shared Sub SaveRowNodes(xw As Xml.XmlWriter, nodes As RowNodeCollection)
            xw.WriteStartElement("RowNodes")
            For Each rNode As RowNode In nodes
                rNode.SaveRowNode(xw)
            Next
            xw.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes this row and its subtree as a standalone document whose root is RowNode, the
        ''' shape LoadFormXml expects.
        ''' </summary>
        Public Sub ExportToXml(path As String)
            Dim settings As New Xml.XmlWriterSettings
            With settings
                .Indent = True
                .NewLineOnAttributes = False
                .Encoding = New UTF8Encoding(False)
            End With
            Using xw As Xml.XmlWriter = Xml.XmlWriter.Create(path, settings)
                xw.WriteStartDocument()
                SaveRowNode(xw)
                xw.WriteEndDocument()
            End Using
        End Sub
        ''' <summary>
        ''' Each RowNode element becomes a new row that is first added to the collection and then
        ''' filled from its child elements. Its tree node is refreshed afterwards because the
        ''' constructor rendered it while the fields were still empty.
        ''' </summary>
        Public Shared Sub LoadRowNodes(nodeList As Xml.XmlNodeList, rowCollection As RowNodeCollection)
            Dim n As Xml.XmlElement
            For Each node As Xml.XmlNode In nodeList
                n = node
                Select Case n.LocalName
                    Case "RowNode"
                        Dim rowNode As New RowNode
                        rowCollection.Add(rowNode)
                        rowNode.LoadFormXmlNodeList(n.ChildNodes)
                        rowNode.UpdateTreeNode(rowNode.TreeNode)
                    Case Else
                        Throw New Exception($"LoadRowNodes Unknown LocalName:{n.LocalName}")
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Applies the child elements to this row in document order. Parameter elements are
        ''' appended to the existing list rather than replacing it, while a RowNodes element clears
        ''' the current children before the nested rows are loaded. Boolean and integer fields
        ''' convert the element text implicitly and throw on text that does not convert.
        ''' </summary>
        Public Sub LoadFormXmlNodeList(nodeList As Xml.XmlNodeList)
            For Each node As Xml.XmlNode In nodeList
                Dim n As Xml.XmlElement = node
                Select Case n.LocalName
                    ' Goes through the RowType setter, so the permissions follow the loaded type.
                    Case "RowType" : RowType = CType([Enum].Parse(GetType(RowTypeEnum), n.InnerText), RowTypeEnum)
                    Case "Label" : Label = n.InnerText
                    Case "Description" : Description = n.InnerText
                    Case "Action" : Action = n.InnerText
                    Case "RecordName" : RecordName = n.InnerText
                    Case "Retry" : Retry = n.InnerText
                    Case "RetryInterval" : RetryInterval = n.InnerText
                    Case "ErrorCode" : ErrorCode = n.InnerText
                    Case "ErrorMessage" : ErrorMessage = n.InnerText
                    Case "CommandType" : CommandType = n.InnerText
                    Case "Command" : Command = n.InnerText
                    Case "Parameter"
                        Dim p As New CommandParam
                        p.Type = n.GetAttribute("Type")
                        p.Desc = n.GetAttribute("Desc")
                        p.LowerLimit = n.GetAttribute("LowerLimit")
                        p.UpperLimit = n.GetAttribute("UpperLimit")
                        p.Value = n.InnerText
                        Parameters.Add(p)
                    Case "RowNodes"
                        RowNodes.Clear()
                        LoadRowNodes(n.ChildNodes, RowNodes)
                    Case Else
                        Throw New Exception($"LoadRowNode Unknown LocalName:{n.LocalName}")
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The root element must be RowNode, as ExportToXml writes it. Only this row's own tree
        ''' node is refreshed here, because LoadRowNodes refreshed each nested row as it created it.
        ''' </summary>
        Public Sub LoadFormXml(path As String)
            Dim xdoc As New Xml.XmlDocument
            xdoc.XmlResolver = Nothing
            xdoc.Load(path)
            Dim nodeList As Xml.XmlNodeList = xdoc.SelectSingleNode("RowNode").ChildNodes
            LoadFormXmlNodeList(nodeList)
            UpdateTreeNode()
        End Sub

        ''' <summary>
        ''' Maps a grid row number to one field, returned as text. Select Case tests the cases in
        ''' order, so the named field rows match first. Any row at or above Parameters is an index
        ''' into the parameter list: Parameters + 1 reads the second parameter, and a row past the
        ''' last parameter gives an empty string.
        ''' </summary>
        Public Function GetRowInfoFromRow(row As Integer) As String
            Dim info As String
            Select Case row
                Case RowNodeGrid.RowNameEnum.RowType : info = RowType.ToString
                Case RowNodeGrid.RowNameEnum.Label : info = Label
                Case RowNodeGrid.RowNameEnum.Description : info = Description
                Case RowNodeGrid.RowNameEnum.Action : info = Action.ToString
                Case RowNodeGrid.RowNameEnum.RecordName : info = RecordName
                Case RowNodeGrid.RowNameEnum.Retry : info = Retry.ToString
                Case RowNodeGrid.RowNameEnum.RetryInterval : info = RetryInterval.ToString
                Case RowNodeGrid.RowNameEnum.ErrorCode : info = ErrorCode
                Case RowNodeGrid.RowNameEnum.ErrorMessage : info = ErrorMessage
                Case RowNodeGrid.RowNameEnum.CommandType : info = CommandType
                Case RowNodeGrid.RowNameEnum.Command : info = Command
                Case Is >= RowNodeGrid.RowNameEnum.Parameters
                    If row - RowNodeGrid.RowNameEnum.Parameters > Parameters.Count - 1 Then Return ""
                    info = Parameters(row - RowNodeGrid.RowNameEnum.Parameters).Value
                ' An unknown row gives an empty string and is logged to the console.
                Case Else
                    info = ""
                    Console.WriteLine($"GetRowInfoFromRow Unknown Row:{row}")
            End Select
            Return info
        End Function

        ''' <summary>
        ''' Writes grid text back into the matching field and then refreshes the tree node. Action,
        ''' Retry and RetryInterval convert the text implicitly and throw on text that does not
        ''' convert; parsing RowType also recomputes the permissions.
        ''' </summary>
        Public Sub UpdateRowInfoFromRow(row As Integer, value As String)
            Select Case row
                Case RowNodeGrid.RowNameEnum.RowType : RowType = CType([Enum].Parse(GetType(RowTypeEnum), value), RowTypeEnum)
                Case RowNodeGrid.RowNameEnum.Label : Me.Label = value
                Case RowNodeGrid.RowNameEnum.Description : Me.Description = value
                Case RowNodeGrid.RowNameEnum.Action : Me.Action = value
                Case RowNodeGrid.RowNameEnum.RecordName : Me.RecordName = value
                Case RowNodeGrid.RowNameEnum.Retry : Me.Retry = value
                Case RowNodeGrid.RowNameEnum.RetryInterval : Me.RetryInterval = value
                Case RowNodeGrid.RowNameEnum.ErrorCode : Me.ErrorCode = value
                Case RowNodeGrid.RowNameEnum.ErrorMessage : Me.ErrorMessage = value
                Case RowNodeGrid.RowNameEnum.CommandType : Me.CommandType = value
                Case RowNodeGrid.RowNameEnum.Command : Me.Command = value
                Case Is >= RowNodeGrid.RowNameEnum.Parameters
                    ' A row past the last parameter returns before the refresh and leaves the row
                    ' unchanged.
                    If row - RowNodeGrid.RowNameEnum.Parameters > Parameters.Count - 1 Then Return
                    Parameters(row - RowNodeGrid.RowNameEnum.Parameters).Value = value
                Case Else
                    Console.WriteLine($"UpdateRowInfoFromRow Unknown Row:{row}")
            End Select
            UpdateTreeNode()
        End Sub
    End Class
End Namespace
