Imports System.Windows.Forms
Namespace DGV
    ''' <summary>
    ''' The cell of ComboCol: edited by a combo box filled with the column's Items, limited to
    ''' MaxInputLength, that starts at DefaultSelectedIndex when the cell is blank and commits the
    ''' typed text.
    ''' </summary>
    Public Class ComboCell
        Inherits DataGridViewTextBoxCell

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
            ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim col As ComboCol = CType(OwningColumn, ComboCol)
            Dim ctl As ComboEditingControl = CType(DataGridView.EditingControl, ComboEditingControl)
            ' The grid reuses one editing control for every cell it edits, so the previous cell's
            ' list is cleared before this column's Items are added.
            ctl.Items.Clear()
            For Each item As String In col.Items
                ctl.Items.Add(item)
            Next
            ctl.MaxLength = col.MaxInputLength
            ' Me.Value & "" reads a Nothing value as "". DefaultSelectedIndex is used only when it
            ' lies in 0 to Items.Count - 1: with three items an index of 3 falls through and the
            ' box shows "". Setting SelectedIndex also changes Text, so OnTextChanged marks the
            ' control as changed.
            If Me.Value & "" = "" AndAlso col.DefaultSelectedIndex >= 0 AndAlso col.DefaultSelectedIndex < ctl.Items.Count Then
                ctl.SelectedIndex = col.DefaultSelectedIndex
            Else
                ' Because the box uses DropDown style, a stored value that is not in the list
                ' still shows as typed text.
                ctl.Text = Me.Value & ""
            End If
        End Sub

        ''' <summary>
        ''' The grid creates or reuses an editor of this type when a cell of this column enters edit
        ''' mode.
        ''' </summary>
        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(ComboEditingControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ValueType() As Type
            Get
                Return GetType(String)
            End Get
        End Property

        ''' <summary>
        ''' A new row starts as "", so its first edit opens at DefaultSelectedIndex.
        ''' </summary>
        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return ""
            End Get
        End Property

        Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
            ' The base OnEnter is not called. SkipCell decides from TabStop and the last key
            ' whether focus moves straight on.
            SkipCell(Me, throughMouseClick, CType(OwningColumn, ComboCol).TabStop)
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down combo box that serves as the grid's editor, and whose Text is both the shown and
    ''' the committed value.
    ''' </summary>
    Class ComboEditingControl : Inherits ComboBox : Implements IDataGridViewEditingControl
        Private dataGridViewControl As DataGridView
        Private valueIsChanged As Boolean = False
        Private rowIndexNum As Integer

        Sub New()
            Me.DropDownStyle = ComboBoxStyle.DropDown
        End Sub

        ''' <summary>
        ''' Values that are not strings are ignored on set and leave the text unchanged.
        ''' </summary>
        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    Me.Text = CStr(value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The context is ignored, so the same text is returned for commit, display and error
        ''' handling.
        ''' </summary>
        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Me.Text
        End Function

        ''' <summary>
        ''' Only the font and colours are taken from the style, and alignment is left as it is.
        ''' </summary>
        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
            Me.ForeColor = dataGridViewCellStyle.ForeColor
            Me.BackColor = dataGridViewCellStyle.BackColor
        End Sub

        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return rowIndexNum
            End Get
            Set(ByVal value As Integer)
                rowIndexNum = value
            End Set
        End Property

        ''' <summary>
        ''' Up and Down move in the list while it is dropped down; otherwise they and Escape go back
        ''' to the grid.
        ''' </summary>
        Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' While the list is closed, Up and Down go to the grid to change rows. Escape goes to
            ' the grid to cancel the edit. The box keeps every other key, Enter included.
            Select Case key
                Case Keys.Up, Keys.Down
                    Return Me.DroppedDown
                Case Keys.Escape
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Nothing is done here, so selectAll has no effect and any text is left unselected.
        ''' </summary>
        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                ' The editor is never moved or resized when its text changes.
                Return False
            End Get
        End Property

        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return dataGridViewControl
            End Get
            Set(ByVal value As DataGridView)
                dataGridViewControl = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return valueIsChanged
            End Get
            Set(ByVal value As Boolean)
                valueIsChanged = value
            End Set
        End Property

        ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

        Private Sub Cell_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If e.KeyCode = Keys.Enter Then
                ' SendKeys goes to the focused window, so Enter moves on like Tab. This works only
                ' because IsInputKey lets Enter reach KeyDown.
                SendKeys.Send("{TAB}")
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
            ' Typed text and a pick from the list both mark the cell dirty, so the grid commits them.
            valueIsChanged = True
            ' The check keeps a text change made while no grid is attached from throwing.
            If Me.EditingControlDataGridView IsNot Nothing Then Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnTextChanged(eventargs)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Enter counts as an input key so that the KeyDown handler sees it before the grid or
            ' form acts on it.
            If keyData = Keys.Enter Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function
    End Class
End Namespace
