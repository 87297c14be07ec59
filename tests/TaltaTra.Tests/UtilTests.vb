Imports TaltaTra.DatabaseObjects

''' <summary>Amounts in words and the NextUtil helpers.</summary>
Public Class UtilTests
    ''' <summary>
    ''' Collapses every run of spaces into one, so the assertions don't depend on how Num2Word
    ''' spaces its words.
    ''' </summary>
    Private Shared Function Words(ByVal amount As Double) As String
        Return String.Join(" ", New Num2Word(amount).getValue().Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    <Fact>
    Public Sub Num2WordSpellsEachGroup()
        Assert.Equal("Rupees Thirty Four only", Words(34))
        Assert.Equal("Rupees Fifteen only", Words(15))
        Assert.Equal("Rupees Nineteen Thousand Forty only", Words(19040))
        Assert.Equal("Rupees One Thousand only", Words(1000))
        Assert.Equal("Rupees Twenty Five Lakh only", Words(2500000))
        Assert.Equal("Rupees Three Lakh Five Thousand only", Words(305000))
        Assert.Equal("Rupees One Crore Twenty Three Lakh Forty Five Thousand Six Hundred Seventy Eight only", Words(12345678))
        ' The .5 fraction is read as fifty paisa after the rupee words.
        Assert.Equal("Rupees One Thousand Two Hundred Thirty Four And Fifty Paisa only", Words(1234.5))
        ' 12.996 is expected to come out as a whole Thirteen with no paisa part.
        Assert.Equal("Rupees Thirteen only", Words(12.996))
    End Sub

    <Fact>
    Public Sub NextUtilHelpers()
        Dim u As New TaltaTra.NextUtil
        ' Unlike Num2Word, NextUtil uses lowercase plural unit words and "and paise", and Trim
        ' drops surrounding spaces.
        Assert.Equal("Rupees One crores Twenty Three lakhs Forty Five thousand Six hundred Seventy Eight only", u.Numeric2Word(12345678).Trim())
        Assert.Equal("Rupees One thousand Two hundred Thirty Four and paise Fifty only", u.Numeric2Word(1234.5).Trim())
        Assert.Equal("Rupees Nineteen and paise Forty only", u.Numeric2Word(19.4).Trim())
        ' Multiplication binds first: 3*4=12, plus 2 gives 14; parentheses below give 5*4=20.
        Assert.Equal(14.0, u.EvaluateExpression("2+3*4"))
        Assert.Equal(20.0, u.EvaluateExpression("(2 + 3) * 4"))
        Assert.Equal(120.0, u.Factorial(5))
        ' ThrowsAny accepts any exception type for a non-integer factorial.
        Assert.ThrowsAny(Of Exception)(Function() u.Factorial(3.5))
        Assert.Equal(3, u.RoundOff(2.5))
        ' LowerRoundOff moves toward negative infinity, so -2.3 becomes -3.
        Assert.Equal(-3, u.RoundOff(-2.3, TaltaTra.NextUtil.RoundOffType.LowerRoundOff))
        Assert.Equal(3, u.RoundOff(2.5, TaltaTra.NextUtil.RoundOffType.UpperRoundOff))
        Assert.Equal("   12", u.padLeft("12", 5))
        ' Input longer than the width keeps only its rightmost three characters.
        Assert.Equal("345", u.padLeft("12345", 3))
    End Sub
End Class
