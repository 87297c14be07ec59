' Implements the masked-text-box editing control that the date cells use, and the validation of
' typed dates. The grid hosts one instance and calls PrepareEditingControlForEdit, which hooks
' Cell_Validating on the grid's CellValidating event; the cell's InitializeEditingControl supplies
' the mask. On leaving a cell, Cell_Validating reads the owning DBNextDateCol's mode and range and
' cancels the move for failing text. Enter becomes Tab, and Alt + C fills in the minimum date
' while auto-validation is off.
Imports System.Windows.Forms

Namespace DGV
Public Class NewNextEditingControl
    Inherits MaskedTextBox
    Implements IDataGridViewEditingControl

    Public LKeyWorks As Boolean = True
    Public RKeyWorks As Boolean = True

    Public Sub ApplyCellStyleToEditingControl(
                                               ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
                                               Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor

    End Sub

    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' The form's AutoValidate before Alt + C switched it off, put back when focus has left.
    ''' </summary>
    Private AutoValidateBeforeAltC As AutoValidate?

    Property EditingControlDataGridView() As DataGridView _
           Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)

            dataGridViewControl = value

        End Set
    End Property

    ''' <summary>
    ''' Text, not a DateTime, is the formatted value in both directions; non-string values are
    ''' ignored and the text is kept.
    ''' </summary>
    Property EditingControlFormattedValue() As Object _
             Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal value As Object)

            If TypeOf (value) Is String Then
                Me.Text = CStr(value)
            End If

        End Set
    End Property

    Dim rowIndexNum As Integer
    Property EditingControlRowIndex() As Integer _
             Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)

            rowIndexNum = value

        End Set
    End Property

    Dim valueIsChanged As Boolean = False

    ''' <summary>
    ''' The grid sets and reads this flag; OnTextChanged notifies the grid directly instead.
    ''' </summary>
    Property EditingControlValueChanged() As Boolean _
             Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)

            valueIsChanged = value

        End Set
    End Property

    Public Function EditingControlWantsInputKey(
                                                 ByVal keyData As Keys,
                                                 ByVal dataGridViewWantsInputKey As Boolean) _
                                                 As Boolean Implements _
                                                    IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Let the masked text box handle the keys listed.
        Select Case keyData And Keys.KeyCode


            ' Returning True keeps these keys in the box for caret movement and deletion. Enter
            ' stays too, and Cell_KeyDown turns it into Tab. Every other key, such as Up, Down or
            ' Tab, goes to the grid, and modifier bits are masked off first, so Shift+Left counts
            ' as Left.
            Case Keys.Left 'Left, Right, Home, End, Delete, Num Decimal.
                Return True
            Case Keys.Right
                Return True
            Case Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp, Keys.Delete, Keys.Decimal, Keys.Enter, Keys.OemPeriod


                Return True


            Case Else
                Return False
        End Select

    End Function

    ReadOnly Property EditingPanelCursor() As Cursor _
             Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>
    ''' Returns the displayed text whatever the context, and the grid stores it as the cell's string
    ''' value.
    ''' </summary>
    Public Function GetEditingControlFormattedValue(
                                                     ByVal context As  _
                                                        DataGridViewDataErrorContexts) _
                                                        As Object _
                                                        Implements IDataGridViewEditingControl. _
                                                            GetEditingControlFormattedValue


        Return Me.Text
    End Function



    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
               Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' caret to beginning of masked textbox
        If MaskFull Then
            ' SendKeys queues the key, so Home is handled after the grid has finished showing the
            ' control.
            SendKeys.Send("{Home}")
        End If

        ' This runs for each edit of the reused control, so removing first keeps a single
        ' CellValidating subscription on the grid.
        RemoveHandler dataGridViewControl.CellValidating, AddressOf Cell_Validating
        AddHandler dataGridViewControl.CellValidating, AddressOf Cell_Validating

    End Sub

    ''' <summary>
    ''' Enter moves on as Tab, so it passes through the grid's cell validation like any other move.
    ''' </summary>
    Private Sub Cell_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If (e.KeyCode = Keys.Enter) Then
            SendKeys.Send("{TAB}")
        End If

        ' Alt + C fills the cell with the minimum date allowed
        If e.Alt And e.KeyCode = Keys.C Then
            ' Stops the form from validating on focus changes, so the filled-in date is not
            ' checked when focus leaves. Cell_LostFocus switches it back.
            If AutoValidateBeforeAltC Is Nothing Then AutoValidateBeforeAltC = dataGridViewControl.FindForm.AutoValidate
            dataGridViewControl.FindForm.AutoValidate = [AutoValidate].Disable
            ' Looks up the current cell's column and casts it; a column of another type throws
            ' here.
            Dim dataGridViewColumn As DBNextDateCol = CType(dataGridViewControl.Columns(dataGridViewControl.CurrentCell.ColumnIndex), DBNextDateCol)

            ' Reading zMinDate installs the column's culture before the implicit Date-to-String
            ' conversion. With ddMMyy and Hyphen, the default minimum becomes 01-04-53, which fits
            ' the mask 00-00-00.
            Me.Text = dataGridViewColumn.zMinDate

        End If
    End Sub

    Private Sub Cell_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' Clearing the saved value lets the next Alt + C record the setting afresh; while it is
        ' set, repeated Alt + C presses keep the first value instead of saving Disable.
        If AutoValidateBeforeAltC IsNot Nothing Then dataGridViewControl.FindForm.AutoValidate = AutoValidateBeforeAltC.Value : AutoValidateBeforeAltC = Nothing
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean _
               Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Changes made by code, such as Alt + C, calendar picks and formatted-value assignment, also
    ''' pass through here and mark the cell dirty.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>
    ''' Plain Return is an input key, so KeyDown receives it instead of the form treating it as a
    ''' dialog key; Shift+Return does not match, since keyData carries modifiers.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Return
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Private Sub Cell_Validating(ByVal sender As Object,
                                    ByVal e As DataGridViewCellValidatingEventArgs)
        ' A cell left without being edited keeps its value; this control holds another edit's text.
        If Not dataGridViewControl.IsCurrentCellInEditMode Then Return
        Try
            ' The handler stays on the grid for every cell, so when the edited cell's column is of
            ' another type, this cast throws and the empty Catch lets the move through.
            Dim dataGridViewColumn As DBNextDateCol = CType(dataGridViewControl.Columns(e.ColumnIndex), DBNextDateCol)
            Select Case (dataGridViewColumn.zValidationWith)
                Case DBNextDateCol.ValidateType.AlwaysValidate
                    ' this masked box enforces a contraint on both the length of mask 
                    ' as well as the allowed values for each character. 
                    'checking for minDate and MaxDate
                    If Me.MaskCompleted And IsDate(Me.Text) Then
                        ' A complete, parseable date outside zMinDate to zMaxDate cancels the
                        ' move, for example anything before the default minimum with ddMMyyyy.
                        If (Convert.ToDateTime(Me.Text) < dataGridViewColumn.zMinDate) Or (Convert.ToDateTime(Me.Text) > dataGridViewColumn.zMaxDate) Then
                            If dataGridViewColumn.zValidationMessage & "" <> "" Then
                                ' The box prints the range through the culture that the getters
                                ' install; zValidationMessage only switches it on.
                                MsgBox("Date must be within (" & dataGridViewColumn.zMinDate & " - " & dataGridViewColumn.zMaxDate & ")", MsgBoxStyle.Critical, dataGridViewColumn.zProjectName)
                            End If
                            e.Cancel = True

                        End If
                        Return

                    Else  ' Mask is not completed
                        ' Incomplete or unparseable text cancels without a message, so in this
                        ' mode a blank cell cannot be left while it is being edited.
                        e.Cancel = True
                    End If
                    Return

                Case DBNextDateCol.ValidateType.ValidateWhenNotEmptyDate
                    ' An incomplete mask, blank included, falls through without a cancel; only a
                    ' complete entry is checked against the range.
                    If Me.MaskCompleted Then
                        ' this masked box enforces a contraint on both the length of mask 
                        ' as well as the allowed values for each character. 
                        'checking for minDate and MaxDate
                        If IsDate(Me.Text) Then
                            If (Convert.ToDateTime(Me.Text) < dataGridViewColumn.zMinDate) Or (Convert.ToDateTime(Me.Text) > dataGridViewColumn.zMaxDate) Then
                                If dataGridViewColumn.zValidationMessage & "" <> "" Then
                                End If
                                e.Cancel = True

                            End If

                        Else   ' not a valid date
                            e.Cancel = True
                        End If
                        Return
                    End If

                Case DBNextDateCol.ValidateType.NeverValidate
                    ' Only complete text that differs from the blank layout is examined.
                    ' Unparseable or not-full text is replaced by zMinDate in zSayFormat and the
                    ' move is cancelled, so the substituted date shows before the user leaves.
                    If Me.MaskCompleted Then
                        Dim EmptyMask As String = ""
                        Select Case (dataGridViewColumn.zMaskSeparator)
                            Case DBNextDateCol.eMaskSeparator.Dot
                                EmptyMask = "  .  ."

                            Case DBNextDateCol.eMaskSeparator.Hyphen
                                EmptyMask = "  -  -"
                            Case DBNextDateCol.eMaskSeparator.Slash

                                EmptyMask = "  /  /"
                        End Select
                        If Me.Text <> EmptyMask Then
                            If Not IsDate(Me.Text) Then

                                e.Cancel = True
                                Me.Text = Format(dataGridViewColumn.zMinDate, dataGridViewColumn.zSayFormat)
                            End If
                            If Not Me.MaskFull Then
                                e.Cancel = True
                                Me.Text = Format(dataGridViewColumn.zMinDate, dataGridViewColumn.zSayFormat)
                            End If
                        End If

                    End If
            End Select

        Catch ex As Exception
        End Try

    End Sub
End Class
End Namespace
