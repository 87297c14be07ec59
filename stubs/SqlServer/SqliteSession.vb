' Part of the SQL Server stand-in: runs one connection's SQL on the SQLite file of its catalog,
' translating the T-SQL the program sends and reporting constraint failures as SQL Server does.
Imports System.Data
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>An error as SQL Server reports it: number, severity class and message.</summary>
Public Class ServerError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Byte
    Public Sub New(ByVal number As Integer, ByVal severity As Byte, ByVal message As String)
        MyBase.New(message)
        Me.Number = number
        Me.Severity = severity
    End Sub
End Class

''' <summary>One result set: column names, declared types and the rows read.</summary>
Public Class ResultSet
    Public Names As New List(Of String)
    Public DeclaredTypes As New List(Of String)
    Public Rows As New List(Of Object())
End Class

Public Class SqliteSession
    Implements IDisposable

    Private ReadOnly Cnn As SqliteConnection
    Private ReadOnly Catalog As String
    Public InTransaction As Boolean

    Public Sub New(ByVal catalog As String)
        Me.Catalog = catalog
        Cnn = New SqliteConnection("Data Source=" & CatalogFile(catalog) & ";Pooling=False;Default Timeout=30")
        Cnn.Open()
        NonQuery("PRAGMA journal_mode=WAL; PRAGMA foreign_keys=ON; PRAGMA busy_timeout=30000;")
    End Sub

    Private Sub NonQuery(ByVal sql As String)
        Using cmd As SqliteCommand = Cnn.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub ExecuteScript(ByVal sql As String)
        Dim rows As Long
        Execute(sql, rows)
    End Sub

    Public Sub BeginTransaction()
        NonQuery("BEGIN IMMEDIATE")
        InTransaction = True
    End Sub

    Public Sub EndTransaction(ByVal commit As Boolean)
        InTransaction = False
        Try
            NonQuery(If(commit, "COMMIT", "ROLLBACK"))
        Catch ex As SqliteException
            ' SQLite has already ended the transaction.
        End Try
    End Sub

    ''' <summary>Runs a batch as one statement-level unit: on an error nothing of it stays.</summary>
    Public Function Execute(ByVal sql As String, ByRef rowsAffected As Long) As List(Of ResultSet)
        Dim results As New List(Of ResultSet)
        ' Wrapping the batch in one savepoint and checking foreign keys only at its end means an
        ' error here undoes every statement of the batch, and a key broken by one statement and
        ' mended by a later one passes, unlike SQL Server, which checks each statement and for a
        ' constraint error undoes only that statement.
        NonQuery("SAVEPOINT batch; PRAGMA defer_foreign_keys=ON;")
        Try
            Using cmd As SqliteCommand = Cnn.CreateCommand()
                cmd.CommandText = Translate(sql)
                ' The count is read after disposal, when every statement of the batch has run.
                Dim rdr As SqliteDataReader = cmd.ExecuteReader()
                Using rdr
                    Do
                        If rdr.FieldCount > 0 Then results.Add(ReadResult(rdr))
                    Loop While rdr.NextResult()
                End Using
                rowsAffected = Math.Max(rdr.RecordsAffected, 0)
            End Using
            CheckForeignKeys(sql)
            NonQuery("RELEASE batch")
        Catch ex As Exception
            NonQuery("ROLLBACK TO batch; RELEASE batch")
            Dim sqliteEx As SqliteException = TryCast(ex, SqliteException)
            If sqliteEx IsNot Nothing Then Throw ToServerError(sqliteEx)
            Throw
        End Try
        Return results
    End Function

    Private Function ReadResult(ByVal rdr As SqliteDataReader) As ResultSet
        Dim rs As New ResultSet
        Dim schema As DataTable = rdr.GetSchemaTable()
        Dim tableInfo As New Dictionary(Of String, List(Of Object()))
        For i As Integer = 0 To rdr.FieldCount - 1
            rs.Names.Add(rdr.GetName(i))
            ' The reader drops "(18,2)" from a declared type, so a table column's type is read whole,
            ' once a table.
            Dim table As String = schema.Rows(i)("BaseTableName").ToString(), column As String = schema.Rows(i)("BaseColumnName").ToString()
            If table <> "" AndAlso Not tableInfo.ContainsKey(table) Then tableInfo(table) = Rows("PRAGMA table_info(""" & table.Replace("""", """""") & """)")
            Dim declared As Object() = If(table = "", Nothing, tableInfo(table).FirstOrDefault(Function(r) String.Equals(CStr(r(1)), column, StringComparison.OrdinalIgnoreCase)))
            rs.DeclaredTypes.Add(If(declared Is Nothing, "", CStr(declared(2))))
        Next
        While rdr.Read()
            Dim row(rdr.FieldCount - 1) As Object
            rdr.GetValues(row)
            rs.Rows.Add(row)
        End While
        Return rs
    End Function

    ''' <summary>Translates the T-SQL the program sends: Convert(VarChar(n), x) becomes CAST(x AS TEXT).</summary>
    Public Shared Function Translate(ByVal sql As String) As String
        Dim re As New Regex("Convert\s*\(\s*VarChar\s*\(\s*\d+\s*\)\s*,", RegexOptions.IgnoreCase)
        Dim m As Match = re.Match(sql)
        While m.Success
            Dim depth As Integer = 1, i As Integer = m.Index + m.Length
            While i < sql.Length AndAlso depth > 0
                If sql(i) = "("c Then depth += 1
                If sql(i) = ")"c Then depth -= 1
                ' A string literal is skipped whole; one left open ends the scan.
                If sql(i) = "'"c Then i = If(sql.IndexOf("'"c, i + 1) < 0, sql.Length - 1, sql.IndexOf("'"c, i + 1))
                i += 1
            End While
            Dim inner As String = sql.Substring(m.Index + m.Length, i - 1 - (m.Index + m.Length))
            sql = sql.Substring(0, m.Index) & "CAST(" & inner & " AS TEXT)" & sql.Substring(i)
            m = re.Match(sql, m.Index + 5)
        End While
        Return sql
    End Function

    Private Function Rows(ByVal sql As String) As List(Of Object())
        Dim list As New List(Of Object())
        Using cmd As SqliteCommand = Cnn.CreateCommand()
            cmd.CommandText = sql
            Using rdr As SqliteDataReader = cmd.ExecuteReader()
                While rdr.Read()
                    Dim row(rdr.FieldCount - 1) As Object
                    rdr.GetValues(row)
                    list.Add(row)
                End While
            End Using
        End Using
        Return list
    End Function

    ''' <summary>Raises 547 when the batch left a row whose foreign key finds no parent.</summary>
    Private Sub CheckForeignKeys(ByVal sql As String)
        Dim verb As String = sql.TrimStart().Split(" "c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab)(0).ToUpperInvariant()
        If verb = "SELECT" Then Return
        Dim violations As List(Of Object()) = Rows("PRAGMA foreign_key_check")
        If violations.Count = 0 Then Return
        ' Columns: child table, rowid, parent table, foreign key id.
        Dim child As String = CStr(violations(0)(0)), parent As String = CStr(violations(0)(2))
        Dim fk As Object() = Rows("PRAGMA foreign_key_list(""" & child.Replace("""", """""") & """)").First(Function(r) CLng(r(0)) = CLng(violations(0)(3)))
        Dim fromColumn As String = CStr(fk(3))
        Dim toColumn As String = If(TypeOf fk(4) Is DBNull, fromColumn, CStr(fk(4)))
        If verb = "DELETE" Then
            ' Constraint names here are built from the table names, whereas SQL Server reports the
            ' name the constraint was declared with; the same holds for the key names in
            ' ToServerError.
            Throw New ServerError(547, 16, "The DELETE statement conflicted with the REFERENCE constraint ""FK_" & child & "_" & parent & """. The conflict occurred in database """ & Catalog & """, table ""dbo." & child & """, column '" & fromColumn & "'.")
        End If
        Throw New ServerError(547, 16, "The " & verb & " statement conflicted with the FOREIGN KEY constraint ""FK_" & child & "_" & parent & """. The conflict occurred in database """ & Catalog & """, table ""dbo." & parent & """, column '" & toColumn & "'.")
    End Sub

    Private Function ToServerError(ByVal ex As SqliteException) As ServerError
        Dim m As Match = Regex.Match(ex.Message, "(UNIQUE|NOT NULL) constraint failed: ([^.\s]+)\.([^,\s']+)")
        If m.Success AndAlso m.Groups(1).Value = "NOT NULL" Then
            ' Every NULL failure ends with "INSERT fails", even for an UPDATE, where SQL Server's
            ' message ends with "UPDATE fails".
            Return New ServerError(515, 16, "Cannot insert the value NULL into column '" & m.Groups(3).Value & "', table '" & Catalog & ".dbo." & m.Groups(2).Value & "'; column does not allow nulls. INSERT fails.")
        ElseIf m.Success Then
            Dim table As String = m.Groups(2).Value, column As String = m.Groups(3).Value
            Dim primary As Boolean = ex.SqliteExtendedErrorCode = 1555
            Return New ServerError(2627, 14, "Violation of " & If(primary, "PRIMARY KEY", "UNIQUE KEY") & " constraint '" & If(primary, "PK_", "UQ_") & table & "_" & column & "'. Cannot insert duplicate key in object 'dbo." & table & "'.")
        End If
        ' Any other SQLite failure keeps SQLite's own error code and text, which are not SQL
        ' Server error numbers or messages.
        Return New ServerError(ex.SqliteErrorCode, 16, ex.Message)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Cnn.Dispose()
    End Sub
End Class
