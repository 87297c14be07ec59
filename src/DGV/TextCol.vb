' Defines two custom DataGridView column types. The first is a text column whose cells edit
' through a TextBox-based control with a length cap, optional masking and Enter-as-Tab handling.
' The second is a combo column that loads its items from a query and remembers, for each grid row,
' which source row was picked. TextCol holds the text settings, and TextCell copies them into the
' editing control each time editing starts. TextCell.OnEnter passes over a column that is not a
' tab stop by sending the last navigation key again. XComboColumn needs FillCombo after it is in a
' grid that has a parent; its grid handlers fill a row-to-position table that FieldValue reads and
' Button_Click remaps after reloading.
Imports System.Drawing
Namespace DGV
Public Class TextCol : Inherits DataGridViewColumn
    ''' <summary>
    ''' Copied into the editor's MaxLength, so typing stops at 12 characters unless the property is
    ''' changed.
    ''' </summary>
    Private MaxLen As Integer = 12
    ''' <summary>
    ''' When False, TextCell.OnEnter moves focus on whenever a cell in this column is reached by
    ''' keyboard.
    ''' </summary>
    Private TabStopX As Boolean = True
    ''' <summary>
    ''' Nothing is the zero Char, which a TextBox treats as no mask, so text shows plainly by
    ''' default.
    ''' </summary>
    Private pwd As Char = Nothing
    Public Property TabStop() As Boolean
        Get
            Return TabStopX
        End Get
        Set(ByVal value As Boolean)
            TabStopX = value
        End Set
    End Property

    Public Sub New()
        MyBase.New(New TextCell())
    End Sub

    Public Property MaxInputLength() As Integer
        Get
            Return MaxLen
        End Get
        Set(ByVal value As Integer)
            MaxLen = value
        End Set
    End Property
    Public Property PasswordChar() As Char
        Get
            Return pwd
        End Get
        Set(ByVal value As Char)
            pwd = value
        End Set
    End Property


    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Keeps every cell created from the template a TextCell; Nothing passes the check
            ' unchanged.
            If value IsNot Nothing AndAlso Not GetType(TextCell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be a TextCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    Public Overrides Function Clone() As Object
        ' The base clone builds a fresh instance, so the three custom settings would fall back to
        ' 12, True and no mask unless copied here.
        Dim dataGridViewCol As TextCol = CType(MyBase.Clone(), TextCol)
        dataGridViewCol.MaxInputLength = Me.MaxInputLength
        dataGridViewCol.TabStop = Me.TabStop
        dataGridViewCol.PasswordChar = Me.PasswordChar
        Return dataGridViewCol
    End Function


End Class
Public Class TextCell : Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal InitialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        ' After the base prepares the editor, the owning TextCol's settings are pushed into it.
        ' Both casts throw if the column is not a TextCol or the editor is not a
        ' TextEditingControl. Value & "" turns Nothing into "" before it becomes Text.
        MyBase.InitializeEditingControl(rowIndex, InitialFormattedValue, dataGridViewCellStyle)
        Dim dataGridViewCol As TextCol = CType(Me.OwningColumn, TextCol)
        Dim EditCtl As TextEditingControl = DirectCast(DataGridView.EditingControl, TextEditingControl)
        EditCtl.MaxLength = dataGridViewCol.MaxInputLength
        EditCtl.Text = Me.Value & ""
        EditCtl.PasswordChar = dataGridViewCol.PasswordChar
        ' In a four-column grid, index 3 gets RKeyWorks False and index 0 gets LKeyWorks False; a
        ' one-column grid gets both False.
        If Me.OwningColumn.Index = Me.OwningColumn.DataGridView.Columns.Count - 1 Then
            EditCtl.RKeyWorks = False
        Else
            EditCtl.RKeyWorks = True
        End If
        If Me.OwningColumn.Index = 0 Then
            EditCtl.LKeyWorks = False
        Else
            EditCtl.LKeyWorks = True
        End If
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(TextEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' A new row starts with "" rather than Nothing, matching the String value type.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        MyBase.OnLeave(rowIndex, throughMouseClick)
    End Sub


    Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        ' Acts only on keyboard arrival into a non-tab-stop column. It reads the form's
        ' LastKeyEvent late-bound through the Object variable and queues Tab or Shift+Tab so focus
        ' keeps going the same way. For example, Shift+Tab or Left sends +{TAB} and Right sends
        ' {TAB}. Any exception, such as a form with no LastKeyEvent, is swallowed, and the cell
        ' keeps focus.
        Try
            Dim dataGridViewCol As TextCol = CType(Me.OwningColumn, TextCol)
            Dim frm As Object = dataGridViewCol.DataGridView.FindForm
            If Not throughMouseClick And Not dataGridViewCol.TabStop Then
                Dim KeyCode = frm.LastKeyEvent.KeyCode
                If KeyCode = Keys.Tab OrElse KeyCode = Keys.Enter Then
                    If frm.LastKeyEvent.Shift Then
                        SendKeys.Send("+{TAB}")
                    Else
                        SendKeys.Send("{TAB}")
                    End If
                ElseIf KeyCode = Keys.Left Then
                    SendKeys.Send("+{TAB}")
                ElseIf KeyCode = Keys.Right OrElse KeyCode = Keys.Enter Then
                    SendKeys.Send("{TAB}")
                End If
            End If
        Catch
        End Try
    End Sub

End Class

Class TextEditingControl : Inherits TextBox : Implements IDataGridViewEditingControl
    Public LKeyWorks As Boolean = True
    Public RKeyWorks As Boolean = True
    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Public Overloads Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal value As Object)
            ' Values that are not strings are ignored, and the current text stays.
            If TypeOf value Is String Then
                Me.Text = CStr(value)
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
        Select Case dataGridViewCellStyle.Alignment
            Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                Me.TextAlign = HorizontalAlignment.Center
            Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                Me.TextAlign = HorizontalAlignment.Left
            ' NotSet lands here, so text is right-aligned unless a style asks for left or center.
            Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.NotSet
                Me.TextAlign = HorizontalAlignment.Right
        End Select
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Up, Down and Escape go to the grid for row moves and cancelling. Every other key,
        ' including Left, Right, Home and End, stays in the text box, so the caret moves instead
        ' of the current cell.
        Select Case key
            Case Keys.Up, Keys.Down, Keys.Escape
                Return False
            Case Else
                Return True
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property


    Sub New()
    End Sub

    Private Sub Cell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Enter is turned into a Tab keystroke. It only reaches this handler because IsInputKey
        ' claims Enter.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Claiming Enter as an input key keeps it from being handled as a dialog key, so it
        ' arrives at Cell_KeyDown.
        Select Case keyData
            Case Keys.Enter
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

End Class

Public Class XComboColumn : Inherits DataGridViewComboBoxColumn
    ''' <summary>
    ''' The query and DAL are kept so Button_Click can reload the same data later.
    ''' </summary>
    Private Qry As String
    Private DalX As DatabaseObjects.DAL
    Private MyOwningGrid As New DataGridView
    ''' <summary>
    ''' MyEditingCtl points either at the grid's live combo editor or at NoEditingCtl. NoEditingCtl
    ''' is never shown and holds no items, so its SelectedIndex is -1.
    ''' </summary>
    Private MyEditingCtl As New DataGridViewComboBoxEditingControl
    Private NoEditingCtl As New DataGridViewComboBoxEditingControl
    ''' <summary>
    ''' Column 0 of each row is the key stored in cell Tags, and column 1 is the text shown in the
    ''' list.
    ''' </summary>
    Private DT As New DataTable("DT")
    ''' <summary>
    ''' Maps a grid row index to a row position in DT. Both columns are created without a type.
    ''' </summary>
    Private DTIndex As New DataTable("DTIndex")
    Private B As New Button

    ''' <summary>
    ''' Only the base clone is returned, so the copy starts with its own empty tables and button and
    ''' has no grid handlers until FillCombo runs on it.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return MyBase.Clone()
    End Function

    ''' <summary>
    ''' The column must already belong to a grid that has a Parent, or MyOwningGrid.Parent fails.
    ''' The query result needs at least two columns.
    ''' </summary>
    Public Sub FillCombo(ByVal Query As String, ByVal PDal As DatabaseObjects.DAL, Optional ByVal RefreshButton As Boolean = True)
        Dim I As Integer
        Dim R As DataRow
        Qry = Query
        DalX = PDal
        MyOwningGrid = Me.DataGridView
        DT.Clear()
        DT = PDal.GetDataTable(Query)
        Me.Items.Clear()
        For Each R In DT.Rows
            Me.Items.Add(R.Item(1))
        Next
        ' Removing before adding keeps one subscription per event when FillCombo is called again,
        ' instead of stacking handlers.
        RemoveHandler MyOwningGrid.CellEnter, AddressOf DG_CellEnter
        RemoveHandler MyOwningGrid.CellLeave, AddressOf DG_CellLeave
        RemoveHandler MyOwningGrid.EditingControlShowing, AddressOf DG_EditingControlShowing
        RemoveHandler MyOwningGrid.RowHeadersWidthChanged, AddressOf DG_RowHeadersWidthChanged
        RemoveHandler MyOwningGrid.ColumnWidthChanged, AddressOf DG_ColumnWidthChanged
        AddHandler MyOwningGrid.CellEnter, AddressOf DG_CellEnter
        AddHandler MyOwningGrid.CellLeave, AddressOf DG_CellLeave
        AddHandler MyOwningGrid.EditingControlShowing, AddressOf DG_EditingControlShowing
        AddHandler MyOwningGrid.RowHeadersWidthChanged, AddressOf DG_RowHeadersWidthChanged
        AddHandler MyOwningGrid.ColumnWidthChanged, AddressOf DG_ColumnWidthChanged
        RemoveHandler B.Click, AddressOf Button_Click
        AddHandler B.Click, AddressOf Button_Click
        DTIndex.Columns.Clear()
        DTIndex.Columns.Add("RowIndex")
        DTIndex.Columns.Add("SelIndex")
        B.Image = My.Resources.refresh
        B.FlatStyle = FlatStyle.Standard
        B.ImageAlign = ContentAlignment.MiddleLeft
        B.UseVisualStyleBackColor = True
        ' The button sits on the grid's parent, not on the grid, so its position is in parent
        ' coordinates, which is why the grid's Left and Top are added.
        MyOwningGrid.Parent.Controls.Add(B)
        ' LC ends at this column's right edge. With grid Left 10, row headers 41, columns 0 and 1
        ' at 100 and 80 wide, and Index 1, LC is 231 and B.Left is 205.
        Dim LC As Integer = MyOwningGrid.Left + MyOwningGrid.RowHeadersWidth
        For I = 0 To Me.Index
            LC = LC + MyOwningGrid.Columns.Item(I).Width
        Next
        B.UseVisualStyleBackColor = True
        B.Height = Me.HeaderCell.Size.Height - 2
        B.Width = 26
        B.Top = MyOwningGrid.Top + 2
        B.Left = LC - B.Width
        B.BringToFront()
        ' A hidden button still has its Click handler attached.
        B.Visible = RefreshButton
    End Sub

    Private Sub DG_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.ColumnIndex = Me.Index Then
            ' Until this cell's editor shows, no earlier cell's selection is read on leave.
            MyEditingCtl = NoEditingCtl
        End If
    End Sub
    Private Sub DG_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        'This sub is used to keep track of current selected thoug this combo (row and Index as Datatable)
        'Just make sure you wont get an error later in case you still working with Pre-vs grid
        Try
            Dim Found As Boolean = False
            Dim NR As DataRow
            ' If no editor was shown for this cell, MyEditingCtl is the placeholder with
            ' SelectedIndex -1, so DT.Rows(-1) throws. The Catch then leaves both the Tag and
            ' DTIndex unchanged.
            If e.ColumnIndex = Me.Index Then
                'This line means:
                'Setting the cell Tag (which is normally not used) to the value of selected value
                MyOwningGrid.CurrentCell.Tag = DT.Rows(MyEditingCtl.SelectedIndex).Item(0)
                'Loop for current index table to check if we already set the selindex loro rowindex
                For Each R As DataRow In DTIndex.Rows
                    If R.Item("RowIndex") = e.RowIndex Then
                        R.Item("SelIndex") = MyEditingCtl.SelectedIndex
                        Found = True
                    End If
                Next
                'This line is to add a new selected index checked above
                If Not Found Then
                    NR = DTIndex.NewRow()
                    NR.Item("RowIndex") = e.RowIndex
                    NR.Item("SelIndex") = MyEditingCtl.SelectedIndex
                    DTIndex.Rows.Add(NR)
                End If
            End If
        Catch
        End Try
    End Sub
    Private Sub DG_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        ' The grid raises this for every column, so only the editor for this column's cell is
        ' recorded.
        If MyOwningGrid.CurrentCell.ColumnIndex = Me.Index Then
            MyEditingCtl = e.Control
        End If
    End Sub
    ''' <summary>
    ''' Returns "" for a row with no recorded choice. The stored position indexes the current DT,
    ''' and Button_Click finds it again after a reload.
    ''' </summary>
    Default ReadOnly Property FieldValue(ByVal RowIndex As Integer, ByVal FieldName As String)
        Get
            For Each R As DataRow In DTIndex.Rows
                If R.Item("RowIndex") = RowIndex Then
                    Return DT.Rows.Item(R.Item("SelIndex")).Item(FieldName)
                End If
            Next
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as the named overload but by column position: 0 gives the key and 1 the
    ''' displayed text.
    ''' </summary>
    Default ReadOnly Property FieldValue(ByVal RowIndex As Integer, ByVal FieldIndex As Integer)
        Get
            For Each R As DataRow In DTIndex.Rows
                If R.Item("RowIndex") = RowIndex Then
                    Return DT.Rows.Item(R.Item("SelIndex")).Item(FieldIndex)
                End If
            Next
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Repeats FillCombo's placement so the button stays at this column's header edge when the row
    ''' header width changes.
    ''' </summary>
    Private Sub DG_RowHeadersWidthChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim I As Integer
        Dim LC As Integer = MyOwningGrid.Left + MyOwningGrid.RowHeadersWidth
        For I = 0 To Me.Index
            LC = LC + MyOwningGrid.Columns.Item(I).Width
        Next
        B.Height = Me.HeaderCell.Size.Height - 2
        B.Width = 26
        B.Top = MyOwningGrid.Top + 2
        B.Left = LC - B.Width
        B.BringToFront()
    End Sub
    ''' <summary>
    ''' Same recalculation when any column width changes, since widths left of this column shift its
    ''' edge.
    ''' </summary>
    Private Sub DG_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim I As Integer
        Dim LC As Integer = MyOwningGrid.Left + MyOwningGrid.RowHeadersWidth
        For I = 0 To Me.Index
            LC = LC + MyOwningGrid.Columns.Item(I).Width
        Next
        B.Height = Me.HeaderCell.Size.Height - 2
        B.Width = 26
        B.Top = MyOwningGrid.Top + 2
        B.Left = LC - B.Width
        B.BringToFront()
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim R As DataRow
        ' DT is replaced and Items rebuilt from the stored query. DTIndex positions still point
        ' into the old ordering until remapped below.
        DT.Clear()
        DT = DalX.GetDataTable(Qry)
        Me.Items.Clear()
        For Each R In DT.Rows
            Items.Add(R.Item(1))
        Next
        ' Each row's stored position is found again from the key in its cell Tag. A row whose key
        ' is gone loses its choice.
        For Each R In DTIndex.Select()
            Dim Key As Object = MyOwningGrid.Item(Me.Index, CInt(R.Item("RowIndex"))).Tag
            Dim Pos As Integer = -1
            For I As Integer = 0 To DT.Rows.Count - 1
                ' If a key appears more than once, the last match wins. For keys 5, 7 and 9 with a
                ' Tag of 7, Pos is 1.
                If Object.Equals(DT.Rows(I).Item(0), Key) Then Pos = I
            Next
            If Pos < 0 Then R.Delete() Else R.Item("SelIndex") = Pos
        Next
    End Sub

End Class
End Namespace
