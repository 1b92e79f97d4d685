Imports Xunit
Imports DBTransactionFrameWork

''' <summary>
''' 009's MySQL path against the MariaDB that db/setup.sh starts, connected the way 006's
''' gModule.Connect does it. The test procedures are created through Execute(sql).
''' </summary>
Public Class MySqlPathTests
    ''' <summary>
    ''' The connection is built once, on the class's first use, and every test shares it. Tests that
    ''' change its service mode or ParamPrefix therefore reset them in Finally.
    ''' </summary>
    Private Shared ReadOnly IDB As IDBOperation = Connect()

    Private Shared Function Connect() As IDBOperation
        Dim db As IDBOperation = New DBTransactionFrameWork.MYSQL()
        db.ConnectionString = "Data Source=127.0.0.1;Password=flip;User Id= flip;Database=FLIP_SURVEILLANCE;Port=3306;Allow Zero Datetime=true"
        ' The key generator settings are Shared on MYSQL, so they hold for every instance in the
        ' process.
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "GIT"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.CompanyID = 1
        ' The procedures below carry this schema name and an underscore before the names the
        ' commands use, such as T009AddOrder.
        db.Schema = "FLIP_SURVEILLANCE"
        ' IF NOT EXISTS and CREATE OR REPLACE let Connect run again against a database that
        ' already has these objects.
        db.Execute("CREATE TABLE IF NOT EXISTS T009Order (OrderKey BIGINT, Batch VARCHAR(40), Qty DECIMAL(12,2))")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009AddOrder(IN OrderKey BIGINT, IN Batch VARCHAR(40), IN Qty DECIMAL(12,2)) " &
                   "BEGIN IF Qty < 0 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Quantity below zero'; END IF; " &
                   "INSERT INTO T009Order (OrderKey, Batch, Qty) VALUES (OrderKey, Batch, Qty); END")
        ' The parameter Batch has the same name as the column, so the column is qualified with the
        ' alias o. Unqualified, Batch would mean the parameter on both sides.
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009GetBatch(IN Batch VARCHAR(40)) " &
                   "SELECT OrderKey FROM T009Order o WHERE o.Batch = Batch")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009MaxKey(IN Batch VARCHAR(40)) " &
                   "SELECT MAX(o.OrderKey) FROM T009Order o WHERE o.Batch = Batch")
        db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T009KeyOf(IN KeyName VARCHAR(50)) " &
                   "SELECT k.NewKey FROM KeyTable k WHERE k.KeyName = KeyName")
        Return db
    End Function

    ''' <summary>
    ''' OrderKey is an Object so that a test can pass either a Long or a key placeholder string.
    ''' </summary>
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
        ' Both commands use the same "##Key##" placeholder. The second command's quantity of -1
        ' makes the procedure signal and fail the whole transaction.
        tran.AddDBKey("T009Rollback", "##Key##")
        tran.AddDBCommand(Order("##Key##", batch, 1D))
        tran.AddDBCommand(Order("##Key##", batch, -1D))
        Dim ex As DBException = Assert.Throws(Of DBException)(Function() IDB.Execute(tran))
        ' 1644 is the server's number for an error the procedure signals.
        Assert.Equal(1644, ex.ErrorCode)
        Assert.Contains("Quantity below zero", ex.Message)
        ' The batch is a new Guid, so zero rows shows that the first insert was rolled back too.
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
        ' A fresh Guid batch has no rows, so MAX returns NULL.
        maxKey.AddParam("Batch", Guid.NewGuid().ToString(), DbType.String)
        Assert.Equal(0L, IDB.GetSingleLong(maxKey))
    End Sub

    <Fact>
    Public Sub ServiceModeWithoutItsServiceFailsInsteadOfReturningNoData()
        ' Service mode is switched on without assigning objImplimentation, which the other service
        ' tests reset to Nothing.
        IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper With {.OMService = True})
        Try
            Dim ex As DBException = Assert.Throws(Of DBException)(Function() IDB.GetDS(New DBCommand With {.SPName = "T009MaxKey"}))
            Assert.Equal(2000, ex.ErrorCode)
        Finally
            ' A helper with default settings switches the shared connection back to direct mode.
            IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper)
        End Try
    End Sub

    ''' <summary>
    ''' Stands in for the OMS service: keeps every request and answers each save with the next reply.
    ''' </summary>
    Private Class ServiceStandIn
        Implements IRequest
        Public ReadOnly Requests As New List(Of String)
        ''' <summary>
        ''' Each InsertData takes the next queued reply. An empty queue makes Dequeue throw
        ''' InvalidOperationException.
        ''' </summary>
        Public ReadOnly Replies As New Queue(Of Integer)

        Public Function getData(ByVal QuearyString As String) As DataSet Implements IRequest.getData
            Requests.Add(QuearyString)
            Return New DataSet
        End Function

        Public Function InsertData(ByVal QuearyString As String) As Integer Implements IRequest.InsertData
            Requests.Add(QuearyString)
            Return Replies.Dequeue()
        End Function
    End Class

    <Fact>
    Public Sub ServiceModeBatchWithAFailedSaveIsAFailure()
        Dim service As New ServiceStandIn
        ' The first save is answered with -1, and that alone must make the batch a Failure.
        service.Replies.Enqueue(-1)
        service.Replies.Enqueue(0)
        DBTransactionFrameWork.MYSQL.objImplimentation = service
        IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper With {.OMService = True})
        Try
            Dim tran As New DBTransactInfo
            tran.AddDBCommand(Order(1L, "first", 1D))
            tran.AddDBCommand(Order(2L, "second", 1D))
            Dim result As DBKeyResult = IDB.Execute(tran)
            Assert.Equal(DBKeyResult.ExecuteResult.Failure, result.Result)
            Assert.Equal("Failed to Save", result.ErrorMsg)
        Finally
            IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper)
            DBTransactionFrameWork.MYSQL.objImplimentation = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ServiceModeSendsTheLanguageWithTheParameterPrefixOnce()
        Dim service As New ServiceStandIn
        service.Replies.Enqueue(0)
        DBTransactionFrameWork.MYSQL.objImplimentation = service
        IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper With {.OMService = True})
        ' The prefix must appear once, giving pLangId, between the separators Chr(30) and Chr(31)
        ' that the assertion expects.
        IDB.ParamPrefix = "p"
        Try
            Dim cmd As DBCommand = Order(1L, "first", 1D)
            cmd.AddLanguageInSP = True
            IDB.GetDS(cmd)
            IDB.Execute(cmd)
            ' GetDS reaches getData and Execute reaches InsertData, which uses the single queued
            ' reply of 0, so there are two requests.
            Assert.Equal(2, service.Requests.Count)
            Assert.All(service.Requests, Sub(r) Assert.EndsWith(Chr(30) & "pLangId" & Chr(31) & CStr(IDB.LangId) & Chr(30), r))
        Finally
            IDB.ParamPrefix = ""
            IDB.OMSConnectionHelper(New OMSServiceHelper.OMSConnectionHelper)
            DBTransactionFrameWork.MYSQL.objImplimentation = Nothing
        End Try
    End Sub
End Class
