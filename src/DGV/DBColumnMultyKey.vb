' Adds a grid text column that looks up what the user typed in a database. A configured help key
' opens a pop-up list; a master key opens a master form for adding a record. The setup methods
' fill MK with lookup definitions, and Initiate must then be called, once the column belongs to a
' grid, to hook the grid's key, cell-enter, editing-control and end-edit events. A chosen row
' writes its display field into the cell's Value and its first column into the cell's Tag. The row
' is kept in Pop or Dr so GetValue can read more columns. ForcedValidation is raised after every
' lookup, and CompleteValidation only when the Tag differs from the one recorded when the cell was
' entered.
Option Explicit On
Imports TaltaTra.DatabaseObjects
Imports TaltaTra.HelpComponents
Imports TaltaTra.BaseForms
Imports System.ComponentModel
Imports TaltaTra.DGV
Imports System.Windows.Forms

Namespace DGV
Partial Public Class DBColumnMultyKey
    Inherits TextCol
#Region "D E F I N I T I O N S"
    Dim ValidationTypeX As ValidateType = ValidateType.AlwaysValidate
    ''' <summary>
    ''' Lookup definitions, one per help or master key pairing. Every AddValidation overload clears
    ''' it and adds a single entry, while AddValidations adds one entry per master help key.
    ''' </summary>
    Public MK As New System.Collections.ObjectModel.Collection(Of MultiKey)
    ''' <summary>
    ''' Raised only when a lookup leaves the cell's Tag different from MyOldTag, so listeners react
    ''' to a real change of the selected record.
    ''' </summary>
    Event CompleteValidation(sender As Object, RowIndex As Integer)
    ''' <summary>
    ''' Raised after every help or master lookup, whether or not anything was selected or changed.
    ''' </summary>
    Event ForcedValidation(sender As Object, RowIndex As Integer)
    Dim DalX As New TaltaTra.DatabaseObjects.DAL
    ''' <summary>
    ''' Reader from the last master-form lookup; GetValue reads from it when DataWith is "DR".
    ''' </summary>
    Dim Dr As SQLReader
    Dim Pop As New PopClass
    ''' <summary>
    ''' HasData and DataWith together say whether the last lookup found a row and whether it sits in
    ''' Pop ("POP") or Dr ("DR").
    ''' </summary>
    Dim HasData As Boolean = False
    Dim DataWith As String = ""
    ''' <summary>
    ''' Tag of this column's cell when it was entered, compared after a lookup to decide whether
    ''' CompleteValidation fires.
    ''' </summary>
    Dim MyOldTag As String = ""
    ''' <summary>
    ''' When False, NotInString excludes DupFieldX values already used as Tags in other rows from
    ''' every lookup query.
    ''' </summary>
    Dim AllowDuplicateX As Boolean = True
    Dim DupFieldX As String = ""
    Dim ComboStyleX As Boolean = True
    Dim dgvE As DGVWithEnter
    ''' <summary>
    ''' Pop-up size settings passed to ZShowPop; each AddValidation call overwrites them for the
    ''' whole column, not per MK entry.
    ''' </summary>
    Dim vHlpHt As Integer = 0
    Dim vHlpWd As Integer = 0
    Dim vHlpAutoSz As Boolean = True

    Dim MasterForm As MasterBaseFrom
    ''' <summary>
    ''' Master forms and keys held by position: MasterForms(i) is opened when MasterHelpKeysX(i) is
    ''' pressed while looping over MK entry i. Both arrays have 11 slots, indexes 0 to 10.
    ''' </summary>
    Dim MasterForms(10) As MasterBaseFrom
    ''' <summary>
    ''' Key for the single master form set by AddValidation; checked in DG_KeyDown before any MK
    ''' entry.
    ''' </summary>
    Dim MasterHelpKeyX As Keys
    Dim MasterHelpKeysX(10) As System.Windows.Forms.Keys
    Dim CallMasterFormX As Boolean = False

    Property ValidationType() As ValidateType
        Set(value As ValidateType)
            ValidationTypeX = value
        End Set
        Get
            Return ValidationTypeX
        End Get
    End Property
    Property DAL() As DAL
        Set(value As DAL)
            DalX = value
        End Set
        Get
            Return DalX
        End Get
    End Property
    Property AllowDuplicate() As Boolean
        Set(value As Boolean)
            AllowDuplicateX = value
        End Set
        Get
            Return AllowDuplicateX
        End Get
    End Property
    Property DuplicateField() As String
        Set(value As String)
            DupFieldX = value
        End Set
        Get
            Return DupFieldX
        End Get
    End Property
    ''' <summary>
    ''' Reads a column of the last selected row by position, or "" when the last lookup found
    ''' nothing.
    ''' </summary>
    ReadOnly Property GetValue(ColumnIndex As Integer) As Object
        Get
            If HasData Then
                Select Case DataWith
                    Case "POP"
                        Return Pop.GetDRow(ColumnIndex)
                    Case "DR"
                        Return Dr.Item(ColumnIndex)
                    Case Else
                        Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same as the positional GetValue but by column name.
    ''' </summary>
    ReadOnly Property GetValue(ColumnName As String) As Object
        Get
            If HasData Then
                Select Case DataWith
                    Case "POP"
                        Return Pop.GetDRow(ColumnName)
                    Case "DR"
                        Return Dr.Item(ColumnName)
                    Case Else
                        Return ""
                End Select
            Else
                Return ""
            End If
        End Get
    End Property
    Property ComboStyle() As Boolean
        Set(value As Boolean)
            ComboStyleX = value
        End Set
        Get
            Return ComboStyleX
        End Get
    End Property
    Property CallMasterForm() As Boolean
        Set(value As Boolean)
            CallMasterFormX = value
        End Set
        Get
            Return CallMasterFormX
        End Get
    End Property
#End Region
#Region "E V E N T S"


    ''' <summary>
    ''' Runs for keys on the grid and on its editing control, but only while the current cell is in
    ''' this column. The single master key is tried first, then each MK entry's help key and
    ''' per-entry master key, stopping at the first match. Errors raised while handling are
    ''' discarded by the outer Try.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Try
            If DataGridView.CurrentCell.ColumnIndex <> Me.Index Then Exit Sub
            If e.KeyCode = MasterHelpKeyX And CallMasterFormX Then
                ' Opens the master form, which writes its result into the cell and re-runs the
                ' lookup.
                Call MasterCall()
                dgvE = DataGridView
                ' After a non-empty result, grids with zAutoRowAddition get a following row. This
                ' happens in column 1 or 2 when no key column is named, otherwise only in the
                ' named key column.
                If String.IsNullOrEmpty(dgvE.CurrentCell.Value) = False Then
                    If dgvE.zAutoRowAddition = True Then
                        If dgvE.zKeyColumnName = "" Then
                            If DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Index = 2 Or _
                                DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Index = 1 Then
                                Try
                                    ' Indexing the next row throws when the current row is the
                                    ' last one; the Catch then adds the row. The same pattern
                                    ' appears after each lookup branch below.
                                    Dim dd = DataGridView.Rows(DataGridView.CurrentRow.Index + 1)
                                Catch ex As Exception
                                    DataGridView.Rows.Add()
                                End Try

                            End If
                        ElseIf DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Name = dgvE.zKeyColumnName Then
                            Try
                                Dim dd = DataGridView.Rows(DataGridView.CurrentRow.Index + 1)
                            Catch ex As Exception
                                DataGridView.Rows.Add()
                            End Try
                        End If
                    End If
                End If
                dgvE = Nothing
            Else
                Dim i As Integer
                For i = 0 To MK.Count() - 1
                    ' Help key for entry i: show the pop-up list built from that entry's query and
                    ' field layout.
                    If MK.Item(i).HelpKey = e.KeyCode Then
                        ShowHelp(DataGridView.CurrentRow.Index, i)
                        dgvE = DataGridView
                        If String.IsNullOrEmpty(dgvE.CurrentCell.Value) = False Then
                            If dgvE.zAutoRowAddition = True Then
                                If dgvE.zKeyColumnName = "" Then
                                    If DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Index = 2 Or _
                                         DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Index = 1 Then
                                        Try
                                            Dim dd = DataGridView.Rows(DataGridView.CurrentRow.Index + 1)
                                        Catch ex As Exception
                                            DataGridView.Rows.Add()
                                        End Try
                                    End If
                                ElseIf DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Name = dgvE.zKeyColumnName Then
                                    Try
                                        Dim dd = DataGridView.Rows(DataGridView.CurrentRow.Index + 1)
                                    Catch ex As Exception
                                        DataGridView.Rows.Add()
                                    End Try
                                End If
                            End If
                        End If
                        dgvE = Nothing
                        ' Tab moves the user past the cell only when a row was actually chosen in
                        ' the pop-up.
                        If HasData Then SendKeys.Send("{TAB}")
                        Exit Sub
                    End If
                    If MasterHelpKeysX.Length > 0 Then
                        ' Master key for entry i opens that entry's master form; MasterCall itself
                        ' always re-queries with MK entry 0.
                        If e.KeyCode = MasterHelpKeysX(i) And CallMasterFormX Then
                            MasterForm = MasterForms(i)
                            Call MasterCall()
                            dgvE = DataGridView
                            If String.IsNullOrEmpty(dgvE.CurrentCell.Value) = False Then
                                If dgvE.zAutoRowAddition = True Then
                                    If dgvE.zKeyColumnName = "" Then
                                        If DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Index = 2 Or _
                                             DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Index = 1 Then
                                            Try
                                                Dim dd = DataGridView.Rows(DataGridView.CurrentRow.Index + 1)
                                            Catch ex As Exception
                                                DataGridView.Rows.Add()
                                            End Try
                                        End If
                                    ElseIf DataGridView.Columns(DataGridView.CurrentCell.ColumnIndex).Name = dgvE.zKeyColumnName Then
                                        Try
                                            Dim dd = DataGridView.Rows(DataGridView.CurrentRow.Index + 1)
                                        Catch ex As Exception
                                            DataGridView.Rows.Add()
                                        End Try
                                    End If
                                End If
                            End If
                            dgvE = Nothing
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Routes keys typed while editing to DG_KeyDown; removing first keeps repeated editing
    ''' sessions from attaching the handler more than once.
    ''' </summary>
    Private Sub DG_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyDown, AddressOf DG_KeyDown
        AddHandler e.Control.KeyDown, AddressOf DG_KeyDown
    End Sub
    Private Sub DG_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' Concatenating "" turns a Nothing Tag into "", so the later comparison with the new
            ' Tag is between strings.
            If e.ColumnIndex = Me.Index Then MyOldTag = DataGridView(Name, e.RowIndex).Tag & ""
        Catch
        End Try

    End Sub
#End Region

#Region "M E T H O D S"
    ''' <summary>
    ''' Shows the pop-up just under the cell and stores the chosen row. Cell Value gets the entry's
    ''' ThisFld column and Tag gets column 0. The query is the entry's Query plus NotInString, so
    ''' values used in other rows are hidden when duplicates are off.
    ''' </summary>
    Private Sub ShowHelp(RowIndex As Integer, MKIndex As Integer, Optional CodeX As String = "")
        Pop.ComboStyleOn = ComboStyleX
        Pop.Font = New System.Drawing.Font("Arial Narrow", 11, FontStyle.Regular)
        Dim xPoint As Integer = 0
        Dim yPoint As Integer = 0

        Dim ThisPoint As Point
        ' MyLocation gives the cell's top-left including the form offset. For example, a cell at
        ' (300, 200) with row height 22 places the pop-up at (280, 252).
        ThisPoint = MyLocation(RowIndex, Me.Index)
        xPoint = ThisPoint.X - 20
        yPoint = ThisPoint.Y + DataGridView.Rows(RowIndex).Height + 30
        If Pop.ZShowPop(MK.Item(MKIndex).PopText, _
                        DalX.GetDataView(MK.Item(MKIndex).Query + NotInString(RowIndex)), _
                        MK.Item(MKIndex).DFX, _
                        MK.Item(MKIndex).FLX, _
                        MK.Item(MKIndex).FSX, _
                        MK.Item(MKIndex).DFX(0), _
                        MK.Item(MKIndex).FLX(0), _
                        CodeX, _
                        IIf(ComboStyleX, yPoint, 0), IIf(ComboStyleX, xPoint, 0), vHlpHt, False, MK(MKIndex).MasterFormX, MK(MKIndex).ButtonTextX, vHlpWd, vHlpAutoSz, _
                        False) Then


            DataGridView(Name, RowIndex).Value = Pop.GetDRow(MK.Item(MKIndex).ThisFld) & ""
            DataGridView(Name, RowIndex).Tag = Pop.GetDRow(0)
            DataGridView.RefreshEdit()
            HasData = True
            DataWith = "POP"

        Else
            ' On cancel the cell keeps its value and Tag, but GetValue will return "" until the
            ' next successful lookup.
            HasData = False
        End If

        RaiseEvent ForcedValidation(Me, RowIndex)
        If DataGridView(Name, RowIndex).Tag & "" <> MyOldTag Then
            MyOldTag = DataGridView(Name, RowIndex).Tag & ""
            RaiseEvent CompleteValidation(Me, RowIndex)
        End If

    End Sub

    ''' <summary>
    ''' Replaces all lookup definitions with one built from parallel arrays: DF holds display
    ''' fields, FL their labels and FS their sizes. Width, height and auto-size apply to the whole
    ''' column. Pass Initiate True only when the column is already in a grid.
    ''' </summary>
    Sub AddValidation(Query As String, _
                        ThisField As String, _
                        ByVal DF() As String, _
                        ByVal FL() As String, _
                        ByVal FS() As Integer, _
                        ByVal HelpKey As System.Windows.Forms.Keys, _
                        Optional PopText As String = "Pop-Text", _
                        Optional pMasterForm As System.Windows.Forms.Form = Nothing, _
                        Optional ButtonText As String = "New Master", _
                      Optional Initiate As Boolean = False, _
                      Optional HelpWidth As Integer = 0, _
                        Optional HelpHeight As Integer = 0, _
                       Optional HelpAutoSize As Boolean = True,
                      Optional ByVal pMasterHelpKey As System.Windows.Forms.Keys = Keys.F3)
        Dim NewKey As New MultiKey
        NewKey.Query = Query
        NewKey.ThisFld = ThisField

        NewKey.DFX = DF
        NewKey.FLX = FL
        NewKey.FSX = FS
        NewKey.HelpKey = HelpKey
        NewKey.PopText = PopText
        NewKey.MasterFormX = pMasterForm
        ' Sets the column-wide master key and form used by the first branch of DG_KeyDown.
        MasterHelpKeyX = pMasterHelpKey

        vHlpHt = HelpHeight
        vHlpWd = HelpWidth
        vHlpAutoSz = HelpAutoSize
        MasterForm = pMasterForm
        NewKey.ButtonTextX = ButtonText
        Dim MK1 As New MultiKey(NewKey)
        MK.Clear()
        MK.Add(MK1)
        If Initiate Then
            Me.Initiate()
        End If
    End Sub


    ''' <summary>
    ''' Builds one MK entry per master help key, all sharing the same query, fields and help key.
    ''' Each entry differs only in MasterForms(i) and MasterHelpKeysX(i). With no keys given, a
    ''' single F3 entry is made.
    ''' </summary>
    Sub AddValidations(Query As String, _
                        ThisField As String, _
                        ByVal DF() As String, _
                        ByVal FL() As String, _
                        ByVal FS() As Integer, _
                        ByVal HelpKey As System.Windows.Forms.Keys, _
                        Optional PopText As String = "Pop-Text", _
                        Optional pMasterForms As System.Windows.Forms.Form() = Nothing, _
                        Optional ButtonText As String = "New Master", _
                      Optional Initiate As Boolean = False, _
                      Optional HelpWidth As Integer = 0, _
                        Optional HelpHeight As Integer = 0, _
                       Optional HelpAutoSize As Boolean = True,
                      Optional ByVal pMasterHelpKeys() As System.Windows.Forms.Keys = Nothing)
        MK.Clear()
        If pMasterHelpKeys Is Nothing OrElse pMasterHelpKeys.Length = 0 Then
            ReDim Preserve pMasterHelpKeys(0)
            pMasterHelpKeys(0) = Keys.F3
        End If
        Dim i As Integer
        For i = 0 To pMasterHelpKeys.Length - 1
            Dim NewKey As New MultiKey
            NewKey.Query = Query
            NewKey.ThisFld = ThisField

            NewKey.DFX = DF
            NewKey.FLX = FL
            NewKey.FSX = FS
            NewKey.HelpKey = HelpKey
            NewKey.PopText = PopText
            ' pMasterForms is read at the same index as the keys, so it needs at least as many
            ' forms as there are keys when it is supplied.
            If pMasterForms IsNot Nothing AndAlso pMasterForms.Length <> 0 Then NewKey.MasterFormX = pMasterForms(i)

            MasterHelpKeysX(i) = pMasterHelpKeys(i)

            vHlpHt = HelpHeight
            vHlpWd = HelpWidth
            vHlpAutoSz = HelpAutoSize
            If pMasterForms IsNot Nothing AndAlso pMasterForms.Length <> 0 Then MasterForms(i) = pMasterForms(i)
            NewKey.ButtonTextX = ButtonText

            Dim MK1 As New MultiKey(NewKey)
            MK.Add(MK1)
        Next
        If Initiate Then
            Me.Initiate()
        End If
    End Sub

    ''' <summary>
    ''' Comma-separated form of AddValidation. For example, DFList "Code,Name", FLList "Code,Item
    ''' Name" and FSList "80,200" become {"Code","Name"}, {"Code","Item Name"} and {80,200}. This
    ''' overload never calls Initiate and leaves the pop-up size settings unchanged.
    ''' </summary>
    Sub AddValidation(Query As String, ThisField As String, DFList As String, FLList As String, FSList As String, HelpKey As System.Windows.Forms.Keys, Optional PopText As String = "Pop-Text", Optional pMasterForm As System.Windows.Forms.Form = Nothing, Optional ButtonText As String = "New Master", Optional ByVal pMasterHelpKey As System.Windows.Forms.Keys = Keys.F3)
        Dim NewKey As New MultiKey
        NewKey.Query = Query
        NewKey.ThisFld = ThisField

        ' The trailing comma makes the last item end with a separator, so the loops below store it
        ' like the others.
        DFList = DFList + ","
        FLList = FLList + ","
        FSList = FSList + ","
        Dim DF(20) As String
        Dim FL(20) As String
        Dim FS(20) As Integer

        Dim s As String = ""
        Dim n As Integer = 0
        Dim i As Integer
        For i = 1 To Len(DFList)
            If Mid(DFList, i, 1) <> "," Then
                s = s + Mid(DFList, i, 1)
            Else
                ' ReDim Preserve to index n trims the array as items are found. It ends with
                ' exactly one element per item, and an empty item between commas yields "".
                ReDim Preserve DF(n)
                DF(n) = s
                s = ""
                n = n + 1
            End If
        Next
        s = ""
        n = 0
        For i = 1 To Len(FLList)
            If Mid(FLList, i, 1) <> "," Then
                s = s + Mid(FLList, i, 1)
            Else
                ReDim Preserve FL(n)
                FL(n) = s
                s = ""
                n = n + 1
            End If
        Next
        s = ""
        n = 0
        For i = 1 To Len(FSList)
            If Mid(FSList, i, 1) <> "," Then
                s = s + Mid(FSList, i, 1)
            Else
                ReDim Preserve FS(n)
                ' Val turns a non-numeric or empty size into 0.
                FS(n) = Val(s)
                s = ""
                n = n + 1
            End If
        Next
        NewKey.DFX = DF
        NewKey.FLX = FL
        NewKey.FSX = FS
        NewKey.HelpKey = HelpKey
        NewKey.PopText = PopText
        NewKey.MasterFormX = pMasterForm
        MasterHelpKeyX = pMasterHelpKey

        MasterForm = pMasterForm
        NewKey.ButtonTextX = ButtonText
        Dim MK1 As New MultiKey(NewKey)
        MK.Clear()
        MK.Add(MK1)
    End Sub

    Sub ClearValidation()
        MK.Clear()
    End Sub

    ''' <summary>
    ''' Opens the master form modally with the cell text as input and writes its output back to the
    ''' cell and editing control. It then looks the text up with MK entry 0's query to set the Tag
    ''' and the stored row. Any error is shown in a message box.
    ''' </summary>
    Private Sub MasterCall()
        Try
            MasterForm.InputText = DataGridView(Name, DataGridView.CurrentCell.RowIndex).Value
            MasterForm.CallFromEntry = True
            MasterForm.ActiveControl = MasterForm.ButtonAdd
            MasterForm.ShowDialog()
            DataGridView(Name, DataGridView.CurrentCell.RowIndex).Value = MasterForm.OutPutText
            If DataGridView.EditingControl IsNot Nothing Then DataGridView.EditingControl.Text = MasterForm.OutPutText
            MasterForm.BackToNormalMode(Nothing)
            DataGridView.Focus()
            If MK.Count <> 0 Then
                ' Query is followed directly by " And", so it must already contain a WHERE clause.
                ' For example, Query "Select Id, Name From Items Where Active=1", ThisFld "Name"
                ' and text "A'B" give "... Where Active=1 And Convert(VarChar(8000),Name) =
                ' 'A''B'", plus NotInString.
                Dim Qx As String = MK.Item(0).Query + " And Convert(VarChar(8000),"
                Qx = Qx + MK.Item(0).ThisFld + ") = '" + Replace(DataGridView.Item(Name, DataGridView.CurrentCell.RowIndex).EditedFormattedValue & "", "'", "''") & "'"
                Qx = Qx + NotInString(DataGridView.CurrentCell.RowIndex)
                Dr = DalX.SQLReader(Qx)
                ' When nothing matches, the Tag is cleared and GetValue returns "".
                If Dr.HasRows Then
                    ' On a match the cell shows ThisFld and the Tag takes column 0, as the pop-up
                    ' path does.
                    DataGridView(Name, DataGridView.CurrentCell.RowIndex).Value = Dr.Item(MK.Item(0).ThisFld)
                    DataGridView(Name, DataGridView.CurrentCell.RowIndex).Tag = Dr.Item(0)
                    HasData = True
                    DataWith = "DR"
                Else
                    DataGridView(Name, DataGridView.CurrentCell.RowIndex).Tag = "" : HasData = False
                End If
            End If
            RaiseEvent ForcedValidation(Me, DataGridView.CurrentCell.RowIndex)
            If DataGridView(Name, DataGridView.CurrentCell.RowIndex).Tag & "" <> MyOldTag Then
                MyOldTag = DataGridView(Name, DataGridView.CurrentCell.RowIndex).Tag & ""

                RaiseEvent CompleteValidation(Me, DataGridView.CurrentCell.RowIndex)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the column settings to the clone made by the base class. MK entries, master forms,
    ''' keys and help sizes are left out, so a cloned column needs its own AddValidation and
    ''' Initiate calls.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim NewSelfX As DBColumnMultyKey = MyBase.Clone()
        NewSelfX.AllowDuplicateX = AllowDuplicateX
        Try
            NewSelfX.DalX = DalX
        Catch

        End Try
        NewSelfX.DupFieldX = DupFieldX
        NewSelfX.ValidationType = ValidationType
        NewSelfX.ComboStyleX = ComboStyleX
        NewSelfX.CallMasterForm = CallMasterForm
        Return NewSelfX
    End Function

    ''' <summary>
    ''' Adds the grid's Top/Left and each parent's Top/Left, including the top-level form's, then
    ''' the header sizes and the heights and widths of displayed rows and columns before the cell.
    ''' For example, a form at (100,50), grid at (10,20), header 25, row headers 40 and two 22-pixel
    ''' rows give a top of 50+20+25+44 = 139.
    ''' </summary>
    Private Function MyLocation(RowIndex As Integer, ColIndex As Integer) As Point
        Dim XXtop As Integer = DataGridView.Top
        Dim XXleft As Integer = DataGridView.Left
        Dim x As Object = DataGridView
        Do
            x = x.parent
            XXtop = XXtop + x.top
            XXleft = XXleft + x.left
        Loop Until x.name = DataGridView.TopLevelControl.Name
        XXtop = XXtop + DataGridView.ColumnHeadersHeight
        XXleft = XXleft + DataGridView.RowHeadersWidth

        Dim i As Integer
        For i = 0 To RowIndex - 1
            If DataGridView.Rows(i).Displayed Then
                XXtop = XXtop + DataGridView.Rows(i).Height
            End If
        Next
        For i = 0 To ColIndex - 1
            If DataGridView.Columns(i).Displayed Then
                XXleft = XXleft + DataGridView.Columns(i).Width
            End If
        Next
        Return New Point(XXleft, XXtop)
    End Function

    ''' <summary>
    ''' Wires the grid's CellEndEdit, KeyDown, EditingControlShowing and CellEnter to this column's
    ''' handlers. Each handler is removed first, so calling this again does not double the
    ''' subscriptions. DataGridView must already be set.
    ''' </summary>
    Sub Initiate()
        RemoveHandler DataGridView.CellEndEdit, AddressOf DG_CellEndEdit
        AddHandler DataGridView.CellEndEdit, AddressOf DG_CellEndEdit
        RemoveHandler DataGridView.KeyDown, AddressOf DG_KeyDown
        AddHandler DataGridView.KeyDown, AddressOf DG_KeyDown
        RemoveHandler DataGridView.EditingControlShowing, AddressOf DG_EditingControlShowing
        AddHandler DataGridView.EditingControlShowing, AddressOf DG_EditingControlShowing
        RemoveHandler DataGridView.CellEnter, AddressOf DG_CellEnter
        AddHandler DataGridView.CellEnter, AddressOf DG_CellEnter
    End Sub

    ''' <summary>
    ''' Returns "" when duplicates are allowed. Otherwise it returns a clause excluding Tags of
    ''' every other row. For example, DupField "Code" with other rows tagged "A" and "O'K" gives "
    ''' And Code Not In ('','A','O''K')".
    ''' </summary>
    Private Function NotInString(RowIndex As Integer) As String
        Dim Qx As String = " And " + DupFieldX + " Not In (''"
        If AllowDuplicateX = True Then
            Qx = ""
        Else
            Dim i As Integer
            For i = 0 To DataGridView.Rows.Count - 1
                If i <> RowIndex Then
                    ' Rows with no Tag add '' to the list, and quotes are doubled so a Tag cannot
                    ' end the SQL string early.
                    Qx = Qx + ",'" & Replace(DataGridView.Item(Name, i).Tag & "", "'", "''") + "'"
                End If
            Next
            Qx = Qx + ")"
        End If

        Return Qx
    End Function
#End Region

End Class
End Namespace
