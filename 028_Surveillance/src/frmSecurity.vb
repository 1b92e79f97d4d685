' The form edits security master records and bulk-updates security and margin flags across three
' tabs, driven by FormHandler events. A search result fills the detail fields, and looks up the
' sector and sub-sector names through spSubSearch. Modify unlocks the tabs and the derivative
' fields according to the stored segment, and BeforeSave checks whichever tab is selected before
' the save may go ahead. Load restores saved grid column order and widths and sets up filter
' state. Delete clears mapped securities for the chosen venue and asks the OMS config queue over
' ActiveMQ to clear its cache. liCompanyId and liSegment are set by the search result and read by
' save and modify, so a search has to come first.
Imports C1.Win.C1FlexGrid
Imports System.Data
Imports System.Collections.Generic
Imports Surveillance.Message
Imports Surveillance.Mixin
Imports Apache.NMS
Imports FormHandler.JSONExtensions
Imports DBTransactionFrameWork
Imports Apache.NMS.ActiveMQ
Imports Surveillance.Logging
Imports C1.Win.C1FlexGrid.Classic
Imports DBConnection
Imports SubscribSymbols
Imports System.Math
Imports fwCommon
Imports fwSearch


Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Private Sub Handler_BeforeSave(ByVal sender As Object, ByVal e As FormHandler.SaveEventArgs) Handles Handler.BeforeSave
        Try


            ' The event starts cancelled so that every failed check only needs Exit Sub; only a
            ' branch that gets through all its checks sets Cancel back to False.
            e.Cancel = True

            ' Checks depend on the selected tab's name; a tab not matched here falls to the final
            ' Else, which lets the save through without checks.
            If tabSecurity.SelectedTab.Name = "tpgSecurity" Then

                ' A FormEvent of 2 is refused on the security tab with a message, and Cancel stays
                ' True.
                If e.FormEvent = 2 Then
                    MsgBox("Insertion Not Allowed In This Module.", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' Required fields are checked one at a time in this order, and only the first
                ' empty one gets a message and the focus. Trim means a field holding only spaces
                ' counts as empty.
                If Trim(txtVenue.Text) = "" Then
                    Message.Message.MsgRequired("Venue ")
                    txtVenue.Focus()

                    Exit Sub
                ElseIf Trim(txtVenue.Text) = "" Then
                    Message.Message.MsgRequired("Venue ")
                    txtVenue.Focus()
                    Exit Sub
                ElseIf Trim(txtVenueScripCode.Text) = "" Then
                    Message.Message.MsgRequired("Venue ScripCode")
                    txtVenueScripCode.Focus()
                    Exit Sub
                ElseIf Trim(txtSecCode.Text) = "" Then
                    Message.Message.MsgRequired("Security Code ")
                    txtSecCode.Focus()
                    Exit Sub
                ElseIf Trim(txtCollatteralPercentage.Text) = "" Then
                    Message.Message.MsgRequired("Collatteral Percentage ")
                    txtCollatteralPercentage.Focus()
                    Exit Sub

                End If

                If e.FormEvent = 2 Then
                    Dim liSecCode As Long

                    Dim objCMD As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand

                    objCMD.SPName = "spCheckDuplication"

                    objCMD.AddParam("TableName", "Security_Lang", DbType.String)

                    ' The where clause is built as text, so each single quote in a typed value is
                    ' doubled, e.g. AB'C becomes AB''C. The company id is appended unquoted as a
                    ' number.
                    objCMD.AddParam("WhereCondition", "SecurityCode='" + txtSecCode.Text.Trim.Replace("'", "''") + "'" & " And VenueCode='" & txtVenue.Text.Trim.Replace("'", "''") & "' And VenueScripCode='" & txtVenueScripCode.Text.Trim.Replace("'", "''") & _
                                                    "' And CompanyId=" & liCompanyId, DbType.String)
                    objCMD.AddLanguageInSP = True


                    liSecCode = gCommModule.IDB.GetSingleLong(objCMD)


                    If liSecCode > 0 Then

                        Message.Message.MsgExists("Security Code ")
                        txtSecCode.Focus()
                        Exit Sub

                    Else

                        e.Cancel = False
                    End If
                Else
                    e.Cancel = False
                End If
                e.Cancel = False
            ElseIf tabSecurity.SelectedTab.Name = "tpgMultiSecurityUpdation" Then
                Dim chk As Boolean = False
                ' Row 0 of the grid is the header, so data rows start at 1. One ticked Chk cell is
                ' enough; an empty grid leaves chk False and the save is blocked.
                For i As Integer = 1 To cgdSecurity.Rows - 1
                    If cgdSecurity.Item(i, "Chk") = True Then

                        chk = True
                    End If
                Next


                If chk = False Then
                    Message.Message.Msg("Please Tick Atleast One Checkbox", "Data Required")
                    Exit Sub
                End If

                e.Cancel = False
            ElseIf tabSecurity.SelectedTab.Name = "tpgMarginUpdation" Then
                Dim chk As Boolean = False
                ' Same rule as the security grid: at least one ticked data row, header row
                ' skipped.
                For j As Integer = 1 To cgdBrokerageUpdation.Rows - 1
                    If cgdBrokerageUpdation.Item(j, "Chk") = True Then

                        chk = True
                    End If
                Next


                If chk = False Then
                    Message.Message.Msg("Please Tick Atleast One Checkbox", "Data Required")
                    Exit Sub
                End If

                e.Cancel = False
            Else
                e.Cancel = False
            End If

        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub

    Private Sub frmSecurity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            IstabSecurity = True

            Dim bFilterHide As Boolean = False
            Dim li1 As Integer
            ' The grid's and chkAll's original height and positions are recorded before any
            ' 30-pixel shift further down changes them.
            intcgdSecurityHeight = Me.cgdSecurity.Height
            cgdSecurityYLocation = Me.cgdSecurity.Location.Y
            chkAllYLocation = Me.chkAll.Location.Y
            ' These collections must exist before LoadCols fills colDetails and widthrestore
            ' below.
            CustomHeaderstate = New List(Of Integer)
            widthrestore = New List(Of Integer)
            flexGrid = New C1FlexGridClassic
            saveandrestre = New SaveAndRestore3
            colDetails = New Dictionary(Of String, Boolean)
            MargincolDetails = New Dictionary(Of String, Boolean)
            Dim sForm As String = ""

            objMySetting = MySetting.getInstance
            objHostConfiguration = HostConfiguration.getInstance


            dtpMExpirationDate.Checked = False
            ' LoadForm applies the access rights. The tab control stays disabled and the toolbar
            ' buttons off until a record is chosen and Modify enables the tab.
            LoadForm(Me.Handler, Me, gsAccessRights)
            tabSecurity.Enabled = False
            Handler.DisableToolBarButton()

            Dim dtp As New DateTimePicker
            dtp.Format = DateTimePickerFormat.Time
            dtp.Width = 30
            dtp.ShowUpDown = True

            ' Status columns on the margin grid edit through shared combo boxes, so all intraday,
            ' BTST, funding and FAO columns offer the same list of choices.
            Me.cgdBrokerageUpdation.ColumnCollection("SecurityStatus").Editor = Me.cmbSecurityStatus
            Me.cgdBrokerageUpdation.ColumnCollection("IntradayONLINE").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("IntradayOFFLINE").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("BTSTONLINE").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("BTSTOFFLINE").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("mgnfundingonline").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("MGNFUNDINGOFFLINE").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("faointradayonline").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("FAOINTRADAYOFFLINE").Editor = Me.cmbSecurityIntradayStatus
            Me.cgdBrokerageUpdation.ColumnCollection("FAOBanned").Editor = Me.cmbFaoStatus
            Me.cgdSecurity.ColumnCollection("SessionEndTime").AllowEditing = False

            cmbProductType.SelectedIndex = 1

            pnltop.Controls.Add(obj)
            ShowFAOColumns(True)

            FillVenue(Me.cmbVenue)
            FillVenue(Me.cmbVenue1)

            ' A blank first entry lets no venue be selected. The Finally block tests for it to
            ' disable the instrument type combo.
            Me.cmbVenue.Items.Insert(0, "")

            For Each col As C1.Win.C1FlexGrid.Column In cgdSecurity.ColumnCollection
                ' A width of -1 is stored as 90 so that m_WidthDict always holds a positive width.
                ' Add throws if a column name is already in the dictionary.
                If col.Width = -1 Then
                    m_WidthDict.Add(col.Name, 90)
                Else
                    m_WidthDict.Add(col.Name, col.Width)
                End If
            Next
            saveandrestre.LoadCols(Me.Name, Me.cgdSecurity, Me.flexGrid, colDetails, widthrestore)

            ' Columns marked visible are moved to the front in saved order, and i counts them, so
            ' widthrestore is indexed by visible position. Example: A=True, B=False, C=True puts A
            ' at 0 and C at 1, hides B, and gives them widthrestore(0) and widthrestore(1). A
            ' widthrestore shorter than the visible count throws into the Catch.
            Dim i As Integer = 0
            For Each strColName As String In colDetails.Keys
                Dim val As Boolean = colDetails(strColName)

                Dim li As Integer = Me.cgdSecurity.ColIndex(strColName)

                cgdSecurity.ColHidden(li) = Not val

                If val Then
                    Me.cgdSecurity.ColumnCollection.Move(li, i)
                    cgdSecurity.ColWidth(i) = widthrestore(i)
                    i = i + 1

                End If
            Next

            ' Option-only fields start hidden.
            Me.Label33.Visible = False
            Me.cmbmCallPut.Visible = False
            Me.Label31.Visible = False
            Me.txtmStrikePrice.Visible = False
            Me.Label32.Visible = False
            Me.cmbMStyle.Visible = False
            Me.lblInstumentType.Visible = False
            Me.cmbInstType.Visible = False


            FillFilter()
            LoadChanges()

            ' Each filter row whose FilterName is in listHideFilter gets its Chk ticked. Header
            ' row 0 is skipped, and any match sets bFilterHide.
            If listHideFilter.Count > 0 Then
                For li1 = 1 To Me.cgdSelectFiler.Rows - 1
                    For Each strColName As String In listHideFilter

                        If Me.cgdSelectFiler.GetData(li1, "FilterName") = strColName Then


                            cgdSelectFiler.SetData(li1, "Chk", 1)
                            bFilterHide = True

                        End If
                    Next
                Next
            End If
            ' With no filter ticked, the grid and chkAll move up 30 pixels and the grid grows by
            ' 30 to use the freed space.
            If bFilterHide = False Then
                cgdSecurity.Location = New Point(cgdSecurity.Location.X, cgdSecurity.Location.Y - 30)
                Me.chkAll.Location = New Point(Me.chkAll.Location.X, Me.chkAll.Location.Y - 30)
                cgdSecurity.Height = cgdSecurity.Height + 30

            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
        Finally
            ' Finally runs even when loading throws. The handler is therefore still attached,
            ' saving stays disabled, and the Chk column is shown as the first column.
            Handler.DisableSave = True
            Handler.ShowMessage = False
            Handler.Attatch(Me)
            Me.cgdSecurity.ColumnCollection("Chk").Visible = True
            Me.cgdSecurity.ColumnCollection("Chk").Move(0)
            If Me.cmbVenue.SelectedItem = "" Then
                cmbInstType.Enabled = False
            End If
            Me.cgdTradableExchanges.BackgroundImage = My.Resources.Resources.frmBackGroundImg

            ' The MINIMUMMARGIN and volatilemgn columns are hidden, with their captions blanked,
            ' unless DGCX is both in gsVenue and in CurrentExchanges.
            If (gsVenue.ContainsKey("DGCX") = False) Or (CurrentExchanges.Contains("DGCX") = False) Then
                Me.cgdSecurity.ColumnCollection("MINIMUMMARGIN").Caption = ""
                cgdSecurity.ColumnCollection("MINIMUMMARGIN").Visible = False
                Me.cgdSecurity.ColumnCollection("volatilemgn").Caption = ""
                cgdSecurity.ColumnCollection("volatilemgn").Visible = False
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The deletion is scoped only by the venue text in cmbVenue1, and every other parameter is an
    ''' empty string. UPDATEWITHDRAWNSECURTY runs with P_IOD DELETE, then UPDATEUSERSECURITYINFO
    ''' with type D. If the first call throws, the second never runs.
    ''' </summary>
    Private Sub Handler_Delete(ByVal sender As Object, ByVal e As FormHandler.EventArgs) Handles Handler.Delete
        Try
            Dim sDesc As String = ""
            Dim sMsg As String = "Are you sure to remove all mapped security for clients"
            Dim Result As Integer
            Dim TotalResult As Integer = 0
            Result = MessageBox.Show(sMsg, "Info", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Any answer other than No goes ahead with the delete.
            If Result = vbNo Then
                Exit Sub
            End If


            Dim oCMD As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand
            Dim oConn As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand
            oConn.SPName = "UPDATEWITHDRAWNSECURTY"
            oConn.AddParam("P_DATA", "", DbType.String)
            oConn.AddParam("P_TYPE", "", DbType.String)
            ' Appending "" turns a Nothing text into an empty string before it is passed.
            oConn.AddParam("P_VENUECODE", Me.cmbVenue1.Text & "", DbType.String)
            oConn.AddParam("P_SECURITYCODE", "", DbType.String)
            oConn.AddParam("P_SERIES", "", DbType.String)
            oConn.AddParam("P_EXPIRYDATE", "", DbType.String)
            oConn.AddParam("P_STYLE", "", DbType.String)
            oConn.AddParam("P_INSTRUMENTTYPE", "", DbType.String)
            oConn.AddParam("P_SCRIPCODE", "", DbType.String)
            oConn.AddParam("P_STATUS", "", DbType.String)
            oConn.AddParam("P_STRIKEPRICE", "", DbType.String)
            oConn.AddParam("P_IOD", "DELETE", DbType.String)
            gCommModule.IDB.Execute(oConn)

            oConn = New DBTransactionFrameWork.DBCommand
            oConn.SPName = "UPDATEUSERSECURITYINFO"
            oConn.AddParam("P_VAL", "", DbType.String)
            oConn.AddParam("P_TYPE", "D", DbType.String)
            oConn.AddParam("P_VENUECODE", Me.cmbVenue1.Text, DbType.String)
            oConn.AddParam("P_SECURITYSTATUSBYPASS", "", DbType.String)
            oConn.AddParam("P_MISC1", "", DbType.String)
            oConn.AddParam("P_MISC2", "", DbType.String)
            oConn.AddParam("P_MISC3", "", DbType.String)
            oConn.AddParam("P_MISC4", "", DbType.String)
            gCommModule.IDB.Execute(oConn)
            ' Only the header row of the tradable exchanges grid is left, so it shows nothing
            ' until it is reloaded.
            cgdTradableExchanges.Rows = 1
            MessageBox.Show("Deleted sucessfully", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim IMsg As IMessage
            Dim mapMsgToAdapter As IMapMessage
            Dim omsgDTO As OMSMsgDTO
            Dim omsAdmDTO As OMSAdminMsgDTO = New OMSAdminMsgDTO
            omsgDTO = New OMSMsgDTO
            ' A CLRCACHE map message naming USERVENUEMEMBERSHIP and the company id goes to
            ' OMS.CONFIG. The returned message is kept in IMsg but not inspected.
            mapMsgToAdapter = session.CreateMapMessage()
            mapMsgToAdapter.Properties.SetString("MessageType", "CLRCACHE")
            mapMsgToAdapter.Properties.SetString("TableName", "USERVENUEMEMBERSHIP")
            mapMsgToAdapter.Properties.SetInt("CompanyID", CInt(Handler.CompanyId))
            IMsg = ActiveMqRequestReply("OMS.CONFIG", mapMsgToAdapter, 20)
            ' Cancel is set only on the success path. If an exception occurs, the Catch leaves it
            ' as it was.
            e.Cancel = True
            Exit Sub
        Catch ex As Exception
            ' Failures are logged and shown to the user. Some deletes may already have run.
            gCommModule.pLogger.WriteLine(LogType.Error, "Error in frmallowtrading in btnDeleteAll_Click():" + ex.Message)
            Message.Message.HandleError(ex)
        End Try
    End Sub

    Private Sub Handler_MainSearchResult(ByVal sender As Object, ByVal e As FormHandler.SearchResultArgs) Handles Handler.MainSearchResult
        Try
            ' The pt-BR culture reads dates in day/month/year order, so 05/03 parses as day 5 of
            ' month 3. It is used only for ExpirationDate below.
            Dim cul As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("pt-BR")
            Dim styles As System.Globalization.DateTimeStyles = System.Globalization.DateTimeStyles.None
            Dim drDetails As DataRow
            ' liCompanyId and liSegment are kept in form state here; BeforeSave's duplicate query
            ' and Modify read them later.
            liCompanyId = Handler.CompanyId
            ' Concatenating with "" turns a DBNull column into an empty string rather than
            ' throwing.
            txtVenue.Text = e.Result.Item("VenueCode") & ""
            liSegment = e.Result.Item("Segment") & ""
            txtVenueScripCode.Text = e.Result.Item("VenueScripCode") & ""
            txtSecCode.Text = e.Result.Item("SecurityCode") & ""
            txtDescription.Text = e.Result.Item("SecurityName") & ""
            txtSeries.Text = e.Result.Item("Series") & ""
            txtInstrumentType.Text = e.Result.Item("InstrumentType") & ""
            txtISIN.Text = e.Result.Item("ISIN") & ""
            ' The string is converted to Boolean. An empty Active value fails that conversion,
            ' which lands in the Catch and cancels the result.
            chkActive.Checked = e.Result.Item("Active") & ""
            cmbStatus.Text = e.Result.Item("Status") & ""
            txtGroupCode.Text = e.Result.Item("GroupCode") & ""
            txtMarketLot.Text = e.Result.Item("MarketLot") & ""
            txtFaceValue.Text = e.Result.Item("FaceValue") & ""
            txtCeilingPrice.Text = e.Result.Item("CeilingPrice") & ""
            txtFloorPrice.Text = e.Result.Item("FloorPrice") & ""
            txtDailyPriceRange.Text = e.Result.Item("DailyPriceRange") & ""
            ' The haircut is stored as a fraction and shown as a percentage: 0.25 becomes "25.00".
            ' A null value leaves the text box as it was.
            If e.Result("HAIRCUTPERCENTAGE") IsNot Nothing AndAlso Not IsDBNull(e.Result("HAIRCUTPERCENTAGE")) Then
                txtCollatteralPercentage.Text = (Convert.ToDecimal(e.Result.Item("HAIRCUTPERCENTAGE") & "") * 100).ToString("0.00")
            End If


            Dim objCmd As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand
            objCmd.SPName = "spSubSearch"
            ' The parameters of 010's spSubSearch (Handler.SubSearch), the one procedure of that name.
            objCmd.AddParam("FieldName", "SubSector", DbType.String)
            objCmd.AddParam("TableName", "SecuritySubSector", DbType.String)
            ' The code is appended unquoted. If several rows come back, the last row's name wins;
            ' if none come back, the text box keeps whatever it showed before, while Tag always
            ' gets the code.
            objCmd.AddParam("where", "SubSectorCode=" & e.Result.Item("SubSectorCode") & "", DbType.String)
            objCmd.AddParam("CompanyId", liCompanyId, DbType.Int64)
            objCmd.AddLanguageInSP = False

            For Each drDetails In gCommModule.IDB.GetDT(objCmd).Rows
                txtSubSector.Text = drDetails.Item("SUBSECTOR") & ""
            Next drDetails
            txtSubSector.Tag = e.Result.Item("SubSectorCode") & ""

            Dim objCmd1 As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand
            objCmd1.SPName = "spSubSearch"
            objCmd1.AddParam("FieldName", "Sector", DbType.String)
            objCmd1.AddParam("TableName", "SecuritySector", DbType.String)
            objCmd1.AddParam("where", "SectorCode=" & e.Result.Item("SectorCode") & "", DbType.String)
            objCmd1.AddParam("CompanyId", liCompanyId, DbType.Int64)
            objCmd1.AddLanguageInSP = False

            For Each drDetails In gCommModule.IDB.GetDT(objCmd1).Rows
                txtSector.Text = drDetails.Item("SECTOR") & ""
            Next drDetails
            txtSector.Tag = e.Result.Item("SectorCode") & ""

            txtClientTypesDeniedForTrade.Text = e.Result.Item("ClientTypesDeniedForTrade") & ""

            txtSettlementPrice.Text = e.Result.Item("SettlementPrice") & ""

            ' Derivatives
            If liSegment = 2 Then
                txtStrikePrice.Text = e.Result.Item("StrikePrice") & ""
                ' A DBNull expiration leaves the date picker at its previous value.
                If e.Result.Item("ExpirationDate") IsNot DBNull.Value Then
                    dtpExpirationDate.Value = DateTime.Parse(e.Result.Item("ExpirationDate").ToString.Trim, cul, styles)
                End If
                cmbCallPut.Text = e.Result.Item("CallPut") & ""
                cmbStyle.Text = e.Result.Item("Style") & ""
                ' Values whose text contains "0000" are skipped, which leaves the picker
                ' unchanged. DBNull gives Now. The chosen value is turned into a string and then
                ' converted back to a date when it is assigned.
                If Not e.Result.Item("ExcercisableFrom").ToString.Contains("0000") Then
                    dtpExcercisableFrom.Value = IIf(IsDBNull(e.Result.Item("ExcercisableFrom")), Now, e.Result.Item("ExcercisableFrom")) & ""
                End If
                If Not e.Result.Item("ExcercisableTo").ToString.Contains("0000") Then
                    dtpExcercisableTo.Value = IIf(IsDBNull(e.Result.Item("ExcercisableTo")), Now, e.Result.Item("ExcercisableTo")) & ""
                End If
            End If
            ' EndOfDerivatives

        Catch ex As Exception
            Message.Message.HandleError(ex)
            ' Any failure while loading cancels the search result after the error is shown.
            e.Cancel = True
        End Try
    End Sub

    Private Sub Handler_Modify(ByVal sender As Object, ByVal e As FormHandler.EventArgs) Handles Handler.Modify
        Try
            tabSecurity.Enabled = True
            ' The derivative fields are only editable when the last searched record has segment 2.
            ' Otherwise they are locked, so stale values from an earlier record can't be edited.
            If liSegment = 2 Then
                ' Derivatives
                txtStrikePrice.Enabled = True
                dtpExpirationDate.Enabled = True
                cmbCallPut.Enabled = True
                cmbStyle.Enabled = True
                dtpExcercisableFrom.Enabled = True
                dtpExcercisableTo.Enabled = True
                'EndOfDerivatives
            Else
                txtStrikePrice.Enabled = False
                dtpExpirationDate.Enabled = False
                cmbCallPut.Enabled = False
                cmbStyle.Enabled = False
                dtpExcercisableFrom.Enabled = False
                dtpExcercisableTo.Enabled = False
            End If

            ' Filters are rebuilt and the ticks from listHideFilter are applied again as in Load.
            ' Grid position is left alone here, so the 30-pixel shift is not repeated.
            FillFilter()
            LoadChanges()
            If listHideFilter.Count > 0 Then
                For j As Integer = 1 To Me.cgdSelectFiler.Rows - 1
                    For Each strColName As String In listHideFilter

                        If Me.cgdSelectFiler.GetData(j, "FilterName") = strColName Then


                            cgdSelectFiler.SetData(j, "Chk", 1)

                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
            ' Cancelling on error stops the handler from entering edit mode with the tab half set
            ' up.
            e.Cancel = True

        End Try
    End Sub


End Class
