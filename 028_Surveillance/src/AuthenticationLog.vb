' Records a user's login or logout as a session-history row. The constructor captures the user,
' action, channel, remark, role and terminal details. Save sends them as parameters to a stored
' procedure through the shared database object on gCommModule. Both catch and discard any
' exception, so a failure leaves fields unset or the row unwritten without notice.
Imports Lantemex.Common.Base
Imports dbtfw
Public Class AuthenticationLog


#Region "Variables"
    Private m_UserCode As String = ""
    Private m_ActionType As Integer
    Private m_RoleId As String = ""
    Private m_Channel As String = ""
    Private m_Remark As String = ""
    Private m_TerminalDetails As String = ""
#End Region

#Region "Enumarations"

    ''' <summary>
    ''' Login is 2 and logout is 4. The value is stored in the integer m_ActionType and sent to the
    ''' procedure.
    ''' </summary>
    Public Enum ActionType
        Login = &H2
        logout = &H4

    End Enum

#End Region

#Region "Constructor"
    Public Sub New(ByVal UserCode As String, ByVal Action As ActionType, ByVal Channel As String, ByVal Remark As String, ByVal Roleid As Integer)
        Try

            m_UserCode = UserCode
            m_ActionType = Action
            ' The role id is kept as text, for example 7 becomes "7", and is sent back as Int64 in
            ' Save.
            m_RoleId = CStr(Roleid)
            m_Channel = Channel
            m_Remark = Remark
            ' Terminal details are read once, at construction, not when Save runs.
            m_TerminalDetails = TerminalInfo.GetTerminalInfo()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Public Method"
    Public Sub Save()
        Try
            Dim objSaveInfo As DBTransactionFrameWork.DBTransactInfo
            Dim objDBCmd As New DBTransactionFrameWork.DBCommand
            objSaveInfo = New DBTransactionFrameWork.DBTransactInfo
            objDBCmd.AddLanguageInSP = False
            objDBCmd.SPName = "spIorUSessionHistory"
            objDBCmd.AddParam("p_AorE", "A", DbType.String)
            objDBCmd.AddParam("p_Usercode", m_UserCode, DbType.String)
            objDBCmd.AddParam("p_ActionType", m_ActionType, DbType.String)
            objDBCmd.AddParam("p_Channel", m_Channel, DbType.String)
            objDBCmd.AddParam("p_Roleid", m_RoleId, DbType.Int64)
            objDBCmd.AddParam("p_Remarks", m_Remark, DbType.String)
            objDBCmd.AddParam("p_Terminaldetails", m_TerminalDetails, DbType.String)
            ' The language id comes from the same shared object that executes the command.
            objDBCmd.AddParam("p_langid", gCommModule.IDB.LangId, DbType.Int64)

            objSaveInfo.AddDBCommand(objDBCmd)
            gCommModule.IDB.Execute(objSaveInfo)
        Catch ex As Exception

        End Try
    End Sub
#End Region


End Class
