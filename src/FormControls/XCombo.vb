' A user control that pairs a combo box with a refresh button and fills it from a DataTable
' returned by a DAL query. FillCombo keeps the table, query and DAL. The combo shows column 1 of
' each row, and Tag holds column 0 of the selected row, matched by row index. The button reruns
' the stored query, and AddItem inserts into both lists at the same position so the indexes stay
' aligned.
Imports System.Windows.Forms

Namespace FormControls
Public Class XCombo

    Private XTable As New DataTable("XTable")
    Private Qry As String
    Private DalX As DatabaseObjects.DAL
    Private RefreshButtonX As Boolean = True

    Private Sub XCombo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ButtonX.UseVisualStyleBackColor = True
    End Sub

    Public Event Filled(sender As Object)
    Public Event SelectedIndexChanged(sender As Object, e As EventArgs)

    Public Sub FillCombo(Query As String, PDal As DatabaseObjects.DAL)
        XTable.Clear()
        XTable = PDal.GetDataTable(Query)
        DalX = PDal
        Qry = Query
        Cbo.Items.Clear()
        ' Item n is column 1 of table row n, so a query with fewer than two columns throws here.
        For n As Integer = 0 To XTable.Rows.Count - 1
            Cbo.Items.Add(XTable.Rows(n)(1))
        Next
        If Cbo.Items.Count > 0 Then
            Cbo.SelectedIndex = 0
            Tag = XTable.Rows(0)(0)
        Else
            Tag = Nothing
        End If
        ' Reassigning the stored flag reruns SetSizes after each fill.
        RefreshButton = RefreshButtonX
        RaiseEvent Filled(Me)
    End Sub

    Private Sub Cbo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbo.SelectedIndexChanged
        Try
            ' When nothing is selected, the index is -1, the lookup throws and the empty Catch
            ' skips the event.
            Tag = XTable.Rows(Cbo.SelectedIndex)(0)
            Text = Cbo.Text
            RaiseEvent SelectedIndexChanged(Me, e)
        Catch
        End Try
    End Sub

    Public Sub Tag2Text_Change(mTag As Object)
        Try
            For n As Integer = 0 To Cbo.Items.Count - 1
                ' Selecting each index fires Cbo_SelectedIndexChanged, which sets Tag, so the loop
                ' stops at the first row whose key equals mTag; if none match, the last item stays
                ' selected.
                Cbo.SelectedIndex = n
                If Tag = mTag Then Exit Sub
            Next
        Catch
        End Try
    End Sub

    Private Sub ButtonX_Click(sender As Object, e As EventArgs) Handles ButtonX.Click
        Dim OldText As String
        ' Does nothing until FillCombo has stored a DAL and query.
        If DalX Is Nothing Then Exit Sub
        OldText = Cbo.Text
        FillCombo(Qry, DalX)
        ' Restores the previous text so the old choice survives the refill.
        Cbo.Text = OldText
    End Sub

    Public Sub AddItem(ValueArray() As Object, Optional Position As Integer = -1)
        ' A negative Position appends; ValueArray follows the table's column order, with display
        ' text at index 1.
        If Position < 0 Then
            Cbo.Items.Add(ValueArray(1))
        Else
            Cbo.Items.Insert(Position, ValueArray(1))
        End If
        Dim ItemRow As DataRow
        ItemRow = XTable.NewRow
        For n As Integer = 0 To ValueArray.Length - 1
            ItemRow(n) = ValueArray(n)
        Next
        If Position < 0 Then
            XTable.Rows.Add(ItemRow)
        Else
            XTable.Rows.InsertAt(ItemRow, Position)
        End If
    End Sub

    Public Property RefreshButton() As Boolean
        Get
            Return RefreshButtonX
        End Get
        Set(ByVal value As Boolean)
            ButtonX.Visible = value
            RefreshButtonX = value
            SetSizes()
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return Cbo.Text
        End Get

        Set(ByVal Value As String)
            Cbo.Text = Value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Drawing.Font)
            MyBase.Font = value
            Cbo.Font = value
            SetSizes()
        End Set
    End Property

    ''' <summary>
    ''' Allows to set or change the refresh button back color.
    ''' </summary>
    Public Property ButtonBackColor() As System.Drawing.Color
        Get
            Return ButtonX.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ButtonX.BackColor = value
        End Set
    End Property

    Default Public ReadOnly Property FieldValue(ByVal FieldName As String) As Object
        Get
            ' Reads from the row at the selected index, so it throws when nothing is selected.
            Return XTable.Rows(Cbo.SelectedIndex).Item(FieldName)
        End Get
    End Property

    Default Public ReadOnly Property FieldValue(ByVal FieldIndex As Integer) As Object
        Get
            Return XTable.Rows(Cbo.SelectedIndex).Item(FieldIndex)
        End Get
    End Property

    Private Sub XCombo_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetSizes()
    End Sub

    Private Sub SetSizes()
        ' Control height follows the combo, whose height depends on its font.
        Height = Cbo.Height
        Cbo.DropDownWidth = Width
        If ButtonX.Visible Then
            ButtonX.Height = Height
            ' The button is 24 pixels wide and the combo takes the rest of the width.
            ButtonX.Width = 24
            Cbo.Width = Width - ButtonX.Width
            ButtonX.Top = 0
            ButtonX.Left = Cbo.Width
        Else
            Cbo.Width = Width
        End If
    End Sub

End Class

End Namespace
