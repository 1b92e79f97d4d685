' Implements the IDBOperation data-access contract for MySQL, with a second route that hands calls
' to a remote service instead of the database. The Execute overloads and GetDS first read
' OMSContionHelper.OMService. When it is False, CreateCommand builds a stored-procedure command
' from a DBCommand, and the command runs on a connection from GetConnection, which retries once on
' the failover string, and the connection is closed afterwards. When it is True, GetOMSReport and
' InsertOMSReport encode the procedure name and parameters into one delimited string for
' objImplimentation. The batch Execute first gets new keys from MYSQLDBKeyGenerator inside its
' transaction, then SetParameter swaps alias placeholders for those keys before each procedure
' runs. Schema, parameter prefix, language and company settings are Shared, so setting them
' through one instance changes them for every instance.
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports OMSServiceHelper
Imports System.Globalization


Public Class MYSQL
    Implements IDBOperation
    ''' <summary>
    ''' Per-instance connection strings; GetConnection picks between them according to cto.
    ''' </summary>
    Private strConnectionString As String
    Private strConnectionStringfailover As String
    ''' <summary>
    ''' Held already suffixed with "_" by the Schema setter and placed directly in front of every
    ''' procedure name.
    ''' </summary>
    Private Shared strSchema As String = ""
    Private Shared intLangId As Short
    ''' <summary>
    ''' Shared, not per instance; GenerateCode rejects 0, so the default of 1 lets key generation
    ''' run before CompanyId is set.
    ''' </summary>
    Private Shared iCompanyId As Integer = 1

    ''' <summary>
    ''' Placed before every parameter name that CreateCommand, GetOMSReport and InsertOMSReport
    ''' build, including the added LangId parameter.
    ''' </summary>
    Private Shared strParamPrefix As String = ""
    ''' <summary>
    ''' Used only by the batch Execute; its inherited SPName, KeyName and UserCode must be filled
    ''' before that call, or GenerateCode throws codes 106 to 108.
    ''' </summary>
    Public Shared objDBKeyGenerator As New MYSQLDBKeyGenerator
    Public Shared ErrCodes As New ErrorCodeHelper
    ''' <summary>
    ''' Receives the encoded request strings on the service route; nothing in this class assigns it,
    ''' so it must be set from outside before the service is used.
    ''' </summary>
    Public Shared objImplimentation As IRequest
    ''' <summary>
    ''' Remembers which connection string last opened successfully ("Primary" or "Secondary"), so
    ''' later calls start with the one that worked.
    ''' </summary>
    Private cto As String = "Primary"
#Region " Properties of MyImplementation "
    ''' <summary>
    ''' Must be supplied through OMSConnectionHelper before Execute or GetDS runs, because both read
    ''' its OMService flag without checking it for Nothing.
    ''' </summary>
    Public Shared OMSContionHelper As OMSServiceHelper.OMSConnectionHelper
    Public Property CompanyId() As Short Implements IDBOperation.CompanyId
        Get
            Return iCompanyId
        End Get
        Set(ByVal Value As Short)
            iCompanyId = Value
            ' Also copied into DBTransactInfo.SharedCompanyId, which keeps both shared company
            ' values the same.
            DBTransactInfo.SharedCompanyId = Value
        End Set
    End Property

    Public Property ConnectionString() As String Implements IDBOperation.ConnectionString
        Get
            Return strConnectionString
        End Get
        Set(ByVal Value As String)
            strConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the type unchanged; CreateCommand passes every parameter type through here, which
    ''' gives one place to map types.
    ''' </summary>
    Public Function ConvertDataType(ByVal Data As DbType) As DbType Implements IDBOperation.ConvertDataType
        Return Data
    End Function


    ''' <summary>
    ''' Runs every command of a DBTransactInfo as one unit. Directly, keys are generated first and
    ''' all procedures run in one transaction, so any MySQL error rolls back the keys and earlier
    ''' procedures and is rethrown with the server's error number; other errors become DBException
    ''' 2000. Through the service, commands are sent one at a time and there is no rollback. On the
    ''' direct route the method returns or throws inside the Try, so the loop below runs only when
    ''' OMService is True.
    ''' </summary>
    Public Overridable Overloads Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult Implements IDBOperation.Execute
        Dim cmdDBCommand As MySqlCommand = New MySqlCommand
        Dim objDBCommand As DBCommand
        Dim objDBKeyResult As DBKeyResult = New DBKeyResult
        Dim oXmlString As String
        Dim Transaction As MySqlTransaction
        If OMSContionHelper.OMService = False Then
            Try
                Dim Connection As MySqlConnection = GetConnection()
                Try
                    cmdDBCommand.Connection = Connection
                    Transaction = Connection.BeginTransaction
                    cmdDBCommand.Transaction = Transaction

                    ' Generating corresponding keys
                    objDBKeyResult = objDBKeyGenerator.GenerateCode(cmdDBCommand, CType(DBTransactInfo.GetKeyGenArray, DBKeyGen()), DBTransactInfo.CompanyId)

                    '==============================
                    ' Executing each DBCommand ...
                    '==============================
                    For Each objDBCommand In DBTransactInfo.GetCommandArray
                        cmdDBCommand = CreateCommand(objDBCommand, True)
                        ' Swaps alias placeholders in this command's parameter values for the keys
                        ' generated above, so later procedures can reference new rows by alias.
                        cmdDBCommand = SetParameter(cmdDBCommand, objDBKeyResult)
                        cmdDBCommand.Connection = Connection
                        cmdDBCommand.Transaction = Transaction
                        cmdDBCommand.CommandType = CommandType.StoredProcedure
                        If objDBCommand.Debug = True Then
                            DisplayData(cmdDBCommand)
                        End If
                        ' Overrides the TimeOut that CreateCommand copied from the DBCommand;
                        ' batch procedures always get 3600 seconds.
                        cmdDBCommand.CommandTimeout = 3600
                        cmdDBCommand.ExecuteNonQuery()
                        cmdDBCommand.Parameters.Clear()
                    Next
                    If Not Transaction Is Nothing Then
                        If Not IsNothing(Transaction.Connection) Then
                            Transaction.Commit()
                        End If
                        Transaction = Nothing
                        objDBKeyResult.Result = DBKeyResult.ExecuteResult.Success
                    Else
                        objDBKeyResult.Result = DBKeyResult.ExecuteResult.Failure
                    End If
                    '======================================
                    ' Setting the Execution ResultSet ...
                    '======================================


                    Return objDBKeyResult
                    '==============================
                    ' Handling DB Exception  ...
                    '==============================
                Catch sqlEx As MySqlException
                    If Not Transaction Is Nothing Then
                        If Not IsNothing(Transaction.Connection) Then
                            Transaction.Rollback()
                        End If
                        ' Clearing the reference stops the outer handler from rolling back a
                        ' second time. The DBException thrown here is also caught by the outer
                        ' Catch, which rethrows it as it is, keeping the server's number.
                        Transaction = Nothing
                    End If
                    Throw New DBException(sqlEx.Number, sqlEx.Message)
                Finally
                    ' Every command in the loop shares one connection, so closing the last
                    ' command's connection closes it. If GetConnection failed, Connection is still
                    ' Nothing and nothing is closed.
                    If Not cmdDBCommand.Connection Is Nothing Then
                        cmdDBCommand.Connection.Close()
                    End If
                End Try
                '==============================
                ' Handling System Exception  ...
                '==============================
            Catch ex As Exception
                ' Reached by connection failures, errors from key generation, CreateCommand or
                ' SetParameter, and the DBException thrown by the inner handler.
                If Not Transaction Is Nothing Then
                    If Not IsNothing(Transaction.Connection) Then
                        Transaction.Rollback()
                    End If
                    Transaction = Nothing
                End If
                If TypeOf ex Is DBException Then Throw
                Throw New DBException(2000, ex.Message)
            Finally
                If Not cmdDBCommand.Connection Is Nothing Then
                    cmdDBCommand.Connection.Close()
                End If
            End Try
        End If
        '==============================
        ' Executing each DBCommand ...
        '==============================
        For Each objDBCommand In DBTransactInfo.GetCommandArray
            cmdDBCommand = CreateCommand(objDBCommand, True)
            oXmlString = InsertOMSReport(objDBCommand)
            ' "0" is success. "-1" also comes from InsertOMSReport's own catch. Any other reply is
            ' passed back as the error text. The first failure ends the batch, as an error does
            ' without the service, so the result and message are those of the failed command.
            If oXmlString = "0" Then
                objDBKeyResult.Result = DBKeyResult.ExecuteResult.Success
            ElseIf oXmlString = "-1" Then
                objDBKeyResult.Result = DBKeyResult.ExecuteResult.Failure
                objDBKeyResult.ErrorMsg = "Failed to Save"
                Exit For
            Else
                objDBKeyResult.Result = DBKeyResult.ExecuteResult.Failure
                objDBKeyResult.ErrorMsg = oXmlString
                Exit For
            End If
        Next
        Return objDBKeyResult
    End Function

    Public Function GetReportDSFromCache(ByVal CacheId As System.Guid) As System.Data.DataSet Implements IDBOperation.GetReportDSFromCache
    End Function

    Public Property LangId() As Short Implements IDBOperation.LangId
        Get
            Return intLangId
        End Get
        Set(ByVal Value As Short)
            intLangId = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter also sets DBKeyGenerator.sPrefix, so key-generator parameters get the same prefix
    ''' as procedure parameters.
    ''' </summary>
    Public Property ParamPrefix() As String Implements IDBOperation.ParamPrefix
        Get
            Return strParamPrefix
        End Get
        Set(ByVal Value As String)
            strParamPrefix = Value
            DBKeyGenerator.sPrefix = Value
        End Set
    End Property

    Public Property Schema() As String Implements IDBOperation.Schema
        Get
            Return strSchema
        End Get
        Set(ByVal Value As String)
            ' Appends the separator only to a non-empty value: "sales" becomes "sales_", so
            ' procedure "GetOrders" runs as "sales_GetOrders"; an empty value leaves names
            ' unprefixed.
            strSchema = CType(IIf(Value & "" <> "", Value + "_", Value), String)
        End Set
    End Property

    ''' <summary>
    ''' GetConnection either returns a connection whose Open succeeded or throws, so this returns
    ''' True or raises the connection error. A failed primary may switch cto to the failover string
    ''' as a side effect.
    ''' </summary>
    Public ReadOnly Property TestConnection() As Boolean Implements IDBOperation.TestConnection
        Get
            Dim Connection As MySqlConnection = GetConnection()
            Dim bOpen As Boolean = (Connection.State = ConnectionState.Open)
            Connection.Close()
            Return bOpen
        End Get
    End Property

    Public Property ConnectionStringFailover() As String Implements IDBOperation.ConnectionStringFailover
        Get
            Return strConnectionStringfailover
        End Get
        Set(ByVal Value As String)
            strConnectionStringfailover = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Opens a connection with the string that cto names. If that fails and a failover string is
    ''' set, cto flips and one retry runs on the other string; i stops a second retry. Example:
    ''' primary down and failover up gives a connection on the failover and leaves cto "Secondary".
    ''' If both fail, or the failover string is empty or Nothing, the exception propagates.
    ''' </summary>
    Protected Function GetConnection() As MySqlConnection
        Dim i As Integer = 0
        Dim sConnString As String = strConnectionString
        If cto = "Primary" Then
            sConnString = strConnectionString
        Else
            sConnString = strConnectionStringfailover
        End If
Start:
        Try
            Dim Connection As MySqlConnection = New MySqlConnection(sConnString)
            Connection.Open()
            GetConnection = Connection
        Catch ex As Exception
            If i = 0 And Not strConnectionStringfailover = "" Then
                If cto = "Primary" Then
                    cto = "Secondary"
                    sConnString = strConnectionStringfailover
                Else
                    cto = "Primary"
                    sConnString = strConnectionString
                End If
                i = i + 1
                GoTo Start
            Else
                Throw ex
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds an unattached stored-procedure command. Each DBCmdParam becomes a parameter named
    ''' prefix plus ParamName, a LangId parameter is added when AddLanguageInSP is set, and the
    ''' schema is put in front of the procedure name. Callers attach the connection and transaction.
    ''' Any error here is raised as DBException 2000.
    ''' </summary>
    Protected Function CreateCommand(ByRef DBCommand As DBCommand, Optional ByVal bOutPut As Boolean = True) As MySqlCommand
        Dim objDBCmdParam() As DBCmdParam
        Dim objParam As DBCmdParam
        Dim cmDBCommand As New MySqlCommand
        Dim prmParam As MySqlParameter
        objDBCmdParam = DBCommand.GetParam
        Try
            If Not objDBCmdParam Is Nothing Then
                For Each objParam In objDBCmdParam
                    prmParam = New MySqlParameter
                    prmParam.ParameterName = strParamPrefix & objParam.ParamName
                    prmParam.Value = objParam.Value
                    ' Set after Value so the declared type replaces the type the provider would
                    ' infer from the value.
                    prmParam.DbType = ConvertDataType(objParam.DataType)
                    cmDBCommand.Parameters.Add(prmParam)
                Next
            End If

            If DBCommand.AddLanguageInSP = True Then
                Dim prmlangid As MySqlParameter = New MySqlParameter
                prmlangid.ParameterName = strParamPrefix & "LangId"
                prmlangid.Value = intLangId
                prmlangid.DbType = DbType.Int16
                cmDBCommand.Parameters.Add(prmlangid)
            End If

            cmDBCommand.CommandText = strSchema & DBCommand.SPName
            cmDBCommand.CommandType = CommandType.StoredProcedure
            cmDBCommand.CommandTimeout = DBCommand.TimeOut
            Return cmDBCommand
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Runs a raw SQL text in its own transaction and returns Nothing when it succeeds. MySQL
    ''' errors are rolled back and rethrown as DBException with the server number. Other exceptions
    ''' pass through unchanged after the connection is closed.
    ''' </summary>
    Public Overridable Overloads Function Execute(ByVal DBCommand As String) As String Implements IDBOperation.Execute
        Dim cmdDBCommand As MySqlCommand
        If OMSContionHelper.OMService = False Then
            Dim Connection As MySqlConnection = GetConnection()
            Dim Transaction As MySqlTransaction = Connection.BeginTransaction
            cmdDBCommand = New MySqlCommand
            Try
                cmdDBCommand.CommandType = CommandType.Text
                cmdDBCommand.Transaction = Transaction
                cmdDBCommand.Connection = Connection
                cmdDBCommand.CommandText = DBCommand
                cmdDBCommand.ExecuteNonQuery()

                If Not Transaction Is Nothing Then
                    If Not IsNothing(Transaction.Connection) Then
                        Transaction.Commit()
                    End If
                    Transaction = Nothing
                End If
                Exit Function
            Catch sqlEx As MySqlException
                If Not Transaction Is Nothing Then
                    If Not IsNothing(Transaction.Connection) Then
                        Transaction.Rollback()
                    End If
                    Transaction = Nothing
                End If
                Throw New DBException(sqlEx.Number, sqlEx.Message)
            Finally
                If Not cmdDBCommand.Connection Is Nothing Then
                    cmdDBCommand.Connection.Close()
                End If
            End Try
        End If
        Return InsertOMSReport(DBCommand)
    End Function

    ''' <summary>
    ''' Runs one stored procedure from a DBCommand in its own transaction and returns Nothing when
    ''' it succeeds. On the service route it returns InsertOMSReport's reply: "0" for success, "-1"
    ''' when encoding or sending failed, or any other code the service returns.
    ''' </summary>
    Public Overridable Overloads Function Execute(ByVal DBCommand As DBCommand) As String Implements IDBOperation.Execute
        Dim cmdDBCommand As MySqlCommand
        If OMSContionHelper.OMService = False Then
            Dim Connection As MySqlConnection = GetConnection()
            Dim Transaction As MySqlTransaction = Connection.BeginTransaction
            Try
                cmdDBCommand = CreateCommand(DBCommand, True)
                cmdDBCommand.Transaction = Transaction
                cmdDBCommand.Connection = Connection
                cmdDBCommand.ExecuteNonQuery()
                If Not Transaction Is Nothing Then
                    If Not IsNothing(Transaction.Connection) Then
                        Transaction.Commit()
                    End If
                    Transaction = Nothing
                End If
                Exit Function
            Catch sqlEx As MySqlException
                If Not IsNothing(Transaction) Then
                    If Not IsNothing(Transaction.Connection) Then
                        Transaction.Rollback()
                    End If
                    Transaction = Nothing
                End If
                Throw New DBException(sqlEx.Number, sqlEx.Message)
            Finally
                ' Closes the connection opened above whatever the outcome, including a DBException
                ' raised by CreateCommand.
                Connection.Close()
            End Try
        End If
        Return InsertOMSReport(DBCommand)
    End Function

    ''' <summary>
    ''' Fills one DataSet from a stored procedure; the first result set goes into a table named
    ''' "Table", and further result sets go into tables named by the adapter. On the service route
    ''' the tables come from GetOMSReport. Any failure on either route, including a DBException from
    ''' GetOMSReport, is raised again as DBException 2000 with the message kept.
    ''' </summary>
    Public Function GetDS(ByVal DBCommand As DBCommand) As DataSet Implements IDBOperation.GetDS
        Dim oDs As DataSet = New DataSet
        Dim cmd As MySqlCommand = New MySqlCommand
        Dim adpt As MySqlDataAdapter
        Try
            If OMSContionHelper.OMService = False Then
                cmd = CreateCommand(DBCommand, True)
                If DBCommand.Debug() = True Then
                    DisplayData(cmd)
                End If
                cmd.Connection = GetConnection()
                cmd.CommandTimeout = 3600
                cmd.CommandType = CommandType.StoredProcedure
                adpt = New MySqlDataAdapter(cmd)
                adpt.Fill(oDs, "Table")
                Return oDs
            Else
                Return GetOMSReport(DBCommand)
            End If
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        Finally
            ' On the service route cmd is the unattached command created above, so there is no
            ' connection to close.
            If Not cmd.Connection Is Nothing Then
                cmd.Connection.Close()
            End If
            adpt = Nothing
        End Try

    End Function

    ''' <summary>
    ''' For each generated key, any parameter whose value is a non-numeric string equal to the key's
    ''' AliasName, ignoring case, gets the key value instead. Example: a value "orderno" with key
    ''' alias "OrderNo" and key "1005" becomes "1005". DBNull, Float, Double, array and numeric
    ''' values are left alone. With no keys the loop is skipped. Any error becomes DBException 2001.
    ''' </summary>
    Protected Function SetParameter(ByRef Command As MySqlCommand, ByVal DBKeyResult As DBKeyResult) As MySqlCommand
        Dim param As New MySqlParameter
        Try
            Dim ls_Aliaskey As List(Of DbKeyValue)
            ls_Aliaskey = DBKeyResult.KeyValue
            For index As Short = 0 To CType(ls_Aliaskey.Count - 1, Short)
                For Each param In Command.Parameters
                    If Not IsDBNull(param.Value) Then
                        If Not param.MySqlDbType = MySqlDbType.Float And Not param.MySqlDbType = MySqlDbType.Double Then
                            If Not IsArray(param.Value) Then
                                If TypeOf param.Value Is String AndAlso Not IsNumeric(param.Value) Then
                                    If param.Value.ToUpper = ls_Aliaskey(CType(index, Integer)).AliasName.ToUpper Then
                                        param.Value = ls_Aliaskey(CType(index, Integer)).KeyValue
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            Return Command
        Catch ex As Exception
            Throw New DBException(2001, CStr(2001))
        End Try
    End Function

    Private Sub DisplayData(ByVal Command As MySqlCommand)
        Dim sCommandString As String
        Dim param As MySqlParameter
        sCommandString = "exec " & Command.CommandText & " "
        For Each param In Command.Parameters
            sCommandString = sCommandString & IIf(param.ParameterName.StartsWith("@"), "", "@") & param.ParameterName & "="
            Select Case param.DbType
                Case DbType.Date, DbType.DateTime
                    If IsDate(param.Value) Then
                        sCommandString = sCommandString & "'" & Format(param.Value, "yyyy/MM/dd") & "'"
                    End If
                Case DbType.Int16, DbType.Int32, DbType.Int64, DbType.Single, DbType.Double, DbType.VarNumeric
                    sCommandString = sCommandString & param.Value
                Case Else
                    sCommandString = sCommandString & "'" & param.Value & "'"
            End Select
            sCommandString = sCommandString & ","
        Next
        ' Removes the trailing comma; with no parameters it removes the space after the procedure
        ' name instead.
        sCommandString = Left(sCommandString, Len(sCommandString) - 1)

        MessageBox.Show(sCommandString)
    End Sub

    ''' <summary>
    ''' Reads a procedure's rows into SearchData as strings, always straight from MySQL without
    ''' checking OMService. Column names and types are added only when SchemaRequires is True and at
    ''' least one row came back, so an empty result has no columns. Any failure returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Public Function GetSearchData(ByVal DBCommand As DBTransactionFrameWork.DBCommand, ByVal SchemaRequires As Boolean) As DBTransactionFrameWork.SearchData Implements IDBOperation.GetSearchData
        Dim Command As MySqlCommand = New MySqlCommand
        Dim Connection As MySqlConnection
        Dim Reader As MySqlDataReader
        Dim SearchData As SearchData = New SearchData()
        Try
            ' The Using block disposes the connection when the block ends, which also ends the
            ' reader.
            Connection = GetConnection() : Using Connection
                Command = CreateCommand(DBCommand, True)
                Command.Connection = Connection

                If DBCommand.Debug() = True Then
                    DisplayData(Command)
                End If
                Reader = Command.ExecuteReader()

                If Reader.HasRows Then
                    If SchemaRequires = True Then
                        For f As Integer = 0 To Reader.FieldCount - 1
                            SearchData.SearchColumns.Add(New DBColumn(Reader.GetName(f), Reader.GetFieldType(f).ToString))
                        Next
                    End If

                    While Reader.Read
                        Dim dbrow As DBRow = New DBRow(Reader.FieldCount)
                        For i As Integer = 0 To Reader.FieldCount - 1
                            If Reader(i).Equals(DBNull.Value) Then
                                dbrow(i) = Nothing
                            Else
                                If Reader.GetFieldType(i).ToString() = "System.DateTime" Then
                                    ' DateTime values are sent as ToBinary numbers, which keep the
                                    ' Kind and round-trip through DateTime.FromBinary instead of
                                    ' depending on a date format.
                                    dbrow(i) = Reader(i).ToBinary
                                ElseIf Reader.GetFieldType(i).ToString() = "System.Decimal" Then
                                    ' Invariant formatting keeps "." as the decimal point: 1234.5
                                    ' becomes "1234.5" even where the local culture writes
                                    ' "1234,5". Other types use ToString with the current culture.
                                    dbrow(i) = Reader.GetDecimal(i).ToString(NumberFormatInfo.InvariantInfo)
                                Else
                                    dbrow(i) = Reader(i).ToString()
                                End If

                            End If
                        Next
                        SearchData.SearchOutput.Add(dbrow)
                    End While
                End If
            End Using
            Return SearchData
        Catch ex As Exception
            If Reader IsNot Nothing AndAlso Not Reader.IsClosed Then
                Reader.Close()
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the first table from GetDS, or an empty DataTable when there is none; errors are
    ''' raised again as DBException 2000.
    ''' </summary>
    Public Function GetDT(ByVal DBCommand As DBCommand) As DataTable Implements IDBOperation.GetDT
        Try
            Dim dtData As DataTable = New DataTable
            Dim dsData As DataSet
            dsData = GetDS(DBCommand)
            If dsData.Tables.Count > 0 Then
                dtData = dsData.Tables(0)
            End If
            dsData = Nothing
            Return dtData
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs a stored procedure straight on MySQL, without checking OMService, and returns the first
    ''' column of the first row as a Long. The connection is closed in Finally even when conversion
    ''' fails.
    ''' </summary>
    Public Function GetSingleLong(ByVal DBCommand As DBCommand) As Long Implements IDBOperation.GetSingleLong
        Dim cmd As MySqlCommand = New MySqlCommand
        Dim lngRetVal As Long = 0
        cmd = CreateCommand(DBCommand, True)
        If DBCommand.Debug() = True Then
            DisplayData(cmd)
        End If
        cmd.Connection = GetConnection()
        Try
            cmd.CommandType = CommandType.StoredProcedure
            ' A procedure that returns no row yields Nothing, which converts to 0; a NULL value
            ' gives 0 too.
            Dim Scalar As Object = cmd.ExecuteScalar()
            If Not IsDBNull(Scalar) Then
                lngRetVal = CType(Scalar, Long)
            End If
        Finally
            cmd.Connection.Close()
        End Try
        Return lngRetVal
    End Function

    ''' <summary>
    ''' Runs a stored procedure straight on MySQL, without checking OMService, and returns the first
    ''' value as text. Appending "" turns a missing row into an empty string rather than Nothing.
    ''' </summary>
    Public Function GetSingleString(ByVal DBCommand As DBCommand) As String Implements IDBOperation.GetSingleString
        Dim cmd As MySqlCommand = New MySqlCommand
        Dim sRetVal As String = ""
        cmd = CreateCommand(DBCommand, True)
        If DBCommand.Debug() = True Then
            DisplayData(cmd)
        End If
        cmd.Connection = GetConnection()
        Try
            cmd.CommandType = CommandType.StoredProcedure
            sRetVal = CType(cmd.ExecuteScalar() & "", String)
        Finally
            cmd.Connection.Close()
        End Try
        Return sRetVal & ""
    End Function

    ''' <summary>
    ''' Wraps GetDS's result in InitialReportData, so it follows the same direct or service route as
    ''' GetDS.
    ''' </summary>
    Public Function GetMainReportDS(ByVal DBCommand As DBCommand) As DBTransactionFrameWork.InitialReportData Implements IDBOperation.GetMainReportDS
        Dim objIrd As New InitialReportData
        objIrd.ReportDS = GetDS(DBCommand)
        Return objIrd
    End Function

    ''' <summary>
    ''' Encodes a procedure call as one string for objImplimentation.getData and returns the reply's
    ''' tables. Format: schema-prefixed name, Chr(29), then for each parameter name, Chr(31), value,
    ''' Chr(30). Example: "sales_" + "GetOrders", Id 5 and prefix "" give sales_GetOrders, Chr(29),
    ''' Id, Chr(31), 5, Chr(30). Any failure becomes DBException 2000.
    ''' </summary>
    Protected Function GetOMSReport(ByVal DBCommand As DBCommand) As DataSet
        Dim NewDs As New DataSet
        Dim oDs As DataSet
        Try
            Dim DBCmdParam As DBCmdParam
            Dim cmdParam() As DBCmdParam
            cmdParam = DBCommand.GetParam
            Dim replyString As String
            If Not cmdParam Is Nothing Then
                replyString = Schema & "" & DBCommand.SPName & "" & Chr(29).ToString
                For Each DBCmdParam In cmdParam
                    Dim prmParam As New MySqlParameter
                    prmParam.ParameterName = strParamPrefix & DBCmdParam.ParamName
                    ' An empty or Nothing value is sent as one space, so every parameter still has
                    ' a value between the separators.
                    If Not String.IsNullOrEmpty(DBCmdParam.Value) Then
                        prmParam.Value = DBCmdParam.Value
                    Else
                        prmParam.Value = " "
                    End If
                    replyString = replyString & strParamPrefix & DBCmdParam.ParamName & "" & Chr(31).ToString & "" & prmParam.Value & "" & Chr(30).ToString
                Next
            Else
                replyString = Schema & "" & DBCommand.SPName
            End If
            If DBCommand.AddLanguageInSP = True Then
                Dim prmlang As New MySqlParameter
                prmlang.ParameterName = strParamPrefix & "LangId"
                prmlang.Value = intLangId
                ' LangId is appended in the same name, Chr(31), value, Chr(30) form as the other
                ' parameters.
                replyString = replyString & "" & prmlang.ParameterName & "" & Chr(31).ToString & "" & CStr(intLangId) & "" & Chr(30).ToString
            End If
            oDs = objImplimentation.getData(replyString)
            ' Only tables named Result and Result1 to Result6 are taken, in that order; any other
            ' table in the reply is ignored. Each is copied because a DataTable that belongs to
            ' one DataSet cannot be added to another.
            If oDs.Tables.Count > 0 Then
                If oDs.Tables.Contains("Result") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result").Copy)
                End If
                If oDs.Tables.Contains("Result1") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result1").Copy)
                End If
                If oDs.Tables.Contains("Result2") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result2").Copy)
                End If
                If oDs.Tables.Contains("Result3") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result3").Copy)
                End If
                If oDs.Tables.Contains("Result4") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result4").Copy)
                End If
                If oDs.Tables.Contains("Result5") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result5").Copy)
                End If
                If oDs.Tables.Contains("Result6") = True Then
                    NewDs.Tables.Add(oDs.Tables("Result6").Copy)
                End If
                Return NewDs
            End If
            Return NewDs
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Encodes the call exactly as GetOMSReport does but sends it to objImplimentation.InsertData
    ''' and returns the integer reply as a string. Any exception, including from encoding, gives
    ''' "-1".
    ''' </summary>
    Protected Function InsertOMSReport(ByVal DBCommand As DBCommand) As String
        Dim ResultValue As Integer
        Try
            Dim DBCmdParam As DBCmdParam
            Dim cmdParam() As DBCmdParam
            cmdParam = DBCommand.GetParam
            Dim replyString As String
            If Not cmdParam Is Nothing Then
                replyString = Schema & "" & DBCommand.SPName & "" & Chr(29).ToString
                For Each DBCmdParam In cmdParam
                    Dim prmParam As New MySqlParameter
                    prmParam.ParameterName = strParamPrefix & DBCmdParam.ParamName
                    If Not String.IsNullOrEmpty(DBCmdParam.Value) Then
                        prmParam.Value = DBCmdParam.Value
                    Else
                        prmParam.Value = " "
                    End If
                    replyString = replyString & strParamPrefix & DBCmdParam.ParamName & "" & Chr(31).ToString & "" & prmParam.Value & "" & Chr(30).ToString
                Next
            Else
                replyString = Schema & "" & DBCommand.SPName
            End If
            If DBCommand.AddLanguageInSP = True Then
                Dim prmlang As New MySqlParameter
                prmlang.ParameterName = strParamPrefix & "LangId"
                prmlang.Value = intLangId
                replyString = replyString & "" & prmlang.ParameterName & "" & Chr(31).ToString & "" & CStr(intLangId) & "" & Chr(30).ToString
            End If
            ResultValue = objImplimentation.InsertData(replyString)
            InsertOMSReport = CStr(ResultValue)
        Catch ex As Exception
            InsertOMSReport = "-1"
        End Try
    End Function

    Protected Function InsertOMSReport(ByVal DBCommand As String) As String

    End Function
    ''' <summary>
    ''' Stores the helper in the shared field, so the choice of route applies to every instance and
    ''' every later call.
    ''' </summary>
    Public Function OMSConnectionHelper(ByVal OMSConnhelper As OMSServiceHelper.OMSConnectionHelper) As Object Implements IDBOperation.OMSConnectionHelper
        OMSContionHelper = OMSConnhelper
    End Function
End Class

Public Class MYSQLDBKeyGenerator
    Inherits DBKeyGenerator

    ''' <summary>
    ''' Gets one new key per KeyGenArray entry by calling the generator procedure on the caller's
    ''' command, so the keys share its connection and transaction. Settings are checked first and
    ''' raise codes 106 to 109 even when the array is empty. An empty array gives an empty result;
    ''' the Short index limits the array to 32767 entries.
    ''' </summary>
    Friend Function GenerateCode(ByRef objCommand As MySqlCommand, ByVal KeyGenArray() As DBKeyGen, ByVal iCompanyId As Integer) As DBKeyResult
        If SPName.Trim = "" Then
            Throw New DBException(106, "Key generator SP name not initialized")
        End If
        If KeyName.Trim = "" Then
            Throw New DBException(107, "Key name not specified for key generator")
        End If
        If UserCode.Trim = "" Then
            Throw New DBException(108, "User name not initialized for key generator")
        End If
        If iCompanyId = 0 Then
            Throw New DBException(109, "Company Id not initialized for key generator")
        End If
        Dim objKeyResult As DBKeyResult = New DBKeyResult
        For index As Short = 0 To KeyGenArray.GetUpperBound(0)
            Dim objParam As MySqlParameter = New MySqlParameter
            ' The parameter name comes from the generator's KeyName setting, and its value is the
            ' entry's KeyName, so the procedure learns which key to produce.
            objParam.ParameterName = DBKeyGenerator.sPrefix & KeyName
            objParam.DbType = System.Data.DbType.String
            objParam.Value = KeyGenArray(CType(index, Integer)).KeyName
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objParam = New MySqlParameter
            objParam.ParameterName = sPrefix & "EUser"
            objParam.DbType = System.Data.DbType.String
            objParam.Value = UserCode
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objParam = New MySqlParameter
            objParam.ParameterName = DBKeyGenerator.sPrefix & "CompanyID"
            objParam.DbType = System.Data.DbType.Int64
            objParam.Value = iCompanyId
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            ' Unlike CreateCommand, the schema is not placed before the generator procedure's
            ' name.
            objCommand.CommandText = SPName
            objCommand.CommandType = CommandType.StoredProcedure

            ' Stores the returned key under the entry's AliasName, which is what SetParameter
            ' looks for in parameter values.
            objKeyResult.AddKeyResult(CStr(objCommand.ExecuteScalar()), KeyGenArray(CType(index, Integer)).AliasName)
            ' Cleared so the next entry's three parameters do not add to these on the shared
            ' command.
            objCommand.Parameters.Clear()
        Next
        Return objKeyResult
    End Function
End Class
