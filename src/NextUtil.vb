''' <summary>
''' Converts amounts to English words using crore and lakh grouping with a currency label, and
''' evaluates arithmetic text by recursive splitting. It also opens a modal calculator, loads query
''' results into DataViews for OleDb or SqlClient, and rounds in three modes. Numeric2Word relies on
''' padLeft to fix the formatted amount at 13 characters, so each digit group sits at a known
''' position. EvaluateExpression calls itself on substrings and calls Factorial for factorial(...).
''' ShowCalculator reads values held in CalCommonModule after its dialog closes; the other routines
''' keep nothing between calls, but none are Shared, so an instance is needed.
''' </summary>
Public Class NextUtil

#Region "Numerical to Words"

    ''' <summary>
    ''' Chooses the words Numeric2Word puts before the amount (prefix) and before the fractional
    ''' part (subfix); the dollar and pound choices use "cent ", and Blank or any unlisted value
    ''' gives neither.
    ''' </summary>
    Public Enum PrintCurrency
        Rs = 1
        Rupees = 2
        Taka = 3
        DollarSignOnly = 4
        Dollar = 5
        poundSingOnly = 6
        Pound = 7
        Blank = 8
    End Enum

    Public Function Numeric2Word(ByVal amt As Double, Optional ByVal PrintPrefix As PrintCurrency = PrintCurrency.Rupees) As String
        Dim idx As Integer
        Dim prefix As String = Nothing
        Dim subfix As String = ""
        Dim strAmt As String = Nothing
        Dim strResult As String = Nothing
        Dim cr As String = Nothing, lak As String = Nothing, tho As String = Nothing, hun As String = Nothing, ten As String = Nothing, unit As String = Nothing
        Dim c As String = Nothing, l As String = Nothing, t As String = Nothing, te As String = Nothing, u As String = Nothing
        Dim i As String, j As Boolean, k As Integer, q As Integer
        ' Slots 1 to 19 hold one to nineteen and slots 20 to 27 hold Twenty to Ninety, so a tens
        ' digit k from 2 to 9 maps to slot 18 + k; slot 0 is unused. Each word ends with a space
        ' so pieces join without separators.
        Dim number(27) As Object

        number(1) = "One "
        number(2) = "Two "
        number(3) = "Three "
        number(4) = "Four "
        number(5) = "Five "
        number(6) = "Six "
        number(7) = "Seven "
        number(8) = "Eight "
        number(9) = "Nine "
        number(10) = "Ten "
        number(11) = "Eleven "
        number(12) = "Twelve "
        number(13) = "Thirteen "
        number(14) = "Fourteen "
        number(15) = "Fifteen "
        number(16) = "Sixteen "
        number(17) = "Seventeen "
        number(18) = "Eighteen "
        number(19) = "Nineteen "
        number(20) = "Twenty "
        number(21) = "Thirty "
        number(22) = "Forty "
        number(23) = "Fifty "
        number(24) = "Sixty "
        number(25) = "Seventy "
        number(26) = "Eighty "
        number(27) = "Ninety "

        Select Case PrintPrefix
            Case PrintCurrency.Rs
                prefix = "Rs. "
                subfix = "paise "

            Case PrintCurrency.Rupees
                ' The singular form is used only below one, e.g. 0.50 gives "Rupee ".
                If (amt >= 1.0) Then
                    prefix = "Rupees "
                Else
                    prefix = "Rupee "
                End If
                subfix = "paise "

            Case PrintCurrency.Taka
                prefix = "Taka "
                subfix = "paise "

            Case PrintCurrency.DollarSignOnly
                prefix = "$ "
                subfix = "cent "

            Case PrintCurrency.Dollar
                prefix = "Dollar "
                subfix = "cent "

            Case PrintCurrency.poundSingOnly
                prefix = "£ "
                subfix = "cent "

            Case PrintCurrency.Pound
                prefix = "Pound "
                subfix = "cent "

            Case PrintCurrency.Blank
                prefix = ""
                subfix = ""

            Case Else
                prefix = ""
                subfix = ""

        End Select

        ' 13 Digit for wrong value
        strAmt = padLeft(Trim(Format(amt, "0.00")), 13)

        ' Format rounds to two decimals and the padding gives 13 characters: positions 1 to 10 are
        ' the integer digits, 11 the point, and 12 to 13 the fraction. Position 1 is hundreds of
        ' crores, 2-3 crores, 4-5 lakhs, 6-7 thousands, 8 hundreds and 9-10 the last two digits;
        ' the one-letter variables take the second digit of each pair. Leading spaces give Val 0.
        ' Example: 1234567.89 gives tho "12", hun "34", ten "5", te "67", unit "89".
        cr = Mid(strAmt, 1, 1)
        lak = Mid(strAmt, 2, 2)
        c = Mid(strAmt, 3, 1)
        tho = Mid(strAmt, 4, 2)
        l = Mid(strAmt, 5, 1)
        hun = Mid(strAmt, 6, 2)
        t = Mid(strAmt, 7, 1)
        ten = Mid(strAmt, 8, 1)
        te = Mid(strAmt, 9, 2)
        u = Mid(strAmt, 10, 1)
        unit = Mid(strAmt, 12, 2)
        i = Mid(strAmt, 13, 1)
        strResult = ""

        'hundred crore
        If (Val(cr) > 0) Then
            ' Example: 1000000000 fills all 13 characters, cr is "1" and this adds "One hundred
            ' crores ".
            strResult = number(Val(cr)) + "hundred crores "
        End If

        'crore
        idx = Val(lak)
        If (idx > 0) Then
            ' A pair of 20 or less maps straight to one word; a larger pair becomes a tens word
            ' plus its second digit, e.g. 45 gives slot 18 + 4, Forty, then Five, while 30 gives
            ' only Thirty because the second digit is zero.
            If (idx > 20) Then
                k = (Val(Mid(lak, 1, 1)))
                strResult = strResult + number(18 + k) + IIf(Val(c) = 0, "", number(Val(c)))
            Else
                strResult = strResult + number(idx)
            End If
            strResult = strResult + "crores "
        End If

        'muktoper lak
        idx = Val(tho)
        If (idx > 0) Then
            ' Same tens-and-units split, with the unit digit taken from l.
            If (idx > 20) Then
                k = (Val(Mid(tho, 1, 1)))
                strResult = strResult + number(18 + k) + IIf(Val(l) = 0, "", number(Val(l)))
            Else
                strResult = strResult + number(idx)
            End If
            ' For 1234567.89, tho is "12", which is 20 or less, so this adds "Twelve lakhs ".
            strResult = strResult + "lakhs "
        End If

        'thousand
        idx = Val(hun)
        If (idx > 0) Then
            If (idx > 20) Then
                k = (Val(Mid(hun, 1, 1)))
                ' For 1234567.89, hun is "34": k is 3, slot 21 gives Thirty and t adds Four, then
                ' "thousand ".
                strResult = strResult + number(18 + k) + IIf(Val(t) = 0, "", number(Val(t)))
            Else
                strResult = strResult + number(idx)
            End If
            strResult = strResult + "thousand "
        End If

        ' 100 (hundred)
        If (Val(ten) > 0) Then
            ' A single digit at position 8, e.g. "5" adds "Five hundred ".
            strResult = strResult + number(Val(ten)) + "hundred "
        End If

        ' 10 (ten)
        idx = Val(te)
        If (idx > 0) Then
            If (idx > 20) Then
                k = (Val(Mid(te, 1, 1)))
                ' For 1234567.89, te is "67", giving Sixty Seven with no group word after it.
                strResult = strResult + number(18 + k) + IIf(Val(u) = 0, "", number(Val(u)))
            Else
                strResult = strResult + number(idx)
            End If
        End If

        j = False
        ' The fractional part read as a whole number from 0 to 99.
        q = CInt(Val(unit))
        If q > 0 Then
            j = True
        End If
        idx = Val(unit)
        If (idx > 0) Then
            If (q > 0) Then
                ' The fraction's words follow the subfix, e.g. .89 with Rupees appends "and paise
                ' Eighty Nine ".
                strResult = strResult + "and " + subfix
            Else
                strResult = strResult + subfix
            End If
            If (idx > 20) Then
                k = (Val(Mid(unit, 1, 1)))
                strResult = strResult + number(18 + k) + IIf(Val(i) = 0, "", number(Val(i)))
            Else
                strResult = strResult + number(idx)
            End If
        End If
        ' Zero, or any amount that rounds to 0.00, leaves strResult empty, so the result is an
        ' empty string with no prefix or "only". For 1234567.89 with Rupees the result is "Rupees
        ' Twelve lakhs Thirty Four thousand Five hundred Sixty Seven and paise Eighty Nine only ".
        If (Len(strResult) > 0) Then
            If prefix <> "" Then
                strResult = prefix + strResult + "only "
            Else
                strResult = strResult + "only "
            End If
        Else
            strResult = ""
        End If
        Numeric2Word = strResult
    End Function

    ''' <summary>
    ''' Right-aligns strInp in NUM characters: shorter input gets leading spaces, e.g. "12.50" with
    ''' 8 gives three spaces then "12.50". Input of NUM characters or more keeps only its rightmost
    ''' NUM, so in Numeric2Word 12345678901.00 is read as 2345678901.00.
    ''' </summary>
    Public Function padLeft(ByVal strInp As String, ByVal NUM As Integer) As String
        Dim StrLen As Integer, rslt As String
        StrLen = NUM - Len(strInp)
        If (StrLen <= 0) Then
            rslt = Right(strInp, NUM)
        Else
            rslt = Space(StrLen) + strInp
        End If
        padLeft = rslt
    End Function

#End Region

#Region "Calculator"

    Public Function ShowCalculator() As Double
        Dim objCalculator As New OnLineCalculator2

        objCalculator.ShowDialog()
        objCalculator.Dispose()
        ' ShowDialog blocks until the form closes, so the CalCommonModule values are read only
        ' after the user finishes; a cancelled session returns 0.
        If CalCommonModule.CancelCalculation = False Then
            Return CalCommonModule.CalculatorValue
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Splits at the depth-0 operator that binds loosest and evaluates both sides recursively; with
    ''' no such operator it strips enclosing parentheses, a leading sign or a known function call,
    ''' then parses a number. Lower numbers split first: + and - (4), % (5), \ (6), * and / (8), ^
    ''' (9).
    ''' </summary>
    Public Function EvaluateExpression(ByVal expression As String) As Double
        ' remove spaces
        Dim expr As String = Replace$(expression, " ", "")

        ' Get the length of the expression.
        Dim expr_length As Integer = Len(expr)
        ' Empty input gives 0, so a missing operand counts as 0, e.g. "5-" evaluates to 5 - 0 = 5.
        If expr_length = 0 Then
            EvaluateExpression = 0
            Exit Function
        End If

        ' Check for the last operator we evaluate after
        ' the constant/function to the right, if any.
        Dim is_operator As Boolean = True
        Dim best_precedence As Integer = 11 ' Greater than any operator.
        Dim best_position As Integer
        Dim Paren_level As Integer
        Dim i As Integer
        ' Only operators at parenthesis depth 0 are candidates, so "(1+2)*3" splits at the *.
        For i = 1 To expr_length
            ' Get this character.
            Dim one_char As String = Mid$(expr, i, 1)

            ' Assume it's not an operator.
            Dim next_is_operator As Boolean = False

            ' Select Case on this character.
            If one_char = " " Then
                ' Does not effect parentheses level.
                ' Does not count as an operator. NEXT_IS_OPERATOR is already False.
            ElseIf one_char = "(" Then
                ' Increment parentheses level.
                Paren_level = Paren_level + 1

                ' Counts as an operator, so a following sign is unary.
                next_is_operator = True
            ElseIf one_char = ")" Then
                ' Decrement parentheses level.
                Paren_level = Paren_level - 1

                ' Does not count as an operator.
                next_is_operator = False
                ' A ) with no matching ( raises vbObjectError + 1001 at once, e.g. in "1)+(2".
                If Paren_level < 0 Then
                    Err.Raise(vbObjectError + 1001, _
                        "EvaluateExpression", _
                        "Too many )s in '" & expression & "'")
                End If
            ElseIf Paren_level = 0 Then
                ' Do we have an operator?
                If (one_char = "^") Or _
                   (one_char = "*") Or _
                   (one_char = "/") Or _
                   (one_char = "\") Or _
                   (one_char = "%") Or _
                   (one_char = "+") Or _
                   (one_char = "-") Then
                    ' This is an operator. If we didn't already see
                    ' an operator and the precedence is right, save it.
                    next_is_operator = True

                    Select Case one_char
                        Case "^"
                            ' Using >= lets a later operator of equal precedence replace an
                            ' earlier one, so the rightmost wins and chains group from the left:
                            ' "8-3-2" splits at the second - into (8-3)-2 = 3, and "2^3^2" gives
                            ' (2^3)^2 = 64.
                            If best_precedence >= 9 Then
                                best_precedence = 9
                                best_position = i
                            End If
                        Case "*", "/"
                            If best_precedence >= 8 Then
                                best_precedence = 8
                                best_position = i
                            End If
                        Case "\"
                            If best_precedence >= 6 Then
                                best_precedence = 6
                                best_position = i
                            End If
                        Case "%"
                            If best_precedence >= 5 Then
                                best_precedence = 5
                                best_position = i
                            End If
                        Case "+", "-"
                            ' If this is unary, don't count it.
                            If Not is_operator And best_precedence >= 4 Then
                                best_precedence = 4
                                best_position = i
                            End If
                    End Select
                End If
            End If

            ' If the next character is an operator, set last_is_operator
            ' for the next pass through the loop.
            is_operator = next_is_operator
        Next i

        ' See if the expression is enclosed in parentheses.
        If Paren_level <> 0 Then
            ' A ( left open after the scan raises vbObjectError + 1002.
            Err.Raise(vbObjectError + 1002, _
                "EvaluateExpression", _
                "Missing ) in '" & expression & "'")
        End If

        Dim lexpr As String
        Dim rexpr As String
        ' best_precedence below 11 means a depth-0 operator was found at best_position.
        If (best_precedence < 11) Then
            ' Divide the expression into lexpr and rexpr.
            lexpr = Left$(expr, best_position - 1)
            rexpr = Mid$(expr, best_position + 1)

            ' Select Case on the operator.
            Select Case Mid$(expr, best_position, 1)
                Case "^"
                    EvaluateExpression = EvaluateExpression(lexpr) ^ EvaluateExpression(rexpr)
                    Exit Function
                Case "*"
                    EvaluateExpression = EvaluateExpression(lexpr) * EvaluateExpression(rexpr)
                    Exit Function
                Case "/"
                    EvaluateExpression = EvaluateExpression(lexpr) / EvaluateExpression(rexpr)
                    Exit Function
                Case "\"
                    ' \ rounds both operands to whole numbers before dividing, e.g. "7\2" is 3,
                    ' and Mod takes the sign of its left operand.
                    EvaluateExpression = EvaluateExpression(lexpr) \ EvaluateExpression(rexpr)
                    Exit Function
                Case "%"
                    EvaluateExpression = EvaluateExpression(lexpr) Mod EvaluateExpression(rexpr)
                    Exit Function
                Case "+"
                    EvaluateExpression = EvaluateExpression(lexpr) + EvaluateExpression(rexpr)
                    Exit Function
                Case "-"
                    EvaluateExpression = EvaluateExpression(lexpr) - EvaluateExpression(rexpr)
            End Select

            Exit Function

            ' See if the whole expression is enclosed in
            ' parentheses.
        ElseIf Left$(expr, 1) = "(" And _
            Right$(expr, 1) = ")" Then
            ' Reached only when no operator sits at depth 0, so "(1)+(2)" splits at + instead;
            ' "((4))" is unwrapped twice.
            EvaluateExpression = EvaluateExpression(Mid$(expr, 2, expr_length - 2))
            Exit Function
            ' See if the expression starts with a unary operator.
        ElseIf Left$(expr, 1) = "-" Then
            ' Example: in "-(2+3)" the + is at depth 1 and the - is a sign, so no split occurs and
            ' this returns -5.
            EvaluateExpression = -EvaluateExpression(Mid$(expr, 2))
            Exit Function

        ElseIf Left$(expr, 1) = "+" Then
            EvaluateExpression = EvaluateExpression(Mid$(expr, 2))
            Exit Function
            ' See if the expression is a function.
        ElseIf expr_length > 5 And _
            Right$(expr, 1) = ")" Then
            ' Find the first (.
            i = InStr(expr, "(")
            ' The name is the text before the first ( and is matched in lower case; the argument
            ' lies between that ( and the final ), e.g. "SQR(16)" gives 4. A three-letter name
            ' with a one-character argument has length 6, just above the length test.
            If i > 0 Then
                ' Get the function's name.
                lexpr = LCase$(Left$(expr, i - 1))

                ' Get the function's argument.
                rexpr = Mid$(expr, i + 1, expr_length - i - 1)

                ' Select Case on the function's name.
                Select Case lexpr
                    ' Math.Sin, Cos and Tan take radians, so "sin(0)" is 0.
                    Case "sin"
                        EvaluateExpression = Math.Sin(EvaluateExpression(rexpr))
                        Exit Function
                    Case "cos"
                        EvaluateExpression = Math.Cos(EvaluateExpression(rexpr))
                        Exit Function
                    Case "tan"
                        EvaluateExpression = Math.Tan(EvaluateExpression(rexpr))
                        Exit Function
                    Case "sqr"
                        EvaluateExpression = Math.Sqrt(EvaluateExpression(rexpr))
                        Exit Function
                    Case "factorial"
                        EvaluateExpression = Factorial(EvaluateExpression(rexpr))
                        Exit Function
                End Select
            End If
        End If

        Dim evaluated As String
        Dim errnum As Long
        On Error Resume Next
        ' Val reads the longest leading number, ignores the rest and gives 0 when there is none,
        ' so text such as "abc" or an unlisted name like "log(5)" yields 0; the CDbl attempt runs
        ' only if Val itself raises.
        evaluated = Val(expr)
        errnum = Err.Number
        On Error GoTo 0

        If errnum = 0 Then
            EvaluateExpression = evaluated
            Exit Function
        End If

        On Error Resume Next
        EvaluateExpression = CDbl(expr)
        errnum = Err.Number
        On Error GoTo 0
        If errnum <> 0 Then
            ' Raised again with the same error number and a message quoting the full input.
            Err.Raise(errnum, _
                "EvaluateExpression", _
                "Error evaluating '" & expression & "' as a constant.")
        End If
    End Function

    ''' <summary>
    ''' Rejects any fractional value, since CLng rounds it to a different number (2.5 becomes 2),
    ''' then multiplies value, value - 1, and so on down to 2; 5 gives 120, while 0, 1 and negative
    ''' integers skip the loop and return 1.
    ''' </summary>
    Public Function Factorial(ByVal value As Double) As Double
        Dim res As Double

        If CLng(value) <> value Then
            Err.Raise(vbObjectError + 1001, _
                "Factorial", _
                "Argument must be an integer in Factorial(" & _
                Format(value, "") & ")")
        End If

        res = 1
        Do While value > 1
            res = res * value
            value = value - 1
        Loop

        Return res
    End Function

#End Region

#Region "DataView for Pop"

    ''' <summary>
    ''' ExecuteReader needs Connection to be open; the rows go into a DataTable named PopTable
    ''' wrapped by a new DataView. Pass Tr when the connection has an active transaction so the
    ''' command runs inside it.
    ''' </summary>
    Public Overloads Function DataViewForPop(ByVal Qry As String, ByVal Connection As OleDb.OleDbConnection, Optional ByVal Tr As OleDb.OleDbTransaction = Nothing) As DataView
        Dim dv As New DataView
        Dim Dt As New DataTable("PopTable")
        Dim cmd As New OleDb.OleDbCommand(Qry, Connection, Tr)
        Dt.Load(cmd.ExecuteReader)
        cmd.Dispose()
        dv.Table = Dt
        Dt.Dispose()
        Return dv
    End Function

    ''' <summary>
    ''' Same steps as the OleDb overload using SqlClient types; the overload is chosen by the
    ''' connection type passed.
    ''' </summary>
    Public Overloads Function DataViewForPop(ByVal Qry As String, ByVal Connection As SqlClient.SqlConnection, Optional ByVal Tr As SqlClient.SqlTransaction = Nothing) As DataView
        Dim dv As New DataView
        Dim Dt As New DataTable("PopTable")
        Dim cmd As New SqlClient.SqlCommand(Qry, Connection, Tr)
        Dt.Load(cmd.ExecuteReader)
        cmd.Dispose()
        dv.Table = Dt
        Dt.Dispose()
        Return dv
    End Function

#End Region

#Region "RoondOff"

    Public Enum RoundOffType
        LowerRoundOff
        NormalRoundOff
        UpperRoundOff
    End Enum

    ''' <summary>
    ''' Int rounds toward negative infinity, so LowerRoundOff floors (-2.5 gives -3), NormalRoundOff
    ''' rounds halves upward (2.5 gives 3, -2.5 gives -2) and UpperRoundOff adds 0.99 (2.3 gives 3,
    ''' 2.004 gives 2). The Double from Int is converted to the Integer result.
    ''' </summary>
    Public Function RoundOff(ByVal d As Double, Optional ByVal RoundType As RoundOffType = RoundOffType.NormalRoundOff) As Integer
        Select Case RoundType
            Case RoundOffType.LowerRoundOff
                Return Int(d)
            Case RoundOffType.NormalRoundOff
                Return Int(d + 0.5)
            Case RoundOffType.UpperRoundOff
                Return Int(d + 0.99)
        End Select

    End Function

#End Region

End Class
