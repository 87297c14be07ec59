Imports TaltaTra.FormControls

''' <summary>The master-entry base forms, through subclasses that override what a program overrides.</summary>
Public Class BaseFormTests
    ''' <summary>Clicks a toolbar button of a base form, answering Yes to every prompt.</summary>
    Private Shared Function Click(ByVal f As Form, ByVal button As String) As List(Of String)
        ' Runs the form's Button_Click with the named button field as sender, which is how every
        ' test presses a toolbar button. Any confirmation is answered Yes, and the tests search
        ' the returned list for messages.
        Return CloseDialogs(Sub() Invoke(f, "Button_Click", GetField(f, button), EventArgs.Empty), Function(d) DialogResult.Yes)
    End Function

    Private Shared Function AddMustField(ByVal f As Form) As WaterTextBox
        ' The caption is what the blank-field message quotes, so leaving this box empty should
        ' give "'Name' can not be left blank".
        Dim box As New WaterTextBox With {.Name = "txtName", .MustField = True, .MustFieldCaption = "Name"}
        CType(GetField(f, "Panel1"), Panel).Controls.Add(box)
        ' The box goes into Panel1 before the form is shown, and each test that uses this helper
        ' closes the form at its end.
        f.Show()
        Return box
    End Function

    <Fact>
    Public Sub MasterBaseFromRunsEachMode()
        Dim f As New TestMaster With {.FormText = "Ledger"}
        Dim name As WaterTextBox = AddMustField(f)
        Click(f, "ButtonAdd")
        Assert.Equal("Ledger - Add", f.Text)
        ' OK with the box empty must raise exactly one dialog and leave the form in Add mode so
        ' the entry can be corrected.
        Assert.Contains("'Name' can not be left blank", Assert.Single(Click(f, "ButtonOk")))
        Assert.Equal("Add", f.Mode)
        name.Text = "Cash"
        ' Once the name is filled in, OK raises no dialog and empties the box for the next entry.
        Assert.Empty(Click(f, "ButtonOk"))
        Assert.Equal("", name.Text)
        ' Escape quits the mode after asking.
        Assert.Contains("Quit?", Assert.Single(CloseDialogs(Sub() Invoke(f, "OnKeyPress", New KeyPressEventArgs(ChrW(27))), Function(d) DialogResult.Yes)))
        Assert.Equal("", f.Mode)
        Assert.True(CType(GetField(f, "ButtonAdd"), Button).Visible)
        ' Each record mode picks a record through ShowHelp and stops when it finds none.
        f.HelpResults.Enqueue(True)
        Click(f, "ButtonEdit")
        Assert.Equal("Edit", f.Mode)
        name.Text = "Bank"
        Click(f, "ButtonOk")
        For Each button As String In {"ButtonDelete", "ButtonPrint", "ButtonRecordCancel"}
            f.HelpResults.Enqueue(True)
            Click(f, button)
        Next
        Assert.Equal("", f.Mode)
        ' The log covers the whole test: two DoSave Add entries, then each Edit, Delete, Print and
        ' RecordCancel action between its successful ShowHelp and the failing one after it.
        Assert.Equal({"DoSave Add", "DoSave Add", "ShowHelp Edit", "DoSave Edit", "ShowHelp Edit", "ShowHelp Delete", "DeleteData", "ShowHelp Delete",
                      "ShowHelp Print", "Print", "ShowHelp Print", "ShowHelp RecordCancel", "RecordCancel", "ShowHelp RecordCancel"}, f.Calls.ToArray())
        ' With confirmations off, delete and record cancel go ahead without asking.
        f.ConfirmationMsg = False
        ' Cleared so that the next expectation covers only the runs without confirmations.
        f.Calls.Clear()
        For Each button As String In {"ButtonDelete", "ButtonRecordCancel"}
            f.HelpResults.Enqueue(True)
            Assert.Empty(Click(f, button))
        Next
        Assert.Equal({"ShowHelp Delete", "DeleteData", "ShowHelp Delete", "ShowHelp RecordCancel", "RecordCancel", "ShowHelp RecordCancel"}, f.Calls.ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub MasterBaseFrom2ReturnsToBrowseModePrintsAndDeletes()
        Dim f As New TestMaster2 With {.FormText = "Item"}
        Dim name As WaterTextBox = AddMustField(f)
        f.HelpResults.Enqueue(True)
        Click(f, "ButtonEdit")
        ' The option buttons choose what to edit before the record is picked.
        Invoke(f, "BaseRB1_Click", GetField(f, "BaseRB3"), EventArgs.Empty)
        Assert.False(CType(GetField(f, "ButtonAdd"), Button).Visible)
        name.Text = "Pen"
        Click(f, "ButtonOk")
        ' A successful save here returns the form to browse mode: Mode is empty, Add is back, OK
        ' is hidden and the title loses its mode suffix.
        Assert.Equal("", f.Mode)
        Assert.True(CType(GetField(f, "ButtonAdd"), Button).Visible)
        Assert.False(CType(GetField(f, "ButtonOk"), Button).Visible)
        Assert.Equal("Item", f.Text)
        f.HelpResults.Enqueue(True)
        Click(f, "ButtonPrint")
        Assert.Equal({"ShowHelp Edit", "DoSave Edit", "ShowHelp Edit", "ShowHelp Print", "Print", "ShowHelp Print"}, f.Calls.ToArray())
        ' With confirmations off, delete and record cancel go ahead without asking.
        f.ConfirmationMsg = False
        f.Calls.Clear()
        For Each button As String In {"ButtonDelete", "ButtonRecordCancel"}
            f.HelpResults.Enqueue(True)
            Click(f, button)
            Invoke(f, "BaseRB1_Click", GetField(f, "BaseRB3"), EventArgs.Empty)
        Next
        Assert.Equal({"ShowHelp Delete", "DeleteData", "ShowHelp Delete", "ShowHelp RecordCancel", "RecordCancel", "ShowHelp RecordCancel"}, f.Calls.ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub MasterBaseFrom3SavesAndDeletes()
        Dim f As New TestMaster3
        Dim name As WaterTextBox = AddMustField(f)
        Click(f, "ButtonAdd")
        name.Text = "Tax"
        Click(f, "ButtonOk")
        Click(f, "ButtonCancel")
        f.HelpResults.Enqueue(True)
        Click(f, "ButtonDelete")
        Assert.Equal("", f.Mode)
        ' With confirmations off, delete goes ahead without asking.
        f.ConfirmationMsg = False
        f.HelpResults.Enqueue(True)
        Click(f, "ButtonDelete")
        ' Both deletes reach DeleteData, the first because Click answers Yes and the second
        ' because nothing is asked; one DoSave Add comes before them.
        Assert.Equal({"DoSave Add", "ShowHelp Delete", "DeleteData", "ShowHelp Delete", "ShowHelp Delete", "DeleteData", "ShowHelp Delete"}, f.Calls.ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub MasterBaseFromWithoutAEDSavesAndQuitsWhenCalled()
        Dim f As New TestMasterWithoutAED With {.CallFromEntry = True}
        Dim name As WaterTextBox = Nothing
        Dim shown As List(Of String) = CloseDialogs(Sub() f.ShowDialog(), Function(d)
                                                                             ' Dialogs other than the form are answered Yes. For
                                                                             ' the form itself, the must field is added, the
                                                                             ' clicks are queued and None is returned so the form
                                                                             ' stays open.
                                                                             If d IsNot f Then Return DialogResult.Yes
                                                                             name = New WaterTextBox With {.Name = "txtName", .MustField = True, .MustFieldCaption = "Name"}
                                                                             CType(GetField(f, "Panel1"), Panel).Controls.Add(name)
                                                                             ' BeginInvoke posts both clicks to the form's
                                                                             ' message loop, so they run after this callback
                                                                             ' returns and while ShowDialog is running; OK goes
                                                                             ' first, with the box still empty.
                                                                             f.BeginInvoke(Sub()
                                                                                               Invoke(f, "Button_Click", GetField(f, "ButtonOk"), EventArgs.Empty)
                                                                                               Invoke(f, "Button_Click", GetField(f, "ButtonCancel"), EventArgs.Empty)
                                                                                           End Sub)
                                                                             Return DialogResult.None
                                                                         End Function)
        Assert.Contains("'Name' can not be left blank", shown(1))
        ' A modal form that is hidden ends ShowDialog, which is what lets the test go on; a single
        ' DoSave is logged across the two clicks.
        Assert.False(f.Visible)
        Assert.Equal({"DoSave"}, f.Calls.ToArray())
    End Sub
End Class
