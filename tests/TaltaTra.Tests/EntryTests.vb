Imports TaltaTra.FormControls

''' <summary>The entry controls: water text box, numeric box, the two date boxes.</summary>
Public Class EntryTests
    ''' <summary>
    ''' Puts the control on a new form that is shown at once and returns it with its own type. Each
    ''' test closes that form through FindForm when it ends.
    ''' </summary>
    Private Shared Function OnForm(Of T As Control)(ByVal c As T) As T
        Dim f As New Form
        ' The plain box comes first, so it has the focus when the form opens.
        f.Controls.Add(New TextBox)
        f.Controls.Add(c)
        f.Show()
        Return c
    End Function

    <Fact>
    Public Sub WaterTextBoxShowsItsHintCasesOnLeaveAndColoursFocus()
        ' With WaterTextNeeded set and no text, the box stays empty but shows the hint in
        ' WaterColor. The private WTextIsShowing flag records that state.
        Dim box As WaterTextBox = OnForm(New WaterTextBox With {.WaterTextNeeded = True, .WaterText = "Ledger name", .CharacterCasing = WaterTextBox.CCase.Proper})
        Assert.Equal("", box.Text)
        Assert.Equal(box.WaterColor, box.ForeColor)
        Assert.True(CBool(GetField(box, "WTextIsShowing")))
        Invoke(box, "OnEnter", EventArgs.Empty)
        Assert.Equal(box.FocusBackColor, box.BackColor)
        box.Text = "hELLO world"
        ' Proper casing runs on leave, so "hELLO world" becomes "Hello World", and the normal
        ' colours return.
        Invoke(box, "OnLeave", EventArgs.Empty)
        Assert.Equal("Hello World", box.Text)
        Assert.Equal(box.NormalBackColor, box.BackColor)
        Assert.Equal(box.NormalForeColor, box.ForeColor)
        ' A Shift press skips the casing of that edit only.
        Invoke(box, "OnEnter", EventArgs.Empty)
        Press(box, Keys.ShiftKey)
        box.Text = "aB cD"
        Invoke(box, "OnLeave", EventArgs.Empty)
        Assert.Equal("aB cD", box.Text)
        ' Under Sentence casing a word that follows a full stop is capitalised, while the first
        ' word stays as typed, as the expected "one. Two. Three" shows.
        box.CharacterCasing = WaterTextBox.CCase.Sentence
        Invoke(box, "OnEnter", EventArgs.Empty)
        box.Text = "one. two. three"
        Invoke(box, "OnLeave", EventArgs.Empty)
        Assert.Equal("one. Two. Three", box.Text)
        box.FindForm().Close()
        ' Text given before the box is shown stays, without the hint.
        Dim given As WaterTextBox = OnForm(New WaterTextBox With {.WaterTextNeeded = True, .WaterText = "Ledger name", .Text = "Cash"})
        Assert.Equal("Cash", given.Text)
        given.FindForm().Close()
    End Sub

    ''' <summary>Whether the box lets a typed key through, with the caret and selection given.</summary>
    Private Shared Function Accepts(ByVal box As NumericTextObject, ByVal text As String, ByVal key As Char, ByVal start As Integer, Optional ByVal length As Integer = 0) As Boolean
        ' The text is set and the caret or selection placed first, because the key is judged
        ' against both. The key is accepted when OnKeyPress leaves Handled False.
        box.Text = text
        box.Select(start, length)
        Dim e As New KeyPressEventArgs(key)
        Invoke(box, "OnKeyPress", e)
        Return Not e.Handled
    End Function

    <Fact>
    Public Sub NumericBoxKeepsDecimalsMaximumAndSign()
        ' The limits here are a length of 10, two decimals and a maximum of 1000. "12.3" takes a
        ' second decimal, "12.34" refuses a third, 999 refuses a digit that would make 9999, and a
        ' leading minus is refused while negatives are off.
        Dim box As NumericTextObject = OnForm(New NumericTextObject With {.MaxLength = 10, .DecimalPlaces = 2, .MaximumValue = 1000})
        Invoke(box, "OnEnter", EventArgs.Empty)
        Assert.True(Accepts(box, "12.3", "4"c, 4))
        Assert.False(Accepts(box, "12.34", "5"c, 5))
        Assert.False(Accepts(box, "999", "9"c, 3))
        Assert.False(Accepts(box, "12", "-"c, 0))
        ' A typed digit replaces the selection it is typed over.
        Assert.True(Accepts(box, "500.00", "7"c, 0, 6))
        box.AllowNegativeNumber = True
        Assert.True(Accepts(box, "12", "-"c, 0))
        Assert.False(Accepts(box, "12", "x"c, 2))
        box.FindForm().Close()
    End Sub

    <Fact>
    Public Sub NumericBoxFormatsOrSuppressesZeroOnLeave()
        Dim box As NumericTextObject = OnForm(New NumericTextObject With {.MaxLength = 10, .DecimalPlaces = 2, .MaximumValue = 1000})
        ' Each pair gives a SuppressZero setting and the text expected after leaving a box that
        ' holds 0: "0.00" when off, empty when on.
        For Each c As KeyValuePair(Of Boolean, String) In {New KeyValuePair(Of Boolean, String)(False, "0.00"), New KeyValuePair(Of Boolean, String)(True, "")}
            box.SuppressZero = c.Key
            Invoke(box, "OnEnter", EventArgs.Empty)
            box.Text = "0"
            Invoke(box, "OnLeave", EventArgs.Empty)
            Assert.Equal(c.Value, box.Text)
        Next
        box.Text = "34"
        ' InWord spells the box's value as a rupee amount in words; it is trimmed before
        ' comparing.
        Assert.Equal("Rs. Thirty Four only", box.InWord().Trim())
        box.FindForm().Close()
    End Sub

    <Fact>
    Public Sub NumericBoxTakesTheCalculatorValueOnF4()
        Dim box As NumericTextObject = OnForm(New NumericTextObject With {.MaxLength = 10, .DecimalPlaces = 2, .MaximumValue = 1000})
        ' F4 on the box opens the calculator, whose 42 comes back formatted with the box's two
        ' decimals as "42.00".
        CloseDialogs(Sub() Press(box, Keys.F4), Function(calc)
                                                    Press(calc, Keys.D4, Keys.D2, Keys.Enter, Keys.Enter)
                                                    Return DialogResult.None
                                                End Function)
        Assert.Equal("42.00", box.Text)
        box.FindForm().Close()
    End Sub

    ''' <summary>The borderless calendar form that a date box opens.</summary>
    Private Shared Function CalendarPopup() As Form
        ' The pop-up is the last visible open form that holds a MonthCalendar. The result is
        ' Nothing when no such form is open, which the NotNull check catches.
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Controls.OfType(Of MonthCalendar).Any())
    End Function

    <Fact>
    Public Sub MaskDateChecksItsRangeAndOpensItsCalendars()
        Dim d As MaskDate = OnForm(New MaskDate With {.zProjectName = "Test", .zValidationMessage = "Out of range", .zDateCalenderVisible = True})
        ' The validate function sets the text, raises the protected OnValidating, and fails the
        ' test if any dialog other than the range message appears. It returns True when the date
        ' was refused.
        Dim validate = Function(text As String) As Boolean
                           d.Text = text
                           Dim e As New System.ComponentModel.CancelEventArgs
                           Assert.Empty(CloseDialogs(Sub() Invoke(d, "OnValidating", e)).Where(Function(m) Not m.Contains("Out of range")))
                           Return e.Cancel
                       End Function
        ' "01-01-60" is refused and "15-12-26" is kept.
        Assert.True(validate("01-01-60"))
        Assert.False(validate("15-12-26"))
        ' F1 opens the pop-up calendar; Enter there writes its date back.
        Press(d, Keys.F1)
        Dim popup As Form = CalendarPopup()
        Assert.NotNull(popup)
        ' 5 January 2030 is written back in the box's dd-MM-yy layout as "05-01-30".
        popup.Controls.OfType(Of MonthCalendar).First().SetDate(New Date(2030, 1, 5))
        Press(popup, Keys.Enter)
        Assert.Equal("05-01-30", d.Text)
        ' The calendar button starts from today in the box's own format.
        CType(GetField(d, "myButton"), Button).PerformClick()
        Assert.Equal(Format(Date.Today, "dd-MM-yy"), d.Text)
        ' An arrow key in the calendar keeps it open.
        Dim cal As MonthCalendar = CType(GetField(d, "myCalender"), MonthCalendar)
        cal.Focus()
        Press(cal, Keys.Down)
        Assert.True(cal.Focused)
        Assert.NotNull(cal.Parent)
        ' A shorter year layout keeps the year.
        d.zDateFormat = MaskDate.eDateFormat.ddMMyyyy
        d.Text = "15-12-2026"
        d.zDateFormat = MaskDate.eDateFormat.ddMMyy
        Assert.Equal("15-12-26", d.Text)
        d.FindForm().Close()
    End Sub

    <Fact>
    Public Sub NextDateControlButtonOpensTheCalendarAndFocusColoursItsLabel()
        Dim label As New Label With {.Text = "Date", .ForeColor = Color.Black}
        Dim d As NextDateControl = OnForm(New NextDateControl With {.LabelNameForColourChange = label, .zValidationMessage = "Out of range"})
        ' Focus events colour the linked label blue and restore its previous black on losing
        ' focus.
        Invoke(d.txt, "OnGotFocus", EventArgs.Empty)
        Assert.Equal(Color.Blue, label.ForeColor)
        Invoke(d.txt, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(Color.Black, label.ForeColor)
        ' "01-01-40" is refused with exactly one dialog carrying the range message, and Cancel is
        ' set.
        d.txt.Text = "01-01-40"
        Dim e As New System.ComponentModel.CancelEventArgs
        Assert.Contains("Out of range", Assert.Single(CloseDialogs(Sub() Invoke(d.txt, "OnValidating", e))))
        Assert.True(e.Cancel)
        d.txt.Text = "15-12-26"
        ' The control's single button opens the calendar at the date already in the text, 15
        ' December 2026, and Escape hides the pop-up.
        d.Controls.OfType(Of Button).Single().PerformClick()
        Dim popup As Form = CalendarPopup()
        Assert.Equal(New Date(2026, 12, 15), popup.Controls.OfType(Of MonthCalendar).First().SelectionStart)
        Press(popup, Keys.Escape)
        Assert.False(popup.Visible)
        d.FindForm().Close()
    End Sub
    <Fact>
    Public Sub DateControlsBuildUnderAMonthFirstCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Each control is built while en-US is current, and its private eDate field must be the 31
        ' March date shown. The culture is restored in Finally so later tests keep theirs.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.Equal(New Date(2069, 3, 31), GetField(New MaskDate, "eDate"))
            Assert.Equal(New Date(2098, 3, 31), GetField(New TaltaTra.NextDateControl, "eDate"))
            Assert.Equal(New Date(2098, 3, 31), GetField(New TaltaTra.DGV.DBNextDateCol, "eDate"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
