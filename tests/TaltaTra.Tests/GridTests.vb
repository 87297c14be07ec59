Imports TaltaTra.DGV

''' <summary>A form that records the last key, as the master base forms do for the grid cells.</summary>
Public Class KeyForm
    Inherits Form
    Public LastKeyEvent As KeyEventArgs
End Class

Public Class GridTests
    Private Shared Function NewGrid(ParamArray cols() As DataGridViewColumn) As DGVWithEnter
        Dim f As New KeyForm With {.Width = 900, .Height = 400}
        Dim g As New DGVWithEnter With {.RowHeadersVisible = False, .Dock = DockStyle.Fill}
        For i As Integer = 0 To cols.Length - 1
            cols(i).Name = "C" & i
        Next
        g.Columns.AddRange(cols)
        f.Controls.Add(g)
        f.Show()
        g.DefaultRows = 2
        ' SendKeys goes to the active window, so the test waits until the window manager activates the form.
        f.Activate()
        For i As Integer = 1 To 100
            Application.DoEvents()
            If Form.ActiveForm Is f Then Exit For
            Threading.Thread.Sleep(20)
        Next
        Return g
    End Function

    Private Shared Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    <Fact>
    Public Sub EnterMovesOnDeleteRemovesRowsDefaultRowsRebuilds()
        Dim g As DGVWithEnter = NewGrid(New TextCol, New TextCol)
        Assert.Equal(2, g.Rows.Count)
        g.Focus()
        g.CurrentCell = g(0, 0)
        Press(g, Keys.Enter)
        Pump()
        Assert.Equal(1, g.CurrentCell.ColumnIndex)
        Press(g, Keys.Delete)
        Assert.Equal(2, g.Rows.Count)
        g.zDeleteRowOnDelKey = True
        Press(g, Keys.Delete)
        Assert.Equal(1, g.Rows.Count)
        g.DefaultRows = 3
        Assert.Equal(3, g.Rows.Count)
        ' Delete on the new-row placeholder leaves it in place.
        g.zAutoRowAddition = False
        g.CurrentCell = g(0, 0)
        Press(g, Keys.Delete)
        Assert.Equal(1, g.Rows.Count)
        g.FindForm().Close()
    End Sub

    <Fact>
    Public Sub CellsSkipOnTabWhenTabStopIsOff()
        Dim cols As DataGridViewColumn() = {New TextCol, New TextCol With {.TabStop = False}, New MaskedTextCol With {.TabStop = False},
                                            New CalendarColumn With {.TabStop = False}, New ComboCol With {.TabStop = False}, New TextCol}
        Dim g As DGVWithEnter = NewGrid(cols)
        Dim f As KeyForm = CType(g.FindForm(), KeyForm)
        g.Focus()
        ' Mono's grid always tells a cell it was entered by mouse, so the keyboard entry is made here.
        For i As Integer = 1 To 4
            f.LastKeyEvent = New KeyEventArgs(Keys.Tab)
            g.CurrentCell = g(i, 0)
            Invoke(g(i, 0), "OnEnter", 0, False)
            Pump()
            Assert.Equal(i + 1, g.CurrentCell.ColumnIndex)
        Next
        f.LastKeyEvent = New KeyEventArgs(Keys.Tab Or Keys.Shift)
        g.CurrentCell = g(4, 0)
        Invoke(g(4, 0), "OnEnter", 0, False)
        Pump()
        Assert.Equal(3, g.CurrentCell.ColumnIndex)
        g.FindForm().Close()
    End Sub

    <Fact>
    Public Sub NumColFormatsClampsAndSuppressesZeroOnLeave()
        Dim g As DGVWithEnter = NewGrid(New NumCol With {.MaximumValue = 1000, .MinimumValue = -50, .AllowNegative = True, .SuppressZero = True}, New TextCol)
        Dim cases As New Dictionary(Of String, String) From {{"12.5", "12.50"}, {"1234.567", "1000.00"}, {"-80", "-50.00"}, {"0", ""}}
        For Each c As KeyValuePair(Of String, String) In cases
            g.CurrentCell = g(0, 0)
            g(0, 0).Value = c.Key
            g.CurrentCell = g(1, 0)
            Assert.Equal(c.Value, g(0, 0).Value)
        Next
        ' Under a culture with a decimal comma the fraction is kept.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            g.CurrentCell = g(0, 0)
            g(0, 0).Value = "1.5"
            g.CurrentCell = g(1, 0)
            g.CurrentCell = g(0, 0)
            g.CurrentCell = g(1, 0)
            Assert.Equal("1.50", g(0, 0).Value)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        g.FindForm().Close()
    End Sub

    <Fact>
    Public Sub ColumnsKeepAndShowTheirValues()
        Dim combo As New ComboCol
        combo.Items.Add("Cash")
        Dim g As DGVWithEnter = NewGrid(New TextCol, New MaskedTextCol, New CalendarColumn, combo)
        Dim day As New Date(2026, 12, 15)
        g(0, 0).Value = "text"
        g(1, 0).Value = "AB-12"
        g(2, 0).Value = day
        g(3, 0).Value = "Cash"
        Assert.Equal("text", g(0, 0).FormattedValue)
        Assert.Equal("AB-12", g(1, 0).FormattedValue)
        Assert.Equal(day.ToShortDateString(), g(2, 0).FormattedValue)
        Assert.Equal("Cash", g(3, 0).FormattedValue)
        g.FindForm().Close()
    End Sub

    <Fact>
    Public Sub F4OpensTheCalculatorOnlyWhereTheNumColAsksForIt()
        Dim g As DGVWithEnter = NewGrid(New NumCol With {.MaximumValue = 1000}, New NumCol With {.CalculatorRequired = False}, New TextCol)
        Dim shown As List(Of String)
        For Each col As Integer In {1, 2}
            g.CurrentCell = g(col, 0)
            shown = CloseDialogs(Sub() Press(g, Keys.F4))
            Assert.Empty(shown)
        Next
        g.CurrentCell = g(0, 0)
        shown = CloseDialogs(Sub() Press(g, Keys.F4), Function(calc)
                                                           Press(calc, Keys.D7, Keys.Enter, Keys.Enter)
                                                           Return DialogResult.None
                                                       End Function)
        Assert.Single(shown)
        Assert.Equal(7.0, CDbl(g(0, 0).Value))
        g.FindForm().Close()
    End Sub

    <Fact>
    Public Sub DateColumnRefusesADateOutsideItsRange()
        Dim dateCol As New DBNextDateCol With {.zDateFormat = DBNextDateCol.eDateFormat.ddMMyyyy, .zProjectName = "Test", .zEmptyDate = True}
        Assert.True(CType(dateCol.Clone(), DBNextDateCol).zEmptyDate)
        Dim g As DGVWithEnter = NewGrid(dateCol, New TextCol)
        ' Mono's grid edits with its own text box, so the column's editing control is joined to the grid here.
        Dim ctl As New NewNextEditingControl With {.EditingControlDataGridView = g, .Mask = dateCol.zMask}
        ctl.PrepareEditingControlForEdit(True)
        g.CurrentCell = g(0, 0)
        ' The cell's cast of Mono's editor to its own fails, but the grid is left in edit mode.
        Try
            g.BeginEdit(False)
        Catch ex As InvalidCastException
        End Try
        ' Mono raises CellValidating only when its own editor closes, so the grid event is raised here.
        Dim validate = Function(text As String) As Boolean
                           ctl.Text = text
                           Dim e As DataGridViewCellValidatingEventArgs = CType(Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs),
                               Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Object() {0, 0, text}, Nothing), DataGridViewCellValidatingEventArgs)
                           Invoke(g, "OnCellValidating", e)
                           Return e.Cancel
                       End Function
        Dim refused As Boolean
        Dim shown As List(Of String) = CloseDialogs(Sub() refused = validate("01-01-1900"))
        Assert.True(refused)
        Assert.Contains("Date must be within", Assert.Single(shown))
        Assert.False(validate("15-12-2026"))
        ' Alt+C fills the minimum date with validation off until focus has left.
        Dim f As Form = g.FindForm()
        Dim before As AutoValidate = f.AutoValidate
        Press(ctl, Keys.C Or Keys.Alt)
        Assert.Equal("01-04-1953", ctl.Text)
        Assert.Equal(AutoValidate.Disable, f.AutoValidate)
        Invoke(ctl, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(before, f.AutoValidate)
        ' A cell left without an edit is not checked against the text of an earlier edit.
        g.EndEdit()
        Assert.False(validate("01-01-1900"))
        ' A column with no format set shows dates that fit its mask.
        Dim plain As New DBNextDateCol
        Assert.True(New MaskedTextBox With {.Mask = plain.zMask, .Text = Format(New Date(2026, 12, 15), plain.zSayFormat)}.MaskCompleted)
        f.Close()
    End Sub

    <Fact>
    Public Sub XComboColumnFillsFromAQueryAndKeepsTheKey()
        Dim d As TaltaTra.DatabaseObjects.DAL = DatabaseTests.NewDal()
        DatabaseTests.Setup(d, "Create Table GridBranch (BranchID Int Primary Key, BranchName VarChar(20))",
                            "Insert Into GridBranch Values (7, 'North')", "Insert Into GridBranch Values (9, 'South')")
        Dim col As New XComboColumn
        Dim g As DGVWithEnter = NewGrid(col, New TextCol)
        col.FillCombo("Select BranchID, BranchName From GridBranch Order By BranchID", d)
        Assert.Equal({"North", "South"}, col.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
        g.CurrentCell = g(0, 0)
        g.BeginEdit(True)
        CType(g.EditingControl, ComboBox).SelectedIndex = 1
        g.CurrentCell = g(1, 0)
        Assert.Equal(9, CInt(g(0, 0).Tag))
        Assert.Equal("South", col(0, "BranchName"))
        ' A combo cell passed through without its editor records no choice.
        g.CurrentCell = g(0, 1)
        g.CurrentCell = g(1, 1)
        Assert.Null(g(0, 1).Tag)
        Assert.Equal("", col(1, "BranchName"))
        ' The refresh button reloads the list; each row keeps the record it chose.
        DatabaseTests.Setup(d, "Insert Into GridBranch Values (8, 'Middle')")
        Invoke(col, "Button_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"North", "Middle", "South"}, col.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
        Assert.Equal("South", col(0, "BranchName"))
        g.FindForm().Close()
    End Sub

    <Fact>
    Public Sub DBColumnMultyKeyLooksUpTheTypedCode()
        Dim d As TaltaTra.DatabaseObjects.DAL = DatabaseTests.NewDal()
        DatabaseTests.Setup(d, "Create Table GridItem (Code VarChar(10) Primary Key, Name VarChar(20))",
                            "Insert Into GridItem Values ('A1', 'Alpha')", "Insert Into GridItem Values ('B2', 'Beta')")
        Dim col As New DBColumnMultyKey With {.DAL = d, .AllowDuplicate = False, .DuplicateField = "Code", .ValidationType = TaltaTra.ValidateType.NeverValidate}
        Dim g As DGVWithEnter = NewGrid(col, New TextCol)
        col.AddValidation("Select Code, Name From GridItem Where 1 = 1", "Code", {"Code", "Name"}, {"Code", "Name"}, {60, 120}, Keys.F1, Initiate:=True)
        Dim forced As Integer = 0, complete As Integer = 0
        AddHandler col.ForcedValidation, Sub(s, r) forced += 1
        AddHandler col.CompleteValidation, Sub(s, r) complete += 1
        g(0, 0).Value = "B2"
        Invoke(g, "OnCellEndEdit", New DataGridViewCellEventArgs(0, 0))
        Assert.Equal("B2", g(0, 0).Tag)
        Assert.Equal("Beta", col.GetValue("Name"))
        Assert.Equal(1, forced)
        Assert.Equal(1, complete)
        ' The same code in another row is refused while AllowDuplicate is off.
        g(0, 1).Value = "B2"
        Invoke(g, "OnCellEndEdit", New DataGridViewCellEventArgs(0, 1))
        Assert.Equal("", g(0, 1).Tag)
        Assert.Equal("", col.GetValue("Name"))
        Assert.Equal(2, forced)
        ' Under AlwaysValidate a code not found opens the help searching for what was typed.
        col.ValidationType = TaltaTra.ValidateType.AlwaysValidate
        g(0, 1).Value = "A"
        Dim listed As Integer
        CloseDialogs(Sub() Invoke(g, "OnCellEndEdit", New DataGridViewCellEventArgs(0, 1)), Function(f)
                                                                                               listed = Find(Of DataGridView)(f, "DataGridX").Rows.Count
                                                                                               Press(f, Keys.Enter)
                                                                                               Return DialogResult.None
                                                                                           End Function)
        Assert.Equal(1, listed)
        Assert.Equal("A1", g(0, 1).Tag)
        Assert.Equal("Alpha", col.GetValue("Name"))
        g.FindForm().Close()
    End Sub
    <Fact>
    Public Sub DBColumnMultyKeyMasterKeyLooksUpTheMasterText()
        Dim d As TaltaTra.DatabaseObjects.DAL = DatabaseTests.NewDal()
        DatabaseTests.Setup(d, "Create Table GridMaster (Code VarChar(10) Primary Key, Name VarChar(20))", "Insert Into GridMaster Values ('M1', 'Metal')")
        Dim col As New DBColumnMultyKey With {.DAL = d, .CallMasterForm = True}
        Dim g As DGVWithEnter = NewGrid(col, New TextCol)
        Dim master As New TestMaster
        col.AddValidation("Select Code, Name From GridMaster Where 1 = 1", "Code", {"Code", "Name"}, {"Code", "Name"}, {60, 120}, Keys.F1, pMasterForm:=master, Initiate:=True)
        g.CurrentCell = g(0, 0)
        ' The cell's cast of Mono's editor to its own fails, but the grid is left in edit mode.
        Try
            g.BeginEdit(False)
        Catch ex As InvalidCastException
        End Try
        g.EditingControl.Text = "M"
        ' F3 opens the master form; the text it returns is looked up, not the text typed before.
        For Each returned As String In {"M1", "ZZ"}
            Dim shown As List(Of String) = CloseDialogs(Sub() Press(g, Keys.F3), Function(f)
                                                                                   master.OutPutText = returned
                                                                                   Return DialogResult.OK
                                                                               End Function)
            Assert.Single(shown)
            Assert.Equal(returned, g(0, 0).Value)
            Assert.Equal(If(returned = "M1", "Metal", ""), col.GetValue("Name"))
            Assert.Equal(If(returned = "M1", "M1", ""), g(0, 0).Tag)
        Next
        ' Set up with several keys and no master forms, F3 calls none while CallMasterForm is off.
        col.CallMasterForm = False
        col.AddValidations("Select Code, Name From GridMaster Where 1 = 1", "Code", {"Code", "Name"}, {"Code", "Name"}, {60, 120}, Keys.F1, Initiate:=True)
        Assert.Empty(CloseDialogs(Sub() Press(g, Keys.F3)))
        g.FindForm().Close()
    End Sub
End Class
