' Describes the serial-number rule for an order: the product and stations it applies to, the
' barcode's prefix and total length, and the allowed numeric range. The string properties meant
' for editing push parsed values into SnStart, SnEnd and StationIDs as they are set. CheckOrder
' tests a scanned barcode's product, station and format. CheckSn then tests whether its number
' lies between SnStart and SnEnd. CheckSn uses only the prefix length, so CheckOrder must run
' first to confirm that the prefix actually matches.
Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbTableModel.Runner

Namespace Production
Public Class SnRule

    ''' <summary>
    ''' SnStart绑定的字符串,当测试人员修改为新值后SnStart将自动与之一致.
    ''' </summary>
    Private _snStartString As String

    Public Sub New()

    End Sub

    Public Property ID As Integer
    ''' <summary>
    ''' -1 marks a rule not yet tied to an order, and IsInitialized tests only this value.
    ''' </summary>
    Public Property OrderID As Integer = -1
    Public Property OrderInternalID As Integer = -1
    Public Property CreateTime As DateTime
    Public Property SnLength As Integer

    Public Property SnPrefixString As String

    Public Property SnStart As Integer

    Public Property SnEnd As Integer

    Public Property SnStartString As String
        Set(value As String)
            _snStartString = value
            ' CInt throws on non-numeric text. The field is assigned first, so after a failure the
            ' string has changed while SnStart keeps its old value.
            SnStart = CInt(_snStartString)
        End Set
        Get
            Return _snStartString
        End Get
    End Property

    ''' <summary>
    ''' SnEnd绑定的字符串,当测试人员修改为新值后SnEnd将自动与之一致.
    ''' </summary>
    Private _snEndString As String

    Public Property SnEndString As String
        Set(value As String)
            _snEndString = value
            SnEnd = CInt(_snEndString)
        End Set
        Get
            Return _snEndString
        End Get
    End Property

    Public Property ProductID As Integer
    Public Property StationIDs As New List(Of Integer)

    ''' <summary>
    ''' StationNumber绑定的字符串,当测试人员修改后StationNumber将自动与之一致.
    ''' </summary>
    Private _stationString As String

    Public Property StationIDString As String
        Set(value As String)
            _stationString = value
            ' The list is rebuilt on every set; for example, "3,5" gives StationIDs {3, 5}. An
            ' empty piece, such as one from a trailing comma, makes CInt throw and leaves the list
            ' partly filled.
            StationIDs.Clear()
            For Each sid As String In _stationString.Split(","c)
                StationIDs.Add(CInt(sid))
            Next
        End Set
        Get
            Return _stationString
        End Get
    End Property

    ''' <summary>
    ''' 是否已初始化
    ''' </summary>
    ''' <returns></returns>
    Public Function IsInitialized() As Boolean
        If OrderID = -1 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' 检测订单与产品型号,工位是否匹配
    ''' </summary>
    ''' <returns></returns>
    Public Function CheckOrder(pid As Integer, sid As Integer, barcode As String) As Boolean
        ' Example: with prefix "AB" and SnLength 8, "AB000123" passes the prefix and length tests,
        ' and the remaining "000123" is numeric.
        If Not Me.ProductID = pid Then Return False
        If Not StationIDs.Contains(sid) Then Return False
        If Not barcode.StartsWith(Me.SnPrefixString) Then Return False
        If Not barcode.Length = Me.SnLength Then Return False
        Dim sn As String = barcode.Substring(Me.SnPrefixString.Length)
        If Not IsNumeric(sn) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' 根据产号的范围检测产品序列号
    ''' </summary>
    ''' <param name="barcode"></param>
    ''' <returns></returns>
    Public Function CheckSn(barcode As String) As Boolean
        Try
            ' Strips as many leading characters as the prefix has, without comparing them.
            ' "AB000123" yields 123, which is accepted when SnStart <= 123 <= SnEnd. A barcode
            ' that is too short, a non-integer remainder or a Nothing prefix lands in the catch
            ' and returns False.
            Dim num = CInt(barcode.Substring(Me.SnPrefixString.Length))
            If num < Me.SnStart Then Return False
            If num > Me.SnEnd Then Return False
        Catch ex As Exception
            Console.WriteLine($"Check Sn Error:{ex.Message}")
            Return False
        End Try

        Return True
    End Function

End Class
End Namespace
