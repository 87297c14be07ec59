' A lookup pop-up that shows the rows of DataViewX in a grid, lets the user narrow them by typing,
' and returns the chosen row in Drow, with B telling whether a row was taken. Load binds the grid
' and a CurrencyManager to the same view. FormatGrid shows only the DsplFlds columns, using LabelX
' headers and SizeX widths, and FormatMe sizes the form and builds the field combo and a one-row
' filter grid. Each search mode works by rewriting DataViewX.RowFilter with
' Convert(field,'System.String') LIKE expressions, so grid rows and CurrencyManager positions
' refer to the filtered, sorted view. The chosen search field is kept in MyOwner.SelText from one
' opening to the next.
Namespace HelpComponents
Public Class frmPop
    ''' <summary>
    ''' Pattern prefix put before the typed text in every LIKE clause: "" matches from the start of
    ''' the value, and "%" matches anywhere in it.
    ''' </summary>
    Public GlobalSrch As String
    Public Order As String
    Public SearchFilter As String
    Public SearchColIndex As Integer
    ''' <summary>
    ''' Computed by FormatGrid as 22 plus the widths of the shown columns, then used by FormatMe as
    ''' the grid width.
    ''' </summary>
    Public WidthX As Integer
    ''' <summary>
    ''' A positive value fixes the form height; zero lets FormatMe derive the height from the width.
    ''' </summary>
    Public HeightX As Integer
    Public MyOwner As PopClass
    ''' <summary>
    ''' Chooses 7 or 9 pixels per SizeX unit, and decides whether FormatMe stretches columns and
    ''' derives the height.
    ''' </summary>
    Public AutoSizeX As Boolean = True
    Public ComboStyle As Boolean = False
    Private Sub frmPop_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the search field chosen here so that FormatMe can restore it the next time this
        ' owner opens the form.
        MyOwner.SelText = cboFields.Text
    End Sub
    Private Sub frmPop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' In multi-select mode, Escape keeps the current row as the result unless there is
                ' none.
                If MultySelRequir Then
                    If CurrencyManagerX.Position < 0 Then
                        B = False
                        Me.Close()
                    ElseIf DataGridX.Rows.Count = 0 Or CurrencyManagerX.Position < 0 Then
                        B = False
                        Me.Close()
                    Else
                        Drow = DataViewX(CurrencyManagerX.Position).Row
                        B = True
                        Me.Close()
                    End If
                Else
                    B = False
                    Me.Close()
                End If
            ' With a single selection, Enter returns the current row and closes. With
            ' multi-select, it only toggles the Select checkbox of the current row and leaves the
            ' form open.
            Case Keys.Enter
                Try
                    If DataGridX.Rows.Count = 0 Or CurrencyManagerX.Position < 0 Then
                        B = False
                        Me.Close()
                    Else
                        Drow = DataViewX(CurrencyManagerX.Position).Row
                        B = True
                        If Not MultySelRequir Then
                            Me.Close()
                            DataGridX.DataSource = Nothing
                        Else 'Multid selection requireing more than one table selection
                            ' Errors here, such as a grid with no "Select" column, are swallowed
                            ' by the empty Catch.
                            If DataGridX.CurrentRow.Cells("Select").Value = True Then
                                DataGridX.CurrentRow.Cells("Select").Value = False
                            Else
                                DataGridX.CurrentRow.Cells("Select").Value = True
                            End If
                        End If
                    End If
                Catch
                End Try
        End Select
    End Sub
    Private Sub frmPop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The form is hidden while the grid is rebuilt and resized, then shown again.
        Me.Visible = False
        ' Load sets Editing to 1, so DataGridSearch_GotFocus does nothing until Editing is set
        ' back to 0.
        Editing = 1
        ' The grid is unbound and its columns cleared so that binding again generates a fresh set
        ' of columns from the view.
        DataGridX.DataSource = Nothing
        DataGridX.Columns.Clear()
        ' The grid inherits the form's BindingContext, so this manager's Position follows the
        ' grid's current row. ReturnDataRow relies on that to find the chosen row.
        CurrencyManagerX = Me.BindingContext(DataViewX)
        DataGridX.DataSource = DataViewX
        Dim i As Integer = 0
        Dim ScreenMargin As Integer
        For Each dc As DataColumn In DataViewX.Table.Columns
            ' This relies on the grid columns, generated from the DataSource just set, being in the
            ' same order as the table columns.
            If dc.DataType Is GetType(Decimal) Or dc.DataType Is GetType(Double) Or dc.DataType Is GetType(Long) Or dc.DataType Is GetType(Integer) Then
                DataGridX.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            i += 1
        Next
        DataGridX.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
        ' A negative Position means the view has no current row.
        If CurrencyManagerX.Position < 0 Then
            B = False
        End If
        FormatGrid()
        Me.Visible = True
        ' Setting the text raises txtSearch_TextChanged, so the grid opens already filtered by the
        ' passed text.
        If SearchTextX <> "" Then
            txtSearch.Text = SearchTextX
            SearchTextFocus()
        Else
            DataGridX.Focus()
        End If
        Try
            If MultySelRequir Then
                If DataGridX.Rows.Count > 0 Then
                    ' In multi-select mode the first row's third cell becomes current. The Try
                    ' covers grids with fewer columns.
                    DataGridX.CurrentCell = DataGridX.Rows.Item(0).Cells(2)
                    DataGridX.CurrentCell.Selected = True
                End If
            End If
        Catch
        End Try
        ScreenMargin = 10
        ' These steps keep the form on screen with a 10 pixel margin. If it runs past the bottom,
        ' it moves up by its height plus 25 (ScreenMargin / 2 + 20).
        If Me.Right + ScreenMargin > My.Computer.Screen.Bounds.Right Then
            ' Example: with the screen's right edge at 1920 and the form's right edge at 1950,
            ' Left drops by 40, so the form ends 10 pixels inside the edge.
            Me.Left = Me.Left - (Me.Right - My.Computer.Screen.Bounds.Right + ScreenMargin)
        End If

        If Me.Bottom + ScreenMargin > My.Computer.Screen.Bounds.Bottom Then
            Me.Top = Me.Top - (Me.Height + ScreenMargin / 2 + 20)
        End If

    End Sub

    Private Sub FormatGrid()
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            ' Each child control gets a fixed bold Arial font, and the form itself then takes
            ' FontX.
            ctrl.Font = New Font("Arial", 10, FontStyle.Bold)
        Next
        Me.Font = FontX
        Dim i As Integer
        Dim j As Integer
        ' Every column is hidden first. Only the columns named in DsplFlds are shown again, in the
        ' loop below.
        For i = 0 To DataGridX.Columns.Count - 1
            DataGridX.Columns(i).Visible = False
        Next
        WidthX = 22
        VisibleCols = 0
        For j = 0 To DsplFlds.GetUpperBound(0)
            For i = 0 To DataGridX.Columns.Count - 1
                ' Names match without regard to case. j indexes DsplFlds, LabelX and SizeX
                ' together, so those three arrays must line up.
                If UCase(DataGridX.Columns(i).Name.ToString) = UCase(DsplFlds(j)) Then
                    DataGridX.Columns(i).Visible = True
                    DataGridX.Columns(i).HeaderText = LabelX(j)
                    If AutoSizeX Then
                        ' Example: SizeX values "10" and "20" with AutoSizeX give columns 70 and
                        ' 140 pixels wide and a WidthX of 22 + 70 + 140 = 232.
                        DataGridX.Columns(i).Width = Val(SizeX(j)) * 7
                    Else
                        DataGridX.Columns(i).Width = Val(SizeX(j)) * 9
                    End If
                    DataGridX.Columns(i).SortMode = DataGridViewColumnSortMode.Automatic
                    If AutoSizeX Then
                        WidthX = WidthX + Val(SizeX(j)) * 7
                    Else
                        WidthX = WidthX + Val(SizeX(j)) * 9
                    End If
                    VisibleCols += 1
                End If
            Next i
        Next j
        ' At least 1, because FormatMe divides by this count.
        If VisibleCols = 0 Then
            VisibleCols = 1
        End If
        FormatMe(WidthX)
    End Sub
    Private Sub FormatMe(ByVal Widthx As Integer)
        Dim i As Integer
        Dim deltaW As Integer
        Dim cntr As Integer
        Dim cnt As Integer
        ' A grid narrower than the form's minimum width is widened to that minimum. With
        ' AutoSizeX, the extra space is split by the count of visible columns and added to each
        ' column. Example: a minimum of 400 and a WidthX of 232 leave 168 spare, so 2 visible
        ' columns get 84 pixels each.
        If Widthx < MinimumSize.Width Then
            cnt = Widthx
            Widthx = MinimumSize.Width
            deltaW = Widthx - cnt
            cntr = DataGridX.Columns.Count
            If AutoSizeX Then
                For i = 0 To cntr - 1
                    DataGridX.Columns(i).Width = DataGridX.Columns(i).Width + deltaW / VisibleCols
                Next
            End If
        End If
        DataGridX.Width = Widthx
        Me.Width = Widthx + 10
        ' A negative HeightX leaves the height unchanged. With AutoSizeX, a 410-pixel-wide form
        ' gets 410 * 11 / 16, which rounds to 282.
        If HeightX > 0 Then
            Me.Height = HeightX
        ElseIf HeightX = 0 Then
            If AutoSizeX Then
                Me.Height = Me.Width * 11 / 16
            Else
                Me.Height = 350
            End If
        End If
        DataGridX.Height = Me.Height - Group1.Height
        ' Zero for both TopX and LeftX means centre the form; any other pair places it at those
        ' coordinates.
        If TopX = 0 And LeftX = 0 Then
            Me.CenterToScreen()
        Else
            Me.Top = TopX
            Me.Left = LeftX
        End If
        Panel1.Height = DataGridX.Height + Group1.Height
        ' The form ends up exactly as tall as the grid plus the search group.
        Me.Height = Panel1.Height

        DataGridSearch.Columns.Clear()
        ' The filter grid gets a clone of every column with the same width and visibility, so its
        ' cells sit above the matching data columns. Only visible columns with a non-blank header
        ' go into the field combo.
        For i = 0 To DataGridX.Columns.Count - 1

            DataGridSearch.Columns.Add(DataGridX.Columns(i).Clone) 'it allows to clone the columns
            DataGridSearch.Columns(i).Width = DataGridX.Columns(i).Width
            DataGridSearch.Columns(i).Visible = DataGridX.Columns(i).Visible
            If DataGridX.Columns(i).Visible And Trim(DataGridX.Columns(i).HeaderText) <> "" Then
                cboFields.Items.Add(DataGridX.Columns(i).HeaderText)
            End If
        Next i
        ' The filter grid holds a single row; DataGridSearchTextChanged reads its values from row
        ' 0.
        DataGridSearch.Rows.Add()
        DataGridSearch.Rows.Item(0).Height = 18
        DataGridSearch.Width = DataGridX.Width

        Try
            ' This fails when the combo has no items, and the Catch ignores that.
            cboFields.SelectedIndex = 0
        Catch
        End Try
        If SearchLabelX <> "" Then
            cboFields.Text = SearchLabelX
        End If
        ' The field remembered from the last closing replaces any label set just before.
        cboFields.Text = MyOwner.SelText
        FormatForMultiselection(Me)

    End Sub
    Private Sub ReturnDataRow()
        ' Drow is taken from the view at the manager's Position, so it is the row under the cursor
        ' after any sort or filter.
        If DataGridX.Rows.Count = 0 Or CurrencyManagerX.Position < 0 Then
            B = False
            Me.Close()
        Else
            Drow = DataViewX(CurrencyManagerX.Position).Row
            B = True
            Me.Close()
        End If
    End Sub
    Private Sub SearchTextFocus()
        txtSearch.SelectionLength = 0
        ' Puts the caret after the last character without selecting text, so the next typed key
        ' adds to the search instead of replacing it.
        txtSearch.SelectionStart = Len(txtSearch.Text)
        txtSearch.Focus()
    End Sub
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                DataGridX.Focus()
            Case Keys.Up
                DataGridX.Focus()
        End Select
    End Sub
    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        Select Case e.KeyChar
            Case "["c, "'"c, "%"c
                ' Replacing the char with ChrW(0) drops the key, so these characters never reach
                ' the search text or, through EditingControlShowing, a filter-grid cell.
                e.KeyChar = ChrW(0)
        End Select
    End Sub
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim i As Integer
        Dim j As Integer
        Dim Clause As String
        Try
            ' With no current cell, the column falls back to the one saved by the last search, and
            ' the row stays 0.
            X = DataGridX.CurrentCell.ColumnIndex
            Y = DataGridX.CurrentCell.RowIndex
        Catch
            X = CurrentColX
        End Try
        ' Quotes and the pattern characters of LIKE in the text are matched as themselves.
        Dim Typed As String = Replace(Replace(Replace(Replace(txtSearch.Text, "[", "[[]"), "*", "[*]"), "%", "[%]"), "'", "''")
        ' An empty box or a lone "*" removes the filter and shows all rows.
        If txtSearch.Text = "" Or txtSearch.Text = "*" Then
            DataViewX.RowFilter = Nothing
        Else
            ' Global mode joins one LIKE test per display field with OR. Example: in Contains
            ' mode, typing ab gives Convert(F1,'System.String') LIKE '%ab%' OR
            ' Convert(F2,'System.String') LIKE '%ab%'.
            If ToolOption.Text = GlobalSearch.Text Then
                Clause = ""
                For i = 0 To DsplFlds.GetUpperBound(0)
                    If "" & DsplFlds(i) & "" <> "" Then
                        If i = 0 Then
                            Clause = "Convert(" & DsplFlds(i) & ",'System.String') LIKE '" & GlobalSrch & Typed & "%'"
                        Else
                            Clause = Clause & " OR Convert(" & DsplFlds(i) & ",'System.String') LIKE '" & GlobalSrch & Typed & "%'"
                        End If
                    End If
                Next
                DataViewX.RowFilter = Clause
            Else
                ' Single-field mode filters on the field name held in cboFields.Tag. If no label
                ' matches, Tag keeps its previous value. If the expression then fails, the Catch
                ' clears the filter.
                j = 0
                Try
                    For i = 0 To LabelX.GetUpperBound(0)
                        ' LabelX and DsplFlds are parallel arrays, so a header matched in LabelX
                        ' gives the field name at the same index. The field chosen in the combo
                        ' wins over the grid's current column.
                        If LabelX(i) = If(cboFields.Text <> "", cboFields.Text, DataGridX.Columns(X).HeaderText) Then
                            cboFields.Tag = DsplFlds(i)
                            Exit For
                        End If
                    Next
                    j = X
                    CurrentColX = j
                    DataViewX.RowFilter = "Convert(" & cboFields.Tag & ",'System.String')" & " LIKE '" & GlobalSrch & Typed & "%'"
                Catch
                    DataViewX.RowFilter = Nothing
                End Try
            End If
        End If
        Try
            ' Puts the cursor back on the same cell after filtering. If that row no longer exists,
            ' the error is ignored.
            DataGridX.CurrentCell = DataGridX.Rows(Y).Cells(X)
            DataGridX.CurrentCell.Selected = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a field also sorts the view by it, then reruns the search on that field with the
    ''' current text.
    ''' </summary>
    Private Sub cboFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFields.SelectedIndexChanged
        Dim i As Integer
        For i = 0 To LabelX.GetUpperBound(0)
            If cboFields.Text = LabelX(i) Then
                cboFields.Tag = DsplFlds(i)
                DataViewX.Sort = cboFields.Tag
                Exit For
            End If
        Next
        DataViewX.RowFilter = Nothing
        txtSearch_TextChanged(sender, e)
    End Sub
    Private Sub DataGridX_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridX.CellEnter
        DataGridX.CurrentCell = DataGridX.Rows(e.RowIndex).Cells(e.ColumnIndex)
        DataGridX.CurrentCell.Selected = True

    End Sub

    ''' <summary>
    ''' Committing at once makes a toggled Select checkbox hold its new Value inside this handler,
    ''' rather than only after the cell is left.
    ''' </summary>
    Private Sub DataGridX_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridX.CurrentCellDirtyStateChanged
        Dim CRow As Integer
        If sender.IsCUrrentCellDirty Then
            sender.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
        If MultySelRequir Then
            CRow = DataGridX.CurrentRow.Index
            ' A checked row whose second column holds 0 ends the selection at once, returning the
            ' current row.
            If DataGridX("Select", CRow).Value = True And DataGridX(1, CRow).Value = 0 Then
                ReturnDataRow()
                Me.Close()
            End If
        End If
    End Sub

    Private Sub DataGridX_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridX.ColumnHeaderMouseClick
        ' When the header text matches a combo item, the combo selects it, which runs
        ' cboFields_SelectedIndexChanged and changes the search field to the clicked column.
        cboFields.Text = DataGridX.Columns(e.ColumnIndex).HeaderText
    End Sub

    Private Sub DataGridX_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridX.DoubleClick
        B = DataGridX.Rows.Count <> 0
        ReturnDataRow()
        Me.Close()
    End Sub

    Private Sub DataGridX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridX.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Home
                    ' Ctrl+Up and Ctrl+Down move the grid to its first and last rows.
                    SendKeys.Send("^{Up}")
                Case Keys.End
                    SendKeys.Send("^{Down}")
                Case Keys.Up, Keys.Alt + Keys.S
                    ' Up on the first row returns to the search box, unless the owner is in combo
                    ' style. In combo style, Down on the last row returns to it instead.
                    If Group1.Visible And DataGridX.CurrentCell.RowIndex = 0 And MyOwner.ComboStyleOn = False Then
                        SearchTextFocus()
                    End If
                Case Keys.Down
                    If Group1.Visible And DataGridX.CurrentCell.RowIndex = DataGridX.Rows.Count - 1 And MyOwner.ComboStyleOn Then
                        SearchTextFocus()
                    End If
                ' A letter or digit typed in the grid is sent on to the search box or the filter
                ' grid. SendKeys queues the character, and focus moves before it is delivered.
                Case Keys.A To Keys.Z, Keys.D0 To Keys.D9, Keys.NumPad0 To Keys.NumPad9
                    If Group1.Visible Then
                        If e.KeyCode = Keys.NumPad0 Or e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.NumPad3 _
                        Or e.KeyCode = Keys.NumPad4 Or e.KeyCode = Keys.NumPad5 Or e.KeyCode = Keys.NumPad6 Or e.KeyCode = Keys.NumPad7 _
                        Or e.KeyCode = Keys.NumPad8 Or e.KeyCode = Keys.NumPad9 Then
                            ' Keypad codes are 48 higher than the digit characters: NumPad0 is 96,
                            ' and 96 - 48 gives 48, which is "0".
                            SendKeys.Send(Chr(e.KeyCode - Asc("0")))
                        Else
                            ' Letter key codes equal the upper-case character codes. Without Caps
                            ' Lock the letter is sent in lower case.
                            If My.Computer.Keyboard.CapsLock Then
                                SendKeys.Send(UCase(Chr(e.KeyCode)))
                            Else
                                SendKeys.Send(LCase(Chr(e.KeyCode)))
                            End If
                        End If
                        SearchTextFocus()
                    ElseIf DataGridSearch.Visible Then
                        DataGridSearch.Focus()
                        ' Keypad digits are sent as the digits, as above.
                        SendKeys.Send(Chr(IIf(e.KeyCode >= Keys.NumPad0 And e.KeyCode <= Keys.NumPad9, e.KeyCode - Asc("0"), e.KeyCode)))
                    End If
            End Select
        Catch ex As Exception
            ' Any failure in this handler sends focus to the search box.
            SearchTextFocus()
        End Try
    End Sub
    Private Sub DataGridSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            B = DataGridX.Rows.Count <> 0
            ReturnDataRow()
            Me.Close()
        ElseIf e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            DataGridX.Focus()
            ' Returning to the main grid highlights the row at the manager's Position, when there
            ' is one.
            If CurrencyManagerX.Position >= 0 Then
                DataGridX.Rows(CurrencyManagerX.Position).Selected = True
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            B = False
            Me.Close()
        ElseIf e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z Then
            ' The letter goes into the cell, which starts its edit.
            DataGridSearch.BeginEdit(True)
        ElseIf e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            ' Delete and Backspace blank the whole current filter cell and reopen it for editing.
            DataGridSearch(DataGridSearch.CurrentCell.ColumnIndex, DataGridSearch.CurrentCell.RowIndex).Value = ""
            DataGridSearch.BeginEdit(True)
        End If
    End Sub
    Private Sub DataGridSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridSearch.GotFocus
        If Editing = 0 Then
            DataGridSearch.BeginEdit(True)
            ' Right moves the caret to the end of the text the edit opens with, so it is not all
            ' selected.
            SendKeys.Send("{right}")
            Editing = 1
        End If
    End Sub
    Private Sub DataGridSearch_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridSearch.EditingControlShowing
        ' The editing control can be reused across cells and edits. Removing each handler before
        ' adding it keeps it from being attached twice and firing twice per keystroke.
        RemoveHandler e.Control.TextChanged, AddressOf Me.DataGridSearchTextChanged
        AddHandler e.Control.TextChanged, AddressOf Me.DataGridSearchTextChanged
        RemoveHandler e.Control.KeyPress, AddressOf Me.txtSearch_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Me.txtSearch_KeyPress
    End Sub
    Private Sub DataGridSearchTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim clause As String = ""
        Dim i As Integer
        ' The filter joins one LIKE test per visible column with AND. The column being edited uses
        ' the live editor text in sender, because its cell Value is not committed yet. The other
        ' columns use their stored values, and an empty value matches any text.
        For i = 0 To DataGridSearch.Columns.Count - 1 'clause creation for sequential filter
            If DataGridSearch.Columns(i).Visible Then
                If i <> DataGridSearch.CurrentCell.ColumnIndex Then
                    clause += " Convert(" + DataGridSearch.Columns(i).Name + ",'System.String')" + " LIKE '" & GlobalSrch & DataGridSearch.Item(i, 0).Value & "" & "%' AND "
                Else
                    clause += " Convert(" + DataGridSearch.Columns(i).Name + ",'System.String')" + " LIKE '" & GlobalSrch & sender.text & "" & "%' AND "
                End If
            End If
        Next i
        ' Dropping the last four characters removes the trailing "AND ", leaving only a harmless
        ' space.
        DataViewX.RowFilter = Mid(clause, 1, Len(clause) - 4) 'it returns a fltered data view.
    End Sub
    ''' <summary>
    ''' Opens the master form that PopClass keeps in NewObject, as the DB text box's master button
    ''' does, with the search text as its input.
    ''' </summary>
    Private Sub ButtonNewMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNewMaster.Click
        ' The search text is sent as the new master's input. The text coming back is written to
        ' the search box, which refilters the grid.
        NewObject.InputText = txtSearch.Text
        NewObject.CallFromEntry = True
        NewObject.ActiveControl = NewObject.ButtonAdd
        NewObject.ShowDialog()
        txtSearch.Text = NewObject.OutPutText
        NewObject.BackToNormalMode(Nothing)
    End Sub
    Private Sub ExitX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitX.Click
        B = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves the Next, Previous and Accept buttons and tells them apart by the
    ''' sender's name. Next and Previous move the grid's current row through the manager.
    ''' </summary>
    Private Sub NextX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextX.Click, PreviousX.Click, Accept.Click
        Select Case sender.name
            Case NextX.Name
                CurrencyManagerX.Position += 1
            Case PreviousX.Name
                CurrencyManagerX.Position -= 1
            Case Accept.Name
                ' Accept with no current row closes without a result; otherwise it returns the
                ' current row.
                If CurrencyManagerX.Position < 0 Then
                    B = False
                    Me.Close()
                Else
                    ReturnDataRow()
                    DataGridX.DataSource = Nothing
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Changes only the LIKE prefix used by later searches. For example, with "%" the text ab
    ''' matches "cab" as well as "abc".
    ''' </summary>
    Private Sub StartsWithToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartsWithToolStripMenuItem.Click, ContainsToolStripMenuItem.Click
        OptionGlobal.Image = sender.Image
        Select Case sender.name
            Case StartsWithToolStripMenuItem.Name
                OptionGlobal.Text = "Starts With"
                GlobalSrch = ""

            Case ContainsToolStripMenuItem.Name
                OptionGlobal.Text = "Contains"
                GlobalSrch = "%"
        End Select
    End Sub

    Private Sub SearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GlobalSearch.Click, MultiFieldSearch.Click, SingleFieldSearch.Click
        ' Each mode starts unfiltered. ToolOption.Text records the mode, and txtSearch_TextChanged
        ' compares it with GlobalSearch.Text.
        DataViewX.RowFilter = Nothing
        ToolOption.Text = sender.text
        Select Case sender.name
            Case SingleFieldSearch.Name
                ' Single-field mode uses starts-with matching, the search box and the field combo.
                StartsWithToolStripMenuItem_Click(StartsWithToolStripMenuItem, e)
                cboFields.Enabled = True
                Group1.Visible = True
                DataGridSearch.Visible = False
                txtSearch.Text = ""
                txtSearch.Focus()
            Case MultiFieldSearch.Name
                ' Multi-field mode hides the search box, shows an empty filter row, and makes it
                ' as tall as the search box.
                StartsWithToolStripMenuItem_Click(StartsWithToolStripMenuItem, e)
                cboFields.Enabled = True
                Group1.Visible = False
                DataGridSearch.Visible = True
                DataGridSearch.Rows.Clear()
                DataGridSearch.Rows.Add()
                DataGridSearch.Focus()
                Try
                    DataGridSearch.Rows.Item(0).Height = txtSearch.Height
                    DataGridSearch.Height = DataGridSearch.ColumnHeadersHeight + DataGridSearch.Rows.Item(0).Height
                Catch
                End Try
            Case GlobalSearch.Name
                ' Global mode uses contains matching over all display fields, so the field combo
                ' is disabled.
                StartsWithToolStripMenuItem_Click(ContainsToolStripMenuItem, e)
                cboFields.Enabled = False
                Group1.Visible = True
                DataGridSearch.Visible = False
                txtSearch.Text = ""
                txtSearch.Focus()
        End Select
    End Sub

End Class
End Namespace
