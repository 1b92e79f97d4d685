' Sends text queries, stored-procedure calls and batched requests to either an Oracle or a SQL
' Server connection and returns their results as ADO.NET DataSets. A caller picks and opens a
' backend with GetConnection, then reads through the GetDS/GetDT/GetDR helpers, or queues requests
' with AddQryRequest and AddSpRequest and runs them in one transaction with ExecuteAllRequest.
' Each call is wrapped in a DataRequest whose RequestType, "Query" or "StoredProcedure", decides
' whether RequestQry runs as text or the procedure named in Header is called with positional
' values from the Hashtable. DataTransport holds the backend as a late-bound Object, so OracleDB
' and SQLDB must expose methods with matching names and signatures. Read results are filled into a
' table named "Table", which the DataTable and DataRow helpers pick out.
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OracleClient
Imports System.Collections
Imports System.Collections.ArrayList
Imports System.Collections.Stack
Imports System.Collections.Queue
Imports System.Collections.Hashtable
''' <summary>
''' Carries one unit of work. Both backends act only on the RequestType values "Query" and
''' "StoredProcedure"; in a batch, any other value is skipped.
''' </summary>
Public Class DataRequest
    Public RequestType, RequestQry, Header As String
    ''' <summary>
    ''' Keys are Integer positions 0 to Count-1, looked up one by one. A key of another type or a
    ''' gap in the numbering reads as Nothing for that position.
    ''' </summary>
    Public pobjParamValue As New Hashtable
    Public KeyCode() As String

    ''' <summary>
    ''' The Hashtable reference is stored as passed, so Nothing here replaces the empty table built
    ''' by the field initializer. Stored-procedure requests need a real Hashtable, even an empty
    ''' one, because the backends read its Count.
    ''' </summary>
    Public Sub New(ByVal lsRequestType As String, ByVal lsRequestQry As String, ByVal lsHeader As String, _
                   ByVal lobjParamValue As Hashtable, ByVal lsArrKeyCode() As String)
        RequestType = lsRequestType
        RequestQry = lsRequestQry
        Header = lsHeader
        pobjParamValue = lobjParamValue
        KeyCode = lsArrKeyCode
    End Sub
End Class

Public Class DataTransport
    ''' <summary>
    ''' Both backend constructors open the connection at once. A ConnType other than the three
    ''' listed leaves lobjDBObject as it was. "WEBSERVICE" is also served by SQLDB, so its string is
    ''' used as a SQL Server connection string.
    ''' </summary>
    Sub GetConnection(ByVal ConnType As String, ByVal WebServiceURLOrConnectionString As String)
        If ConnType = "ORACLE" Then
            lobjDBObject = New OracleDB(WebServiceURLOrConnectionString)
        ElseIf ConnType = "SQLSERVER" Then
            lobjDBObject = New SQLDB(WebServiceURLOrConnectionString)
        ElseIf ConnType = "WEBSERVICE" Then
            lobjDBObject = New SQLDB(WebServiceURLOrConnectionString)
        End If
    End Sub
    Sub OpenConnection(ByVal strCon As String)
        lobjDBObject.OpenConnection(strCon)
    End Sub
    Sub CloseConnection()
        lobjDBObject.Close()
    End Sub

    ''' <summary>
    ''' Declared as Object, so every call on it is resolved at run time against OracleDB or SQLDB.
    ''' GetConnection must run before any other member.
    ''' </summary>
    Public lobjDBObject As Object
    ''' <summary>
    ''' Pending batch filled by AddQryRequest and AddSpRequest and drained by ExecuteAllRequest.
    ''' </summary>
    Private lArrListRequest As New ArrayList
    ''' <summary>
    ''' Any exception from the backend, including one from a bad query, is turned into Nothing.
    ''' </summary>
    Function GetDSWithQry(ByVal lsRequestQry As String) As DataSet
        Dim lDs As New DataSet
        Dim lObjRequest As New DataRequest("Query", lsRequestQry, Nothing, Nothing, Nothing)
        Try
            lDs = lobjDBObject.GetDS(lObjRequest)
            Return lDs
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Function GetDTWithQry(ByVal lsRequestQry As String) As DataTable
        Dim lDT As New DataTable
        Try
            ' Only the first result set is returned. Later result sets are named "Table1" and so
            ' on by Fill. A Nothing DataSet makes this line throw, and the catch then returns
            ' Nothing.
            lDT = GetDSWithQry(lsRequestQry).Tables("Table")
            Return lDT
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' When the query finds no rows, a blank row is added so the caller still gets a DataRow with
    ''' every column. Its fields hold column defaults, DBNull unless a column sets one. Nothing
    ''' comes back only when the query itself failed.
    ''' </summary>
    Function GetDRWithQry(ByVal lsRequestQry As String) As DataRow
        Dim lDT As New DataTable
        Try
            lDT = GetDTWithQry(lsRequestQry)
            If lDT.Rows.Count = 0 Then
                Dim ldr As DataRow = lDT.NewRow
                lDT.Rows.Add(ldr)
            End If
            Return lDT.Rows(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Unlike GetDSWithQry, this has no handler, so an Oracle failure propagates to the caller.
    ''' SQLDB.GetDS already maps failures to Nothing.
    ''' </summary>
    Function GetDSWithSp(ByVal lsHeader As String, Optional ByVal lobjParamValue As Hashtable = Nothing, _
                         Optional ByVal lsArrKeyCode() As String = Nothing) As DataSet
        Dim lDs As New DataSet
        Dim lObjRequest As New DataRequest("StoredProcedure", "", lsHeader, lobjParamValue, lsArrKeyCode)
        lDs = lobjDBObject.GetDS(lObjRequest)
        Return lDs
    End Function
    Function GetDTWithSp(ByVal lsHeader As String, ByVal lobjParamValue As Hashtable, ByVal lsArrKeyCode() As String) As DataTable
        Dim lDT As New DataTable
        Try
            lDT = GetDSWithSp(lsHeader, lobjParamValue, lsArrKeyCode).Tables("Table")
            Return lDT
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same blank-row rule as GetDRWithQry, applied to the first table of the procedure's result.
    ''' </summary>
    Function GetDRWithSp(ByVal lsHeader As String, ByVal lobjParamValue As Hashtable, ByVal lsArrKeyCode() As String) As DataRow
        Dim lDT As New DataTable
        Try
            lDT = GetDTWithSp(lsHeader, lobjParamValue, lsArrKeyCode)
            If lDT.Rows.Count = 0 Then
                Dim ldr As DataRow = lDT.NewRow
                lDT.Rows.Add(ldr)
            End If
            Return lDT.Rows(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only queues the request. Nothing reaches the database until ExecuteAllRequest runs.
    ''' </summary>
    Sub AddQryRequest(ByVal lsRequestQry As String)
        Dim lObjRequest As New DataRequest("Query", lsRequestQry, Nothing, Nothing, Nothing)
        lArrListRequest.Add(lObjRequest)
    End Sub
    Sub AddSpRequest(ByVal lsHeader As String, ByVal lobjParamValue As Hashtable, ByVal lsArrKeyCode() As String)
        Dim lObjRequest As New DataRequest("StoredProcedure", "", lsHeader, lobjParamValue, lsArrKeyCode)
        lArrListRequest.Add(lObjRequest)
    End Sub
    ''' <summary>
    ''' Wraps the whole queued batch in one backend transaction. Commit happens only on a message of
    ''' "" or "SUCCESS" in any letter case; any other text, or an exception, rolls back and is
    ''' returned as the result.
    ''' </summary>
    Function ExecuteAllRequest() As String
        Try
            lobjDBObject.BeginTransaction()
            Dim lStrMessage As String = lobjDBObject.ExecuteAllRequest(lArrListRequest)
            ' The queue is emptied whatever the outcome, so a failed batch must be queued again.
            ' If BeginTransaction throws, this line is not reached and the queue is kept.
            lArrListRequest.Clear()
            If lStrMessage = "" OrElse lStrMessage.ToUpper() = "SUCCESS" Then
                lobjDBObject.Commit()
            Else
                lobjDBObject.RollBack()
            End If
            Return lStrMessage
        Catch ex As Exception
            lobjDBObject.RollBack()
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>
''' Oracle backend over System.Data.OracleClient. It owns one connection and at most one current
''' transaction, which BeginTransaction replaces.
''' </summary>
Public Class OracleDB
    Public gObjConOracle As New OracleConnection
    Dim lObjDA As New OracleDataAdapter
    ''' <summary>
    ''' Opens the connection as soon as the object is built, so a bad connection string throws out
    ''' of GetConnection.
    ''' </summary>
    Public Sub New(ByVal lsConnectionString As String)
        gObjConOracle = New OracleConnection
        If gObjConOracle.State = ConnectionState.Open Then
            gObjConOracle.Close()
        End If
        gObjConOracle.ConnectionString = lsConnectionString
        gObjConOracle.Open()
    End Sub
    Dim lObjTrans As OracleTransaction
    ''' <summary>
    ''' Closes any open connection before switching to the new string, which discards an uncommitted
    ''' transaction on it.
    ''' </summary>
    Sub OpenConnection(ByVal lsConnectionString As String)
        If gObjConOracle.State = ConnectionState.Open Then
            gObjConOracle.Close()
        End If
        gObjConOracle.ConnectionString = lsConnectionString
        gObjConOracle.Open()
    End Sub
    Sub Close()
        gObjConOracle.Close()
    End Sub
    ''' <summary>
    ''' Must run before Commit, RollBack or ExecuteAllRequest, which all use lObjTrans.
    ''' </summary>
    Sub BeginTransaction()
        lObjTrans = gObjConOracle.BeginTransaction()
    End Sub
    Sub Commit()
        lObjTrans.Commit()
    End Sub
    Sub RollBack()
        lObjTrans.Rollback()
    End Sub
    Function ExecuteAllRequest(ByVal lArrListRequest As ArrayList) As String
        Dim lObjDS As New DataSet
        Dim lObjCmd As New OracleCommand
        Try
            lObjCmd.Connection = Me.gObjConOracle
            ' Every request of the batch runs in the transaction that BeginTransaction opened, so
            ' the caller's Commit or RollBack covers all of them.
            lObjCmd.Transaction = Me.lObjTrans
            For Each lObjRequest As DataRequest In lArrListRequest
                ' The one command object is reused for every request, so parameters left from the
                ' previous procedure are removed. A text query then runs without them.
                lObjCmd.Parameters.Clear()
                If lObjRequest.RequestType = "Query" Then
                    lObjCmd.CommandText = lObjRequest.RequestQry
                    lObjCmd.CommandType = CommandType.Text
                    lObjDA = New OracleDataAdapter(lObjCmd)
                    lObjDA.Fill(lObjDS, "Table")
                    lObjDA.Dispose()
                ElseIf lObjRequest.RequestType = "StoredProcedure" Then
                    lObjCmd.CommandText = lObjRequest.Header
                    lObjCmd.CommandType = CommandType.StoredProcedure
                    ' Asks the server for the procedure's parameter list, which needs the open
                    ' connection and costs a round trip for each request.
                    OracleCommandBuilder.DeriveParameters(lObjCmd)
                    ' Oracle derives no return value for a procedure, so Hashtable key k (0 to
                    ' Count-1) goes to the k-th declared parameter.
                    For liCount As Integer = 0 To lObjRequest.pobjParamValue.Count - 1 Step 1
                        lObjCmd.Parameters(liCount).Value = lObjRequest.pobjParamValue(liCount)
                    Next
                    lObjCmd.ExecuteNonQuery()
                End If
            Next
            Return "SUCCESS"
        Catch ex As Exception
            ' A failure is returned as text; the caller rolls back on anything but "SUCCESS".
            Return ex.Message
        End Try
    End Function
    '-------GetDS
    Function GetDS(ByRef lObjRequest As DataRequest) As DataSet
        Dim lDs As New DataSet
        If lObjRequest.RequestType = "Query" Then
            ' Runs outside any transaction and does not touch the shared lObjCmd used by batches.
            lObjDA = New OracleDataAdapter(lObjRequest.RequestQry, Me.gObjConOracle)
            lObjDA.Fill(lDs, "Table")
            lObjDA.Dispose()
            Return lDs
        ElseIf lObjRequest.RequestType = "StoredProcedure" Then
            Dim lObjCmd As New OracleCommand
            lObjCmd.Connection = Me.gObjConOracle
            lObjCmd.Parameters.Clear()
            lObjCmd.CommandText = lObjRequest.Header
            lObjCmd.CommandType = CommandType.StoredProcedure
            OracleCommandBuilder.DeriveParameters(lObjCmd)
            For liCount As Integer = 1 To lObjRequest.pobjParamValue.Count - 1 Step 1
                lObjCmd.Parameters(liCount).Value = lObjRequest.pobjParamValue(liCount)
            Next
            ' The adapter runs the procedure and fills "Table" from whatever result set it
            ' returns.
            lObjDA = New OracleDataAdapter(lObjCmd)
            lObjDA.Fill(lDs, "Table")
            lObjDA.Dispose()
            Return lDs
        End If
        Return lDs
    End Function
    Function GetDT(ByRef lObjRequest As DataRequest) As DataTable
        Dim lDt As New DataTable
        lDt = Me.GetDS(lObjRequest).Tables("Table")
        Return lDt
    End Function
    ''' <summary>
    ''' Has no handler: a failed read throws to the caller instead of giving Nothing. A result with
    ''' no rows gets a blank row, as in DataTransport.
    ''' </summary>
    Function GetDataRow(ByRef lObjRequest As DataRequest) As DataRow
        Dim lDt As New DataTable
        lDt = Me.GetDT(lObjRequest)
        If lDt.Rows.Count = 0 Then
            Dim ldr As DataRow = lDt.NewRow
            lDt.Rows.Add(ldr)
        End If
        Return lDt.Rows(0)
    End Function
End Class
''' <summary>
''' SQL Server backend over System.Data.SqlClient, with the same members as OracleDB so
''' DataTransport can call either without knowing which it holds.
''' </summary>
Public Class SQLDB
    Dim lObjConnection As New SqlConnection
    Dim lObjDA As SqlDataAdapter
    Dim lObjTrans As SqlTransaction
    Public Sub New(ByVal lsConnectionString As String)
        Try
            If lObjConnection.State = ConnectionState.Open Then
                lObjConnection.Close()
            End If
            lObjConnection.ConnectionString = lsConnectionString
            lObjConnection.Open()
        Catch ex As Exception

        End Try
    End Sub
    Sub OpenConnection(ByVal lsConnectionString As String)
        If lObjConnection.State = ConnectionState.Open Then
            lObjConnection.Close()
        End If
        lObjConnection.ConnectionString = lsConnectionString
        lObjConnection.Open()
    End Sub
    Sub Close()
        lObjConnection.Close()
    End Sub
    ''' <summary>
    ''' While this transaction is pending, SqlClient rejects any command on the connection that is
    ''' not enlisted in it.
    ''' </summary>
    Sub BeginTransaction()
        lObjTrans = lObjConnection.BeginTransaction()
    End Sub
    Sub Commit()
        lObjTrans.Commit()
    End Sub
    Sub RollBack()
        lObjTrans.Rollback()
    End Sub
    Function ExecuteAllRequest(ByVal lArrListRequest As ArrayList) As String
        Dim lObjDS As New DataSet
        Dim lObjCmd As New SqlCommand
        Try
            lObjCmd.Connection = Me.lObjConnection
            lObjCmd.Transaction = Me.lObjTrans
            For Each lObjRequest As DataRequest In lArrListRequest
                If lObjRequest.RequestType = "Query" Then
                    lObjDA = New SqlDataAdapter(lObjRequest.RequestQry, Me.lObjConnection)
                    ' The adapter builds its own select command, so it must be enlisted by hand to
                    ' run inside the pending transaction.
                    lObjDA.SelectCommand.Transaction = Me.lObjTrans
                    lObjDA.Fill(lObjDS, "Table")
                    lObjDA.Dispose()
                ElseIf lObjRequest.RequestType = "StoredProcedure" Then
                    ' Clears parameters from the previous procedure before they are derived again
                    ' for this one.
                    lObjCmd.Parameters.Clear()
                    lObjCmd.CommandText = lObjRequest.Header
                    lObjCmd.CommandType = CommandType.StoredProcedure
                    SqlCommandBuilder.DeriveParameters(lObjCmd)
                    ' Hashtable key k goes to parameter k+1, past the return value at index 0.
                    For lii As Integer = 1 To lObjRequest.pobjParamValue.Count Step 1
                        lObjCmd.Parameters(lii).Value = lObjRequest.pobjParamValue(lii - 1)
                    Next
                    lObjCmd.ExecuteNonQuery()
                End If
            Next
            Return "SUCCESS"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Failures and unknown RequestType values both come back as Nothing rather than an empty
    ''' DataSet.
    ''' </summary>
    Function GetDS(ByRef lObjRequest As DataRequest) As DataSet
        Dim lObjDS As New DataSet
        Try
            If lObjRequest.RequestType = "Query" Then
                lObjDA = New SqlDataAdapter(lObjRequest.RequestQry, Me.lObjConnection)
                lObjDA.Fill(lObjDS, "Table")
                lObjDA.Dispose()
                Return lObjDS
            ElseIf lObjRequest.RequestType = "StoredProcedure" Then
                Dim lObjCmd As New SqlCommand
                lObjCmd.Connection = Me.lObjConnection
                lObjCmd.Parameters.Clear()
                lObjCmd.CommandText = lObjRequest.Header
                lObjCmd.CommandType = CommandType.StoredProcedure
                SqlCommandBuilder.DeriveParameters(lObjCmd)
                ' Mapping from key to parameter index is shifted by one, as in ExecuteAllRequest.
                ' For example, with two values, key 0 goes to Parameters(1) and key 1 goes to
                ' Parameters(2).
                For liCount As Integer = 0 To lObjRequest.pobjParamValue.Count - 1 Step 1
                    lObjCmd.Parameters(liCount + 1).Value = lObjRequest.pobjParamValue(liCount)
                Next
                lObjDA = New SqlDataAdapter(lObjCmd)
                lObjDA.Fill(lObjDS, "Table")
                lObjDA.Dispose()
                Return lObjDS
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function
    Function GetDT(ByRef lObjRequest As DataRequest) As DataTable
        Dim lDt As New DataTable
        Try
            lDt = Me.GetDS(lObjRequest).Tables("Table")
            Return lDt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Nothing from GetDT makes Rows throw, and the catch turns that into Nothing. An empty result
    ''' gets one blank row.
    ''' </summary>
    Function GetDataRow(ByRef lObjRequest As DataRequest) As DataRow
        Dim lDt As New DataTable
        Try
            lDt = Me.GetDT(lObjRequest)
            If lDt.Rows.Count = 0 Then
                Dim ldr As DataRow = lDt.NewRow
                lDt.Rows.Add(ldr)
            End If
            Return lDt.Rows(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
 Public Class WEBService

End Class
