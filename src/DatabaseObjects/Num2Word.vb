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
        Return myfunc()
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

    Private Function myfunc() As String
        Dim a, b As Integer
        Dim d As Decimal
        myfunc = ""
        a = 0
        Dim mynum As Integer = 0

        ' mynum is an Integer, so amounts above 2,147,483,647 overflow here. Zero or negative
        ' amounts skip the loop and leave no rupees text.
        mynum = Int(xAmount)
        ' Each pass removes the highest group still present, and the loop stops when mynum reaches
        ' 0.
        While mynum.ToString().Length > 0 And mynum > 0

            If mynum \ 10000000 >= 1 Then ' Crore
                ' A group up to 20 has its own word; above that it is a tens word and a units word.
                a = IIf(mynum \ 10000000 > 20, ((mynum \ 10000000) \ 10) * 10, mynum \ 10000000) ' for Tenthes Place
                b = IIf(mynum \ 10000000 > 20, (mynum \ 10000000) Mod 10, 0)    ' for Single Digit Place

                If a > 0 Then
                    If myfunc <> "" Then
                        myfunc = myfunc
                    End If
                    myfunc = myfunc + Words(a) + " "
                End If

                If b > 0 Then
                    myfunc = myfunc + Words(b) + " "
                End If
                myfunc = myfunc + "Crore "
                mynum = mynum Mod 10000000
            ElseIf mynum \ 100000 >= 1 Then 'Lakhs
                ' A group up to 20 has its own word; above that it is a tens word and a units word.
                a = IIf(mynum \ 100000 > 20, ((mynum \ 100000) \ 10) * 10, mynum \ 100000)
                b = IIf(mynum \ 100000 > 20, (mynum \ 100000) Mod 10, 0)

                If a > 0 Then
                    If myfunc <> "" Then
                        myfunc = myfunc
                    End If
                    myfunc = myfunc + Words(a) + " "
                End If

                If b > 0 Then
                    myfunc = myfunc + Words(b) + " "
                End If
                myfunc = myfunc + "Lakh "
                mynum = mynum Mod 100000
            ElseIf mynum \ 1000 >= 1 Then ' Thousand
                ' A group up to 20 has its own word; above that it is a tens word and a units word.
                a = IIf(mynum \ 1000 > 20, ((mynum \ 1000) \ 10) * 10, mynum \ 1000)
                b = IIf(mynum \ 1000 > 20, (mynum \ 1000) Mod 10, 0)

                If a > 0 Then
                    If myfunc <> "" Then
                        myfunc = myfunc
                    End If
                    myfunc = myfunc + Words(a) + " "
                End If

                If b > 0 Then
                    myfunc = myfunc + Words(b) + " "
                End If
                myfunc = myfunc + "Thousand "
                mynum = mynum Mod 1000
            ElseIf mynum \ 100 >= 1 Then ' Hundred
                myfunc = myfunc + Words(mynum \ 100) + " Hundred "
                mynum = mynum Mod 100
            ElseIf mynum >= 11 And mynum <= 19 Then ' Teens
                myfunc = myfunc + Words(mynum) + " "
                mynum = mynum \ 100
            ElseIf mynum \ 10 >= 1 Then ' Tenthes
                Dim kk As Boolean
                ' A tens value ending in 0, such as 40, has no units word, so the loop exits after
                ' writing it.
                kk = mynum.ToString().EndsWith("0")

                myfunc = myfunc + Words((mynum \ 10) * 10) + " "
                mynum = mynum Mod 10
                If kk = True Then
                    Exit While
                End If
            Else    'Single digit
                myfunc = myfunc + Words(mynum) + " "
                mynum = mynum \ 10
            End If
        End While
        If myfunc <> "" Then
            ' The RS prefix is added only when the whole part produced words.
            myfunc = xRS + " " + myfunc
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
                If myfunc <> "" Then
                    myfunc = myfunc + " And "
                End If
                myfunc = myfunc + Words(a) + " "
            End If

            If b > 0 Then
                If myfunc <> "" Then
                    myfunc = myfunc + ""
                End If
                myfunc = myfunc + Words(b) + " "
            End If
            myfunc = myfunc + xPs
        ElseIf d > 0 Then
            If myfunc <> "" Then
                myfunc = myfunc + " And "
            End If
            myfunc = myfunc + Words(ToInt64(d)) + " " + xPs

        End If

        ' "only" is appended only when some text exists, so an amount of zero returns an empty
        ' string.
        If myfunc <> "" Then
            myfunc = myfunc + " only"
        End If
    End Function
End Class
End Namespace
