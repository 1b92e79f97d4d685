' Adds audit logging to the MySQL and Oracle execution classes. Each Execute overload runs its
' work inside one transaction on the connection from GetConnection. Before committing, it
' serializes what was executed with BinaryFormatter and writes it through the SpInsertTestLog
' procedure on the same command and transaction. For a DBTransactInfo, keys are generated first by
' objDBKeyGenerator, filled into each command with SetParameter, and handed to the log helpers,
' which replace alias placeholders with the generated keys. A failure anywhere rolls back the data
' change and the log row together and is rethrown as DBException code 1000.
Imports DBTransactionFrameWork.DBEncryptDecrypt
Imports System
Imports DBTransactionFrameWork.Crypt
Imports System.IO
Imports System.Xml.XPath
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient
Imports System.Data.OracleClient
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' MySQL variant built on GetConnection, CreateCommand, SetParameter and objDBKeyGenerator, which
''' are reached through the MYSQL base.
''' </summary>
Public Class MYSQLLog
    Inherits MYSQL

    ''' <summary>
    ''' Replaces alias placeholders in a command's parameters with generated keys. A String value
    ''' that equals an AliasName of DBKeyResult, compared case-insensitively through ToUpper, takes
    ''' that entry's KeyValue. Example: a parameter holding "orderid" and a key entry with AliasName
    ''' "OrderId" and KeyValue 5012 ends up holding 5012. Non-string values are left alone, and a
    ''' command whose GetParam is Nothing comes back unchanged.
    ''' </summary>
    Private Function CreateLogCommand(ByVal DBCommand As DBCommand, ByVal DBKeyResult As DBKeyResult) As DBCommand
        Dim objCmdPrm() As DBCmdParam = DBCommand.GetParam
        Dim objKeyValue As List(Of DbKeyValue)
        Dim objParam As DBCmdParam
        Dim ksCount As Short

        Try
            objKeyValue = DBKeyResult.KeyValue
            ' When there are no parameters, the key list is never touched, so a Nothing KeyValue
            ' list causes no error here.
            If objCmdPrm Is Nothing = False Then
                For Each objParam In objCmdPrm
                    For ksCount = 0 To objKeyValue.Count - 1
                        ' The TypeOf test comes first so that AndAlso skips ToUpper for values
                        ' that are not strings.
                        If TypeOf objParam.Value Is String AndAlso objParam.Value.ToUpper = objKeyValue(ksCount).AliasName.ToUpper Then
                            objParam.Value = objKeyValue(ksCount).KeyValue
                        End If
                    Next
                Next
            End If
            Return DBCommand
        Catch ex As Exception
            ' Any failure, such as a Nothing KeyValue list when parameters exist, is rethrown as
            ' DBException 1000 with the original message.
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Logs a single command on the caller's command. Alias substitution runs only when a key
    ''' result is given; the single-command Execute passes Nothing, so the command is logged as it
    ''' was built.
    ''' </summary>
    Private Sub AddCommandInLog(ByRef Command As IDbCommand, ByVal LogDBCommand As DBCommand, ByVal DBKeyResult As DBKeyResult)
        If DBKeyResult Is Nothing = False Then
            LogDBCommand = CreateLogCommand(LogDBCommand, DBKeyResult)
        End If
        ' CreateLog reuses Command and overwrites its CommandText and parameters, so this must run
        ' after the command itself has executed.
        CreateLog(Command, LogDBCommand, 2)

    End Sub
    ''' <summary>
    ''' Logs a whole transaction. Each command first goes through CreateLogCommand, which edits the
    ''' parameter objects the transaction holds, and then the DBTransactInfo itself is serialized.
    ''' </summary>
    Private Sub AddIntoLog(ByRef Command As MySqlCommand, ByVal LogDBTran As DBTransactInfo, ByVal DBKeyResult As DBKeyResult)
        Dim DBCommand As DBCommand

        If DBKeyResult Is Nothing = False Then
            ' Assigning to the loop variable does not replace array elements; any effect comes
            ' from CreateLogCommand changing the parameter objects in place.
            For Each DBCommand In LogDBTran.GetCommandArray
                DBCommand = CreateLogCommand(DBCommand, DBKeyResult)
            Next
        End If
        CreateLog(Command, LogDBTran, 1)
    End Sub

    ''' <summary>
    ''' Generates keys, then builds and runs each DBCommand as a stored procedure with key
    ''' placeholders filled in. It writes the log row before Commit and returns the key result
    ''' marked Success.
    ''' </summary>
    Public Overloads Overrides Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult
        Dim Command As New MySqlCommand
        Dim objTransaction As MySqlTransaction
        Dim DbCmd As DBCommand
        Dim objKeyResult As New DBKeyResult
        Dim DBConnection As MySqlConnection

        Try
            DBConnection = GetConnection()
            Try
                Command.Connection = DBConnection
                objTransaction = DBConnection.BeginTransaction
                Command.Transaction = objTransaction

                ' Keys are generated before the loop so that SetParameter can substitute them.
                ' Generation uses the same command and transaction, so its writes fall under the
                ' same rollback.
                objKeyResult = objDBKeyGenerator.GenerateCode(Command, DBTransactInfo.GetKeyGenArray, DBTransactInfo.CompanyId)
                For Each DbCmd In DBTransactInfo.GetCommandArray
                    ' The command from CreateCommand is attached to the shared connection and
                    ' transaction below; without that it would run outside this transaction.
                    Command = CreateCommand(DbCmd, True)
                    If objKeyResult Is Nothing = False Then
                        Command = SetParameter(Command, objKeyResult)
                    End If
                    Command.Connection = DBConnection
                    Command.Transaction = objTransaction
                    Command.CommandType = CommandType.StoredProcedure
                    Command.ExecuteNonQuery()
                    ' Parameters are cleared so that AddIntoLog can reuse this command and add its
                    ' own @Log and @Length parameters.
                    Command.Parameters.Clear()
                Next
                ' Command is the last command executed, or the key-generation command if the array
                ' is empty. Logging before Commit means a logging failure rolls back the whole
                ' transaction.
                AddIntoLog(Command, DBTransactInfo, objKeyResult)

                objTransaction.Commit()
                objKeyResult.Result = DBKeyResult.ExecuteResult.Success
                Return objKeyResult
            Catch ex As Exception
                ' objTransaction is still Nothing if BeginTransaction itself threw.
                If objTransaction IsNot Nothing Then objTransaction.Rollback()
                Throw New DBException(1000, ex.Message)

            End Try

        Catch ex As Exception
            ' Catches GetConnection failures and also the inner DBException, wrapping it again as
            ' DBException 1000 with the same message.
            Throw New DBException(1000, ex.Message)
        End Try
    End Function


    Private Sub CreateLog(ByRef Command As MySqlCommand, ByVal DBCommand As Object, ByVal intType As Short)
        Dim ms As New MemoryStream()
        Dim bf As New BinaryFormatter
        Dim rByte() As Byte
        Dim Param As MySqlParameter


        bf.Serialize(ms, DBCommand)
        ms.Seek(0, SeekOrigin.Begin)
        ReDim rByte(ms.Length)
        Command.CommandText = "SpInsertTestLog"
        Param = New MySqlParameter
        ms.Read(rByte, 0, ms.Length)

        Param.DbType = DbType.Binary
        Param.ParameterName = "@Log"
        ' GetBuffer returns the stream's whole internal buffer, which can be longer than the
        ' serialized data; @Length carries the real byte count.
        Param.Value = ms.GetBuffer
        Command.Parameters.Add(Param)

        Param = New MySqlParameter
        Param.DbType = DbType.Int32
        Param.ParameterName = "@Length"
        Param.Value = ms.Length
        Command.Parameters.Add(Param)

        Command.ExecuteNonQuery()
        Command.Parameters.Clear()
    End Sub

    ''' <summary>
    ''' Runs raw SQL text in its own transaction, then logs the SQL string through the same command
    ''' and commits both together.
    ''' </summary>
    Public Overloads Overrides Function Execute(ByVal DBCommand As String) As String
        Dim DBCon As MySqlConnection
        Dim Command As MySqlCommand
        Dim objTrasaction As MySqlTransaction

        ' GetConnection and BeginTransaction sit outside the Try, so their exceptions propagate
        ' unwrapped and no rollback is attempted.
        DBCon = GetConnection()
        objTrasaction = DBCon.BeginTransaction()
        Try
            Command = New MySqlCommand
            Command.CommandType = CommandType.Text
            Command.Transaction = objTrasaction
            Command.Connection = DBCon
            Command.CommandText = DBCommand
            Command.ExecuteNonQuery()
            ' CreateLog replaces only CommandText and parameters, so the command type must switch
            ' here for SpInsertTestLog to run as a procedure.
            Command.CommandType = CommandType.StoredProcedure
            CreateLog(Command, DBCommand, 3)
            objTrasaction.Commit()
        Catch ex As Exception
            objTrasaction.Rollback()
            Throw New DBException(1000, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Executes one stored-procedure command in its own transaction and logs it, without key
    ''' substitution, before committing.
    ''' </summary>
    Public Overloads Overrides Function Execute(ByVal DBCommand As DBCommand) As String
        Dim DBCon As MySqlConnection
        Dim Command As MySqlCommand
        Dim objTrasaction As MySqlTransaction

        DBCon = GetConnection()
        objTrasaction = DBCon.BeginTransaction()
        Try
            Command = CreateCommand(DBCommand, True)
            Command.Transaction = objTrasaction
            Command.Connection = DBCon
            Command.CommandType = CommandType.StoredProcedure
            Command.ExecuteNonQuery()
            ' The command has no parameters cleared here; CreateLog adds @Log and @Length to
            ' whatever CreateCommand put on it.
            AddCommandInLog(Command, DBCommand, Nothing)
            objTrasaction.Commit()
        Catch ex As Exception
            objTrasaction.Rollback()
            Throw New DBException(1000, ex.Message)
        End Try
    End Function
End Class
''' <summary>
''' Oracle counterpart of MYSQLLog using OracleCommand, OracleTransaction and OracleParameter. Its
''' steps match the MySQL class one for one, so a change to one class usually needs mirroring in the
''' other.
''' </summary>
Public Class OracleLog
    Inherits Oracle

    Private Function CreateLogCommand(ByVal DBCommand As DBCommand, ByVal DBKeyResult As DBKeyResult) As DBCommand
        Dim objCmdPrm() As DBCmdParam = DBCommand.GetParam
        Dim objKeyValue As List(Of DbKeyValue)
        Dim objParam As DBCmdParam
        Dim ksCount As Short

        Try
            objKeyValue = DBKeyResult.KeyValue
            If objCmdPrm Is Nothing = False Then
                For Each objParam In objCmdPrm
                    For ksCount = 0 To objKeyValue.Count - 1
                        If TypeOf objParam.Value Is String AndAlso objParam.Value.ToUpper = objKeyValue(ksCount).AliasName.ToUpper Then
                            objParam.Value = objKeyValue(ksCount).KeyValue
                        End If
                    Next
                Next
            End If
            Return DBCommand
        Catch ex As Exception
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same as the MySQL version: substitution only when a key result is present, then CreateLog on
    ''' the caller's command.
    ''' </summary>
    Private Sub AddCommandInLog(ByRef Command As IDbCommand, ByVal LogDBCommand As DBCommand, ByVal DBKeyResult As DBKeyResult)
        If DBKeyResult Is Nothing = False Then
            LogDBCommand = CreateLogCommand(LogDBCommand, DBKeyResult)
        End If
        CreateLog(Command, LogDBCommand, 2)

    End Sub


    ''' <summary>
    ''' Runs alias substitution on every command of the transaction, then serializes the
    ''' DBTransactInfo into the log.
    ''' </summary>
    Private Sub AddIntoLog(ByRef Command As OracleCommand, ByVal LogDBTran As DBTransactInfo, ByVal DBKeyResult As DBKeyResult)

        Dim DBCommand As DBCommand

        If DBKeyResult Is Nothing = False Then
            For Each DBCommand In LogDBTran.GetCommandArray
                DBCommand = CreateLogCommand(DBCommand, DBKeyResult)
            Next
        End If
        CreateLog(Command, LogDBTran, 1)

    End Sub
    ''' <summary>
    ''' Same flow as the MySQL Execute: generate keys, run each procedure with keys filled in, log,
    ''' then commit.
    ''' </summary>
    Public Overloads Overrides Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult

        Dim Command As New OracleCommand
        Dim objTransaction As OracleTransaction
        Dim DbCmd As DBCommand
        Dim objKeyResult As New DBKeyResult
        Dim DBConnection As OracleConnection

        Try
            DBConnection = GetConnection()
            Try
                Command.Connection = DBConnection
                objTransaction = DBConnection.BeginTransaction
                Command.Transaction = objTransaction

                ' Key generation receives the Oracle command, so its procedure call and KeyTable
                ' read run inside this transaction.
                objKeyResult = objDBKeyGenerator.GenerateCode(Command, DBTransactInfo.GetKeyGenArray, DBTransactInfo.CompanyId)
                For Each DbCmd In DBTransactInfo.GetCommandArray
                    Command = CreateCommand(DbCmd, True)
                    If objKeyResult Is Nothing = False Then
                        Command = SetParameter(Command, objKeyResult)
                    End If
                    Command.Connection = DBConnection
                    Command.Transaction = objTransaction
                    Command.CommandType = CommandType.StoredProcedure
                    Command.ExecuteNonQuery()
                    Command.Parameters.Clear()
                Next
                AddIntoLog(Command, DBTransactInfo, objKeyResult)

                objTransaction.Commit()
                objKeyResult.Result = DBKeyResult.ExecuteResult.Success
                Return objKeyResult
            Catch ex As Exception
                ' The guard covers a BeginTransaction failure, when there is no transaction to
                ' roll back.
                If objTransaction IsNot Nothing Then objTransaction.Rollback()
                Throw New DBException(1000, ex.Message)

            End Try

        Catch ex As Exception
            Throw New DBException(1000, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Same BinaryFormatter serialization and SpInsertTestLog call as the MySQL version, built with
    ''' OracleParameter.
    ''' </summary>
    Private Sub CreateLog(ByRef Command As OracleCommand, ByVal DBCommand As Object, ByVal intType As Short)
        Dim ms As New MemoryStream()
        Dim bf As New BinaryFormatter
        Dim rByte() As Byte
        Dim Param As OracleParameter


        bf.Serialize(ms, DBCommand)
        ms.Seek(0, SeekOrigin.Begin)
        ReDim rByte(ms.Length)
        Command.CommandText = "SpInsertTestLog"
        Param = New OracleParameter
        ms.Read(rByte, 0, ms.Length)

        Param.DbType = DbType.Binary
        Param.ParameterName = "@Log"
        Param.Value = ms.GetBuffer
        Command.Parameters.Add(Param)

        Param = New OracleParameter
        Param.DbType = DbType.Int32
        Param.ParameterName = "@Length"
        Param.Value = ms.Length
        Command.Parameters.Add(Param)

        Command.ExecuteNonQuery()
        Command.Parameters.Clear()
    End Sub


    Public Overloads Overrides Function Execute(ByVal DBCommand As String) As String
        Dim DBCon As OracleConnection
        Dim Command As OracleCommand
        Dim objTrasaction As OracleTransaction

        ' As in the MySQL version, connection and transaction failures here escape the Try
        ' unwrapped.
        DBCon = GetConnection()
        objTrasaction = DBCon.BeginTransaction()
        Try
            Command = New OracleCommand
            Command.CommandType = CommandType.Text
            Command.Transaction = objTrasaction
            Command.Connection = DBCon
            Command.CommandText = DBCommand
            Command.ExecuteNonQuery()
            Command.CommandType = CommandType.StoredProcedure
            CreateLog(Command, DBCommand, 3)
            objTrasaction.Commit()
        Catch ex As Exception
            objTrasaction.Rollback()
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs one stored-procedure command and logs it in the same transaction before Commit.
    ''' </summary>
    Public Overloads Overrides Function Execute(ByVal DBCommand As DBCommand) As String
        Dim DBCon As OracleConnection
        Dim Command As OracleCommand
        Dim objTrasaction As OracleTransaction

        DBCon = GetConnection()
        objTrasaction = DBCon.BeginTransaction()
        Try
            Command = CreateCommand(DBCommand, True)
            Command.Transaction = objTrasaction
            Command.Connection = DBCon
            Command.CommandType = CommandType.StoredProcedure
            Command.ExecuteNonQuery()
            AddCommandInLog(Command, DBCommand, Nothing)
            objTrasaction.Commit()
        Catch ex As Exception
            objTrasaction.Rollback()
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

End Class
