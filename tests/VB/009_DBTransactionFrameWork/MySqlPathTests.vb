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
        db.Execute("CREATE TABLE IF NOT EXISTS T009Order (OrderKey BIGINT, Batch VARCHAR(40), Qty DECIMAL(12,2))")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009AddOrder(IN OrderKey BIGINT, IN Batch VARCHAR(40), IN Qty DECIMAL(12,2)) " &
                   "BEGIN IF Qty < 0 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Quantity below zero'; END IF; " &
                   "INSERT INTO T009Order (OrderKey, Batch, Qty) VALUES (OrderKey, Batch, Qty); END")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009GetBatch(IN Batch VARCHAR(40)) " &
                   "SELECT OrderKey FROM T009Order o WHERE o.Batch = Batch")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009MaxKey(IN Batch VARCHAR(40)) " &
                   "SELECT MAX(o.OrderKey) FROM T009Order o WHERE o.Batch = Batch")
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
        Dim rows As New DBCommand With {.SPName = "T009GetBatch"}
        rows.AddParam("Batch", batch, DbType.String)
        Assert.Equal(0, IDB.GetDT(rows).Rows.Count)
        ' The key of this name, taken only by failing batches, was rolled back with them.
        Dim keyOf As New DBCommand With {.SPName = "T009KeyOf"}
        keyOf.AddParam("KeyName", "T009Rollback", DbType.String)
        Assert.Equal(0L, IDB.GetSingleLong(keyOf))
    End Sub

    <Fact>
    Public Sub GetSingleLongOfANullValueIsZero()
        ' The highest key of a batch without orders is NULL.
        Dim maxKey As New DBCommand With {.SPName = "T009MaxKey"}
        maxKey.AddParam("Batch", Guid.NewGuid().ToString(), DbType.String)
        Assert.Equal(0L, IDB.GetSingleLong(maxKey))
    End Sub

    <Fact>
    Public Sub ServiceModeWithoutItsServiceFailsInsteadOfReturningNoData()
        IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper With {.OMService = True})
        Try
            Dim ex As DBException = Assert.Throws(Of DBException)(Function() IDB.GetDS(New DBCommand With {.SPName = "T009MaxKey"}))
            Assert.Equal(2000, ex.ErrorCode)
        Finally
            IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper)
        End Try
    End Sub
End Class
