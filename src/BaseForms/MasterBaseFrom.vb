' Provides a base data-entry form that runs a browse, add, edit, delete, print and record-cancel
' cycle, all driven by the string field Mode. Button clicks and keys set Mode. ButtonClicked then
' rearranges the buttons and panels and calls the overridable hooks: ShowHelp to pick a record,
' then DoSave, DeleteData, Print or RecordCancel, whose defaults only show a message and return
' True. An empty Mode means browse, with Panel1 disabled and focus on ButtonAdd; any other value
' enables Panel1. AutoValidate is switched off around button handling, Esc and window close so
' that leaving a field does not run validation, and is set back to Inherit afterwards.
Imports System.Windows.Forms.Form
Namespace BaseForms
Public Class MasterBaseFrom

    ''' <summary>
    ''' Selects which prompt Msg shows.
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
    ''' Backing field for ConfirmationMsg; Msg reads it directly to decide whether any dialog
    ''' appears at all.
    ''' </summary>
    Public ConfirmMsg As Boolean = True
    Private FrmText As String = "Master Form", flagFromSaveAndExit As Boolean = False
    ''' <summary>
    ''' Either empty (browse), "Add", "Edit", "Delete", "Print" or "RecordCancel"; every test is an
    ''' exact string compare, so another spelling matches no branch.
    ''' </summary>
    Public Mode As String = ""
    ''' <summary>
    ''' ClearText calls focus on this late-bound; if it is Nothing the call throws and focus falls
    ''' back to ButtonAdd.
    ''' </summary>
    Public DefaultFocusObject As Object 'object which have initial focus
    Public UserID As Long = 0 'user
    Public MenuID As Long = 0 'menu
    Private ProjectNameX As String = "Project Name"
    Private LastButtonClick As String = ""
    ''' <summary>
    ''' Holds the last KeyDown or KeyUp arguments, reset to Nothing in browse mode, on ClearText and
    ''' when a mode is left.
    ''' </summary>
    Public LastKeyEvent As KeyEventArgs
    Public Property ConfirmationMsg() As Boolean
        Get
            Return ConfirmMsg
        End Get
        Set(ByVal Value As Boolean)
            ConfirmMsg = Value
        End Set
    End Property

    ''' <summary>
    ''' Captured at load from ButtonOk and ButtonSaveAndExit, before any button is moved.
    ''' </summary>
    Private PrintLocation As Integer, CancelRecordLocation As Integer
    Public lDirectPrint As Boolean = False ' if set True then after doSave call Print method
    ''' <summary>
    ''' When True, Cancel and a successful OK close the form instead of returning to browse, and a
    ''' finished delete ends through the Cancel path.
    ''' </summary>
    Public Zoom As Boolean = False
    Public ZoomMode As String = "E"
    ''' <summary>
    ''' When True, Esc in Add or Edit closes the form at once instead of going through Cancel and
    ''' its Quit? prompt.
    ''' </summary>
    Public xUseByPassMethodForCancel As Boolean = False
    ''' <summary>
    ''' Acts like Zoom on Cancel and OK, and also keeps InputText from being cleared at load.
    ''' </summary>
    Public CallFromEntry As Boolean = False
    Public InputText As String = ""
    Public OutPutText As String = ""

    ''' <summary>
    ''' Setting this also sets the caption; AlterButtonI later appends " - " and the mode in entry
    ''' modes.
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
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' With validation disabled before the base handler runs, the close does not validate the
        ' field being left.
        If m.Msg = &H10 Then 'WM_CLOSE
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable

        End If
        MyBase.WndProc(m)


    End Sub
    ''' <summary>
    ''' Up sends Shift+Tab, Enter and Down send Tab, so these keys move focus like Tab; a control
    ''' whose type name is DGVWITHENTER is left to handle the key itself.
    ''' </summary>
    Public Overridable Sub MasterForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key Down Event Procedure of MasterForm
        LastKeyEvent = e
        If Mode = "" Then LastKeyEvent = Nothing
        Select Case e.KeyCode
            Case Keys.Up 'UP KEY
                ' If there is no active control, reading Name throws, the empty Catch swallows it
                ' and the Tab is still sent; an empty name ends the handler without moving focus.
                Try
                    If Me.ActiveControl.Name & "" = "" Then Exit Sub
                    If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then

                        Exit Sub

                    End If
                Catch ex As Exception
                End Try
                SendKeys.Send("+{TAB}")
            Case Keys.Enter, Keys.Down
                Try
                    If Me.ActiveControl.Name & "" = "" Then Exit Sub
                    If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then

                        Exit Sub

                    End If
                Catch ex As Exception
                End Try
                SendKeys.Send("{TAB}")
            Case Keys.F4
                ' TypeName is upper-cased so the match ignores case; with no active control
                ' TypeName gives "Nothing", so the calculator opens modally.
                If UCase(TypeName(Me.ActiveControl)) = "NUMEDITINGCONTROL" Or _
                    UCase(TypeName(Me.ActiveControl)) = "NUMERICTEXTOBJECT" Or _
                    UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" _
                     Then
                Else
                    Dim frmOnLineCalculator2 = New OnLineCalculator2
                    frmOnLineCalculator2.ShowDialog()
                End If


        End Select
    End Sub
    Private Sub MasterForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' A typed apostrophe reaches the control as a backtick.
        If e.KeyChar = "'" Then e.KeyChar = "`"
        ' Chr(27) is Esc: in Add or Edit it goes through the Cancel path, in any other mode it
        ' closes the form.
        If e.KeyChar = Chr(27) Then
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
            If Mode = "Add" Or Mode = "Edit" Then
                If Not xUseByPassMethodForCancel Then
                    Button_Click(ButtonCancel, Nothing)
                Else

                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        End If
    End Sub
    Private Sub MasterBaseFrom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        LastKeyEvent = e
        If Mode = "" Then LastKeyEvent = Nothing
    End Sub
    Private Sub MasterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set Initial Control State & Clear Text
        If Not CallFromEntry Then InputText = ""
        ' Print takes the slot OK uses, because OK is hidden in browse mode; RecordCancel takes
        ' Save and Exit's slot only while that button is shown.
        PrintLocation = ButtonOk.Left
        CancelRecordLocation = ButtonSaveAndExit.Left
        ButtonPrint.Left = ButtonOk.Left
        If ButtonSaveAndExit.Visible = True Then
            ButtonRecordCancel.Left = ButtonSaveAndExit.Left
        End If
        AlterButtonI()
        ClearText()
        ' A caller may set Mode, e.g. "Add", before showing the form, so it opens ready for entry
        ' with Panel1 enabled.
        If Len(Mode) > 0 Then
            Panel1.Enabled = True 'Set ChildForm True
        Else
            Panel1.Enabled = False
            BaseBtnPanel.Enabled = True 'Set MasterPanel Enabled True
            ButtonAdd.Focus() 'Focus to ButtonAdd Button
        End If
    End Sub
    ''' <summary>
    ''' Only Add and Edit do anything here: OK moves into the hidden Add button's spot, and Cancel
    ''' moves 20 pixels right of the hidden Edit button.
    ''' </summary>
    Public Sub ButtonPosition(Optional ByVal pMode As String = "")
        If pMode = "Add" Or pMode = "Edit" Then
            ButtonPrint.Left = PrintLocation
            If ButtonSaveAndExit.Visible Then
                ButtonRecordCancel.Left = CancelRecordLocation
            End If
            ButtonOk.Left = ButtonAdd.Left
            ButtonCancel.Left = ButtonEdit.Left + 20

        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the sender's Name, read late-bound, so it can be called directly, as Esc does
    ''' with ButtonCancel and no event arguments.
    ''' </summary>
    Public Overridable Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPrint.Click, ButtonRecordCancel.Click, ButtonAdd.Click, ButtonEdit.Click, ButtonDelete.Click, ButtonOk.Click, ButtonCancel.Click, ButtonSaveAndExit.Click, ButtonExit.Click
        'Button Click Event Procedure
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
        LastButtonClick = sender.name
        Select Case sender.name
            Case ButtonAdd.Name
                Mode = "Add"
                ButtonPosition(Mode)
            Case ButtonEdit.Name
                Mode = "Edit"
                ButtonPosition(Mode)
            Case ButtonDelete.Name
                Mode = "Delete"
            Case ButtonPrint.Name
                Mode = "Print"
            Case ButtonRecordCancel.Name
                Mode = "RecordCancel"
            Case ButtonCancel.Name
                If Zoom Or CallFromEntry Then
                    Me.Close()
                    Exit Sub
                End If
                ' With confirmations off or in browse mode, Msg returns OK rather than No, so the
                ' cancel goes ahead without asking.
                If Msg(MsgType.CancelConfirmation) = DialogResult.No Then
                    Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
                    Exit Sub
                Else
                    Mode = ""
                    LastKeyEvent = Nothing
                End If
            Case ButtonOk.Name
                ' OK does nothing outside Add and Edit; when DoSave returns False, the mode and
                ' the typed values stay so the user can correct them.
                If Mode = "Add" Or Mode = "Edit" Then
                    If DoSave() Then

                        If lDirectPrint Then
                            ' The prompt's default button is No, so pressing Enter skips printing.
                            If Msg(MsgType.PrintDocument) = DialogResult.Yes Then Print()
                        End If
                        If Zoom Or CallFromEntry Then
                            Me.Close()
                            Exit Sub
                        Else
                            ' Add stays in Add with blank fields for the next record; Edit reruns
                            ' ButtonClicked so ShowHelp picks the next record.
                            ClearText()
                            If Mode = "Edit" Then
                                ButtonClicked()
                            End If
                        End If
                    End If

                End If
            Case ButtonExit.Name
                Me.Close()
                Exit Sub
            Case ButtonSaveAndExit.Name
                ' When DoSave fails, control falls through with the form still in its mode;
                ' ButtonClicked is not run for this button.
                If DoSave() Then
                    flagFromSaveAndExit = True
                    Me.Close()
                    Exit Sub
                End If
        End Select
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
        ' OK and Save and Exit have already handled what follows them; after a confirmed Cancel,
        ' Mode is empty, so this call returns to browse.
        If sender.name <> ButtonOk.Name And sender.name <> ButtonSaveAndExit.Name Then
            ButtonClicked()
        End If

    End Sub
    ''' <summary>
    ''' Applies Mode to buttons, panels and fields, then runs that mode's flow. Print, Delete and
    ''' RecordCancel call this again after each record, so they repeat until ShowHelp returns False.
    ''' Example: Delete, ShowHelp True, Yes, DeleteData, then again; ShowHelp False leads to
    ''' BackToNormalMode, which empties Mode and calls this once more to reach browse.
    ''' </summary>
    Private Sub ButtonClicked()
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
        AlterButtonI()
        If Len(Mode) > 0 Then
            Panel1.Enabled = True 'Set ChildForm True
        Else
            ' Browse mode keeps validation off while the user moves among the browse buttons.
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
            Panel1.Enabled = False
            BaseBtnPanel.Enabled = True
            ButtonAdd.Focus()
        End If
        ClearText()

        If Mode = "Edit" Then
            ' Edit does not repeat here: ShowHelp loads the record for editing, and False returns
            ' to browse.
            If Not ShowHelp() Then BackToNormalMode()
        ElseIf Mode = "RecordCancel" Then
            If ShowHelp() Then
                ' The test is against No, so the OK that a suppressed Msg returns counts as a yes.
                If Msg(MsgType.RecordCancelConfirmation) <> DialogResult.No Then
                    If RecordCancel() Then Msg(MsgType.RecordCanceled)
                End If
                ButtonClicked()
            Else

                BackToNormalMode()
            End If
        ElseIf Mode = "Print" Then
            If ShowHelp() Then
                Print()
                ButtonClicked()
            Else

                BackToNormalMode()
            End If
        ElseIf Mode = "Delete" Then
            If ShowHelp() Then
                ' The result of DeleteData is not checked, and no "Deleted Successfully" message
                ' is shown here.
                If Msg(MsgType.DeleteConfirmation) <> DialogResult.No Then DeleteData()
                ' With Zoom set, the Cancel path closes the form after one delete.
                If Zoom = True Then
                    Button_Click(ButtonCancel, New System.EventArgs)
                Else
                    ButtonClicked()
                End If
            Else

                BackToNormalMode()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Highlights whichever button has focus; Leave restores the transparent background with white
    ''' text.
    ''' </summary>
    Private Sub ButtonAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPrint.Enter, ButtonRecordCancel.Enter, ButtonEdit.Enter, ButtonDelete.Enter, ButtonOk.Enter, ButtonCancel.Enter, ButtonSaveAndExit.Enter, ButtonAdd.Enter, ButtonExit.Enter
        'Button Enter Event Procedure
        sender.backcolor = Color.DarkOrange
        sender.forecolor = Color.Black
    End Sub
    Private Sub ButtonAdd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPrint.Leave, ButtonRecordCancel.Leave, ButtonEdit.Leave, ButtonDelete.Leave, ButtonOk.Leave, ButtonCancel.Leave, ButtonSaveAndExit.Leave, ButtonAdd.Leave, ButtonExit.Leave
        'Button Leave Event Procedure
        sender.backcolor = Color.Transparent
        sender.forecolor = Color.White
    End Sub
    ''' <summary>
    ''' Validation stays off while the pointer is over Exit, so the focus change from clicking it
    ''' does not validate the field being left.
    ''' </summary>
    Private Sub ButtonExit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseEnter
        'Mouse Enter In Exit Button Change Control's AutoValidate Property
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
    End Sub
    Private Sub ButtonExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseLeave
        'Mouse Leave In Exit Button Change Control's AutoValidate Property
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
    End Sub
    Public Overridable Sub AlterButtonI(Optional ByVal ParamColl As Collection = Nothing)
        'Hide And Visible Button Which One Is Necessary
        ' Print and RecordCancel are not listed, so button visibility stays as it was in those
        ' modes.
        Select Case Mode
            Case "Add", "Edit", "Delete" 'Set ButtonOk Button Visibility True

                ButtonAdd.Visible = False
                ButtonEdit.Visible = False
                ButtonDelete.Visible = False
                ButtonRecordCancel.Visible = False
                ButtonPrint.Visible = False
                ' In Delete the record is confirmed through Msg, so OK stays hidden; in Add or
                ' Edit the caption becomes, for example, "Master Form - Add".
                ButtonOk.Visible = IIf(Mode = "Delete", False, True)
                Me.Text = FormText & " - " & Mode
            Case ""
                ButtonAdd.Visible = True
                ButtonEdit.Visible = True
                ButtonDelete.Visible = True

                ' Print and RecordCancel come back only when their Tag evaluates to True;
                ' otherwise they stay as they were, hidden after any entry mode.
                If ButtonRecordCancel.Tag = True Then ButtonRecordCancel.Visible = True
                If ButtonPrint.Tag = True Then ButtonPrint.Visible = True
                ButtonOk.Visible = False
                Me.Text = FormText
        End Select
    End Sub
    ''' <summary>
    ''' Returns to browse by emptying Mode and letting ButtonClicked reset buttons, panels and
    ''' fields.
    ''' </summary>
    Public Overridable Sub BackToNormalMode(Optional ByVal ParamColl As Collection = Nothing)
        ' This Event Is For When ShowHelp Not Found
        Mode = ""
        LastKeyEvent = Nothing
        ButtonClicked()
    End Sub
    Public Overridable Sub ClearText(Optional ByVal ParamColl As Collection = Nothing)
        ' Clear Text Of Controls Databind To TextProperty Which Controls Name Start By Txt
        LastKeyEvent = Nothing
        ClearPanel(Panel1)
        Try
            ' Focus moves only in an entry mode; the Catch also covers a DefaultFocusObject of
            ' Nothing.
            If Mode <> "" Then DefaultFocusObject.focus()
        Catch
            BaseBtnPanel.Enabled = True
            ButtonAdd.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' True means the record was stored, and the form then clears or closes; False keeps the entry
    ''' open.
    ''' </summary>
    Public Overridable Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        'MasterForm's Save Code Override Form Ther Form Which Use MasterForm.

        MsgBox("DoSave Called, Please Override")
        Return True
    End Function
    Public Overridable Function DeleteData(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        'Delete Code

        MsgBox("DeleteData Called, Please Override")
        Return True
    End Function
    ''' <summary>
    ''' True means a record was chosen and loaded, False ends the current mode through
    ''' BackToNormalMode.
    ''' </summary>
    Public Overridable Function ShowHelp(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        ' Show Textboxes data From Database In Next Proecedure No Overide Means ReturnFalse
        MsgBox("ShowHelp Called, Please Override")
        Return True
    End Function
    Public Overridable Function ValidEntry(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' With ConfirmMsg off, or in browse mode, no dialog appears and OK is returned. Quit, delete
    ''' and record cancel, which check for No, then go ahead; the print prompt after save, which
    ''' checks for Yes, does not print.
    ''' </summary>
    Public Overridable Function Msg(ByVal MsgID As MsgType, Optional ByVal ParamColl As Collection = Nothing) As DialogResult
        If ConfirmMsg And Mode <> "" Then
            ' A MsgType value outside these cases falls through and the function returns
            ' DialogResult.None.
            Select Case MsgID
                Case MsgType.RecordCancelConfirmation
                    Return MessageBox.Show("Cancel?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.RecordCanceled
                    Return MessageBox.Show("Cancel Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.CancelConfirmation
                    Return MessageBox.Show("Quit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.DeleteConfirmation
                    Return MessageBox.Show("Delete?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.DeleteData
                    Return MessageBox.Show("Deleted Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.ExitConfirmation
                    Return MessageBox.Show("Exit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.SaveData
                    Return MessageBox.Show("Saved Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case MsgType.PrintDocument
                    Return MessageBox.Show("Print?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
            End Select
        Else
            Return DialogResult.OK
        End If
    End Function
    Public Overridable Function FormValidation(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        For Each mcontrol In Panel1.Controls
            Try
                ' Controls read late-bound; one without MustField or MustFieldCaption throws and
                ' is skipped by the empty Catch, and only direct children of Panel1 are checked,
                ' stopping at the first blank one.
                If mcontrol.MustField And mcontrol.Text = "" And mcontrol.Enabled And mcontrol.ReadOnly = False Then
                    MessageBox.Show("'" & mcontrol.MustFieldCaption & "' can not be left blank . . .", "Value Error  . . .", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                    mcontrol.Focus()
                    Return False
                End If
            Catch

            End Try
        Next
        Return True

    End Function
    Public Overridable Function Print(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        'Print Codes
        MsgBox("Print Called, Please Override")
        Return True
    End Function
    Public Overridable Function RecordCancel(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("RecordCancel Called, Please Override")
        Return True
    End Function
    Public Overridable Sub ClearPanel(ByVal P As Control, Optional ByVal ParamColl As Collection = Nothing)
        ' Clear All Controls
        Dim a As Object
        For Each a In P.Controls
            ' Each prefix test has its own Try, so a control missing one member still gets the
            ' other clears.
            Try
                If UCase(Mid(a.name, 1, 3)) = "TXT" Then a.text = ""
            Catch
            End Try
            Try
                If UCase(Mid(a.name, 1, 3)) = "TXT" Then a.tag = ""
            Catch
            End Try
            Try
                ' Names starting with DG are grids: all rows are removed, then the number of rows
                ' in the grid's defaultrows value is added back.
                If UCase(Mid(a.name, 1, 2)) = "DG" Then
                    a.rows.clear()
                    a.rows.add(a.defaultrows)
                    a.currentcell = Nothing
                End If
            Catch
            End Try
            Try
                ' Names starting with GRP are cleared recursively, so e.g. txtCity inside
                ' grpAddress is blanked too.
                If UCase(Mid(a.name, 1, 3)) = "GRP" Then
                    ClearPanel(a)
                End If
            Catch
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Unlike ClearPanel, this leaves Tag untouched, adds no default grid rows and does not descend
    ''' into nested containers.
    ''' </summary>
    Public Overridable Sub ClearGroupBox(ByVal g As GroupBox, Optional ByVal ParamColl As Collection = Nothing)
        ' Clear All Controls
        Dim a As Object
        For Each a In g.Controls
            Try
                If UCase(Mid(a.name, 1, 3)) = "TXT" Then a.text = ""
            Catch
            End Try
            Try
                If UCase(Mid(a.name, 1, 2)) = "DG" Then
                    a.rows.clear()
                End If
            Catch
            End Try
        Next
    End Sub
End Class
End Namespace
