' Shows a modal pick-list dialog (frmPop) over rows from a query or an existing DataView and
' reports whether a choice was made. Both ShowPop overloads run the query, split the
' comma-separated column, label and width lists into arrays, then hand everything to ZShowPop.
' ZShowPop copies its arguments into the module-level fields of PopMod, sets up the form and
' blocks in ShowDialog. Afterwards the result is read through State, GetValue, GetDRow and GetCM,
' which all read that same shared module state, so a later call overwrites what an earlier one
' left.
Namespace HelpComponents
    Public Class PopClass
        Public SelText As String = ""
        ''' <summary>
        ''' When True before ZShowPop, the dialog opens borderless at the given Top/Left, with no
        ''' taskbar entry and a compact toolbar, giving it a drop-down look.
        ''' </summary>
        Public ComboStyleOn As Boolean = False
        ''' <summary>
        ''' The OleDb overload: runs QueryX, turns the three comma lists into arrays and opens the
        ''' dialog with single selection, no master button and automatic sizing.
        ''' </summary>
        Public Function ShowPop(ByVal Name As String, ByVal ConnectionX As OleDb.OleDbConnection, ByVal QueryX As String, ByVal DisplayFields As String, ByVal FieldLabels As String, ByVal FieldSizes As String, ByVal SearchField As String, Optional ByVal SearchLabel As String = "", Optional ByVal SearchText As String = "", Optional ByVal Top As Integer = 0, Optional ByVal Left As Integer = 0, Optional ByVal Height As Integer = 0) As Boolean

            ' ExecuteReader needs ConnectionX to be open already, because nothing here opens it.
            Dim SqlCom As New OleDb.OleDbCommand(QueryX, ConnectionX)
            Dim Dr As OleDb.OleDbDataReader = SqlCom.ExecuteReader()
            Dim Table As New DataTable
            Table.TableName = "TPop"
            Table.Load(Dr)
            Dr.Close()
            Dim Dv As New DataView
            Dv.Table = Table
            Table.Dispose()

            ' Each array has 21 slots (0 to 20), so each list may hold at most 21 entries. A 22nd
            ' entry would index past the end. Unused slots stay Nothing or 0.
            Dim DsplFlds(20) As String
            Dim LabelX(20) As String
            Dim SizeX(20) As Integer

            ' The trailing comma makes the else-branch flush the last word too. "Code,Name"
            ' becomes "Code,Name,", which yields DsplFlds(0)="Code" and DsplFlds(1)="Name". Spaces
            ' are kept as part of the words. An empty list yields one empty entry.
            DisplayFields = DisplayFields & ","
            FieldLabels = FieldLabels & ","
            FieldSizes = FieldSizes & ","
            Dim Word = ""

            Dim Z = 0
            For I = 1 To Len(DisplayFields)
                If Mid(DisplayFields, I, 1) <> "," Then
                    Word = Word & Mid(DisplayFields, I, 1)
                Else
                    DsplFlds(Z) = Word
                    Word = ""
                    Z = Z + 1
                End If
            Next

            Word = ""
            Z = 0
            For I = 1 To Len(FieldLabels)
                If Mid(FieldLabels, I, 1) <> "," Then
                    Word = Word & Mid(FieldLabels, I, 1)
                Else
                    LabelX(Z) = Word
                    Word = ""
                    Z = Z + 1
                End If
            Next
            Word = ""
            Z = 0
            For I = 1 To Len(FieldSizes)
                If Mid(FieldSizes, I, 1) <> "," Then
                    Word = Word & Mid(FieldSizes, I, 1)
                Else
                    ' Val reads the leading number and gives 0 for text. "80,abc" gives sizes 80
                    ' and 0, and "12px" gives 12.
                    SizeX(Z) = Val(Word)
                    Word = ""
                    Z = Z + 1
                End If
            Next

            ' Only the first eleven parameters are passed, so ZShowPop's later options keep their
            ' defaults.
            ZShowPop(Name, Dv, DsplFlds, LabelX, SizeX, SearchField, SearchLabel, SearchText, Top, Left, Height)
            ' B is the module-level flag that ZShowPop reset to False before showing the dialog.
            ' Whatever value it has when the dialog closes is the result.
            ShowPop = B

        End Function

        ''' <summary>
        ''' Index is a column name of the shared row Drow. Appending "" turns a null field into an
        ''' empty string. A Position of -1 means the bound list has no current row, and then "" is
        ''' returned.
        ''' </summary>
        Public ReadOnly Property GetValue(ByVal Index As String) As String
            Get
                If CurrencyManagerX.Position >= 0 Then
                    GetValue = Drow(Index) & ""
                Else
                    GetValue = ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the shared Drow as it stands, without checking Position as GetValue does.
        ''' </summary>
        Public ReadOnly Property GetDRow() As DataRow
            Get
                GetDRow = Drow
            End Get
        End Property

        Public ReadOnly Property GetCM() As CurrencyManager
            Get
                Return CurrencyManagerX
            End Get
        End Property


        Private ReadOnly Property GetDataView() As DataView
            Get
                Return DataViewX
            End Get
        End Property

        ''' <summary>
        ''' Reports B, the same flag that ShowPop and ZShowPop return.
        ''' </summary>
        Public ReadOnly Property State() As Boolean
            Get
                Return B
            End Get
        End Property
        ''' <summary>
        ''' Reads and writes the module-level FontX, so a change affects every PopClass instance.
        ''' </summary>
        Public Property Font() As Font
            Get
                Return FontX
            End Get
            Set(ByVal value As Font)
                FontX = value
            End Set
        End Property
        ''' <summary>
        ''' Restores Arial 9, the same face and size FontX starts with.
        ''' </summary>
        Public Sub ResetFont()
            FontX = New Font("Arial", 9)
        End Sub

        ''' <summary>
        ''' Takes already split arrays and a ready DataView, so callers can skip the query step.
        ''' Every argument is stored in PopMod fields before the form is shown. The optional
        ''' arguments control multi-selection, an extra "new master" button, fixed or automatic size
        ''' and the combo-style look.
        ''' </summary>
        Public Function ZShowPop(ByVal Name As String, ByVal Dv As DataView, ByVal DisplayFields() As String, ByVal FieldLabels() As String, ByVal FieldSizes() As Integer, ByVal SearchField As String, Optional ByVal SearchLabel As String = "", Optional ByVal SearchText As String = "", Optional ByVal Top As Integer = 0, Optional ByVal Left As Integer = 0, Optional ByVal Height As Integer = 0, Optional ByVal MultiSelection As Boolean = False, Optional ByVal MasterForm As Object = Nothing, Optional ByVal ButtonText As String = "New Master", Optional ByVal Width As Integer = 0, Optional ByVal AutoSize As Boolean = True, Optional ByVal SelectAllRows As Boolean = False) As Boolean
            Dim F As New frmPop
            ' Cleared first so that a dialog closed without any change to B reports False.
            B = False

            ' These are module-level assignments, not instance fields. Two dialogs open at once
            ' would share one set of values.
            SizeX = FieldSizes
            LabelX = FieldLabels
            DsplFlds = DisplayFields
            SearchX = SearchField
            SearchLabelX = SearchLabel
            SearchTextX = SearchText
            DataViewX = Dv
            F.Text = Name

            HeightX = Height
            TopX = Top
            LeftX = Left
            WidthX = Width
            F.HeightX = Height
            F.WidthX = WidthX
            MultySelRequir = MultiSelection
            F.MyOwner = Me
            ' A master form enables the extra button, keeps the object in NewObject and uses
            ' ButtonText as its caption. Without one, the button is disabled.
            If MasterForm IsNot Nothing Then
                F.ButtonNewMaster.Enabled = True
                NewObject = MasterForm
                F.ButtonNewMaster.Text = ButtonText
            Else
                F.ButtonNewMaster.Enabled = False
            End If

            F.AutoSizeX = AutoSize
            If MultySelRequir Then
                F.ToolStrip1.Dock = DockStyle.Top
                F.ToolStrip1.Visible = True
                F.Accept.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                F.Accept.Alignment = ToolStripItemAlignment.Right
                ' Sending the docked strip to the back makes it dock first, so it takes the top
                ' edge ahead of other docked controls.
                F.ToolStrip1.SendToBack()
            End If
            If ComboStyleOn Then
                F.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                F.Top = TopX
                F.Left = LeftX
                F.ShowInTaskbar = False
                F.ToolStrip1.Dock = DockStyle.Top
                F.ToolStrip1.BackgroundImage = My.Resources.Strip_001
                F.ToolStrip1.Visible = True
                F.Accept.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                F.Accept.Alignment = ToolStripItemAlignment.Right
                F.ToolStrip1.SendToBack()
                F.MultiFieldSearch.Visible = False
                F.ButtonNewMaster.DisplayStyle = ToolStripItemDisplayStyle.Image
                F.PreviousX.DisplayStyle = ToolStripItemDisplayStyle.Image
                F.NextX.DisplayStyle = ToolStripItemDisplayStyle.Image
                F.ExitX.DisplayStyle = ToolStripItemDisplayStyle.Image
                F.Group1.TabStop = False
                F.txtSearch.Parent = F.Group1
                F.txtSearch.BringToFront()
                F.txtSearch.Visible = True

                ' With a fixed size, the minimum is WidthX+10 by HeightX. For example, Width 400
                ' and Height 250 give a minimum of 410×250. The search box fills the width left
                ' beside Label1, minus a 20-pixel margin.
                If F.AutoSizeX = False Then
                    F.MinimumSize = New Size(WidthX + 10, HeightX)
                    F.Size = New Size(WidthX, HeightX)
                    F.txtSearch.Width = F.Width - F.Label1.Width - 20
                Else
                    ' With auto size, the form is at least 300×300. The default Width of 0
                    ' therefore still produces a 300×300 form.
                    F.MinimumSize = New Size(300, 300)
                    F.Size = New Size(WidthX, 300)
                    F.txtSearch.Width = F.Width - F.Label1.Width - 10
                End If
                F.txtSearch.BringToFront()
                F.DataGridX.BringToFront()
                F.DataGridX.Dock = DockStyle.Fill
                F.txtSearch.BackColor = Color.Ivory
                F.DataGridX.BorderStyle = BorderStyle.None
                F.Panel1.BorderStyle = BorderStyle.FixedSingle
            End If
            ' ShowDialog blocks until the form closes. Only then are the form disposed and B read
            ' as the result.
            F.ShowDialog()
            F.Dispose()
            ZShowPop = B

        End Function

        ''' <summary>
        ''' The SqlClient twin of the OleDb ShowPop, with the same splitting rules, the 21-entry
        ''' limit and the same defaults passed on to ZShowPop.
        ''' </summary>
        Public Function ShowPop(ByVal Name As String, ByVal ConnectionX As SqlClient.SqlConnection, ByVal QueryX As String, ByVal DisplayFields As String, ByVal FieldLabels As String, ByVal FieldSizes As String, ByVal SearchField As String, Optional ByVal SearchLabel As String = "", Optional ByVal SearchText As String = "", Optional ByVal Top As Integer = 0, Optional ByVal Left As Integer = 0, Optional ByVal Height As Integer = 0) As Boolean

            Dim SqlCom As New SqlClient.SqlCommand(QueryX, ConnectionX)
            Dim Dr As SqlClient.SqlDataReader = SqlCom.ExecuteReader()
            Dim Table As New DataTable
            Table.TableName = "TPop"
            Table.Load(Dr)
            Dr.Close()
            Dim Dv As New DataView
            Dv.Table = Table
            Table.Dispose()

            Dim DsplFlds(20) As String
            Dim LabelX(20) As String
            Dim SizeX(20) As Integer

            DisplayFields = DisplayFields & ","
            FieldLabels = FieldLabels & ","
            FieldSizes = FieldSizes & ","
            Dim Word = ""

            Dim Z = 0
            For I = 1 To Len(DisplayFields)
                If Mid(DisplayFields, I, 1) <> "," Then
                    Word = Word & Mid(DisplayFields, I, 1)
                Else
                    DsplFlds(Z) = Word
                    Word = ""
                    Z = Z + 1
                End If
            Next

            Word = ""
            Z = 0
            For I = 1 To Len(FieldLabels)
                If Mid(FieldLabels, I, 1) <> "," Then
                    Word = Word & Mid(FieldLabels, I, 1)
                Else
                    LabelX(Z) = Word
                    Word = ""
                    Z = Z + 1
                End If
            Next
            Word = ""
            Z = 0
            For I = 1 To Len(FieldSizes)
                If Mid(FieldSizes, I, 1) <> "," Then
                    Word = Word & Mid(FieldSizes, I, 1)
                Else
                    SizeX(Z) = Val(Word)
                    Word = ""
                    Z = Z + 1
                End If
            Next

            ZShowPop(Name, Dv, DsplFlds, LabelX, SizeX, SearchField, SearchLabel, SearchText, Top, Left, Height)
            ShowPop = B

        End Function

    End Class


End Namespace
