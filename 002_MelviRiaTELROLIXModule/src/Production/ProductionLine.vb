' Keeps an in-memory set of production lines that are loaded from the local database and looked up
' by name or by position. ProductionLine is a read-only record filled only through its
' constructors. ProductionLines stores these records in a dictionary keyed by line name.
' LoadProductionLines empties the set, reads every row of the production line table, validates and
' converts each column, and adds each line through Add.
Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbTableModel.Customer

Namespace Production
''' <summary>
''' Values are fixed at construction. Shorter constructors leave the missing text fields as Nothing,
''' unlike lines built by LoadProductionLines, which get empty strings instead.
''' </summary>
Public Class ProductionLine
    Private _id As Integer
    Private _name As String
    Private _description As String
    Private _remark As String

    Public Sub New()

    End Sub

    Public Sub New(id As Integer, name As String)
        _id = id
        _name = name
    End Sub

    Public Sub New(id As Integer, name As String, desc As String)
        _id = id
        _name = name
        _description = desc
    End Sub

    Public Sub New(id As Integer, name As String, desc As String, remark As String)
        _id = id
        _name = name
        _description = desc
        _remark = remark
    End Sub

    Public ReadOnly Property ID As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Remark As String
        Get
            Return _remark
        End Get
    End Property
End Class

Public Class ProductionLines
    ''' <summary>
    ''' The dictionary is keyed by name, so two lines cannot share a name. Add throws
    ''' ArgumentException on a duplicate, and a duplicate in the table aborts the load with the
    ''' earlier lines kept.
    ''' </summary>
    Private ReadOnly _lines As Dictionary(Of String, ProductionLine)

    Public Sub New()
        _lines = New Dictionary(Of String, ProductionLine)
    End Sub

    Public Sub Add(id As Integer, name As String)
        _lines.Add(name, New ProductionLine(id, name))
    End Sub

    Public Sub Add(id As Integer, name As String, desc As String)
        _lines.Add(name, New ProductionLine(id, name, desc))
    End Sub

    Public Sub Add(id As Integer, name As String, desc As String, remark As String)
        _lines.Add(name, New ProductionLine(id, name, desc, remark))
    End Sub

    Public Sub Clear()
        _lines.Clear()
    End Sub

    Default Public ReadOnly Property Item(name As String) As ProductionLine
        Get
            ' Throws KeyNotFoundException for a name that is not in the set.
            Return _lines(name)
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As ProductionLine
        Get
            ' Position follows the dictionary's value order, which the dictionary does not
            ' promise. An index outside the range returns Nothing instead of throwing.
            Return _lines.Values.ElementAtOrDefault(index)
        End Get
    End Property

    Public Function GetLineNames() As String()
        Return _lines.Keys.ToArray()
    End Function

    Public Sub LoadProductionLines()
        ' Clearing first makes a reload replace the set rather than append to it. If reading fails
        ' midway, the set stays partly filled.
        Clear()
        Using db As New DbExecutor(TelrolixDb.LocalDbType, TelrolixDb.LocalConnString)
            db.Open()
            Dim cmdText As String = db.CmdHelper.SearchAll(ProductionLineTable.TableName, "")
            Using reader As DbDataReader = db.ExecuteReader(cmdText)
                While reader.Read()
                    Dim id As Integer
                    Dim name, desc, remark As String
                    Dim value As Object = reader($"{ProductionLineTable.ColNamesEnum.ID}")
                    ' ID and Name are required, and a null in either stops the whole load. A null
                    ' Description or Remark becomes an empty string instead.
                    If IsDBNull(value) Then Throw New Exception("Load ProductionLines Error:ID is Null.")
                    id = CInt(value)

                    value = reader($"{ProductionLineTable.ColNamesEnum.Name}")
                    If IsDBNull(value) Then Throw New Exception("Load ProductionLines Error:Name is Null.")
                    name = CStr(value)

                    value = reader($"{ProductionLineTable.ColNamesEnum.Description}")
                    If IsDBNull(value) Then
                        desc = String.Empty
                    Else
                        desc = CStr(value)
                    End If

                    value = reader($"{ProductionLineTable.ColNamesEnum.Remark}")
                    If IsDBNull(value) Then
                        remark = String.Empty
                    Else
                        remark = CStr(value)
                    End If

                    Add(id, name, desc, remark)
                End While
                reader.Close()
            End Using
            db.Close()
        End Using
    End Sub
End Class
End Namespace
