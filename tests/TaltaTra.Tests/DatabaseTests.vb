Imports System.Collections.ObjectModel
Imports System.Data.SqlClient
Imports TaltaTra.DatabaseObjects

''' <summary>DAL, SQLReader and NextUtil.DataViewForPop against the SQL Server stand-in.</summary>
Public Class DatabaseTests
    Friend Shared Function NewDal() As DAL
        Dim d As New DAL
        ' A failure is reported here at setup rather than as an unclear error in a later query;
        ' tests that expect a failure build their own DAL.
        Assert.True(d.CreateConnectionString())
        Return d
    End Function

    Friend Shared Sub Setup(ByVal d As DAL, ParamArray statements() As String)
        For Each s As String In statements
            ' The statement is the assertion's message, so a failed setup names the statement that
            ' failed.
            Assert.True(d.ExecuteQuery(s), s)
        Next
    End Sub

    Private Shared Function Batch(ParamArray statements() As String) As Collection(Of String)
        Return New Collection(Of String)(statements.ToList())
    End Function

    <Fact>
    Public Sub WrongServerFailsWithMessage()
        ' Port 1 on the loopback address is not expected to answer, and the three-second timeout
        ' keeps the failure short; exactly one dialog must appear.
        Dim d As New DAL With {.Server = "127.0.0.1,1", .TimeOut = 3}
        Dim result As Boolean = True
        Dim shown As List(Of String) = CloseDialogs(Sub() result = d.CreateConnectionString())
        Assert.False(result)
        Assert.Single(shown)
    End Sub

    <Fact>
    Public Sub ReadsThroughEveryQueryForm()
        Dim d As DAL = NewDal()
        Setup(d, "Create Table DalRead (Code VarChar(10) Primary Key, Name VarChar(50), Rate Decimal(18,2))",
              "Insert Into DalRead Values ('A1', 'Alpha', 12.5)", "Insert Into DalRead Values ('B2', 'Beta', Null)")
        Assert.Equal("Alpha", d.GetValue("Select Name From DalRead Where Code = 'A1'"))
        Dim dt As DataTable = d.GetDataTable("Select * From DalRead Order By Code")
        Assert.Equal(2, dt.Rows.Count)
        ' For a column declared Decimal(18,2), TokenWriter uses scale 2 and writes 12.5 as the
        ' integer 1250 with a positive sign, which reads back as 12.5D.
        Assert.Equal(12.5D, CDec(dt.Rows(0)("Rate")))
        Assert.True(IsDBNull(dt.Rows(1)("Rate")))
        Assert.Equal("Ledgers", d.GetDataTable("Select * From DalRead", "Ledgers").TableName)
        Assert.Equal(2, d.GetDataView("Select * From DalRead").Count)
        ' With both flags True the view gets a first column named Select, already True in the
        ' first row.
        Dim pop As DataView = d.GetDataViewForMultyPop("Select Code, Name From DalRead", True, True)
        Assert.Equal("Select", pop.Table.Columns(0).ColumnName)
        Assert.True(CBool(pop(0)("Select")))
        ' With opens the new connection inside the expression and returns the same object, so
        ' DataViewForPop receives an open connection.
        Dim viaUtil As DataView = New TaltaTra.NextUtil().DataViewForPop("Select Code From DalRead Order By Code", New SqlConnection(d.GetConnectionString()).With(Sub(c) c.Open()))
        Assert.Equal("B2", viaUtil(1)("Code"))
    End Sub

    <Fact>
    Public Sub SqlReaderMovesAndWrites()
        Dim d As DAL = NewDal()
        Setup(d, "Create Table DalReader (Id Int Primary Key, Name VarChar(20))",
              "Insert Into DalReader Values (1, 'one')", "Insert Into DalReader Values (2, 'two')")
        Dim r As SQLReader = d.SQLReader("Select Id, Name From DalReader Order By Id")
        Assert.True(r.HasRows)
        Assert.Equal(2, r.ColumnCount)
        Assert.Equal("Name", r.ColumnName(1))
        ' The reader is on the first row as soon as it is made, so one Read moves to Id 2 and the
        ' next Read reports the end.
        Assert.Equal("one", r("Name"))
        Assert.True(r.Read())
        Assert.Equal(2, r(0))
        Assert.False(r.Read())
        Assert.True(r.BackwardRead())
        Assert.False(r.BackwardRead())
        r.Reset(SQLReader.ResetType.ToLastPosition)
        ' After Reset to the last position, the indexer writes into the row the reader holds, and
        ' reading column 1 by number shows the new text.
        r("Name") = "changed"
        Assert.Equal("changed", r(1))
        Dim empty As New SQLReader
        Dim cnn As SqlConnection = d.GetConnection()
        ' A query that matches no row leaves both HasRows and Read false.
        empty.Load("Select * From DalReader Where Id = 9", cnn)
        Assert.False(empty.HasRows)
        Assert.False(empty.Read())
    End Sub

    <Fact>
    Public Sub RecordManipulationCommitsOrRollsBackTheBatch()
        Dim d As DAL = NewDal()
        Setup(d, "Create Table AcGroup (GroupName VarChar(20) Not Null Constraint PK_AcGroup_GroupName Primary Key)",
              "Create Table Ledger (LedgerCode VarChar(10) Not Null Primary Key, LedgerName VarChar(40) Not Null, GroupName VarChar(20) References AcGroup (GroupName))",
              "Insert Into AcGroup Values ('Cash')")
        ' The empty items do no harm, and both inserts commit together, so the count read back as
        ' text is "2".
        Assert.True(d.Record_Manipulation(Batch("", "Insert Into Ledger Values ('L1', 'Petty', 'Cash')", "", "Insert Into Ledger Values ('L5', 'Bank', 'Cash')")))
        Assert.Equal("2", d.GetValue("Select Count(*) From Ledger"))
        Dim cases As New Dictionary(Of String, String) From {
            {"Insert Into Ledger Values ('L1', 'Again', 'Cash')", "Ledger Code Already exist"},
            {"Insert Into Ledger Values ('L3', Null, 'Cash')", "Ledger can not left blank"},
            {"Insert Into Ledger Values ('L4', 'Bank', 'Nowhere')", "A/c Group does not exist"}}
        For Each c As KeyValuePair(Of String, String) In cases
            Dim ok As Boolean = True
            Dim shown As List(Of String) = CloseDialogs(Sub() ok = d.Record_Manipulation(Batch("Insert Into Ledger Values ('L2', 'First', 'Cash')", c.Key)))
            Assert.False(ok)
            Assert.Contains(c.Value, Assert.Single(shown))
            ' GetValue gives an empty string when no row matches, so this shows that the L2 insert
            ' earlier in the batch was rolled back with the failing one.
            Assert.Equal("", d.GetValue("Select LedgerCode From Ledger Where LedgerCode = 'L2'"))
        Next
    End Sub

    <Fact>
    Public Sub WorksInsideACallersTransaction()
        Dim d As DAL = NewDal()
        Setup(d, "Create Table DalTrans (Id Int Not Null Primary Key)")
        Dim tr As SqlTransaction = d.CreateTrans()
        Assert.True(d.Record_Manipulation_Without_Transaction(Batch("", "Insert Into DalTrans Values (1)", ""), tr))
        Assert.Equal("1", d.GetValue("Select Count(*) From DalTrans", tr))
        ' Record_Manipulation leaves the caller's transaction for the caller to end.
        Assert.True(d.Record_Manipulation(Batch("Insert Into DalTrans Values (2)"), tr))
        ' The rollback removes both rows, including the one written by the Record_Manipulation
        ' overload that was given the transaction, so the count is "0".
        tr.Rollback()
        Assert.Equal("0", d.GetValue("Select Count(*) From DalTrans"))
        Dim shown As List(Of String) = CloseDialogs(Sub() Assert.False(d.ExecuteQuery("Insert Into NoSuchTable Values (1)")))
        Assert.Contains("no such table", Assert.Single(shown))
        shown = CloseDialogs(Sub() Assert.Equal("", d.GetValue("Select Id From NoSuchTable")))
        Assert.Contains("no such table", Assert.Single(shown))
        ' A server that cannot be reached is a failure, not a success.
        Dim offline As New DAL With {.Server = "127.0.0.1,1", .TimeOut = 3}
        CloseDialogs(Sub()
                         offline.CreateConnectionString()
                         Assert.False(offline.ExecuteQuery("Insert Into DalTrans Values (3)"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub OldDalSkipsEmptyItemsAndNamesADeleteConflict()
        Dim d As DAL = NewDal()
        Setup(d, "Create Table OldGroup (GroupName VarChar(20) Not Null Primary Key)",
              "Create Table OldLedger (Code VarChar(10) Primary Key, GroupName VarChar(20) References OldGroup (GroupName))",
              "Insert Into OldGroup Values ('Cash')")
        ' The program keeps this class to itself, so it is made by its name.
        Dim old As Object = Activator.CreateInstance(GetType(DAL).Assembly.GetType("TaltaTra.OldDAL"), d.GetConnectionString())
        Dim batch As New Collection
        batch.Add("")
        batch.Add("Insert Into OldLedger Values ('L1', 'Cash')")
        batch.Add("")
        Assert.True(old.Record_Manipulation(batch))
        Assert.Equal("1", d.GetValue("Select Count(*) From OldLedger"))
        batch.Add("Delete From OldGroup Where GroupName = 'Cash'")
        Dim shown As List(Of String) = CloseDialogs(Sub() Assert.False(old.Record_Manipulation(batch)))
        ' Deleting Cash while OldLedger's row L1 still refers to it must fail, with one dialog
        ' saying it can not be deleted.
        Assert.Contains("can not be deleted", Assert.Single(shown))
    End Sub
End Class

Friend Module Fluent
    <Runtime.CompilerServices.Extension>
    Public Function [With](Of T)(ByVal value As T, ByVal action As Action(Of T)) As T
        action(value)
        Return value
    End Function
End Module
