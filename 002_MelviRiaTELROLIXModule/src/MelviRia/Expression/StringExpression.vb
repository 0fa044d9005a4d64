Imports MelviRia.TELROLIXModule
Imports System.Text

Namespace Global.MelviRia.Expression
''' <summary>
''' Evaluates infix arithmetic, shift, bitwise and logical expressions with an operand stack and an
''' operator stack. GetExpressionResult works in Double and GetPostfixExpression works in Int32.
''' Both share the text rewrite, the priority table and GetResult.
''' </summary>
Public Class StringExpression
    ''' <summary>
    ''' 使用符号代替
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    Public Shared Function UseMarkSymbolReplace(ByVal str As String) As String
        ' Rewrites the text into the one-character-per-operator form the evaluators scan. Spaces
        ' go, and the doubled operators become single letters. || and && are replaced as pairs, so
        ' a lone | or & stays the bitwise operator.
        Dim builder As New StringBuilder()
        ''去除空格
        str = str.Replace(" ", "")
        ''或
        str = str.Replace("||", "O")
        ''And
        str = str.Replace("&&", "A")
        '>> 右移 
        str = str.Replace(">>", "R")
        '<< 左移 
        str = str.Replace("<<", "L")
        ' A minus at the start, or right after (, becomes 0 minus: -3+(-2) turns into 0-3+(0-2),
        ' so the evaluators only ever see binary minus. AndAlso keeps str(i - 1) from being read
        ' at index 0.
        For i As Int32 = 0 To str.Length - 1
            If i = 0 AndAlso str(i) = "-"c Then
                builder.Append("0"c)
                builder.Append(str(i))
            Else
                If str(i) = "-"c AndAlso str(i - 1) = "("c Then
                    builder.Append("0"c)
                    builder.Append(str(i))
                Else
                    builder.Append(str(i))
                End If
            End If
        Next i
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' 获取表达式的结果
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    Public Shared Function GetExpressionResult(ByVal str As String) As Double
        ' numberStack holds operands and partial results, and operatorStack holds pending
        ' operators and open parentheses. isConcatNumber drives the scan of one number.
        Dim isConcatNumber As Boolean
        Dim numberStack As Stack(Of [Double]) = New Stack(Of [Double])()
        Dim operatorStack As New Stack(Of Char)
        ''将符号替换为可计算的
        str = UseMarkSymbolReplace(str)
        Dim number1 As [Double]
        Dim number2 As [Double]
        Dim priority As Int32
        Dim tempChar As Char

        For i As Int32 = 0 To str.Length - 1
            tempChar = str(i)
            ' A digit starts a number. Digits and dots are collected until another character or
            ' the end of the text, then parsed with the invariant culture so the dot is always the
            ' decimal separator. A run with two dots makes Double.Parse throw FormatException.
            If tempChar >= "0"c AndAlso tempChar <= "9"c Then
                Dim num As String = String.Empty
                Dim n As Int32 = 1
                num += tempChar
                isConcatNumber = True
                While isConcatNumber
                    If i + n < str.Length = False Then
                        Exit While
                    End If

                    tempChar = str(i + n)
                    If tempChar >= "0"c AndAlso tempChar <= "9"c Then
                        num += tempChar
                        n += 1
                    Else
                        If tempChar = "."c Then
                            num += tempChar
                            n += 1
                        Else
                            isConcatNumber = False
                        End If
                    End If
                End While

                ''将数字转换为doubler类型并且进入栈中
                numberStack.Push([Double].Parse(num, System.Globalization.CultureInfo.InvariantCulture))
                ' The For adds one more, so the next pass reads the character after the number.
                ' For 12.5+1 the run has n = 4, i moves from 0 to 3, and the next pass reads +.
                ' When the number ends the text, tempChar is still its last digit.
                i += n - 1
            Else
                ''这个是运算符号
                If CheckCharValidity(tempChar) = 1 Then
                    If operatorStack.Count = 0 Then ''栈内为空，直接压入
                        operatorStack.Push(tempChar)
                    Else ''判断优先级，如果小于栈顶则弹出，并进行运算 
                        priority = GetCharacterPriority(tempChar)

                        ' Stacked operators of equal or higher priority are applied first, which
                        ' makes same-level operators left-associative. In 8-3-2 the second -
                        ' reduces 8-3 to 5 before it is pushed, giving 3. An open parenthesis,
                        ' priority 9, stops the loop, so everything inside it waits for its ).
                        While operatorStack.Count > 0 AndAlso GetCharacterPriority(operatorStack.Peek()) < 9 AndAlso priority <= GetCharacterPriority(operatorStack.Peek())
                            number2 = numberStack.Pop()
                            number1 = numberStack.Pop()
                            numberStack.Push(GetResult(number1, number2, operatorStack.Pop()))
                        End While

                        ' A ) has priority 0, so the loop above has already applied everything
                        ' down to the matching (. That ( is discarded here, and the ) is never
                        ' pushed.
                        If priority = 0 Then
                            operatorStack.Pop()
                        Else
                            operatorStack.Push(tempChar)
                        End If
                    End If
                End If
            End If

            ' When the text ends on a digit, tempChar is that digit, whose priority is 0, so every
            ' pending operator outside parentheses is applied. For 2+3*4 this reduces * to 12 and
            ' then + to 14. When the text ends on ), the same flush runs after the parenthesis is
            ' closed.
            If i = str.Length - 1 Then ''最后一位数据，但是最后一位是数字
                priority = GetCharacterPriority(tempChar)

                While operatorStack.Count > 0 AndAlso GetCharacterPriority(operatorStack.Peek()) < 9 AndAlso priority <= GetCharacterPriority(operatorStack.Peek())
                    number2 = numberStack.Pop()
                    number1 = numberStack.Pop()
                    numberStack.Push(GetResult(number1, number2, operatorStack.Pop()))
                End While
            End If
        Next i
        ' The one remaining operand is the result. Empty input leaves the stack empty, and Pop
        ' throws InvalidOperationException.
        Return numberStack.Pop()
    End Function

    ''' <summary>
    ''' 获取后缀表达式的结果
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    Public Shared Function GetPostfixExpression(ByVal str As String) As Int32
        ' Evaluates the same infix syntax as GetExpressionResult, but entirely in Int32, so /
        ' truncates and no decimal part is read. isConcatNumber is true while the previous
        ' accepted character was a digit.
        Dim isConcatNumber As Boolean
        Dim numberStack As Stack(Of Int32) = New Stack(Of Int32)()
        Dim operatorStack As New Stack(Of Char)
        ''将符号替换为可计算的
        str = UseMarkSymbolReplace(str)
        Dim num1 As Int32
        Dim num2 As Int32
        Dim priority As Int32

        For idx As Int32 = 0 To str.Length - 1
            Dim tempChar As Char = str(idx)
            If tempChar >= "0"c AndAlso tempChar <= "9"c Then
                ' A multi-digit number grows in place on the stack. For 123, 1 is pushed, then
                ' replaced by 12, then by 123.
                If isConcatNumber Then
                    Dim num As Int32 = numberStack.Pop()
                    num = num * 10 + Int32.Parse(tempChar.ToString())
                    numberStack.Push(num)
                Else
                    numberStack.Push(Int32.Parse(tempChar.ToString()))
                    isConcatNumber = True
                End If
            Else
                ''这个是运算符号
                If CheckCharValidity(tempChar) = 1 Then
                    ' Only an accepted operator ends the current number. A character rated -1
                    ' between digits does not reset the flag, so 1x2 reads as 12.
                    isConcatNumber = False

                    If operatorStack.Count = 0 Then ''栈内为空，直接压入
                        operatorStack.Push(tempChar)
                    Else ''判断优先级，如果小于栈顶则弹出，并进行运算
                        priority = GetCharacterPriority(tempChar)

                        ' Same reduction as in GetExpressionResult, with integer results. In 7/2*2
                        ' the arriving * reduces 7\2 to 3, and the final flush gives 6.
                        While operatorStack.Count > 0 AndAlso GetCharacterPriority(operatorStack.Peek()) < 9 AndAlso priority <= GetCharacterPriority(operatorStack.Peek())
                            num2 = numberStack.Pop()
                            num1 = numberStack.Pop()
                            numberStack.Push(GetResult(num1, num2, operatorStack.Pop()))
                        End While

                        If priority = 0 Then ''如果是)，则出栈
                            operatorStack.Pop()
                        Else
                            operatorStack.Push(tempChar)
                        End If
                    End If
                End If

            End If

            If idx = str.Length - 1 Then ''最后一位数据，但是最后一位是数字
                priority = GetCharacterPriority(tempChar)

                While operatorStack.Count > 0 AndAlso GetCharacterPriority(operatorStack.Peek()) < 9 AndAlso priority <= GetCharacterPriority(operatorStack.Peek())
                    num2 = numberStack.Pop()
                    num1 = numberStack.Pop()
                    numberStack.Push(GetResult(num1, num2, operatorStack.Pop()))
                End While
            End If
        Next

        ' The last operand on the stack is the value. Empty input makes Pop throw
        ' InvalidOperationException.
        Return numberStack.Pop()
    End Function

    ''' <summary>
    ''' Applies one binary operator in Double arithmetic. Dividing by zero gives infinity or NaN
    ''' rather than throwing, and Mod keeps the sign of num1. A and O stand for &amp;&amp; and ||:
    ''' only values above zero count as true, and the result is 1 or 0, so -1&amp;&amp;1 gives 0.
    ''' </summary>
    Public Shared Function GetResult(num1 As [Double], num2 As [Double], c As Char) As [Double]
        Dim value As [Double]
        If c = "*"c Then
            value = num1 * num2
        Else
            If c = "/"c Then
                value = num1 / num2
            Else
                If c = "%"c Then
                    value = num1 Mod num2
                Else
                    If c = "+"c Then
                        value = num1 + num2
                    Else
                        If c = "-"c Then
                            value = num1 - num2
                        Else
                            If c = "A"c Then
                                If num1 > 0 AndAlso num2 > 0 Then
                                    value = 1
                                Else
                                    value = 0
                                End If
                            Else
                                If c = "O"c Then
                                    If num1 > 0 OrElse num2 > 0 Then
                                        value = 1
                                    Else
                                        value = 0
                                    End If
                                Else
                                    ' Shifts and the bitwise operators go to the Int32 overload.
                                    ' CInt rounds halves to even, so 2.5&3 computes 2 And 3,
                                    ' giving 2. A value outside the Int32 range makes CInt throw
                                    ' OverflowException.
                                    value = GetResult(CInt(num1), CInt(num2), c)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return value
    End Function

    ''' <summary>
    ''' Integer counterpart: \ truncates, and a zero divisor makes \ or Mod throw
    ''' DivideByZeroException. An operator character not listed leaves value at its default of 0.
    ''' </summary>
    Public Shared Function GetResult(num1 As Int32, num2 As Int32, c As Char) As Int32
        Dim value As Int32
        If c = "*"c Then
            value = num1 * num2
        Else
            If c = "/"c Then
                value = num1 \ num2
            Else
                If c = "%"c Then
                    value = num1 Mod num2
                Else
                    If c = "+"c Then
                        value = num1 + num2
                    Else
                        If c = "-"c Then
                            value = num1 - num2
                        Else
                            If c = "L"c Then ''左移
                                ' VB masks an Int32 shift count to its low five bits, so 1<<33
                                ' shifts by 1 and gives 2.
                                value = num1 << num2
                            Else
                                If c = "R"c Then
                                    value = num1 >> num2
                                Else
                                    If c = "&"c Then
                                        value = num1 And num2
                                    Else
                                        If c = "^"c Then
                                            value = num1 Xor num2
                                        Else
                                            If c = "|"c Then
                                                value = num1 Or num2
                                            Else
                                                If c = "A"c Then
                                                    If num1 > 0 AndAlso num2 > 0 Then
                                                        value = 1
                                                    Else
                                                        value = 0
                                                    End If
                                                Else
                                                    If c = "O"c Then
                                                        If num1 > 0 OrElse num2 > 0 Then
                                                            value = 1
                                                        Else
                                                            value = 0
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return value
    End Function

    ''' <summary>
    ''' 符号优先级
    ''' </summary>
    ''' <param name="c"></param>
    ''' <returns></returns>
    Public Shared Function GetCharacterPriority(c As Char) As Int32
        ' Higher numbers bind tighter: * / % above + -, then the shifts, &, ^, |, && as A and ||
        ' as O. ( gets 9, which the evaluators' < 9 test keeps out of reduction. ) and every
        ' unlisted character, digits included, get 0, the value that flushes the stack.
        Dim result As Int32
        If c = "("c Then
            result = 9
        Else
            Select Case c
                Case "*"c, "/"c, "%"c
                    result = 8

                Case "+"c, "-"c
                    result = 7

                Case "L"c, "R"c
                    result = 6

                Case "&"c
                    result = 5

                Case "^"c
                    result = 4

                Case "|"c
                    result = 3

                Case "A"c
                    result = 2

                Case "O"c
                    result = 1

                Case ")"c
                    result = 0

            End Select
        End If

        Return result
    End Function

    ''' <summary>
    ''' 检查符号是否有效
    ''' </summary>
    ''' <param name="c"></param>
    ''' <returns></returns>
    Public Shared Function CheckCharValidity(c As Char) As Int32
        ' Gives 0 for a digit and 1 for the operator characters, the replacement letters O, A, L
        ' and R, the raw < and > of the shifts, and the dot. Anything else, a space included,
        ' gives -1.
        Dim result As Int32 = -1
        ''数字的情况
        If c = "1"c OrElse c = "2"c OrElse c = "3"c OrElse c = "4"c OrElse c = "5"c OrElse c = "6"c OrElse c = "7"c OrElse c = "8"c OrElse c = "9"c OrElse c = "0"c Then
            result = 0
        Else
            ''如果符合 + - * / % ^ | & ( ) 符号，则返回1
            If c = "+"c OrElse c = "-"c OrElse c = "*"c OrElse c = "/"c OrElse c = "%"c OrElse c = "^"c OrElse c = "|"c OrElse c = "&"c OrElse c = "("c OrElse c = ")"c OrElse c = "O"c OrElse c = "A"c OrElse c = "<"c OrElse c = ">"c OrElse c = "L"c OrElse c = "R"c OrElse c = "."c Then
                result = 1
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' 检查表达式字符串的合法性
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function CheckExpressionString(ByVal str As String) As Boolean
        ' Checks single characters only, not their order or parenthesis balance, so 1++( passes. A
        ' space fails here even though both evaluators strip spaces.
        For i As Int32 = 0 To str.Length - 1
            If CheckCharValidity(str(i)) = -1 Then
                ' Debug.Print is compiled only into builds with DEBUG defined, so other builds
                ' report nothing.
                Debug.Print("CheckCharValidity Error:{0}", str)
                Return False
            End If
        Next
        Return True
    End Function


End Class
End Namespace
