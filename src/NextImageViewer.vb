' Image picker control. On load it reads the BMP, GIF, JPEG, PNG and TIFF encoders to build both
' the open-dialog filter and the extension combo box. The open button loads the chosen file into
' ImageViewer and shows its name. The combo box sets FileExtension and rebuilds FileName from the
' shown name plus the chosen extension. Saving is left to the host through the ImageSave event,
' the remove button clears the picture, and opening relies on Load having filled displayFilters.
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Collections.Generic
Imports System.ComponentModel
<ToolboxBitmap("Button.bmp"), DefaultProperty("NextImageViewer"), ToolboxItem(True)> Public Class NextImageViewer
    Private ofdImage As New OpenFileDialog
    ''' <summary>
    ''' Built in Load as pairs of the form "description files (*.a,*.b)|*.a;*.b|", each ending in
    ''' "|", which the open handler cuts before use.
    ''' </summary>
    Dim displayFilters As String = String.Empty

    Delegate Sub ImageSaveEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    <Description("Event raise when the button click for image saving."), _
    Category("Property Changed")> _
    Public Event ImageSave As ImageSaveEventHandler

   
    <Description("To Set Or Get extention of the image."), _
Category("Appearance"), _
DefaultValue(True)> _
    Public Property FileExtension() As String = Nothing

    <Description("To Set Or Get file name of the image."), _
    Category("Appearance"), _
    DefaultValue(True)> _
    Public Property FileName() As String = Nothing

    <Description("To Set Or Get file path of the image."), _
    Category("Appearance"), _
    DefaultValue(True)> _
    Public Property FilePath() As String = Nothing

    
    Private Sub tsbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpen.Click
        'Open File Dialog
        ofdImage.Filter = "All Files(*.*)|*.*|" + displayFilters.Substring(0, displayFilters.Length - 1)
        'Open Image
        If ofdImage.ShowDialog = Windows.Forms.DialogResult.OK Then
            'intial Image
            Dim objImage As System.Drawing.Image = Nothing

            'Know image details; a file that is not an image is refused
            Try
                ' Image.FromFile also checks the file: one it cannot read shows the error and
                ' leaves the control unchanged.
                objImage = Image.FromFile(ofdImage.FileName)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            'ImagePath
            FilePath = ofdImage.FileName
            'Set image
            ImageViewer.Image = objImage
            ' ImageLocation keeps the path, and tsbRemove uses it to tell whether an image is
            ' shown.
            ImageViewer.ImageLocation = FilePath
            objImage = Nothing
            'Set label text
            Me.lblFileName.Text = Mid(FilePath, FilePath.LastIndexOf("\") + 2)

            FileName = Nothing
            ' The label holds the text after the last backslash, e.g. C:\pics\cat.jpg gives
            ' cat.jpg, hence +2 for a 1-based Mid after a 0-based LastIndexOf. FileName keeps the
            ' label up to its first dot, and the appended dot covers names without one; cat.jpg
            ' with .png selected gives cat.png.
            FileName = Mid(lblFileName.Text, 1, (lblFileName.Text & ".").IndexOf(".")) + cbxImgExtension.Text

            ' Reset clears the dialog's settings; the filter is set again on every open.
            ofdImage.Reset()
        End If
    End Sub


    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        ' The toolbar button is passed as sender, and the saving itself is done by the event's
        ' handler.
        RaiseEvent ImageSave(sender, e)
    End Sub

    Private Sub tsbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRemove.Click
        ' Acts only when an image was opened, judged by ImageLocation.
        If Not String.IsNullOrEmpty(ImageViewer.ImageLocation) Then

            ImageViewer.Image = Nothing
            ImageViewer.ImageLocation = Nothing
            lblFileName.Text = Nothing
            tspNevigate.Refresh()

        End If
    End Sub

    Private Sub NextImageViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Set Thread Cross Call
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Filter by image format
        Dim myImageCodecInfo As ImageCodecInfo
        Dim formatLabel As String
        Dim fileExt As String
        Dim tmpFileExt As String
        Dim extension As String
        ' These are format GUIDs, matched against each encoder's FormatID to keep just these five
        ' formats.
        Dim mimeTypes As List(Of Guid) = New List(Of Guid) From {ImageFormat.Bmp.Guid, ImageFormat.Gif.Guid, ImageFormat.Jpeg.Guid, ImageFormat.Png.Guid, ImageFormat.Tiff.Guid}

        cbxImgExtension.Items.Clear()

        ' Get image codecs for all image formats.
        For Each myImageCodecInfo In ImageCodecInfo.GetImageEncoders()

            If mimeTypes.Contains(myImageCodecInfo.FormatID) Then

                formatLabel = myImageCodecInfo.FormatDescription + " files ("
                fileExt = "|"

                ' FilenameExtension contains all file extensions. 
                For Each extension In myImageCodecInfo.FilenameExtension.Split(New Char() {";"c})
                    ' extension looks something like this "*.BMP" or this "*.JPG".

                    tmpFileExt = extension.ToLower()

                    ' Append to formatLabel something like this: "*.JPG,*.JPEG,*.JPE,*.JFIF,"
                    formatLabel += tmpFileExt + ","

                    ' Append to fileExt something like this: "*.JPG;*.JPEG;*.JPE;*.JFIF;"
                    fileExt += tmpFileExt + ";"

                    ' Combo entries drop the leading *, so *.jpg gives .jpg; .rle stays in the
                    ' filter but is not offered as an extension.
                    If Mid(tmpFileExt, 2) <> ".rle" Then
                        cbxImgExtension.Items.Add(Mid(tmpFileExt, 2))
                    End If

                Next extension

                ' The trailing comma and semicolon are cut before the pair is appended with its
                ' closing "|".
                displayFilters += formatLabel.Substring(0, formatLabel.Length - 1) + ")" + fileExt.Substring(0, fileExt.Length - 1) + "|"
            End If
        Next myImageCodecInfo

        If cbxImgExtension.Items.Count > 0 Then
            ' Selecting the first entry raises SelectedIndexChanged, which sets FileExtension.
            cbxImgExtension.SelectedIndex = 0
        End If

        tsbSave.Visible = False
    End Sub

    Private Sub cbxImgExtension_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxImgExtension.SelectedIndexChanged
        If cbxImgExtension.SelectedIndex >= 0 Then
            FileExtension = cbxImgExtension.Text
            ' The length test means a file name is shown; the name is then rebuilt with the new
            ' extension, as in tsbOpen_Click.
            If Val(lblFileName.Text.Length & "") > 0 Then
                FileName = Nothing
                FileName = Mid(lblFileName.Text, 1, (lblFileName.Text & ".").IndexOf(".")) + cbxImgExtension.Text
            End If
        End If
    End Sub
   
End Class
