' Builds and shows a modal WinForms message box on demand. Message creates a fresh form holding
' header and message labels, a divider line, a picture and four hidden buttons, then sizes and
' shows it. The longer text is measured first into the shared sz field. That measurement sets the
' starting form width and later the label heights. FormattingMessage stacks the labels, the line
' and the buttons from top to bottom and resizes the form around them. VisibleButtonCounter shows
' the chosen button set and flags it through IsAccessible, which SetFocusButton reads. A click
' stores the pressed button in btnCounter and closes the form, and Message returns that value.
Imports System.ComponentModel

Namespace DatabaseObjects
Public Class MessageBox

#Region "Message Box Common Enums"
    ''' <summary>
    ''' Values 0 to 3 are matched in VisibleButtonCounter; Ok and any value outside the named cases
    ''' fall to its Case Else, which shows a lone Ok button.
    ''' </summary>
    Public Enum MessageButton
        Ok
        OkCancel
        YesNo
        YesNoCancel
    End Enum

    ''' <summary>
    ''' btn_Click stores one of these in the Short btnCounter, and Message converts that number
    ''' back to this enum.
    ''' </summary>
    Public Enum DialogResult
        Ok
        Cancel
        Yes
        No
    End Enum

    ''' <summary>
    ''' Compared as a Short in SetFocusButton, where Button1 is 0, Button2 is 1 and Button3 is 2.
    ''' </summary>
    Public Enum DefaultButton
        Button1
        Button2
        Button3
    End Enum

    ''' <summary>
    ''' Each member's value equals its point size, so CreateForm can pass Font12 straight into the
    ''' Short fontsize used for measuring.
    ''' </summary>
    Public Enum xFontSize
        Font8 = 8
        Font10 = 10
        Font12 = 12
        Font14 = 14
        Font16 = 16
    End Enum
#End Region

#Region "Control Fields"
    ''' <summary>
    ''' Minimum client width; GetGenericControlLen returns it whenever the measured text is at most
    ''' 200 wide, since 200 + 200 &lt;= 400.
    ''' </summary>
    Const formWidth As Short = 400
    Dim components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Message sets btnCounter to 0 (Ok) before each form is shown, so closing the form without
    ''' clicking a button returns Ok.
    ''' </summary>
    Dim btnCounter, btnFocus As Short

    Private WithEvents btnOk, btnCancel, btnYes, btnNo As Button
    Private WithEvents pnlNextLogo As Panel
    Private WithEvents lblHeaderDialogBox, lblDialogBox, lblLine As Label
    Private WithEvents picBx As PictureBox
    Public frm As Form

    ''' <summary>
    ''' The container is disposed first and the form in the Finally block, so the form is still
    ''' disposed if the container throws; with disposing False nothing is released.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            If disposing AndAlso frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Written by MeasureStrLen, enlarged by GetGenericControlLen for wide text and read by
    ''' ResizeLabel, so it must be measured before the form width and label heights are set.
    ''' </summary>
    Dim sz As SizeF
#End Region
    ''' <summary>
    ''' Set Control Location in Point
    ''' </summary>
    ''' <param name="ctl"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Sub SetLocation(ByVal ctl As Control, ByVal x As Integer, ByVal y As Integer)
        ctl.Location = New Point(x, y)
    End Sub
    ''' <summary>
    ''' Formatting Message, font and button counter.
    ''' </summary>
    ''' <param name="headerMsg"></param>
    ''' <param name="msg"></param>
    ''' <param name="fontName"></param>
    ''' <param name="fontStyle"></param>
    ''' <param name="fontSize"></param>
    ''' <param name="fontColor"></param>
    ''' <param name="ButtonCounter"></param>
    ''' <remarks></remarks>
    Private Sub FormattingMessage(ByVal headerMsg As String, ByVal msg As String, ByVal fontName As String, _
                                  ByVal fontStyle As FontStyle, ByVal fontSize As Decimal, ByVal fontColor As Color, _
                                  ByVal ButtonCounter As Short, ByVal FocusButton As Short)
        lblHeaderDialogBox.Text = headerMsg
        ' Only the header gets the caller's font and colour; the message label keeps its default
        ' font.
        lblHeaderDialogBox.Font = New Font(fontName, fontSize, fontStyle)
        lblHeaderDialogBox.ForeColor = fontColor
        ResizeLabel(lblHeaderDialogBox)

        lblDialogBox.Text = msg
        ResizeLabel(lblDialogBox)

        ' The message sits directly under the header: a header at Top 40 with height 28 puts it at
        ' 68, and an empty header, shrunk to height 1 at Top 30, puts it at 31.
        SetLocation(lblDialogBox, lblHeaderDialogBox.Location.X, lblHeaderDialogBox.Height + lblHeaderDialogBox.Top)
        ' The divider sits 20 pixels below the message, and its Top anchors both the button row
        ' and the final form height.
        SetLocation(lblLine, 1, lblDialogBox.Height + lblDialogBox.Top + 20)

        ' Buttons are laid out before focus is chosen because SetFocusButton reads the
        ' IsAccessible flags set there.
        VisibleButtonCounter(ButtonCounter)
        SetFocusButton(FocusButton)
    End Sub
    ''' <summary>
    ''' Set Focus Button
    ''' </summary>
    ''' <param name="FocusButton"></param>
    ''' <remarks></remarks>
    Private Sub SetFocusButton(ByVal FocusButton As Short)
        ' IsAccessible marks which buttons VisibleButtonCounter showed. Button1 focuses OK if
        ' shown, else Yes. Button2 focuses No in a Yes/No set, else Cancel when one is shown.
        ' Button3 always focuses Cancel.
        If FocusButton = DefaultButton.Button1 Then
            If btnOk.IsAccessible Then
                ' Setting Capture gives the button mouse capture as well as selection and keyboard
                ' focus.
                btnOk.Capture = True
                btnOk.Select()
                btnOk.Focus()
            Else
                btnYes.Capture = True
                btnYes.Select()
                btnYes.Focus()
            End If
        ElseIf FocusButton = DefaultButton.Button2 Then
            If btnYes.IsAccessible And btnNo.IsAccessible Then
                btnNo.Capture = True
                btnNo.Select()
                btnNo.Focus()
            ElseIf (btnYes.IsAccessible Or btnOk.IsAccessible) And btnCancel.IsAccessible Then
                btnCancel.Capture = True
                btnCancel.Select()
                btnCancel.Focus()
            End If
        ElseIf FocusButton = DefaultButton.Button3 Then
            btnCancel.Capture = True
            btnCancel.Select()
            btnCancel.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Button Counter, Visibility of Button, Location of Button.
    ''' </summary>
    ''' <param name="counter"></param>
    ''' <remarks></remarks>
    Private Sub VisibleButtonCounter(ByVal counter As Short)
        ' Buttons are placed right to left, each at the next one's X minus its own width and the
        ' 8-pixel gap, all on one row 8 pixels under the divider.
        Dim RightCorn, RightPlace, Controlgap As Short
        Controlgap = 8
        RightCorn = btnOk.Width / 2
        ' Leaves half a button of right margin: with 60-wide buttons and a form 416 wide,
        ' RightCorn is 30 and RightPlace is 416 - 30 - 60 = 326.
        RightPlace = frm.Width - RightCorn - btnOk.Width
        Select Case counter
            Case MessageButton.OkCancel
                SetLocation(btnCancel, RightPlace, lblLine.Top + Controlgap)
                ' In that example Cancel sits at 326 and Ok at 326 - (60 + 8) = 258.
                SetLocation(btnOk, btnCancel.Location.X - (btnOk.Width + Controlgap), lblLine.Top + Controlgap)
                btnOk.Visible = True : btnCancel.Visible = True
                btnOk.IsAccessible = True : btnCancel.IsAccessible = True
            Case MessageButton.YesNo
                SetLocation(btnNo, RightPlace, lblLine.Top + Controlgap)
                SetLocation(btnYes, btnNo.Location.X - (btnYes.Width + Controlgap), lblLine.Top + Controlgap)
                btnYes.Visible = True : btnNo.Visible = True
                btnYes.IsAccessible = True : btnNo.IsAccessible = True
            Case MessageButton.YesNoCancel
                SetLocation(btnCancel, RightPlace, lblLine.Top + Controlgap)
                SetLocation(btnNo, btnCancel.Location.X - (btnNo.Width + Controlgap), lblLine.Top + Controlgap)
                ' The same pattern gives Cancel 326, No 258 and Yes 190.
                SetLocation(btnYes, btnNo.Location.X - (btnYes.Width + Controlgap), lblLine.Top + Controlgap)

                btnYes.Visible = True : btnNo.Visible = True : btnCancel.Visible = True
                btnYes.IsAccessible = True : btnNo.IsAccessible = True : btnCancel.IsAccessible = True
            Case Else
                SetLocation(btnOk, RightPlace, lblLine.Top + Controlgap)
                btnOk.Visible = True
                btnOk.IsAccessible = True
        End Select
        ' Width becomes the divider width plus the gap, and height the divider Top plus 70, which
        ' clears the 23-pixel button row; a divider at 116 gives a form 186 tall.
        ResizeForm(lblLine.Width + Controlgap, lblLine.Top + 70)
    End Sub
    ''' <summary>
    ''' Resize Label dynamically, the property is AutoSize = false
    ''' </summary>
    ''' <param name="ctl"></param>
    ''' <remarks></remarks>
    Private Sub ResizeLabel(ByVal ctl As Control)
        ' Controls other than labels are left unchanged.
        If TypeOf ctl Is Label Then
            If ctl.Text.Length > 0 Then
                ' Height comes from the shared measurement, not from this label's own text, so
                ' both labels get the same height; sz.Height 20 gives 28.
                ctl.Height = sz.Height + 8
            Else
                ' An empty label collapses to a 1-pixel strip at Top 30 so the controls below move
                ' up.
                ctl.Height = 1
                ctl.Top = 30
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resize form depends on message length and message button
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Sub ResizeForm(ByVal x As Short, ByVal y As Short)
        ' This sets the outer size including border and title bar, unlike the ClientSize set in
        ' CreateForm.
        frm.Size = New Size(x, y)
    End Sub
    ''' <summary>
    ''' Button Click, Common Click Event.
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_Click(ByVal Sender As Object, ByVal e As EventArgs) Handles _
                            btnOk.Click, btnCancel.Click, btnYes.Click, btnNo.Click
        ' Sender is typed Object, so the button is matched by its Name.
        If Sender.Name = btnOk.Name Then
            btnCounter = DialogResult.Ok
        End If

        If Sender.Name = btnYes.Name Then
            btnCounter = DialogResult.Yes
        End If

        If Sender.Name = btnNo.Name Then
            btnCounter = DialogResult.No
        End If

        If Sender.Name = btnCancel.Name Then
            btnCounter = DialogResult.Cancel
        End If

        ' Closing ends the ShowDialog call in Message, which then returns btnCounter.
        frm.Close()
    End Sub
    ''' <summary>
    ''' Create Form by Default
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateForm(Optional ByVal headerMsg As String = "", _
                      Optional ByVal msg As String = "")
        ' Each call builds a new form and new controls, so button visibility and IsAccessible
        ' flags start from their defaults for every message.
        Me.frm = New Form()
        Me.pnlNextLogo = New Panel()
        Me.lblHeaderDialogBox = New Label()
        Me.lblDialogBox = New Label()
        Me.lblLine = New Label()
        Me.picBx = New PictureBox
        Me.btnOk = New Button()
        Me.btnCancel = New Button()
        Me.btnYes = New Button()
        Me.btnNo = New Button()

        Me.pnlNextLogo.SuspendLayout()
        Me.frm.SuspendLayout()

        ' Must come after the form exists, because measuring draws on frm.CreateGraphics, and
        ' before the ClientSize line, whose width reads the measured sz.
        MeasureStrLen(headerMsg, msg, xFontSize.Font12)

        Me.frm.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.frm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.frm.BackColor = System.Drawing.Color.Ivory
        ' Height starts at 167 and width comes from the measurement; ResizeForm replaces both once
        ' the buttons are placed.
        Me.frm.ClientSize = New System.Drawing.Size(GetGenericControlLen(headerMsg, msg), 167)
        Me.frm.Controls.Add(Me.pnlNextLogo)
        Me.frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.frm.MaximizeBox = False
        Me.frm.MinimizeBox = False
        Me.frm.Name = "NextDialogBox"
        Me.frm.Icon = My.Resources.Resources.AnalystERP001
        Me.frm.ShowInTaskbar = False
        Me.frm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.frm.Text = "Message Box"

        'pnlNextLogo
        Me.pnlNextLogo.BackColor = System.Drawing.Color.Ivory
        Me.pnlNextLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlNextLogo.Controls.Add(Me.lblDialogBox)
        Me.pnlNextLogo.Controls.Add(Me.lblHeaderDialogBox)
        Me.pnlNextLogo.Controls.Add(Me.lblLine)
        Me.pnlNextLogo.Controls.Add(Me.btnOk)
        Me.pnlNextLogo.Controls.Add(Me.btnCancel)
        Me.pnlNextLogo.Controls.Add(Me.btnYes)
        Me.pnlNextLogo.Controls.Add(Me.btnNo)
        Me.pnlNextLogo.Controls.Add(Me.picBx)
        ' Fill docking makes the panel follow every later form resize.
        Me.pnlNextLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNextLogo.Location = New System.Drawing.Point(0, 0)
        Me.pnlNextLogo.Name = "pnlNextLogo"
        Me.pnlNextLogo.Size = New System.Drawing.Size(Me.frm.ClientSize.Width, Me.frm.ClientSize.Height)
        Me.pnlNextLogo.TabIndex = 0

        'lblHeaderDialogBox
        Me.lblHeaderDialogBox.BackColor = System.Drawing.Color.Ivory
        Me.lblHeaderDialogBox.AutoSize = False
        Me.lblHeaderDialogBox.Location = New System.Drawing.Point(90, 40)
        Me.lblHeaderDialogBox.Name = "lblHeaderDialogBox"
        Me.lblHeaderDialogBox.Visible = True
        ' Width is the client width less 90 pixels on each side, for example 400 - 180 = 220; the
        ' height holds only until ResizeLabel runs.
        Me.lblHeaderDialogBox.Size = New System.Drawing.Size(Me.frm.ClientSize.Width - Me.lblHeaderDialogBox.Left * 2, Me.lblHeaderDialogBox.Size.Height)

        'lblDialogBox
        Me.lblDialogBox.BackColor = System.Drawing.Color.Ivory
        Me.lblDialogBox.AutoSize = False
        Me.lblDialogBox.Location = New System.Drawing.Point(90, 45)
        Me.lblDialogBox.Name = "lblDialogBox"
        Me.lblDialogBox.Visible = True
        Me.lblDialogBox.Size = New System.Drawing.Size(Me.frm.ClientSize.Width - Me.lblDialogBox.Left * 2, Me.lblDialogBox.Size.Height)

        'lblLine
        Me.lblLine.BackColor = System.Drawing.Color.Black
        Me.lblLine.AutoSize = False
        Me.lblLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Visible = True
        Me.lblLine.Height = 1
        ' The divider width is fixed here from the initial client width and later sets the final
        ' form width.
        Me.lblLine.Width = Me.frm.ClientSize.Width

        'picBx
        Me.picBx.BackColor = System.Drawing.Color.Ivory
        Me.picBx.Image = My.Resources.Mr_Analyst
        Me.picBx.Location = New System.Drawing.Point(24, 30)
        Me.picBx.Name = "picBx"
        Me.picBx.Size = New System.Drawing.Size(58, 67)
        Me.picBx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBx.TabStop = False

        'btnOk
        Me.btnOk.Location = New System.Drawing.Point(78, 110)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(60, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.Visible = False

        'btnCancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 110)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False

        'btnYes
        Me.btnYes.Location = New System.Drawing.Point(210, 110)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(60, 23)
        Me.btnYes.TabIndex = 3
        Me.btnYes.Text = "&Yes"
        Me.btnYes.UseVisualStyleBackColor = True
        Me.btnYes.Visible = False

        'btnNo
        Me.btnNo.Location = New System.Drawing.Point(276, 110)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(60, 23)
        Me.btnNo.TabIndex = 4
        Me.btnNo.Text = "&No"
        Me.btnNo.UseVisualStyleBackColor = True
        Me.btnNo.Visible = False

        Me.frm.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Get Message Length.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MeasureStrLen(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim longerText As String = String.Empty
        ' The header is used only when strictly longer, so equal lengths measure the message; the
        ' result, in Segoe UI 15, then resizes both labels.
        If (lblHeaderDialogBox.Text.Length > lblDialogBox.Text.Length) Then
            longerText = lblHeaderDialogBox.Text
        Else
            longerText = lblDialogBox.Text
        End If
        sz = e.Graphics.MeasureString(longerText, New Font("Segoe UI", 15, FontStyle.Regular))
        ResizeLabel(lblHeaderDialogBox)
        ResizeLabel(lblDialogBox)
    End Sub
    ''' <summary>
    ''' Get Message Length.
    ''' </summary>
    ''' <param name="headerMsg"></param>
    ''' <param name="msg"></param>
    ''' <remarks></remarks>
    Private Sub MeasureStrLen(Optional ByVal headerMsg As String = "", _
                              Optional ByVal msg As String = "", _
                              Optional ByVal fontsize As Short = 12)
        Dim longerText As String = String.Empty
        Dim g As System.Drawing.Graphics = frm.CreateGraphics()

        ' Only the longer string by character count is measured, with ties going to msg; a
        ' 7-character header and a 40-character message measure the message.
        If (headerMsg.Length > msg.Length) Then
            longerText = headerMsg
        Else
            longerText = msg
        End If

        sz = g.MeasureString(longerText, New Font("Segoe UI", fontsize, FontStyle.Regular))
    End Sub
    ''' <summary>
    ''' Get Label Length
    ''' New Length = form.sie.width + (text sz.Width + gap)/Letter spacing of a string
    ''' </summary>
    ''' <param name="headerMsg"></param>
    ''' <param name="msg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetGenericControlLen(ByVal headerMsg As String, ByVal msg As String) As Short
        Dim x As Short

        ' Text up to 200 wide keeps the 400 minimum.
        If (sz.Width + 200 <= formWidth) Then
            x = formWidth
        Else
            ' Wider text adds a third of its width to the form, and height grows by 5 plus that
            ' third divided by the height: sz.Width 300 and sz.Height 20 add 100 to the width and
            ' make the height 20 + 5 + 100 / 20 = 30, giving labels 38 tall.
            x = frm.Size.Width + (sz.Width / 3)
            sz.Height = sz.Height + 5 + (sz.Width / 3) / sz.Height
        End If

        Return x
    End Function
    ''' <summary>
    ''' Messgae Box Common Function to display different kind of message along with Ok, Yes, No and Cancel button.
    ''' To used this function return value is necessary.
    ''' </summary>
    ''' <param name="headerMsg"></param>
    ''' <param name="msg"></param>
    ''' <param name="fontColor"></param>
    ''' <param name="fontStyle"></param>
    ''' <param name="fontSize"></param>
    ''' <param name="ButtonCounter"></param>
    ''' <param name="FocusButton"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Message(ByVal headerMsg As String, _
                             ByVal msg As String, _
                             ByVal fontColor As Color, _
                             Optional ByVal fontStyle As FontStyle = FontStyle.Bold, _
                             Optional ByVal fontSize As Integer = 12, _
                             Optional ByVal ButtonCounter As MessageButton = MessageButton.Ok, _
                             Optional ByVal FocusButton As DefaultButton = DefaultButton.Button1) As DialogResult
        ' CreateForm measures and builds the controls before FormattingMessage fills and arranges
        ' them; the result is then reset and the form shown modally.
        CreateForm(headerMsg, msg)
        FormattingMessage(headerMsg, msg, "", fontStyle, fontSize, fontColor, ButtonCounter, FocusButton)
        ' ShowDialog needs a form that is not already visible, so it is hidden first.
        frm.Hide()
        ' Resetting on every call keeps a result from an earlier dialog out of this one.
        btnCounter = DialogResult.Ok
        ' Blocks until the form closes, either through a button or through the window's own close
        ' box.
        frm.ShowDialog()

        Message = btnCounter
    End Function
End Class
End Namespace
