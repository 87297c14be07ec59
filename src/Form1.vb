' Loads a bitmap into an image box, asks a yes/no question, and saves a viewer's image through a
' save dialog limited to PNG and TIFF encoders. Form1_Load must run before SaveImage, because it
' fills the _codecs map, builds the shared dialog filter and sets the quality parameter that
' SaveImage reads. Button1_Click goes through the viewer's save path before loading a new image.
' LoadImageFromFile returns a copy, so the file stream can be closed.
Imports System.IO
Imports System.Drawing.Imaging
Public Class Form1

    Private Function LoadImageFromFile(ByVal path As String) As Bitmap
        Dim temp As Bitmap = Nothing
        ' The decoded image is drawn onto a new bitmap at the origin, so the returned bitmap no
        ' longer depends on the stream, which is closed before returning.
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
            Using sourceImage As New Bitmap(fs)
                ' Graphics cannot draw on an indexed (palette) bitmap, so such an image is copied to 32 bits.
                temp = New Bitmap(sourceImage.Width, sourceImage.Height, If((sourceImage.PixelFormat And PixelFormat.Indexed) <> 0, PixelFormat.Format32bppArgb, sourceImage.PixelFormat))
                Using g As Graphics = Graphics.FromImage(temp)
                    g.DrawImage(sourceImage, System.Drawing.Point.Empty)
                    g.Flush()
                End Using
            End Using
        End Using
        Return temp
    End Function
    
    Private sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Offers to save the viewer's current image before the box is cleared; cancelling the
        ' dialog skips the save, and the load still goes ahead.
        NextImageViewer1_ImageSave(NextImageViewer1, e)
        NextImageBox1.ImageBox.Image = Nothing
        NextImageBox1.ImageBox.SelectionRegion = New System.Drawing.RectangleF
        Try
            NextImageBox1.ImageBox.Image = LoadImageFromFile("D:\jdoe\Projects\TaltaTra1.0051\TaltaTra\bin\Debug\3.bmp")
        Catch ex As IOException
            MsgBox(ex.Message)
        End Try
        Dim dbMessageBox As New DatabaseObjects.MessageBox
        Dim type As String = "Edit"
        ' Because type is fixed to Edit, the prompt reads Edit Opening Balance (y/n), and only a
        ' Yes result shows Ok.
        If dbMessageBox.Message(IIf(type = "Add", "Create", "Edit") & " Opening Balance (y/n)", _
                            "", Color.Blue, FontStyle.Bold, 12, DatabaseObjects.MessageBox.MessageButton.YesNo, _
                                                              DatabaseObjects.MessageBox.DefaultButton.Button1) = TaltaTra.DatabaseObjects.MessageBox.DialogResult.Yes Then
            MsgBox("Ok")
        End If


    End sub

    ''' <summary>
    ''' Keys are lowercase extensions with the asterisk removed, such as .png, so they match
    ''' FileInfo.Extension after ToLower.
    ''' </summary>
    Private _codecs As Dictionary(Of String, ImageCodecInfo) = new Dictionary(Of String, ImageCodecInfo)
    
    Private sfdImage As New SaveFileDialog()
    Private fileName As System.IO.FileSystemInfo
    Private ofdImage As New OpenFileDialog()
    Private _encoderParams As new EncoderParameters
    
    Private sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Quality 100 fills the single parameter slot that SaveImage passes to whichever encoder
        ' is chosen.
        _encoderParams.Param(0) = _
        New EncoderParameter(Encoder.Quality, 100)
        Dim supportedFormats As Guid() = {ImageFormat.Png.Guid, ImageFormat.Tiff.Guid}
        Dim formats As List(Of Guid) = New List(Of Guid)(supportedFormats)
        ' get a list of codecs, create an open file dialog and save file dialog filter.
        Dim formatFilter As String = String.Empty

        For Each codec As ImageCodecInfo In ImageCodecInfo.GetImageEncoders
            If (formats.Contains(codec.FormatID)) Then
                ' For a codec described as PNG with extension *.PNG, codecName becomes PNG files
                ' (*.png, and filter becomes |*.png;. Cutting the trailing comma and semicolon
                ' gives the entry PNG files (*.png)|*.png|.
                Dim codecName As String = codec.FormatDescription + " files ("
                Dim filter As String = "|"
                For Each ext As String In codec.FilenameExtension.Split(";"c)
                    Dim lowerExt As String = ext.ToLower
                    codecName += lowerExt + ","
                    filter += lowerExt + ";"
                    _codecs.Add(lowerExt.Replace("*", String.Empty), codec)
                Next
                formatFilter += codecName.Substring(0, codecName.Length - 1) + ")" + filter.Substring(0, filter.Length - 1) + "|"
            End If
        Next
        
        ' Drops the final separator; the save dialog reuses the same filter.
        Me.ofdImage.Filter = formatFilter.Substring(0, formatFilter.Length - 1)
        Me.sfdImage.Filter = Me.ofdImage.Filter
        NextImageViewer1.ImageViewer.ImageSizeMode = PictureBoxSizeMode.AutoSize
    End sub

    Protected Sub SaveImage(ByVal saveImage As Image)
        ' ask the user for a filename.
        Me.sfdImage.Filter = Me.ofdImage.Filter
        If (Me.sfdImage.ShowDialog() = DialogResult.OK) Then
            ' if the user gave us a file name, let's save the image
            ' in the proper format.
            Me.fileName = New System.IO.FileInfo(Me.sfdImage.FileName)
            ' If no collected encoder has this extension, an error is shown and nothing is
            ' written.
            If (Me._codecs.ContainsKey(Me.fileName.Extension.ToLower)) Then
                saveImage.Save(Me.sfdImage.FileName, _
                    Me._codecs(Me.fileName.Extension.ToLower), Me._encoderParams)
            Else
                MessageBox.Show("Please choose a valid file extension", "Error", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            End If
        End If
    End Sub
    
    Private sub NextImageViewer1_ImageSave(sender As Object, e As EventArgs) Handles NextImageViewer1.ImageSave
        SaveImage(NextImageViewer1.ImageViewer.Image)
    End sub

    Private Sub NextImageBox1_ImageSave(sender As Object, e As EventArgs) Handles NextImageBox1.ImageSave

    End Sub
End Class
