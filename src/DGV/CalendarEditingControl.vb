' Provides the date picker that a DataGridView hosts while a calendar cell is being edited,
' implementing the grid's editing-control contract on top of DateTimePicker. The grid hands it the
' cell style, the row index and the owning grid through the interface members, then reads the
' edited value back as a short date string. Each value change sets the changed flag and marks the
' grid's current cell dirty, so EditingControlDataGridView must be assigned before the picker's
' value changes. Enter is claimed as an input key and turned into a Tab.
Imports System.Drawing
Imports System.Windows.Forms
Namespace DGV
    ''' <summary>
    ''' The editing control when CalendarCell is in edit mode
    ''' </summary>
    Class CalendarEditingControl
        Inherits DateTimePicker
        Implements IDataGridViewEditingControl


        Private dataGridViewControl As DataGridView
        Private valueIsChanged As Boolean
        Private rowIndexNum As Integer

        Sub New()
            Me.ValueIsChanged = False
            ' Short format keeps the shown text in line with the ToShortDateString values returned
            ' to the grid.
            Me.Format = DateTimePickerFormat.[Short]
        End Sub

        Public Property EditingControlFormattedValue() As Object _
            Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Me.Value.ToShortDateString
            End Get
            Set(ByVal value As Object)
                ' Values that are not strings are ignored. DateTime.Parse reads the text using the
                ' current culture and throws FormatException on text it cannot read.
                If TypeOf value Is String Then
                    Me.Value = DateTime.Parse(CStr(value))
                End If
            End Set
        End Property

        Public Function GetEditingControlFormattedValue(ByVal context As _
            DataGridViewDataErrorContexts) As Object _
            Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Me.Value.ToShortDateString()
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle _
        As DataGridViewCellStyle) Implements _
        IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
            Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
            Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
        End Sub
        Public Property EditingControlRowIndex() As Integer _
            Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return rowIndexNum
            End Get
            Set(ByVal value As Integer)
                rowIndexNum = value
            End Set
        End Property
        Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal _
            dataGridViewWantsInputKey As Boolean) As Boolean Implements _
                    IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Let the DateTimePicker handle the keys listed. '
            Select Case key And Keys.KeyCode
                ' Masking with KeyCode drops Shift, Ctrl and Alt, so Shift+Left is kept here as
                ' well. Any other key returns False and is left to the grid, whatever
                ' dataGridViewWantsInputKey says.
                Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, _
                Keys.Home, Keys.[End], Keys.PageDown, Keys.PageUp, Keys.Return
                    Return True
                Case Else
                    Return False
            End Select
        End Function
        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
            Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' No preparation needs to be done. '
        End Sub
        Public ReadOnly Property RepositionEditingControlOnValueChange() _
            As Boolean Implements _
                IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                ' False tells the grid not to lay the editing control out again when the date
                ' changes.
                Return False
            End Get
        End Property
        Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return dataGridViewControl
            End Get
            Set(ByVal value As DataGridView)
                dataGridViewControl = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements _
            IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return valueIsChanged
            End Get
            Set(ByVal value As Boolean)
                valueIsChanged = value
            End Set
        End Property
        Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property
        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            ' Notify the DataGridView that the contents of the cell '
            ' have changed. '
            ValueIsChanged = True
            ' Throws if the grid reference has not been set yet. Marking the cell dirty lets the
            ' grid commit the new date when the cell is left.
            Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(eventargs)
        End Sub
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As _
        Boolean
            ' Let the DateTimePicker handle the RETURN key'
            Select Case keyData
                ' Compares the whole keyData, so only a plain Return with no modifiers is claimed.
                ' Claiming it lets the KeyDown handler below receive Enter.
                Case Keys.Return
                    Return True
                Case Else
                    Return MyBase.IsInputKey(keyData)
            End Select
        End Function

        Private Sub Cell_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.Enter Then
                ' Keys.Enter and Keys.Return share one value. Enter is therefore sent on as a Tab
                ' keystroke, which moves on the way Tab does.
                SendKeys.Send("{TAB}")
            End If
        End Sub

    End Class
End Namespace
