' Keeps one SqlConnection and runs SQL Server work through it, reporting failures in message boxes
' instead of returning error details. Open creates and opens the connection. Record_Manipulation
' runs a batch of SQL texts and Manipulation runs a batch of stored procedures, each inside a
' repeatable-read transaction that is committed when no SqlException occurs and rolled back when
' one does. Get_Value and Get_Loaded read a single value or a whole table. TransGenerator hands
' out a transaction that a caller can pass back to Record_Manipulation. ShowError picks a message
' by error number, using FieldName to pull a name out of the quoted part of the server message.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Windows.Forms

Class OldDAL


    Private mConnectionString As String
    Public Check As String
    Public Con As SqlConnection
    Public ReadOnly Property ConnectionString() As String
        Get
            Return Me.mConnectionString
        End Get
    End Property
    Public Sub New(ByVal pConnectionString As String)
        ' The Boolean returned by Open is dropped. If opening fails, the object still exists, with
        ' an unopened Con and no stored connection string.
        Open(pConnectionString)
    End Sub

    Public Sub New()
    End Sub
    Public Function Open(ByVal pCSTR As String) As Boolean
        Try
            ' Each call creates a new connection object and replaces Con. The string is stored
            ' only after Open succeeds. A SqlException shows a message and returns False, while
            ' other exceptions, such as one from a malformed connection string, reach the caller.
            Me.Con = New SqlClient.SqlConnection
            Me.Con.ConnectionString = pCSTR
            Me.Con.Open()
            Me.mConnectionString = pCSTR
            Return True
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.None)
            Return False
        End Try
    End Function


    Public Function Record_Manipulation(ByVal pQueryCollection As Collection, Optional ByVal Tr As SqlTransaction = Nothing) As Boolean
        Dim Trans As SqlTransaction
        If Tr Is Nothing Then
            ' Without a caller transaction, a new repeatable-read one is started. A transaction
            ' passed in is also committed or rolled back and then disposed here, so the caller
            ' must not use it afterwards.
            Trans = Me.Con.BeginTransaction(iso:=IsolationLevel.RepeatableRead)
        Else
            Trans = Tr
        End If
        Dim Cmd As New SqlClient.SqlCommand(cmdText:="", connection:=Me.Con, transaction:=Trans)
        Try
            Cmd.CommandType = CommandType.Text
            If pQueryCollection.Count <> 0 Then
                ' The Collection is 1-based. Entries that are null or empty are skipped, and the
                ' rest run in order on the one command, so a later statement sees the effects of
                ' earlier ones.
                For I As Integer = 1 To pQueryCollection.Count
                    If String.IsNullOrEmpty(pQueryCollection.Item(I)) = False Then
                        Cmd.CommandText = pQueryCollection.Item(I).ToString
                        Cmd.ExecuteNonQuery()
                    End If
                Next
            End If
            Trans.Commit()
            Record_Manipulation = True
        Catch ex As SqlException
            ' Only a SqlException is rolled back and reported here. Any other exception leaves
            ' through Finally, with the transaction disposed without a commit.
            Trans.Rollback()
            ShowError(ex)
            Record_Manipulation = False
        Finally
            Cmd.Dispose()
            Trans.Dispose()
            ' The caller's collection is emptied in every outcome, so the same batch cannot simply
            ' be submitted again.
            pQueryCollection.Clear()
        End Try
    End Function

    Public Function Close() As Boolean
        Try
            ' A connection that is already closed is left as it is. If Con was never created,
            ' because the parameterless constructor was used without Open, the check throws and
            ' the Catch returns False.
            If Me.Con.State <> ConnectionState.Closed Then Me.Con.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function ReOpen() As Boolean
        Try
            If Me.Con.State <> ConnectionState.Closed Then Me.Con.Close()
            ' The line above leaves the state Closed, so this opens the connection again using
            ' Con's existing connection string.
            If Me.Con.State <> ConnectionState.Open Then Me.Con.Open()
            Return True
        Catch
            Return False
        End Try
    End Function


    Public Function Manipulation(ByVal pSPCollection As Collection, ByVal pSPParameter As SqlParameterCollection) As Boolean
        Dim Tr As SqlTransaction = Me.Con.BeginTransaction(iso:=IsolationLevel.RepeatableRead)
        Dim Cmd As New SqlClient.SqlCommand(cmdText:="", connection:=Me.Con, transaction:=Tr)

        Try
            Cmd.CommandType = CommandType.StoredProcedure
            ' Every stored procedure in the batch receives the same set of parameters.
            For Each obj As SqlParameter In pSPParameter
                ' A parameter belongs to one collection, so each is added as a copy.
                Cmd.Parameters.Add(CType(obj, ICloneable).Clone())
            Next
            If pSPCollection.Count <> 0 Then
                For I As Integer = 1 To pSPCollection.Count
                    If String.IsNullOrEmpty(pSPCollection.Item(I)) = False Then
                        Cmd.CommandText = pSPCollection.Item(I).ToString
                        Cmd.ExecuteNonQuery()
                    End If
                Next
            End If
            Tr.Commit()
            Manipulation = True
        Catch ex As SqlException
            ' On this path the function returns False, because Manipulation is assigned only after
            ' a successful commit.
            Tr.Rollback()
            MessageBox.Show(ex.Message, "Rollback " & ex.Number, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
        Finally
            Cmd.Dispose()
            Tr.Dispose()
            pSPCollection.Clear()
            ' Both collections belonging to the caller are emptied in every outcome.
            pSPParameter.Clear()
        End Try
    End Function

    Public Function Get_Value(ByVal pQuery As String) As Object
        ' The command has no transaction, so it cannot run while a transaction from TransGenerator
        ' or a batch method is pending on Con. ExecuteScalar returns the first column of the first
        ' row, or Nothing when there are no rows.
        Dim Cmd As New SqlClient.SqlCommand(cmdText:=pQuery, connection:=Me.Con)
        Return Cmd.ExecuteScalar
    End Function

    Public Function Get_Loaded(ByVal pQuery As String) As DataTable
        Dim Dt As New DataTable("TEST")
        Dim Cmd As New SqlClient.SqlCommand(pQuery, Me.Con)
        Dt.Load(Cmd.ExecuteReader)
        Get_Loaded = Dt
        Cmd.Dispose()
    End Function

    Public Function TransGenerator() As SqlTransaction
        ' The caller owns this transaction and must commit or roll it back, or pass it to
        ' Record_Manipulation, which does that.
        TransGenerator = Me.Con.BeginTransaction(iso:=IsolationLevel.RepeatableRead)
    End Function


    Public Sub ShowError(ByVal Ex As SqlClient.SqlException)
        Try
            Dim ErrStr As String = Ex.Message
            Dim RS As String
            ' RS becomes the text from the first single quote to the next one, quotes included.
            ' For x 'AB' y, Pos1 = 3, Pos2 = 6 and RS = 'AB'. With no quote at all, Pos1 is 0 and
            ' Mid throws, which sends control to the Catch.
            Dim Pos1 As Integer = InStr(1, ErrStr, "'")
            Dim Pos2 As Integer = InStr(Pos1 + 1, ErrStr, "'")
            RS = Mid(ErrStr, Pos1, Pos2 - Pos1 + 1)

            Select Case Ex.Number

                Case 2627
                    MessageBox.Show(FieldName(RS, "U") & " Already exist . . .", _
                    "Resturant Solution ( Rollback . . . )", MessageBoxButtons.OK, _
                    MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

                Case 515
                    MessageBox.Show(RS & " can not left blank . . .", _
                    "Resturant Solution ( Rollback . . . )", MessageBoxButtons.OK, _
                    MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

                Case 547
                    ' Text that starts with "The DELETE" is treated as a delete conflict and shows
                    ' the part after the underscore. Otherwise it shows the part before the
                    ' underscore.
                    If UCase(Mid(Trim(ErrStr), 1, 10)) = "THE DELETE" Then
                        MessageBox.Show(FieldName(RS, "P") & " can not be deleted, already In Use . . .", _
                        "Resturant Solution ( Rollback . . . )", MessageBoxButtons.OK, _
                        MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                    Else
                        MessageBox.Show(FieldName(RS, "F") & " does not exist . . .", _
                        "Resturant Solution ( Rollback . . . )", MessageBoxButtons.OK, _
                        MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                    End If

                Case 50000 'User Defined Error Number
                    MessageBox.Show(Ex.Message, _
                    "Resturant Solution ( Rollback . . . )", MessageBoxButtons.OK, _
                    MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case Else
                    MsgBox(Ex.Number & "///" & Ex.Message)
            End Select
        Catch innerEx As Exception
            ' Repeats the 50000 case and the fallback, so the user still sees a message when the
            ' quote parsing or FieldName throws. Any other number shows the raw number and
            ' message.
            Select Case Ex.Number
                Case 50000
                    MessageBox.Show(Ex.Message, _
                    "Resturant Solution ( Rollback . . . )", MessageBoxButtons.OK, _
                    MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                Case Else
                    MsgBox(Ex.Number & "///" & Ex.Message)
            End Select

        End Try
    End Sub

    ''' <summary>
    ''' Drops the first 7 characters and the last one of Relation. Example: "'abcdefX_Y'" (11 chars)
    ''' gives Inner = "X_Y" and UnderscorePos = 2, so F returns 'X' and P returns 'Y'. With no
    ''' underscore, F throws because the length is negative, and the caller catches it.
    ''' </summary>
    Private Function FieldName(ByVal Relation As String, ByVal FP As String) As String
        Dim Inner As String
        Dim UnderscorePos As Integer
        ' A Relation shorter than 8 characters gives a negative length, so Mid throws, and the
        ' Catch in ShowError handles it.
        Inner = Mid(Relation, 8, Len(Relation) - 8)
        UnderscorePos = InStr(1, Inner, "_")
        Select Case FP
            Case "F"
                Return "'" & Mid(Inner, 1, UnderscorePos - 1) & "'"
            Case "P"
                Return "'" & Mid(Inner, UnderscorePos + 1, Len(Inner) - UnderscorePos) & "'"
            Case "U"
                Return "'" & Inner & "'"
            Case Else
                ' Any FP other than F, P or U returns this text in place of a name.
                Return "Proper Relation Name is not Defined . . ."
        End Select
    End Function

End Class
