''' <summary>
''' Hides Panel0 when the exit button is clicked.
''' </summary>
Public Class xPanel

    Private Sub ButtonExit_Click(sender As Object, e As EventArgs) Handles ButtonExit.Click
        Panel0.Visible = False
    End Sub

End Class
