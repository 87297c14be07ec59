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
        Application.DoEvents()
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
End Class
