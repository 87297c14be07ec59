' Provides a text cell edited through NumEditingControl that keeps its value as a fixed-decimal
' string. InitializeEditingControl copies the NumCol settings onto the editor and loads the value
' reformatted. OnLeave reformats the committed value, clamps it to the column's range and blanks a
' zero when SuppressZero is set. OnEnter skips columns with TabStop off on keyboard entry, the
' same way MaskedTextCell does.
Imports System.Windows.Forms

Namespace DGV

    Public Class NumCell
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
            ' Both casts throw if the column is not a NumCol or the editor is not a
            ' NumEditingControl.
            Dim col As NumCol = CType(OwningColumn, NumCol)
            Dim ctl As NumEditingControl = _
                CType(DataGridView.EditingControl, NumEditingControl)
            ctl.AllowNegativeNumber = col.AllowNegative
            ctl.SuppressZero = col.SuppressZero
            ctl.DecimalPlaces = col.DecimalPlace
            ctl.CalculatorRequired = col.CalculatorRequired
            ctl.MaxLength = col.MaximumLength
            ctl.MinimumValue = col.MinimumValue
            ctl.MaximumValue = col.MaximumValue

            ' Builds a format pattern as long as MaxLength. With MaxLength 12 and two decimal
            ' places it is eight "#", then "0.", then "00", so "1234.5" shows as "1234.50". With
            ' no decimals it is eleven "#" and a "0". MaxLength must be at least DecimalPlaces +
            ' 2, or at least 1 with no decimals, or StrDup gets a negative count and throws.
            Dim Fmt = StrDup(ctl.MaxLength - 1, "#") & "0"
            If ctl.DecimalPlaces > 0 Then
                Fmt = StrDup(ctl.MaxLength - (ctl.DecimalPlaces + 2), "#") & "0." & StrDup(ctl.DecimalPlaces, "0")
            End If
            ' Val reads only the leading number of the text, so Nothing or non-numeric text loads
            ' as zero. Invariant culture keeps "." as the decimal separator.
            ctl.Text = Val(Me.Value & "").ToString(Fmt, Globalization.CultureInfo.InvariantCulture)
        End Sub

        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(NumEditingControl)
            End Get
        End Property

        Public Overrides ReadOnly Property ValueType() As Type
            Get
                Return GetType(String)
            End Get
        End Property

        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return ""
            End Get
        End Property

        Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, _
             ByVal throughMouseClick As Boolean)

            ' Uses the same pattern as InitializeEditingControl, built from the column, so the
            ' stored value matches what the editor showed.
            Dim col As NumCol = CType(OwningColumn, NumCol)
            Dim Fmt = StrDup(col.MaximumLength - 1, "#") & "0"
            If col.DecimalPlace > 0 Then
                Fmt = StrDup(col.MaximumLength - (col.DecimalPlace + 2), "#") & "0." & StrDup(col.DecimalPlace, "0")
            End If

            Value = Val(Value & "").ToString(Fmt, Globalization.CultureInfo.InvariantCulture)

            ' Clamping follows formatting. With DecimalPlace 2, MaximumValue 100 and input "150",
            ' the value becomes "150.00" and then "100.00". The minimum check runs last.
            If Val(Value & "") > col.MaximumValue Then Value = col.MaximumValue.ToString(Fmt, Globalization.CultureInfo.InvariantCulture)
            If Val(Value & "") < col.MinimumValue Then Value = col.MinimumValue.ToString(Fmt, Globalization.CultureInfo.InvariantCulture)
            ' With SuppressZero set, a zero result, whether typed or produced by clamping, is
            ' stored as empty text.
            If col.SuppressZero = True And Val(Value & "") = 0 Then
                Value = ""
            End If

            MyBase.OnLeave(rowIndex, throughMouseClick)
        End Sub

        ''' <summary>
        ''' Acts only on keyboard entry into a column with TabStop off. The last key comes
        ''' late-bound from the form's LastKeyEvent, and any failure there is swallowed. Tab or
        ''' Enter with Shift sends Shift+Tab, and without Shift sends Tab; Left steps back and Right
        ''' steps forward.
        ''' </summary>
        Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
            Try
                Dim col As NumCol = CType(OwningColumn, NumCol)
                Dim LastF As Object = col.DataGridView.FindForm()
                If Not throughMouseClick And Not col.TabStop Then
                    Dim LastKey As Object = LastF.LastKeyEvent.KeyCode
                    If LastKey = Keys.Tab Or LastKey = Keys.Enter Then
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
