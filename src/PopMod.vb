' Holds the state shared between PopClass and the pick-list form, plus helpers that open readers
' and set grid editing. The public fields act as globals: ZShowPop fills them, and the dialog code
' and PopClass properties read them. PickRecord opens a connection on demand and returns a reader.
' FormatForMultiselection switches the grid between read-only and checkbox-style selection, based
' on MultySelRequir.
Imports System.Data.SqlClient

Module PopMod

    ''' <summary>
    ''' Return flag of the pick dialog. ZShowPop sets it to False before each showing.
    ''' </summary>
    Public B As Boolean = True
    Public CurrentColX As Long = 0
    Public MultySelRequir As Boolean = False
    Public FontX As Font = New Font("Arial", 9, FontStyle.Regular)

    Public CurrencyManagerX As CurrencyManager
    Public LabelX() As String
    Public DsplFlds() As String
    Public SearchX As String
    Public SearchTextX As String
    Public SearchLabelX As String
    Public SizeX() As Integer
    Public DataViewX As DataView
    Public Drow As DataRow
    Public VisibleCols As Integer
    Public HeightX As Integer
    Public WidthX As Integer
    Public Editing As Integer
    Public TopX As Integer
    Public LeftX As Integer
    Public NewObject As Object

    ''' <summary>
    ''' Opens myCon if needed and runs sqlQuery, within vTrans when one is given. On any exception
    ''' it shows a message box and returns Nothing, so callers must test for Nothing. The connection
    ''' stays open for the reader, and closing both is up to the caller.
    ''' </summary>
    Function PickRecord(ByVal myCon As OleDb.OleDbConnection, ByVal sqlQuery As String, Optional ByVal vTrans As OleDb.OleDbTransaction = Nothing) As OleDb.OleDbDataReader


        Dim Com As New OleDb.OleDbCommand(sqlQuery, myCon, vTrans)
        Dim Reader As OleDb.OleDbDataReader = Nothing
        Try
            If myCon.State <> ConnectionState.Open Then
                myCon.Open()
            End If
            Reader = Com.ExecuteReader
        Catch ex As Exception
            MsgBox("Error : " & ex.Message.ToString, MsgBoxStyle.OkOnly, "Table Open Error")
        End Try
        Return Reader
    End Function


    ''' <summary>
    ''' SqlClient counterpart with the same open-on-demand and Nothing-on-error behaviour.
    ''' </summary>
    Function PickRecord(ByVal myCon As SqlClient.SqlConnection, ByVal sqlQuery As String, Optional ByVal vTrans As SqlClient.SqlTransaction = Nothing) As SqlDataReader

        Dim Com As New SqlCommand(sqlQuery, myCon, vTrans)
        Dim Reader As SqlDataReader = Nothing
        Try
            If myCon.State <> ConnectionState.Open Then
                myCon.Open()
            End If
            Reader = Com.ExecuteReader
        Catch ex As Exception
            MsgBox("Error : " & ex.Message.ToString, MsgBoxStyle.OkOnly, "Table Open Error")
        End Try
        Return Reader
    End Function

    ''' <summary>
    ''' Assumes the grid has at least one column. In multi-selection only column 0 is editable, and
    ''' every other column is read-only.
    ''' </summary>
    Sub FormatForMultiselection(ByVal f As HelpComponents.frmPop)
        If MultySelRequir = False Then
            f.DataGridX.EditMode = DataGridViewEditMode.EditProgrammatically
            f.DataGridX.ReadOnly = True
        Else
            f.DataGridX.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            f.DataGridX.ReadOnly = False
            f.DataGridX.Columns(0).ReadOnly = False
            For I = 1 To f.DataGridX.Columns.Count - 1
                f.DataGridX.Columns(I).ReadOnly = True
                ' Checks the column before I, so a "Select" column from index 0 to Count-2 is set
                ' to 54 pixels wide. A "Select" column in the last position keeps its width.
                If f.DataGridX.Columns(I - 1).Name = "Select" Then
                    f.DataGridX.Columns(I - 1).Width = 54
                End If
            Next
            f.DataGridSearch.Columns(0).Visible = False
        End If
    End Sub
End Module
