' A base master-data form that runs an Add, Edit, Delete, Print and RecordCancel workflow on a
' string Mode, with overridable hooks that derived forms fill in. Button_Click sets Mode, then
' ButtonClicked acts on it: it sets button visibility through AlterButtonI, clears fields through
' ClearText, and for lookup modes calls ShowHelp and the matching hook. ButtonClicked calls itself
' after each handled record, so a lookup mode repeats until ShowHelp returns False and
' BackToNormalMode sets Mode to "". Keyboard handlers turn arrows and Enter into tab moves, F4
' into a calculator and Escape into cancel or close. AutoValidate is switched off around button
' actions so field validation does not block them.
Imports System.Windows.Forms.Keys

Namespace BaseForms
Public Class MasterBaseFrom3

    ''' <summary>
    ''' Values set in the shown code are "", "Add", "Edit", "Delete", "Print" and "RecordCancel"; ""
    ''' is the browse state with Panel1 disabled.
    ''' </summary>
    Public Mode As String = ""
    Private FrmText As String = "Master Form"
    ''' <summary>
    ''' Late-bound; ClearText focuses it when Mode is not empty, and if the call throws (for example
    ''' while it is Nothing) focus goes to ButtonAdd instead.
    ''' </summary>
    Public DefaultFocusObject As Object
    Public UserID As Long = 0
    Public MenuID As Long = 0
    ''' <summary>
    ''' When True, a successful save from OK asks whether to print before anything else happens.
    ''' </summary>
    Public lDirectPrint As Boolean = False
    ''' <summary>
    ''' When True, like CallFromEntry, OK after a save and Cancel both close the form instead of
    ''' returning to browse.
    ''' </summary>
    Public Zoom As Boolean = False
    Public ZoomMode As String = "E"
    Private ProjectNameX As String = "Project Name"
    Public LastKeyEvent As System.Windows.Forms.KeyEventArgs
    Public ConfirmMsg As Boolean = True
    ''' <summary>
    ''' When False, Load blanks InputText.
    ''' </summary>
    Public CallFromEntry As Boolean = False
    Public InputText As String = ""
    Public OutPutText As String = ""
    Private LastButtonClick As String = ""
    ''' <summary>
    ''' PrintLocation and CancelRecordLocation keep the Left values of ButtonOk and
    ''' ButtonSaveAndExit from before Load moves any buttons, so ButtonPosition can restore them.
    ''' </summary>
    Private PrintLocation As Integer
    Private CancelRecordLocation As Integer
    Private flagFromSaveAndExit As Boolean = False
    ''' <summary>
    ''' One-shot switch: when True, Delete mode skips lookup and confirmation, resets this to False
    ''' and returns to browse.
    ''' </summary>
    Public xUseByPassMethod As Boolean = False
    ''' <summary>
    ''' When False, Msg shows no dialog and returns OK.
    ''' </summary>
    Public Property ConfirmationMsg() As Boolean
        Get
            Return ConfirmMsg
        End Get
        Set(ByVal value As Boolean)
            ConfirmMsg = value
        End Set
    End Property
    ''' <summary>
    ''' The setter also changes the title; AlterButtonI later appends " - " and Mode to this value.
    ''' </summary>
    Public Property FormText() As String
        Get
            Return FrmText
        End Get
        Set(ByVal value As String)
            FrmText = value
            Me.Text = value
        End Set
    End Property
    Public Property ProjectName() As String
        Get
            Return ProjectNameX
        End Get
        Set(ByVal value As String)
            ProjectNameX = value
        End Set
    End Property
    Enum MsgType
        SaveData = 0
        DeleteData = 1
        DeleteConfirmation = 2
        ExitConfirmation = 3
        CancelConfirmation = 4
        PrintDocument = 5
        RecordCancelConfirmation = 6
        RecordCanceled = 7
    End Enum
    ''' <summary>
    ''' On message &amp;H10, validation is switched off before the base handler runs, so a failing
    ''' field check cannot get in the way of handling it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &H10 Then
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
        End If

        MyBase.WndProc(m)
    End Sub

    Public Overridable Sub MasterForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' LastKeyEvent is kept only while a mode is active; in browse state it is cleared at once.
        Me.LastKeyEvent = e
        If Me.Mode = "" Then
            Me.LastKeyEvent = Nothing
        End If
        With e
            Select Case .KeyCode
                Case Up
                    Try
                        ' If there is no active control, the exception is swallowed and the
                        ' Shift+Tab below is still sent; an unnamed control or a DGVWITHENTER grid
                        ' gets no focus move.
                        If Me.ActiveControl.Name & "" = "" Then Exit Sub
                        If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then Exit Sub
                    Catch ex1 As Exception

                    End Try
                    SendKeys.Send("+{TAB}")
                Case Keys.Return, Down
                    Try
                        If Me.ActiveControl.Name & "" = "" Then Exit Sub
                        If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then Exit Sub
                    Catch ex1 As Exception

                    End Try
                    SendKeys.Send("{TAB}")
                Case F4
                    ' For these three control types F4 does nothing here; any other active control
                    ' gets the calculator as a modal dialog.
                    If UCase(TypeName(Me.ActiveControl)) = "NUMEDITINGCONTROL" Or UCase(TypeName(Me.ActiveControl)) = "NUMERICTEXTOBJECT" Or UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then
                    Else
                        Dim F As New OnLineCalculator2

                        F.ShowDialog()

                    End If
            End Select
        End With
    End Sub

    Private Sub MasterForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        ' Every typed apostrophe becomes a backtick, so no field on this form or a
        ' derived one can receive an apostrophe from the keyboard.
        If e.KeyChar = "'" Then
            e.KeyChar = "`"
        End If

        ' Escape disables validation first, so an invalid field cannot stop the cancel or close.
        If e.KeyChar = Chr(Keys.Escape) Then
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
            If Mode = "Add" Or Mode = "Edit" Then
                ' ButtonCancel is passed as sender so Button_Click matches its name; e is unused
                ' there, so Nothing is enough.
                Button_Click(ButtonCancel, Nothing)
            Else
                Me.Close()
            End If
        End If


    End Sub

    Private Sub MasterBaseFrom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Me.LastKeyEvent = e
        If Me.Mode = "" Then
            Me.LastKeyEvent = Nothing
        End If

    End Sub
    Private Sub MasterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.CallFromEntry = False Then
            Me.InputText = ""
        End If
        ' Positions must be saved before the moves below: Print takes OK's slot and RecordCancel
        ' takes SaveAndExit's slot, since in browse state OK is hidden.
        PrintLocation = ButtonOk.Left
        CancelRecordLocation = ButtonSaveAndExit.Left
        ButtonPrint.Left = ButtonOk.Left
        If ButtonSaveAndExit.Visible = True Then
            ButtonRecordCancel.Left = ButtonSaveAndExit.Left
        End If

        AlterButtonI()
        ClearText()
        ' A Mode set before Load (for example "Add") opens the form straight into editing with
        ' Panel1 enabled.
        If Len(Mode) > 0 Then
            Panel1.Enabled = True
        Else
            Panel1.Enabled = False
            BaseBtnPanel.Enabled = True
            ButtonAdd.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Only "Add" and "Edit" change the layout: Print and RecordCancel go back to their saved
    ''' places, OK moves to Add's slot and Cancel sits 20 pixels right of Edit's left edge.
    ''' </summary>
    Public Sub ButtonPosition(Optional ByVal pMode As String = "")
        If pMode = "Add" Or pMode = "Edit" Then
            ButtonPrint.Left = PrintLocation
            If ButtonSaveAndExit.Visible = True Then
                ButtonRecordCancel.Left = CancelRecordLocation
            End If

            ButtonOk.Left = ButtonAdd.Left
            ButtonCancel.Left = ButtonEdit.Left + 20
        End If

    End Sub
    Public Overridable Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click, ButtonAdd.Click, ButtonCancel.Click, ButtonDelete.Click, ButtonEdit.Click, ButtonExit.Click, ButtonRecordCancel.Click, ButtonSaveAndExit.Click, ButtonPrint.Click
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
        ' sender is late-bound, so any object with a matching name property is routed here, as the
        ' Escape handler does with ButtonCancel.
        Me.LastButtonClick = sender.name
        Select Case sender.name
            Case ButtonAdd.Name
                Me.Mode = "Add"
                ButtonPosition(Me.Mode)
            Case ButtonEdit.Name
                Me.Mode = "Edit"
                ButtonPosition(Me.Mode)
            Case ButtonDelete.Name
                Me.Mode = "Delete"
            Case ButtonPrint.Name
                Me.Mode = "Print"
            Case ButtonRecordCancel.Name
                Me.Mode = "RecordCancel"
            Case ButtonCancel.Name
                ' Zoomed or entry-called forms close on Cancel without asking; otherwise a No
                ' answer keeps the current mode and its fields.
                If Me.Zoom = True Or Me.CallFromEntry Then
                    Me.Close()
                    Exit Sub
                Else
                    If Msg(MsgType.CancelConfirmation) = Windows.Forms.DialogResult.No Then
                        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
                        Exit Sub
                    Else
                        Me.Mode = ""
                        Me.LastKeyEvent = Nothing
                    End If
                End If
            Case ButtonOk.Name
                ' OK acts only in Add or Edit; if DoSave returns False, mode and fields stay so
                ' the user can correct them.
                If Mode = "Add" Or Mode = "Edit" Then
                    If DoSave() Then
                        If lDirectPrint = True Then
                            If Msg(MsgType.PrintDocument) = Windows.Forms.DialogResult.Yes Then
                                Print()
                            End If
                        End If

                        If Me.Zoom = True Or Me.CallFromEntry Then
                            Me.Close()
                            Exit Sub
                        Else
                            ClearText()
                            ' After an Edit save, ButtonClicked runs the Edit lookup again for the
                            ' next record; Add simply stays in Add with cleared fields.
                            If Mode = "Edit" Then
                                ButtonClicked()
                            End If

                        End If

                    End If

                End If
            Case ButtonExit.Name
                Me.Close()
                Exit Sub
            ' Save and Exit does not check Mode; it closes only if DoSave returns True.
            Case ButtonSaveAndExit.Name
                If DoSave() Then
                    flagFromSaveAndExit = True

                    Me.Close()
                    Exit Sub

                End If
        End Select
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
        ' OK and Save and Exit skip ButtonClicked; Add, Edit, Delete, Print, RecordCancel and a
        ' confirmed Cancel go on to apply the new mode.
        If sender.name <> ButtonOk.Name And sender.name <> ButtonSaveAndExit.Name Then
            ButtonClicked()
        End If
    End Sub
    ''' <summary>
    ''' Applies the current Mode. In the Print, Delete and RecordCancel branches it calls itself
    ''' after each record, so the mode loops until ShowHelp returns False.
    ''' </summary>
    Private Sub ButtonClicked()
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
        AlterButtonI()
        If Len(Mode) > 0 Then
            Panel1.Enabled = True
        Else
            Me.AutoValidate = Windows.Forms.AutoValidate.Disable
            Panel1.Enabled = False
            BaseBtnPanel.Enabled = True
            ButtonAdd.Focus()
        End If
        ' Clearing happens after the panel state is set, so ClearText can focus DefaultFocusObject
        ' inside an enabled panel.
        ClearText()
        If Mode = "Edit" Then
            If ShowHelp() = False Then
                BackToNormalMode()
            End If
        ElseIf Mode = "RecordCancel" Then
            If ShowHelp() Then
                ' A result other than No counts as consent, so the OK that Msg returns when
                ' confirmations are off lets the cancel go ahead.
                If Msg(MsgType.RecordCancelConfirmation) <> Windows.Forms.DialogResult.No Then
                    If RecordCancel() Then
                        ' The success message is shown only when RecordCancel returns True; both
                        ' outcomes continue to the next lookup.
                        Msg(MsgType.RecordCanceled)
                    End If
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
            If xUseByPassMethod = False Then
                If ShowHelp() Then
                    ' The return value of DeleteData is not checked; the loop continues either
                    ' way.
                    If Msg(MsgType.DeleteConfirmation) <> Windows.Forms.DialogResult.No Then
                        DeleteData()

                    End If
                    ButtonClicked()
                Else
                    BackToNormalMode()
                End If
            Else
                xUseByPassMethod = False
                BackToNormalMode()
            End If


        End If


    End Sub
    ''' <summary>
    ''' Focused buttons show dark orange with black text; Leave below sets them back to transparent
    ''' with white text.
    ''' </summary>
    Private Sub ButtonAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRecordCancel.Enter, ButtonPrint.Enter, ButtonCancel.Enter, ButtonAdd.Enter, ButtonEdit.Enter, ButtonDelete.Enter, ButtonSaveAndExit.Enter, ButtonOk.Enter, ButtonExit.Enter
        sender.backcolor = Color.DarkOrange
        sender.forecolor = Color.Black
    End Sub
    Private Sub ButtonAdd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRecordCancel.Leave, ButtonPrint.Leave, ButtonCancel.Leave, ButtonAdd.Leave, ButtonEdit.Leave, ButtonDelete.Leave, ButtonSaveAndExit.Leave, ButtonOk.Leave, ButtonExit.Leave
        sender.backcolor = Color.Transparent
        sender.forecolor = Color.White
    End Sub
    ''' <summary>
    ''' Validation is off while the pointer is over Exit, so clicking Exit is not blocked by an
    ''' invalid field; leaving restores it.
    ''' </summary>
    Private Sub ButtonExit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseEnter
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
    End Sub

    Private Sub ButtonExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseLeave
        Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
    End Sub
    Public Overridable Sub AlterButtonI(Optional ByVal ParamColl As Collection = Nothing)
        ' "Print" and "RecordCancel" match no case, so button visibility and title stay as they
        ' were.
        Select Case Mode
            Case "Add", "Edit", "Delete"
                ButtonAdd.Visible = False
                ButtonEdit.Visible = False
                ButtonDelete.Visible = False
                ButtonRecordCancel.Visible = False
                ButtonPrint.Visible = False
                ' OK is hidden in Delete because deletion runs through ButtonClicked, not through
                ' OK.
                ButtonOk.Visible = IIf(Mode = "Delete", False, True)
                'Show Caption In Form's Caption
                ' For example, FormText "Master Form" in Edit mode gives the title "Master Form -
                ' Edit".
                Me.Text = FormText & " - " & Mode

            Case ""
                ButtonAdd.Visible = True
                ButtonEdit.Visible = True
                ButtonDelete.Visible = True
                ' Print and RecordCancel reappear only when their Tag equals True; otherwise their
                ' visibility is left unchanged.
                If ButtonRecordCancel.Tag = True Then ButtonRecordCancel.Visible = True
                If ButtonPrint.Tag = True Then ButtonPrint.Visible = True
                ButtonOk.Visible = False
                Me.Text = FormText
        End Select
    End Sub
    ''' <summary>
    ''' With Mode "" every lookup branch in ButtonClicked is skipped, so this call ends its loop.
    ''' </summary>
    Public Overridable Sub BackToNormalMode(Optional ByVal ParamColl As Collection = Nothing)
        Mode = ""
        Me.LastKeyEvent = Nothing
        ButtonClicked()
    End Sub
    Public Overridable Sub ClearText(Optional ByVal ParamColl As Collection = Nothing)
        Me.LastKeyEvent = Nothing
        ClearPanel(Panel1)
        Try
            If Mode <> "" Then
                DefaultFocusObject.focus()
            End If
        Catch ex As Exception
            BaseBtnPanel.Enabled = True
            ButtonAdd.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Default stub that reports itself and returns True; the result decides whether OK and Save
    ''' and Exit go on to clear or close.
    ''' </summary>
    Public Overridable Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("DoSave Called, Please Override") : Return True
    End Function
    Public Overridable Function DeleteData(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("DeleteData Called, Please Override") : Return True
    End Function
    ''' <summary>
    ''' The result decides whether Edit, Print, Delete and RecordCancel go ahead (True) or fall back
    ''' to browse (False).
    ''' </summary>
    Public Overridable Function ShowHelp(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        MsgBox("ShowHelp Called, Please Override") : Return True
    End Function
    Public Overridable Function ValidEntry(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Return True
    End Function
    Public Overridable Function Msg(ByVal MsgID As MsgType, Optional ByVal ParamColl As Collection = Nothing) As DialogResult

        ' Dialogs appear only when confirmations are on and a mode is active; otherwise OK is
        ' returned, which checks against No treat as consent and the print check against Yes
        ' treats as refusal.
        If ConfirmMsg = True And Not Mode = "" Then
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

                    ' Only the print prompt makes No the default button.
                    Return MessageBox.Show("Print?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
            End Select
            Exit Function
        End If
        Return Windows.Forms.DialogResult.OK
    End Function
    Public Overridable Function FormValidation(Optional ByVal ParamColl As Collection = Nothing) As Boolean
        Dim C As Object
        For Each C In Me.Panel1.Controls
            Try
                ' Properties are late-bound; a control without MustField or the others throws and
                ' is skipped. Only direct children of Panel1 are checked, and the first blank,
                ' enabled, editable required field gets the message, gets focus and returns False.
                If C.MustField And C.Text = "" And C.Enabled And C.ReadOnly = False Then
                    MessageBox.Show("'" & C.MustFieldCaption & "' can not be left blank . . .", "Value Error  . . .", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                    C.Focus()
                    Return False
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
    ''' Controls are chosen by name prefix, ignoring case: "txtCode" gives "TXT", so its text and
    ''' tag are blanked; "DG" grids get their rows cleared and refilled by the grid's own
    ''' defaultrows; "GRP" containers are cleared recursively.
    ''' </summary>
    Public Overridable Sub ClearPanel(ByVal P As Control, Optional ByVal ParamColl As Collection = Nothing)
        Dim C As Object
        For Each C In P.Controls
            ' Each step has its own Try, so one failing on a control does not stop the others.
            Try
                If UCase(Mid(C.name, 1, 3)) = "TXT" Then C.text = ""
            Catch ex1 As Exception

            End Try
            Try
                If UCase(Mid(C.name, 1, 3)) = "TXT" Then C.tag = ""
            Catch ex1 As Exception

            End Try
            Try
                If UCase(Mid(C.name, 1, 2)) = "DG" Then
                    C.rows.clear()
                    C.rows.add(C.defaultrows)
                    C.currentcell = Nothing
                End If
            Catch ex1 As Exception

            End Try
            Try
                If UCase(Mid(C.name, 1, 3)) = "GRP" Then ClearPanel(C)
            Catch ex1 As Exception

            End Try

        Next
    End Sub
    ''' <summary>
    ''' Unlike ClearPanel, this keeps tags, leaves grids empty with no default rows and does not
    ''' descend into nested containers.
    ''' </summary>
    Public Overridable Sub ClearGroupBox(ByVal g As GroupBox, Optional ByVal ParamColl As Collection = Nothing)
        Dim C As Object
        For Each C In g.Controls
            Try
                If UCase(Mid(C.name, 1, 3)) = "TXT" Then C.text = ""
            Catch ex1 As Exception

            End Try
            Try
                If UCase(Mid(C.name, 1, 2)) = "DG" Then
                    C.rows.clear()
                End If
            Catch ex1 As Exception

            End Try

        Next
    End Sub

End Class
End Namespace
