Imports TaltaTra.DatabaseObjects

Namespace DGV
Partial Public Class DBColumnMultyKey
    ''' <summary>
    ''' After an edit of this column's cell, looks the typed code up with the first key's query, as
    ''' MasterCall does. A match fills Value, Tag, HasData and DataWith. Otherwise ValidationType
    ''' decides: NeverValidate, or an empty code under ValidateWhenNotEmptyText, clears the Tag;
    ''' anything else clears the cell and opens the help with the typed code.
    ''' </summary>
    Private Sub DG_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.ColumnIndex <> Me.Index OrElse MK.Count = 0 Then Exit Sub
        Dim CodeX As String = Trim(DataGridView(Name, e.RowIndex).Value & "")
        Dim Qx As String = MK.Item(0).Query & " And Convert(VarChar(8000)," & MK.Item(0).ThisFld & ") = '" & Replace(CodeX, "'", "''") & "'" & NotInString(e.RowIndex)
        Dr = DalX.SQLReader(Qx)
        If Dr IsNot Nothing AndAlso Dr.HasRows Then
            DataGridView(Name, e.RowIndex).Value = Dr.Item(MK.Item(0).ThisFld) & ""
            DataGridView(Name, e.RowIndex).Tag = Dr.Item(0)
            HasData = True
            DataWith = "DR"
        ElseIf ValidationTypeX = ValidateType.NeverValidate OrElse (ValidationTypeX = ValidateType.ValidateWhenNotEmptyText AndAlso CodeX = "") Then
            HasData = False
            DataGridView(Name, e.RowIndex).Tag = ""
        Else
            DataGridView(Name, e.RowIndex).Value = ""
            DataGridView(Name, e.RowIndex).Tag = ""
            ' ShowHelp raises the validation events itself.
            ShowHelp(e.RowIndex, 0, CodeX)
            Exit Sub
        End If
        RaiseEvent ForcedValidation(Me, e.RowIndex)
        If DataGridView(Name, e.RowIndex).Tag & "" <> MyOldTag Then
            MyOldTag = DataGridView(Name, e.RowIndex).Tag & ""
            RaiseEvent CompleteValidation(Me, e.RowIndex)
        End If
    End Sub
End Class
End Namespace
