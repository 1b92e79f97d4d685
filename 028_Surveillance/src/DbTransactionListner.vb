' Sends query strings to a host through a HostConfiguration instance, fetching data sets or
' running inserts. Both methods wrap the query in a RequestMap, send it through Host.getReport and
' check the response's error code. On a positive error code they log an error and show a message
' box before returning.
Imports Surveillance.DBTransactionFrameWork
Imports PluginInterface.General

Public Class DbTransactionListner
    Implements DBTransactionFrameWork.IRequest
    ''' <summary>
    ''' Reassigned from getInstance at the start of each method, so it holds whatever instance was
    ''' returned last.
    ''' </summary>
    Private objHostConfiguration As HostConfiguration

    Public Function getData(ByVal QuearyString As String) As DataSet Implements DBTransactionFrameWork.IRequest.getData
        objHostConfiguration = HostConfiguration.getInstance()
        Dim objRequest As New RequestMap
        ' The DTO name picks the kind of request: getData uses this report name and InsertData
        ' sends "Insert" through the same getReport call.
        objRequest.SetGetDtoName = "OMSGeneralReportRequestDTO"
        objRequest.SetQueryString = QuearyString
        Dim response As ResponceDto = objHostConfiguration.Host.getReport(objRequest)
        ' Only positive codes count as failures. For example, code 5 shows the text stored under
        ' key 5 in m_Errorcode, or "Failed" if there is no such key.
        If response.ErrorCode > 0 Then
            If objHostConfiguration.m_Errorcode.ContainsKey(response.ErrorCode) Then
                gCommModule.pLogger.WriteLine(Logging.LogType.Error, objHostConfiguration.m_Errorcode(response.ErrorCode))
                MessageBox.Show(objHostConfiguration.m_Errorcode(response.ErrorCode), "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                gCommModule.pLogger.WriteLine(Logging.LogType.Error, "Failed")
                MessageBox.Show("Failed", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ' The result is returned even after an error.
        Return response.Result
    End Function
    Public Function InsertData(ByVal QuearyString As String) As Integer Implements DBTransactionFrameWork.IRequest.InsertData
        objHostConfiguration = HostConfiguration.getInstance()
        Dim objRequest As New RequestMap
        objRequest.SetGetDtoName = "Insert"
        objRequest.SetQueryString = QuearyString
        Dim response As ResponceDto = objHostConfiguration.Host.getReport(objRequest)
        If response.ErrorCode > 0 Then
            If objHostConfiguration.m_Errorcode.ContainsKey(response.ErrorCode) Then
                gCommModule.pLogger.WriteLine(Logging.LogType.Error, objHostConfiguration.m_Errorcode(response.ErrorCode))
                MessageBox.Show(objHostConfiguration.m_Errorcode(response.ErrorCode), "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                gCommModule.pLogger.WriteLine(Logging.LogType.Error, "Failed")
                MessageBox.Show("Failed", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ' Returns the error code rather than a row count, so 0 means no failure was reported.
        Return response.ErrorCode
    End Function

End Class
