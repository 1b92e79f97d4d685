' Wraps a single SqlConnection that serves the application's queries, statements and list
' bindings. GetDS is the base query path: GetDT takes its table named "Table", GetDataRow takes
' that table's first row, and the single-field and lookup helpers read column 0 of that row
' through Val or Trim. Several helpers swallow exceptions and return the type's default value.
' Adapter fills open a closed connection on their own, while ExecuteSQL, GetDR and DelNewCode need
' OpenConnection first. ReadXML fills shared settings variables such as gsUseService and the
' connection string, and deferred statements are collected as rows of the shared gObjDTQuerys
' table.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Data.OracleClient
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class gDBClass
    ''' <summary>
    ''' Every method uses this one connection. pObjDR and pObjDS are also reused across calls, so a
    ''' reader left open by GetDR or GetNewCode must be closed before another command runs on the
    ''' connection.
    ''' </summary>
    Dim pObjConnection As New SqlConnection, pObjDS As New DataSet, pObjDA As SqlDataAdapter, pObjDR As SqlDataReader

    Dim pObjODA As OracleDataAdapter, pObjODR As OracleDataReader
    Dim LWDS As New DataSet, pObjBulkCopy As SqlBulkCopy
    <DllImport("ODBCCP32.DLL", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
           Private Shared Function SQLConfigDataSource( _
           ByVal hwndParent As Integer, _
           ByVal ByValfRequest As Integer, _
           <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszDriver As String, _
           <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszAttributes As String, _
           <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszUid As String, _
           <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszPwd As String) _
           As Integer
    End Function

    Sub OpenConnection(ByVal strCon As String)
        'Open OMS.
        pObjConnection.ConnectionString = strCon
        ' Open throws on a bad string or an unreachable server, and nothing here catches it.
        pObjConnection.Open()

    End Sub

    Sub Close()
        pObjConnection.Close()
    End Sub

    Public Function GetDataRow(ByVal lsSQL As String) As DataRow
        Dim lDR As DataRow
        Dim lDT As New DataTable

        Try

            lDT = GetDT(lsSQL)
            ' An empty result still yields a row, because a blank row is added. Item(0) then gives
            ' DBNull instead of an index error, and GetSingleFieldInteger, for example, returns
            ' Val("") = 0.
            If lDT.Rows.Count = 0 Then
                Dim lrDR As DataRow = lDT.NewRow
                lDT.Rows.Add(lrDR)
            End If
            ' If the query failed, GetDT returns Nothing, the Rows access throws, and the function
            ' returns Nothing.
            lDR = lDT.Rows(0)
        Catch ex As Exception

        End Try
        Return lDR
    End Function

    Public Function GetDT(ByVal lsSQL As String) As DataTable
        Dim lDT As New DataTable

        Try
            ' On any error the function falls off the end and returns Nothing.
            lDT = GetDS(lsSQL).Tables("Table")
            Return lDT
        Catch ex As Exception

        End Try
    End Function

    Public Function GetDS(ByVal lsSQL As String) As DataSet
        Dim lDS As New DataSet


        Try
            ' When gsUseService is "Y", nothing is fetched and an empty DataSet is returned, which
            ' makes GetDT yield Nothing.
            If gsUseService = "Y" Then

            Else
                pObjDA = New SqlClient.SqlDataAdapter(lsSQL, pObjConnection)

                ' Fill opens a closed connection and closes it again afterwards, so this path
                ' works without OpenConnection.
                pObjDA.Fill(lDS, "Table")
                pObjDA.Dispose()
            End If
            Return lDS
        Catch ex As Exception
            ' Unlike the wrappers above, this method rethrows errors; GetDT and GetDataRow then
            ' swallow them.
            Throw ex
        End Try
    End Function

    Public Function GetDR(ByVal lsSQL As String) As SqlDataReader
        Dim pobjcom As New SqlCommand
        Try

            pobjcom.Connection = pObjConnection
            pobjcom.CommandText = lsSQL
            pObjDR = Nothing
            ' The reader is returned open and also kept in pObjDR, and the caller must close it.
            ' On failure a message box is shown and Nothing is returned.
            pObjDR = pobjcom.ExecuteReader

            Return pObjDR
        Catch ex As Exception
            With pObjDR
                If pObjDR IsNot Nothing AndAlso Not (.IsClosed) Then
                    .Close()
                End If
            End With
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Function

    Public Function GetSingleFieldInteger(ByVal lsSQL As String) As Integer

        Try

            ' Appending "" turns DBNull into an empty string, and Val reads the leading number. A
            ' missing or non-numeric value gives 0, and "42abc" gives 42.
            GetSingleFieldInteger = Val(GetDataRow(lsSQL).Item(0) & "")
        Catch ex As Exception

        End Try


    End Function

    Public Function GetSingleFieldLong(ByVal lsSQL As String) As Long

        Try

            GetSingleFieldLong = Val(GetDataRow(lsSQL).Item(0) & "")
        Catch ex As Exception

        End Try


    End Function


    Public Function GetSingleFieldString(ByVal lsSQL) As String

        Try

            ' The value is trimmed; on error the result is Nothing.
            GetSingleFieldString = Trim(GetDataRow(lsSQL).Item(0) & "")

        Catch ex As Exception

        End Try

    End Function

    Public Function GetPeriodId(ByVal FromDate As Date, ByVal ToDate As Date) As Integer
        Try
            ' Dates are embedded as yyyy/MM/dd literals, and the row whose StartDate to EndDate
            ' range covers both dates is used. With no match, GetDataRow's blank row makes Val
            ' return 0, and 0 or any negative id is reported as -1.
            GetPeriodId = Val(GetDataRow("Select PeriodId From AcFinYear " & _
                                " Where '" & Format(FromDate, "yyyy/MM/dd") & _
                                "' >= StartDate " & _
                                " And '" & Format(ToDate, "yyyy/MM/dd") & _
                                "' <= EndDate").Item(0) & "")
            If GetPeriodId <= 0 Then
                GetPeriodId = -1
            End If
        Catch ex As Exception

        End Try
    End Function

    Public Function GetExchangeRate(ByVal FnDate As Date, ByVal Location As String, Optional ByVal CurrencyName As String = "") As Double
        Try
            ' Takes the highest ROE for the currency and location whose FromDate to ToDate range
            ' includes FnDate. Single quotes are doubled so values stay inside the literals. With
            ' no matching row, Max returns NULL, which gives 0.
            GetExchangeRate = Val(GetDataRow("Select Max(ROE) ExchangeRate From ExchangeRate " & _
                                " Where Currency = '" & Replace(Trim(CurrencyName & ""), "'", "''") & _
                                "' And Location = '" & Replace(Trim(Location), "'", "''") & _
                                "' And '" & Format(FnDate, "yyyy/MM/dd") & _
                                "' Between FromDate And ToDate ").Item(0) & "")

        Catch ex As Exception

        End Try

    End Function

    Public Function ExecuteSQL(ByVal lsSQL) As String
        Dim lTmpCmd As New SqlCommand

        Dim lTx As SqlTransaction

        ' Start a local transaction.
        lTx = pObjConnection.BeginTransaction()
        ' Enlist the command in the current transaction.

        lTmpCmd.Transaction = lTx

        Try
            lTmpCmd.Connection = pObjConnection
            ' CommandTimeout is in seconds, so this allows close to three hours.
            lTmpCmd.CommandTimeout = 10000
            lTmpCmd.CommandText = lsSQL
            lTmpCmd.ExecuteNonQuery()
            lTx.Commit()
            ' Callers tell the outcome by comparing the result with "SUCCESS"; any other string is
            ' the error message from the rolled-back statement.
            Return "SUCCESS"
        Catch e As Exception
            lTx.Rollback()
            Return e.Message
        End Try
    End Function

    Public Sub FillComboBox(ByVal lObjComboBox As ComboBox, ByVal lsQuery As String, ByVal lsDisplayMember As String)
        Dim lDt As New DataTable

        lDt = GetDT(lsQuery)

        ' The whole table is bound, and DisplayMember names the shown column. If GetDT returns
        ' Nothing, the combo gets no data source.
        lObjComboBox.DataSource = lDt
        lObjComboBox.DisplayMember = lsDisplayMember
    End Sub

    ''' <summary>
    ''' crtl is late-bound, so any control with DataSource, DataTextField, DataValueField and
    ''' DataBind works. The query's second column gives the shown text and its first the value, and
    ''' the shared pObjDS is reset afterwards.
    ''' </summary>
    Public Sub FillDropDown(ByVal crtl, ByVal lsSQL)
        Try
            pObjDS = GetDS(lsSQL)
            With crtl
                .DataSource = pObjDS
                .DataTextField = pObjDS.Tables(0).Columns(1).ColumnName.ToString()
                .DataValueField = pObjDS.Tables(0).Columns(0).ColumnName.ToString()
                .DataBind()
            End With
            pObjDS.Reset()
        Catch ex As Exception

            pObjDS.Reset()
        End Try
    End Sub

    Function GetNewCode(ByVal KeyName As String, ByVal lObjCmd As SqlClient.SqlCommand) As Long
        Try
            With lObjCmd
                ' GenerateKey runs through the caller's command, so it uses whatever connection
                ' and transaction the caller set on it. The first column of the first row is the
                ' new code; no row or an error gives 0.
                .CommandText = "GenerateKey '" & Replace(KeyName, "'", "''") & "',0"
                pObjDR = .ExecuteReader
            End With

            If pObjDR.Read Then
                GetNewCode = Val(pObjDR(0) & "")
            Else
                GetNewCode = 0
            End If
            pObjDR.Close()

        Catch ex As Exception
            With pObjDR
                If pObjDR IsNot Nothing AndAlso Not (.IsClosed) Then
                    .Close()
                End If
            End With

        End Try
    End Function

    Sub DelNewCode(ByVal KeyName, ByVal Key)
        Dim lObjCmd As New SqlClient.SqlCommand
        Try
            lObjCmd.Connection = pObjConnection
            ' Unlike most calls here, values go in as parameters, and a Nothing Key is sent as
            ' DBNull.
            lObjCmd.CommandText = "DeleteKey @KeyName, @Key"
            lObjCmd.Parameters.AddWithValue("@KeyName", KeyName & "")
            lObjCmd.Parameters.AddWithValue("@Key", If(Key, CObj(DBNull.Value)))
            lObjCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ReadXML()
        Dim xmldoc As New XmlDocument

        Try
            ' Settings are copied into shared variables. With UseService "Y", only the service URL
            ' is stored before returning.
            gsUseService = My.MySettings.Default.UseService

            If gsUseService = "Y" Then
                gsServiceURLOrConnectionString = My.MySettings.Default.FINIXAdminSystem_FinixAdminWebService_Service
                Exit Sub
            Else

                gstrDataSource = My.MySettings.Default.Datasource
                gstrServerName = My.MySettings.Default.Server
                gstrDatabase = My.MySettings.Default.Database
                gstrUserID = My.MySettings.Default.UserID
                gstrPassword = My.MySettings.Default.Password
                gstrDriverName = My.MySettings.Default.DriverName
                gstrDescription = My.MySettings.Default.Description

                Dim lsServerName As String = My.MySettings.Default.Server
                ' Server and DBPortNo may each hold entries separated by ';'. For ORACLE, when
                ' both have a second entry, two blank second entries leave the connection string
                ' unchanged. Otherwise the string lists both hosts with failover settings: SELECT
                ' type, 180 retries and a 5-second delay.
                Dim StrServerArr() As String = lsServerName.Split(";".ToCharArray)
                Dim StrPortNo As String = My.Settings.DBPortNo
                Dim StrPortNoArr() As String = StrPortNo.Split(";".ToCharArray)
                If gstrDriverName = "ORACLE" Then
                    If StrServerArr.Length > 1 And StrPortNoArr.Length > 1 Then
                        If StrServerArr(1).Trim = "" And StrPortNoArr(1).Trim = "" Then
                        Else
                            gsServiceURLOrConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" + StrServerArr(0).Trim.ToString + ")(PORT=" + StrPortNoArr(0).Trim.ToString + "))(ADDRESS=(PROTOCOL=TCP)(HOST=" + StrServerArr(1).Trim.ToString + ")(PORT=" + StrPortNoArr(1).Trim.ToString + "))(CONNECT_DATA=(SERVER = DEDICATED)(SERVICE_NAME=" + My.MySettings.Default.Database + ")(FAILOVER_MODE =(TYPE = SELECT)(METHOD = BASIC)(RETRIES = 180)(DELAY = 5))));uid=" + My.MySettings.Default.UserID + ";pwd=" + My.MySettings.Default.Password + ";"
                        End If
                    Else
                        ' Otherwise only the first entry of the Server and DBPortNo settings is used.
                        gsServiceURLOrConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" + StrServerArr(0).Trim + ")(PORT=" + StrPortNoArr(0).Trim + "))(CONNECT_DATA=(SERVICE_NAME=" + My.MySettings.Default.Database + ")));uid=" + My.MySettings.Default.UserID + ";pwd=" + My.MySettings.Default.Password + ";"
                    End If

                Else
                    ' Any other driver gets a SQL Server-style string built from the server,
                    ' database, user id and password settings.
                    gsServiceURLOrConnectionString = "Server =" & gstrServerName & ";Database =" & gstrDatabase & ";User Id =" & _
                                       gstrUserID & ";Password=" & gstrPassword & ""
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message + " :: " + ex.Source + " :: " + "Sub odbcCheck... ", gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Sub InsertSQLToDT(ByVal lsQuery As String, Optional ByVal lsType As String = "Query", Optional ByVal lsAgentRef As String = "")
        ' Queues a statement as a row of gObjDTQuerys, in its Key column for lsType "Key" or its
        ' Query column for "Query". Any other lsType adds nothing and shows an error.
        Dim lDR As DataRow = gObjDTQuerys.NewRow

        If lsType = "Key" Then
            lDR("Key") = lsQuery
            gObjDTQuerys.Rows.Add(lDR)
        ElseIf lsType = "Query" Then
            lDR("Query") = lsQuery
            gObjDTQuerys.Rows.Add(lDR)
        Else
            MsgBox("Insertion failed!!", MsgBoxStyle.Critical)
        End If
    End Sub
    Public Sub InsertDataExportSQLToDT(ByVal lsExecuteDML As String, Optional ByVal lsAgentRef As String = "")
        Dim lstrQuery As String
        ' Each queued row is an insert into DataExport marked Updated 'N', with the statement
        ' quote-doubled into a string literal. Without lsAgentRef, one row is queued for each
        ' agent flagged IsBranch 'Y', so three branches give three inserts carrying the same
        ' statement. A failed lookup queues none.
        If lsAgentRef.Trim = "" Then
            Dim lDTBranches As New DataTable

            lDTBranches = GetDT("Select AgentRef from Agents (nolock) Where IsBranch = 'Y' Order By AgentRef")
            If lDTBranches Is Nothing Then lDTBranches = New DataTable
            For Each lDRW As DataRow In lDTBranches.Rows
                Dim lDR As DataRow = gObjDTQuerys.NewRow
                lstrQuery = "Insert into DataExport(Query,Updated,Location,EUser,DataInsertedDate,LastUpdatedOn) values( '" & _
                Replace(lsExecuteDML, "'", "''") & "','N','" & Replace(Trim(lDRW("AgentRef") & ""), "'", "''") & _
                "','" & Replace(gsUser, "'", "''") & "',getdate(),getdate())"
                lDR("Query") = lstrQuery
                gObjDTQuerys.Rows.Add(lDR)
            Next
        Else
            Dim lDR As DataRow = gObjDTQuerys.NewRow
            lstrQuery = "Insert into DataExport(Query,Updated,Location,EUser,DataInsertedDate,LastUpdatedOn) values( '" & _
                    Replace(lsExecuteDML, "'", "''") & "','N','" & Replace(Trim(lsAgentRef), "'", "''") & _
                    "','" & Replace(gsUser, "'", "''") & "',getdate(),getdate())"
            lDR("Query") = lstrQuery
            gObjDTQuerys.Rows.Add(lDR)
        End If
    End Sub
    Public Function ExecuteBulkData(ByVal lsDt As DataTable, ByVal TableName As String) As Boolean
    End Function
    Public Function ExecuteSQLFromDT() As String

    End Function

    Public Function ExecuteSQLForMultipleKeys() As String

    End Function

    Private Function GetNewCode(ByVal KeyName As String) As Double

    End Function
    Public Function GetNewVoucherKey(ByVal VoucherType As String, ByVal Prefix As String) As String
        Dim lstrQuery As String
        Dim lstrNewIdentificationNo As String
        Dim lObjCmd As New SqlCommand
        Dim lObjDR As SqlDataReader

        Try
            ' The result is the first column of the first row as text, or "0" when there are no
            ' rows. On error a warning is shown and Nothing is returned.
            GetConnection()
            lObjCmd.CommandText = lstrQuery
            lObjDR = lObjCmd.ExecuteReader
            If lObjDR.HasRows Then
                lObjDR.Read()
                lstrNewIdentificationNo = lObjDR.Item(0) & ""
            Else
                lstrNewIdentificationNo = 0
            End If
            lObjDR.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Return lstrNewIdentificationNo
    End Function
    Public Function UniqueString(ByVal field As String, ByVal Table As String, ByVal StrVal As String, ByVal PKField As String, ByVal StrPK As String) As Boolean
        Dim ds As DataSet
        Dim dr As DataRow
        Dim Retval As Boolean = True

        Dim sql1 As String
        Dim ts As String

        Dim lobjcmd As New SqlClient.SqlCommand

        Try
            ' All five arguments go to spUniqueString as quoted literals. The value counts as
            ' unique (True) unless a returned first column matches StrVal after trimming. Any
            ' error gives False, so a failed check is treated as a duplicate.
            sql1 = "Exec spUniqueString '" & Replace(field, "'", "''") & "','" & Replace(Table, "'", "''") & "','" & Replace(StrVal, "'", "''") & "','" & Replace(PKField, "'", "''") & "','" & Replace(StrPK, "'", "''") & "'"

            ds = GetDS(sql1)
            If ds.Tables(0).Rows.Count > 0 Then
                For Each dr In ds.Tables(0).Rows
                    ts = Trim(dr(0) & "")
                    ' Both values are upper-cased, so the match ignores case.
                    If ts.ToUpper.Trim = StrVal.Trim.ToUpper Then
                        Retval = False
                        Exit Try
                    End If
                Next
            Else
                ts = ""
                Retval = True
                ds.Dispose()
                Exit Try
            End If
            ds.Dispose()
            lobjcmd = Nothing
        Catch ex As Exception
            If ds IsNot Nothing Then ds.Dispose()
            Retval = False

        End Try
        Return Retval
    End Function

End Class
