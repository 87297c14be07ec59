Public Class StartTests
    <Fact>
    Public Sub Form1OpensWithImageControlsAndCodecFilter()
        Dim f As New TaltaTra.Form1
        f.Show()
        Application.DoEvents()
        Dim filter As String = CType(GetField(f, "sfdImage"), SaveFileDialog).Filter
        Assert.Contains("*.png", filter)
        Assert.Contains("*.tif", filter)
        Dim box As TaltaTra.NextImageBox = CType(f.Controls("NextImageBox1"), TaltaTra.NextImageBox)
        Assert.True(box.ImageBox.Visible AndAlso box.ImageBox.Parent IsNot Nothing)
        f.Close()
    End Sub
End Class
