' Runs stored procedures and SQL text against Oracle through System.Data.OracleClient, behind the
' IDBOperation interface. Methods that touch the database get a freshly opened connection from
' GetConnection and close it when they finish. CreateCommand turns a DBCommand into an
' OracleCommand with prefixed parameters, an optional language parameter and ref-cursor outputs.
' The transactional Execute first generates keys with the shared key generator on the same
' transaction, then SetParameter swaps alias strings in each command for the generated keys.
' Language, schema, company and parameter prefix are Shared, so setting them on one instance
' changes them for all.
Imports System.Windows.Forms
Imports OMSServiceHelper

Public Class Oracle
    Implements IDBOperation
    ''' <summary>
    ''' Shared across all instances; CreateCommand sends it as the LangId parameter when a command
    ''' asks for the language.
    ''' </summary>
    Private Shared intLangId As Short
    ''' <summary>
    ''' Per instance, unlike the shared settings; GetConnection builds every new connection from it.
    ''' </summary>
    Private strConnectionString As String
    ''' <summary>
    ''' Set through OMSConnectionHelper and shared by every instance.
    ''' </summary>
    Public Shared OMSContionHelper As OMSServiceHelper.OMSConnectionHelper

    ''' <summary>
    ''' GetConnection already opens the connection, so an unreachable server raises from Open
    ''' instead of yielding False; the connection is closed again before the result returns.
    ''' </summary>
    Public ReadOnly Property TestConnection() As Boolean Implements IDBOperation.TestConnection
        Get
            Dim Connection As Data.OracleClient.OracleConnection = GetConnection()
            Dim bOpen As Boolean = (Connection.State = ConnectionState.Open)
            Connection.Close()
            Return bOpen
        End Get
    End Property

    ''' <summary>
    ''' The Schema setter stores it with a trailing dot, so CreateCommand can put it straight in
    ''' front of procedure names.
    ''' </summary>
    Shared strSchema As String = ""
    ''' <summary>
    ''' Starts at 1; the CompanyId setter also copies it to DBTransactInfo.SharedCompanyId.
    ''' </summary>
    Shared iCompanyId As Integer = 1

    ''' <summary>
    ''' Shared generator that the transactional Execute uses to produce keys before running its
    ''' commands.
    ''' </summary>
    Public Shared objDBKeyGenerator As OracleDBKeyGenerator = New OracleDBKeyGenerator

    ''' <summary>
    ''' CreateCommand puts this in front of every DBCmdParam name and of LangId, but not in front of
    ''' the RCT cursor outputs.
    ''' </summary>
    Shared strParamPrefix As String = ""

    Public Property ParamPrefix() As String Implements IDBOperation.ParamPrefix
        Get
            Return strParamPrefix
        End Get
        Set(ByVal Value As String)
            strParamPrefix = Value
            ' Keeps the key generator's prefix in step with the prefix used for command
            ' parameters.
            DBKeyGenerator.sPrefix = Value
        End Set
    End Property


    Public Property LangId() As Short Implements IDBOperation.LangId
        Get
            Return intLangId
        End Get
        Set(ByVal Value As Short)
            intLangId = Value
        End Set
    End Property

    Public Property CompanyId() As Short Implements IDBOperation.CompanyId
        Get
            ' Stored as Integer and narrowed back to Short here; since the setter only accepts a
            ' Short, the round trip keeps the value.
            Return CType(iCompanyId, Short)
        End Get
        Set(ByVal Value As Short)
            iCompanyId = Value
            DBTransactInfo.SharedCompanyId = iCompanyId
        End Set
    End Property

    Public Property Schema() As String Implements IDBOperation.Schema
        Get
            Return strSchema
        End Get
        Set(ByVal Value As String)
            ' Appends a dot only to a non-empty name, so "APP" becomes "APP." and CreateCommand
            ' calls "APP.MYPROC". An empty value, or Nothing (which the & "" test treats as
            ' empty), is stored as given, and the procedure name is then used bare.
            strSchema = IIf(Value & "" <> "", Value & ".", Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns a connection that is already open; the caller owns it and must close it, which the
    ''' methods here do after use.
    ''' </summary>
    Protected Function GetConnection() As Data.OracleClient.OracleConnection
        Dim Connection As New Data.OracleClient.OracleConnection(strConnectionString)
        Connection.Open()
        Return Connection
    End Function

    ''' <summary>
    ''' With bOutPut False, which the non-query Execute methods pass, no cursor parameters are
    ''' added.
    ''' </summary>
    Protected Function CreateCommand(ByRef DBCommand As DBCommand, Optional ByVal bOutPut As Boolean = True) As Data.OracleClient.OracleCommand
        Dim Command As New Data.OracleClient.OracleCommand
        Dim DBCommandParams As DBCmdParam()
        DBCommandParams = DBCommand.GetParam

        Try
            ' A command with no parameters (GetParam returning Nothing) still gets the language
            ' and cursor parameters below.
            If Not DBCommandParams Is Nothing Then

                Dim DBCommandParam As DBCmdParam
                For Each DBCommandParam In DBCommandParams
                    Dim Param As New Data.OracleClient.OracleParameter
                    Param.ParameterName = strParamPrefix & DBCommandParam.ParamName
                    ' A Nothing value is sent as DBNull, so Oracle receives SQL NULL.
                    If Not DBCommandParam.Value Is Nothing Then
                        Param.Value = DBCommandParam.Value
                    Else
                        Param.Value = DBNull.Value
                    End If

                    ' Binary data is bound as an Oracle BLOB; every other type goes through
                    ' ConvertDataType, which returns the DbType unchanged.
                    If DBCommandParam.DataType = DbType.Binary Then
                        Param.OracleType = Data.OracleClient.OracleType.Blob
                    Else
                        Param.DbType = ConvertDataType(DBCommandParam.DataType)
                    End If


                    Command.Parameters.Add(Param)
                Next
            End If
            ' Added for Sending language code to SP for Audit table multilingual 
            If DBCommand.AddLanguageInSP = True Then
                Dim ParamLang As New Data.OracleClient.OracleParameter
                ParamLang.ParameterName = strParamPrefix & "LangId"
                ParamLang.Value = intLangId
                ParamLang.DbType = DbType.Int16
                Command.Parameters.Add(ParamLang)
            End If
            ' added condition for no result SP only
            If bOutPut Then
                Dim ParamPrm As String = "RCT"
                Dim iCounter As Integer

                ' OutputTableCount 1 adds one cursor named RCT, and 3 adds RCT_1, RCT_2 and RCT_3
                ' in that order; 0 or a negative count adds none. These names carry no prefix, so
                ' the procedure's OUT cursor arguments must match them exactly.
                Select Case DBCommand.OutputTableCount

                    Case 1
                        ParamPrm = "RCT"
                        Dim prm As New Data.OracleClient.OracleParameter(ParamPrm, Data.OracleClient.OracleType.Cursor)
                        prm.Direction = ParameterDirection.Output
                        prm.IsNullable = True
                        Command.Parameters.Add(prm)

                    Case Is > 1

                        For iCounter = 1 To DBCommand.OutputTableCount
                            ParamPrm = "RCT_" & iCounter
                            Dim prm As New Data.OracleClient.OracleParameter(ParamPrm, Data.OracleClient.OracleType.Cursor)
                            prm.Direction = ParameterDirection.Output
                            prm.IsNullable = True
                            Command.Parameters.Add(prm)
                        Next

                End Select
            End If
            ' The schema already ends in a dot, so for example "APP." & "GETORDERS" gives
            ' "APP.GETORDERS".
            Command.CommandText = strSchema & DBCommand.SPName
            Command.CommandTimeout = DBCommand.TimeOut
            Return Command
        Catch ex As Exception
            ' Any failure while building the command becomes DBException 2000 with the original
            ' message.
            Throw New DBException(2000, ex.Message)
        End Try
    End Function

    'Executes multiple sql queries
    Public Overridable Function Execute(ByVal DBCommand As String) As String Implements IDBOperation.Execute
        ' The text runs inside its own transaction, so all of it commits or rolls back as one
        ' unit.
        Dim Connection As Data.OracleClient.OracleConnection = GetConnection()
        Dim Transaction As Data.OracleClient.OracleTransaction
        Transaction = Connection.BeginTransaction
        Dim oCommand As New Data.OracleClient.OracleCommand
        Try
            oCommand.CommandType = CommandType.Text
            oCommand.Transaction = Transaction
            oCommand.Connection = Connection
            oCommand.CommandText = DBCommand
            oCommand.ExecuteNonQuery()

            If Not (Transaction Is Nothing) Then
                ' Commits only while the transaction still holds its connection.
                If Not IsNothing(Transaction.Connection) Then Transaction.Commit()
                Transaction = Nothing
            End If
        Catch OraEx As Data.OracleClient.OracleException
            If Not (Transaction Is Nothing) Then
                If Not IsNothing(Transaction.Connection) Then Transaction.Rollback()
                Transaction = Nothing
            End If
            ' Only OracleException is caught here; any other exception propagates unchanged after
            ' the Finally closes the connection.
            Throw New DBException(OraEx.ErrorCode, OraEx.Message)
        Finally
            If Not oCommand.Connection Is Nothing Then
                oCommand.Connection.Close()
            End If
        End Try
    End Function

    'Executes single insert/update/delete/ stored procedure call with DBCommand Object.
    Public Overridable Function Execute(ByVal DBCommand As DBCommand) As String Implements IDBOperation.Execute
        Dim Connection As Data.OracleClient.OracleConnection = GetConnection()
        Dim Transaction As Data.OracleClient.OracleTransaction
        Transaction = Connection.BeginTransaction
        Dim oCommand As Data.OracleClient.OracleCommand

        Try
            ' No cursor outputs are added, because the procedure is run with ExecuteNonQuery.
            oCommand = CreateCommand(DBCommand, False)
            oCommand.CommandType = CommandType.StoredProcedure
            oCommand.Transaction = Transaction
            oCommand.Connection = Connection

            oCommand.ExecuteNonQuery()

            If Not (Transaction Is Nothing) Then
                If Not IsNothing(Transaction.Connection) Then Transaction.Commit()
                Transaction = Nothing
            End If
        Catch OraEx As Data.OracleClient.OracleException
            If Not IsNothing(Transaction) Then
                If Not IsNothing(Transaction.Connection) Then Transaction.Rollback()
            End If
            Transaction = Nothing
            ' The Oracle error code passes through; any other failure, including the DBException
            ' 2000 from CreateCommand, becomes a new DBException 2000.
            Throw New DBException(OraEx.ErrorCode, OraEx.Message)
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        Finally
            ' Runs on every path, including after a rollback.
            Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' For each generated key, finds every parameter whose value is a string equal to the key's
    ''' alias, ignoring case, and replaces that value with the generated key. For example, a
    ''' parameter holding "orderkey" and a key aliased "ORDERKEY" with value 5001 ends up holding
    ''' 5001. Null, date, array, numeric and Char values are left alone, so only placeholder strings
    ''' are touched.
    ''' </summary>
    Protected Function SetParameter(ByRef Command As Data.OracleClient.OracleCommand, ByVal DBKeyResult As DBKeyResult) As Data.OracleClient.OracleCommand
        Dim Param As New Data.OracleClient.OracleParameter
        Try

            Dim lstKeyValue As List(Of DbKeyValue) = DBKeyResult.KeyValue()
            Dim iCnt As Short
            ' Keys form the outer loop, so each key scans the whole parameter list in turn.
            For iCnt = 0 To lstKeyValue.Count - 1
                For Each Param In Command.Parameters()
                    If Not IsDBNull(Param.Value) Then
                        If Param.DbType = DbType.DateTime Then
                        ElseIf Param.DbType = DbType.Date Then
                        ElseIf IsArray(Param.Value) Then
                        ElseIf IsNumeric(Param.Value) Then
                            'just past the Numeric value as it is.
                        Else
                            If Param.Value.GetType.Equals(System.Type.GetType("System.Char")) Then
                                Continue For
                            End If
                            If TypeOf Param.Value Is String AndAlso CStr(Param.Value).ToUpper = lstKeyValue(iCnt).AliasName.ToUpper Then
                                Param.Value = lstKeyValue(iCnt).KeyValue
                            End If
                        End If
                    End If
                Next
            Next
            Return Command
        Catch ex As Exception
            ' Any failure becomes DBException 2001, and the original message is not kept.
            Throw New DBException(2001, 2001)
        End Try
    End Function

    ' this function is used to debug particular stored procedure. 
    Private Sub DisplayData(ByVal Command As Data.OracleClient.OracleCommand)
        ' Builds text such as "exec APP.PROC p1=10,p2=abc,". The Left call then trims the last
        ' character, which is the trailing comma, or the trailing space when there are no
        ' parameters.
        Dim desp As String = "exec " & Command.CommandText & " "
        Dim parm As Data.OracleClient.OracleParameter

        For Each parm In Command.Parameters
            desp = desp & (parm.ParameterName & "=" & parm.Value & ",")
        Next
        desp = Left(desp, Len(desp) - 1)
        ' Shows a modal message box, so execution stops until it is dismissed; it is called only
        ' when DBCommand.Debug is set.
        MessageBox.Show(desp)
    End Sub

    ''' <summary>
    ''' Generates keys, then runs every command with the keys filled in, all in one transaction.
    ''' Any failure rolls back the key generation as well. A DBException (an Oracle error, a key
    ''' generator check) reaches the caller with its own code, any other error as 2000, as on the
    ''' other databases.
    ''' </summary>
    Public Overridable Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult Implements IDBOperation.Execute
        Dim Transaction As Data.OracleClient.OracleTransaction
        Dim Command As New Data.OracleClient.OracleCommand
        Dim DBKeyResult As New DBKeyResult
        Try
            ' Because the connection is opened inside the outer Try, a failed connect also becomes
            ' DBException 2000.
            Dim Connection As Data.OracleClient.OracleConnection = GetConnection()
            Try
                Command.Connection = Connection

                Transaction = Connection.BeginTransaction
                Command.Transaction = Transaction

                ' Key generation runs on the same command, connection and transaction, so the
                ' generated keys roll back with the commands on any failure.
                DBKeyResult = objDBKeyGenerator.GenerateCode(Command, DBTransactInfo.GetKeyGenArray, DBTransactInfo.CompanyId)

                Dim DBCommand As DBCommand
                ' Each DBCommand is rebuilt without cursor outputs and has its alias placeholders
                ' replaced by generated keys. It then runs on the shared transaction, in array
                ' order.
                For Each DBCommand In DBTransactInfo.GetCommandArray
                    Command = CreateCommand(DBCommand, False)
                    Command = SetParameter(Command, DBKeyResult)
                    Command.Connection = Connection
                    Command.Transaction = Transaction
                    Command.CommandType = CommandType.StoredProcedure
                    If DBCommand.Debug Then
                        DisplayData(Command)
                    End If
                    Command.ExecuteNonQuery()
                    Command.Parameters.Clear()
                Next DBCommand

                ' Success is set only after the commit.
                If Not Transaction Is Nothing Then
                    If Not IsNothing(Transaction.Connection) Then Transaction.Commit()
                    Transaction = Nothing
                    DBKeyResult.Result = DBKeyResult.ExecuteResult.Success
                Else
                    DBKeyResult.Result = DBKeyResult.ExecuteResult.Failure
                End If
                Return DBKeyResult
            Catch OraEx As Data.OracleClient.OracleException
                If Not IsNothing(Transaction) Then
                    If Not IsNothing(Transaction.Connection) Then Transaction.Rollback()
                End If
                Transaction = Nothing
                Throw New DBException(OraEx.ErrorCode, OraEx.Message)
            Finally
                ' Command now refers to the last command built, which uses the same connection, so
                ' this closes it.
                If Not Command.Connection Is Nothing Then
                    Command.Connection.Close()
                End If
            End Try
        Catch ex As Exception
            ' Reached for non-Oracle errors and for rethrows from the inner block. Transaction is
            ' Nothing if the inner block already rolled back or if connecting failed.
            If Not IsNothing(Transaction) Then

                If Not IsNothing(Transaction.Connection) Then Transaction.Rollback()
                Transaction = Nothing
            End If
            ' A DBException, whether from Oracle errors, CreateCommand, SetParameter or the key
            ' generator, keeps its own code; anything else is wrapped as 2000.
            If TypeOf ex Is DBException Then Throw
            Throw New DBException(2000, ex.Message)
        Finally
            ' If the connection never opened, Command.Connection is Nothing and nothing is closed;
            ' otherwise the connection may be closed a second time, which OracleConnection allows.
            If Not Command.Connection Is Nothing Then
                Command.Connection.Close()
            End If
        End Try
    End Function


    Public Function GetDS(ByVal DBCommand As DBCommand) As Data.DataSet Implements IDBOperation.GetDS
        Dim DS As New Data.DataSet
        Dim Command As New Data.OracleClient.OracleCommand
        Dim sqlDa As Data.OracleClient.OracleDataAdapter
        Try
            ' Built with cursor outputs, so the procedure's ref cursors come back as result sets.
            Command = CreateCommand(DBCommand)
            If DBCommand.Debug Then
                DisplayData(Command)
            End If
            Command.Connection = GetConnection()
            Command.CommandType = CommandType.StoredProcedure

            sqlDa = New Data.OracleClient.OracleDataAdapter(Command)
            ' The first result set becomes table "Table"; with several RCT_n cursors the adapter
            ' names the others Table1, Table2 and so on.
            sqlDa.Fill(DS, "Table")
            Return DS
        Catch ex As Exception
            ' A DBException from CreateCommand is wrapped again here; it keeps its message but
            ' reports code 2000.
            Throw New DBException(2000, ex.Message)
        Finally
            ' If CreateCommand failed, Command is still the unattached command created above, so
            ' no connection is closed.
            If Not Command.Connection Is Nothing Then
                Command.Connection.Close()
            End If
            sqlDa = Nothing
        End Try

    End Function

    'Returns DataTable Object.
    Public Function GetDT(ByVal DBCommand As DBCommand) As Data.DataTable Implements IDBOperation.GetDT
        Try
            Dim dt As New Data.DataTable
            Dim ds As Data.DataSet = GetDS(DBCommand)
            ' Keeps only the first result set; a DataSet with no tables makes this throw, and the
            ' throw becomes DBException 2000.
            dt = ds.Tables(0)
            ds = Nothing
            Return dt
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        End Try
    End Function

    'Returns the first value of the first row
    Public Function GetSingleLong(ByVal DBCommand As DBCommand) As Long Implements IDBOperation.GetSingleLong
        ' No rows or a null first value gives 0.
        Dim dt As DataTable = GetDT(DBCommand)
        Dim strValue As Long = 0
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
                ' The value is turned into text and then converted to Long, so a NUMBER 42 gives
                ' 42 and 12.7 rounds to 13. Text that is not numeric throws InvalidCastException
                ' to the caller.
                strValue = dt.Rows(0)(0) & ""
            End If
        End If
        Return strValue
    End Function

    'Returns the first value of the first row
    Public Function GetSingleString(ByVal DBCommand As DBCommand) As String Implements IDBOperation.GetSingleString
        Dim dt As DataTable = GetDT(DBCommand)
        Dim strValue As String = ""
        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then
                ' Concatenating with "" turns a null first value into an empty string instead of
                ' failing.
                strValue = dt.Rows(0)(0) & ""
            End If
        End If
        Return strValue & ""
    End Function

    Public Property ConnectionString() As String Implements IDBOperation.ConnectionString
        Get
            Return strConnectionString
        End Get
        Set(ByVal Value As String)
            strConnectionString = Value
        End Set
    End Property

    Public Function ConvertDataType(ByVal Data As System.Data.DbType) As System.Data.DbType Implements IDBOperation.ConvertDataType
        ' Oracle needs no mapping here, so every DbType is returned as it came in.
        Return Data

    End Function

    'function to generate the main report data
    Public Function GetMainReportDS(ByVal DBCommand As DBCommand) As InitialReportData Implements IDBOperation.GetMainReportDS
        ' Only the DataSet is filled; the cache flag and cache id keep their defaults.
        Dim lobjIntialData As New InitialReportData

        lobjIntialData.ReportDS = GetDS(DBCommand)
        Return lobjIntialData

    End Function

    'function to get the report data from database, which are cached on application server cache.
    Public Function GetReportDSFromCache(ByVal CacheId As System.Guid) As Data.DataSet Implements IDBOperation.GetReportDSFromCache

    End Function

    ''' <summary>
    ''' Reads the first result set row by row into string rows, instead of filling a DataSet.
    ''' </summary>
    Public Function GetSearchData(ByVal DBCommand As DBCommand, ByVal SchemaRequires As Boolean) As SearchData Implements IDBOperation.GetSearchData
        Dim Command As New Data.OracleClient.OracleCommand
        Dim drData As Data.OracleClient.OracleDataReader
        Dim lobjSearch As New SearchData
        Try
            Using Connection As Data.OracleClient.OracleConnection = GetConnection()
                Command = CreateCommand(DBCommand)
                Command.Connection = Connection
                Command.CommandType = CommandType.StoredProcedure
                If DBCommand.Debug Then
                    DisplayData(Command)
                End If
                drData = Command.ExecuteReader

                If drData.HasRows Then
                    ' Column names and .NET type names are collected only when SchemaRequires is
                    ' set, and only if there is at least one row.
                    If SchemaRequires Then
                        Dim Counter As Integer
                        For Counter = 0 To drData.FieldCount - 1
                            lobjSearch.SearchColumns.Add(New DBColumn(drData.GetName(Counter), drData.GetFieldType(Counter).ToString))
                        Next
                    End If
                    Do While drData.Read
                        'content of DataReader
                        Dim RowData As New DBRow(drData.FieldCount)
                        Dim Counter As Integer
                        For Counter = 0 To drData.FieldCount - 1
                            ' Nulls become Nothing, and dates become the Long from
                            ' DateTime.ToBinary, stored as its digit string. Decimals use the
                            ' invariant culture, so 1234.5 stays "1234.5" whatever the server's
                            ' locale; everything else uses ToString.
                            If drData(Counter).Equals(DBNull.Value) Then
                                RowData(Counter) = Nothing
                            Else
                                If drData.GetFieldType(Counter).ToString = "System.DateTime" Then
                                    RowData(Counter) = drData(Counter).ToBinary
                                ElseIf drData.GetFieldType(Counter).ToString = "System.Decimal" Then
                                    RowData(Counter) = drData.GetDecimal(Counter).ToString(System.Globalization.NumberFormatInfo.InvariantInfo)
                                Else
                                    RowData(Counter) = drData(Counter).ToString
                                End If
                            End If
                        Next
                        lobjSearch.SearchOutput.Add(RowData)
                    Loop
                End If
            End Using
            Return lobjSearch

        Catch ex As Exception
            ' Any failure, including a failed connect, yields Nothing rather than an exception.
            ' The reader is closed here if it was opened, and the Using has already disposed the
            ' connection.
            If Not drData Is Nothing AndAlso Not drData.IsClosed Then
                drData.Close()
            End If
            Return Nothing
        End Try
    End Function
    Public Function OMSConnectionHelper(ByVal OMSConnhelper As OMSServiceHelper.OMSConnectionHelper) As Object Implements IDBOperation.OMSConnectionHelper
        ' Stores the helper in the shared field, so it applies to all instances.
        OMSContionHelper = OMSConnhelper
    End Function
    Public Property ConnectionStringFailover() As String Implements IDBOperation.ConnectionStringFailover
        Get

        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class
