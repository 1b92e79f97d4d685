' Runs stored procedures and raw SQL against SQL Server through ADO.NET for the IDBOperation
' interface, opening a new connection for each call and closing it before returning. CreateCommand
' turns a DBCommand into a stored-procedure SqlCommand, adding the parameter prefix and schema
' held in shared fields, and the Execute, GetDS, scalar and search methods all build on it. The
' DBTransactInfo overload first runs key generation and then every command in one transaction.
' SetParameter swaps alias placeholders for the generated keys before each command runs. Schema,
' prefix, language and company settings live in Shared fields, so setting them through one
' instance changes them for all instances.
Option Explicit On

Imports System.Data.SqlClient
Imports DBTransactionFrameWork.KeyGenerate
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class SQLServer
    Implements IDBOperation
    ''' <summary>
    ''' Held per instance, unlike the other settings, and read by GetConnection each time a
    ''' connection is opened.
    ''' </summary>
    Private strConnectionString As String
    ''' <summary>
    ''' Shared key generator whose GenerateCode runs on the caller's command, so generated keys
    ''' belong to the same transaction as the commands that use them.
    ''' </summary>
    Public Shared objDBKeyGenerator As New SQLServerDBKeyGenerator
    ''' <summary>
    ''' Stored already ending in a dot, or empty, so CreateCommand can prepend it to the stored
    ''' procedure name without checking.
    ''' </summary>
    Private Shared strSchema As String = ""
    ''' <summary>
    ''' Defaults to 1 until CompanyId is set.
    ''' </summary>
    Private Shared iCompanyId As Integer = 1
    Private Shared intLangId As Short
    ''' <summary>
    ''' Prepended to every parameter name that CreateCommand builds, including the optional LangId
    ''' parameter.
    ''' </summary>
    Private Shared strParamPrefix As String = ""
    Public Shared OMSContionHelper As OMSServiceHelper.OMSConnectionHelper

    ''' <summary>
    ''' GetConnection opens the connection before returning it. If the server cannot be reached,
    ''' Open throws, so the failure arrives as an exception rather than as False.
    ''' </summary>
    Public ReadOnly Property TestConnection() As Boolean Implements IDBOperation.TestConnection
        Get
            Dim Connection As SqlConnection
            Connection = GetConnection()
            Dim bOpen As Boolean = (Connection.State = ConnectionState.Open)
            Connection.Close()
            Return bOpen
        End Get
    End Property
    ''' <summary>
    ''' The setter also copies the prefix to the key generator's sPrefix, so key-generation
    ''' parameters get the same prefix as command parameters.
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
    Public Property LangId() As Short Implements IDBOperation.LangId

        Get
            Return intLangId

        End Get
        Set(ByVal Value As Short)
            intLangId = Value

        End Set

    End Property

    ''' <summary>
    ''' The setter also copies the value to DBTransactInfo.SharedCompanyId.
    ''' </summary>
    Public Property CompanyId() As Short Implements IDBOperation.CompanyId
        Get
            Return iCompanyId
        End Get
        Set(ByVal Value As Short)
            iCompanyId = Value
            DBTransactInfo.SharedCompanyId = Value
        End Set
    End Property
    ''' <summary>
    ''' Example: "dbo" is stored as "dbo.", giving command text "dbo.MySP". An empty or Nothing
    ''' value is stored unchanged, so the bare procedure name is used.
    ''' </summary>
    Public Property Schema() As String Implements IDBOperation.Schema
        Get
            Return strSchema
        End Get
        Set(ByVal Value As String)
            'If the schma value is valid then concatenating the value with dot(.)
            'bcz schemaname.storedprocedure will be the format of the spname to execute
            strSchema = IIf(Value & "" <> "", Value & ".", Value)
        End Set
    End Property

    ''' <summary>
    ''' Each call opens a separate connection. The caller owns it and must close it, which every
    ''' method here does in a Finally or Using block.
    ''' </summary>
    Protected Function GetConnection() As SqlConnection

        ' Returns unique SqlConnection object
        Dim SqlConnect As New SqlConnection(strConnectionString)
        SqlConnect.Open()
        Return SqlConnect

    End Function
    Protected Function CreateCommand(ByRef DBCommand As DBCommand, Optional ByVal bOutPut As Boolean = True) As SqlCommand
        Dim cmd As New SqlCommand
        Dim SQLParam As SqlParameter
        Dim DBParam As DBCmdParam
        Dim aDBParams As DBCmdParam()
        Dim Param As SqlParameter

        aDBParams = DBCommand.GetParam

        'Create command parameters
        Try

            If Not aDBParams Is Nothing Then
                For Each DBParam In aDBParams
                    SQLParam = New SqlParameter
                    SQLParam.ParameterName = strParamPrefix & DBParam.ParamName
                    SQLParam.Value = DBParam.Value
                    SQLParam.DbType = ConvertDataType(DBParam.DataType)
                    cmd.Parameters.Add(SQLParam)

                Next
            End If
            If DBCommand.AddLanguageInSP Then
                Param = New SqlParameter
                Param.ParameterName = strParamPrefix & "LangId"
                Param.Value = intLangId
                Param.DbType = DbType.Int16
                cmd.Parameters.Add(Param)
            End If
            cmd.CommandText = strSchema & DBCommand.SPName
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandTimeout = DBCommand.TimeOut()
            Return cmd

        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Runs raw command text in a transaction of its own. Only SqlException is caught, rolled back
    ''' and rethrown as a DBException carrying the SQL error number. Other exceptions pass through
    ''' unchanged after the Finally closes the connection.
    ''' </summary>
    Public Overridable Function Execute(ByVal DBCommand As String) As String Implements IDBOperation.Execute
        Dim cnConnection As SqlConnection
        Dim cmCommand As SqlCommand
        Dim tx As SqlTransaction

        cnConnection = GetConnection()
        tx = cnConnection.BeginTransaction
        cmCommand = New SqlCommand

        Try
            With cmCommand
                .CommandType = CommandType.Text
                .Transaction = tx
                .Connection = cnConnection
                .CommandText = DBCommand
                .ExecuteNonQuery()
            End With
            ' After a commit or rollback the transaction's Connection is Nothing, so this check
            ' keeps an already completed transaction from being committed again.
            If Not tx Is Nothing Then
                If Not IsNothing(tx.Connection) Then
                    tx.Commit()
                End If
                tx = Nothing
            End If

        Catch SqlExc As SqlException
            If Not tx Is Nothing Then
                If Not IsNothing(tx.Connection) Then
                    tx.Rollback()
                End If
                tx = Nothing
            End If
            Throw New DBException(SqlExc.Number, SqlExc.Message)
        Finally
            If Not cmCommand.Connection Is Nothing Then
                cmCommand.Connection.Close()
            End If

        End Try
    End Function

    ' Run command, no data returned
    Public Overridable Function Execute(ByVal DBCommand As DBCommand) As String Implements IDBOperation.Execute

        ' Stores reference to transaction
        Dim cnConnection As SqlConnection
        Dim cmCommand As SqlCommand
        Dim tx As SqlTransaction

        ' Obtain connection object
        cnConnection = GetConnection()

        ' Begin transaction
        tx = cnConnection.BeginTransaction

        ' An exception from CreateCommand is a DBException, not a SqlException, so it skips the
        ' rollback here. Closing the connection in Finally still ends the uncommitted transaction.
        Try

            'Build command
            cmCommand = CreateCommand(DBCommand)
            cmCommand.Transaction = tx
            cmCommand.Connection = cnConnection
            cmCommand.ExecuteNonQuery()
            If Not tx Is Nothing Then
                If Not IsNothing(tx.Connection) Then
                    tx.Commit()
                End If
                tx = Nothing
            End If

        Catch SqlExc As SqlException
            If Not IsNothing(tx) Then
                If Not IsNothing(tx.Connection) Then
                    tx.Rollback()
                End If
                tx = Nothing
            End If
            Throw New DBException(SqlExc.Number, SqlExc.Message)
        Finally

            ' Close connection
            cnConnection.Close()

        End Try
    End Function
    ''' <summary>
    ''' For each generated key, scans every parameter and replaces a string value equal to the key's
    ''' alias, ignoring case, with the key value. Example: alias "OrderNo" and a parameter whose
    ''' value is "orderno" receive the generated key. DBNull, DateTime or Decimal parameters, arrays
    ''' and strings that look numeric are never replaced. An empty key list leaves the command
    ''' unchanged. Any failure becomes DBException 2001.
    ''' </summary>
    Protected Function SetParameter(ByRef Command As SqlCommand, ByVal DBKeyResult As DBKeyResult) As SqlClient.SqlCommand
        Dim SQLParam As New SqlParameter
        Dim DbKeyArry As List(Of DbKeyValue)
        Dim Iterate As Short
        Try
            DbKeyArry = DBKeyResult.KeyValue
            For Iterate = CShort(0) To CShort(DbKeyArry.Count - 1)
                For Each SQLParam In Command.Parameters
                    If Not IsDBNull(SQLParam.Value) AndAlso (SQLParam.SqlDbType <> SqlDbType.DateTime _
                                                    And SQLParam.SqlDbType <> SqlDbType.Decimal) _
                                                    AndAlso Not IsArray(SQLParam.Value) _
                                                    AndAlso Not IsNumeric(SQLParam.Value) _
                                                    AndAlso TypeOf SQLParam.Value Is String _
                                                    AndAlso CStr(SQLParam.Value).ToUpper = DbKeyArry.Item(Iterate).AliasName.ToUpper Then
                        SQLParam.Value = DbKeyArry.Item(Iterate).KeyValue
                    End If
                Next
            Next

            Return Command
        Catch ex As Exception
            Throw New DBException(2001, CStr(2001))
        End Try
    End Function
    Private Sub DisplayData(ByVal Command As SqlCommand)
        Dim SqlString As String = "exec " & Command.CommandText & " "

        Dim SqlParam As SqlParameter
        For Each SqlParam In Command.Parameters
            SqlString += IIf(SqlParam.ParameterName.StartsWith("@"), "", "@") & SqlParam.ParameterName & "="
            Select Case SqlParam.DbType
                Case DbType.DateTime, DbType.Date
                    If IsDate(SqlParam.Value) Then
                        SqlString += "'" & Format(SqlParam.Value, "yyyy/MM/dd") & "'"
                    End If
                Case DbType.Int16, DbType.Int32, DbType.Int64, DbType.Single, DbType.Double, DbType.VarNumeric
                    SqlString &= SqlParam.Value
                Case Else
                    SqlString &= "'" & SqlParam.Value & "'"
            End Select
            SqlString += ","
        Next
        ' Drops the trailing comma, or the trailing space when there are no parameters.
        SqlString = Left(SqlString, Len(SqlString) - 1)
        System.Windows.Forms.MessageBox.Show(SqlString)
    End Sub

    ''' <summary>
    ''' Runs key generation and then each command in order, all on one connection and inside one
    ''' transaction, so a failure in any step rolls back the generated keys as well. The returned
    ''' DBKeyResult carries the generated keys and Success after commit. A DBException, including
    ''' one made from a SqlException by the inner handler, is rethrown unchanged. Any other
    ''' exception is rolled back and wrapped as DBException 2000.
    ''' </summary>
    Public Overridable Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult Implements IDBOperation.Execute
        Dim cmCommand As New SqlCommand
        Dim dbCommand As DBCommand
        Dim tx As SqlTransaction = Nothing
        Dim KeyResult As New DBKeyResult

        Try
            ' Obtain connection object
            Dim cnConnection As SqlConnection = GetConnection()
            Try
                cmCommand.Connection = cnConnection
                ' Begin transaction
                tx = cnConnection.BeginTransaction()
                cmCommand.Transaction = tx
                ' Runs on the initial command object, which is already attached to the connection
                ' and transaction. cmCommand is replaced inside the loop.
                KeyResult = objDBKeyGenerator.GenerateCode(cmCommand, DBTransactInfo.GetKeyGenArray, DBTransactInfo.CompanyId)
                For Each dbCommand In DBTransactInfo.GetCommandArray()
                    'Build command
                    cmCommand = CreateCommand(dbCommand)
                    ' Placeholders must be replaced before execution. Otherwise the stored
                    ' procedure receives the alias text instead of the generated key.
                    cmCommand = SetParameter(cmCommand, KeyResult)
                    cmCommand.Connection = cnConnection
                    cmCommand.Transaction = tx
                    cmCommand.CommandType = CommandType.StoredProcedure
                    If dbCommand.Debug Then
                        DisplayData(cmCommand)
                    End If
                    cmCommand.ExecuteNonQuery()
                    ' Clearing releases the parameters from this command after execution, before
                    ' the next command is built.
                    cmCommand.Parameters.Clear()
                Next
                If Not tx Is Nothing Then
                    If Not IsNothing(tx.Connection) Then
                        tx.Commit()
                    End If
                    tx = Nothing
                    KeyResult.Result = DBKeyResult.ExecuteResult.Success
                Else
                    ' Reached only when no transaction object exists, so nothing was committed.
                    KeyResult.Result = DBKeyResult.ExecuteResult.Failure
                End If
                Return KeyResult
            Catch SqlExc As SqlException
                If Not IsNothing(tx) Then
                    If Not IsNothing(tx.Connection) Then
                        tx.Rollback()
                    End If
                    tx = Nothing
                End If
                ' The outer handler rethrows this DBException as it is, with the SQL error number.
                Throw New DBException(SqlExc.Number, SqlExc.Message)
            Finally
                If Not cmCommand.Connection Is Nothing Then
                    cmCommand.Connection.Close()
                End If
            End Try
        Catch ex As Exception
            If Not IsNothing(tx) Then
                If Not IsNothing(tx.Connection) Then
                    tx.Rollback()
                End If
                tx = Nothing
            End If
            If TypeOf ex Is DBException Then Throw
            Throw New DBException(2000, ex.Message)
        Finally
            If Not cmCommand.Connection Is Nothing Then
                cmCommand.Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataSet from the stored procedure, naming the first table "Table". The command's
    ''' connection is opened here and closed in Finally. Any error, including a DBException from
    ''' CreateCommand, is rethrown as DBException 2000 with the original message, so the original
    ''' error number is lost.
    ''' </summary>
    Public Function GetDS(ByVal DBCommand As DBCommand) As DataSet Implements IDBOperation.GetDS

        ' Command object
        Dim cmCommand As New SqlCommand
        Dim dsRetDS As New DataSet
        Dim DataAdapter As SqlDataAdapter
        Try
            'Build command
            cmCommand = CreateCommand(DBCommand)
            If DBCommand.Debug Then DisplayData(cmCommand)
            cmCommand.Connection = GetConnection()
            cmCommand.CommandType = CommandType.StoredProcedure

            ' Fill DataSet
            DataAdapter = New SqlDataAdapter(cmCommand)
            DataAdapter.Fill(dsRetDS, "Table")

            Return dsRetDS
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        Finally
            If Not cmCommand.Connection Is Nothing Then
                cmCommand.Connection.Close()
            End If
            ' Clean up

            DataAdapter = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the first table from GetDS. If the procedure returns no result set, Tables(0) throws
    ''' and the error is wrapped as DBException 2000.
    ''' </summary>
    Public Function GetDT(ByVal DBCommand As DBCommand) As DataTable Implements IDBOperation.GetDT
        Dim DT As DataTable
        Dim DS As DataSet
        Try
            DT = New DataTable
            DS = GetDS(DBCommand)
            DT = DS.Tables(0)
            DS = Nothing
            Return DT
        Catch ex As Exception
            Throw New DBException(2000, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row. Both a database NULL and an empty result give 0,
    ''' because assigning Nothing to a Long yields 0. Failures from CreateCommand, GetConnection or
    ''' the conversion are not wrapped in DBException.
    ''' </summary>
    Public Function GetSingleLong(ByVal DBCommand As DBCommand) As Long Implements IDBOperation.GetSingleLong
        Dim cmCommand As New SqlCommand
        Dim retLong As Long = 0
        cmCommand = CreateCommand(DBCommand)
        If DBCommand.Debug Then DisplayData(cmCommand)
        cmCommand.Connection = GetConnection()
        Try
            cmCommand.CommandType = CommandType.StoredProcedure
            Dim Scalar As Object = cmCommand.ExecuteScalar()
            If Not IsDBNull(Scalar) Then
                retLong = Scalar
            End If
        Finally
            cmCommand.Connection.Close()
        End Try
        Return retLong
    End Function

    ''' <summary>
    ''' Concatenating with "" turns a missing result into an empty string instead of Nothing.
    ''' </summary>
    Public Function GetSingleString(ByVal DBCommand As DBCommand) As String Implements IDBOperation.GetSingleString
        Dim cmCommand As New SqlCommand
        Dim retString As String = ""
        cmCommand = CreateCommand(DBCommand)
        If DBCommand.Debug Then DisplayData(cmCommand)
        cmCommand.Connection = GetConnection()
        Try
            cmCommand.CommandType = CommandType.StoredProcedure
            retString = cmCommand.ExecuteScalar() & ""
        Finally
            cmCommand.Connection.Close()
        End Try

        Return retString & ""
    End Function


#Region "IDBOperation implementation"
    Public Property ConnectionString() As String Implements IDBOperation.ConnectionString
        Get
            Return strConnectionString
        End Get
        Set(ByVal Value As String)
            strConnectionString = Value
        End Set
    End Property
    Public Function ConvertDataType(ByVal Data As System.Data.DbType) As System.Data.DbType Implements IDBOperation.ConvertDataType
        Return Data
    End Function
    ''' <summary>
    ''' Wraps the DataSet from GetDS in an InitialReportData.
    ''' </summary>
    Public Function GetMainReportDS(ByVal DBCommand As DBCommand) As InitialReportData Implements IDBOperation.GetMainReportDS
        Dim InitialReportData As New InitialReportData
        InitialReportData.ReportDS = GetDS(DBCommand)
        Return InitialReportData
    End Function
    Public Function GetReportDSFromCache(ByVal CacheId As System.Guid) As System.Data.DataSet Implements DBTransactionFrameWork.IDBOperation.GetReportDSFromCache

    End Function
    ''' <summary>
    ''' Reads every row into strings: NULL becomes Nothing, DateTime becomes the text of its
    ''' ToBinary Int64 value, Decimal uses invariant formatting, and everything else uses ToString.
    ''' Column names and types are added only when SchemaRequires is True and the reader has rows,
    ''' so an empty result returns an empty SearchData with no columns. Any exception closes the
    ''' reader and returns Nothing instead of throwing.
    ''' </summary>
    Public Function GetSearchData(ByVal DBCommand As DBCommand, ByVal SchemaRequires As Boolean) As SearchData Implements IDBOperation.GetSearchData
        Dim cmCommand As New SqlCommand
        Dim SearchData As New SearchData
        Dim DBRow As DBRow
        Dim reader As SqlDataReader = Nothing
        Dim iCursor As Integer

        Try
            ' Using closes the connection on every path, including when an exception is thrown.
            Using cnConnection As SqlConnection = GetConnection()
                cmCommand.Connection = cnConnection

                cmCommand = CreateCommand(DBCommand)
                cmCommand.Connection = cnConnection

                If DBCommand.Debug Then DisplayData(cmCommand)
                reader = cmCommand.ExecuteReader()

                If reader.HasRows Then
                    If SchemaRequires = True Then
                        'check if the output is required with schema information
                        For iCursor = 0 To reader.FieldCount - 1
                            SearchData.SearchColumns.Add(New DBColumn(reader.GetName(iCursor), reader.GetFieldType(iCursor).ToString))
                        Next
                    End If

                    While reader.Read()
                        DBRow = New DBRow(reader.FieldCount)
                        For iCursor = 0 To reader.FieldCount - 1

                            If reader.Item(iCursor).Equals(DBNull.Value) Then
                                DBRow.Item(iCursor) = Nothing
                            ElseIf reader.GetFieldType(iCursor).ToString = "System.DateTime" Then

                                ' ToBinary keeps the DateTime's Kind as well as its ticks, and the
                                ' text can be turned back with DateTime.FromBinary after parsing
                                ' it as a Long.
                                DBRow.Item(iCursor) = CStr(reader.Item(iCursor).ToBinary)

                            ElseIf reader.GetFieldType(iCursor).ToString = "System.Decimal" Then
                                ' Invariant formatting keeps "." as the decimal separator whatever
                                ' the current culture is.
                                DBRow.Item(iCursor) = reader.GetDecimal(iCursor).ToString(System.Globalization.NumberFormatInfo.InvariantInfo)
                            Else
                                DBRow.Item(iCursor) = reader.Item(iCursor).ToString
                            End If
                        Next

                        SearchData.SearchOutput.Add(DBRow)

                    End While
                End If

            End Using

            Return SearchData

        Catch ex As Exception
            If Not reader Is Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Stores the helper in a shared field, so every instance sees the most recently passed helper.
    ''' </summary>
    Public Function OMSConnectionHelper(ByVal OMSConnhelper As OMSServiceHelper.OMSConnectionHelper) As Object Implements IDBOperation.OMSConnectionHelper
        OMSContionHelper = OMSConnhelper
    End Function
    Public Property ConnectionStringFailover() As String Implements IDBOperation.ConnectionStringFailover
        Get

        End Get
        Set(ByVal Value As String)
        End Set
    End Property
#End Region
End Class


''' <summary>
''' Calls the configured key-generation stored procedure once for each requested key, on a command
''' the caller supplies.
''' </summary>
Public Class SQLServerDBKeyGenerator
    Inherits DBKeyGenerator


    ''' <summary>
    ''' SPName, KeyName and UserCode must be set and the company id must be nonzero, or DBException
    ''' 106 to 109 is thrown before any database call. Each KeyGen entry sends three parameters: one
    ''' named by KeyName carrying the entry's key name, EUser, and CompanyID. The scalar result is
    ''' recorded under the entry's alias. An empty array gives an empty result.
    ''' </summary>
    Friend Function GenerateCode(ByRef objCommand As SqlClient.SqlCommand, ByVal KeyGenArray() As DBTransactionFrameWork.DBKeyGen, ByVal iCompanyId As Integer) As DBKeyResult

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


        Dim objParam As SqlClient.SqlParameter

        Dim objDBKeyResult As New DBKeyResult
        Dim Iterate As Short

        For Iterate = CInt(0) To CShort(KeyGenArray.GetUpperBound(0))
            objParam = New SqlClient.SqlParameter

            objParam.ParameterName = sPrefix & KeyName
            objParam.DbType = DbType.String
            objParam.Value = KeyGenArray(Iterate).KeyName
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objParam = New SqlClient.SqlParameter
            objParam.ParameterName = sPrefix & "EUser"
            objParam.DbType = DbType.String
            objParam.Value = UserCode
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objParam = New SqlClient.SqlParameter
            objParam.ParameterName = sPrefix & "CompanyID"
            objParam.DbType = DbType.Int64
            objParam.Value = iCompanyId
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            ' The command text is SPName without the schema prefix that CreateCommand adds to
            ' other procedures.
            objCommand.CommandText = SPName
            objCommand.CommandType = CommandType.StoredProcedure
            objDBKeyResult.AddKeyResult(CStr(objCommand.ExecuteScalar), KeyGenArray(Iterate).AliasName)
            ' Clearing lets the same command be reused for the next key and later by the caller.
            objCommand.Parameters.Clear()

        Next
        Return objDBKeyResult
    End Function

End Class
