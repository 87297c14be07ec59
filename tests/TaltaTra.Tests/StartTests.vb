''' <summary>
''' Builds the main form the way the application framework does: it creates the My.MyApplication
''' instance by reflection, calls OnCreateMainForm and takes MainForm from it. The form is then
''' shown and messages are pumped. The test checks that the save dialog's filter lists png and tif,
''' and that the image box's picture control is visible and has a parent.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Form1OpensWithImageControlsAndCodecFilter()
        ' The start creates the main form as the program does, through My.Application.
        Dim app As Object = Activator.CreateInstance(GetType(TaltaTra.Form1).Assembly.GetType("TaltaTra.My.MyApplication"), True)
        Invoke(app, "OnCreateMainForm")
        Dim f As TaltaTra.Form1 = CType(GetField(app, "MainForm"), TaltaTra.Form1)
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
