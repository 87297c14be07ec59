Imports System.Windows.Forms
Namespace DGV
    ''' <summary>
    ''' The cell of CalendarColumn: holds a date, shows it in the short date format and is edited
    ''' by CalendarEditingControl.
    ''' </summary>
    Public Class CalendarCell
        Inherits DataGridViewTextBoxCell

        Public Sub New()
            Me.Style.Format = "d"
        End Sub

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
            ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim ctl As CalendarEditingControl = CType(DataGridView.EditingControl, CalendarEditingControl)
            ' A blank cell starts the picker on today's date.
            If Me.Value Is Nothing OrElse IsDBNull(Me.Value) Then
                ctl.Value = CType(Me.DefaultNewRowValue, DateTime)
            Else
                ctl.Value = CType(Me.Value, DateTime)
            End If
        End Sub

        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(CalendarEditingControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ValueType() As Type
            Get
                Return GetType(DateTime)
            End Get
        End Property

        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return DateTime.Today
            End Get
        End Property

        Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
            SkipCell(Me, throughMouseClick, CType(OwningColumn, CalendarColumn).TabStop)
        End Sub
    End Class

    Module CellSkip
        ''' <summary>
        ''' Entered by keyboard in a column whose TabStop is off, the cell sends the key on in the
        ''' direction of travel, as TextCell does. The form is late-bound and must expose
        ''' LastKeyEvent; without it the cell is entered normally.
        ''' </summary>
        Sub SkipCell(ByVal cell As DataGridViewCell, ByVal throughMouseClick As Boolean, ByVal tabStop As Boolean)
            If throughMouseClick Or tabStop Then Exit Sub
            Try
                Dim frm As Object = cell.DataGridView.FindForm
                Dim KeyCode As Keys = frm.LastKeyEvent.KeyCode
                If KeyCode = Keys.Left OrElse ((KeyCode = Keys.Tab OrElse KeyCode = Keys.Enter) AndAlso frm.LastKeyEvent.Shift) Then
                    SendKeys.Send("+{TAB}")
                ElseIf KeyCode = Keys.Tab OrElse KeyCode = Keys.Enter OrElse KeyCode = Keys.Right Then
                    SendKeys.Send("{TAB}")
                End If
            Catch
            End Try
        End Sub
    End Module
End Namespace
