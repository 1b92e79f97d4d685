Imports Xunit
Imports DBTransactionFrameWork

''' <summary>
''' 009's MySQL path against the MariaDB that db/setup.sh starts, connected the way 006's
''' gModule.Connect does it. The test procedures are created through Execute(sql).
''' </summary>
Public Class MySqlPathTests
    Private Shared ReadOnly IDB As IDBOperation = Connect()

    Private Shared Function Connect() As IDBOperation
        Dim db As IDBOperation = New DBTransactionFrameWork.MYSQL()
        db.ConnectionString = "Data Source=127.0.0.1;Password=flip;User Id= flip;Database=FLIP_SURVEILLANCE;Port=3306;Allow Zero Datetime=true"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "GIT"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.CompanyID = 1
        db.Schema = "FLIP_SURVEILLANCE"
        db.Execute("CREATE TABLE IF NOT EXISTS T009Order (OrderKey BIGINT, Batch VARCHAR(40), Qty DECIMAL(12,2), Placed DATETIME, Note VARCHAR(20))")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009AddOrder(IN OrderKey BIGINT, IN Batch VARCHAR(40), IN Qty DECIMAL(12,2)) " &
                   "BEGIN IF Qty < 0 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Quantity below zero'; END IF; " &
                   "INSERT INTO T009Order VALUES (OrderKey, Batch, Qty, '2024-03-05 10:30:00', NULL); END")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009GetBatch(IN Batch VARCHAR(40)) " &
                   "BEGIN SELECT OrderKey, Qty, Placed, Note FROM T009Order o WHERE o.Batch = Batch ORDER BY Qty; " &
                   "SELECT COUNT(*) AS Orders, SUM(Qty) AS Total FROM T009Order o WHERE o.Batch = Batch; END")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009KeyOf(IN KeyName VARCHAR(50)) " &
                   "SELECT k.NewKey FROM KeyTable k WHERE k.KeyName = KeyName")
        Return db
    End Function

    Private Shared Function Order(ByVal OrderKey As Object, ByVal Batch As String, ByVal Qty As Decimal) As DBCommand
        Dim cmd As New DBCommand
        cmd.SPName = "T009AddOrder"
        cmd.AddParam("OrderKey", OrderKey, DbType.Int64)
        cmd.AddParam("Batch", Batch, DbType.String)
        cmd.AddParam("Qty", Qty, DbType.Decimal)
        Return cmd
    End Function

    Private Shared Function GetBatch(ByVal Batch As String) As DBCommand
        Dim cmd As New DBCommand
        cmd.SPName = "T009GetBatch"
        cmd.AddParam("Batch", Batch, DbType.String)
        Return cmd
    End Function

    <Fact>
    Public Sub ExecuteRunsTheProcedureAndGetDSReadsBothResultSets()
        Dim batch As String = Guid.NewGuid().ToString()
        IDB.Execute(Order(7, batch, 2.5D))
        IDB.Execute(Order(8, batch, 4D))
        Dim ds As DataSet = IDB.GetDS(GetBatch(batch))
        Assert.Equal(2, ds.Tables.Count)
        Assert.Equal(New Long() {7, 8}, ds.Tables("Table").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("OrderKey"))).ToArray())
        Assert.Equal(6.5D, CDec(ds.Tables("Table1").Rows(0)("Total")))
    End Sub

    <Fact>
    Public Sub TransactionPutsTheGeneratedKeyIntoEveryCommand()
        Dim batch As String = Guid.NewGuid().ToString()
        Dim tran As New DBTransactInfo
        tran.AddDBKey("T009Order", "##OrderKey##")
        tran.AddDBCommand(Order("##OrderKey##", batch, 1D))
        tran.AddDBCommand(Order("##orderkey##", batch, 3D))
        Dim result As DBKeyResult = IDB.Execute(tran)
        Assert.Equal(DBKeyResult.ExecuteResult.Success, result.Result)
        Dim key As Long = CLng(result.KeyValue()(0).KeyValue)
        Assert.True(key > 0)
        Dim rows As DataTable = IDB.GetDT(GetBatch(batch))
        Assert.Equal(New Long() {key, key}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("OrderKey"))).ToArray())
    End Sub

    <Fact>
    Public Sub FailingProcedureRollsBackTheCommandsAndTheKey()
        Dim batch As String = Guid.NewGuid().ToString()
        Dim tran As New DBTransactInfo
        tran.AddDBKey("T009Rollback", "##Key##")
        tran.AddDBCommand(Order("##Key##", batch, 1D))
        tran.AddDBCommand(Order("##Key##", batch, -1D))
        Dim ex As DBException = Assert.Throws(Of DBException)(Function() IDB.Execute(tran))
        Assert.Equal(2000, ex.ErrorCode)
        Assert.Contains("Quantity below zero", ex.Message)
        Assert.Equal(0, IDB.GetDT(GetBatch(batch)).Rows.Count)
        ' The key of this name, taken only by failing batches, was rolled back with them.
        Dim keyOf As New DBCommand With {.SPName = "T009KeyOf"}
        keyOf.AddParam("KeyName", "T009Rollback", DbType.String)
        Assert.Equal(0L, IDB.GetSingleLong(keyOf))
    End Sub

    <Fact>
    Public Sub GetSearchDataReturnsColumnsAndTextRows()
        Dim batch As String = Guid.NewGuid().ToString()
        IDB.Execute(Order(5, batch, 1234.5D))
        Dim data As SearchData = IDB.GetSearchData(GetBatch(batch), True)
        Assert.Equal(New String() {"OrderKey", "Qty", "Placed", "Note"}, data.SearchColumns.Select(Function(c) c.ColumnName).ToArray())
        Dim row As DBRow = data.SearchOutput.Single()
        Assert.Equal("5", row(0))
        Assert.Equal("1234.50", row(1))
        ' With "Allow Zero Datetime" (006's connection string) a DATETIME comes as MySqlDateTime, as text.
        Assert.Equal(New DateTime(2024, 3, 5, 10, 30, 0), CDate(row(2)))
        Assert.Null(row(3))
    End Sub
End Class
