' A base Windows Forms window for data-entry screens, without add, edit and delete buttons, that
' subclasses extend by overriding DoSave, Print, ClearText and the other overridable members.
' Keyboard handlers move focus with Enter, Up and Down, ask before quitting on Escape, and open a
' calculator on F4. Button_Click routes OK, Cancel and Exit through Msg for confirmation, then
' calls DoSave and ClearText. AutoValidate is switched off before any close or cancel and switched
' back on in ClearText or when a prompt is declined.
Namespace BaseForms
Public Class MasterBaseFromWithoutAED
  Enum MsgType
    SaveData
    DeleteData
    DeleteConfirmation
    ExitConfirmation
    CancelConfirmation
    PrintDocument
    RecordCancelConfirmation
    RecordCanceled
  End Enum

  Protected FrmText As String = "Master Form"
  ''' <summary>
  ''' Late bound; Escape handling compares the active control's name with this object's name, so the
  ''' quit prompt and the early exit in KeyPress apply only while it has focus.
  ''' </summary>
  Public DefaultFocusObject

  Public UserID As Long = 0    
  Public MenuID As Long = 0    
  Public lDirectPrint As Boolean = False    

  ''' <summary>
  ''' When either Zoom or CallFromEntry is True, a successful save or a confirmed cancel closes the
  ''' form instead of clearing it for the next entry.
  ''' </summary>
  Public Zoom As Boolean = False 
  Public ZoomMode As String = "E"  


  'Property
  Private ProjectNameX As String = "Project Name"
  ''' <summary>
  ''' Reads and writes the public ConfirmMsg field, which defaults to True; when False, Msg shows
  ''' nothing.
  ''' </summary>
  Public Property ConfirmationMsg() As Boolean
    Get
      Return ConfirmMsg
    End Get
    Set(ByVal Value As Boolean)
      ConfirmMsg = Value
    End Set
  End Property

  Public Property FormText() As String
    Get
      Return FrmText
    End Get
    Set(ByVal Value As String)
      ' The setter also updates the window caption, and ClearText restores the caption from this
      ' value.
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
  Protected Overrides Sub WndProc(ByRef m As Message)

    ' Disabling validation before the close proceeds means leaving the focused control during
    ' close does not validate it, so a failed validation cannot hold the form open.
    If (m.Msg = &H10) Then   '// Trap WM_CLOSE 

      Me.AutoValidate = Windows.Forms.AutoValidate.Disable
    End If
    MyBase.WndProc(m)
  End Sub


  Public LastKeyEvent As KeyEventArgs
  Public Overridable Sub MasterForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    LastKeyEvent = e
    ' Up sends Shift+Tab and Enter or Down sends Tab, moving focus the way Tab does, except when
    ' the active control has an empty name or is a DGVWITHENTER grid. If reading the active
    ' control throws, the error is swallowed and the key is still sent.
    If e.KeyCode = Keys.Up Then
      Try
        If UCase(Me.ActiveControl.Name & "") = "" Then Exit Sub
        If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then Exit Sub
      Catch ex As Exception
      End Try
      SendKeys.Send("+{TAB}")
    ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
      Try
        If UCase(Me.ActiveControl.Name & "") = "" Then Exit Sub
        If UCase(TypeName(Me.ActiveControl)) = "DGVWITHENTER" Then Exit Sub
      Catch ex As Exception
      End Try
      SendKeys.Send("{TAB}")
    ElseIf e.KeyCode = Keys.Escape Then
      ' No Try here, unlike the Up and Enter branches, so the quit prompt relies on ActiveControl
      ' and DefaultFocusObject being set.
      If (Me.ActiveControl.Name & "") = DefaultFocusObject.name Then
        If MessageBox.Show("Quit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
          Me.AutoValidate = Windows.Forms.AutoValidate.Disable
          Me.Close()
        End If
      End If
    ElseIf e.KeyCode = Keys.F4 And UCase(TypeName(Me.ActiveControl)) <> "NUMEDITINGCONTROL" And UCase(TypeName(Me.ActiveControl)) <> "NUMERICTEXTOBJECT" And UCase(TypeName(Me.ActiveControl)) <> "DGVWITHENTER" Then
      ' F4 opens the calculator modally unless focus is in one of the three named numeric or grid
      ' control types.
      Dim o As New OnLineCalculator2
      o.ShowDialog()
    End If
  End Sub

  Private Sub MasterForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

    ' Every typed apostrophe is replaced with a backtick before it reaches the control.
    If e.KeyChar = "'" Then e.KeyChar = "`"
    If e.KeyChar = Chr(27) Then ' Keys.Escape
      ' Escape also raises KeyDown, which already prompts when the default control has focus;
      ' leaving early here keeps the two handlers from both acting.
      If (Me.ActiveControl.Name & "") = DefaultFocusObject.name Then Exit Sub
      Me.AutoValidate = Windows.Forms.AutoValidate.Disable
      ' When the OK button is visible, Escape behaves like Cancel and goes through its
      ' confirmation; otherwise the form closes without asking.
      If ButtonOk.Visible Then
        Button_Click(ButtonCancel, Nothing)
      Else
        Me.AutoValidate = Windows.Forms.AutoValidate.Disable
        Me.Close()
      End If

    End If
  End Sub

  Public InputText As String = ""
  Public OutPutText As String = ""
  Public ConfirmMsg As Boolean = True
  Public CallFromEntry As Boolean = False

  Private Sub MasterBaseFrom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    LastKeyEvent = e
  End Sub

  Private Sub MasterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    ' InputText survives loading only when the form is opened from an entry screen.
    If CallFromEntry = False Then InputText = ""
    ClearText()
  End Sub

  Public Overridable Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click, ButtonExit.Click, ButtonOk.Click
    Me.AutoValidate = Windows.Forms.AutoValidate.Disable
    ' Dispatches on the sender's Name, so any control with a matching name triggers the same
    ' branch.
    Select Case sender.name
      Case ButtonCancel.Name
        ' Declining restores validation and keeps the entry. Because Msg returns OK when
        ' confirmations are off, which is not No, the cancel then goes ahead without a prompt.
        If Msg(MsgType.CancelConfirmation) = DialogResult.No Then
          Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
        Else
          LastKeyEvent = Nothing
          If Zoom Or CallFromEntry Then
            Me.Close()
            Exit Sub
          End If
          ClearText()
        End If


      Case ButtonOk.Name
        ' The print prompt only runs after a successful save with lDirectPrint set. It compares
        ' against Yes, so with confirmations off Msg returns OK and nothing prints.
        If DoSave() = True Then
          If lDirectPrint = True Then
            If Msg(MsgType.PrintDocument) = DialogResult.Yes Then Print()
          End If
          If Zoom Or CallFromEntry Then
            Me.Close()
          Else
            ClearText()
          End If

        End If

      Case ButtonExit.Name
        ' Exit reuses the CancelConfirmation prompt ("Quit?").
        If Msg(MsgType.CancelConfirmation) = DialogResult.No Then
          Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
          Exit Sub
        Else
          Me.Close()
          Exit Sub
        End If

    End Select

  End Sub


  Private Sub Button_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Enter, ButtonExit.Enter, ButtonOk.Enter

    sender.BackColor = Color.DarkOrange
  End Sub

  Private Sub Button_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Leave, ButtonExit.Leave, ButtonOk.Leave

    sender.BackColor = Color.Transparent
  End Sub

  Private Sub ButtonExit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseEnter
    ' Validation stays off while the pointer is over Exit, so clicking it, which moves focus, does
    ' not validate the control being left; MouseLeave turns it back on.
    Me.AutoValidate = Windows.Forms.AutoValidate.Disable
  End Sub

  Private Sub ButtonExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExit.MouseLeave
    Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
  End Sub

  Overridable Sub ClearText(Optional ByVal ParamColl As Collection = Nothing)

    LastKeyEvent = Nothing
    ' Resets only what ClearPanel clears inside Panel1, then restores validation, the caption and
    ' the button panel.
    ClearPanel(Panel1)
    Me.AutoValidate = Windows.Forms.AutoValidate.Inherit
    Me.Text = FormText
    BaseBtnPanel.Enabled = True

  End Sub

  Overridable Function DoSave(Optional ByVal ParamColl As Collection = Nothing) As Boolean
    ' Placeholder for subclasses; it returns True, so the base OK path goes on to clear or close.
    MsgBox("DoSave Called, Please Override")
    DoSave = True
  End Function

  Overridable Function ValidEntry(Optional ByVal ParamColl As Collection = Nothing) As Boolean
    ValidEntry = True

  End Function

  Overridable Function Msg(ByVal MsgID As MsgType, Optional ByVal ParamColl As Collection = Nothing) As DialogResult

    ' Each prompt uses the project name as its title; Print defaults to No, the others to their
    ' first button.
    If ConfirmationMsg = True Then
      Select Case MsgID
        Case MsgType.RecordCancelConfirmation
          Msg = MessageBox.Show("Cancel?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
          Exit Function

        Case MsgType.RecordCanceled
          Msg = MessageBox.Show("Cancel Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
          Exit Function

        Case MsgType.CancelConfirmation
          Return MessageBox.Show("Quit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        Case MsgType.DeleteConfirmation
          Return MessageBox.Show("Delete?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        Case MsgType.DeleteData
          Return MessageBox.Show("Deleted Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        Case MsgType.ExitConfirmation
          Return MessageBox.Show("Quit?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        Case MsgType.SaveData
          Return MessageBox.Show("Saved Successfully", ProjectNameX, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        Case MsgType.PrintDocument
          Return MessageBox.Show("Print?", ProjectNameX, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2)
      End Select

    Else
      ' Every message type gets OK here, including the Yes/No confirmations.
      Return DialogResult.OK
    End If

  End Function



  Public Overridable Function FormValidation(Optional ByVal ParamColl As Collection = Nothing) As Boolean
    Dim ctrl

    ' Checks only direct children of Panel1; grouped controls are not visited. Controls without
    ' MustField, or with any of the other members it reads, throw and are skipped by the empty
    ' Catch. The first blank required field gets a message and focus, and the method returns
    ' False.
    For Each ctrl In Panel1.Controls
      Try
        If ctrl.MustField And ctrl.Text = "" And ctrl.Enabled And ctrl.ReadOnly = False Then
          MessageBox.Show("'" & ctrl.MustFieldCaption & "' can not be left blank . . .", "Value Error  . . .", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
          ctrl.Focus()
          Return False
        End If
      Catch
      End Try
    Next
    FormValidation = True

  End Function

  Overridable Function Print(Optional ByVal ParamColl As Collection = Nothing) As Boolean
    MsgBox("Print Called, Please Override")
    Print = True
  End Function

  Overridable Function RecordCancel(Optional ByVal ParamColl As Collection = Nothing) As Boolean
    MsgBox("RecordCancel Called, Please Override")
    RecordCancel = True
  End Function

#Region "ClearPanel"

  ''' <summary>
  ''' Matches name prefixes case-insensitively, e.g. Mid("txtCode",1,3) is "txt", which UCase makes
  ''' "TXT". Each late-bound step has its own Try, so a control lacking a member skips only that
  ''' step.
  ''' </summary>
  Overridable Sub ClearPanel(ByVal P As Control, Optional ByVal ParamColl As Collection = Nothing)
    Dim Ctrl

    For Each Ctrl In P.Controls
      Try
        If UCase(Mid(Ctrl.name, 1, 3)) = "TXT" Then Ctrl.text = ""
      Catch
      End Try

      Try
        If UCase(Mid(Ctrl.name, 1, 3)) = "TXT" Then Ctrl.tag = ""
      Catch
      End Try
      Try
        If UCase(Mid(Ctrl.name, 1, 2)) = "DG" Then
          Ctrl.rows.clear()
          ' DG-prefixed grids are refilled with defaultrows blank rows, and the current cell is
          ' cleared.
          Ctrl.rows.add(Ctrl.defaultrows)
          Ctrl.currentcell = Nothing
        End If
      Catch
      End Try

      Try
        ' Recurses into GRP-prefixed containers so their TXT and DG children are cleared too.
        If UCase(Mid(Ctrl.name, 1, 3)) = "GRP" Then ClearPanel(Ctrl)
      Catch
      End Try

    Next
  End Sub

  ''' <summary>
  ''' A narrower reset than ClearPanel: it clears text and grid rows only, leaving tags, default
  ''' rows and nested containers untouched.
  ''' </summary>
  Overridable Sub ClearGroupBox(ByVal g As GroupBox, Optional ByVal ParamColl As Collection = Nothing)
    Dim Ctrl

    For Each Ctrl In g.Controls
      Try
        If UCase(Mid(Ctrl.name, 1, 3)) = "TXT" Then Ctrl.text = ""
      Catch
      End Try
      Try
        If UCase(Mid(Ctrl.name, 1, 2)) = "DG" Then
          Ctrl.rows.clear()
        End If
      Catch
      End Try

    Next

  End Sub

#End Region

End Class
End Namespace
