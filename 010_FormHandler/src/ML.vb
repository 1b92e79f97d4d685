' Lets an administrator see which modules are locked for the current company and release chosen
' locks. Refresh calls spGetLockedModule and fills grdUnlock with one row per locked module, each
' with an unchecked Unlock box. Save puts a spUnlockModuleByAdmin command for every ticked row
' into one DBTransactInfo, runs it through Handler.IDBOperation and reloads the grid on success.
' Load reads access rights first, and Save is enabled only with add or modify rights. The frmLoad
' Load handler does nothing.
Imports Microsoft.VisualBasic
Imports Message
Partial Public Class frmLoad
    Inherits System.Windows.Forms.Form

    Private Sub frmLoad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class

Public Class frmUnlockModule
    ''' <summary>
    ''' Shared by every handler here: supplies CompanyId, UserCode, access rights and the database
    ''' operation object.
    ''' </summary>
    Dim Handler As New Handler
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim Command As New DBTransactionFrameWork.DBCommand
            Command.SPName = "spGetLockedModule"
            Command.AddParam("CompanyId", Handler.CompanyId, DbType.Int16)

            Dim dt As DataTable
            dt = Handler.IDBOperation.GetDT(Command)

            ' Setting Rows to one drops the previous data rows and keeps row 0, so data starts at
            ' row 1 and SlNo equals the grid row index.
            grdUnlock.Rows = 1

            grdUnlock.Rows = 2
            Dim i As Integer = 1
            If Not dt Is Nothing Then
                For Each drNow As DataRow In dt.Rows
                    grdUnlock.AddItem("")
                    grdUnlock(i, "SlNo") = i
                    grdUnlock(i, "ModuleName") = drNow("ModuleName")
                    grdUnlock(i, "ModuleId") = drNow("ModuleId")
                    grdUnlock(i, "User") = drNow("UserCode")
                    grdUnlock(i, "Project") = drNow("Project")
                    ' Every row starts unticked, so Save unlocks nothing until the user ticks
                    ' rows.
                    grdUnlock(i, "Unlock") = False
                    i = i + 1
                Next
            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Try
            Dim HasTrue As Boolean
            Dim Command As DBTransactionFrameWork.DBCommand
            Dim Transact As New DBTransactionFrameWork.DBTransactInfo
            Dim Result As DBTransactionFrameWork.DBKeyResult
            Me.Cursor = Cursors.WaitCursor

            HasTrue = False
            For my_cnt As Integer = 1 To grdUnlock.Rows - 1
                ' Appending "" turns an empty cell into a string, so rows with no module name,
                ' such as blank grid rows, are skipped even when ticked.
                If grdUnlock(my_cnt, "Unlock") = True And (grdUnlock(my_cnt, "ModuleName") & "") <> "" Then
                    Command = New DBTransactionFrameWork.DBCommand
                    With Command
                        .SPName = "spUnlockModuleByAdmin"
                        .AddParam("moduleid", grdUnlock(my_cnt, "ModuleId"), DbType.Int64)
                        .AddParam("companyid", Handler.CompanyId, DbType.Int64)
                        .AddParam("UserCode", Handler.UserCode, DbType.String)
                        .AddLanguageInSP = False
                    End With
                    ' All ticked rows share one transaction, so three ticked rows send three
                    ' commands in a single Execute call.
                    Transact.AddDBCommand(Command)
                    HasTrue = True
                End If
            Next

            ' Execute is skipped when no row qualified, so an empty transaction is never sent.
            If HasTrue = True Then
                Result = Handler.IDBOperation.Execute(Transact)
                Select Case Result.Result
                    Case DBTransactionFrameWork.DBKeyResult.ExecuteResult.Fail
                        Message.Message.MsgError(Result.ErrorMsg, "")
                    Case DBTransactionFrameWork.DBKeyResult.ExecuteResult.Success
                        Message.Message.Msg("Successfully unlocked", "Unlock")
                        ' The grid is rebuilt from the database, which also clears the ticks.
                        cmdRefresh_Click(cmdRefresh, e)
                End Select
            Else
                Message.Message.Msg("No items are selected / found to unlock", "Select data")
            End If

        Catch ex As Exception
            Message.Message.HandleError(ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub frmUnlockModule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Handler.GetAccessRights(Me)
        ' Either right alone is enough to enable Save.
        cmdSave.Enabled = Handler.AddRight Or Handler.ModifyRight
    End Sub
End Class
