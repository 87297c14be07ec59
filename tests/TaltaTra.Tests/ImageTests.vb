Imports System.IO

''' <summary>The image box and viewer, and Form1's save of the viewer's picture.</summary>
Public Class ImageTests
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "taltatraimages")

    ''' <summary>Opens a picture (or, given text, a file that is none) through the control's Open button, the
    ''' dialog answered with its file; returns what the dialogs showed.</summary>
    Private Shared Function OpenPicture(ByVal c As UserControl, Optional ByVal name As String = "photo.png", Optional ByVal text As String = Nothing) As List(Of String)
        Directory.CreateDirectory(Folder)
        Dim file As String = Path.Combine(Folder, name)
        If text IsNot Nothing Then
            System.IO.File.WriteAllText(file, text)
        Else
            Using b As New Bitmap(30, 20)
                b.Save(file, Imaging.ImageFormat.Png)
            End Using
        End If
        CType(GetField(c, "ofdImage"), OpenFileDialog).FileName = file
        Return CloseDialogs(Sub() CType(GetField(c, "tsbOpen"), ToolStripButton).PerformClick(),
                            Function(f) If(f.Controls.OfType(Of Button).Any(Function(x) x.Text.Replace("&", "") = "Open"), Press("Open")(f), DialogResult.OK))
    End Function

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
        Assert.Single(OpenPicture(box))
        Assert.Equal(30, box.ImageBox.Image.Width)
        Assert.EndsWith("photo.png", box.lblFileName.Text)
        box.cbxImgExtension.SelectedIndex = box.cbxImgExtension.Items.IndexOf(".jpg")
        Assert.EndsWith("photo.jpg", box.FileName)
        ' A file that is no picture is refused with a message and the picture stays.
        Assert.Equal(2, OpenPicture(box, "notes.txt", "not a picture").Count)
        Assert.Equal(30, box.ImageBox.Image.Width)
        Assert.EndsWith("photo.png", box.lblFileName.Text)
        ' A name without a dot takes the chosen extension.
        Assert.Single(OpenPicture(box, "scan"))
        Assert.EndsWith("scan.jpg", box.FileName)
        CType(GetField(box, "tsbRemove"), ToolStripButton).PerformClick()
        Assert.Null(box.ImageBox.Image)
        f.Close()
    End Sub

    <Fact>
    Public Sub ViewerOpensAPictureAndForm1SavesIt()
        Dim f As New TaltaTra.Form1
        f.Show()
        Dim viewer As TaltaTra.NextImageViewer = CType(f.Controls("NextImageViewer1"), TaltaTra.NextImageViewer)
        Assert.Single(OpenPicture(viewer))
        Assert.Equal(New Size(30, 20), viewer.ImageViewer.Size)
        viewer.cbxImgExtension.SelectedIndex = viewer.cbxImgExtension.Items.IndexOf(".gif")
        Assert.EndsWith("photo.gif", viewer.FileName)
        Assert.Equal(2, OpenPicture(viewer, "notes.txt", "not a picture").Count)
        Assert.EndsWith("photo.png", viewer.FilePath)
        Assert.Single(OpenPicture(viewer, "scan"))
        Assert.EndsWith("scan.gif", viewer.FileName)
        ' The viewer's Save raises ImageSave, which Form1 answers with its save dialog.
        Assert.Single(CloseDialogs(Sub() Invoke(viewer, "tsbSave_Click", viewer, EventArgs.Empty), Press("Cancel")))
        CType(GetField(viewer, "tsbRemove"), ToolStripButton).PerformClick()
        Assert.Null(viewer.ImageViewer.Image)
        ' Button1 reports a missing picture file and goes on to its question.
        Dim shown As List(Of String) = CloseDialogs(Sub() Find(Of Button)(f, "Button1").PerformClick(),
                                                    Function(d) If(d.Controls.OfType(Of Button).Any(Function(x) x.Text.Replace("&", "") = "Cancel") AndAlso Not FormText(d).Contains("Opening Balance"), Press("Cancel")(d), DialogResult.OK))
        Assert.Equal(3, shown.Count)
        Assert.Contains("Opening Balance", shown(2))
        ' A palette picture loads as well.
        Dim gif As String = Path.Combine(Folder, "palette.gif")
        Using b As New Bitmap(8, 6)
            b.Save(gif, Imaging.ImageFormat.Gif)
        End Using
        Assert.Equal(8, CType(Invoke(f, "LoadImageFromFile", gif), Bitmap).Width)
        f.Close()
    End Sub
End Class
