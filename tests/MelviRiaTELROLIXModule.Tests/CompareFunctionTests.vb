Imports MelviRia.Expression
Imports MelviRia.TELROLIXModule.Test.Command

''' <summary>
''' The limit rules the step verdicts rest on: each CompareFunction branch once, and the expression
''' a WR_Text_Bytes step evaluates.
''' </summary>
Public Class CompareFunctionTests

    <Fact>
    Public Sub TextIsComparedWithoutCaseAndInDictionaryOrder()
        ' Arguments run value, low limit, high limit; with a low limit given, "yes" matches "Yes"
        ' and "No" does not, so case is ignored.
        Assert.True(CompareFunction.StringCompare("yes", "Yes", ""))
        Assert.False(CompareFunction.StringCompare("No", "Yes", ""))
        ' With only a high limit, text is ordered character by character: "10" passes "9" because
        ' '1' sorts first, and "OK" fails "FAIL".
        Assert.True(CompareFunction.StringCompare("10", "", "9"))
        Assert.False(CompareFunction.StringCompare("OK", "", "FAIL"))
        Assert.True(CompareFunction.StringCompare("anything", " ", ""))
    End Sub

    <Fact>
    Public Sub NumbersMustBeNumericAndWithinTheLimitsThatAreNumbers()
        ' Both limits are inclusive: 4.5 on the low edge passes, while 4.49 and 5.51 just outside
        ' fail.
        Assert.True(CompareFunction.DoubleCompare("4.5", "4.5", "5.5"))
        Assert.False(CompareFunction.DoubleCompare("4.49", "4.5", "5.5"))
        Assert.False(CompareFunction.DoubleCompare("5.51", "4.5", "5.5"))
        ' A value that is not a number fails even without limits, but a non-numeric limit such as
        ' "low" is passed over.
        Assert.False(CompareFunction.DoubleCompare("5V", "", ""))
        Assert.True(CompareFunction.DoubleCompare("7", "low", ""))
        Assert.False(CompareFunction.IntegerCompare("2", "3", ""))
        Assert.False(CompareFunction.IntegerCompare("10", "", "9"))
        Assert.False(CompareFunction.IntegerCompare("", "", ""))
        Assert.True(CompareFunction.IntegerCompare("9", "1", "9"))
    End Sub

    <Fact>
    Public Sub EachReplyParamMeetsTheLimitAtItsPositionAndAMissingReplyFails()
        Dim reply As New List(Of String) From {"3", "7", "12"}
        ' Limits are colon-separated by position: 3 lies in 1..4 and 7 in 5..9, and 12 has no
        ' limit at position three yet still passes.
        Assert.True(CompareFunction.ParamDoubleListCompare(reply, "1:5", "4:9"))
        Assert.False(CompareFunction.ParamIntegerListCompare(reply, "1:8", ""))
        Assert.False(CompareFunction.ParamStringListCompare(New List(Of String) From {"OK", "FAIL"}, "OK:OK", "OK:OK"))
        Dim none As New List(Of String)
        Assert.False(CompareFunction.ParamDoubleListCompare(none, "", ""))
        Assert.False(CompareFunction.ParamIntegerListCompare(none, "", ""))
        Assert.False(CompareFunction.ParamStringListCompare(none, "OK", ""))
        ' With no reply at all, only the string check that carries just a high limit is expected
        ' to pass.
        Assert.True(CompareFunction.ParamStringListCompare(none, "", "OK"))
    End Sub

    <Fact>
    Public Sub ExpressionsFollowPrecedenceParenthesesAndALeadingMinus()
        ' 3*256+232 is 768+232 = 1000; the shift form gives the same, since 3<<8 is 768 and 232
        ' sets only bits below 256.
        Assert.Equal(1000.0, StringExpression.GetExpressionResult("3*256+232"))
        Assert.Equal(9.0, StringExpression.GetExpressionResult("(1+2)*3"))
        Assert.Equal(-1.5, StringExpression.GetExpressionResult("-3/2"))
        Assert.Equal(1000.0, StringExpression.GetExpressionResult("3<<8|232"))
        ' A station whose culture writes decimals with a comma reads the expression's points alike.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' German culture writes decimals with a comma; the point in "0.75*2" must still be
            ' read as a decimal point.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Assert.Equal(1.5, StringExpression.GetExpressionResult("0.75*2"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
