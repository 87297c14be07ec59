''' <summary>
''' Implements a keyboard-and-button calculator form that hands its final value to CalCommonModule.
''' One click handler serves every button: digits edit the Display text, unary keys change it in
''' place, and binary operators fold the Display value into MemoryValue using the pending
''' UserOperator, so a chain like 12 + 3 * 2 = is evaluated left to right. The key handlers turn
''' keystrokes into PerformClick calls on the same buttons. Load must run first, since it resets
''' state and fills the button collection that the click handler uses to keep only the last pressed
''' button checked, which Enter then reads to decide between computing and closing.
''' </summary>
Public Class OnLineCalculator2

#Region " Declarations "

    ''' <summary>
    ''' Pending binary operator, taken from the first character of the operator button's text; it is
    ''' "+" after a reset, so the first operator press adds the entry to zero.
    ''' </summary>
    Private UserOperator As Char
    ''' <summary>
    ''' Left operand and running total between operator presses, shown with the operator in
    ''' MDisplay.
    ''' </summary>
    Private MemoryValue As Double

    ''' <summary>
    ''' Filled on Load with the calculator buttons so the click handler can uncheck them all; it is
    ''' empty before Load.
    ''' </summary>
    Private ButtonColl As New Collection

#End Region

#Region " Click Event "

    ''' <summary>
    ''' The handler reads Name, Text and Checked late-bound through sender, which relies on Option
    ''' Strict Off and on each sender being a button with those members.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles ButtonOne.Click, ButtonTwo.Click, ButtonThree.Click, ButtonFour.Click, ButtonFive.Click, _
                ButtonSix.Click, ButtonSeven.Click, ButtonEight.Click, ButtonNine.Click, ButtonZero.Click, _
                ButtonDot.Click, ButtonPlusMinus.Click, ButtonSqrt.Click, ButtonOneByX.Click, ButtonPercentage.Click, _
                ButtonBack.Click, ButtonC.Click, ButtonAC.Click, ButtonPlus.Click, ButtonMinus.Click, _
                ButtonMultiple.Click, ButtonDevide.Click, ButtonEquals.Click

        ' Clears the error message first, so a digit press starts a new number instead of being
        ' appended to the message text.
        If Me.Display.Text = "Can Not Devide By Zero . . ." Then
            Me.Display.Text = "0"
        End If

        Dim Mc As Object
        ' Only ToolStripButton items are unchecked; after the pressed button is checked below, it
        ' is the only checked one, which the Enter key reads to tell whether Equals was the last
        ' press.
        For Each Mc In ButtonColl
            If TypeName(Mc) = "ToolStripButton" Then
                Mc.Checked = False
            End If
        Next

        sender.checked = True

        Select Case sender.name
            Case ButtonOne.Name, ButtonTwo.Name, ButtonThree.Name, ButtonFour.Name, ButtonFive.Name, _
                 ButtonSix.Name, ButtonSeven.Name, ButtonEight.Name, ButtonNine.Name, ButtonZero.Name

                ' A lone "0" is replaced rather than extended, so pressing 0 then 7 gives "7", not
                ' "07".
                If Me.Display.Text = "0" Then
                    Me.Display.Text = sender.text
                Else
                    Me.Display.Text += sender.text
                End If

            Case ButtonDot.Name
                ' Allows at most one decimal point per entry.
                If InStr(Me.Display.Text, ".", CompareMethod.Text) = 0 Then
                    Me.Display.Text += "."
                End If

            Case ButtonPlusMinus.Name
                ' Results are written with invariant culture so the period decimal separator is
                ' kept, which Val, reading only periods, can parse back on the next key.
                Me.Display.Text = (-1 * Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)

            Case ButtonSqrt.Name
                Me.Display.Text = Math.Sqrt(Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)

            Case ButtonOneByX.Name
                ' Zero is tested before dividing, so 1/x of 0 shows the message, which the check
                ' at the top clears on the next click.
                Me.Display.Text = IIf(Val(Me.Display.Text) = 0, "Can Not Devide By Zero . . .", (1 / Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture))

            Case ButtonPercentage.Name
                ' Divides the entry by 100 only, without reference to MemoryValue, so 50 becomes
                ' 0.5.
                Me.Display.Text = (Val(Me.Display.Text) / 100).ToString(Globalization.CultureInfo.InvariantCulture)

            Case ButtonBack.Name
                ' Drops the last character: "7" becomes empty and is reset to "0" below, and "-5"
                ' becomes "-", which Val reads as 0.
                Me.Display.Text = Mid(Me.Display.Text, 1, Len(Me.Display.Text) - 1)
                If Len(Me.Display.Text) = 0 Then
                    Me.Display.Text = "0"
                End If

            Case ButtonC.Name
                Me.Display.Text = "0"

            Case ButtonAC.Name
                ResetCalculator()

            Case ButtonPlus.Name, ButtonMinus.Name, _
                 ButtonMultiple.Name, ButtonDevide.Name

                ' Applies the previous operator before the new one is stored. Example: after 12 +
                ' the memory holds 12; typing 3 then * computes 12 + 3 = 15, stores 15 in
                ' MemoryValue and makes * pending. If the operator is none of the four, the
                ' display is left as is and simply moves into memory.
                Select Case UserOperator
                    Case "+"c
                        Me.Display.Text = Val(MemoryValue + Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case "-"c
                        Me.Display.Text = Val(MemoryValue - Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case "*"c
                        Me.Display.Text = Val(MemoryValue * Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case "/"c
                        Me.Display.Text = IIf(Val(Me.Display.Text) = 0, "Can Not Devide By Zero . . .", Val(MemoryValue / Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture))
                End Select

                MemoryValue = Val(Me.Display.Text)
                Me.Display.Text = "0"
                ' Assigning the button text to a Char keeps only its first character, so operator
                ' buttons must read "+", "-", "*" or "/" to match the cases above.
                UserOperator = sender.text

                Me.MDisplay.Text = MemoryValue & "  ( " & UserOperator & " )"

            Case ButtonEquals.Name
                ' Same folding as for the operators; with 15 in memory, * pending and 2 entered,
                ' the display shows 30.
                Select Case UserOperator
                    Case "+"c
                        Me.Display.Text = Val(MemoryValue + Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case "-"c
                        Me.Display.Text = Val(MemoryValue - Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case "*"c
                        Me.Display.Text = Val(MemoryValue * Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case "/"c
                        Me.Display.Text = IIf(Val(Me.Display.Text) = 0, "Can Not Devide By Zero . . .", Val(MemoryValue / Val(Me.Display.Text)).ToString(Globalization.CultureInfo.InvariantCulture))
                End Select

                ' The result stays in Display while memory and operator return to their reset
                ' values, so a following operator starts from 0 + result.
                MemoryValue = 0
                UserOperator = "+"c

                Me.MDisplay.Text = "0  ( + )"

        End Select

    End Sub

#End Region

#Region " Form Keydown Event "

    Private Sub OnlineCalculator_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Focus moves to Display on every key.
        Me.Display.Focus()

        Select Case e.KeyCode
            Case Keys.D0, Keys.NumPad0
                ButtonZero.PerformClick()
            Case Keys.D1, Keys.NumPad1
                ButtonOne.PerformClick()
            Case Keys.D2, Keys.NumPad2
                ButtonTwo.PerformClick()
            Case Keys.D3, Keys.NumPad3
                ButtonThree.PerformClick()
            Case Keys.D4, Keys.NumPad4
                ButtonFour.PerformClick()
            Case Keys.D5, Keys.NumPad5
                ButtonFive.PerformClick()
            Case Keys.D6, Keys.NumPad6
                ButtonSix.PerformClick()
            Case Keys.D7, Keys.NumPad7
                ButtonSeven.PerformClick()
            Case Keys.D8, Keys.NumPad8
                ButtonEight.PerformClick()
            Case Keys.D9, Keys.NumPad9
                ButtonNine.PerformClick()

            Case Keys.A
                ButtonAC.PerformClick()
            Case Keys.B, Keys.Back
                ButtonBack.PerformClick()
            Case Keys.C
                ButtonC.PerformClick()
            Case Keys.Q
                ButtonSqrt.PerformClick()
            Case Keys.X
                ButtonOneByX.PerformClick()

            Case Keys.Enter
                ' Enter works in two steps: the first press computes through Equals, and once
                ' Equals is the checked button a second Enter publishes the displayed value to
                ' CalCommonModule with the cancel flag cleared and closes the form.
                If ButtonEquals.Checked = False Then
                    ButtonEquals.PerformClick()
                Else
                    CalCommonModule.CalculatorValue = Val(Me.Display.Text)
                    CalCommonModule.CancelCalculation = False
                    Me.Close()
                End If

            Case Keys.Add
                ButtonPlus.PerformClick()
            Case Keys.Subtract
                ButtonMinus.PerformClick()
            Case Keys.Multiply
                ButtonMultiple.PerformClick()
            Case Keys.Divide
                ButtonDevide.PerformClick()
            Case Keys.Decimal
                ButtonDot.PerformClick()
            ' Escape reports a canceled calculation with value 0.
            Case Keys.Escape
                Me.Close()
                CalCommonModule.CalculatorValue = 0
                CalCommonModule.CancelCalculation = True
        End Select

    End Sub

#End Region

#Region " Form KeyPress Event "

    Private Sub OnLineCalculator2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles Me.KeyPress
        ' "=" is handled here as a character rather than as a key code in KeyDown; after the click
        ' Equals is checked, so the next Enter closes with the result.
        If e.KeyChar = "=" Then
            ButtonEquals.Checked = True
            ButtonEquals.PerformClick()
        End If
    End Sub

#End Region

#Region " Reset Calculator "

    ''' <summary>
    ''' Restores the starting state used on Load and by AC: zero entry and memory, "+" pending, and
    ''' the shared result set to 0 and canceled, so leaving without the confirming Enter reports a
    ''' cancellation.
    ''' </summary>
    Private Sub ResetCalculator()
        UserOperator = "+"c
        Me.MDisplay.Text = 0
        Me.Display.Text = "0"
        MemoryValue = 0

        Me.MDisplay.Text = "0  ( + )"

        CalCommonModule.CalculatorValue = 0
        CalCommonModule.CancelCalculation = True

    End Sub

#End Region

#Region " Calculator Load Event "

    Private Sub OnlineCalculator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                    Handles MyBase.Load

        ' Reset runs before the collection is filled; ResetCalculator does not use ButtonColl.
        ResetCalculator()

        ' Adds the same 23 buttons that Button_Click handles; a button left out would stay checked
        ' after another is pressed.
        ButtonColl.Add(ButtonAC)
        ButtonColl.Add(ButtonBack)
        ButtonColl.Add(ButtonC)
        ButtonColl.Add(ButtonDevide)
        ButtonColl.Add(ButtonDot)
        ButtonColl.Add(ButtonEight)
        ButtonColl.Add(ButtonEquals)
        ButtonColl.Add(ButtonFive)
        ButtonColl.Add(ButtonFour)
        ButtonColl.Add(ButtonMinus)
        ButtonColl.Add(ButtonMultiple)
        ButtonColl.Add(ButtonNine)
        ButtonColl.Add(ButtonOne)
        ButtonColl.Add(ButtonOneByX)
        ButtonColl.Add(ButtonPercentage)
        ButtonColl.Add(ButtonPlus)
        ButtonColl.Add(ButtonPlusMinus)
        ButtonColl.Add(ButtonSeven)
        ButtonColl.Add(ButtonSix)
        ButtonColl.Add(ButtonSqrt)
        ButtonColl.Add(ButtonThree)
        ButtonColl.Add(ButtonTwo)
        ButtonColl.Add(ButtonZero)

    End Sub

#End Region

End Class
