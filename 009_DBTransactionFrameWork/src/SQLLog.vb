' Extends the SQL Server implementation so that each write also records what ran. After the
' commands execute, CreateLog binary-serializes the DBTransactInfo, DBCommand or SQL text and
' passes it to the SpInsertTestLog procedure. It does this on the same command and transaction, so
' the log row commits or rolls back with the work. The transactional path first generates keys and
' runs each command with the keys filled in; AddIntoLog then matches key aliases in the logged
' commands before logging. Errors surface as DBException 1000.
Imports System.Data.SqlClient

Public Class SQLLog
    Inherits SQLServer

    ' Creates DBCommand for Adding in Log Table.
    Private Function CreateLogCommand(ByVal DBCommand As DBCommand, ByVal DBKeyResult As DBKeyResult) As DBCommand
        Dim DBCommandParams As DBCmdParam() = DBCommand.GetParam
        Try
            Dim lstKeyValue As List(Of DbKeyValue) = DBKeyResult.KeyValue()
            If Not DBCommandParams Is Nothing Then
                Dim DBCommandParam As DBCmdParam

                For Each DBCommandParam In DBCommandParams
                    Dim intKey As Short
                    For intKey = 0 To lstKeyValue.Count - 1
                        If TypeOf DBCommandParam.Value Is String AndAlso DBCommandParam.Value.ToUpper = lstKeyValue(intKey).AliasName.ToUpper Then
                            DBCommandParam.Value = lstKeyValue(intKey).KeyValue
                        End If
                    Next

                Next
            End If
            Return DBCommand
        Catch ex As Exception
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

    'Modifies the Data in DBCommand for adding to Log Table.
    Private Sub AddCommandInLog(ByRef Command As IDbCommand, ByVal LogDBCommand As DBCommand, ByVal DBKeyResult As DBKeyResult)
        ' A single command has no generated keys, since Execute passes Nothing, so substitution is
        ' skipped.
        If Not DBKeyResult Is Nothing Then
            LogDBCommand = CreateLogCommand(LogDBCommand, DBKeyResult)
        End If
        CreateLog(Command, LogDBCommand, 2)
    End Sub

    'Adds the Command in Log Table.
    Private Sub AddIntoLog(ByRef Command As SqlCommand, ByVal LogDBTran As DBTransactInfo, ByVal DBKeyResult As DBKeyResult)
        If Not DBKeyResult Is Nothing Then
            Dim LogDBCommand As DBCommand
            ' Runs CreateLogCommand on each command of the transaction before the whole
            ' DBTransactInfo is serialized.
            For Each LogDBCommand In LogDBTran.GetCommandArray
                LogDBCommand = CreateLogCommand(LogDBCommand, DBKeyResult)
            Next LogDBCommand
        End If
        CreateLog(Command, LogDBTran, 1)
    End Sub


    ''This function is an overriding method of DBBaseClass.
    ''This Function executes Transaction and adds it's entry in Log Table.
    Public Overrides Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult
        Dim Transaction As SqlTransaction
        Dim Command As New SqlCommand
        Dim DBKeyResult As New DBKeyResult
        Try
            Dim Connection As SqlConnection = GetConnection()
            Try
                Command.Connection = Connection

                Transaction = Connection.BeginTransaction

                Command.Transaction = Transaction

                ' Keys are generated on the same transaction as the commands and the log entry.
                DBKeyResult = objDBKeyGenerator.GenerateCode(Command, DBTransactInfo.GetKeyGenArray, DBTransactInfo.CompanyId)

                Dim DBCommand As DBCommand
                For Each DBCommand In DBTransactInfo.GetCommandArray
                    Command = CreateCommand(DBCommand, True)
                    ' Guards SetParameter for the case where the generator returns Nothing.
                    If Not DBKeyResult Is Nothing Then
                        Command = SetParameter(Command, DBKeyResult)
                    End If
                    Command.Connection = Connection
                    Command.Transaction = Transaction
                    Command.CommandType = CommandType.StoredProcedure
                    Command.ExecuteNonQuery()
                    Command.Parameters.Clear()
                Next DBCommand

                'Inserts Log of Transaction in Log Table.
                AddIntoLog(Command, DBTransactInfo, DBKeyResult)
                ' The log is written before the commit, so a failure while writing it undoes the
                ' commands too.
                Transaction.Commit()

                DBKeyResult.Result = DBKeyResult.ExecuteResult.Success
                Return DBKeyResult
            Catch ex As Exception
                If Not Transaction Is Nothing Then Transaction.Rollback()
                Throw New DBException(1000, ex.Message)
            End Try
        Catch ex As Exception
            ' Connection failures, and the DBException thrown by the inner handler, are wrapped
            ' again with code 1000.
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

    ''This function is an overriding method of DBBaseClass.
    ''This stores the Stored Procedures details in Log Table.
    Private Sub CreateLog(ByRef Command As SqlCommand, ByVal DBCommand As Object, ByVal intType As Short)
        ' BinaryFormatter requires the logged object's type to be serializable; otherwise
        ' Serialize throws and the calling Execute rolls back.
        Dim Buffer() As Byte
        Dim CommandStream As New IO.MemoryStream
        Dim Formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter

        Formatter.Serialize(CommandStream, DBCommand)
        CommandStream.Seek(0, IO.SeekOrigin.Begin)

        ReDim Buffer(CInt(CommandStream.Length))

        ' Reuses the caller's command and transaction, replacing only its text.
        Command.CommandText = "SpInsertTestLog"

        Dim Param As New SqlParameter

        CommandStream.Read(Buffer, 0, CInt(CommandStream.Length))

        Param.DbType = DbType.Binary
        Param.ParameterName = "@Log"
        ' @Log receives the stream's underlying buffer, and @Length receives the stream's data
        ' length in bytes.
        Param.Value = CommandStream.GetBuffer
        Command.Parameters.Add(Param)

        Param = New SqlParameter
        Param.DbType = DbType.Int32
        Param.ParameterName = "@Length"
        Param.Value = CommandStream.Length
        Command.Parameters.Add(Param)

        Command.ExecuteNonQuery()
        Command.Parameters.Clear()
    End Sub

    ''This function is an overriding method of DBBaseClass.
    ''This function Executes the Multiple Queries and adds it's entry in Log Table.
    Public Overrides Function Execute(ByVal DBCommand As String) As String
        Dim Connection As SqlConnection = GetConnection()
        Dim Transaction As SqlTransaction
        Transaction = Connection.BeginTransaction
        Try
            Dim Command As New SqlCommand
            Command.CommandType = CommandType.Text
            Command.Transaction = Transaction
            Command.Connection = Connection
            Command.CommandText = DBCommand
            Command.ExecuteNonQuery()
            ' Switches to stored-procedure mode, so CreateLog's command text runs as a procedure
            ' call.
            Command.CommandType = CommandType.StoredProcedure
            CreateLog(Command, DBCommand, 3)
            Transaction.Commit()
        Catch ex As Exception
            Transaction.Rollback()
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

    ''This function is an overriding method of DBBaseClass.
    ''This function executes the Single StoredProcedure and adds it's entry in Log Table.
    Public Overrides Function Execute(ByVal DBCommand As DBCommand) As String
        Dim Connection As SqlConnection = GetConnection()
        Dim Transaction As SqlTransaction
        Transaction = Connection.BeginTransaction
        Try
            Dim Command As SqlCommand
            Command = CreateCommand(DBCommand, True)
            Command.Transaction = Transaction
            Command.Connection = Connection
            Command.CommandType = CommandType.StoredProcedure
            Command.ExecuteNonQuery()

            AddCommandInLog(Command, DBCommand, Nothing)
            Transaction.Commit()
        Catch ex As Exception
            Transaction.Rollback()
            Throw New DBException(1000, ex.Message)
        End Try
    End Function

End Class
