Option Strict On
Imports System.Windows.Forms


Namespace FormControls
Public Class NextButton
    Inherits Button

    ''' <summary>
    ''' Images for each visual state; any left as Nothing clears the background when that state is
    ''' entered.
    ''' </summary>
    Private RestImageX As Image
    Private HOverImageX As Image
    Private PressedImageX As Image

    Public Property RestImage() As Image
        Get
            RestImage = RestImageX
        End Get
        Set(ByVal value As Image)
            RestImageX = value
        End Set
    End Property


    Public Property HOverImage() As Image
        Get
            HOverImage = HOverImageX
        End Get
        Set(ByVal value As Image)
            HOverImageX = value
        End Set
    End Property

    Public Property PressedImage() As Image
        Get
            PressedImage = PressedImageX
        End Get
        Set(ByVal value As Image)
            PressedImageX = value
        End Set
    End Property

    ''' <summary>
    ''' WinForms raises MouseHover only after the pointer rests on the control, so the hover image
    ''' does not appear on first entry.
    ''' </summary>
    Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
        MyBase.OnMouseHover(e)
        BackgroundImage = HOverImageX
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        BackgroundImage = RestImageX
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        ' Mouse and key presses show the pressed image; their release events return to the hover
        ' image, not the rest image.
        BackgroundImage = PressedImageX
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        BackgroundImage = HOverImageX
    End Sub

    ''' <summary>
    ''' Losing focus resets to the rest image, as the mouse leaving does, while gaining focus shows
    ''' the hover image.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        BackgroundImage = RestImageX
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        BackgroundImage = HOverImageX
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(kevent)
        BackgroundImage = PressedImageX
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(kevent)
        BackgroundImage = HOverImageX
    End Sub
End Class
End Namespace
