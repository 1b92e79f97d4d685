' Loads the settings form's tabs when it opens, reading each settings group through stored
' procedures on gCommModule.IDB and copying the rows into combos, text boxes, radio buttons and
' two C1FlexGrid grids. The Load handler fills the basket tab and then starts a BackgroundWorker
' whose DoWork marshals the RMS tab load back to the UI thread, so that load waits behind the rest
' of the Load handler. The rest of the handler fills the agri group combo, the general, chart and
' MTM settings in that order. Form fields such as dictproduct, dictRMSKeyValues and venue carry
' data from one query to the grid that uses it, and timestring carries a partly typed time between
' the grid's EnterCell and KeyPressEdit handlers.
Imports DBTransactionFrameWork
Imports System
Imports System.Web
Imports System.Data
Imports System.Web.Mail
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Threading.Thread
Imports DataTransporter
Imports System.ComponentModel
Imports Surveillance.FormHandler.Search

Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run in sequence under one handler. loadchartsettings has no handler of its own, so an
    ''' error there lands in this catch, which shows the message and skips loadmtmsettings and the
    ''' tree selection; the worker started earlier is not affected.
    ''' </summary>
    Private Sub RMSTimings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            basketcreationloading()
            ' A new worker is made on each load; because the field is declared WithEvents, the
            ' Handles clause on BackgroundWorker1_DoWork follows the new instance.
            BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            ' DoWork hands RMSTabloading to the UI thread, which runs it once this method has
            ' returned.
            BackgroundWorker1.RunWorkerAsync()

            Dim Search As New DataTable
            Dim dbcommand As New DBCommand

            Search = New DataTable
            dbcommand = New DBCommand
            dbcommand.SPName = "SPGETSETRMSSERVERSETTINGS"

            dbcommand.AddParam("P_TYPE", "GETAGRICOMMCX", DbType.String)
            dbcommand.AddParam("P_DATA", "", DbType.String)
            dbcommand.AddLanguageInSP = False

            Search = gCommModule.IDB.GetDT(dbcommand)
            ' The combo is cleared and refilled only when rows come back, with the first group
            ' selected; an empty result leaves the combo as it was.
            If Search.Rows.Count > 0 Then
                cmbAgrigropus.Items.Clear()
                For Each r As DataRow In Search.Rows
                    cmbAgrigropus.Items.Add(r("COMMODITYGROUP"))
                Next
                cmbAgrigropus.SelectedIndex = 0
            End If


            OMSTabloading()
            loadchartsettings()
            loadmtmsettings()

            tvitems.Focus()
            ' Nodes(0) is the first root; the RMS node is looked up by its key beneath it, so the
            ' form opens with the RMS node selected.
            tvitems.SelectedNode = tvitems.Nodes(0).Nodes("NodeRMS")

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, gCommModule.gsTitle)
            Exit Sub
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Reads two keys from the ULTIMATESETTINGS search and sets the MTM source radio buttons and
    ''' the include-MTM check box. A key with no row leaves its controls as they were; errors only
    ''' show a message.
    ''' </summary>
    Private Sub loadmtmsettings()
        Try


            Dim dt As DataTable
            Dim dbcommand As DBCommand = New DBCommand
            dbcommand.SPName = "spSearch"
            dbcommand.AddParam("SearchType", "ULTIMATESETTINGS", DbType.String)
            dbcommand.AddParam("INITIALSEARCH", "", DbType.String)

            dbcommand.AddParam("WHERECLAUSE", "ULTIMATEKEY in ('appConfig.oms.totalMtmCalcFromRMSFlag','appConfig.oms.needTotalMtmCalc')", DbType.String)
            dbcommand.AddParam("DB", "", DbType.String)

            dbcommand.AddLanguageInSP = True
            dt = gCommModule.IDB.GetDT(dbcommand)

            For Each row As DataRow In dt.Rows
                If row("U.ULTIMATEKEY").ToString = "appConfig.oms.totalMtmCalcFromRMSFlag" Then
                    ' The value is upper-cased before the test, so "true" or "True" pick RMS; any
                    ' other text, empty included, picks the local database.
                    If row("U.ULTIMATEPATH").ToString.ToUpper = "TRUE" Then
                        rbRMS.Checked = True
                    Else
                        rblocalDB.Checked = True
                    End If
                End If
                If row("U.ULTIMATEKEY").ToString = "appConfig.oms.needTotalMtmCalc" Then
                    If row("U.ULTIMATEPATH").ToString.ToUpper = "TRUE" Then
                        chkincludeMTM.Checked = True
                    Else
                        chkincludeMTM.Checked = False
                    End If
                End If
            Next
            ' CheckedChanged fires only when the value changes, so the handler is run directly to
            ' bring the dependent controls in line with the loaded value either way.
            chkincludeMTM_CheckedChanged(Nothing, Nothing)

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, gCommModule.gsTitle)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every setting whose key contains "chart" and keeps only the two keys tested below. It
    ''' keeps each row's COMPONENT in a form field next to the value it shows.
    ''' </summary>
    Private Sub loadchartsettings()
        Dim dt As DataTable
        Dim dbcommand As DBCommand = New DBCommand
        dbcommand.SPName = "spSearch"
        dbcommand.AddParam("SearchType", "ULTIMATESETTINGS", DbType.String)
        dbcommand.AddParam("INITIALSEARCH", "", DbType.String)

        dbcommand.AddParam("WHERECLAUSE", "ULTIMATEKEY like '%chart%'", DbType.String)
        dbcommand.AddParam("DB", "", DbType.String)

        dbcommand.AddLanguageInSP = True
        dt = gCommModule.IDB.GetDT(dbcommand)

        For Each row As DataRow In dt.Rows

            If row("U.ULTIMATEKEY").ToString = "DEFAULTTICKCHARTENABLE" Then
                strtickchartcomponent = row("U.COMPONENT").ToString
                If row("U.ULTIMATEPATH").ToString.ToUpper = "TRUE" Then
                    ' Upper-cased "TRUE" selects "YES"; any other value selects "NO".
                    cmbenableTickchart.SelectedItem = "YES"
                Else
                    cmbenableTickchart.SelectedItem = "NO"
                End If
            End If

            If row("U.ULTIMATEKEY").ToString = "MINIMUMCHARTPLOTINGINTERVALINSEC" Then
                strchartplotcomponent = row("U.COMPONENT").ToString
                txtPlottingInterval.Text = row("U.ULTIMATEPATH").ToString
            End If


        Next

    End Sub
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Invoke blocks this worker thread until the UI thread has run RMSTabloading, so the
        ' database calls in it run on the UI thread.
        Me.Invoke(New MethodInvoker(AddressOf RMSTabloading))
    End Sub

    ''' <summary>
    ''' Fills the MTM and NLV numerator and denominator fields from key/value rows; the MTM
    ''' numerator goes to a label, the other three to text boxes. Unmatched key names are ignored,
    ''' and errors are only logged.
    ''' </summary>
    Private Sub loadformula()
        Try
            Dim Search As DataTable
            Dim dbcommand As DBCommand = New DBCommand
            dbcommand.SPName = "FLIP_RMS_GETORSETCLIENTMARGINFORMULA"
            dbcommand.AddParam("P_TYPE", "GET", DbType.String)
            dbcommand.AddParam("P_MTMNUM", "", DbType.String)
            dbcommand.AddParam("P_MTMDENO", "", DbType.String)
            dbcommand.AddParam("P_NLVNUM", "", DbType.String)
            dbcommand.AddParam("P_NLVDENO", "", DbType.String)
            dbcommand.AddParam("P_EUSER", gCommModule.gsUser, DbType.String)
            dbcommand.AddLanguageInSP = True

            ' Schema is shared state on gCommModule.IDB; it is blanked for this call only.
            gCommModule.IDB.Schema = ""
            Search = gCommModule.IDB.GetDT(dbcommand)

            For Each i As DataRow In Search.Rows
                Dim Text As String
                Text = i("KEYNAME").ToString
                Select Case Text
                    Case "MTMNUMERATOR"
                        lblMTM.Text = i("KEYVALUE").ToString
                    Case "MTMDENOMINATOR"
                        txtMTMDenomenator.Text = i("KEYVALUE").ToString

                    Case "NLVNUMERATOR"
                        txtNPANDLNumerator.Text = i("KEYVALUE").ToString

                    Case "NLVDENOMINATOR"
                        txtNPANDLDenomenator.Text = i("KEYVALUE").ToString

                End Select
            Next
        Catch ex As Exception
            gCommModule.pLogger.WriteLine(Surveillance.Logging.LogType.Error, "Error in loadformula:" + ex.Message)
        Finally
            ' Set back to the fixed schema name, not to any earlier value, even when the call
            ' fails, so later calls on IDB use that schema.
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"
        End Try
    End Sub
    ''' <summary>
    ''' Needs at least two tables, and at least one row with two columns in the second; otherwise
    ''' the index throws, and nothing here catches it.
    ''' </summary>
    Private Sub GetAvailableFormulaFields()

        Dim Search As DataSet = GetAvailableFormulaData()
        Dim table As DataTable
        table = Search.Tables(1)
        ' The first table lists the fields a formula may name, with the RMS field each stands for.
        For Each r As DataRow In Search.Tables(0).Rows
            ' Indexer assignment, so a repeated field name overwrites its earlier value instead of
            ' throwing.
            dictkeyvalue(r(0).ToString) = r(1).ToString
        Next
        ' Only the second column of the first row of the second table is used; any other rows are
        ' ignored.
        txtMTMDenomenator.Text = table.Rows(0)(1).ToString

    End Sub
    ''' <summary>
    ''' Returns the whole DataSet of the GET call unchanged, leaving the table layout to callers
    ''' such as GetAvailableFormulaFields.
    ''' </summary>
    Public Function GetAvailableFormulaData() As DataSet

        Dim Search As DataSet
        Dim dbcommand As DBCommand = New DBCommand
        dbcommand = New DBCommand
        dbcommand.SPName = "SPGETORSET_NLVFORMULAPARAM"
        dbcommand.AddLanguageInSP = False


        dbcommand.AddParam("P_Type", "GET", DbType.String)
        dbcommand.AddParam("P_FORMULA_PARAMETER", "", DbType.String)
        dbcommand.AddParam("P_REMARKS", "", DbType.String)


        Search = gCommModule.IDB.GetDS(dbcommand)
        Return Search

    End Function

    ''' <summary>
    ''' Binds a fixed list of five baskets: the combo shows "Basket1" to "Basket5" while
    ''' SelectedValue gives the Int32 id 1 to 5.
    ''' </summary>
    Private Sub basketNameLoading()
        Dim table As New DataTable
        Dim BasketName As DataColumn = New DataColumn("Column1")
        BasketName.DataType = System.Type.GetType("System.String")
        Dim BasketId As DataColumn = New DataColumn("Column2")
        BasketId.DataType = System.Type.GetType("System.Int32")
        table.Columns.Add(BasketName)
        table.Columns.Add(BasketId)
        table.Rows.Add("Basket1", 1)
        table.Rows.Add("Basket2", 2)
        table.Rows.Add("Basket3", 3)
        table.Rows.Add("Basket4", 4)
        table.Rows.Add("Basket5", 5)
        cmb_basket.DataSource = table
        cmb_basket.DisplayMember = "Column1"
        cmb_basket.ValueMember = "Column2"
    End Sub

    Private Sub OMSTabloading()
        ' Failures show a message, and the general fields stay blank.
        Try
            'Getting the general tab data
            loadgeneralsettings()
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, gCommModule.gsTitle)
        End Try
    End Sub
#Region "RMS Settings Code"
    ''' <summary>
    ''' Fills the RMS tab in three guarded steps: the venue product map, the auto square-off timings
    ''' grid, and the saved agri groups grid. A failed product query leaves dictproduct and the
    ''' Exchange list unset, and the timings step then logs a missing key per row it tries.
    ''' </summary>
    Private Sub RMSTabloading()
        Try
            ' Added on every call, so the list grows if this runs again.
            commoditygroups.Add("AGRICOM")
            commoditygroups.Add("METALCOM")
            Dim Search As New DataTable
            Dim dbcommand As New DBCommand
            Try
                dbcommand.SPName = "SPGETSETRMSSERVERSETTINGS"

                dbcommand.AddParam("P_TYPE", "PRODUCTS", DbType.String)
                dbcommand.AddParam("P_DATA", "", DbType.String)
                dbcommand.AddLanguageInSP = False

                Search = gCommModule.IDB.GetDT(dbcommand)
                If Search.Rows.Count > 0 Then
                    dictproduct.Clear()
                    For Each i As DataRow In Search.Rows
                        dictproduct.Add(i("VENUECODE").ToString, i("PRODUCT").ToString)
                        ' Builds a pipe list for the grid's combo column; venue codes A and B give
                        ' "A|B|", and the Remove call cuts it to "A|B". Each code may appear only
                        ' once, since dictproduct.Add throws on a repeat and the inner catch then
                        ' skips the column list.
                        venue += i("VENUECODE").ToString + "|"
                    Next
                    venue = venue.Remove(venue.Length - 1)
                    Dim dd As C1.Win.C1FlexGrid.Column
                    dd = cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange"))
                    dd.ComboList = venue



                End If
            Catch ex As Exception
                gCommModule.pLogger.WriteLine(Surveillance.Logging.LogType.Error, "Error in SPGETSETRMSSERVERSETTINGS:" + ex.Message)
            End Try
            Search = New DataTable
            dbcommand = New DBCommand
            dbcommand.SPName = "SPGETSETRMSSERVERSETTINGS"

            dbcommand.AddParam("P_TYPE", "SETTINGS", DbType.String)
            dbcommand.AddParam("P_DATA", "", DbType.String)
            dbcommand.AddLanguageInSP = False

            Search = gCommModule.IDB.GetDT(dbcommand)

            If Search.Rows.Count > 0 Then
                ' Keeps only the header row before the saved timings are added back.
                cgdAutoSquareofftimings.Rows = 1
                settingupdatesubject = Search.Rows(0)("MESSAGEFORMATTORMS").ToString
                Dim str As String = Search.Rows(0)("KEYVALUE").ToString
                ' KEYVALUE holds rows split by "~", each with four "|" fields: exchange, product
                ' id, category type and time, as in "A|7|C|09:15".
                Dim mesgfrmttr() As String = str.Split("~")
                Dim rowcnt As Integer = 1
                Try
                    For Each i As String In mesgfrmttr

                        ' Blank pieces and pieces with no "|" are skipped without using a grid
                        ' row, so rowcnt stays on the next row to fill.
                        If Not String.IsNullOrEmpty(i) And Not (i.IndexOf("|") = -1) Then
                            cgdAutoSquareofftimings.AddItem("")
                            Dim exch() As String = i.Split("|")
                            cgdAutoSquareofftimings.SetData(rowcnt, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange"), exch(0))
                            cgdAutoSquareofftimings.SetData(rowcnt, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid"), exch(1))
                            cgdAutoSquareofftimings.SetData(rowcnt, cgdAutoSquareofftimings.ColumnCollection.IndexOf("time"), exch(3))
                            fillproducts(rowcnt, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange"))
                            ' Looks up the product list of this exchange; an exchange missing from
                            ' dictproduct, or a piece with fewer than four fields, throws, and the
                            ' catch logs it and stops the remaining rows.
                            Dim fltrproduct As String = dictproduct(exch(0))
                            ' The product list is comma-separated "name:id" pairs; for id 7 and
                            ' pairs "X:5,Y:7", the Product cell gets "Y".
                            Dim productpair() As String = fltrproduct.Split(",")
                            For Each pair As String In productpair
                                Dim products() As String = pair.Split(":")
                                If exch(1) = products(1) Then
                                    cgdAutoSquareofftimings.SetData(rowcnt, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product"), products(0))
                                End If
                                cgdAutoSquareofftimings.SetData(rowcnt, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype"), exch(2))
                            Next
                            ' rowcnt starts at 1 after the header, and AddItem appends one row per
                            ' accepted piece, so rowcnt is always the index of the row just added.
                            rowcnt += 1
                        End If
                    Next
                Catch ex As Exception
                    gCommModule.pLogger.WriteLine(Surveillance.Logging.LogType.Error, "Error in MESSAGEFORMATTORMS:" + ex.Message)
                End Try
            End If
            Try
                Search = New DataTable
                dbcommand = New DBCommand
                dbcommand.SPName = "SPGETSETRMSSERVERSETTINGS"
                dbcommand.AddParam("P_TYPE", "GETSAVEDAGRICOMMCX", DbType.String)
                dbcommand.AddParam("P_DATA", "", DbType.String)
                dbcommand.AddLanguageInSP = False

                Search = gCommModule.IDB.GetDT(dbcommand)
                If Search.Rows.Count > 0 Then
                    cgdagricommgroups.Rows = 1
                    ' The first cell holds comma-separated group names, one grid row each; an
                    ' empty cell still yields one blank row, since Split returns one empty piece.
                    Dim commodity() As String = Search.Rows(0)(0).ToString.Split(",")
                    For Each group As String In commodity
                        cgdagricommgroups.AddItem("")
                        cgdagricommgroups.SetData(cgdagricommgroups.Rows - 1, "agricommoditygroups", group)
                    Next
                End If
            Catch ex As Exception
                gCommModule.pLogger.WriteLine(Surveillance.Logging.LogType.Error, "Error in SPGETSETRMSSERVERSETTINGS:" + ex.Message)
            End Try
            ' These run only when the settings query above did not throw, because that query is
            ' guarded only by the outer catch.
            FillHashTable()
            GetData("Region")
            GetData("Location")
            GetData("DailyUserCode")
            GetData("PermanantUserCode")

            ' Region is the option left selected once the four GetData calls are done.
            rdbRegion.Checked = True
        Catch ex As Exception
            ' Errors here are only logged, unlike the Load handler's message box.
            gCommModule.pLogger.WriteLine(Surveillance.Logging.LogType.Error, "Error in RMSTabloading:" + ex.Message)
        End Try
    End Sub
#End Region


#Region "Basket Creation Code"
    ''' <summary>
    ''' Fills the basket tab's combos from gCommModule and sets their starting choices. Errors are
    ''' logged and Load carries on.
    ''' </summary>
    Private Sub basketcreationloading()
        Try
            gCommModule.FillVenue(cmbvenue)
            ' The first venue is selected before the series fill, because FillSeries reads the
            ' venue from cmbvenue.Text.
            If cmbvenue.Items.Count > 0 Then
                cmbvenue.SelectedIndex = 0
            End If

            gCommModule.FillSeries(CmbSeries, cmbvenue.Text, "EQ")
            cmbstatus.SelectedIndex = 0
            gCommModule.FillProductType(cmb_producttype)
            gCommModule.FillClientType(cmb_clienttype)
            gCommModule.FillBaskets(cmb_basket)
            prvsBasketId = "0"
            gCommModule.FillBaskets(cmbBaskets)
            chkModifyprocess.Checked = False
            ' Called directly after unchecking, so its work runs even if the box was already
            ' unchecked and no CheckedChanged fired.
            modifychechekchanged()
            ' The status combo ends on index 1, though index 0 was set earlier in this method.
            cmbstatus.SelectedIndex = 1
        Catch ex As Exception
            gCommModule.pLogger.WriteLine(Surveillance.Logging.LogType.Error, "Error in basketcreationloading:" + ex.Message)
        End Try
    End Sub
#End Region

#Region "cgd for auto squareOff timings events"

    ''' <summary>
    ''' Reads all general RMS settings into dictRMSKeyValues and hands them to fillvalues. With no
    ''' rows, the dictionary keeps whatever it held and no field changes.
    ''' </summary>
    Private Sub loadgeneralsettings()
        Dim Search As New DataTable
        Dim dbcommand As New DBCommand

        Search = New DataTable
        dbcommand = New DBCommand
        dbcommand.SPName = "SPRMSSETTINGS"

        dbcommand.AddLanguageInSP = False
        dbcommand.AddParam("P_TYPE", "GET", DbType.String)
        dbcommand.AddParam("P_KEYNAME", "", DbType.String)
        dbcommand.AddParam("P_KEYVALUE", "", DbType.String)
        dbcommand.AddParam("P_MISC1", "", DbType.String)
        dbcommand.AddParam("P_MISC2", "", DbType.String)
        Search = gCommModule.IDB.GetDT(dbcommand)

        If Search.Rows.Count > 0 Then
            dictRMSKeyValues.Clear()
            For Each r As DataRow In Search.Rows

                ' The key is KEYNAME plus "|" plus MESSAGEFORMATTORMS. A duplicate pair throws,
                ' and OMSTabloading shows its message, so no field is filled.
                dictRMSKeyValues.Add(r("KEYNAME").ToString.Trim + "|" + r("MESSAGEFORMATTORMS"), r("KEYVALUE").ToString.Trim)

            Next

            fillvalues()
        End If
    End Sub
    ''' <summary>
    ''' Matches each stored key against known KEYNAME|MESSAGEFORMATTORMS pairs and copies its value
    ''' into the matching control; unknown keys are ignored.
    ''' </summary>
    Private Sub fillvalues()
        For Each Str As String In dictRMSKeyValues.Keys
            ' Keeps letters, digits, the hyphen and the range from "/" to "|", which holds ":" and
            ' "_", so only spaces and other outside characters go: "ENABLEAUTOSQUAREOFF|Enable
            ' AutoSqOff " becomes "ENABLEAUTOSQUAREOFF|EnableAutoSqOff". Lookups still use the
            ' original key.
            Dim result As String = System.Text.RegularExpressions.Regex.Replace(Str, "[^A-Za-z0-9\-/-|]", "").Trim
            If result = "AUTOSQUAREOFFSTARTTIME|AutoSqOffStartTime" Then
                txtRMSStartTime.Text = dictRMSKeyValues.Item(Str)
            ElseIf result = "AUTOSQUAREOFFENDTIME|AutoSqOffEndTime" Then
                txtRMSEndTime.Text = dictRMSKeyValues.Item(Str)
            ElseIf result = "COMBINED_RISK_MANAGEMENT|" Then
                ' Only exact "NO" or "YES" set a button; any other value leaves both as they were.
                If dictRMSKeyValues.Item(Str) = "NO" Then rdbCombinedNo.Checked = True
                If dictRMSKeyValues.Item(Str) = "YES" Then rdbCombinedYes.Checked = True
            ElseIf result = "ENABLEAUTOSQUAREOFF|EnableAutoSqOff" Then
                ' The stored flag is "0" or "1"; other values change neither button.
                If dictRMSKeyValues.Item(Str) = "0" Then rbRMSSqoffNo.Checked = True
                If dictRMSKeyValues.Item(Str) = "1" Then rbRMSSqoffYes.Checked = True
            ElseIf result = "MGNVIOLATIONCALCSTARTTIME|MvStartTime" Then
                txtMVCalcStartTime.Text = dictRMSKeyValues.Item(Str)
            ElseIf result = "MGNVIOLATIONCALCENDTIME|MvEndTime" Then
                txtMVCalcEndTime.Text = dictRMSKeyValues.Item(Str)
            ElseIf result = "MINIMUMSQUAREOFFDEBITVALUE|MinSqaDebitValue" Then
                txtMinDebitAmount.Text = dictRMSKeyValues.Item(Str)
            ElseIf result = "RTDEBITLIMIT|RtDebitLmt" Then
                txtRTdebitSMSmail.Text = dictRMSKeyValues.Item(Str)

            ElseIf result = "SQUAREOFFRECOVERYPERCENTAGE|SquareoffRecoveryPercentage" Then
                txtsquareoffrecoveypercentage.Text = dictRMSKeyValues.Item(Str)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Limits typing in the time column to the shape HH:MM, tracking the typed text in timestring.
    ''' For "0","9",":","3","0" the text grows to "09:30", after which only Backspace is accepted;
    ''' only the digit and colon pattern is enforced, not a clock range.
    ''' </summary>
    Private Sub cgdAutoSquareofftimings_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles cgdAutoSquareofftimings.KeyPressEdit
        If e.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("time") Then
            If e.KeyChar = Chr(Keys.Back) Then
                If timestring.Length > 0 Then
                    timestring = timestring.Remove(timestring.Length - 1)
                End If
            ElseIf timestring.Length = 2 Then
                If e.KeyChar <> ":" Then
                    e.Handled = True
                Else
                    timestring = timestring + e.KeyChar
                End If
            ElseIf timestring.Length = 5 Then
                e.Handled = True
            Else
                ' Backspace was handled above, so this path checks for digits, codes 48 to 57, and
                ' drops any other key.
                If Asc(e.KeyChar) <> 8 Then
                    If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                        e.Handled = True
                    Else
                        timestring = timestring + e.KeyChar
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Seeds timestring from the time cell being entered so KeyPressEdit counts from its current
    ''' text; other columns reset it.
    ''' </summary>
    Private Sub cgdAutoSquareofftimings_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles cgdAutoSquareofftimings.EnterCell
        If cgdAutoSquareofftimings.ColumnCollection.IndexOf("time") = cgdAutoSquareofftimings.Col Then
            ' In VB, comparing with Nothing also matches an empty string, so an empty cell gives
            ' an empty timestring too.
            If Not cgdAutoSquareofftimings.GetData(cgdAutoSquareofftimings.Row, cgdAutoSquareofftimings.Col) = Nothing Then
                timestring = cgdAutoSquareofftimings.GetData(cgdAutoSquareofftimings.Row, cgdAutoSquareofftimings.Col)
            Else
                timestring = ""
            End If
        Else
            timestring = ""
        End If
    End Sub


#End Region

End Class
