' Wraps a DataTable filled from a SqlClient or OleDb query and exposes a movable row position over
' it. The constructors and Load run the query, copy the entire result into the table and make
' every column writable. Read and BackwardRead then move the position one row at a time, Reset
' jumps to either end, and the Item indexers read or write the current row by name or column
' index. Values changed through Item stay in the in-memory table; nothing here writes them back to
' the database.
Imports System.Data
Namespace DatabaseObjects
  
    ''' <summary>
    ''' Loads the whole result into memory so the position can move both forward and backward.
    ''' Columns are made writable so the Item setters can change values in columns that loading
    ''' marked read-only.
    ''' </summary>
    Public Class SQLReader


    Private Dt As System.Data.DataTable = New DataTable("ReaderX")
    ''' <summary>
    ''' Starts at row 0, so Item reads the first row before any call to Read.
    ''' </summary>
    Private XRecordIndex As Integer = 0

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The connection must already be open for ExecuteReader. A transaction passed in becomes the
    ''' command's transaction.
    ''' </summary>
    Public Sub New(ByVal Query As String, ByVal Cnn As SqlClient.SqlConnection, Optional ByVal Tr As SqlClient.SqlTransaction = Nothing)
        Dim Comm As New SqlClient.SqlCommand(Query, Cnn, Tr)
        Dt.Load(Comm.ExecuteReader)
        Comm.Dispose()
        For Each Column As DataColumn In Dt.Columns
            Column.ReadOnly = False
        Next
    End Sub
    Public Sub New(ByVal Query As String, ByVal Cnn As OleDb.OleDbConnection, Optional ByVal Tr As OleDb.OleDbTransaction = Nothing)
        Dim Comm As New OleDb.OleDbCommand(Query, Cnn, Tr)
        Dt.Load(Comm.ExecuteReader)
        Comm.Dispose()
        For Each Column As DataColumn In Dt.Columns
            Column.ReadOnly = False
        Next
    End Sub
    ''' <summary>
    ''' Behaves like the first constructor, with the two leading arguments in the other order.
    ''' </summary>
    Public Sub New(ByVal Cnn As SqlClient.SqlConnection, ByVal Query As String, Optional ByVal Tr As SqlClient.SqlTransaction = Nothing)
        Dim Comm As New SqlClient.SqlCommand(Query, Cnn, Tr)
        Dt.Load(Comm.ExecuteReader)
        Comm.Dispose()
        For Each Column As DataColumn In Dt.Columns
            Column.ReadOnly = False
        Next
    End Sub
    ''' <summary>
    ''' Worked example with 3 rows: the position starts at 0. Read moves to 1 and returns True, then
    ''' to 2 and returns True, then finds 2 &gt;= 2 and returns False. A loop written as While Read
    ''' therefore handles only rows 1 and 2, so row 0 must be read through Item before the first
    ''' Read.
    ''' </summary>
    Public Function Read() As Boolean
        ' On the last row, or with no rows, Read returns False and the position stays there.
        If XRecordIndex >= Dt.Rows.Count - 1 Then Return False
        XRecordIndex += 1
        Return True
    End Function
    Public Function BackwardRead() As Boolean
        ' Stops at row 0 and returns False there, matching what Read does at the top end.
        If XRecordIndex = 0 Then Return False
        XRecordIndex -= 1
        Return True
    End Function
    Default Public Property Item(ByVal Key As String) As Object
        Get
            ' Throws when the position lies outside the rows, for example after Reset to the last
            ' position on a table with no rows.
            Return Dt.Rows.Item(XRecordIndex).Item(Key)
        End Get
        Set(ByVal Value As Object)
            Me.Dt.Rows.Item(Me.XRecordIndex).Item(Key) = Value
        End Set
    End Property

    Default Public Property Item(ByVal ColIndex As Integer) As Object
        Get
            Return Dt.Rows.Item(XRecordIndex).Item(ColIndex)
        End Get
        Set(ByVal Value As Object)
            Me.Dt.Rows.Item(Me.XRecordIndex).Item(ColIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' Check this before using Item. On an empty table, the row lookup throws.
    ''' </summary>
    Public ReadOnly Property HasRows() As Boolean
        Get
            If Dt.Rows.Count = 0 Then Return False
            Return True
        End Get
    End Property
    Public ReadOnly Property ColumnCount() As Integer
        Get
            Return Dt.Columns.Count
        End Get
    End Property
    Public ReadOnly Property ColumnName(ByVal Index As Integer) As String
        Get
            ' An index outside 0 to ColumnCount - 1 makes the column lookup throw.
            Return Dt.Columns.Item(Index).ColumnName
        End Get
    End Property
    Public Sub Close()
        Dt.Dispose()
        Finalize()
    End Sub
    Public Sub Load(ByVal Query As String, ByVal Cnn As SqlClient.SqlConnection, Optional ByVal Tr As SqlClient.SqlTransaction = Nothing)
        ' Resetting first means the new result is read from its first row, whatever position the
        ' previous result had.
        Me.XRecordIndex = 0
        Dim Comm As New SqlClient.SqlCommand(Query, Cnn, Tr)
        Me.Dt.Rows.Clear()
        Me.Dt.Columns.Clear()
        ' A fresh table replaces the old one, so no columns from the earlier query carry over into
        ' the new schema.
        Me.Dt = New DataTable("ReaderX")
        Me.Dt.Load(Comm.ExecuteReader)
        Comm.Dispose()
        For Each Column As DataColumn In Me.Dt.Columns
            Column.ReadOnly = False
        Next
    End Sub
    Public Sub Load(ByVal Query As String, ByVal Cnn As OleDb.OleDbConnection, Optional ByVal Tr As OleDb.OleDbTransaction = Nothing)
        Me.XRecordIndex = 0
        Dim Comm As New OleDb.OleDbCommand(Query, Cnn, Tr)
        Me.Dt = New DataTable("ReaderX")
        Me.Dt.Load(Comm.ExecuteReader)
        Comm.Dispose()
        For Each Column As DataColumn In Me.Dt.Columns
            Column.ReadOnly = False
        Next
    End Sub
    Public Sub Load(ByVal Cnn As SqlClient.SqlConnection, ByVal Query As String, Optional ByVal Tr As SqlClient.SqlTransaction = Nothing)
        ' Delegates to the overload that takes the query first, so both argument orders behave the
        ' same.
        Me.Load(Query, Cnn, Tr)
    End Sub
    Public Enum ResetType
        ToFirstPosition = 1
        ToLastPosition = 2
    End Enum
    Public Function Reset(Optional ByVal RT As ResetType = ResetType.ToFirstPosition) As Boolean
        Try
            ' Any value other than ToFirstPosition, including one that is not defined in the enum,
            ' goes to the last row.
            If RT = ResetType.ToFirstPosition Then
                XRecordIndex = 0
            Else
                ' With no rows this sets the position to -1. Read then returns False because -1 >=
                ' -1, and Item throws until the next Load.
                XRecordIndex = Dt.Rows.Count - 1
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
End Namespace
