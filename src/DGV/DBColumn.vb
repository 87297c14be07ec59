' Provides a DataGridView text column whose cells are checked against a SQL query. When editing of
' its cell ends, the typed code is looked up: a match writes the code to the cell Value and the
' row's first column to its Tag, while a miss opens a pick list through PopClass. ValidateWith
' must be called once the column belongs to a grid, because it stores that grid and hooks its
' CellEnter, CellEndEdit, EditingControlShowing and KeyDown events, and each handler filters on
' this column's Index. CellEnter records the old Tag and sets the flags that CellEndEdit later
' checks, and F1 opens the pick list directly. After a lookup, HasData and DataWith tell
' FieldValue whether to read the SQL reader or the pop-up's chosen row.
Imports TaltaTra.DatabaseObjects
Imports System.Data.SqlClient
Imports TaltaTra.HelpComponents
Namespace DGV
Class DBColumn
    Inherits TextCol
    Private Qry As String
    Private ThisFld As String
    Private CnnX As SqlConnection
    Private OwnerDG As DataGridView
    ''' <summary>
    ''' When False, NotInString keeps codes already chosen in other rows out of both the lookup and
    ''' the pick list.
    ''' </summary>
    Private AllowDuplicate As Boolean = True
    ''' <summary>
    ''' Column name that NotInString compares against the other rows' Tags.
    ''' </summary>
    Private DupField As String
    ''' <summary>
    ''' Parallel arrays handed unchanged to ZShowPop; the first entries of DFX and FLX are also
    ''' passed on their own.
    ''' </summary>
    Private DFX() As String
    Private FLX() As String
    Private FSX() As Integer
    Private xPop As PopClass = New PopClass
    Public Shadows Event CompleteValidation(ByVal sender As Object, ByVal RowIndex As Integer)
    Public Shadows Event ForcedValidation(ByVal sender As Object, ByVal RowIndex As Integer)
    ''' <summary>
    ''' Set by ShowHelp; together with DataWith ("Dr" or "Pop") it chooses the source FieldValue
    ''' reads.
    ''' </summary>
    Public HasData As Boolean = False
    Public DataWith As String = ""
    Dim Dr As New SQLReader
    ''' <summary>
    ''' Turned on when a cell of this column is entered; CellEndEdit does nothing until it is set.
    ''' </summary>
    Public ValidationRequire As Boolean = False
    ''' <summary>
    ''' Tag of this column's cell in the row last entered; a Tag that differs from it after a lookup
    ''' is what raises CompleteValidation.
    ''' </summary>
    Public MyOldTag As String
    Public PopTextX As String = "Help For"
    Enum ValidateType
        AlwaysValidate
        ValidateWhenNotEmptyText
        NeverValidate
    End Enum
    Dim ValidationTypeX As ValidateType = ValidateType.AlwaysValidate
    Dim MasterFormX As Object
    Dim ButtonTextX As String = "New Master"
    ''' <summary>
    ''' Only PopText and ValidationType are copied, so a cloned column has no query, connection or
    ''' hooked events until ValidateWith is called on it.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim result = DirectCast(MyBase.Clone(), DBColumn)
        result.PopText = PopText
        result.ValidationType = ValidationType
        Return result
    End Function
    Public Property PopText() As String
        Get
            Return PopTextX
        End Get
        Set(ByVal value As String)
            PopTextX = value
        End Set
    End Property
    Public Property ValidationType() As ValidateType
        Get
            Return ValidationTypeX
        End Get
        Set(ByVal value As ValidateType)
            ValidationTypeX = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the lookup settings and the owning grid, so the column must already be in a grid,
    ''' then hooks the grid's events; removing each handler before adding it keeps repeated calls
    ''' from subscribing twice.
    ''' </summary>
    Public Sub ValidateWith(ByVal Query As String, ByVal ThisField As String, ByVal Cnn As SqlConnection, ByVal DF() As String, ByVal FL() As String, ByVal FS() As Integer, _
                            Optional ByVal AllowDuplicateValue As Boolean = True, _
                            Optional ByVal ZeroField As String = "", Optional ByVal MasterForm As Object = Nothing, Optional ByVal ButtonText As String = "New Master")
        Qry = Query
        ThisFld = ThisField
        CnnX = Cnn
        OwnerDG = DataGridView
        DFX = DF
        FLX = FL
        FSX = FS
        AllowDuplicate = AllowDuplicateValue
        DupField = ZeroField
        MasterFormX = MasterForm
        ButtonTextX = ButtonText
        RemoveHandler OwnerDG.CellEndEdit, AddressOf DG_CellEndEdit
        AddHandler OwnerDG.CellEndEdit, AddressOf DG_CellEndEdit
        RemoveHandler OwnerDG.KeyDown, AddressOf DG_KeyDown
        AddHandler OwnerDG.KeyDown, AddressOf DG_KeyDown
        RemoveHandler OwnerDG.EditingControlShowing, AddressOf DG_EditingControlShowing
        AddHandler OwnerDG.EditingControlShowing, AddressOf DG_EditingControlShowing
        RemoveHandler OwnerDG.CellEnter, AddressOf DG_CellEnter
        AddHandler OwnerDG.CellEnter, AddressOf DG_CellEnter
    End Sub
    ''' <summary>
    ''' Same as the array overload, but DF, FL and FS come as comma-separated lists. For example,
    ''' "Code,Name" becomes DFArr(0)="Code" and DFArr(1)="Name", with the remaining slots left
    ''' Nothing.
    ''' </summary>
    Public Sub ValidateWith(ByVal Query As String, ByVal ThisField As String, ByVal Cnn As SqlConnection, ByVal DFList As String, ByVal FLList As String, ByVal FSList As String,
                            Optional ByVal AllowDuplicateValue As Boolean = True, Optional ByVal ZeroField As String = "", Optional ByVal MasterForm As Object = Nothing, Optional ByVal ButtonText As String = "New Master")
        Qry = Query
        ThisFld = ThisField
        CnnX = Cnn
        OwnerDG = DataGridView
        ' A trailing comma lets the loops below store the last item, since they store an item only
        ' when they reach a comma.
        DFList += ","
        FLList += ","
        FSList += ","
        ' Fixed 21 slots (0 to 20); a list with more items would raise an index error, and unused
        ' FS slots stay 0.
        Dim DFArr(20) As String
        Dim FLArr(20) As String
        Dim FSArr(20) As Integer
        Dim X As String = ""
        Dim A As Integer = 0
        For I As Integer = 1 To Len(DFList)
            If Mid(DFList, I, 1) <> "," Then
                X += Mid(DFList, I, 1)
            Else
                DFArr(A) = X
                X = ""
                A += 1
            End If
        Next I
        X = ""
        A = 0
        For I As Integer = 1 To Len(FLList)
            If Mid(FLList, I, 1) <> "," Then
                X += Mid(FLList, I, 1)
            Else
                FLArr(A) = X
                X = ""
                A += 1
            End If
        Next I
        X = ""
        A = 0
        For I As Integer = 1 To Len(FSList)
            If Mid(FSList, I, 1) <> "," Then
                X += Mid(FSList, I, 1)
            Else
                ' Val reads leading digits, so "12px" gives 12 and a non-numeric item gives 0.
                FSArr(A) = CInt(Val(X))
                X = ""
                A += 1
            End If
        Next I
        DFX = DFArr
        FLX = FLArr
        FSX = FSArr
        AllowDuplicate = AllowDuplicateValue
        DupField = ZeroField
        MasterFormX = MasterForm
        ButtonTextX = ButtonText
        RemoveHandler OwnerDG.CellEndEdit, AddressOf DG_CellEndEdit
        AddHandler OwnerDG.CellEndEdit, AddressOf DG_CellEndEdit
        RemoveHandler OwnerDG.KeyDown, AddressOf DG_KeyDown
        AddHandler OwnerDG.KeyDown, AddressOf DG_KeyDown
        RemoveHandler OwnerDG.EditingControlShowing, AddressOf DG_EditingControlShowing
        AddHandler OwnerDG.EditingControlShowing, AddressOf DG_EditingControlShowing
        RemoveHandler OwnerDG.CellEnter, AddressOf DG_CellEnter
        AddHandler OwnerDG.CellEnter, AddressOf DG_CellEnter
    End Sub
    ''' <summary>
    ''' Looks up CodeX and falls back to the pick list when no row matches; it then raises
    ''' CompleteValidation if the Tag changed and raises ForcedValidation on every path.
    ''' </summary>
    Private Sub ShowHelp(ByVal RowIndex As Integer, Optional ByVal CodeX As String = "", Optional ByVal NullifyCode As Boolean = False, Optional ByVal NeedHelp As Boolean = False)
        HasData = False : DataWith = ""
        ' Qry must already end in a WHERE clause, since this appends And. For example, code O'K
        ' with field Code gives "... And Convert(VarChar(8000),Code) = 'O''K'" plus any duplicate
        ' filter.
        Dim WhereQry As String = Qry & " And Convert(VarChar(8000)," & ThisFld & ") = '" & Replace(CodeX, "'", "''") & "'" & NotInString(RowIndex)
        Dr.Load(WhereQry, CnnX, Nothing)
        If Dr.HasRows Then
            OwnerDG(Name, RowIndex).Value = Dr(ThisFld) & ""
            ' Tag takes the first column of the query, whatever ThisFld is.
            OwnerDG(Name, RowIndex).Tag = Dr(0)
            HasData = True : DataWith = "Dr"
        Else
            ' F1 (NeedHelp) skips these shortcuts and goes straight to the pick list;
            ' AlwaysValidate also falls through to it.
            If Not NeedHelp Then
                Select Case ValidationTypeX
                    ' Keeps the typed Value but clears Tag, accepting text that matches nothing.
                    Case ValidateType.NeverValidate
                        OwnerDG(Name, RowIndex).Tag = ""
                        If OwnerDG(Name, RowIndex).Tag & "" <> MyOldTag & "" Then RaiseEvent CompleteValidation(Me, RowIndex)
                        RaiseEvent ForcedValidation(sender:=Me, RowIndex:=RowIndex)
                        Exit Sub
                    Case ValidateType.ValidateWhenNotEmptyText
                        If OwnerDG(Name, RowIndex).Value & "" = "" Then
                            OwnerDG(Name, RowIndex).Tag = ""
                            If OwnerDG(Name, RowIndex).Tag & "" <> MyOldTag & "" Then RaiseEvent CompleteValidation(Me, RowIndex)
                            RaiseEvent ForcedValidation(sender:=Me, RowIndex:=RowIndex)
                            Exit Sub
                        End If
                End Select
            End If
            ' CellEndEdit passes True, so an unmatched code is wiped before the pick list opens;
            ' if the list is cancelled, the cell stays empty.
            If NullifyCode Then
                OwnerDG(Name, RowIndex).Value = ""
                OwnerDG(Name, RowIndex).Tag = ""
            End If
            ' The pick list shows the rows of Qry minus duplicates; CodeX is passed along with the
            ' first DF and FL entries.
            If xPop.ZShowPop(PopTextX, DataViewForPop(Qry & NotInString(RowIndex)), DFX, FLX, FSX, DFX(0), FLX(0), CodeX, 0, 0, 0, False, MasterFormX, ButtonTextX, 0, True, False) Then
                OwnerDG(Name, RowIndex).Value = xPop.GetDRow(ThisFld) & ""
                OwnerDG(Name, RowIndex).Tag = xPop.GetDRow(0)
                HasData = True : DataWith = "Pop"
                ' Pushes the chosen value into the active editing control and commits the edit.
                OwnerDG.RefreshEdit()
                OwnerDG.EndEdit()
            End If
        End If
        If OwnerDG(Name, RowIndex).Tag & "" <> MyOldTag & "" Then RaiseEvent CompleteValidation(Me, RowIndex)
        RaiseEvent ForcedValidation(sender:=Me, RowIndex:=RowIndex)
    End Sub
    Private Sub DG_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' Late-bound read of a form-level ValidationRequire; on a form without that member the
            ' read throws, and the catch lets validation go on.
            Dim OwnerForm As Object = DataGridView.FindForm
            If Not OwnerForm.ValidationRequire Then Exit Sub
        Catch
        End Try
        If Not ValidationRequire Then Exit Sub
        Try
            Dim OwnerForm As Object = DataGridView.FindForm
            With OwnerForm
                ' Leaving the cell by focusing a button whose name contains ButtonCancel or
                ' ButtonExit skips validation, so cancelling or closing does not pop up a list.
                If UCase(.ActiveControl.Name) = "BUTTONCANCEL" Or UCase(.ActiveControl.Name) = "BUTTONEXIT" _
                        Or InStr(UCase(.ActiveControl.name), "BUTTONEXIT", CompareMethod.Text) > 0 Or InStr(UCase(.ActiveControl.name), "BUTTONCANCEL", CompareMethod.Text) > 0 Then Exit Sub
            End With
        Catch
        End Try
        ' The handler is attached to the whole grid, so edits in other columns are ignored here.
        If e.ColumnIndex <> Index Then Exit Sub
        ShowHelp(e.RowIndex, Trim(OwnerDG(e.ColumnIndex, e.RowIndex).Value & ""), True)
    End Sub
    ''' <summary>
    ''' Builds the duplicate filter from the Tags of all other rows, always starting with '' so
    ''' empty codes are excluded too. For example, rows 0 to 2 tagged A, B and C while row 1 is
    ''' being edited give " And F Not In ('','A','C')"; when duplicates are allowed, the filter is
    ''' empty.
    ''' </summary>
    Private Function NotInString(ByVal RowIndex As Integer) As String
        Dim Result As String = " And " & DupField & " Not In (''"
        If AllowDuplicate Then
            Result = ""
        Else
            For I As Integer = 0 To OwnerDG.Rows.Count - 1
                If I <> RowIndex Then Result += ",'" & Replace(OwnerDG(Name, I).Tag & "", "'", "''") & "'"
            Next I
            Result += ")"
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Runs Qry on the stored connection, which must be open, and wraps the rows in a DataView over
    ''' a table named PopTable for ZShowPop.
    ''' </summary>
    Public Function DataViewForPop(ByVal Qry As String) As System.Data.DataView
        Dim DVx As New DataView
        Dim dtb As New DataTable("PopTable")
        Dim cmd As New SqlClient.SqlCommand(Qry, CnnX)
        dtb.Load(cmd.ExecuteReader)
        cmd.Dispose()
        DVx.Table = dtb
        dtb.Dispose()
        Return DVx
    End Function
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' F1 opens the pick list for the current cell of this column unless it is read-only;
            ' an empty code is looked up first. Errors, such as having no current cell, are
            ' swallowed.
            If e.KeyCode = Keys.F1 And (Not OwnerDG.CurrentCell.ReadOnly) AndAlso OwnerDG.CurrentCell.ColumnIndex = Index Then ShowHelp(OwnerDG.CurrentCell.RowIndex, NeedHelp:=True)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Hooks KeyDown on the editing control too, so F1 works while the cell is being typed in;
    ''' remove-then-add stops the handler from stacking when the grid reuses its editing control.
    ''' </summary>
    Private Sub DG_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyDown, AddressOf DG_KeyDown
        AddHandler e.Control.KeyDown, AddressOf DG_KeyDown
    End Sub
    Private Sub DG_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.ColumnIndex = Index Then ValidationRequire = True
        ' Runs for whichever column is entered, so MyOldTag holds this column's Tag for the
        ' current row before an edit starts.
        MyOldTag = OwnerDG(Name, e.RowIndex).Tag & ""
        Try
            Dim OwnerForm As Object = DataGridView.FindForm
            OwnerForm.ValidationRequire = True
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns a field, by name, of the row found by the last ShowHelp, or "" when no row was
    ''' found.
    ''' </summary>
    Public Overloads ReadOnly Property FieldValue(ByVal FieldName As String) As Object
        Get
            If HasData Then
                If DataWith = "Dr" Then Return Dr(FieldName)
                If DataWith = "Pop" Then Return xPop.GetDRow(FieldName)
                Return ""
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same as the name overload, but by column position; index 0 gives the value that was stored
    ''' in Tag.
    ''' </summary>
    Public Overloads ReadOnly Property FieldValue(ByVal FieldIndex As Integer) As Object
        Get
            If HasData Then
                If DataWith = "Dr" Then Return Dr(FieldIndex)
                If DataWith = "Pop" Then Return xPop.GetDRow(FieldIndex)
                Return ""
            Else
                Return ""
            End If
        End Get
    End Property
End Class
End Namespace
