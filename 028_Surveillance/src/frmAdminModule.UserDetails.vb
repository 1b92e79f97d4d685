' Fills the user-administration form: it loads a user's details through a stored procedure, fills
' the DP details grid from a DataTable, and lets the user pick a location through a company-scoped
' search. FillUserDetails sends the user code to SpgetUserDetails and passes the resulting DataSet
' to FillDetails. FillUserDPDetails rebuilds cgdDPDetails row by row and uses the shared
' Occupationlist dictionary to turn occupation codes into text. cmdLocation_Click runs a
' sub-search through Handler and copies the chosen location into txtLocation and the chkMapDefault
' caption.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DBTransactionFrameWork
Imports System.Data.OleDb
Imports System.Web
Imports System.Data
Imports System.Windows
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports FormHandler

Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid from the rows of lobjDt and writes each null column as an empty string. If
    ''' anything fails partway through, the rows already added stay in the grid and the error goes
    ''' to HandleExecption.
    ''' </summary>
    Private Sub FillUserDPDetails(ByVal lobjDt As DataTable)
        Try
            Dim RowIndex As Integer = 1
            Dim lobjdr As DataRow
            ' Keeps only header row 0, so RowIndex 1 lines up with the first row that AddItem
            ' appends.
            cgdDPDetails.Rows = 1
            For Each lobjdr In lobjDt.Rows
                cgdDPDetails.AddItem("")
                cgdDPDetails.SetData(RowIndex, "Dpid", IIf(lobjdr.Item("DPID") Is DBNull.Value, "", lobjdr.Item("DPID").ToString))
                cgdDPDetails.SetData(RowIndex, "DPCode", IIf(lobjdr.Item("DPCODE") Is DBNull.Value, "", lobjdr.Item("DPCODE").ToString))
                cgdDPDetails.SetData(RowIndex, "OtherDp", IIf(lobjdr.Item("OTHERDP") Is DBNull.Value, "", lobjdr.Item("OTHERDP").ToString))
                cgdDPDetails.SetData(RowIndex, "PANNO", IIf(lobjdr.Item("PANNO") Is DBNull.Value, "", lobjdr.Item("PANNO").ToString))
                cgdDPDetails.SetData(RowIndex, "MOH", IIf(lobjdr.Item("HOLDINGNATURE") Is DBNull.Value, "", lobjdr.Item("HOLDINGNATURE").ToString))
                cgdDPDetails.SetData(RowIndex, "CLIENT2NAME", IIf(lobjdr.Item("CLIENT2NAME") Is DBNull.Value, "", lobjdr.Item("CLIENT2NAME").ToString))
                cgdDPDetails.SetData(RowIndex, "CLIENT3NAME", IIf(lobjdr.Item("CLIENT3NAME") Is DBNull.Value, "", lobjdr.Item("CLIENT3NAME").ToString))
                cgdDPDetails.SetData(RowIndex, "CLIENT2PAN", IIf(lobjdr.Item("CLIENT2PAN") Is DBNull.Value, "", lobjdr.Item("CLIENT2PAN").ToString))
                cgdDPDetails.SetData(RowIndex, "CLIENT3PAN", IIf(lobjdr.Item("CLIENT3PAN") Is DBNull.Value, "", lobjdr.Item("CLIENT3PAN").ToString))
                cgdDPDetails.SetData(RowIndex, "DPCLIENTID", IIf(lobjdr.Item("DPCLIENTID") Is DBNull.Value, "", lobjdr.Item("DPCLIENTID").ToString))
                cgdDPDetails.SetData(RowIndex, "CLIENT2KYC", IIf(lobjdr.Item("CLIENT2KYC") Is DBNull.Value, "", lobjdr.Item("CLIENT2KYC").ToString))
                cgdDPDetails.SetData(RowIndex, "CLIENT3KYC", IIf(lobjdr.Item("CLIENT3KYC") Is DBNull.Value, "", lobjdr.Item("CLIENT3KYC").ToString))
                ' A value of "1" shows Y, any other non-null value such as "0" or "2" shows N, and
                ' a null shows an empty cell.
                cgdDPDetails.SetData(RowIndex, "TAXSTATUS", IIf(lobjdr.Item("TAXSTATUS") Is DBNull.Value, "", IIf(lobjdr.Item("TAXSTATUS").ToString = "1", "Y", "N")))
                Try
                    ' The inner Try absorbs any failure here, so a bad occupation value leaves
                    ' only this cell blank and the rest of the row is still filled. For example,
                    ' code "3" missing from Occupationlist shows "Bussiness", while "ab" makes
                    ' CInt throw and the cell stays empty.
                    If Not lobjdr.Item("OCCUPATION") Is DBNull.Value And lobjdr.Item("OCCUPATION") <> "" Then
                        cgdDPDetails.SetData(RowIndex, "OCCUPATION", IIf(lobjdr.Item("OCCUPATION") Is DBNull.Value, "", IIf(Occupationlist.ContainsKey(CInt(lobjdr.Item("OCCUPATION").ToString())), Occupationlist(CInt(lobjdr.Item("OCCUPATION").ToString())), "Bussiness")))
                    End If
                Catch ex As Exception

                End Try
                cgdDPDetails.SetData(RowIndex, "SEX", IIf(lobjdr.Item("SEX") Is DBNull.Value, "", lobjdr.Item("SEX").ToString))
                cgdDPDetails.SetData(RowIndex, "FHKYC", IIf(lobjdr.Item("FHKYC") Is DBNull.Value, "", lobjdr.Item("FHKYC").ToString))
                RowIndex += 1
            Next
            ' Disabling the grid makes the filled DP rows read-only for the user.
            cgdDPDetails.Enabled = False
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub FillUserDetails... ")
        End Try
    End Sub
    Private Sub FillUserDetails(ByVal UserCode As String)
        Try
            Dim dsOutput As DataSet = New DataSet
            Dim lobjDBCmd As New DBCommand

            lobjDBCmd.SPName = "SpgetUserDetails"

            lobjDBCmd.AddLanguageInSP = False
            ' Asks the command for two result tables, and the whole DataSet goes to FillDetails.
            lobjDBCmd.OutputTableCount = 2
            lobjDBCmd.AddParam("p_UserCode", UserCode, DbType.String)
            dsOutput = gCommModule.IDB.GetDS(lobjDBCmd)

            ' The whole DataSet is passed on with the flag False.
            FillDetails(dsOutput, False)

        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub FillUserDetails... ")
        End Try
    End Sub
    Private Sub cmdLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocation.Click
        Dim loLoadArgs As SubSearchArgs = New SubSearchArgs
        Try
            Dim cmd As New DBCommand
            cmd.SPName = "spSearch"
            cmd.AddParam("SearchType", "LOCATION", DbType.String)
            cmd.AddParam("DB", "", DbType.String)
            cmd.AddLanguageInSP = True
            loLoadArgs.InitialSearch = 1
            ' Limits the search to the current company by string concatenation. For example, a
            ' CompanyId of 5 gives "L.CompanyID = 5".
            loLoadArgs.WhereCondition = "L.CompanyID = " & Handler.CompanyId & ""
            loLoadArgs.SearchCommand = cmd
            cmd = Nothing
            Handler.ExecuteSubSearch(sender, loLoadArgs)
            ' When the search returns no result, the location text and the checkbox caption keep
            ' their earlier values.
            If Not loLoadArgs.Result Is Nothing Then
                txtLocation.Text = CType(loLoadArgs.Result.Item("Location"), String)
                ' The caption repeats the chosen location so the user can see which location the
                ' mapping option applies to.
                chkMapDefault.Text = "Map all dealers under the location " & txtLocation.Text
            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub
End Class
