' Numeric entry box built on WaterTextBox. KeyPress screens each key against the sign,
' decimal-place and maximum-value rules. Enter and Leave reformat Text with a pattern built from
' MaxLength and DecimalPlaces. TextChanged either types the decimal point automatically while the
' user edits or reformats text set from code. The Typing flag, set on Enter and cleared on Leave,
' picks that branch, and mKpressDelBack, set in KeyDown, turns off the automatic point after
' Delete or Backspace. Focus events tint an optional caption label, and F4 opens a calculator
' dialog.
Imports System.Windows.Forms

Namespace FormControls
Public Class NumericTextObject
    Inherits WaterTextBox

    Dim DecP As Integer = 0
    Dim AllowNegative As Boolean = False
    Dim Suppress0 As Boolean = False
    Dim Typing As Boolean = False
    Dim CalculatorRequiredX As Boolean = True
    Dim MinValX As Double = 0
    Dim MaxValX As Double = 0
    Dim strLen As Integer = 0
    Dim mKpressDelBack As Boolean = False
    ''' <summary>
    ''' Starts as an empty, unattached label, so the focus colouring does nothing until a label with
    ''' text is assigned.
    ''' </summary>
    Dim LabelNameX As New Label
    Dim OldLabelFontColor As Drawing.Color

    Public Property LabelNameForColourChange() As Label
        Get
            Return LabelNameX
        End Get
        Set(ByVal Value As Label)
            LabelNameX = Value
        End Set
    End Property
    Private Sub NumericTextObject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                                             Handles MyBase.GotFocus

        ' The label's colour is saved before tinting so LostFocus can restore it; a label without
        ' text is left alone by both events.
        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            OldLabelFontColor = LabelNameX.ForeColor
            LabelNameX.ForeColor = Drawing.Color.Blue
        End If

    End Sub

    Private Sub NumericTextObject_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                                        Handles MyBase.LostFocus

        If Not String.IsNullOrEmpty(LabelNameX.Text) Then
            LabelNameX.ForeColor = OldLabelFontColor
        End If

    End Sub

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        WaterTextNeeded = False
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        Try
            ' Any exception from setting the alignment is swallowed so it does not escape handle
            ' creation.
            Me.TextAlign = HorizontalAlignment.Right
        Catch
        End Try
    End Sub

    Public Property MinimumValue() As Double
        Get
            Return MinValX
        End Get
        Set(ByVal Value As Double)
            ' Setting the minimum above the maximum raises the maximum to match, keeping Min no
            ' greater than Max; e.g. Max 100, set Min 150 gives both 150. The nested set stops
            ' after one step because its condition is then false.
            MinValX = Value
            If MaximumValue < Value Then
                MaximumValue = Value
            End If
        End Set
    End Property

    Public Property MaximumValue() As Double
        Get
            Return MaxValX
        End Get
        Set(ByVal Value As Double)
            MaxValX = Value
            ' Mirror of MinimumValue: a lower maximum drags the minimum down with it.
            If MinimumValue > Value Then
                MinimumValue = Value
            End If
        End Set
    End Property

    Public Property DecimalPlaces() As Integer
        Get
            Return DecP
        End Get
        Set(ByVal Value As Integer)
            ' Negative counts clamp to 0, which means whole numbers only.
            DecP = IIf(Value > 0, Value, 0)
        End Set
    End Property
    Public Property AllowNegativeNumber() As Boolean
        Get
            Return AllowNegative
        End Get
        Set(ByVal Value As Boolean)
            AllowNegative = Value
        End Set
    End Property
    Public Property SuppressZero() As Boolean
        Get
            Return Suppress0
        End Get
        Set(ByVal Value As Boolean)
            Suppress0 = Value
        End Set
    End Property
    Public Property CalculatorRequired() As Boolean
        Get
            Return CalculatorRequiredX
        End Get
        Set(ByVal Value As Boolean)
            CalculatorRequiredX = Value
        End Set
    End Property

    Private ReadOnly Property TextFormatx() As String
        Get
            ' The pattern is MaxLength characters wide: MaxLength 10 with DecP 2 gives six # then
            ' 0.00, and DecP 0 gives nine # then 0. The fixed 0 keeps a leading zero, as in 0.50.
            TextFormatx = StrDup(MaxLength - 1, "#") & "0"
            If DecP > 0 Then TextFormatx = StrDup(MaxLength - (DecP + 2), "#") & "0." & _
                                StrDup(DecP, "0")
        End Get
    End Property
    Function InWord(Optional ByVal PC As NextUtil.PrintCurrency = NextUtil.PrintCurrency.Rs) As String
        Dim NextUtilX = New NextUtil
        ' Val reads only the leading numeric part of Text, so an empty box passes 0.
        InWord = NextUtilX.Numeric2Word(Val(Text), PC)
    End Function

    Private Sub NumText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' With negatives off, typing in front of an existing minus sign is refused.
        If AllowNegative = False And SelectionStart = 0 And Text.StartsWith("-") Then
            e.Handled = True : Exit Sub
        End If
        Dim ValStr As String = Text
        ' When the box is at MaxLength, the key is checked as if it were the whole new value.
        If Text.Trim.Length = MaxLength Then
            ValStr = e.KeyChar
        Else
            ' A selection is replaced by the key, so its text does not count.
            ValStr = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, e.KeyChar)
        End If
        ' Rejects any key whose resulting value would exceed MaximumValue; e.g. Max 100, text 10,
        ' caret at end, typing 5 gives 105 and is refused.
        If MaxValX < Val(ValStr & "") Then
            e.Handled = True : Exit Sub
        End If
        Select Case e.KeyChar
            Case "0" To "9"
                ' A digit after the point is refused once the fraction already has DecP digits,
                ' e.g. DecP 2, text 12.50, caret at the end; digits before the point, or typed
                ' over the whole selected text, pass.
                If Text.Contains(".") And SelectionLength <> TextLength Then

                    e.Handled = (SelectionStart > Text.IndexOf(".") And Text.Split(".")(1).Length = DecP)
                End If
            Case "-"
                ' A minus is allowed only as the first character and only when negatives are on.
                e.Handled = (SelectionStart <> 0 Or AllowNegative = False)
            Case "."
                ' With the whole text selected, the point replaces it and is accepted; otherwise
                ' it is refused when decimals are off, a point already exists, or more than DecP
                ' characters would follow it.
                If SelectionLength = TextLength And DecP > 0 Then Exit Sub
                e.Handled = (DecP = 0 Or Text.Contains(".") Or Text.Length - SelectionStart > DecP)

            ' Backspace passes untouched; every other key, letters included, is swallowed.
            Case Chr(Keys.Back)
            Case Else
                e.Handled = True
        End Select
    End Sub
    Private Sub NumText_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        strLen = Text.Length
    End Sub
    Private Sub NumText_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Typing = False
        ' Typing is cleared first so the TextChanged raised by this assignment takes the reformat
        ' branch.
        Text = Format(Val(Text), TextFormatx)
        ' With SuppressZero, a zero value is shown as blank rather than as a formatted zero.
        If SuppressZero And Val(Text & "") = 0 Then Text = ""
    End Sub
    Private Sub NumText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Typing is set before the reformat so TextChanged does not reformat again while the user
        ' edits.
        Typing = True
        Text = Format(Val(Text), TextFormatx)
    End Sub
    Private Sub NumText_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        If Typing Then
            If DecP > 0 And mKpressDelBack = False Then
                ' Fires when the integer part is full: MaxLength 10 with DecP 2 triggers at 7
                ' characters, sending a point and End so typing continues in the fraction.
                If Len(Text.Trim) = MaxLength - (DecP + 1) Then
                    System.Windows.Forms.SendKeys.Send("{.}")
                    System.Windows.Forms.SendKeys.Send("{End}")
                End If
            End If
        ElseIf Not (SuppressZero And Text = "") Then
            ' A zero blanked by SuppressZero stays blank.
            Text = Format(Val(Text), TextFormatx)
        End If

        ' The Delete/Backspace flag covers only the one change that key caused.
        mKpressDelBack = False
    End Sub
   

    Private Sub NumText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F4
                If CalculatorRequired Then
                    If Not Me.ReadOnly Then
                        Dim frmOnLineCalculator = New OnLineCalculator2
                        frmOnLineCalculator.ShowDialog()
                        ' The calculator's value replaces Text only when CancelCalculation is
                        ' False; F4 does nothing on a read-only box or when CalculatorRequired is
                        ' False.
                        If CancelCalculation = False Then
                            Text = CalculatorValue
                        End If

                    End If
                End If
            Case Keys.Delete, Keys.Back
                ' KeyDown runs before the key's TextChanged, so the flag is set when
                ' NumText_Changed checks it.
                mKpressDelBack = True

        End Select
    End Sub

End Class
End Namespace
