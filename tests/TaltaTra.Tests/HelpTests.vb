Imports System.Data.SqlClient
Imports TaltaTra.DatabaseObjects
Imports TaltaTra.FormControls
Imports TaltaTra.HelpComponents

''' <summary>The help pop-up and the controls built on it, against the SQL Server stand-in.</summary>
Public Class HelpTests
    ''' <summary>
    ''' One DAL is built the first time the class is used and is shared by every test here, so
    ''' tables that a test creates (HelpGroup, HelpBranch) stay in the same database for the tests
    ''' that run after it.
    ''' </summary>
    Private Shared ReadOnly Dal As DAL = MakeData()

    Private Shared Function MakeData() As DAL
        Dim d As DAL = DatabaseTests.NewDal()
        ' The three rows have codes A1, B2, C3 and IDs 1 to 3. The tests depend on these values:
        ' "B" finds only B2, "Gam" finds only Gamma, and row index 1 is Beta.
        DatabaseTests.Setup(d, "Create Table HelpLedger (ID Int Primary Key, Code VarChar(8), Name VarChar(30), City VarChar(20))",
                            "Insert Into HelpLedger Values (1, 'A1', 'Alpha', 'Pune')", "Insert Into HelpLedger Values (2, 'B2', 'Beta', 'Goa')",
                            "Insert Into HelpLedger Values (3, 'C3', 'Gamma', 'Agra')")
        Return d
    End Function

    ''' <summary>
    ''' Grid and Search find the pop-up's controls by name at any depth, so the tests depend on the
    ''' names "DataGridX" and "txtSearch" inside the pop-up form.
    ''' </summary>
    Private Shared Function Grid(ByVal pop As Form) As DataGridView
        Return Find(Of DataGridView)(pop, "DataGridX")
    End Function

    Private Shared Function Search(ByVal pop As Form) As TextBox
        Return Find(Of TextBox)(pop, "txtSearch")
    End Function

    <Fact>
    Public Sub ShowPopListsSearchesAndPicks()
        ' ShowPop is given an open connection. It is opened here and closed only after the
        ' assertions.
        Dim cnn As New SqlConnection(Dal.GetConnectionString())
        cnn.Open()
        Dim p As New PopClass
        ' The answer callback runs on a timer tick while the modal pop-up is open, so it can only
        ' record values. The assertions on those values come after ShowPop returns.
        Dim headers As String = "", rowsAfterB As Integer, rowsAfterMiss As Integer, rowsByName As Integer
        Dim picked As Boolean
        ' City is in the query but not in the field lists. It therefore shows as no visible
        ' column, yet GetDRow still returns it after the pick.
        CloseDialogs(Sub() picked = p.ShowPop("Ledgers", cnn, "Select Code, Name, City From HelpLedger Order By Code", "Code,Name", "Code,Name", "8,20", "Code"),
                     Function(f)
                         Dim g As DataGridView = Grid(f)
                         ' Only visible columns are counted, so the header text matches the field
                         ' lists and leaves out City.
                         headers = String.Join(",", g.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))
                         ' With the search field set to Code, "B" leaves one row (B2). The longer
                         ' "BX" and "BXY" match nothing, so the grid ends up with 0 rows.
                         Search(f).Text = "B"
                         rowsAfterB = g.Rows.Count
                         Search(f).Text = "BX"
                         Search(f).Text = "BXY"
                         rowsAfterMiss = g.Rows.Count
                         ' The field chosen in the combo is the one searched.
                         Find(Of ComboBox)(f, "cboFields").SelectedItem = "Name"
                         Search(f).Text = "Gam"
                         rowsByName = g.Rows.Count
                         ' The search field is now Name, so "B" matches only Beta. Enter then
                         ' picks that row and closes the pop-up itself.
                         Search(f).Text = "B"
                         Press(f, Keys.Enter)
                         ' Returning None tells CloseDialogs not to set a DialogResult, so closing
                         ' is left to the pop-up's own Enter handling.
                         Return DialogResult.None
                     End Function)
        Assert.Equal("Code,Name", headers)
        Assert.Equal(1, rowsAfterB)
        Assert.Equal(0, rowsAfterMiss)
        Assert.Equal(1, rowsByName)
        Assert.True(picked)
        ' GetValue reads a listed field of the picked row, and GetDRow exposes the whole row.
        Assert.Equal("Beta", p.GetValue("Name"))
        Assert.Equal("Goa", p.GetDRow()("City"))
        cnn.Close()
    End Sub

    <Fact>
    Public Sub GlobalSearchDoubleClickAndEscape()
        Dim p As New PopClass
        Dim fields() As String = {"Code", "Name"}
        ' Each call builds a new DataView and runs one ZShowPop with the given answer. p is
        ' reused, so GetValue reads the latest pick.
        Dim show = Function(answer As Func(Of Form, DialogResult)) As Boolean
                       Dim r As Boolean
                       CloseDialogs(Sub() r = p.ZShowPop("Ledgers", Dal.GetDataView("Select Code, Name From HelpLedger Order By Code"), fields, fields, {8, 20}, "Code"), answer)
                       Return r
                   End Function
        Assert.True(show(Function(f)
                             ' The menu item is reached by reflection because it is not public.
                             ' Clicking it switches the search from one field to all fields.
                             CType(GetField(f, "GlobalSearch"), ToolStripMenuItem).PerformClick()
                             ' Pattern characters and quotes in the text are searched for as they are.
                             Search(f).Text = "a*m'"
                             Assert.Equal(0, Grid(f).Rows.Count)
                             ' "amm" occurs only in Gamma's Name, so one row remains. The
                             ' protected OnDoubleClick is invoked to pick it, which gives C3.
                             Search(f).Text = "amm"
                             Invoke(Grid(f), "OnDoubleClick", EventArgs.Empty)
                             Return DialogResult.None
                         End Function))
        Assert.Equal("C3", p.GetValue("Code"))
        ' In the multi-field search a letter starts the cell's edit, and Enter returns the current row.
        Dim shown As New List(Of String)
        Assert.True(show(Function(f)
                             CType(GetField(f, "MultiFieldSearch"), ToolStripMenuItem).PerformClick()
                             Dim cells As DataGridView = Find(Of DataGridView)(f, "DataGridSearch")
                             cells.CurrentCell = cells(0, 0)
                             ' A nested CloseDialogs records any dialog that pressing B would
                             ' open. The list is asserted empty below.
                             shown = CloseDialogs(Sub() Press(cells, Keys.B))
                             ' Nothing filtered the grid, so the current row is still the first
                             ' one and Enter returns A1.
                             Press(cells, Keys.Enter)
                             Return DialogResult.None
                         End Function))
        Assert.Empty(shown)
        Assert.Equal("A1", p.GetValue("Code"))
        ' Escape makes ZShowPop return False.
        Assert.False(show(Function(f)
                              Press(f, Keys.Escape)
                              Return DialogResult.None
                          End Function))
    End Sub

    ''' <summary>In a multi-select pop-up, Enter ticks rows 1 and 3 and Escape returns.</summary>
    Private Shared Function TickFirstAndThird(ByVal f As Form) As DialogResult
        Dim g As DataGridView = Grid(f)
        ' Row indices 0 and 2 are the first and third rows. The current cell goes to column index
        ' 2 of each row, and Enter there ticks the row, as the Select column assertions confirm.
        For Each r As Integer In {0, 2}
            g.CurrentCell = g(2, r)
            Press(f, Keys.Enter)
        Next
        ' Escape ends the multi-select pop-up. The ticks are already written into the DataView's
        ' table.
        Press(f, Keys.Escape)
        Return DialogResult.None
    End Function

    <Fact>
    Public Sub MultiSelectTicksRowsAndComboStyleSitsUnderTheCaller()
        ' With ComboStyleOn, the pop-up is placed at the given Left and Top: (150, 200) here, as
        ' asserted below.
        Dim p As New PopClass With {.ComboStyleOn = True}
        ' The view from GetDataViewForMultyPop carries a "Select" column. The tick checks at the
        ' end of the test read it.
        Dim dv As DataView = Dal.GetDataViewForMultyPop("Select ID, Name From HelpLedger Order By ID", True, False)
        Dim fields() As String = {"ID", "Name"}
        Dim place As Point
        ' Count = 1 shows that only the pop-up opened modally.
        Assert.True(CloseDialogs(Sub() p.ZShowPop("Pick", dv, fields, fields, {5, 20}, "Name", Top:=200, Left:=150, MultiSelection:=True),
                                 Function(f)
                                     place = f.Location
                                     Return TickFirstAndThird(f)
                                 End Function).Count = 1)
        Assert.Equal(New Point(150, 200), place)
        ' The rows are ordered by ID, so ticking indices 0 and 2 marks IDs 1 and 3, which gives
        ' True, False, True.
        Assert.Equal({True, False, True}, dv.Table.Rows.Cast(Of DataRow).Select(Function(r) CBool(r("Select"))).ToArray())
    End Sub

    <Fact>
    Public Sub NewMasterButtonOpensTheMasterForm()
        Dim p As New PopClass
        Dim master As New TestMaster
        Dim fields() As String = {"Code", "Name"}
        Dim state As String = "", searched As String = ""
        CloseDialogs(Sub() p.ZShowPop("Ledgers", Dal.GetDataView("Select Code, Name From HelpLedger"), fields, fields, {8, 20}, "Code", MasterForm:=master, ButtonText:="Create"),
                     Function(f)
                         ' The master form is also shown modally, so the same answer sees it. It
                         ' sets OutPutText and closes it with OK.
                         If f Is master Then
                             master.OutPutText = "Z9"
                             Return DialogResult.OK
                         End If
                         Dim button As ToolStripButton = CType(GetField(f, "ButtonNewMaster"), ToolStripButton)
                         state = button.Enabled & " " & button.Text
                         Search(f).Text = "Q"
                         ' The click is queued with BeginInvoke so that it runs after this answer
                         ' returns. The click shows the master form, and a later tick answers it
                         ' in the branch above.
                         f.BeginInvoke(Sub()
                                           button.PerformClick()
                                           ' The master form's OutPutText ("Z9") has replaced the
                                           ' search text by now, and the master form received "Q"
                                           ' as its InputText.
                                           searched = Search(f).Text
                                           Press(f, Keys.Escape)
                                       End Sub)
                         Return DialogResult.None
                     End Function)
        Assert.Equal("True Create", state)
        Assert.Equal("Q", master.InputText)
        Assert.Equal("Z9", searched)
    End Sub

    ''' <summary>A form holding a DB text box (given the DAL) and a box after it.</summary>
    Private Shared Function NewBox(Optional ByVal callMaster As Boolean = False) As DBTextBoxMultiKey
        Dim f As New Form With {.Width = 500, .Height = 300}
        ' ComboStyle is off and the DAL is set on the box. callMaster decides whether the master
        ' form can be called.
        Dim box As New DBTextBoxMultiKey With {.Name = "txtLedger", .DAL = Dal, .Left = 20, .Top = 20, .CallMasterForm = callMaster, .ComboStyle = False}
        f.Controls.Add(box)
        ' The second text box gives the form a control that follows the DB box.
        f.Controls.Add(New TextBox With {.Name = "txtNext", .Left = 20, .Top = 60})
        ' The form is shown and the box is made active, so key and validation handlers run as they
        ' would on a live form.
        f.Show()
        box.Focus()
        f.ActiveControl = box
        Return box
    End Function

    Private Shared Sub Leave(ByVal box As DBTextBoxMultiKey, Optional ByVal answer As Func(Of Form, DialogResult) = Nothing)
        ' The protected OnValidating is invoked by reflection. Any dialog it opens is cancelled
        ' unless a different answer is given.
        CloseDialogs(Sub() Invoke(box, "OnValidating", New System.ComponentModel.CancelEventArgs), If(answer, Function(f) DialogResult.Cancel))
    End Sub

    <Fact>
    Public Sub DBTextBoxFindsTheCodeOnLeavingAndRefusesAWrongOne()
        Dim box As DBTextBoxMultiKey = NewBox()
        box.AddValidation("Select Code, Name, City From HelpLedger Where 1 = 1", "Code", {"Code", "Name"}, {"Code", "Name"}, {8, 20}, Keys.F1)
        Dim complete As Integer = 0
        ' The counter shows that CompleteValidation fires once for the found code.
        AddHandler box.CompleteValidation, Sub(s) complete += 1
        box.Text = "C3"
        Leave(box)
        ' Tag holds the key value. The indexer reads other columns of the found row, including
        ' City, which is not in the field lists.
        Assert.Equal("C3", box.Tag)
        Assert.Equal("Agra", box("City"))
        Assert.Equal(1, complete)
        ' A wrong code clears the box and opens the help with it; cancelling leaves the box empty.
        Dim typed As String = ""
        box.Text = "ZZ"
        Leave(box, Function(f)
                       typed = Search(f).Text
                       Return DialogResult.Cancel
                   End Function)
        Assert.Equal("ZZ", typed)
        Assert.Equal("", box.Text)
        Assert.Equal("", box.Tag)
        ' NeverValidate keeps the text without a lookup result.
        box.ValidationType = TaltaTra.ValidateType.NeverValidate
        box.Text = "ZZ"
        Leave(box)
        Assert.Equal("ZZ", box.Text)
        ' NeverValidate does no lookup, so the box's indexer returns an empty string for Name.
        Assert.Equal("", box("Name"))
        ' Closing the form cancels any dialog it raises on the way.
        CloseDialogs(Sub() box.FindForm().Close(), Function(d) DialogResult.Cancel)
    End Sub

    <Fact>
    Public Sub DBTextBoxHelpKeyAndButtonFillFromThePick()
        Dim box As DBTextBoxMultiKey = NewBox()
        box.PassExtraTabKey = False
        ' ButtonText adds a Button beside the box on the same parent. The later PerformClick uses
        ' it to open the same help.
        box.AddValidation("Select Code, Name From HelpLedger Where 1 = 1", "Code", {"Code", "Name"}, {"Code", "Name"}, {8, 20}, Keys.F1, ButtonText:="v")
        Dim pickSecond = Function(f As Form) As DialogResult
                             Dim g As DataGridView = Grid(f)
                             ' Row index 1 of the grid is picked. The assertions show that it is
                             ' B2 / Beta.
                             g.CurrentCell = g(0, 1)
                             Press(f, Keys.Enter)
                             Return DialogResult.None
                         End Function
        CloseDialogs(Sub() Press(box, Keys.F1), pickSecond)
        Assert.Equal("B2", box.Text)
        Assert.Equal("Beta", box("Name"))
        ' The text is cleared first, so B2 afterwards can only have come from the button's pick.
        box.Text = ""
        Dim button As Button = box.Parent.Controls.OfType(Of Button).First()
        CloseDialogs(Sub() button.PerformClick(), pickSecond)
        Assert.Equal("B2", box.Text)
        CloseDialogs(Sub() box.FindForm().Close(), Function(d) DialogResult.Cancel)
    End Sub

    <Fact>
    Public Sub DBTextBoxMultiSelectFillsTheSelectedIDs()
        Dim box As DBTextBoxMultiKey = NewBox()
        ' MultySelection is set before AddValidation.
        box.MultySelection = True
        box.AddValidation("Select ID, Name From HelpLedger Where 1 = 1", "Name", {"ID", "Name"}, {"ID", "Name"}, {5, 20}, Keys.F1)
        CloseDialogs(Sub() Press(box, Keys.F1), AddressOf TickFirstAndThird)
        ' The ticked IDs 1 and 3 come back as "(1, 3)", and the box's text becomes "Selected".
        Assert.Equal("(1, 3)", box.MultySelectedIDs)
        Assert.Equal("Selected", box.Text)
        CloseDialogs(Sub() box.FindForm().Close(), Function(d) DialogResult.Cancel)
        ' Ticking the row whose ID is 0 stands for all of them.
        box = NewBox()
        box.MultySelection = True
        DatabaseTests.Setup(Dal, "Create Table HelpGroup (ID Int Primary Key, Name VarChar(20))",
                            "Insert Into HelpGroup Values (0, 'Everyone')", "Insert Into HelpGroup Values (1, 'North')")
        box.AddValidation("Select ID, Name From HelpGroup Where 1 = 1", "Name", {"ID", "Name"}, {"ID", "Name"}, {5, 20}, Keys.F1)
        Dim forced As Integer = 0
        AddHandler box.ForcedValidation, Sub(s) forced += 1
        CloseDialogs(Sub() Press(box, Keys.F1), Function(f)
                                                     ' Row 0 holds ID 0. Ticking it gives an empty ID
                                                     ' list and the text "All", and ForcedValidation is
                                                     ' raised once.
                                                     Grid(f).CurrentCell = Grid(f)(2, 0)
                                                     Press(f, Keys.Enter)
                                                     Press(f, Keys.Escape)
                                                     Return DialogResult.None
                                                 End Function)
        Assert.Equal("", box.MultySelectedIDs)
        Assert.Equal("All", box.Text)
        Assert.Equal(1, forced)
        CloseDialogs(Sub() box.FindForm().Close(), Function(d) DialogResult.Cancel)
    End Sub

    <Fact>
    Public Sub DBTextBoxMasterKeyAndButtonOpenTheMasterForm()
        Dim box As DBTextBoxMultiKey = NewBox(callMaster:=True)
        Dim master As New TestMaster
        ' pMasterHelpKey and pMasterForm tie F3 and the btnMasterKey button to the master form.
        ' NewBox(callMaster:=True) turned this on.
        box.AddValidation("Select Code, Name From HelpLedger Where 1 = 1", "Code", {"Code", "Name"}, {"Code", "Name"}, {8, 20}, Keys.F1, ButtonText:="v", pMasterHelpKey:=Keys.F3, pMasterForm:=master)
        Dim openMaster = Function(f As Form) As DialogResult
                             ' Appending "-new" to InputText shows what text the master form
                             ' received. K becomes K-new, then K-new-new, which proves the box
                             ' passes in its text and takes the result back.
                             CType(f, TestMaster).OutPutText = CType(f, TestMaster).InputText & "-new"
                             Return DialogResult.OK
                         End Function
        box.Text = "K"
        ' Assert.Single shows that only the master form opened and no help pop-up appeared.
        Assert.Single(CloseDialogs(Sub() Press(box, Keys.F3), openMaster))
        Assert.Equal("K-new", box.Text)
        Dim masterButton As Button = Find(Of Button)(box.Parent, "btnMasterKey")
        Assert.Single(CloseDialogs(Sub() masterButton.PerformClick(), openMaster))
        Assert.Equal("K-new-new", box.Text)
        CloseDialogs(Sub() box.FindForm().Close(), Function(d) DialogResult.Cancel)
    End Sub

    <Fact>
    Public Sub DBTextBoxCommaListsKeepTheMasterFormAndShowNoMessage()
        Dim box As DBTextBoxMultiKey = NewBox()
        Dim state As String = ""
        ' This is the comma-list overload with a master form and button text. Assert.Empty shows
        ' that adding the validation shows no message.
        Assert.Empty(CloseDialogs(Sub() box.AddValidation("Select Code, Name From HelpLedger Where 1 = 1", "Code", "Code,Name", "Code,Name", "8,20", Keys.F1, "", "Ledgers", New TestMaster, "Create")))
        CloseDialogs(Sub() Press(box, Keys.F1), Function(f)
                                                     Dim b As ToolStripButton = CType(GetField(f, "ButtonNewMaster"), ToolStripButton)
                                                     ' Reading the pop-up's ButtonNewMaster shows that
                                                     ' the master form given to AddValidation reached the
                                                     ' help pop-up.
                                                     state = b.Enabled & " " & b.Text
                                                     Return DialogResult.Cancel
                                                 End Function)
        Assert.Equal("True Create", state)
        CloseDialogs(Sub() box.FindForm().Close(), Function(d) DialogResult.Cancel)
    End Sub

    <Fact>
    Public Sub XComboFillsKeepsTheKeyAndRefills()
        DatabaseTests.Setup(Dal, "Create Table HelpBranch (BranchID Int Primary Key, BranchName VarChar(20))",
                            "Insert Into HelpBranch Values (4, 'East')", "Insert Into HelpBranch Values (6, 'West')")
        Dim f As New Form
        Dim combo As New XCombo
        f.Controls.Add(combo)
        f.Show()
        ' After FillCombo the first row is selected: Tag holds its first column (4) and Text its
        ' second ("East").
        combo.FillCombo("Select BranchID, BranchName From HelpBranch Order By BranchID", Dal)
        Assert.Equal(4, CInt(combo.Tag))
        Assert.Equal("East", combo.Text)
        ' Tag2Text_Change selects by key, so 6 gives "West". The indexer returns that row's
        ' BranchName.
        combo.Tag2Text_Change(6)
        Assert.Equal("West", combo.Text)
        Assert.Equal("West", combo("BranchName"))
        DatabaseTests.Setup(Dal, "Insert Into HelpBranch Values (8, 'North')")
        ' ButtonX reloads the list after the third row was inserted. Cbo then holds 3 items and
        ' keeps "West" selected.
        Find(Of Button)(combo, "ButtonX").PerformClick()
        Assert.Equal(3, Find(Of ComboBox)(combo, "Cbo").Items.Count)
        Assert.Equal("West", combo.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub DBTextBoxTakesFieldListsWithSpaces()
        Dim cnn As New SqlConnection(Dal.GetConnectionString())
        cnn.Open()
        ' The program keeps this box to itself, so it is made by its name.
        Dim box As WaterTextBox = CType(Activator.CreateInstance(GetType(WaterTextBox).Assembly.GetType("TaltaTra.FormControls.DBTextBox")), WaterTextBox)
        Dim f As New Form
        f.Controls.Add(New TextBox)
        f.Controls.Add(box)
        f.Show()
        ' The overload is chosen by its exact parameter types. The field lists and widths have
        ' spaces after their commas, yet the headers come out as "Code,Name". Nothing is passed
        ' for the Object argument.
        box.GetType().GetMethod("ValidateWith", {GetType(String), GetType(String), GetType(SqlConnection), GetType(String), GetType(String), GetType(String), GetType(Object), GetType(String)}).Invoke(box,
            New Object() {"Select Code, Name From HelpLedger Where 1 = 1", "Code", cnn, "Code, Name", "Code, Name", "8, 20", Nothing, "New Master"})
        Dim headers As String = ""
        ' F4 opens the help even though no help key is among the ValidateWith arguments. Picking
        ' "B" then fills B2.
        CloseDialogs(Sub() Press(box, Keys.F4), Function(pop)
                                                     headers = String.Join(",", Grid(pop).Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))
                                                     Search(pop).Text = "B"
                                                     Press(pop, Keys.Enter)
                                                     Return DialogResult.None
                                                 End Function)
        Assert.Equal("Code,Name", headers)
        Assert.Equal("B2", box.Text)
        f.Close()
        cnn.Close()
    End Sub
End Class
