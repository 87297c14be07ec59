Imports System.Math
Imports System.Convert
Imports Microsoft.VisualBasic

Namespace DatabaseObjects
''' <summary>
''' Spells an amount in Indian grouping: crore (10,000,000), lakh (100,000), thousand and hundred.
''' The whole part is prefixed with RS, and the fraction, rounded to two digits, is followed by Ps.
''' </summary>
Public Class Num2Word
    Dim xAmount As Double
    Dim xRS As String
    Dim xPs As String

    Public Sub New(ByVal Amount As Double, Optional ByVal RS As String = "Rupees", Optional ByVal Ps As String = "Paisa")
        ' Rounded to paisa first, so a fraction that rounds up to 100 carries into the rupees.
        xAmount = Round(Amount, 2)
        xRS = RS
        xPs = Ps

    End Sub
    Public Function getValue() As String
        Return InWords()
    End Function
    ''' <summary>
    ''' Has words for 0 to 20, the tens up to 90, and 100. Zero maps to an empty string.
    ''' </summary>
    Private Function Words(ByVal xAmt As Long) As String
        Words = ""
        If xAmt <= 20 Or xAmt = 30 Or xAmt = 40 Or xAmt = 50 Or xAmt = 60 Or xAmt = 70 Or xAmt = 80 Or xAmt = 90 Or xAmt = 100 Then
        Else
            Dim iv As Integer
            iv = ((xAmt / 10) * 10) - ((xAmt * 10 / 100))
            xAmt = iv
        End If

        Select Case xAmt
            Case 0 : Words = ""
            Case 1 : Words = "One"
            Case 2 : Words = "Two"
            Case 3 : Words = "Three"
            Case 4 : Words = "Four"
            Case 5 : Words = "Five"
            Case 6 : Words = "Six"
            Case 7 : Words = "Seven"
            Case 8 : Words = "Eight"
            Case 9 : Words = "Nine"
            Case 10 : Words = "Ten"
            Case 11 : Words = "Eleven"
            Case 12 : Words = "Twelve"
            Case 13 : Words = "Thirteen"
            Case 14 : Words = "Fourteen"
            Case 15 : Words = "Fifteen"
            Case 16 : Words = "Sixteen"
            Case 17 : Words = "Seventeen"
            Case 18 : Words = "Eighteen"
            Case 19 : Words = "Nineteen"
            Case 20 : Words = "Twenty"
            Case 30 : Words = "Thirty"
            Case 40 : Words = "Forty"
            Case 50 : Words = "Fifty"
            Case 60 : Words = "Sixty"
            Case 70 : Words = "Seventy"
            Case 80 : Words = "Eighty"
            Case 90 : Words = "Ninety"
            Case 100 : Words = "Hundred"
        End Select
    End Function

    Private Function InWords() As String
        Dim a, b As Integer
        Dim d As Decimal
        InWords = ""
        a = 0
        Dim Remaining As Integer = 0

        ' Remaining is an Integer, so amounts above 2,147,483,647 overflow here. Zero or negative
        ' amounts skip the loop and leave no rupees text.
        Remaining = Int(xAmount)
        ' Each pass removes the highest group still present, and the loop stops when Remaining
        ' reaches 0.
        While Remaining > 0

            If Remaining \ 10000000 >= 1 Then ' Crore
                ' A group up to 20 has its own word; above that it is a tens word and a units word.
                a = IIf(Remaining \ 10000000 > 20, ((Remaining \ 10000000) \ 10) * 10, Remaining \ 10000000) ' for Tenthes Place
                b = IIf(Remaining \ 10000000 > 20, (Remaining \ 10000000) Mod 10, 0)    ' for Single Digit Place

                If a > 0 Then
                    InWords = InWords + Words(a) + " "
                End If

                If b > 0 Then
                    InWords = InWords + Words(b) + " "
                End If
                InWords = InWords + "Crore "
                Remaining = Remaining Mod 10000000
            ElseIf Remaining \ 100000 >= 1 Then 'Lakhs
                ' A group up to 20 has its own word; above that it is a tens word and a units word.
                a = IIf(Remaining \ 100000 > 20, ((Remaining \ 100000) \ 10) * 10, Remaining \ 100000)
                b = IIf(Remaining \ 100000 > 20, (Remaining \ 100000) Mod 10, 0)

                If a > 0 Then
                    InWords = InWords + Words(a) + " "
                End If

                If b > 0 Then
                    InWords = InWords + Words(b) + " "
                End If
                InWords = InWords + "Lakh "
                Remaining = Remaining Mod 100000
            ElseIf Remaining \ 1000 >= 1 Then ' Thousand
                ' A group up to 20 has its own word; above that it is a tens word and a units word.
                a = IIf(Remaining \ 1000 > 20, ((Remaining \ 1000) \ 10) * 10, Remaining \ 1000)
                b = IIf(Remaining \ 1000 > 20, (Remaining \ 1000) Mod 10, 0)

                If a > 0 Then
                    InWords = InWords + Words(a) + " "
                End If

                If b > 0 Then
                    InWords = InWords + Words(b) + " "
                End If
                InWords = InWords + "Thousand "
                Remaining = Remaining Mod 1000
            ElseIf Remaining \ 100 >= 1 Then ' Hundred
                InWords = InWords + Words(Remaining \ 100) + " Hundred "
                Remaining = Remaining Mod 100
            ElseIf Remaining >= 11 And Remaining <= 19 Then ' Teens
                InWords = InWords + Words(Remaining) + " "
                Remaining = Remaining \ 100
            ElseIf Remaining \ 10 >= 1 Then ' Tenthes
                Dim EndsInZero As Boolean
                ' A tens value ending in 0, such as 40, has no units word, so the loop exits after
                ' writing it.
                EndsInZero = Remaining.ToString().EndsWith("0")

                InWords = InWords + Words((Remaining \ 10) * 10) + " "
                Remaining = Remaining Mod 10
                If EndsInZero = True Then
                    Exit While
                End If
            Else    'Single digit
                InWords = InWords + Words(Remaining) + " "
                Remaining = Remaining \ 10
            End If
        End While
        If InWords <> "" Then
            ' The RS prefix is added only when the whole part produced words.
            InWords = xRS + " " + InWords
        End If

        ' Example: 12.75 gives a fraction of 0.75, and 0.75 × 100 rounded gives 75 paisa.
        d = Round((xAmount - Int(xAmount)) * 100, 0)

        ' Values above 20 are split into a tens word and a units word (75 gives "Seventy Five").
        ' Values of 20 or below use a single word.
        If Len(CStr(d)) > 1 And d > 20 Then
            ' For Paisa Conversion code is Same as it is for Numbers
            a = Val(Mid(d, 1, 1) + "0")
            b = Val(Mid(d, 2, 1))

            If a > 0 Then
                If InWords <> "" Then
                    InWords = InWords + " And "
                End If
                InWords = InWords + Words(a) + " "
            End If

            If b > 0 Then
                InWords = InWords + Words(b) + " "
            End If
            InWords = InWords + xPs
        ElseIf d > 0 Then
            If InWords <> "" Then
                InWords = InWords + " And "
            End If
            InWords = InWords + Words(ToInt64(d)) + " " + xPs

        End If

        ' "only" is appended only when some text exists, so an amount of zero returns an empty
        ' string.
        If InWords <> "" Then
            InWords = InWords + " only"
        End If
    End Function
End Class
End Namespace
