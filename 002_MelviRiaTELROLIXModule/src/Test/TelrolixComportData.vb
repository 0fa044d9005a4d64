' Holds one serial-link message (sender address, receiver address, command and parameter list) and
' converts it to and from text shaped like sender:receiver:command:param1:param2. The constructors
' that take an address and a command fill the sender with the local device address. The parsing
' methods uppercase the whole input, need at least three fields, and put any further fields into
' Params. ToString, FromString and StringToParamList use the class-wide ':' separator, while the
' shared Convert methods accept a different one.
Imports System.Text

Namespace Test
Public Class TelrolixComportData
        Public Property SenderAddress As String
        Public Property ReceiverAddress As String
        Public Property Command As String
        Public Property Params As List(Of String)
        Private Shared _separator As Char = ":"c

        Public Sub New()
            Params = New List(Of String)()
        End Sub

        ''' <summary>
        ''' The param string is split on ':'. So 'A:B' gives two params, and an empty string gives
        ''' one empty param, which ToString then writes as a trailing ':'.
        ''' </summary>
        Public Sub New(telrolixAddress As String, telrolixCmd As String, telrolixParamString As String)
            SenderAddress = DeviceAddress.LocalAddress()
            ReceiverAddress = telrolixAddress
            Command = telrolixCmd
            Params = TelrolixComportData.StringToParamList(telrolixParamString)
        End Sub

        Public Sub New(telrolixAddress As String, telrolixCmd As String)
            SenderAddress = DeviceAddress.LocalAddress()
            ReceiverAddress = telrolixAddress
            Command = telrolixCmd
            Params = New List(Of String)()
        End Sub

        ''' <summary>
        ''' The caller's list is kept itself rather than copied. Later changes show on both sides,
        ''' and Reset clears the caller's list too.
        ''' </summary>
        Public Sub New(telrolixAddress As String, telrolixCmd As String, telrolixParam As List(Of String))
            SenderAddress = DeviceAddress.LocalAddress()
            ReceiverAddress = telrolixAddress
            Command = telrolixCmd
            Params = telrolixParam
        End Sub

        Public Sub Reset()
            SenderAddress = String.Empty
            ReceiverAddress = String.Empty
            Command = String.Empty
            Params.Clear()
        End Sub

        ''' <summary>
        ''' The params are copied into the clone's own list, so the clone can change without
        ''' touching this object.
        ''' </summary>
        Public Function Clone() As TelrolixComportData
            Dim c As New TelrolixComportData()
            c.Command = Command
            c.SenderAddress = SenderAddress
            c.ReceiverAddress = ReceiverAddress
            c.Params.AddRange(Params.ToArray())
            Return c
        End Function

        Public Shared Function StringToParamList(paramString As String) As List(Of String)
            Dim strArray As String()
            strArray = paramString.Split(_separator)
            Return New List(Of String)(strArray)
        End Function

        Public Function ParamListToString() As String
            If Params.Count = 0 Then
                Return String.Empty
            Else
                Dim sb As StringBuilder = New StringBuilder()
                sb.Append(Params(0))

                For i As Integer = 1 To Params.Count - 1
                    sb.Append(_separator)
                    sb.Append(Params(i))
                Next

                Return sb.ToString()
            End If
        End Function

        ''' <summary>
        ''' Each param is preceded by the separator, so an empty list yields just 'from:to:command'.
        ''' </summary>
        Public Shared Function ConvertToString(fromAddress As String, toAddress As String, command As String, params As List(Of String), Optional separator As Char = ":"c) As String
            Dim sb As StringBuilder = New StringBuilder()
            sb.Append(fromAddress)
            sb.Append(separator)
            sb.Append(toAddress)
            sb.Append(separator)
            sb.Append(command)

            For Each s As String In params
                sb.Append(separator)
                sb.Append(s)
            Next

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Example: 'pc:hw:*idn?:x' gives sender PC, receiver HW, command *IDN? and params [X]. A
        ''' param that itself contains the separator comes back as several params.
        ''' </summary>
        Public Shared Function ConvertFromString(dataParamString As String, Optional separator As Char = ":"c) As TelrolixComportData
            Dim strArray As String()
            strArray = dataParamString.ToUpper().Split(separator)
            If strArray.Length < 3 Then Throw New Exception(String.Format("FromString：非法字符串,{0}", dataParamString))
            Dim uds As TelrolixComportData = New TelrolixComportData()
            uds.SenderAddress = strArray(0)
            uds.ReceiverAddress = strArray(1)
            uds.Command = strArray(2)

            For i As Integer = 3 To strArray.Length - 1
                uds.Params.Add(strArray(i))
            Next

            Return uds
        End Function

        ''' <summary>
        ''' The length check runs before any assignment, so a bad string throws and leaves this
        ''' object unchanged.
        ''' </summary>
        Public Sub FromString(dataParamString As String)
            Dim strArray As String()
            strArray = dataParamString.ToUpper().Split(_separator)
            If strArray.Length < 3 Then Throw New Exception(String.Format("FromString：非法字符串,{0}", dataParamString))
            SenderAddress = strArray(0)
            ReceiverAddress = strArray(1)
            Command = strArray(2)
            Params.Clear()

            For i As Integer = 3 To strArray.Length - 1
                Params.Add(strArray(i))
            Next
        End Sub

        Public Overrides Function ToString() As String
            Return ConvertToString(SenderAddress, ReceiverAddress, Command, Params, _separator)
        End Function
End Class
End Namespace
