''' <summary>
''' A report options dialog with a date range and a branch choice. Clicking Show sets the public
''' xShowButton to True before closing. Cancel or Escape set it to False before closing. Keyboard
''' handlers move focus, change typed apostrophes and open a calculator on F4.
''' </summary>
Public Class BaseReport_Frm
    Public xShowButton As Boolean = False
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &H10 is the Windows close message; turning off auto-validation first stops a failing
        ' validator on the focused control from blocking the close.
        If m.Msg = &H10 Then AutoValidate = System.Windows.Forms.AutoValidate.Disable
        MyBase.WndProc(m)
    End Sub

    Private Sub BaseReport_Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Shift+Tab moves focus to the previous control.
                SendKeys.Send("+{TAB}")
            Case Keys.Enter, Keys.Down
                SendKeys.Send("{TAB}")
            Case Keys.Escape
                xShowButton = False
                Me.Close()
            Case Keys.F4
                ' UCase makes the type-name check case-insensitive; with these three control types
                ' focused, F4 opens nothing.
                If UCase(TypeName(Me.ActiveControl)) <> "NUMEDITINGCONTROL" And _
                    UCase(TypeName(Me.ActiveControl)) <> "NUMERICTEXTOBJECT" And _
                    UCase(TypeName(Me.ActiveControl)) <> "DGVWITHENTER" Then
                    Dim frm As OnLineCalculator2 = New OnLineCalculator2
                    frm.ShowDialog()
                End If
        End Select
    End Sub

    Private Sub BaseReport_Frm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Every apostrophe typed on the form reaches controls as a backtick.
        If e.KeyChar = "'" Then e.KeyChar = "`"
    End Sub

    Private Sub BaseReport_Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        dtpFromDate.Format = DateTimePickerFormat.Custom
        dtpFromDate.CustomFormat = "dd/MM/yyyy"
        dtpToDate.Format = DateTimePickerFormat.Custom
        dtpToDate.CustomFormat = "dd/MM/yyyy"
    End Sub

    Private Sub ButtonShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonShow.Click
        xShowButton = True
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        xShowButton = False
        Me.Close()
    End Sub

    Private Sub radioAllBranch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioAllBranch.CheckedChanged
        ' This runs on both check and uncheck, so it never reads Checked.
        XComboBranch.Enabled = False
    End Sub

    Private Sub radioSelectedBranch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioSelectedBranch.CheckedChanged
        XComboBranch.Enabled = True
    End Sub

End Class
