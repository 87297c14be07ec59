' Provides a text cell whose editor is a MaskedTextEditingControl. On each edit it copies the
' mask, prompt, password character and length limit from its MaskedTextCol onto the grid's editing
' control, then loads its own value into it. On keyboard entry into a column whose TabStop is
' False, it resends Tab or Shift+Tab so focus passes over the cell. The direction follows the last
' key its form recorded.
Imports System.Windows.Forms

Namespace DGV

    Public Class MaskedTextCell
        Inherits DataGridViewTextBoxCell

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
            ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As _
            DataGridViewCellStyle)
            ' Set the value of the editing control to the current cell value.
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, _
                dataGridViewCellStyle)
            ' Both casts throw InvalidCastException if the cell sits in another column type or the
            ' grid's editor is not a MaskedTextEditingControl.
            Dim col As MaskedTextCol = CType(OwningColumn, MaskedTextCol)
            Dim ctl As MaskedTextEditingControl = _
                CType(DataGridView.EditingControl, MaskedTextEditingControl)
            ctl.MaxLength = col.MaxInputLength
            ctl.PasswordChar = col.PasswordChar
            ctl.Mask = col.zMask
            ctl.PromptChar = col.zPromptChar
            ' The text goes in after this column's mask, not through the mask of the column
            ' edited before. Appending "" turns a Nothing value into empty text.
            ctl.Text = Me.Value & ""

            ' Sets edge flags on the editor: RKeyWorks is False only in the last column, and
            ' LKeyWorks is False only in the first.
            If Me.OwningColumn.Index = Me.OwningColumn.DataGridView.Columns.Count - 1 Then
                ctl.RKeyWorks = False
            Else
                ctl.RKeyWorks = True
            End If

            If Me.OwningColumn.Index = 0 Then
                ctl.LKeyWorks = False
            Else
                ctl.LKeyWorks = True
            End If
        End Sub

        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(MaskedTextEditingControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ValueType() As Type
            Get
                Return GetType(String)
            End Get
        End Property

        ''' <summary>
        ''' New rows start with empty text rather than Nothing.
        ''' </summary>
        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return ""
            End Get
        End Property

        Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, _
             ByVal throughMouseClick As Boolean)
            Dim col As MaskedTextCol = CType(OwningColumn, MaskedTextCol)
            MyBase.OnLeave(rowIndex, throughMouseClick)
        End Sub

        ''' <summary>
        ''' Acts only on keyboard entry into a column with TabStop off. The form is read late-bound
        ''' through LastKeyEvent. If the form lacks that member or it is Nothing, the exception is
        ''' swallowed and the cell is simply entered. Shift+Tab and Left step backward; Tab, Right
        ''' and Enter step forward.
        ''' </summary>
        Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
            Try
                Dim col As MaskedTextCol = CType(OwningColumn, MaskedTextCol)
                Dim LastF As Object = col.DataGridView.FindForm()
                If Not throughMouseClick And Not col.TabStop Then
                    Dim LastKey As Object = LastF.LastKeyEvent.KeyCode
                    If LastKey = Keys.Tab Then
                        If LastF.LastKeyEvent.Shift Then
                            SendKeys.Send("+{TAB}")
                        Else
                            SendKeys.Send("{TAB}")
                        End If
                    ElseIf LastKey = Keys.Left Then
                        SendKeys.Send("+{TAB}")
                    ElseIf LastKey = Keys.Right Or LastKey = Keys.Enter Then
                        SendKeys.Send("{TAB}")
                    End If
                End If
            Catch
            End Try

        End Sub

    End Class

End Namespace
