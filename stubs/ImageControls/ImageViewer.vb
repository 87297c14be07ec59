' Stand-in for the outside control xImageViewer.xImageViewer.ImageViewer: shows Image as
' ImageSizeMode says, the way a PictureBox does.
Namespace xImageViewer.xImageViewer
    Public Class ImageViewer
        Inherits Control

        Private _image As Image
        Private _sizeMode As PictureBoxSizeMode = PictureBoxSizeMode.Normal

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                FitSize()
            End Set
        End Property

        Public Property ImageSizeMode() As PictureBoxSizeMode
            Get
                Return _sizeMode
            End Get
            Set(ByVal value As PictureBoxSizeMode)
                _sizeMode = value
                FitSize()
            End Set
        End Property

        ''' <summary>A marker of where the image came from; nothing is loaded from it.</summary>
        Public Property ImageLocation() As String

        Private Sub FitSize()
            If _sizeMode = PictureBoxSizeMode.AutoSize AndAlso _image IsNot Nothing Then
                Dock = DockStyle.None
                Size = _image.Size
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _image Is Nothing Then Return
            Dim area As Rectangle = ClientRectangle
            Select Case _sizeMode
                Case PictureBoxSizeMode.StretchImage
                    e.Graphics.DrawImage(_image, area)
                Case PictureBoxSizeMode.CenterImage
                    e.Graphics.DrawImage(_image, (area.Width - _image.Width) \ 2, (area.Height - _image.Height) \ 2, _image.Width, _image.Height)
                Case PictureBoxSizeMode.Zoom
                    Dim scale As Single = Math.Min(area.Width / CSng(_image.Width), area.Height / CSng(_image.Height))
                    Dim w As Single = _image.Width * scale, h As Single = _image.Height * scale
                    e.Graphics.DrawImage(_image, (area.Width - w) / 2, (area.Height - h) / 2, w, h)
                Case Else
                    e.Graphics.DrawImage(_image, 0, 0, _image.Width, _image.Height)
            End Select
        End Sub
    End Class
End Namespace
