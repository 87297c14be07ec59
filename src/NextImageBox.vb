Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Imaging

<ToolboxBitmap("D:\Elleto\Projects\TaltaTra1.0051\TaltaTra\Resources\NEXT.ICO")> _
<System.ComponentModel.ToolboxItem(True)> _
<DefaultProperty("NextImageBox")> _
Public Class NextImageBox
    ''' <summary>
    ''' The same dialog is reused for every open and is reset after each successful pick.
    ''' </summary>
    Dim ofdImage As New OpenFileDialog

    ''' <summary>
    ''' Built once in Load as "Description files (exts)|patterns|" pairs, one per encoder kept
    ''' there; the trailing "|" is cut off before use when the dialog opens.
    ''' </summary>
    Dim displayFilters As String = String.Empty

    ''' <summary>
    ''' Only the Save button raises this event, and Load hides that button, so the host must show it
    ''' for the event to fire.
    ''' </summary>
    <Description("Event raise when the button click for image saving.")> _
    <Category("Property Changed")> _
    Public Event ImageSave(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Load selects the first extension in the combo, which assigns this value, and it follows
    ''' every later selection.
    ''' </summary>
    Private _fileExtension As String = Nothing
    <Category("Appearance")> _
    <Description("To Set Or Get extention of the image.")> _
    <DefaultValue(True)> _
    Public Property FileExtension() As String
        Get
            Return _fileExtension
        End Get
        Set(ByVal Value As String)
            _fileExtension = Value
        End Set
    End Property

    Dim _fileName As String = Nothing
    <Category("Appearance")> _
  <Description("To Set Or Get file name of the image.")> _
  <DefaultValue(True)> _
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal Value As String)
            _fileName = Value
        End Set
    End Property
    Dim _filePath As String = Nothing
    <Category("Appearance")> _
 <Description("To Set Or Get file path of the image.")> _
  <DefaultValue(True)> _
    Public Property FilePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal Value As String)
            _filePath = Value
        End Set
    End Property
    Private Sub tsbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpen.Click

        ' "All Files" comes first, so it is the dialog's initial filter, and the per-format
        ' entries follow it.
        ofdImage.Filter = "All Files(*.*)|*.*|" & displayFilters.Substring(0, displayFilters.Length - 1)
        If ofdImage.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A file that is not an image is refused before anything is reset.
            Dim tempImage As Image = Nothing
            Try
                tempImage = Image.FromFile(ofdImage.FileName)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            ' Selection, zoom and scroll size are reset only after the image has loaded, so a
            ' failed open leaves the current view untouched.
            ImageBox.SelectionRegion = Nothing
            Me.ImageBox.Zoom = 100
            Me.ImageBox.AutoScrollMinSize = New Size(0, 0)
            FilePath = ofdImage.FileName
            ' The picture shown before is released, with its file.
            If Me.ImageBox.Image IsNot Nothing Then Me.ImageBox.Image.Dispose()
            Me.ImageBox.Image = tempImage
            ImageBox.ImageLocation = FilePath
            tempImage = Nothing
            ' Mid is 1-based and LastIndexOf is 0-based, hence +2: for "C:\a\b.png" the last
            ' backslash is at 4, and Mid from 6 yields "b.png". With no backslash the index is -1,
            ' so the whole path is kept.
            lblFileName.Text = Mid(FilePath, FilePath.LastIndexOf("\") + 2)
            FileName = Nothing
            ' The name is cut at its first dot, if any, and the chosen extension is appended, so
            ' "b.old.png" with ".jpg" becomes "b.jpg".
            FileName = Mid(lblFileName.Text, 1, (lblFileName.Text & ".").IndexOf(".")) & cbxImgExtension.Text

            ofdImage.Reset()
        End If
    End Sub

    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        RaiseEvent ImageSave(sender, e)
    End Sub

    Private Sub tsbRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRemove.Click
        ' Removal is keyed on ImageLocation, which only a successful open sets.
        If Not String.IsNullOrEmpty(ImageBox.ImageLocation) Then
            If ImageBox.Image IsNot Nothing Then ImageBox.Image.Dispose()
            ImageBox.Image = Nothing
            ImageBox.ImageLocation = Nothing
            lblFileName.Text = Nothing
            tspNevigate.Refresh()
        End If
    End Sub

    Private Sub NextImageBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This is a shared switch, so it turns off the cross-thread check for every control in the
        ' process, not just this one.
        Control.CheckForIllegalCrossThreadCalls = False
        Dim knownFormats() As Guid = {ImageFormat.Bmp.Guid, ImageFormat.Gif.Guid, ImageFormat.Jpeg.Guid, _
                                  ImageFormat.Png.Guid, ImageFormat.Tiff.Guid}

        Dim knownFormatsList As New List(Of Guid)(knownFormats)

        Me.cbxImgExtension.Items.Clear()
        For Each imgEncoder As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
            ' Only encoders for BMP, GIF, JPEG, PNG and TIFF are used, in the order the system
            ' lists its encoders.
            If knownFormatsList.Contains(imgEncoder.FormatID) Then
                Dim displayFilter As String = imgEncoder.FormatDescription & " files ("
                Dim saveFilter As String = "|"
                ' An extension list such as "*.JPG;*.JPEG" gives "(*.jpg,*.jpeg)" for display and
                ' "*.jpg;*.jpeg" as the pattern.
                For Each ext As String In imgEncoder.FilenameExtension.Split(New Char() {";"c})
                    Dim extLower As String = ext.ToLower()
                    displayFilter &= extLower & ","
                    saveFilter &= extLower & ";"

                    ' Mid from 2 drops the leading "*", so "*.jpg" is offered as ".jpg". ".rle"
                    ' stays in the dialog filter but is kept out of the combo.
                    If Mid(extLower, 2) <> ".rle" Then
                        Me.cbxImgExtension.Items.Add(Mid(extLower, 2))
                    End If
                Next

                Me.displayFilters &= displayFilter.Substring(0, displayFilter.Length - 1) & ")" & _
                  saveFilter.Substring(0, saveFilter.Length - 1) & "|"


            End If
        Next

        ' Setting the index raises SelectedIndexChanged, which fills FileExtension.
        If Me.cbxImgExtension.Items.Count > 0 Then
            Me.cbxImgExtension.SelectedIndex = 0
        End If
        tsbSave.Visible = False

    End Sub

    Private Sub cbxImgExtension_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxImgExtension.SelectedIndexChanged
        If cbxImgExtension.SelectedIndex >= 0 Then

            FileExtension = cbxImgExtension.Text
            ' A file name is rebuilt only while one is shown, using the same first-dot rule as
            ' opening, with the newly chosen extension.
            If Val(lblFileName.Text.Length & "") > 0 Then
                FileName = Nothing
                FileName = Mid(lblFileName.Text, 1, (lblFileName.Text & ".").IndexOf(".")) & cbxImgExtension.Text
            End If
        End If
    End Sub

End Class
