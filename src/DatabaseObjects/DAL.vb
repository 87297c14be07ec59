Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Windows.Forms
Imports System.Text 'for StringBuilder
Imports System.Text.RegularExpressions
Imports System.Security.AccessControl
Imports System.Security.Permissions


Namespace DatabaseObjects
''' <summary>
''' Wraps one shared SqlConnection: callers set the server, database and login fields, call
''' CreateConnectionString to build and test the connection string, then run queries through
''' GetValue, GetDataTable, ExecuteQuery and the batch methods. Most methods open the connection on
''' demand and close it afterwards, unless the caller passes a SqlTransaction from CreateTrans; then
''' the connection stays open and the caller owns commit and close. Most failures are shown in
''' message boxes rather than thrown. SQL errors in the batch methods go through ShowError, which
''' looks up text in Next_Message and fills in a field label parsed from the error.
''' </summary>
Public Class DAL

#Region "PROPERTIES"
    Public Enum AuthenticationMode As Integer
        [SQL]
        [Windows]
    End Enum
    ''' <summary>
    ''' Member names are compared as text in FormatField, so renaming a member changes which label
    ''' an error gets.
    ''' </summary>
    Public Enum Fields As Integer
        [NOTHING]
        [ACGROUP]
        [GROUPNAME]
        [LEDGERCODE]
        [LEDGERMASTER]
        [LEDGERNAME]
        [ITEMCODE]
        [ITEMID]
        [ITEMNAME]
        [DUTYPERCENTAGEDESCRIPTION]
        [SUBID]
        [SUBCODE]
        [SUBNAME]
    End Enum
    Public Server As String = "(Local)"
    Public Authentication As AuthenticationMode = AuthenticationMode.SQL
    Public Database As String = "Master"
    Public Login As String = "sa"
    Public Password As String = "YOUR_PASSWORD"
    Public TimeOut As Integer = 600
    ''' <summary>
    ''' Created with an empty connection string, so CreateConnectionString must run before any query
    ''' method can open it.
    ''' </summary>
    Private Cnn As New SqlConnection
    Public ProjectName As String = "Analyst ERP"

#End Region

#Region "CONNECTION"

    ''' <summary>
    ''' Built from the public fields on each call, so changes take effect at the next
    ''' CreateConnectionString. For example, Windows mode with the defaults gives "Data
    ''' Source=(Local);Initial Catalog=Master;Integrated Security=True;Pooling=True;Max Pool
    ''' Size=200;Connect Timeout=600".
    ''' </summary>
    Public Function GetConnectionString() As String
        Dim cnnStr As String = ""
        If Authentication = AuthenticationMode.SQL Then
            cnnStr = "Data Source=" & Server & ";Initial Catalog=" & Database & ";Persist Security Info=True;User ID=" & Login & ";Password=" & Password & ";Pooling=True;Max Pool Size=200;Connect Timeout=" & TimeOut & ""
        Else
            cnnStr = "Data Source=" & Server & ";Initial Catalog=" & Database & ";Integrated Security=True;Pooling=True;Max Pool Size=200;Connect Timeout=" & TimeOut
        End If
        Return cnnStr
    End Function

    Public Function CreateConnectionString() As Boolean
        ' The connection is closed first because ADO.NET does not allow the connection string of
        ' an open connection to be changed.
        Close()
        Cnn.ConnectionString = GetConnectionString()
        ' A trial open and close proves the settings work; a failure has already been shown by
        ' Open, so only False is returned.
        If Open() = True Then
            If Close() = True Then Return True
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Callers rely on the Boolean result rather than exceptions; an already open connection is
    ''' left as it is and counts as success.
    ''' </summary>
    Private Function Open() As Boolean
        Try
            If Cnn.State <> ConnectionState.Open Then Cnn.Open()
            Return True
        Catch ex As SqlException
            MsgBox(ex.Message & " [ " & ex.Number & " ]")
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    Private Function Close() As Boolean
        Try
            Cnn.Close()
            Return True
        Catch ex As SqlException
            MsgBox(ex.Message & " [ " & ex.Number & " ]")
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The transaction belongs to the shared connection, which stays open until the caller commits
    ''' or rolls back and then closes it.
    ''' </summary>
    Public Function CreateTrans() As SqlTransaction
        If Open() = True Then
            Return Cnn.BeginTransaction(IsolationLevel.RepeatableRead)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "SQL COMMAND EXECUTION FUNCTION"

    ''' <summary>
    ''' Runs every non-empty statement in order on one command, all or nothing.
    ''' </summary>
    Public Function Record_Manipulation(pQueryCollection As Collection(Of String), Optional Tr As SqlTransaction = Nothing) As Boolean
        If Open() Then
            'Check If Trans is Null. If yes start a local transaction
            'If it is not null then This Method was Called from another method
            'that has already started a transction
            Dim cmd As SqlCommand
            Dim Trans As SqlTransaction
            ' With no caller transaction a local one is started, committed here, and the
            ' connection is closed at the end.
            If Tr Is Nothing Then
                Trans = Cnn.BeginTransaction(IsolationLevel.RepeatableRead)
            Else
                Trans = Tr
            End If
            cmd = New SqlCommand("", Cnn, Trans)
            Try
                Try
                    cmd.CommandType = CommandType.Text
                    If Not pQueryCollection.Count = 0 Then
                        For iRecord As Integer = 0 To pQueryCollection.Count - 1
                            If Not String.IsNullOrEmpty(pQueryCollection(iRecord)) Then
                                With cmd
                                    .CommandText = pQueryCollection(iRecord).ToString
                                End With
                                cmd.ExecuteNonQuery()
                            End If
                        Next
                    End If
                    ' A caller's transaction is committed, disposed and closed by the caller.
                    If Tr Is Nothing Then Trans.Commit()
                    Record_Manipulation = True
                Catch SQLEx As SqlException
                    ' The rollback runs on the caller's transaction too, so after a False result a
                    ' passed-in transaction can no longer be committed.
                    Trans.Rollback()
                    ShowError(SQLEx)
                    Record_Manipulation = False
                End Try
            Finally
                cmd.Dispose()
                If Tr Is Nothing Then Trans.Dispose()
                ' The list is emptied in every case, so callers must refill it before another
                ' call.
                pQueryCollection.Clear()
            End Try
        Else : Return False
        End If
        If Tr Is Nothing Then Close()
        Return Record_Manipulation
    End Function

    Public Function GetValue(ByVal Query As String, Optional ByVal Tr As SqlTransaction = Nothing) As String
        Dim rdr As SqlDataReader
        Dim strResult As String = ""
        rdr = Nothing
        Try
            ' Without a transaction an open connection is closed first, so the query runs on a
            ' freshly opened connection.
            If Tr Is Nothing Then If Cnn.State = ConnectionState.Open Then Cnn.Close()
            If Open() Then
                Dim cmd As SqlCommand
                If Tr Is Nothing Then
                    cmd = New SqlCommand(Query, Cnn)
                Else
                    cmd = New SqlCommand(Query, Cnn, Tr)
                End If
                ' A timeout of zero lets the query run without a time limit.
                cmd.CommandTimeout = 0
                rdr = cmd.ExecuteReader
                ' Only the first column of the first row is read; no row, or any error, leaves the
                ' result as an empty string.
                If rdr.Read Then strResult = rdr(0) & ""
                rdr.Close()
            End If
            If Tr Is Nothing Then Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            If rdr IsNot Nothing Then rdr.Close()
            If Tr Is Nothing Then Close()
        End Try
        Return strResult
    End Function

    Public Function GetDataTable(ByVal Query As String, Optional ByVal Tr As SqlTransaction = Nothing) As DataTable
        Dim dt As New DataTable("Dal")
        ' The connection is reset here, but unlike the other methods it is not closed after the
        ' fill.
        If Tr Is Nothing Then If Cnn.State = ConnectionState.Open Then Cnn.Close()
        Try
            If Open() Then
                Dim da As New SqlDataAdapter(Query, Cnn)
                Dim cb As New SqlCommandBuilder(da)
                da.SelectCommand.CommandTimeout = 0
                If Tr Is Nothing Then
                Else
                    da.SelectCommand.Transaction = Tr
                End If
                ' Only a SqlException is caught; on that path the empty table named "Dal" is
                ' returned.
                da.Fill(dt)
                da = Nothing
                Return dt
            End If
            Return dt
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return dt
        End Try
    End Function
    ''' <summary>
    ''' Hands out the shared connection itself, so later calls to methods that close it affect the
    ''' caller's use too.
    ''' </summary>
    Public Function GetConnection() As SqlConnection
        If Cnn.State = ConnectionState.Closed Then
            Cnn.Open()
        End If
        Return Cnn
    End Function
    ''' <summary>
    ''' Same as the overload above, but the table is named by the caller, the default command
    ''' timeout applies and no exception is caught here.
    ''' </summary>
    Public Function GetDataTable(ByVal Query As String, ByVal TableName As String, Optional ByVal Tr As SqlTransaction = Nothing) As DataTable
        Dim dt As New DataTable(TableName)
        If Tr Is Nothing Then If Cnn.State = ConnectionState.Open Then Cnn.Close()
        If Open() Then
            Dim da As New SqlDataAdapter(Query, Cnn)
            Dim cb As New SqlCommandBuilder(da)
            If Tr Is Nothing Then
            Else : da.SelectCommand.Transaction = Tr
            End If
            da.Fill(dt)
            da = Nothing
            Return dt
        End If
        Return dt
    End Function

    Public Function GetDataView(ByVal Query As String) As DataView
        Dim dv As New DataView
        dv.Table = GetDataTable(Query)
        Return dv
    End Function
    Public Function GetDataViewForMultyPop(ByVal Query As String, ByVal MultySelectionX As Boolean, ByVal SelectAllRowsX As Boolean) As DataView
        Dim dv As New DataView
        If Open() Then
            Dim dt As New DataTable("PopTable")
            Dim cmd As New SqlCommand(Query, Cnn)
            cmd.CommandTimeout = 0
            ' The Boolean column is added before loading, so it comes first; loaded rows get True
            ' only when both MultySelectionX and SelectAllRowsX are True.
            dt.Columns.Add("Select", GetType(Boolean))
            dt.Columns(0).DefaultValue = MultySelectionX And SelectAllRowsX
            dt.Load(cmd.ExecuteReader)
            cmd.Dispose()
            dv.Table = dt
            dt.Dispose()
        End If
        Close()
        Return dv
    End Function
    Public Function SQLReader(ByVal Query As String) As SQLReader
        If Open() Then
            SQLReader = New SQLReader(Query, Cnn, Nothing)
        Else
            SQLReader = Nothing
        End If
        ' The connection is closed right after the reader object is built; the overload below
        ' keeps it open for the transaction.
        Close()
    End Function
    Public Function SQLReader(ByVal Query As String, ByVal Tr As SqlTransaction) As SQLReader
        If Open() Then
            Return New SQLReader(Query, Cnn, Tr)
        End If
        Return Nothing
    End Function
    Public Function ExecuteQuery(ByVal Query As String, Optional ByVal Tr As SqlTransaction = Nothing) As Boolean
        Dim sSuccess As Boolean = True
        Try
            If Open() Then
                Dim cmd As SqlCommand
                If Tr Is Nothing Then
                    cmd = New SqlCommand(Query, Cnn)
                Else
                    cmd = New SqlCommand(Query, Cnn, Tr)
                End If
                cmd.CommandTimeout = 0
                ' A failing statement is shown and turns the result False; errors outside the
                ' command are swallowed and also give False.
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    sSuccess = False
                End Try
            Else
                sSuccess = False
            End If
            If Tr Is Nothing Then Close()
        Catch ex As Exception
            sSuccess = False
        End Try

        Return sSuccess
    End Function
    ''' <summary>
    ''' Each statement commits on its own unless a transaction is given, so earlier statements stay
    ''' applied when a later one fails.
    ''' </summary>
    Public Function Record_Manipulation_Without_Transaction(pQueryCollection As Collection(Of String), Optional Tr As SqlTransaction = Nothing) As Boolean
        If Open() Then
            Dim cmd As SqlCommand
            If Tr Is Nothing Then
                cmd = New SqlCommand("", Cnn)
            Else
                cmd = New SqlCommand("", Cnn, Tr)
            End If
            Try
                Try
                    cmd.CommandType = CommandType.Text
                    If Not pQueryCollection.Count = 0 Then
                        For iRecord As Integer = 0 To pQueryCollection.Count - 1
                            If Not String.IsNullOrEmpty(pQueryCollection(iRecord)) Then
                                With cmd
                                    .CommandText = pQueryCollection(iRecord).ToString
                                End With
                                cmd.ExecuteNonQuery()
                            End If
                        Next
                    End If
                    Record_Manipulation_Without_Transaction = True
                Catch SQLEx As SqlException
                    ' Clearing the local Tr after rolling back makes the connection close at the
                    ' end, as with no transaction.
                    If Tr IsNot Nothing Then Tr.Rollback()
                    cmd.Dispose()
                    Tr = Nothing
                    ShowError(SQLEx)
                    Record_Manipulation_Without_Transaction = False
                End Try
            Finally
                cmd.Dispose()
                pQueryCollection.Clear()
            End Try
        Else : Return False
        End If
        If Tr Is Nothing Then Close()
        Return Record_Manipulation_Without_Transaction
    End Function
    Public Function GetServerIpAddress() As String
        Dim strResult As String = ""
        Try
            Dim strSQL As String = ""
            ' The batch runs ipconfig on the server through xp_cmdshell, keeps an output line
            ' containing "IP ADDRESS", and returns the trimmed text after its first colon.
            strSQL = "Declare @ip Varchar(50)"
            strSQL = strSQL & vbCrLf & "Declare @ipLine Varchar(200)"
            strSQL = strSQL & vbCrLf & "Create Table #temp (ipLine Varchar(200))"
            strSQL = strSQL & vbCrLf & "Insert #temp           Exec master..xp_cmdshell 'ipconfig'"
            strSQL = strSQL & vbCrLf & "Select @ipLine = ipLine"
            strSQL = strSQL & vbCrLf & "From #temp"
            strSQL = strSQL & vbCrLf & "Where Upper (ipLine) Like '%IP ADDRESS%'"
            strSQL = strSQL & vbCrLf & "Set @ip = Rtrim(Ltrim(Substring(@ipLine, CharIndex (':',@ipLine,1) + 1, Len (@ipLine) - CharIndex (':',@ipLine,1))))"
            strSQL = strSQL & vbCrLf & "Drop Table #temp"
            strSQL = strSQL & vbCrLf & "Select @ip"
            ' Any failure, including lack of permission for xp_cmdshell, yields an empty string.
            strResult = GetValue(strSQL) & ""
        Catch ex As Exception

        End Try
        Return strResult
    End Function
#End Region

#Region "ERROR HANDLER"
    ''' <summary>
    ''' Maps a field name to a display label. The NOTHING check is case-sensitive, while the other
    ''' checks compare the upper-cased text; for example "itemname" becomes "ITEMNAME" and returns
    ''' "Item". Unmatched input comes back unchanged, not upper-cased.
    ''' </summary>
    Private Function FormatField(ByVal Prefix As String) As String
        If Prefix = Fields.NOTHING.ToString Then : Return ""
        End If
        Dim CaseVar As String
        CaseVar = Prefix.ToUpper
        If CaseVar = Fields.ACGROUP.ToString OrElse CaseVar = Fields.GROUPNAME.ToString Then : Return "A/c Group"
        ElseIf CaseVar = Fields.ITEMCODE.ToString Then : Return "Item Code"
        ElseIf CaseVar = Fields.ITEMID.ToString OrElse CaseVar = Fields.ITEMNAME.ToString Then : Return "Item"
        ElseIf CaseVar = Fields.LEDGERCODE.ToString Then : Return "Ledger Code"
        ElseIf CaseVar = Fields.LEDGERMASTER.ToString OrElse CaseVar = Fields.LEDGERNAME.ToString Then : Return "Ledger"
        ElseIf CaseVar = Fields.DUTYPERCENTAGEDESCRIPTION.ToString Then : Return "Duties & Taxes"
        ElseIf CaseVar = Fields.SUBID.ToString OrElse CaseVar = Fields.SUBCODE.ToString OrElse CaseVar = Fields.SUBNAME.ToString Then : Return "Location"
        Else : Return Prefix
        End If
    End Function

    ''' <summary>
    ''' Pulls a field name out of the error text by error number; other numbers give "NOTHING",
    ''' which FormatField turns into an empty label.
    ''' </summary>
    Private Function GetField(ByVal Ex As SqlException) As String
        Dim CurrentFieldX As String = Fields.NOTHING.ToString
        Select Case Ex.Number
            Case 515
                ' Takes the text before the first comma, then the first quoted part, then its last
                ' underscore piece; a quoted 'A_B_ITEMCODE' yields "ITEMCODE".
                Dim Ss() As String = Ex.Message.Split(",")(0).Split("'")(1).Split("_")
                CurrentFieldX = Ss(Ss.Length - 1)
            Case 547
                Dim Ss() As String = Ex.Message.Split("'")
                ' Takes the second-to-last piece when the message is split on single quotes, which
                ' is the last quoted text.
                CurrentFieldX = Ss(Ss.Length - 2)
            Case 2627
                Dim Ss() As String = Ex.Message.Split
                For Each Str As String In Ss
                    If Str.Contains("_") Then
                        Dim X() As String = Str.Split("_")
                        ' The first word holding an underscore is split on it, and the last piece
                        ' loses its final two characters; for example 'PK_ITEMCODE'. gives
                        ' "ITEMCODE".
                        CurrentFieldX = X(X.Length - 1).Substring(0, X(X.Length - 1).Length - 2)
                        Exit For
                    End If
                Next
        End Select
        Return CurrentFieldX
    End Function
    Private Sub ShowError(ByVal Ex As SqlException)
        ' Falls back to the raw server message when Next_Message has no entry for the error
        ' number.
        If ShowMessage(Ex.Number, Fields.NOTHING, FormatField(GetField(Ex))) = False Then
            Windows.Forms.MessageBox.Show(Ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Public Function ShowMessage(ByVal ErrorNo As Decimal, Optional ByVal CurrentField As Fields = Fields.NOTHING, Optional ByVal Prefix As String = "", Optional ByVal Suffix As String = "", Optional ByVal TR As SqlTransaction = Nothing, _
                        Optional ByVal xCaption As String = "", Optional ByVal xButton As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal xIcon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal xDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As Boolean
        'CurrentField...To Show Current Field
        If xCaption = "" Then xCaption = ProjectName
        ' The message text comes from the database, so without a matching MsgID nothing is shown
        ' and False is returned; passing TR lets the lookup run inside an open transaction.
        Dim Msg As String = GetValue("Select Message From Next_Message Where MsgID = " & ErrorNo, TR)
        If Msg <> "" Then
            ' A given CurrentField takes priority over Prefix for the %p% placeholder.
            If CurrentField <> Fields.NOTHING Then
                Msg = Msg.Replace("%p%", FormatField(CurrentField.ToString)).Trim
            Else
                Msg = Msg.Replace("%p%", Prefix).Trim
            End If
            Msg = Msg.Replace("%s%", Suffix).Trim
            Windows.Forms.MessageBox.Show(Msg, xCaption, xButton, xIcon, xDefaultButton)
            Return True
        End If
        Return False
    End Function

#End Region

End Class
End Namespace
