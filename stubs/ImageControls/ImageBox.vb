' Stand-in for the outside control xImageBox.xImageBox.ImageBox: a scrollable control that
' paints Image at Zoom percent and lets the user drag a rectangular SelectionRegion.
Namespace xImageBox.xImageBox
    Public Enum ImageBoxSelectionMode
        None
        Rectangle
    End Enum

    Public Class ImageBox
        Inherits ScrollableControl

        Private _image As Image
        Private _zoom As Integer = 100
        Private _selection As RectangleF
        Private _dragStart As PointF
        Private _dragging As Boolean

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            AutoScroll = True
        End Sub

        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                UpdateScrollSize()
            End Set
        End Property

        ''' <summary>Size of the painted image in percent.</summary>
        Public Property Zoom() As Integer
            Get
                Return _zoom
            End Get
            Set(ByVal value As Integer)
                _zoom = Math.Max(1, value)
                UpdateScrollSize()
            End Set
        End Property

        ''' <summary>Percent added or taken by one turn of the mouse wheel.</summary>
        Public Property ZoomIncrement() As Integer = 20

        ''' <summary>A marker of where the image came from; nothing is loaded from it.</summary>
        Public Property ImageLocation() As String

        Public Property SelectionMode() As ImageBoxSelectionMode = ImageBoxSelectionMode.None

        ''' <summary>The selected area in image coordinates; empty when nothing is selected.</summary>
        Public Property SelectionRegion() As RectangleF
            Get
                Return _selection
            End Get
            Set(ByVal value As RectangleF)
                _selection = value
                Invalidate()
            End Set
        End Property

        Private Sub UpdateScrollSize()
            If _image IsNot Nothing Then AutoScrollMinSize = New Size(_image.Width * _zoom \ 100, _image.Height * _zoom \ 100)
            Invalidate()
        End Sub

        Private Function ToImagePoint(ByVal p As Point) As PointF
            Return New PointF((p.X - AutoScrollPosition.X) * 100.0F / _zoom, (p.Y - AutoScrollPosition.Y) * 100.0F / _zoom)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If SelectionMode = ImageBoxSelectionMode.Rectangle AndAlso e.Button = MouseButtons.Left AndAlso _image IsNot Nothing Then
                _dragStart = ToImagePoint(e.Location)
                _dragging = True
                SelectionRegion = RectangleF.Empty
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not _dragging Then Return
            Dim p As PointF = ToImagePoint(e.Location)
            p.X = Math.Max(0, Math.Min(p.X, _image.Width))
            p.Y = Math.Max(0, Math.Min(p.Y, _image.Height))
            SelectionRegion = RectangleF.FromLTRB(Math.Min(p.X, _dragStart.X), Math.Min(p.Y, _dragStart.Y), Math.Max(p.X, _dragStart.X), Math.Max(p.Y, _dragStart.Y))
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragging = False
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Zoom += Math.Sign(e.Delta) * ZoomIncrement
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _image Is Nothing Then Return
            Dim scale As Single = _zoom / 100.0F
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            e.Graphics.DrawImage(_image, 0, 0, _image.Width * scale, _image.Height * scale)
            If Not _selection.IsEmpty Then
                Using pen As New Pen(Color.Blue)
                    e.Graphics.DrawRectangle(pen, _selection.X * scale, _selection.Y * scale, _selection.Width * scale, _selection.Height * scale)
                End Using
            End If
        End Sub
    End Class
End Namespace
