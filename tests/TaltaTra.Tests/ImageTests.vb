Imports System.IO

''' <summary>The image box and viewer, and Form1's save of the viewer's picture.</summary>
Public Class ImageTests
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "taltatraimages")

    ''' <summary>Opens a picture through the control's Open button, the dialog answered with its file.</summary>
    Private Shared Sub OpenPicture(ByVal c As UserControl)
        Directory.CreateDirectory(Folder)
        Dim file As String = Path.Combine(Folder, "photo.png")
        Using b As New Bitmap(30, 20)
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        CType(GetField(c, "ofdImage"), OpenFileDialog).FileName = file
        Assert.Single(CloseDialogs(Sub() CType(GetField(c, "tsbOpen"), ToolStripButton).PerformClick(), Press("Open")))
    End Sub

    ''' <summary>Answers Mono's file dialog with one of its buttons (closing it any other way hangs Mono), a second
    ''' after it opens: closing it while its thumbnail thread still runs deadlocks Mono.</summary>
    Private Shared Function Press(ByVal button As String) As Func(Of Form, DialogResult)
        Return Function(f)
                   Dim b As Button = f.Controls.OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = button)
                   Dim t As New Timer With {.Interval = 1000, .Enabled = True}
                   AddHandler t.Tick, Sub()
                                          t.Dispose()
                                          b.PerformClick()
                                      End Sub
                   Return DialogResult.None
               End Function
    End Function

    <Fact>
    Public Sub ImageBoxOpensRenamesAndRemovesAPicture()
        Dim f As New Form
        Dim box As New TaltaTra.NextImageBox
        f.Controls.Add(box)
        f.Show()
        OpenPicture(box)
        Assert.Equal(30, box.ImageBox.Image.Width)
        Assert.EndsWith("photo.png", box.lblFileName.Text)
        box.cbxImgExtension.SelectedIndex = box.cbxImgExtension.Items.IndexOf(".jpg")
        Assert.EndsWith("photo.jpg", box.FileName)
        CType(GetField(box, "tsbRemove"), ToolStripButton).PerformClick()
        Assert.Null(box.ImageBox.Image)
        f.Close()
    End Sub

    <Fact>
    Public Sub ViewerOpensAPictureAndForm1SavesIt()
        Dim f As New TaltaTra.Form1
        f.Show()
        Dim viewer As TaltaTra.NextImageViewer = CType(f.Controls("NextImageViewer1"), TaltaTra.NextImageViewer)
        OpenPicture(viewer)
        Assert.Equal(New Size(30, 20), viewer.ImageViewer.Size)
        viewer.cbxImgExtension.SelectedIndex = viewer.cbxImgExtension.Items.IndexOf(".gif")
        Assert.EndsWith("photo.gif", viewer.FileName)
        ' The viewer's Save raises ImageSave, which Form1 answers with its save dialog.
        Assert.Single(CloseDialogs(Sub() Invoke(viewer, "tsbSave_Click", viewer, EventArgs.Empty), Press("Cancel")))
        CType(GetField(viewer, "tsbRemove"), ToolStripButton).PerformClick()
        Assert.Null(viewer.ImageViewer.Image)
        f.Close()
    End Sub
End Class
