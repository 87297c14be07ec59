' Provides the numeric editor the grid hosts for NumCell, built on FormControls.NumericTextObject
' and implementing IDataGridViewEditingControl. The grid reads its Text as the formatted value,
' and every text change marks the control changed and the current cell dirty. Enter is claimed as
' an input key and turned into a Tab. On leaving, a lone "." or "-" is replaced by "0".
Imports System.Windows.Forms
Imports System.Drawing

Namespace DGV

    Class NumEditingControl
        Inherits FormControls.NumericTextObject
        Implements IDataGridViewEditingControl

        Public Sub New()
            MyBase.New()
        End Sub

#Region "IDataGridViewEditingControl Properties"

        ''' <summary>
        ''' A String assigned here passes through Val and is stored as the resulting number's text.
        ''' Trailing zeros, as in "12.50", are dropped, and non-numeric text gives zero. Values of
        ''' other types are ignored.
        ''' </summary>
        Property EditingControlFormattedValue() As Object _
            Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    Me.Text = Val(value)
                End If
            End Set
        End Property

        Public Function GetEditingControlFormattedValue( _
            ByVal context As DataGridViewDataErrorContexts) As Object _
            Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function

        ''' <summary>
        ''' Any alignment other than the three centre and three left ones, NotSet included, becomes
        ''' Right.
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
                Case Else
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
        ''' Modifier bits are masked off first, so Shift+Left counts as Left. Only Left, Right,
        ''' Home, End, Page Up, Page Down, Delete, the two decimal-point keys and Enter stay with
        ''' the editor. For any other key this returns False, which lets the grid handle the key
        ''' when it wants it.
        ''' </summary>
        Public Function EditingControlWantsInputKey( _
            ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) _
            As Boolean Implements _
            IDataGridViewEditingControl.EditingControlWantsInputKey

            Select Case key And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Next, _
                    Keys.Prior, Keys.Delete, Keys.Decimal, Keys.Enter, Keys.OemPeriod
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Sub PrepareEditingControlForEdit( _
            ByVal selectAll As Boolean) Implements _
            IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' No preparation required.
        End Sub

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

        ''' <summary>
        ''' Enter, which IsInputKey lets through, is converted to a Tab so the grid moves to the
        ''' next cell.
        ''' </summary>
        Private Sub Cell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send("{TAB}")
            End If
        End Sub

#End Region

#Region "IDataGridViewEditingControl Properties"

        ''' <summary>
        ''' Backing fields for the interface members. The grid fills dataGridViewControl and
        ''' rowIndexNum when it hosts this control.
        ''' </summary>
        Private dataGridViewControl As DataGridView
        Private valueIsChanged As Boolean = False
        Private rowIndexNum As Integer

        ''' <summary>
        ''' Marks the edit and flags the grid's current cell dirty on every change of Text, typed or
        ''' assigned, so the grid commits the value when the cell is left.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
            ' Notify the DataGridView that the contents of the cell have changed.
            valueIsChanged = True
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnTextChanged(eventargs)
        End Sub

#End Region

        ''' <summary>
        ''' A lone decimal point or minus sign becomes "0" before the base leave logic runs, so an
        ''' edit never ends on a bare sign.
        ''' </summary>
        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
            If Me.Text = "." Or Me.Text = "-" Then
                Me.Text = "0"
            End If
            MyBase.OnLeave(e)
        End Sub

        ''' <summary>
        ''' Claiming Enter as an input key keeps the form from treating it as a dialog key, so
        ''' Cell_KeyDown receives it.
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
