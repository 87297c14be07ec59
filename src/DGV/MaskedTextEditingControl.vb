' Hosts a MaskedTextBox in the grid as the editor for MaskedTextCell, implementing
' IDataGridViewEditingControl. The grid sets its row index and owning grid, and reads and writes
' its Text as the formatted value. It learns of edits through OnTextChanged, which marks the
' control changed and the current cell dirty. Enter is claimed as an input key and then turned
' into a Tab, so the grid moves to the next cell. LKeyWorks and RKeyWorks are set per column by
' MaskedTextCell; nothing in this class reads them.
Imports System.Windows.Forms
Imports System.Drawing

Namespace DGV

    Class MaskedTextEditingControl
        Inherits MaskedTextBox
        Implements IDataGridViewEditingControl

        Public LKeyWorks As Boolean = True
        Public RKeyWorks As Boolean = True

        Public Sub New()
            MyBase.New()
        End Sub

#Region "IDataGridViewEditingControl Properties"

        ''' <summary>
        ''' The formatted value is the control's Text. A non-String assignment is ignored and leaves
        ''' the text unchanged.
        ''' </summary>
        Property EditingControlFormattedValue() As Object _
            Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    Me.Text = CStr(value)
                End If
            End Set
        End Property

        Public Function GetEditingControlFormattedValue( _
            ByVal context As DataGridViewDataErrorContexts) As Object _
            Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function

        ''' <summary>
        ''' Copies font and colours from the cell style and maps its alignment to a horizontal one.
        ''' NotSet, like the three right alignments, becomes Right.
        ''' </summary>
        Public Sub ApplyCellStyleToEditingControl( _
            ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
            Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
            Me.ForeColor = dataGridViewCellStyle.ForeColor
            Me.BackColor = dataGridViewCellStyle.BackColor

            Select Case dataGridViewCellStyle.Alignment
                Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                    Me.TextAlign = HorizontalAlignment.Center
                Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                    Me.TextAlign = HorizontalAlignment.Left
                Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.NotSet
                    Me.TextAlign = HorizontalAlignment.Right
            End Select

        End Sub

        Property EditingControlRowIndex() As Integer _
            Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return rowIndexNum
            End Get
            Set(ByVal value As Integer)
                rowIndexNum = value
            End Set
        End Property

        ''' <summary>
        ''' Escape, Up and Down go back to the grid so it can cancel or change rows. Every other
        ''' key, including Left and Right, stays in the masked box. The comparison uses the whole
        ''' key value, so a modified key such as Shift+Up matches no case and stays with the box.
        ''' </summary>
        Public Function EditingControlWantsInputKey( _
            ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) _
            As Boolean Implements _
            IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case key
                Case Keys.Escape, Keys.Up, Keys.Down
                    Return False
                Case Else
                    Return True
            End Select

        End Function

        Public Sub PrepareEditingControlForEdit( _
            ByVal selectAll As Boolean) Implements _
            IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' No preparation required.
        End Sub

        ''' <summary>
        ''' Returning False means the grid does not move or resize the editor when its value
        ''' changes.
        ''' </summary>
        ReadOnly Property RepositionEditingControlOnValueChange() _
            As Boolean Implements _
            IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Property EditingControlDataGridView() As DataGridView Implements _
            IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return dataGridViewControl
            End Get
            Set(ByVal value As DataGridView)
                dataGridViewControl = value
            End Set
        End Property

        Property EditingControlValueChanged() As Boolean Implements _
            IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return valueIsChanged
            End Get
            Set(ByVal value As Boolean)
                valueIsChanged = value
            End Set
        End Property

        ReadOnly Property EditingPanelCursor() As Cursor Implements _
            IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

#End Region

#Region "IDataGridViewEditingControl Properties"

        ''' <summary>
        ''' Backing fields for the interface properties. The grid assigns dataGridViewControl and
        ''' rowIndexNum when it hosts the control.
        ''' </summary>
        Private dataGridViewControl As DataGridView
        Private valueIsChanged As Boolean = False
        Private rowIndexNum As Integer

        ''' <summary>
        ''' Any text change, typed or set in code, flags the edit and tells the grid the cell is
        ''' dirty, so the new text is pushed back to the cell on commit.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
            ' Notify the DataGridView that the contents of the cell have changed.
            valueIsChanged = True
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnTextChanged(eventargs)
        End Sub

#End Region

        ''' <summary>
        ''' Enter becomes a Tab, so the grid advances to the next cell rather than the next row.
        ''' </summary>
        Private Sub Cell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
            End If
        End Sub

        ''' <summary>
        ''' Without claiming Enter here, the form would take it as a dialog key before KeyDown, and
        ''' the Tab would never be sent.
        ''' </summary>
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter
                    Return True
                Case Else
                    Return MyBase.IsInputKey(keyData)
            End Select
        End Function

    End Class

End Namespace
