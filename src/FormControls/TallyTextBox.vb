' TallyTextBox extends WaterTextBox into a lookup box. On entry it runs the attached SQL query and
' shows the rows in a DataGridView placed on ListParent. As the user types, it highlights matching
' rows and moves the list position, and Up/Down keys move that position. On leaving the text box
' or the grid, the chosen row is committed: column 0 goes to Tag, column 1 to the text, and every
' column to DRowColl. The grid is then unbound and removed, and Leaved is raised. Attach must be
' called before the control is first entered, because Txt_Enter and FormatGrid read what it
' stores.
Option Explicit On
Namespace FormControls
    Friend Class TallyTextBox
        Inherits WaterTextBox

        ''' <summary>
        ''' QueryX and CnnX are the SQL text and connection that Txt_Enter runs; ExecuteReader needs
        ''' CnnX to be open at that moment.
        ''' </summary>
        Private QueryX As String = "", CnnX As SqlClient.SqlConnection
        Private Property Connection() As SqlClient.SqlConnection
            Get
                Connection = CnnX
            End Get
            Set(ByVal value As SqlClient.SqlConnection)
                CnnX = value
            End Set
        End Property
        Private Property BindingQuery() As String
            Get
                BindingQuery = QueryX
            End Get
            Set(ByVal value As String)
                QueryX = value
            End Set
        End Property
        ''' <summary>
        ''' AlreadyEntered stops Txt_Enter from requerying until Leaving resets it.
        ''' </summary>
        Private BindDG As New DataGridView, AlreadyEntered As Boolean = False
        ''' <summary>
        ''' Typing is True while focus is in the text box, and OnGrid is True while the mouse is
        ''' over the grid. Either one makes Leaving return without committing, and Typing also makes
        ''' DG_RowEnter ignore row changes.
        ''' </summary>
        Private CM As CurrencyManager, Typing As Boolean = False, OnGrid As Boolean = False
        ''' <summary>
        ''' CmPos keeps the last committed row index, which Txt_Enter restores into CM on the next
        ''' load.
        ''' </summary>
        Private CmPos As Integer = 0
        ''' <summary>
        ''' DRowColl holds the committed row's cell values keyed by column name, as read by
        ''' GetValue.
        ''' </summary>
        Private DRowColl As New Collection

        Private ListParentX As Control
        Private ListDockX As DockStyle = DockStyle.None

        Public Property ListParent() As Control
            Get
                Return ListParentX
            End Get
            Set(ByVal value As Control)
                ListParentX = value
            End Set
        End Property
        ''' <summary>
        ''' DFX, FLX and FSX are parallel arrays read with the same index in FormatGrid. FLX and FSX
        ''' therefore need at least as many elements as DFX.
        ''' </summary>
        Private DFX() As String, FLX() As String, FSX() As Integer

        ''' <summary>
        ''' A VB Collection is 1-based, so GetValue(1) is the first column. A missing index returns
        ''' "" instead of throwing.
        ''' </summary>
        Public Function GetValue(ByVal Index As Integer) As String
            Try
                GetValue = CStr(DRowColl(Index))
            Catch : GetValue = ""
            End Try
        End Function
        ''' <summary>
        ''' Collection keys compare without case, so "name" finds a column named "Name". An unknown
        ''' name returns "".
        ''' </summary>
        Public Function GetValue(ByVal ColName As String) As String
            Try
                GetValue = CStr(DRowColl(ColName))
            Catch : GetValue = ""
            End Try
        End Function
        Public Property ListDock() As DockStyle
            Get
                Return ListDockX
            End Get
            Set(ByVal value As DockStyle)
                ListDockX = value
            End Set
        End Property
        Public Sub New()
            InitiateBinding()
        End Sub
        Public Sub Attach(ByVal Query As String, ByVal Cnn As SqlClient.SqlConnection, ByVal DF() As String, ByVal FL() As String, ByVal FS() As Integer)
            QueryX = Query : CnnX = Cnn : DFX = DF : FLX = FL : FSX = FS
        End Sub
        Private Sub Txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
            Typing = True
            If AlreadyEntered = False Then
                AlreadyEntered = True
                Dim DT As New DataTable, BindSrc As BindingSource, Cmd As SqlClient.SqlCommand, Dr As SqlClient.SqlDataReader
                ' The grid is added to ListParentX on every load, and Leaving removes it again.
                ListParentX.Controls.Add(BindDG)
                BindSrc = New BindingSource
                Cmd = New SqlClient.SqlCommand(QueryX, CnnX)
                Dr = Cmd.ExecuteReader()
                ' The BindingSource copies the reader's records when DataSource is assigned, which
                ' lets the reader be closed before the grid is bound.
                BindSrc.DataSource = Dr
                Dr.Close()
                BindDG.DataSource = BindSrc

                ' -------------------------------------- Create Formatting -----------------------------------'
                BindDG.Dock = ListDockX
                FormatGrid(QueryX)
                ' -------------------------------------- Create Formatting -----------------------------------'
                CM = BindSrc.CurrencyManager()
                ' CurrencyManager clamps the position into the row range, so a stale CmPos cannot
                ' point past the end.
                CM.Position = CmPos
            End If
        End Sub
        ''' <summary>
        ''' The grid is visible only while there is text. The loop runs from the last row to the
        ''' first, so CM ends on the lowest matching row. For example, with rows "Apple", "Banana"
        ''' and "Apricot" and the text "ap", rows 2 and 0 turn gold and the position ends at 0.
        ''' </summary>
        Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
            If Len(Text) > 0 Then
                If BindDG.Visible = False Then BindDG.Visible = True
            Else
                If BindDG.Visible = True Then BindDG.Visible = False
            End If
            For I As Integer = BindDG.Rows.Count - 1 To 0 Step -1
                ' InStr returns 1 only when column 1 starts with the text, ignoring case. An empty
                ' search string also returns 1, so with no text every row matches and the position
                ' goes to 0.
                If InStr(BindDG.Item(1, I).Value & "", Text, CompareMethod.Text) = 1 Then
                    CM.Position = I
                    BindDG.Rows(I).DefaultCellStyle.BackColor = Color.Gold
                Else
                    BindDG.Rows(I).DefaultCellStyle.BackColor = Color.White
                End If
            Next
        End Sub
        ''' <summary>
        ''' CurrencyManager clamps the position, so Up on row 0 or Down on the last row leaves it in
        ''' place.
        ''' </summary>
        Private Sub Txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            Select Case e.KeyCode
                Case Keys.Up : CM.Position -= 1 : e.Handled = True : Exit Sub
                Case Keys.Down : CM.Position += 1 : e.Handled = True : Exit Sub
            End Select
        End Sub
        ''' <summary>
        ''' Clearing Typing first lets Leaving commit the row.
        ''' </summary>
        Public Sub Control_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
            Typing = False
            Leaving()
        End Sub
        Private Sub Leaving()
            Dim I As Integer
            ' If the mouse is over the grid, focus is moving into it. DG_Leave calls Leaving again
            ' later with OnGrid cleared.
            If (Typing = True) Or (OnGrid = True) Then Exit Sub
            ' With no rows, the position is -1, so nothing is committed.
            CmPos = CM.Position
            ' With empty text, or no row listed, Tag and DRowColl keep their previous values.
            If Text <> "" AndAlso CmPos >= 0 Then
                Tag = BindDG.Item(0, CmPos).Value & ""
                ' Typing stays on while the text is set, so the row it matches first does not
                ' replace the chosen one.
                Typing = True
                Text = BindDG.Item(1, CmPos).Value & ""
                Typing = False
                DRowColl.Clear()
                For I = 0 To BindDG.Columns.Count - 1
                    DRowColl.Add(BindDG.Item(I, CmPos).Value & "", BindDG.Columns.Item(I).Name)
                Next

            End If
            ' Unbinding, removing the grid and clearing AlreadyEntered make the next entry requery
            ' the data and start afresh.
            BindDG.DataSource = Nothing
            ListParentX.Controls.Remove(BindDG)
            AlreadyEntered = False
            RaiseEvent Leaved()
        End Sub
        ''' <summary>
        ''' The constructor calls this once, so the grid's settings and event handlers are wired a
        ''' single time for the life of the control.
        ''' </summary>
        Public Sub InitiateBinding()
            ' -------------------------------------- Create Formatting -----------------------------------'
            BindDG.Name = "BindDG"

            BindDG.AllowUserToAddRows = False
            BindDG.AllowUserToDeleteRows = False
            BindDG.AllowUserToResizeColumns = False
            BindDG.AllowUserToResizeRows = False

            BindDG.DefaultCellStyle.SelectionBackColor = Color.RoyalBlue
            BindDG.DefaultCellStyle.SelectionForeColor = Color.White

            BindDG.RowHeadersVisible = False
            BindDG.BackgroundColor = Color.White
            BindDG.GridColor = Color.Gray
            BindDG.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            BindDG.MultiSelect = False
            BindDG.Visible = False
            ListParentX = Me.TopLevelControl
            AddHandler BindDG.MouseEnter, AddressOf DG_MouseEnter
            AddHandler BindDG.MouseLeave, AddressOf DG_MouseLeave
            AddHandler BindDG.RowEnter, AddressOf DG_RowEnter
            AddHandler BindDG.KeyDown, AddressOf DG_KeyDown
            AddHandler BindDG.MouseDoubleClick, AddressOf DG_CellMouseDoubleClick
            AddHandler BindDG.MouseEnter, AddressOf DG_MouseEnter
            AddHandler BindDG.Leave, AddressOf DG_Leave
        End Sub
        ''' <summary>
        ''' Spreads the leftover grid width evenly over columns 1 and up, and hides column 0. For
        ''' example, a 300-wide grid with two extra 100-wide columns gives each one 50 more.
        ''' </summary>
        Private Sub FormatGridOld(ByVal Query As String)
            Dim Width As Integer = 0
            For I As Integer = 1 To BindDG.Columns.Count - 1
                Width += BindDG.Columns.Item(I).Width
            Next
            Width = BindDG.Width - Width
            For I As Integer = 1 To BindDG.Columns.Count - 1
                With BindDG.Columns.Item(I)
                    .Width += IIf(BindDG.Columns.Count > 1, Width / (BindDG.Columns.Count - 1), Width)
                End With
            Next
            BindDG.Columns(0).Visible = False
            BindDG.TabStop = False
            BindDG.Visible = True
            BindDG.BringToFront()
        End Sub
        ''' <summary>
        ''' Every column starts hidden, and only those whose header matches a DFX entry, ignoring
        ''' case, are shown with the FLX header and FSX width. For example, DF {"Code","Name"} with
        ''' FS {60,150} sets the grid width to 230.
        ''' </summary>
        Private Sub FormatGrid(ByVal Query As String)
            Dim TotalWidth As Integer = 0
            For cI As Integer = 0 To BindDG.Columns.Count - 1
                BindDG.Columns(cI).Visible = False
            Next
            For I As Integer = 0 To UBound(DFX)
                For cI As Integer = 0 To BindDG.Columns.Count - 1
                    If UCase(BindDG.Columns(cI).HeaderText) = UCase(DFX(I)) Then
                        BindDG.Columns(cI).HeaderText = FLX(I)
                        BindDG.Columns(cI).Width = FSX(I)
                        BindDG.Columns(cI).Visible = True
                        TotalWidth += FSX(I)
                    End If
                Next
            Next
            BindDG.Width = (TotalWidth + 20)
            BindDG.TabStop = False
            BindDG.Visible = True
            BindDG.BringToFront()
        End Sub
        Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            OnGrid = False
            Select Case e.KeyCode
                ' Tab returns focus to the text box instead of moving on through the grid.
                Case Keys.Tab : Focus()
                Case Keys.Enter
                Case Keys.LineFeed To Keys.Clear
            End Select
        End Sub
        ''' <summary>
        ''' Clearing OnGrid lets Leaving commit the row current in the grid.
        ''' </summary>
        Private Sub DG_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
            OnGrid = False
            Leaving()
        End Sub
        ''' <summary>
        ''' Mirrors the row the grid moves to into Tag, the text and DRowColl, but only when the
        ''' move was not caused by typing.
        ''' </summary>
        Private Sub DG_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
            If Typing = True Then Exit Sub
            ' With On Error Resume Next, a failed cell read skips that step without stopping the
            ' handler.
            On Error Resume Next
            Tag = BindDG.Item(0, e.RowIndex).Value & ""
            MyBase.Text = BindDG.Item(1, e.RowIndex).Value & ""
            DRowColl.Clear()
            For I As Integer = 0 To BindDG.Columns.Count - 1
                DRowColl.Add(BindDG.Item(I, e.RowIndex).Value & "", BindDG.Columns.Item(I).Name)
            Next
        End Sub
        ''' <summary>
        ''' Double-clicking puts focus back in the text box and sends Tab, moving focus to the next
        ''' control. That raises Leave, which commits the row.
        ''' </summary>
        Private Sub DG_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Focus()
            SendKeys.Send("{TAB}")
        End Sub
        Private Sub DG_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
            OnGrid = True
        End Sub
        Private Sub DG_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            OnGrid = False
        End Sub
        ''' <summary>
        ''' Leaved is raised after each Leaving call that gets past its early exit.
        ''' </summary>
        Public Event Leaved()
    End Class
End Namespace
