' Holds the identity data and outcome of one test run and flattens them into a string map.
' InitTestResult sets up a new user and replaces the collections. ResetTestResult clears the
' per-run fields before each run and stamps StartTime. ToStringDictionary emits fixed keys, then
' failed steps as dotted row paths, then any custom records.
Imports System.Text
Imports MelviRia.TELROLIXModule.Test

Namespace Test
Public Class TestResult
    ''' <summary>
    ''' The -1 defaults appear unchanged in the output until callers assign real IDs.
    ''' </summary>
    Public Property UserID As Integer = -1
    Public Property ServiceID As Integer = -1
    Public Property ProductionLineID As Integer = -1

    Public Property OrderID As Integer = -1
    Public Property AppName As String = String.Empty
    Public Property TestPlan As String = String.Empty
    Public Property Tester_SN As String = String.Empty
    Public Property DUT_SN As String = String.Empty
    Public Property StartTime As Date
    Public Property UsedTime As TimeSpan


    Public Enum TestResultEnum
        Fail = 0
        Pass = 1
    End Enum

    Public Property TestResult As TestResultEnum = TestResultEnum.Fail
    Public Property ErrCode As String = String.Empty

    Public Property FailSteps As New List(Of Station.RowNode)
    Public Property CustomRecord As New Dictionary(Of String, String)

    Sub InitTestResult(user As Integer)
        UserID = user

        Tester_SN = String.Empty
        TestResult = TestResultEnum.Fail

        ' New instances are created rather than cleared, so lists or dictionaries handed out
        ' earlier keep their contents.
        FailSteps = New List(Of Station.RowNode)
        CustomRecord = New Dictionary(Of String, String)
    End Sub
    ''' <summary>
    ''' UserID, ServiceID, ProductionLineID, AppName and TestPlan survive a reset; only per-run
    ''' fields are cleared.
    ''' </summary>
    Sub ResetTestResult()
        ErrCode = String.Empty
        DUT_SN = String.Empty
        Tester_SN = String.Empty
        TestResult = TestResultEnum.Fail

        StartTime = Now
        UsedTime = New TimeSpan

        OrderID = -1

        FailSteps.Clear()
        CustomRecord.Clear()
    End Sub

    ''' <summary>
    ''' Returns False and keeps the existing value when the name is already present, instead of
    ''' overwriting it.
    ''' </summary>
    Function AddCustomRecord(name As String, value As String) As Boolean
        If CustomRecord.ContainsKey(name) Then
            Return False
        End If
        CustomRecord.Add(name, value)
        Return True
    End Function

    Function ToStringDictionary() As Dictionary(Of String, String)
        Dim ret As New Dictionary(Of String, String)
        ret.add("UserID", UserID.ToString())
        ret.add("ServiceID", ServiceID.ToString())
        ret.add("Tester_SN", Tester_SN)
        ret.add("DUT_SN", DUT_SN)
        ret.add("AppName", AppName)
        ret.add("TestPlan", TestPlan)
        ret.add("StartTime", StartTime.ToString("yyyy-MM-dd HH:mm:ss"))
        ' Seconds with two decimals, so 90.5 seconds becomes "90.50".
        ret.add("UsedTime", UsedTime.TotalSeconds.ToString("F2"))
        ' Encodes the result as "0" for Fail and "1" for Pass.
        ret.add("TestResult", IIf(TestResult = TestResultEnum.Fail, 0, 1).ToString())
        ret.add("ErrCode", ErrCode)
        ret.add("ProductionLineID", ProductionLineID.ToString())
        ret.add("OrderID", OrderID.ToString())

        Dim failstepsBuilder As New StringBuilder '将FailSteps转换为字符串
        For Each _fstep In FailSteps
            If failstepsBuilder.Length > 0 Then
                failstepsBuilder.Append(",")
            End If
            Dim nodeBuilder As New StringBuilder
            Dim nd As Station.RowNode = _fstep
            ' Walks up from the failed node, prepending each RowIndex until a node with RowLever
            ' below zero is reached. For example, a step with index 3 whose parent has index 1 at
            ' level 0, whose own parent has level -1, gives "1.3"; several steps join as "1.3,2".
            Do While nd.RowLever >= 0
                If nodeBuilder.Length > 0 Then
                    nodeBuilder.Insert(0, ".")
                End If
                nodeBuilder.Insert(0, nd.RowIndex)
                nd = nd.ParentNode
            Loop
            failstepsBuilder.Append(nodeBuilder)
        Next
        ret.Add("FailSteps", failstepsBuilder.ToString)
        For Each customR In CustomRecord
            ' Dictionary.Add throws ArgumentException if a custom name equals one of the fixed
            ' keys above, such as "UserID".
            ret.Add(customR.Key, customR.Value)
        Next
        Return ret
    End Function
End Class
End Namespace
