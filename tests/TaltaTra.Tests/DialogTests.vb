Imports TaltaTra.DatabaseObjects
Imports TaltaTra.FormControls

''' <summary>The message box, the calculator, the report base form and the small controls.</summary>
Public Class DialogTests
    ''' <summary>
    ''' Each case opens a message with a different button layout, clicks one named button on its
    ''' form, and checks both the single message text shown and the result returned. The expected
    ''' array is read by the counter i in the order the cases are listed, so the two must stay in
    ''' step.
    ''' </summary>
    <Fact>
    Public Sub MessageReturnsTheButtonClicked()
        Dim cases As New Dictionary(Of MessageBox.MessageButton, String) From {
            {MessageBox.MessageButton.Ok, "btnOk"}, {MessageBox.MessageButton.OkCancel, "btnCancel"},
            {MessageBox.MessageButton.YesNo, "btnNo"}, {MessageBox.MessageButton.YesNoCancel, "btnYes"}}
        Dim expected() As MessageBox.DialogResult = {MessageBox.DialogResult.Ok, MessageBox.DialogResult.Cancel, MessageBox.DialogResult.No, MessageBox.DialogResult.Yes}
        Dim i As Integer = 0
        For Each c As KeyValuePair(Of MessageBox.MessageButton, String) In cases
            Dim result As MessageBox.DialogResult
            ' Message blocks until its form closes, so the call runs inside CloseDialogs, and the
            ' function given next receives the message form and clicks the button by its control
            ' name.
            Dim shown As List(Of String) = CloseDialogs(Sub() result = New MessageBox().Message("Save?", "Ledger changed", Color.Blue, FontStyle.Bold, 12, c.Key),
                                                        Function(f)
                                                            Find(Of Button)(f, c.Value).PerformClick()
                                                            Return DialogResult.None
                                                        End Function)
            ' Assert.Single fails if the call showed more than one dialog or none, and the
            ' Contains then checks that it was the "Save?" message.
            Assert.Contains("Save?", Assert.Single(shown))
            Assert.Equal(expected(i), result)
            i += 1
        Next
        ' Closed by its close box, a later message on the same box answers Ok; disposing it closes its form.
        Dim box As New MessageBox
        ' One MessageBox instance answers twice: first by its Cancel button, then by closing its
        ' form, which the Nothing entry selects.
        Dim answers As New List(Of MessageBox.DialogResult)
        For Each button As String In {"btnCancel", Nothing}
            CloseDialogs(Sub() answers.Add(box.Message("Save?", "Ledger changed", Color.Blue, ButtonCounter:=MessageBox.MessageButton.OkCancel)),
                         Function(f)
                             ' A Nothing entry closes the form directly rather than clicking a
                             ' button, which is the close-box case.
                             If button Is Nothing Then f.Close() Else Find(Of Button)(f, button).PerformClick()
                             Return DialogResult.None
                         End Function)
        Next
        Assert.Equal({MessageBox.DialogResult.Cancel, MessageBox.DialogResult.Ok}, answers.ToArray())
        ' Dispose(True) is protected, so it is called through Invoke; the check that follows reads
        ' frm, the form the box keeps between messages.
        Invoke(box, "Dispose", True)
        Assert.True(box.frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub CalculatorReturnsItsValueOrNothingOnEscape()
        Dim u As New TaltaTra.NextUtil
        Dim value As Double
        ' The keys enter 12 + 3 followed by two Enter presses; the value the calculator returns is
        ' 15.
        CloseDialogs(Sub() value = u.ShowCalculator(), Function(calc)
                                                           Press(calc, Keys.D1, Keys.D2, Keys.Add, Keys.D3, Keys.Enter, Keys.Enter)
                                                           Return DialogResult.None
                                                       End Function)
        Assert.Equal(15.0, value)
        ' Under a culture with a decimal comma a fraction carries into the next operation.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is changed only around the second run and put back in Finally, so a failure
        ' here does not leave later tests on this thread using the decimal comma.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            CloseDialogs(Sub() value = u.ShowCalculator(), Function(calc)
                                                               ' Worked example: 1 / 4 gives 0.25, which must
                                                               ' survive the comma culture into the next step, so
                                                               ' 0.25 + 1 returns 1.25.
                                                               Press(calc, Keys.D1, Keys.Divide, Keys.D4, Keys.Add, Keys.D1, Keys.Enter, Keys.Enter)
                                                               Return DialogResult.None
                                                           End Function)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(1.25, value)
        CloseDialogs(Sub() value = u.ShowCalculator(), Function(calc)
                                                           ' Escape after typing 9 discards the entry, and the
                                                           ' calculator returns 0 instead of 9.
                                                           Press(calc, Keys.D9, Keys.Escape)
                                                           Return DialogResult.None
                                                       End Function)
        Assert.Equal(0.0, value)
    End Sub

    <Fact>
    Public Sub ReportFormDisplaysOrCancels()
        Dim r As New TaltaTra.BaseReport_Frm
        Dim from As New Date(2026, 4, 1)
        ' Inside the open dialog the from date is set, and the two branch radio buttons are
        ' checked in turn to show that the branch combo is enabled only for a selected branch.
        ' ButtonShow is a private field, so it is read with GetField before being clicked.
        CloseDialogs(Sub() r.ShowDialog(), Function(f)
                                                Find(Of DateTimePicker)(f, "dtpFromDate").Value = from
                                                Find(Of RadioButton)(f, "radioSelectedBranch").Checked = True
                                                Assert.True(Find(Of Control)(f, "XComboBranch").Enabled)
                                                Find(Of RadioButton)(f, "radioAllBranch").Checked = True
                                                Assert.False(Find(Of Control)(f, "XComboBranch").Enabled)
                                                CType(GetField(f, "ButtonShow"), ToolStripButton).PerformClick()
                                                Return DialogResult.None
                                            End Function)
        Assert.True(r.xShowButton)
        ' The picker is read after ShowDialog has returned, so the form's controls must still hold
        ' the date chosen while it was open.
        Assert.Equal(from, Find(Of DateTimePicker)(r, "dtpFromDate").Value.Date)
        ' Both ways of closing are tried on a new form whose xShowButton starts as True, so the
        ' False that follows proves that the close itself cleared the flag.
        For Each close As Action(Of Form) In {Sub(f As Form) Press(f, Keys.Escape), Sub(f As Form) CType(GetField(f, "ButtonCancel"), ToolStripButton).PerformClick()}
            r = New TaltaTra.BaseReport_Frm With {.xShowButton = True}
            CloseDialogs(Sub() r.ShowDialog(), Function(f)
                                                    close(f)
                                                    Return DialogResult.None
                                                End Function)
            Assert.False(r.xShowButton)
        Next
    End Sub

    <Fact>
    Public Sub PasswordBoxPanelAndButtonDoTheirJobs()
        Dim f As New Form
        Dim pwd As New TaltaTra.DBPasswordBox
        Dim panel As New TaltaTra.xPanel With {.Top = 120}
        Dim button As New NextButton With {.RestImage = New Bitmap(4, 4), .HOverImage = New Bitmap(4, 4), .PressedImage = New Bitmap(4, 4), .Left = 300}
        Dim combo As New dbCombo With {.Left = 300, .Top = 100}
        ' All four controls share one form, which must be shown before the font check, since the
        ' combo's 10-point size is asserted only after Show.
        f.Controls.AddRange({pwd, panel, button, combo})
        f.Show()
        Assert.Equal(10.0F, combo.Font.Size)
        pwd.SetLabel1("User")
        pwd.SetLabel2("Password")
        ' The password given by DefaultPassword is returned unchanged by GetPassword.
        pwd.DefaultPassword("secret")
        Assert.Equal("secret", pwd.GetPassword())
        Assert.Equal("User", Find(Of Label)(pwd, "xLabel1").Text)
        ' The password text box stays hidden until Panel2 is clicked; OnClick is protected, so the
        ' click is raised through Invoke.
        Assert.False(Find(Of TextBox)(pwd, "xTxtPassword").Visible)
        Invoke(Find(Of Panel)(pwd, "Panel2"), "OnClick", EventArgs.Empty)
        Assert.True(Find(Of TextBox)(pwd, "xTxtPassword").Visible)
        ' The panel's own exit button hides its inner Panel0 rather than the panel itself.
        Find(Of Button)(panel, "ButtonExit").PerformClick()
        Assert.False(Find(Of Panel)(panel, "Panel0").Visible)
        ' Each mouse event swaps the background to the matching image: pressed on down, hover on
        ' up while still over the button, and rest on leave. Assert.Same checks that it is the
        ' same Bitmap instance.
        Invoke(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Same(button.PressedImage, button.BackgroundImage)
        Invoke(button, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Same(button.HOverImage, button.BackgroundImage)
        Invoke(button, "OnMouseLeave", EventArgs.Empty)
        Assert.Same(button.RestImage, button.BackgroundImage)
        f.Close()
    End Sub
End Class
