' Models a station plan as a tree of RowNodes shown in a TreeViewEx. A hidden head node at level
' -1 owns the RowNodeCollection, so top-level nodes go straight into the tree view's root. Both
' constructors build that head and then fill in five fixed modules. The plan is written to XML
' under a TelrolixStationPlan root and read back from it, and loading replaces the current
' top-level nodes.
Imports System.Text
Imports System.Xml

Namespace Station

    Public Class StationPlan
        ''' <summary>
        ''' Names of the fixed top-level modules; their names become node text, and the on-screen
        ''' order comes from CreateNewStationPlan, not from this enum.
        ''' </summary>
        Enum FixedModuleEnum
            [Main]
            [Pass]
            [Fail]
            [Cleanup]
            [Setup]
        End Enum

        Public Property TestPlanLocked As Boolean
        Public Property ParentPacket As StationPacket
        Public Property TreeView As TreeViewEx
        Friend Property HeadNode As RowNode
        Public Property RowNodes As RowNodeCollection

        Public Sub New()
            TestPlanLocked = False
            ' The view must exist before the head node takes it, and RowNodes must exist before
            ' CreateNewStationPlan adds to it.
            TreeView = New TreeViewEx
            HeadNode = New RowNode
            HeadNode.RowType = RowNode.RowTypeEnum.FixedModule
            ' Level -1 marks the head as the tree-view root for RowNodeCollection, so its children
            ' start at level 0.
            HeadNode.RowLever = -1
            HeadNode.RowIndex = 0
            HeadNode.StationPlan = Me
            HeadNode.TreeView = TreeView
            RowNodes = New RowNodeCollection(HeadNode)
            CreateNewStationPlan()
        End Sub

        Public Sub New(packet As StationPacket)
            TestPlanLocked = False
            ParentPacket = packet
            TreeView = New TreeViewEx
            HeadNode = New RowNode
            HeadNode.RowType = RowNode.RowTypeEnum.FixedModule
            HeadNode.RowLever = -1
            HeadNode.RowIndex = 0
            HeadNode.StationPlan = Me
            HeadNode.TreeView = TreeView
            RowNodes = New RowNodeCollection(HeadNode)
            CreateNewStationPlan()
        End Sub

        Public Sub UpdateTreeViewStyle()
            ' Repainting is held off while every node is restyled, then the view is redrawn once.
            TreeView.BeginUpdate()
            HeadNode.UpdateRowNodesStyle(RowNodes)
            TreeView.EndUpdate()
            TreeView.Refresh()
        End Sub

        Public Function CreateFixedRowNode(text As String, desc As String) As RowNode
            Return New RowNode(RowNode.RowTypeEnum.FixedModule, text, desc)
        End Function

        Public Sub CreateNewStationPlan()
            ' Clearing first means each call leaves exactly five fixed nodes, indexed 0 (Setup) to
            ' 4 (Cleanup).
            RowNodes.Clear()
            RowNodes.Add(CreateFixedRowNode(FixedModuleEnum.Setup.ToString, "加载流程时运行"))
            RowNodes.Add(CreateFixedRowNode(FixedModuleEnum.Main.ToString, "执行测试时运行"))
            RowNodes.Add(CreateFixedRowNode(FixedModuleEnum.Pass.ToString, "测试通过时运行"))
            RowNodes.Add(CreateFixedRowNode(FixedModuleEnum.Fail.ToString, "测试失败时运行"))
            RowNodes.Add(CreateFixedRowNode(FixedModuleEnum.Cleanup.ToString, "卸载流程时运行"))
        End Sub

        Public Sub ExportToXml(path As String)
            Dim m_xmlSetting As New XmlWriterSettings
            With m_xmlSetting
                .Indent = True
                .NewLineOnAttributes = False
                ' The output is UTF-8 without a byte-order mark and indented, with attributes kept
                ' on their element's line.
                .Encoding = New UTF8Encoding(False)
            End With
            Using xmlWriter As XmlWriter = XmlWriter.Create(path, m_xmlSetting)
                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("TelrolixStationPlan")
                xmlWriter.WriteStartElement("Properties")
                xmlWriter.WriteEndElement()
                RowNode.SaveRowNodes(xmlWriter, RowNodes)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndDocument()
            End Using
        End Sub

        Private Sub LoadProperties(nodeList As XmlNodeList)
        End Sub

        Public Sub LoadFromXml(path As String)
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(path)
            ' If the root is not TelrolixStationPlan, this returns Nothing and the loop throws
            ' NullReferenceException.
            For Each tNode As XmlNode In xmlDoc.SelectSingleNode("TelrolixStationPlan").ChildNodes
                ' Every child of the root must be an element; a comment or any other node type
                ' makes DirectCast throw InvalidCastException.
                Dim node As XmlElement = DirectCast(tNode, XmlElement)
                Select Case node.LocalName
                    Case "Properties"
                        LoadProperties(node.ChildNodes)
                    Case "RowNodes"
                        ' Top-level nodes, including the five fixed modules the constructor made,
                        ' are cleared first, so the file's nodes replace them.
                        RowNodes.Clear()
                        RowNode.LoadRowNodes(node.ChildNodes, RowNodes)
                    Case Else
                        ' Any element other than Properties or RowNodes stops the load, and
                        ' elements handled before it keep their effect.
                        Throw New Exception(String.Format("LoadXml Unknown LocalName:{0}", node.LocalName))
                End Select
            Next
        End Sub
    End Class

End Namespace
