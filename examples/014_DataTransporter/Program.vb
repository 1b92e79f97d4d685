Imports DataTransporter

''' <summary>
''' Example host of DataTransporter.DataTransport, written for Oracle or SQL Server (neither can be
''' had on this machine, so it does not run here). Arguments: ORACLE|SQLSERVER|WEBSERVICE and the
''' connection string, e.g.
'''   DataTransporterExample.exe SQLSERVER "Data Source=dbhost;Initial Catalog=BackOffice;User ID=bo;Password=..."
''' It reads the client master by query and by stored procedure, then queues a query and a stored
''' procedure and runs them in one transaction.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim lobjTransport As New DataTransport
        lobjTransport.GetConnection(args(0), args(1))

        Dim lDT As DataTable = lobjTransport.GetDTWithQry("SELECT ClientCode, ClientName FROM ClientMaster")
        If lDT Is Nothing Then
            Console.WriteLine("Query failed")
        Else
            For Each ldr As DataRow In lDT.Rows
                Console.WriteLine("{0} {1}", ldr("ClientCode"), ldr("ClientName"))
            Next
        End If

        Dim lobjParams As New Hashtable
        lobjParams.Add(0, "C1001")
        Dim ldrClient As DataRow = lobjTransport.GetDRWithSp("GetClientLimit", lobjParams, Nothing)
        If ldrClient IsNot Nothing Then Console.WriteLine("Limit of C1001: {0}", ldrClient(0))

        Dim lobjUpdate As New Hashtable
        lobjUpdate.Add(0, "C1001")
        lobjUpdate.Add(1, 500000)
        lobjTransport.AddQryRequest("SELECT COUNT(*) FROM ClientMaster")
        lobjTransport.AddSpRequest("SetClientLimit", lobjUpdate, Nothing)
        Console.WriteLine("Batch: {0}", lobjTransport.ExecuteAllRequest())

        lobjTransport.CloseConnection()
    End Sub
End Module
