' Provides a base data-entry form that derived forms inherit. Derived forms override DoSave,
' DeleteData, ShowHelp, Print and RecordCancel, while this class runs the flow through the public
' Mode string ("" for browsing, or Add, Edit, Delete, Print or RecordCancel) plus Mode2 for the
' chosen option radio button. Toolbar clicks reach Button_Click, which sets Mode and then either
' opens option selection or goes straight to ButtonClicked. ButtonClicked keeps calling ShowHelp
' record by record until it returns False, and then BackToNormalMode returns the form to browsing.
' AlterButtonI and ClearText redraw the toolbar, caption and Panel1 after each transition, and
' AutoValidate is switched off around cancel, exit and close so field validation cannot trap the
' user.
Namespace BaseForms

Public Class MasterBaseFrom2
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Selects the prompt that Msg shows; every member has its own case there, with confirmations
    ''' as Yes/No boxes and SaveData, DeleteData and RecordCanceled as OK-only notices.
    ''' </summary>
    Public Enum MsgType
        SaveData
        DeleteData
        DeleteConfirmation
        ExitConfirmation
        CancelConfirmation
        PrintDocument
        RecordCancelConfirmation
        RecordCanceled
    End Enum
    ''' <summary>
    ''' Every branch of the form depends on this exact, case-sensitive string: "" means browsing,
    ''' and Button_Click sets the other values.
    ''' </summary>
    Public Mode As String = ""
    ''' <summary>
    ''' BaseRB1_Click sets this to RB1 to RB4 for the first checked option radio; it is reset to ""
    ''' on Cancel and on the return to browsing.
    ''' </summary>
    Public Mode2 As String = ""
    'Common Variable Used by all Inheriting Forms 
    Private FrmText As String = "Master Form"
    ''' <summary>
    ''' Late-bound target that ClearText focuses whenever Mode is not empty.
    ''' </summary>
    Public DefaultFocusObject As Object
    Public UserID As Long = 0
    Public MenuID As Long = 0
    ''' <summary>
    ''' When True, a successful Add or Edit save is followed by the PrintDocument prompt.
    ''' </summary>
    Public lDirectPrint As Boolean = False
    ''' <summary>
    ''' Zoom or CallFromEntry makes Cancel and a successful Ok close the form instead of returning
    ''' to browsing.
    ''' </summary>
    Public Zoom As Boolean = False
    Public ZoomMode As String = "E"
    Private ProjectNameX As String = "Project Name"
    ''' <summary>
    ''' Holds the latest key event only while a mode is active; the key handlers and most
    ''' transitions set it back to Nothing.
    ''' </summary>
    Public LastKeyEvent As KeyEventArgs
    Public ConfirmMsg As Boolean = True
    ''' <summary>
    ''' Unless this is True before Load, Load blanks InputText.
    ''' </summary>
    Public CallFromEntry As Boolean = False
    Public InputText As String = ""
    Public OutPutText As String = ""
    Private LastButtonClick As String = ""
    ''' <summary>
    ''' Load stores the design-time Left of ButtonOk here and of ButtonSaveAndExit in
    ''' CancelRecordLocation, so that ButtonPosition can move ButtonPrint and ButtonRecordCancel
    ''' back when Add or Edit starts.
    ''' </summary>
    Private PrintLocation As Integer
    Private CancelRecordLocation As Integer
    Private flagFromSaveAndExit As Boolean = False
    Public Property ConfirmationMsg() As Boolean
        Get
            Return ConfirmMsg
        End Get
        Set(ByVal Value As Boolean)
            ConfirmMsg = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this also sets the caption; AlterButtonI appends " - " and the mode to this base
    ''' text in Add, Edit and Delete.
    ''' </summary>
    Public Property FormText() As String
        Get
            Return FrmText
        End Get
        Set(ByVal Value As String)
            FrmText = Value
            Me.Text = Value
        End Set
    End Property
    Public Property ProjectName() As String
        Get
            Return ProjectNameX
        End Get
        Set(ByVal Value As String)
            ProjectNameX = Value
        End Set
    End Property
    ''' <summary>
    ''' For WM_CLOSE (&amp;H10), auto-validation is switched off before the base form handles it, so
    ''' Validating handlers cannot block what that message does. Nothing in this method switches it
    ''' back on.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &H10 Then 'WM_CLOSE
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
        End If
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Turns Up into Shift+Tab and Enter or Down into Tab, so fields can be walked from the
    ''' keyboard. No move is sent when the focused control's name is empty or its type name is
    ''' DGVWITHENTER. If ActiveControl is Nothing, the exception is swallowed and the Tab is still
    ''' sent.
    ''' </summary>
    Public Overridable Sub MasterForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        LastKeyEvent = e
        If Mode = "" Then
            LastKeyEvent = Nothing
        End If
        Select Case e.KeyCode
            Case Keys.Up
                Try
                    If Me.ActiveControl.Name & "" = "" Then
                        Exit Sub
                    End If
                    If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then
                        Exit Sub
                    End If

                Catch ex As Exception
                End Try
                SendKeys.Send("+{TAB}")
            Case Keys.Enter, Keys.Down
                Try
                    If Me.ActiveControl.Name & "" = "" Then
                        Exit Sub
                    End If
                    If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
                SendKeys.Send("{TAB}")
            Case Keys.F4
                ' F4 opens the modal calculator unless the focused control's type name is one of
                ' these three.
                If Not (UCase(TypeName(Me.ActiveControl)) = "NUMEDITINGCONTROL" Or UCase(TypeName(Me.ActiveControl)) = "NUMERICTEXTOBJECT" Or UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER") Then
                    Dim Obj As OnLineCalculator2
                    Obj = New OnLineCalculator2()
                    Obj.ShowDialog()
                End If
        End Select
    End Sub
    Private Sub MasterForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' A typed apostrophe is replaced by a backtick before the control receives it, so single
        ' quotes never enter field text.
        If e.KeyChar = "'" Then e.KeyChar = "`"
        ' Esc switches validation off first, so a failing field cannot block it. It then acts as
        ' Cancel in Add or Edit and closes the form in every other mode.
        If e.KeyChar = ChrW(27) Then
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
            If Mode = "Add" Or Mode = "Edit" Then
                Button_Click(ButtonCancel, Nothing)
            Else
                Me.Close()
            End If
        End If
    End Sub
    Private Sub MasterBaseFrom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        LastKeyEvent = e
        If Mode = "" Then
            LastKeyEvent = Nothing
        End If
    End Sub
    Private Sub MasterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CallFromEntry = False Then InputText = ""
        ' In browse layout Ok is hidden, so ButtonPrint takes Ok's slot and ButtonRecordCancel
        ' takes SaveAndExit's slot; ButtonPosition swaps them back.
        PrintLocation = ButtonOk.Left
        CancelRecordLocation = ButtonSaveAndExit.Left
        ButtonPrint.Left = ButtonOk.Left : If ButtonSaveAndExit.Visible Then ButtonRecordCancel.Left = ButtonSaveAndExit.Left
        AlterButtonI()
        ClearText()
        ' In a single-line If, every statement after Else belongs to the Else, so BaseBtnPanel and
        ' the ButtonAdd focus are touched only when Mode is empty.
        If Len(Mode) > 0 Then Panel1.Enabled = True Else Panel1.Enabled = False : BaseBtnPanel.Enabled = True : ButtonAdd.Focus()
    End Sub
    ''' <summary>
    ''' Acts only for Add or Edit. It restores the original slots and moves Ok and Cancel over the
    ''' Add and Edit buttons, which AlterButtonI hides. It also presets the option radios and leaves
    ''' Panel1 disabled until BaseRB1_Click enables it.
    ''' </summary>
    Sub ButtonPosition(Optional ByVal pMode As String = "")
        If pMode = "Add" Or pMode = "Edit" Then
            ButtonPrint.Left = PrintLocation : If ButtonSaveAndExit.Visible Then ButtonRecordCancel.Left = CancelRecordLocation
            ButtonOk.Left = ButtonAdd.Left : ButtonCancel.Left = ButtonEdit.Left + 20
            BaseRB1.Checked = True : BaseRB2.Checked = True : BaseRB3.Checked = True : BaseRB4.Checked = False
            PanelOption.Enabled = True : BaseRB3.Focus() : Panel1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all nine toolbar buttons and dispatches on sender.name. Validation is off
    ''' during the click, so leaving a bad field cannot stop it, and is set back to Inherit at the
    ''' end unless the form closed or a Cancel was refused.
    ''' </summary>
    Public Overridable Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click, ButtonEdit.Click, ButtonDelete.Click, ButtonRecordCancel.Click, ButtonCancel.Click, ButtonOk.Click, ButtonPrint.Click, ButtonExit.Click, ButtonSaveAndExit.Click
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
        LastButtonClick = sender.name
        Select Case sender.name
            Case ButtonAdd.Name
                Mode = "Add" : ButtonPosition(Mode)
            Case ButtonEdit.Name
                Mode = "Edit" : ButtonPosition(Mode)
            Case ButtonDelete.Name
                Mode = "Delete"
                ' Delete gets the same option setup as ButtonPosition but keeps the browse button
                ' positions.
                BaseRB1.Checked = True : BaseRB2.Checked = True : BaseRB3.Checked = True : BaseRB4.Checked = False
                PanelOption.Enabled = True : BaseRB3.Focus() : Panel1.Enabled = False
            Case ButtonPrint.Name
                Mode = "Print" : ButtonClicked()
            Case ButtonRecordCancel.Name
                Mode = "RecordCancel" : ButtonClicked()
            Case ButtonCancel.Name
                If Zoom Or CallFromEntry Then Me.Close() : Exit Sub
                ' Msg gives No only on a refusal; with ConfirmMsg False it returns OK, so the
                ' cancel goes ahead unasked.
                If Me.Msg(MasterBaseFrom2.MsgType.CancelConfirmation) = Windows.Forms.DialogResult.No Then Me.AutoValidate = Windows.Forms.AutoValidate.Inherit : Exit Sub
                Mode = "" : Mode2 = ""
                ClearText() : Panel1.Enabled = False : BaseBtnPanel.Focus() : ButtonAdd.Focus() : LastKeyEvent = Nothing
            Case ButtonOk.Name
                If Mode = "Add" Or Mode = "Edit" Then
                    If DoSave() Then
                        If lDirectPrint Then If Msg(MasterBaseFrom2.MsgType.PrintDocument) = Windows.Forms.DialogResult.Yes Then Print()
                        If Zoom Or CallFromEntry Then Me.Close() : Exit Sub
                        ClearText()
                        ' After an Edit save, ButtonClicked calls ShowHelp again to pick the next
                        ' record; after an Add save the form stays in Add with cleared fields.
                        If Mode = "Edit" Then ButtonClicked()
                    End If
                End If
            Case ButtonExit.Name : Me.Close() : Exit Sub
            Case ButtonSaveAndExit.Name
                ' The form closes only when DoSave returns True; otherwise control falls through
                ' with Mode unchanged.
                If DoSave() = True Then flagFromSaveAndExit = True : Me.Close() : Exit Sub
        End Select
        LastKeyEvent = Nothing
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
        ' Ok and SaveAndExit skip this refresh, so a failed save keeps the entry layout. Example:
        ' after a confirmed Cancel Mode is "", so AlterButtonI shows the browse buttons, Panel1 is
        ' disabled, validation is disabled and ButtonAdd gets focus.
        If (sender.name <> ButtonOk.Name) And (sender.name <> ButtonSaveAndExit.Name) Then
            Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
            AlterButtonI()
            If Len(Mode) > 0 Then Panel1.Enabled = True Else Me.AutoValidate = Windows.Forms.AutoValidate.Disable : Panel1.Enabled = False : BaseBtnPanel.Enabled = True : ButtonAdd.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The first checked radio, in order RB1 to RB4, wins, and Panel1 is enabled. ButtonClicked has
    ''' no Add branch, so in Add mode that call has no effect.
    ''' </summary>
    Public Overridable Sub BaseRB1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseRB1.Click, BaseRB2.Click, BaseRB3.Click, BaseRB4.Click
        If Mode = "Add" Or Mode = "Edit" Or Mode = "Delete" Then
            If BaseRB1.Checked = True Then
                Mode2 = "RB1" : Panel1.Enabled = True
            ElseIf BaseRB2.Checked = True Then
                Mode2 = "RB2" : Panel1.Enabled = True
            ElseIf BaseRB3.Checked = True Then
                Mode2 = "RB3" : Panel1.Enabled = True
            ElseIf BaseRB4.Checked = True Then
                Mode2 = "RB4" : Panel1.Enabled = True
            End If
        End If
        If Mode2 <> "" Then
            If Mode = "Add" Or Mode = "Edit" Or Mode = "Delete" Then ButtonClicked()
        End If
    End Sub
    ''' <summary>
    ''' For Edit, Delete, RecordCancel and Print, ShowHelp returning True means a record was picked.
    ''' Each action then calls ButtonClicked again with the same Mode, so records are offered one
    ''' after another until ShowHelp returns False and BackToNormalMode switches to browsing. Each
    ''' processed record adds one call to the stack.
    ''' </summary>
    Private Sub ButtonClicked()
        If Mode = "" Then
            ' Back in browse mode the toolbar, caption and panels return to their idle layout.
            Mode2 = "" : AlterButtonI() : ClearText()
            Panel1.Enabled = False : BaseBtnPanel.Enabled = True : ButtonAdd.Focus()
        ElseIf Mode = "Edit" Then
            If ShowHelp() Then
            Else
                BackToNormalMode()
            End If
        ElseIf Mode = "Delete" Then
            If ShowHelp() Then
                ' When confirmation is off, Msg returns OK, which is not No, so DeleteData runs
                ' without a prompt.
                If Me.Msg(MasterBaseFrom2.MsgType.DeleteConfirmation) <> Windows.Forms.DialogResult.No Then DeleteData()
                ButtonClicked()
            Else
                BackToNormalMode()
            End If
        ElseIf Mode = "RecordCancel" Then
            If ShowHelp() Then
                If Me.Msg(MasterBaseFrom2.MsgType.RecordCancelConfirmation) <> Windows.Forms.DialogResult.No Then
                    ' The success notice appears only when RecordCancel returns True.
                    If RecordCancel() Then Me.Msg(MasterBaseFrom2.MsgType.RecordCanceled)
                End If
                ButtonClicked()
            Else
                BackToNormalMode()
            End If
        ElseIf Mode = "Print" Then
            If ShowHelp() Then Print() : ButtonClicked() Else BackToNormalMode()
        End If
    End Sub
    Private Sub ButtonAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Enter, ButtonExit.Enter, ButtonOk.Enter, ButtonCancel.Enter, ButtonEdit.Enter, ButtonDelete.Enter, ButtonRecordCancel.Enter, ButtonPrint.Enter, ButtonSaveAndExit.Enter
        ' A focused toolbar button turns dark orange with black text; Leave sets it to transparent
        ' with white text, both through late binding on sender.
        sender.backcolor = Color.DarkOrange
        sender.forecolor = Color.Black
    End Sub
    Private Sub ButtonAdd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Leave, ButtonExit.Leave, ButtonOk.Leave, ButtonCancel.Leave, ButtonEdit.Leave, ButtonDelete.Leave, ButtonRecordCancel.Leave, ButtonPrint.Leave, ButtonSaveAndExit.Leave
        sender.backcolor = Color.Transparent
        sender.forecolor = Color.White
    End Sub
    Private Sub ButtonExit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseEnter
        ' Switching validation off on hover lets a click on Exit get through even when the field
        ' being left would fail Validating; MouseLeave restores it.
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
    End Sub
    Private Sub ButtonExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseLeave
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
    End Sub
    ''' <summary>
    ''' Print and RecordCancel modes match neither case, so the toolbar and caption stay as they
    ''' were. In browsing, ButtonRecordCancel and ButtonPrint are shown only when their Tag is True;
    ''' they are not hidden here otherwise.
    ''' </summary>
    Public Overridable Sub AlterButtonI(Optional ByVal ParamColl As Collection = Nothing)
        Select Case Mode
            Case "Add", "Edit", "Delete"
                ButtonAdd.Visible = False
                ButtonEdit.Visible = False
                ButtonDelete.Visible = False
                ButtonRecordCancel.Visible = False
                ButtonPrint.Visible = False
                ' Delete shows no Ok because each deletion is confirmed per record in
                ' ButtonClicked.
                ButtonOk.Visible = IIf(Mode = "Delete", False, True)
                PanelOption.Focus()
                Me.Text = FormText & " - " & Mode
            Case ""
                ButtonAdd.Visible = True
                ButtonEdit.Visible = True
                ButtonDelete.Visible = True
                If ButtonRecordCancel.Tag = True Then ButtonRecordCancel.Visible = True
                If ButtonPrint.Tag = True Then ButtonPrint.Visible = True
                ButtonOk.Visible = False
                Me.Text = FormText
        End Select
    End Sub
    ''' <summary>
    ''' Clearing Mode before calling ButtonClicked makes it take the browse branch, which resets
    ''' Mode2, the toolbar, the fields and focus.
    ''' </summary>
    Public Overridable Sub BackToNormalMode(Optional ByVal ParamColl As Collection = Nothing)
        Mode = "" : LastKeyEvent = Nothing
        ButtonClicked()
    End Sub
    Public Overridable Sub ClearText(Optional ByVal ParamColl As Microsoft.VisualBasic.Collection = Nothing)
        LastKeyEvent = Nothing
        ClearPanel(Panel1)
        Try
            ' Any exception from DefaultFocusObject, such as when it is Nothing, sends focus to
            ' ButtonAdd instead.
            If Mode <> "" Then DefaultFocusObject.focus()
        Catch ex As Exception
            BaseBtnPanel.Enabled = True : ButtonAdd.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' The base DoSave, DeleteData, ShowHelp, Print and RecordCancel each show a notice and return
    ''' True. Button_Click and ButtonClicked branch only on the derived form's return value.
    ''' </summary>
    Public Overridable Function DoSave(Optional ByVal ParamColl As Microsoft.VisualBasic.Collection = Nothing) As Boolean
        MsgBox("DoSave Called, Please Override")
        Return True
    End Function
    Public Overridable Function DeleteData(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("DeleteData Called, Please Override")
        Return True
    End Function
    Public Overridable Function ShowHelp(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("ShowHelp Called, Please Override")
        Return True
    End Function
    Public Overridable Function ValidEntry(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Shows a prompt only when ConfirmMsg is True and a mode is active; otherwise it returns OK
    ''' without showing anything. Callers test against No or Yes, so OK lets Delete, RecordCancel
    ''' and Cancel go ahead but skips the print after saving.
    ''' </summary>
    Public Overridable Function Msg(ByVal MsgID As MasterBaseFrom2.MsgType, Optional ByVal ParamColl As Collection = Nothing) As DialogResult
        If ConfirmMsg = True And Mode <> "" Then
            Select Case MsgID
                Case MasterBaseFrom2.MsgType.RecordCancelConfirmation
                    Return MessageBox.Show("Cancel?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.RecordCanceled
                    Return MessageBox.Show("Cancel Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.CancelConfirmation
                    Return MessageBox.Show("Quit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.DeleteConfirmation
                    Return MessageBox.Show("Delete?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.DeleteData
                    Return MessageBox.Show("Deleted Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.ExitConfirmation
                    Return MessageBox.Show("Exit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.SaveData
                    Return MessageBox.Show("Saved Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MasterBaseFrom2.MsgType.PrintDocument
                    ' The print prompt defaults to No, unlike the other prompts.
                    Return MessageBox.Show("Print?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
            End Select
        Else
            Return DialogResult.OK
        End If
    End Function
    ''' <summary>
    ''' Checks only the direct children of Panel1, through late binding; a control lacking
    ''' MustField, MustFieldCaption or ReadOnly throws and is skipped. The first required, enabled,
    ''' editable control with empty Text gets a message and focus, and the result is False. Nothing
    ''' in this class calls it.
    ''' </summary>
    Public Overridable Function FormValidation(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        'basic Validation : Check Null value and Show Null value to User
        For Each Ctl As Object In Panel1.Controls
            Try
                If Ctl.MustField And Ctl.Text = "" And Ctl.Enabled And Ctl.ReadOnly = False Then
                    MessageBox.Show("'" & Ctl.MustFieldCaption & "' can not be left blank . . .", "Value Error  . . .", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                    Ctl.Focus() : Return False
                End If
            Catch ex As Exception
            End Try
        Next
        Return True
    End Function
    Public Overridable Function Print(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("Print Called, Please Override")
        Return True
    End Function
    Public Overridable Function RecordCancel(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("RecordCancel Called, Please Override")
        Return True
    End Function
    ''' <summary>
    ''' Matches controls by case-insensitive name prefix. TXT controls have Text and Tag emptied, DG
    ''' controls have their rows cleared, re-added from their defaultrows value and no current cell,
    ''' and GRP controls are cleared recursively. Each step has its own Try, so a control lacking
    ''' one member still gets the others.
    ''' </summary>
    Public Overridable Sub ClearPanel(ByVal P As Control, Optional ByVal ParamColl As Collection = Nothing)
        Dim Obj
        For Each Obj In P.Controls
            Try
                If UCase(Mid(Obj.name, 1, 3)) = "TXT" Then Obj.text = ""
            Catch ex As Exception
            End Try
            Try
                If UCase(Mid(Obj.name, 1, 3)) = "TXT" Then Obj.tag = ""
            Catch ex As Exception
            End Try
            Try
                If UCase(Mid(Obj.name, 1, 2)) = "DG" Then Obj.rows.clear() : Obj.rows.add(Obj.defaultrows) : Obj.currentcell = Nothing
            Catch ex As Exception
            End Try
            Try
                If UCase(Mid(Obj.name, 1, 3)) = "GRP" Then ClearPanel(Obj)
            Catch ex As Exception
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Lighter variant: empties the Text of TXT controls and clears the rows of DG controls, but
    ''' leaves Tag alone, adds no default rows and does not descend into nested containers.
    ''' </summary>
    Public Overridable Sub ClearGroupBox(ByVal g As GroupBox, Optional ByVal ParamColl As Collection = Nothing)
        Dim Obj
        For Each Obj In g.Controls
            Try
                If UCase(Mid(Obj.name, 1, 3)) = "TXT" Then Obj.text = ""
            Catch ex As Exception
            End Try
            Try
                If UCase(Mid(Obj.name, 1, 2)) = "DG" Then Obj.rows.clear()
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class

End Namespace
