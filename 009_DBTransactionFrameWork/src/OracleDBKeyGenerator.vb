' Generates new keys on Oracle. For each requested DBKeyGen, it calls the configured key procedure
' with the key name, user code and company id, then reads the new value back from KeyTable and
' records it under the entry's alias. The caller supplies a command already tied to its
' transaction, so the procedure's updates and the read share that transaction. Parameters are
' cleared after each step, but CommandText and CommandType are left set to the query. SPName,
' KeyName, UserCode and sPrefix are reached through DBKeyGenerator.
Imports System
Imports DBTransactionFrameWork.Crypt
Imports System.Xml.XPath
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Data.OracleClient


Public Class OracleDBKeyGenerator
    Inherits DBKeyGenerator

    ''' <summary>
    ''' Rejects a blank SPName, KeyName or UserCode (codes 106 to 108) and a company id of 0 (code
    ''' 109). Comparing an Integer with Nothing in VB tests for zero.
    ''' </summary>
    Friend Function GenerateCode(ByRef objCommand As OracleCommand, ByVal KeyGenArray() As DBKeyGen, ByVal iCompanyId As Integer) As DBKeyResult
        If SPName.Trim = "" Then
            Throw New DBException(106, "Key generator SP name not initialized")
        End If
        If KeyName.Trim = "" Then
            Throw New DBException(107, "Key name not specified for key generator")
        End If

        If UserCode.Trim = "" Then
            Throw New DBException(108, "User name not initialized for key generator")
        End If
        If iCompanyId = Nothing Then
            Throw New DBException(109, "Company Id not initialized for key generator")
        End If

        Dim objParam As OracleParameter
        Dim iByCnt As Short
        Dim objKeyResult As New DBKeyResult
        Dim iKey As Long
        ' An empty KeyGenArray (upper bound -1) skips the loop and returns an empty result.
        For iByCnt = 0 To KeyGenArray.GetUpperBound(0)

            objParam = New OracleParameter
            ' The parameter name is sPrefix plus the configured KeyName, while the value is the
            ' entry's own KeyName. Example: with sPrefix "p_" and KeyName "KeyName", the procedure
            ' receives p_KeyName set to the requested key.
            objParam.ParameterName = sPrefix + KeyName
            objParam.DbType = DbType.String
            objParam.Value = KeyGenArray(iByCnt).KeyName
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objParam = New OracleParameter
            objParam.ParameterName = sPrefix + "EUser"
            objParam.DbType = DbType.String
            objParam.Value = UserCode
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objParam = New OracleParameter
            objParam.ParameterName = sPrefix + "CompanyID"
            objParam.DbType = DbType.Int64
            objParam.Value = iCompanyId
            objCommand.Parameters.Add(objParam)
            objParam = Nothing

            objCommand.CommandText = SPName
            objCommand.CommandType = CommandType.StoredProcedure
            ' The procedure's return value is discarded; the new key is read back by the query
            ' below.
            objCommand.ExecuteOracleScalar()
            objCommand.Parameters.Clear()
            objCommand.CommandType = CommandType.Text
            ' The query binds :KeyName and :CompanyId without sPrefix, so the parameters added
            ' next use those bare names.
            objCommand.CommandText = "Select NewKey From KeyTable Where KeyName = :KeyName And CompanyId = :CompanyId"
            objParam = New OracleParameter
            objParam.ParameterName = "KeyName"
            objParam.DbType = DbType.String
            objParam.Value = KeyGenArray(iByCnt).KeyName
            objCommand.Parameters.Add(objParam)
            objParam = New OracleParameter
            objParam.ParameterName = "CompanyId"
            objParam.DbType = DbType.Int64
            objParam.Value = iCompanyId
            objCommand.Parameters.Add(objParam)
            objParam = Nothing
            ' If no row matches, ExecuteScalar yields Nothing and CLng turns it into 0; a NULL
            ' NewKey comes back as DBNull and makes CLng throw.
            iKey = CLng(objCommand.ExecuteScalar())
            ' Each key is stored under its AliasName, which CreateLogCommand in the logging
            ' classes matches against parameter values.
            objKeyResult.AddKeyResult(iKey, KeyGenArray(iByCnt).AliasName)
            objCommand.Parameters.Clear()
        Next

        Return objKeyResult

    End Function

End Class
