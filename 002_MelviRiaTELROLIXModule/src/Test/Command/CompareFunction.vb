' Pass/fail checks of a recorded value against inclusive lower and upper limits held as strings,
' in three flavours: case-insensitive text order, Double and Integer. Each flavour has an overload
' that reads the value and limits from a TestCommandReturn. Each also has a list form that splits
' both limits on ':' and checks the i-th parameter against the i-th segment of each. A blank limit
' or a missing segment means no bound on that side.
Namespace Test.Command

Public Class CompareFunction
    ''' <summary>
    ''' 字符串形式比较，只判断上下限的大小
    ''' </summary>
    Public Shared Function StringCompare(testReturn As TestCommandReturn) As Boolean
        ' Only reads the return object; the caller stores the Boolean, as the executors do in
        ' ExecuteResult.
        Return StringCompare(testReturn.RecordValue, testReturn.LowerLimit, testReturn.UpperLimit)
    End Function


    ''' <summary>
    ''' 字符串形式比较，只判断上下限的大小
    ''' </summary>
    Public Shared Function StringCompare(value As String, lowerLimit As String, upperLimit As String) As Boolean


        ' Comparison is lexical and ignores case, not numeric. For example, value "10" passes an
        ' upper limit of "9" because "1" sorts before "9".
        Dim result = True

        ' Blank or whitespace limits are skipped, so when both are blank any value passes, even
        ' Nothing.
        If Not String.IsNullOrWhiteSpace(lowerLimit) Then
            ' String.Compare ranks Nothing below every string, so a Nothing value fails any
            ' non-blank lower limit; a value equal to a limit, ignoring case, passes.
            If String.Compare(value, lowerLimit, True) < 0 Then
                result = False
                Return result
            End If
        End If

        If Not String.IsNullOrWhiteSpace(upperLimit) Then
            If String.Compare(value, upperLimit, True) > 0 Then
                result = False
            End If
        End If

        Return result


    End Function


    Public Shared Function ParamStringListCompare(param As List(Of String), lowerLimit As String, upperLimit As String) As Boolean
        ' Split always returns at least one element, so the index 0 used below exists even when a
        ' limit is an empty string.
        Dim lowerLimitArray As String() = lowerLimit.Split(":")
        Dim upperLimitArray As String() = upperLimit.Split(":")

        If param.Count = 0 Then

            ' With no parameters only an empty value is checked against the first segments; it
            ' passes the upper bound and fails only when the first lower segment sorts after an
            ' empty string.
            If Not StringCompare("", lowerLimitArray(0), upperLimitArray(0)) Then
                Return False
            End If
        End If

        For i As Integer = 0 To param.Count - 1


            Dim lowerValue As String
            Dim upperValue As String
            ' Example: params {"5","12"}, lower "1:10", upper "9". Item 0 is checked against 1 and
            ' 9. Item 1 is checked against lower 10 with no upper bound, because index 1 is past
            ' the upper array.
            If i >= lowerLimitArray.Count Then
                lowerValue = String.Empty
            Else
                lowerValue = lowerLimitArray(i)
            End If

            If i >= upperLimitArray.Count Then
                upperValue = String.Empty
            Else
                upperValue = upperLimitArray(i)
            End If

            If Not StringCompare(param(i), lowerValue, upperValue) Then
                Return False
            End If
        Next


        Return True

    End Function


    Public Shared Function DoubleCompare(testReturn As TestCommandReturn) As Boolean
        Return DoubleCompare(testReturn.RecordValue, testReturn.LowerLimit, testReturn.UpperLimit)
    End Function

    ''' <summary>
    ''' 浮点数形式比较，只判断上下限的大小
    ''' 值非数字将返回失败
    ''' </summary>
    Public Shared Function DoubleCompare(value As String, lowerLimit As String, upperLimit As String) As Boolean

        Dim result = True

        ' An empty or non-numeric value fails before any limit is looked at.
        If Not IsNumeric(value) Then
            result = False
            Return result
        End If

        Dim dblValue = CDbl(value)

        ' A limit that is not numeric is ignored rather than failing the check, so lower "abc"
        ' acts like no lower bound.
        If Not String.IsNullOrWhiteSpace(lowerLimit) And IsNumeric(lowerLimit) Then
            If dblValue < CDbl(lowerLimit) Then
                result = False
                Return result
            End If
        End If

        If Not String.IsNullOrWhiteSpace(upperLimit) And IsNumeric(upperLimit) Then
            If dblValue > CDbl(upperLimit) Then
                result = False
                Return result
            End If
        End If

        Return result


    End Function

    Public Shared Function ParamDoubleListCompare(param As List(Of String), lowerLimit As String, upperLimit As String) As Boolean
        Dim lowerLimitArray As String() = lowerLimit.Split(":")
        Dim upperLimitArray As String() = upperLimit.Split(":")

        If param.Count = 0 Then

            ' DoubleCompare rejects the non-numeric empty value, so an empty parameter list always
            ' returns False here.
            If Not DoubleCompare("", lowerLimitArray(0), upperLimitArray(0)) Then
                Return False
            End If
        End If

        For i As Integer = 0 To param.Count - 1


            Dim lowerValue As String
            Dim upperValue As String
            If i >= lowerLimitArray.Count Then
                lowerValue = String.Empty
            Else
                lowerValue = lowerLimitArray(i)
            End If

            If i >= upperLimitArray.Count Then
                upperValue = String.Empty
            Else
                upperValue = upperLimitArray(i)
            End If

            If Not DoubleCompare(param(i), lowerValue, upperValue) Then
                Return False
            End If
        Next


        Return True

    End Function

    Public Shared Function IntegerCompare(testReturn As TestCommandReturn) As Boolean
        Return IntegerCompare(testReturn.RecordValue, testReturn.LowerLimit, testReturn.UpperLimit)
    End Function

    ''' <summary>
    ''' 整数形式比较，只判断上下限的大小
    ''' 值非数字将返回失败
    ''' </summary>
    Public Shared Function IntegerCompare(value As String, lowerLimit As String, upperLimit As String) As Boolean

        Dim result = True

        If Not IsNumeric(value) Then
            result = False
            Return result
        End If

        ' CInt rounds fractional text to the nearest even integer on ties, and the limits are
        ' rounded the same way. Value "2.5" becomes 2 and fails lower limit "3", while "2.6"
        ' becomes 3 and passes.
        Dim intValue = CInt(value)

        If Not String.IsNullOrWhiteSpace(lowerLimit) And IsNumeric(lowerLimit) Then
            If intValue < CInt(lowerLimit) Then
                result = False
                Return result
            End If
        End If

        If Not String.IsNullOrWhiteSpace(upperLimit) And IsNumeric(upperLimit) Then
            If intValue > CInt(upperLimit) Then
                result = False
                Return result
            End If
        End If

        Return result


    End Function

    Public Shared Function ParamIntegerListCompare(param As List(Of String), lowerLimit As String, upperLimit As String) As Boolean
        Dim lowerLimitArray As String() = lowerLimit.Split(":")
        Dim upperLimitArray As String() = upperLimit.Split(":")

        If param.Count = 0 Then

            ' As in the Double form, the empty value fails IsNumeric, so an empty list always
            ' returns False.
            If Not IntegerCompare("", lowerLimitArray(0), upperLimitArray(0)) Then
                Return False
            End If
        End If

        For i As Integer = 0 To param.Count - 1


            Dim lowerValue As String
            Dim upperValue As String
            If i >= lowerLimitArray.Count Then
                lowerValue = String.Empty
            Else
                lowerValue = lowerLimitArray(i)
            End If

            If i >= upperLimitArray.Count Then
                upperValue = String.Empty
            Else
                upperValue = upperLimitArray(i)
            End If

            If Not IntegerCompare(param(i), lowerValue, upperValue) Then
                Return False
            End If
        Next


        Return True

    End Function
End Class

End Namespace
