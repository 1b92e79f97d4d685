' Connects the form handler's search and save events to stored procedures for security records. A
' search gets a stored-procedure command back through the event args, and a save branches on the
' name of the selected tab. On the main security tab, the save builds one insert-or-update command
' from the entry fields and runs it in a transaction. On the currency open position tab, each
' ticked grid row's maximum exposure is written, and then the host is asked to clear its caches.
' Failures set e.Cancel, which tells the handler the save did not complete.
Imports System.Data.OracleClient
Imports System.Drawing.Color
Imports System.Runtime.InteropServices
Imports DBTransactionFrameWork
Imports Surveillance.DataTransporter
Imports Surveillance.FormHandler.Handler
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports Surveillance.CheckBoxComboBox
Imports Surveillance.Logging
Imports Message
Imports SEARCH

Partial Class frmSecurity
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Handler_Save picks its branch by comparing the selected tab's Name against fixed strings, so
    ''' renaming any of these tab pages makes its save branch silently do nothing.
    ''' </summary>
    Friend WithEvents tabSecurity As System.Windows.Forms.TabControl
    Friend WithEvents tpgSecurity As System.Windows.Forms.TabPage
    Friend WithEvents tpgMultiSecurityUpdation As System.Windows.Forms.TabPage
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtSecCode As System.Windows.Forms.TextBox
    Friend WithEvents txtVenueScripCode As System.Windows.Forms.TextBox
    Friend WithEvents txtInstrumentType As System.Windows.Forms.TextBox
    Friend WithEvents txtVenue As System.Windows.Forms.TextBox
    Friend WithEvents dtpExcercisableTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpExpirationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpExcercisableFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtStrikePrice As System.Windows.Forms.TextBox
    Friend WithEvents txtSeries As System.Windows.Forms.TextBox
    Friend WithEvents cmbStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCallPut As System.Windows.Forms.ComboBox
    Friend WithEvents txtSubSector As System.Windows.Forms.TextBox
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtISIN As System.Windows.Forms.TextBox
    Friend WithEvents txtClientTypesDeniedForTrade As System.Windows.Forms.TextBox
    Friend WithEvents txtSector As System.Windows.Forms.TextBox
    Friend WithEvents txtFaceValue As System.Windows.Forms.TextBox
    Friend WithEvents txtMarketLot As System.Windows.Forms.TextBox
    Friend WithEvents txtSettlementPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtDailyPriceRange As System.Windows.Forms.TextBox
    Friend WithEvents txtCeilingPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtGroupCode As System.Windows.Forms.TextBox
    Friend WithEvents txtFloorPrice As System.Windows.Forms.TextBox
    Friend WithEvents tpgMarginUpdation As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Holds a percentage, which the save divides by 100 before sending, so 25 becomes 0.25.
    ''' </summary>
    Friend WithEvents txtCollatteralPercentage As System.Windows.Forms.TextBox
    Friend WithEvents tpgAllowdeniedsecuritytrading As TabPage
    Friend WithEvents tpgcurrencyopenposition As TabPage
    ''' <summary>
    ''' The save routine reads the columns Chk, MAXExposure, Venuecode and Securitycode from this
    ''' grid and writes into stat, so those column keys must exist.
    ''' </summary>
    Friend WithEvents cgdcurrencyopenposition As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
#End Region

    ''' <summary>
    ''' When this equals 2, the save sends the option fields (strike, expiry, call/put, style,
    ''' exercise window) from the form; any other value sends zero and empty strings.
    ''' </summary>
    Private liSegment As Integer
    ''' <summary>
    ''' Its Host sends the cache-clear requests after a currency open position save, so it must be
    ''' set before that save runs.
    ''' </summary>
    Private objHostConfiguration As HostConfiguration
    Private objMySetting As MySetting

    ''' <summary>
    ''' Raises the PrepareMainSearch and Save events handled below.
    ''' </summary>
    Private WithEvents Handler As FormHandler.Handler

    Private Sub Handler_PrepareMainSearch(ByVal sender As Object, ByVal e As FormHandler.SearchArgs) Handles Handler.PrepareMainSearch
        'add the security conditions required to narrow down your search
        Try
            Dim SCom As New DBTransactionFrameWork.DBCommand
            SCom.SPName = "spSearch"
            SCom.AddParam("SearchType", "SECURITY", DbType.String)
            SCom.AddParam("DB", "", DbType.String)
            SCom.AddLanguageInSP = True
            ' Sets the date format used by the search layer; it matches the yyyy/MM/dd strings the
            ' save sends.
            SearchInfo.DBDateFormat = ("yyyy/MM/dd")
            e.SearchCommand = SCom
            e.StoredProcedure = True
            ' Only the local variable is cleared; e.SearchCommand still holds the command.
            SCom = Nothing
        Catch ex As Exception
            HandleError(ex)
            e.Cancel = True
        End Try
    End Sub

    Private Sub Handler_Save(ByVal sender As Object, ByVal e As FormHandler.SaveEventArgs) Handles Handler.Save
        'Here we are going to insert a Master record
        Try
            ' The multi-security branch turns DisableSave on and ShowMessage off on the shared
            ' handler, so this branch restores them before a normal save.
            If tabSecurity.SelectedTab.Name = "tpgSecurity" Then
                Handler.DisableSave = False
                Handler.ShowMessage = True
                Dim lscom As DBCommand
                Dim Transaction As DBTransactInfo
                Dim result As DBKeyResult
                Transaction = New DBTransactInfo
                lscom = New DBCommand
                result = New DBKeyResult
                Dim AorE As String
                ' SaveStatus.Add maps to "I" and every other save status maps to "U"; the same
                ' stored procedure does both.
                If e.FormEvent = FormHandler.Handler.SaveStatus.Add Then
                    AorE = "I"
                Else
                    AorE = "U"
                End If
                lscom.SPName = "spIorUsecurity"
                lscom.AddParam("p_AorE", AorE, DbType.String)

                lscom.AddParam("p_VenueCode", txtVenue.Text.Trim, DbType.String)
                lscom.AddParam("p_VenueScripCode", txtVenueScripCode.Text.Trim, DbType.String)
                lscom.AddParam("p_SecurityCode", txtSecCode.Text.Trim, DbType.String)
                lscom.AddParam("p_SecurityName", txtDescription.Text.Trim, DbType.String)
                lscom.AddParam("p_Series", txtSeries.Text.Trim, DbType.String)
                lscom.AddParam("p_InstrumentType", txtInstrumentType.Text.Trim, DbType.String)



                If liSegment = 2 Then
                    ' Val reads only the leading number and gives 0 for blank text, so "12.5x"
                    ' sends 12.5 rather than raising an error.
                    lscom.AddParam("p_StrikePrice", Val(txtStrikePrice.Text) _
                                   , DbType.Double)
                    ' Dates go to the procedure as formatted strings, not as date values.
                    lscom.AddParam("p_ExpirationDate", Format(dtpExpirationDate.Value, "yyyy/MM/dd"), DbType.String)
                    lscom.AddParam("p_CallPut", cmbCallPut.Text.Trim, DbType.String)
                    lscom.AddParam("p_Style", cmbStyle.Text.Trim, DbType.String)
                    lscom.AddParam("p_ExcercisableFrom", Format(dtpExcercisableFrom.Value, "yyyy/MM/dd"), DbType.String)
                    lscom.AddParam("p_ExcercisableTo", Format(dtpExcercisableTo.Value, "yyyy/MM/dd"), DbType.String)
                Else
                    lscom.AddParam("p_StrikePrice", 0, DbType.Double)
                    lscom.AddParam("p_ExpirationDate", "", DbType.String)
                    lscom.AddParam("p_CallPut", "", DbType.String)
                    lscom.AddParam("p_Style", "", DbType.String)
                    lscom.AddParam("p_ExcercisableFrom", "", DbType.String)
                    lscom.AddParam("p_ExcercisableTo", "", DbType.String)
                End If

                lscom.AddParam("p_ISIN", txtISIN.Text.Trim, DbType.String)
                ' IIf yields 1 or 0, which is bound with a Boolean database type.
                lscom.AddParam("p_Active", IIf(chkActive.Checked, 1, 0), DbType.Boolean)
                lscom.AddParam("p_Status", cmbStatus.Text.Trim, DbType.String)
                ' The venue and default margins and the buy and sell margin percentages are always
                ' sent as 0 from this tab.
                lscom.AddParam("p_VenueMargin", 0, DbType.Int32)
                lscom.AddParam("p_DefaultMargin", 0, DbType.Int32)
                lscom.AddParam("p_GroupCode", txtGroupCode.Text.Trim, DbType.String)
                lscom.AddParam("p_MarketLot", Val(txtMarketLot.Text), DbType.Int64)
                lscom.AddParam("p_FaceValue", Val(txtFaceValue.Text), DbType.Double)
                lscom.AddParam("p_CeilingPrice", Val(txtCeilingPrice.Text), DbType.Double)
                lscom.AddParam("p_FloorPrice", Val(txtFloorPrice.Text), DbType.Double)
                lscom.AddParam("p_BuyMarginPer", 0, DbType.Double)
                lscom.AddParam("p_DailyPriceRange", Val(txtDailyPriceRange.Text), DbType.Double)
                lscom.AddParam("p_SellMarginPer", 0, DbType.Double)
                ' Sector and sub-sector codes are read from each text box's Tag, not from its
                ' displayed text.
                lscom.AddParam("p_SectorCode", Val(txtSector.Tag), DbType.Int64)
                lscom.AddParam("p_SubSectorCode", Val(txtSubSector.Tag), DbType.Int64)
                lscom.AddParam("p_ClientTypesDeniedForTrade", txtClientTypesDeniedForTrade.Text, DbType.String)
                lscom.AddParam("p_SettlementPrice", Val(txtSettlementPrice.Text), DbType.Double)
                lscom.AddParam("p_EUser", FormHandler.Handler.UserCode, DbType.String)
                ' Unlike the Val calls above, Convert.ToDecimal throws on blank or non-numeric
                ' text; the catch below then reports the error and cancels the save.
                lscom.AddParam("P_HAIRCUTPERCENTAGE", Convert.ToDecimal(txtCollatteralPercentage.Text) / 100, DbType.Decimal)

                lscom.AddLanguageInSP = False
                ' No result tables are expected back from this procedure.
                lscom.OutputTableCount = 0
                Transaction.AddDBCommand(lscom)
                result = IDB.Execute(Transaction)
                ' On FailedError the message is shown and the save is cancelled, so the handler
                ' does not treat the record as saved.
                If result.Result = DBKeyResult.ExecuteResult.FailedError Then
                    MsgError(result.ErrorMsg, "")
                    e.Cancel = True
                End If
                result = Nothing
                lscom = Nothing
                Transaction = Nothing

            ElseIf tabSecurity.SelectedTab.Name = "tpgMultiSecurityUpdation" Then
                ' For multi-security updates the handler's own save message is suppressed while
                ' the args are passed on; answering No cancels the save.
                If MessageBox.Show("This may take few minutes for the updation. Do you want to continue?", "Flip", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    Handler.DisableSave = True
                    Handler.ShowMessage = False
                    ProcessAndSendAmqMessage(e)
                Else
                    e.Cancel = True
                End If
            ElseIf tabSecurity.SelectedTab.Name = "tpgMarginUpdation" Then
                If MessageBox.Show("This may take few minutes for the updation. Do you want to continue?", "Flip", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' e.Cancel is set on both answers, so the handler never finishes a normal save
                    ' for the margin tab.
                    ProcessAndSendAmqMessage()
                    e.Cancel = True
                Else
                    e.Cancel = True
                End If

            ElseIf tabSecurity.SelectedTab.Name = "tpgAllowdeniedsecuritytrading" Then
                saveDenedSymbolInfo()
            ElseIf tabSecurity.SelectedTab.Name = "tpgcurrencyopenposition" Then
                ' Exceptions rethrown by this routine land in the catch below, which reports them
                ' and cancels the save.
                savecurrencyopenposition()
            End If

        Catch exSave As Exception
            HandleError(exSave)
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Row 0 of the grid is the header, so data rows run from 1 to Rows - 1, and Rows &lt;= 1 means
    ''' the grid has no data.
    ''' </summary>
    Private Sub savecurrencyopenposition()
        If cgdcurrencyopenposition.Rows <= 1 Then
            MessageBox.Show("No row for updation", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' The flag ends True only when no row has Chk ticked; it then stops the save with a
        ' prompt.
        Dim selected As Boolean = True
        For i As Integer = 1 To cgdcurrencyopenposition.Rows - 1 Step 1
            If cgdcurrencyopenposition.Item(i, "Chk") = True Then
                selected = False
            End If
        Next
        If selected Then
            MessageBox.Show("Please select the rows for updation", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Try
            Dim current As Decimal
            Dim dst As DataTable
            ' The loop variable is a row index despite its name.
            For col As Integer = 1 To cgdcurrencyopenposition.Rows - 1 Step 1
                If cgdcurrencyopenposition.Item(col, "Chk") = True Then
                    ' TryParse leaves current at 0 when parsing fails, so a MAXExposure of "abc"
                    ' is saved as 0.
                    current = Nothing
                    Decimal.TryParse(cgdcurrencyopenposition.Item(col, "MAXExposure").ToString, current)
                    Dim com As New DBCommand
                    com.SPName = "Spgetorsetunderscripmaxexp"
                    com.AddLanguageInSP = False

                    ' "SET" makes the procedure write the exposure for the row's venue and
                    ' security; the Misc parameters are sent empty.
                    com.AddParam("p_Type", "SET", DbType.String)
                    com.AddParam("p_Venue", cgdcurrencyopenposition.Item(col, "Venuecode"), DbType.String)
                    com.AddParam("p_Securitycode", cgdcurrencyopenposition.Item(col, "Securitycode"), DbType.String)
                    com.AddParam("p_Maxexpossure", current, DbType.Decimal)

                    com.AddParam("p_Misc1", "", DbType.String)
                    com.AddParam("p_Misc2", "", DbType.String)
                    com.AddParam("p_Misc3", "", DbType.String)
                    com.AddParam("p_Misc4", "", DbType.String)
                    com.AddParam("p_Misc5", "", DbType.String)

                    ' Each returned row's Remarks goes into stat, so when several rows come back
                    ' the last one wins; appending "" turns a DBNull into an empty string.
                    dst = IDB.GetDT(com)
                    For Each dr As DataRow In dst.Rows
                        cgdcurrencyopenposition.Item(col, "stat") = dr("Remarks") & ""
                    Next
                    ' Unticking the row keeps a later save from writing it again.
                    cgdcurrencyopenposition.Item(col, "Chk") = False
                End If

            Next
            Dim Request As New OMSAdminMsgDTO
            Dim RC As New PluginInterface.General.RequestMap
            ' The cache-clear request goes first to OMS.CONFIG and waits for a reply. Only when
            ' that reply is non-null with ErrorCode 0 is the same request sent again, without
            ' waiting for a reply, to the RMS topic from settings. Both failure cases are logged
            ' through InsertLog and pLogger.
            RC.SetString("MessageType", "CLRCACHE")
            RC.SetString("TableName", "ALL")
            RC.SetGetDtoName = "LIVEUPDATION"
            RC.SetOmsTopc = "OMS.CONFIG"

            Dim Result As PluginInterface.General.ResponceDto = objHostConfiguration.Host.getReport(RC)
            If IsNothing(Result) Then
                InsertLog("CLRCACHE", "Currency open position", "Failed", "updated by: " & gsUser)
                pLogger.WriteLine(LogType.Error, "Currency open position Not Updated : Server Not Responding ")
            ElseIf Result.ErrorCode <> 0 Then
                InsertLog("CLRCACHE", "Currency open position", "Failed", "updated by: " & gsUser)
                pLogger.WriteLine(LogType.Error, "Currency open position Not Updated :" & "ErrorCode: " & Result.ErrorCode & "Error : " & Result.Message)
            Else
                RC.SetGetDtoReply = False
                RC.SetOmsTopc = objMySetting.RMSTopicName
                objHostConfiguration.Host.getReport(RC)
                InsertLog("CLRCACHE", "Currency open position", "Success", " updated by " & gsUser)
                pLogger.WriteLine(LogType.Info, "Currency open position Updated " & "Currency open position")
            End If
            ' This message appears once the database writes succeed, even if the cache clear
            ' failed, since those failures are only logged.
            MessageBox.Show("Data Updated Successfully", "Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            ' Rethrowing keeps the original stack trace and passes the error to Handler_Save's
            ' catch.
            Throw
        End Try
    End Sub


End Class
