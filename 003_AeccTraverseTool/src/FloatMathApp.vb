' Evaluates an arithmetic expression string to a Double by recursive descent. EvalAddExpr adds or
' subtracts terms from EvalMulExpr, which multiplies, divides or takes remainders of factors from
' EvalNumExpr. EvalNumExpr reads unary minus, bracketed sub-expressions (calling back into
' EvalAddExpr with depth plus one) and number literals. All three share the ByRef iIndex cursor,
' each advancing it past what it consumes, so a caller starts at index 0 and depth 0.
Imports System

Class FloatMathApp

    Function EvalAddExpr(ByVal sExpression As String, ByRef iIndex As Integer, ByVal iDepth As Integer) As Double
        Dim dVal As Double = Me.EvalMulExpr(sExpression, iIndex, iDepth)

        Do
            Do While iIndex < sExpression.Length AndAlso Char.IsWhiteSpace(sExpression, iIndex)
                iIndex += 1
            Loop
            ' At depth 0 a ")" is not a stop, so it reaches Case Else and throws; inside brackets
            ' it returns so EvalNumExpr can consume it.
            If (iIndex >= sExpression.Length OrElse (iDepth > 0 AndAlso sExpression(iIndex) = ")"c)) Then
                Return dVal
            End If

            Dim d As Char = sExpression(iIndex)
            Select Case d
                Case "+"c, "-"c
                    iIndex += 1
                    Dim nextValue As Double = Me.EvalMulExpr(sExpression, iIndex, iDepth)
                    If d = "-"c Then
                        dVal = dVal - nextValue
                    Else
                        dVal = dVal + nextValue
                    End If
                Case Else
                    Throw New Exception("Unexpected character encountered in expression")
            End Select
        Loop
    End Function

    Function EvalMulExpr(ByVal sExpression As String, ByRef iIndex As Integer, ByVal iDepth As Integer) As Double
        Dim dVal As Double = Me.EvalNumExpr(sExpression, iIndex, iDepth)

        Do
            Do While iIndex < sExpression.Length AndAlso Char.IsWhiteSpace(sExpression, iIndex)
                iIndex = iIndex + 1
            Loop
            ' Stopping at + or - returns to EvalAddExpr, which gives * / % higher precedence: in
            ' "2+3*4" the term 3*4 is finished here before the addition runs.
            If (iIndex >= sExpression.Length _
                    OrElse (iDepth > 0 AndAlso sExpression(iIndex) = ")"c) _
                    OrElse sExpression(iIndex) = "+"c _
                    OrElse sExpression(iIndex) = "-"c) Then
                Return dVal
            End If

            Dim d As Char = sExpression(iIndex)
            Select Case d
                Case "*"c, "/"c, "%"c
                    iIndex = iIndex + 1
                    Dim nextValue As Double = Me.EvalNumExpr(sExpression, iIndex, iDepth)
                    If d = "*"c Then
                        dVal = dVal * nextValue
                    Else
                        ' The zero check covers both / and %, so "5%0" throws as well as "5/0".
                        If nextValue = 0 Then
                            Throw New DivideByZeroException("Integer division by zero")
                        Else
                            If d = "%"c Then
                                ' Mod on Doubles keeps a fractional remainder, e.g. 7.5 % 2 gives
                                ' 1.5.
                                dVal = dVal Mod nextValue
                            Else
                                dVal = dVal / nextValue
                            End If
                        End If
                    End If
                Case Else
                    Throw New Exception("Unexpected character encountered in expression")
            End Select
        Loop
    End Function

    Function EvalNumExpr(ByVal sExpression As String, ByRef iIndex As Integer, ByVal iDepth As Integer) As Double
        Do While iIndex < sExpression.Length AndAlso Char.IsWhiteSpace(sExpression, iIndex)
            iIndex = iIndex + 1
        Loop
        If (iIndex >= sExpression.Length) Then
            Throw New Exception("Unexpected end of expression encountered")
        End If

        If sExpression(iIndex) = "-"c Then
            iIndex += 1
            ' Unary minus negates only the next factor, so "-2*3" is (-2)*3 and "--4" is 4.
            Return -EvalNumExpr(sExpression, iIndex, iDepth)
        ElseIf sExpression(iIndex) = "("c Then
            'start a sub expression
            iIndex = iIndex + 1

            'find the closing bracket or end of the expression
            Dim dValue As Double = EvalAddExpr(sExpression, iIndex, iDepth + 1)

            ' The nested EvalAddExpr stops at a ")" or at the end of the string, so running out of
            ' text here means the bracket was never closed.
            If (iIndex >= sExpression.Length OrElse sExpression.Chars(iIndex) <> ")"c) Then
                Throw New Exception("Expected closing parentheses not found")
            End If

            'move past the closing parenthesis
            iIndex = iIndex + 1

            Return dValue
        ElseIf Char.IsDigit(sExpression, iIndex) Then
            Dim iStart As Integer = iIndex
            ' IsFloatDigit lets the token run on through ".", "e", "E" and an exponent sign, so
            ' "1.5e-3" is passed whole to Double.Parse.
            Do While iIndex < sExpression.Length AndAlso IsFloatDigit(sExpression, iIndex)
                iIndex = iIndex + 1
            Loop

            Return Double.Parse(sExpression.Substring(iStart, iIndex - iStart))
        Else
            ' Any other character gives 0 without moving iIndex, so "+5" evaluates as 0+5 and "()"
            ' as 0, while a letter then throws in the caller's loop.
            Return 0
        End If
    End Function

    Function IsFloatDigit(ByVal sExpression As String, ByVal iIndex As Integer) As Boolean
        If Char.IsDigit(sExpression, iIndex) Then
            Return True
        End If

        ' The iIndex > 0 guard keeps the look-back at iIndex - 1 in range.
        If iIndex > 0 Then
            If Char.IsDigit(sExpression, iIndex - 1) Then
                If sExpression(iIndex) = "."c _
                    OrElse sExpression.Chars(iIndex) = "e"c _
                    OrElse sExpression.Chars(iIndex) = "E"c Then

                    Return True
                End If
            ElseIf sExpression.Chars(iIndex - 1) = "e"c _
                OrElse sExpression.Chars(iIndex - 1) = "E"c Then

                If sExpression(iIndex) = "+"c _
                    OrElse sExpression(iIndex) = "-"c Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

End Class ' FloatMathApp
