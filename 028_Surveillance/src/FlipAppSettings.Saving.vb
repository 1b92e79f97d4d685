' Saves the settings form by routing the Save click on the selected tree node and then the
' selected tab. Each branch either packs grid rows into delimited strings for one stored-procedure
' call, or writes company settings as command pairs run through one IDB.Execute call. The auto
' square-off timings branch also sends the saved string as an ActiveMQ map message and waits for a
' reply. The Auto square-off branch and saveformula change the shared gCommModule.IDB.Schema
' around their database calls and reset it in Finally blocks. GetNewFormulaFields turns the typed
' formula into its mapped form before saveformula stores both.
Imports DBTransactionFrameWork
Imports SubscribSymbols
Imports Apache.NMS


Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

#Region " SaveChanges "
    ''' <summary>
    ''' The node checks are separate If blocks, but a node has a single name, so at most one of them
    ''' acts per click. A null SelectedNode or SelectedTab throws, and the outer Catch shows the
    ''' exception text as an information box.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim strmsayId As String
            Dim strMessage As String
            Dim message As IMapMessage
            Dim commandmsay As DBCommand
            Dim DT As New DataTable
            'RMS Changes
            If tvitems.SelectedNode.Name = "NodeRMS" Then
                If TabControlRMS.SelectedTab.Name = "tpgAutoSquareOffTimings" Then
                    ' Saving goes ahead only when validate and then chkduplicates both return
                    ' True; otherwise the click does nothing further.
                    If validate() Then
                        If chkduplicates() Then
                            strmsayId = ""
                            Dim intcount As Integer


                            ' Reads rows 1 through Rows - 2, so row 0 and the last row are never
                            ' packed. For example, Rows = 5 reads rows 1, 2 and 3. Rows whose
                            ' Exchange cell is empty are skipped.
                            For intcount = 1 To cgdAutoSquareofftimings.Rows - 2

                                If cgdAutoSquareofftimings.GetData(intcount, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) <> "" Then
                                    ' Each kept row appends
                                    ' "Exchange|Productid|Categorytype|time~". Two rows therefore
                                    ' give "E1|P1|C1|T1~E2|P2|C2|T2~" before the trailing tilde is
                                    ' cut.
                                    strmsayId = strmsayId + cgdAutoSquareofftimings.GetData(intcount, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "|" + cgdAutoSquareofftimings.GetData(intcount, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid")) + "|" + cgdAutoSquareofftimings.GetData(intcount, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")) + "|" + cgdAutoSquareofftimings.GetData(intcount, cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")) + "~"
                                End If

                            Next

                            ' Drops the last "~". If no row was packed the string is empty,
                            ' Remove(-1) throws, and the outer Catch reports it.
                            strmsayId = strmsayId.Remove(strmsayId.Length - 1)
                            DT = New DataTable
                            commandmsay = New DBCommand
                            commandmsay.SPName = "SPGETSETRMSSERVERSETTINGS"
                            commandmsay.AddParam("P_TYPE", "SAVEDATA", DbType.String)
                            commandmsay.AddParam("P_DATA", strmsayId, DbType.String)
                            commandmsay.AddLanguageInSP = False
                            ' The first cell of the first returned row equal to "1" is the only
                            ' thing treated as a successful database save.
                            DT = gCommModule.IDB.GetDT(commandmsay)
                            ' The map message carries the same packed string as the database call,
                            ' in its Value property, beside the message type and
                            ' settingupdatesubject.
                            message = gCommModule.session.CreateMapMessage()

                            message.Properties.SetString("MessageType", "SETTINGSUPD")
                            message.Properties.SetString("UpdateSubject", settingupdatesubject)
                            message.Properties.SetString("Value", strmsayId)

                            ' strMessage is only used as the text logged with InsertLog below.
                            strMessage = GetMessage(message)
                            Dim result As IMessage
                            ' When rows come back but the first cell is not "1", nothing is logged
                            ' or shown.
                            If DT.Rows.Count > 0 Then
                                If DT.Rows(0)(0) = "1" Then
                                    ' The request is sent only after the database reports "1". A
                                    ' Nothing reply means no answer arrived, and the log records
                                    ' that the database was already updated.
                                    result = gCommModule.ActiveMqRequestReply("RMS.UPD.REQ", message, 20)
                                    If IsNothing(result) Then
                                        gCommModule.InsertLog("SETTINGSUPD", strMessage.ToString(), "Failed", "No Response from RMS,DB Updated Successfully")
                                        MsgBox(" Not Updated : Server Not Responding ", MsgBoxStyle.Information, gCommModule.gsTitle)
                                        Exit Sub
                                    Else
                                        gCommModule.InsertLog("SETTINGSUPD", strMessage.ToString(), "Success", "RMSSETTINGS Updated")

                                        MsgBox("Updated Successfully", MsgBoxStyle.Information, gCommModule.gsTitle)
                                    End If

                                End If
                            Else
                                ' An empty result table is logged as a database failure, yet the
                                ' user sees the same server-not-responding text as the no-reply
                                ' case.
                                gCommModule.InsertLog("SETTINGSUPD", strMessage.ToString(), "Failed", "DB Updation failed")
                                MsgBox(" Not Updated : Server Not Responding ", MsgBoxStyle.Information, gCommModule.gsTitle)
                            End If


                        End If

                    End If
                ElseIf TabControlRMS.SelectedTab.Name = "tpgcommoditygroups" Then
                    ' Rows > 1 means at least one row exists beyond row 0.
                    If cgdagricommgroups.Rows > 1 Then
                        strmsayId = ""
                        Dim intcount As Integer


                        ' Unlike the timings grid, this loop runs to Rows - 1, so the last row is
                        ' included. The result is comma-joined, e.g. "G1,G2".
                        For intcount = 1 To cgdagricommgroups.Rows - 1
                            strmsayId += cgdagricommgroups.GetData(intcount, "agricommoditygroups").ToString() + ","
                        Next
                        strmsayId = strmsayId.Remove(strmsayId.Length - 1)
                        DT = New DataTable
                        commandmsay = New DBCommand
                        commandmsay.SPName = "SPGETSETRMSSERVERSETTINGS"
                        commandmsay.AddParam("P_TYPE", "SAVEAGRICOMMCX", DbType.String)
                        commandmsay.AddParam("P_DATA", strmsayId, DbType.String)
                        commandmsay.AddLanguageInSP = False
                        DT = gCommModule.IDB.GetDT(commandmsay)

                        ' As with SAVEDATA, only a first cell of "1" gives a message; any other
                        ' result is silent.
                        If DT.Rows.Count > 0 Then
                            If DT.Rows(0)(0) = "1" Then
                                MsgBox("Updated Successfully", MsgBoxStyle.Information, gCommModule.gsTitle)
                            End If
                        End If
                    Else
                        MsgBox("Please Add atleast a row", MsgBoxStyle.Information, gCommModule.gsTitle)
                    End If

                ElseIf TabControlRMS.SelectedTab.Name = "TabPageAutosquareoff" Then
                    ' Answering No skips the whole save.
                    If MsgBox("Changes will effect only either after the EOD/Restarting the RMS. Are You Sure To Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, gCommModule.gsTitle) = MsgBoxResult.Yes Then
                        Dim DTt As New DataTable
                        ' The current schema is kept so the Finally block can put it back after
                        ' each row has run with "FLIP_SURVEILLANCE".
                        Dim strsschemaa As String = gCommModule.IDB.Schema
                        gCommModule.IDB.Schema = ""
                        Dim prdctid As Integer = 0
                        Try
                            ' Each row is a separate procedure call, not one transaction. An
                            ' exception mid-loop leaves earlier rows saved, goes to the inner
                            ' Catch, and skips the success box.
                            For intcount As Integer = 1 To cgdAutoSquareoff.Rows - 1
                                Dim Commandasq As New DBCommand

                                gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"
                                Commandasq.SPName = "SPGETSETRMSSQROFFPRDCTS"
                                Commandasq.AddParam("P_Type", "SET", DbType.String)
                                Commandasq.AddParam("P_VENUECODE", cgdAutoSquareoff.GetData(intcount, "Venue").ToString(), DbType.String)
                                Commandasq.AddParam("P_PRODUCTNAME", cgdAutoSquareoff.GetData(intcount, "Product").ToString(), DbType.String)
                                ' Convert.ToInt32 throws on a non-numeric Productid cell, which
                                ' ends the loop through the inner Catch.
                                prdctid = Convert.ToInt32(cgdAutoSquareoff.GetData(intcount, "Productid").ToString())
                                Commandasq.AddParam("P_PORTFOLIOTYPE", prdctid, DbType.Int32)
                                Commandasq.AddParam("P_CLIENTTYPE", cgdAutoSquareoff.GetData(intcount, "ClientType").ToString(), DbType.String)
                                Dim intchecked As Integer = 0
                                ' CBool parses the cell text, so "True" sends 1 and "False" sends
                                ' 0 for P_AUTOSQROFFFLAG. Any other text throws.
                                If CBool(cgdAutoSquareoff.GetData(intcount, "AutoSquareOff").ToString()) Then
                                    intchecked = 1
                                End If
                                Commandasq.AddParam("P_AUTOSQROFFFLAG", intchecked, DbType.Int32)
                                Commandasq.AddLanguageInSP = False
                                DTt = gCommModule.IDB.GetDT(Commandasq)
                                ' One log entry is written per row after its call, with the same
                                ' status text whatever DTt holds.
                                gCommModule.InsertRMSSettingsLog("PRODUCTTYPE", cgdAutoSquareoff.GetData(intcount, "Venue").ToString() + "|" + cgdAutoSquareoff.GetData(intcount, "Product").ToString() + "|" + cgdAutoSquareoff.GetData(intcount, "ClientType").ToString(), "SUCESS", "Setting Produts")

                            Next
                            MessageBox.Show("Updated Successfully", "Flip Surveillance")
                        Catch ex As Exception
                            gCommModule.HandleExecption(ex.Message)
                        Finally
                            ' Trailing "_" and "." are trimmed from the saved schema on restore,
                            ' so a saved "X_" comes back as "X".
                            gCommModule.IDB.Schema = strsschemaa.TrimEnd("_"c, "."c)

                        End Try
                    End If
                    'Default settings changes
                ElseIf TabControlRMS.SelectedTab.Name = "TabGeneral" Then
                    ' Setvalues runs before ToRMSServerSettings, and neither runs unless
                    ' validateserversettings returns True.
                    If validateserversettings() Then
                        Setvalues()
                        ToRMSServerSettings()
                    End If
                ElseIf TabControlRMS.SelectedTab.Name = "tpgformula" Then
                    ' An empty lblMTM sends focus to the numerator box. An empty denominator box
                    ' is checked next, and either case stops before saveformula.
                    If lblMTM.Text = "" Then
                        Global.Message.Message.MsgRequired("", gCommModule.gsTitle)
                        txtMTMNumerator.Focus()
                        Exit Sub
                    End If
                    If txtMTMDenomenator.Text = "" Then
                        Global.Message.Message.MsgRequired("formula", gCommModule.gsTitle)
                        txtMTMDenomenator.Focus()
                        Exit Sub
                    End If
                    saveformula()
                End If


            End If

            'OMS changes
            If tvitems.SelectedNode.Name = "NodeOMS" Then
                If TabControlOMS.SelectedTab.Name = "tpg_BasketCreation" Then
                    BasketSaving()
                End If
                If TabControlOMS.SelectedTab.Name = "tab_BasketMapping" Then
                    BasketMappingSaving()
                End If
                If TabControlOMS.SelectedTab.Name = "tpgOMSGeneral" Then
                    MTMsaving()
                End If

            End If

            If tvitems.SelectedNode.Name = "NodeGeneral" Then

                If TabControlGeneral.SelectedTab.Name = "tpgCharts" Then
                    chartsaving()
                End If
            End If

            ' The NodeFH and NodeEC nodes have no save action.
            If tvitems.SelectedNode.Name = "NodeFH" Then

            End If
            If tvitems.SelectedNode.Name = "NodeEC" Then

            End If
            ' For NodeSettings no tab is checked; setUltimateSettings handles the whole save.
            If tvitems.SelectedNode.Name = "NodeSettings" Then
                setUltimateSettings()
            End If

        Catch ex As Exception
            ' Catches anything the branches above do not handle themselves, including the
            ' empty-string Remove and null selection cases.
            MessageBox.Show(ex.Message, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Stores the denominator text as typed in P_FORMULA_PARAMETER and its mapped form from
    ''' GetNewFormulaFields in P_REMARKS.
    ''' </summary>
    Private Sub saveformula()

        Dim DT As DataTable
        Try

            Dim strFormula As String = GetNewFormulaFields()
            Dim CommandInfo As New DBCommand
            CommandInfo.SPName = "FLIP_SURVEILLANCE_SPGETORSET_NLVFORMULAPARAM"
            CommandInfo.AddParam("P_Type", "SET", DbType.String)
            CommandInfo.AddParam("P_FORMULA_PARAMETER", txtMTMDenomenator.Text, DbType.String)
            CommandInfo.AddParam("P_REMARKS", strFormula, DbType.String)

            ' This is the only call in the file that sets AddLanguageInSP to True.
            CommandInfo.AddLanguageInSP = True
            ' The schema is blanked for this call only. The Finally block then sets it to
            ' "FLIP_SURVEILLANCE" rather than to a saved earlier value.
            gCommModule.IDB.Schema = ""
            DT = gCommModule.IDB.GetDT(CommandInfo)
            MessageBox.Show("Updated Successfully...", gCommModule.gsTitle)
            ' Exit Sub inside Try still runs the Finally block, so the schema is reset on both
            ' success and error.
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"
        End Try

    End Sub

    ''' <summary>
    ''' Splits the denominator text on "+" into terms and each term on "-" into tokens. Each token
    ''' found in dictkeyvalue is replaced by its mapped value with a sign, and tokens not in the
    ''' dictionary are dropped. With A→x, B→y and C→z, "A-B+C" gives "+x-y+z" and "-A" gives "-x".
    ''' An empty dictionary returns "".
    ''' </summary>
    Private Function GetNewFormulaFields() As String
        Dim val As String = ""
        If dictkeyvalue.Count > 0 Then
            Dim strformulaforMTM As String = txtMTMDenomenator.Text.Trim()
            Dim strkey As String
            Dim arykey() As String

            For Each _Key As String In strformulaforMTM.Split("+"c)
                strkey = _Key
                If Not String.IsNullOrEmpty(strkey) Then
                    arykey = strkey.Split("-"c)
                    If strkey.Contains("-") Then
                        Dim Counter As Integer = 0
                        For Each _Formula As String In arykey
                            If Not String.IsNullOrEmpty(_Formula) Then
                                If dictkeyvalue.ContainsKey(_Formula) Then
                                    ' Only the first non-empty token of a term that does not start
                                    ' with "-" gets "+"; later tokens get "-". Counter also
                                    ' advances past unknown tokens, so with Q unknown, "Q-B"
                                    ' yields "-y".
                                    If Not strkey.StartsWith("-") And Counter = 0 Then
                                        val += "+" + dictkeyvalue(_Formula)
                                    Else
                                        If Not String.IsNullOrEmpty(_Formula) Then
                                            val += "-" + dictkeyvalue(_Formula)
                                        End If
                                    End If

                                End If
                                Counter = Counter + 1
                            End If

                        Next

                    Else
                        ' This branch handles terms with no "-", so the term itself is the lookup
                        ' key.
                        If arykey.Length = 1 AndAlso dictkeyvalue.ContainsKey(strkey) Then
                            val += "+" + dictkeyvalue(strkey)
                        End If
                    End If

                Else
                    If dictkeyvalue.ContainsKey(strkey) Then
                        val += "+" + dictkeyvalue(strkey)
                    End If

                End If

            Next
        End If
        Return val
    End Function

    ''' <summary>
    ''' Writes two OMS company settings as lowercase "true" or "false": the chkincludeMTM state and
    ''' whether rbRMS is checked. Both commands are added to one DBTransactInfo and sent in a single
    ''' Execute call.
    ''' </summary>
    Private Sub MTMsaving()
        Try
            Dim key As DBKeyResult
            Dim Transact As New DBTransactInfo
            Dim Command As New DBCommand
            key = New DBKeyResult
            Command.SPName = "spIorUCompanysettings"
            Command.AddParam("p_AorE", "U", DbType.String)
            Command.AddParam("p_Ultimatekey", "appConfig.oms.needTotalMtmCalc", DbType.String)
            Dim strchkincludeMTM As String
            If chkincludeMTM.Checked Then
                strchkincludeMTM = "true"
            Else
                strchkincludeMTM = "false"
            End If
            Command.AddParam("p_Ultimatepath", strchkincludeMTM, DbType.String)
            Command.AddParam("p_COMPONENT", "OMS", DbType.String)
            Command.AddLanguageInSP = False
            Transact.AddDBCommand(Command)

            ' A fresh DBCommand is made so the first command already added to Transact keeps its
            ' own parameters.
            Command = New DBCommand
            Command.SPName = "spIorUCompanysettings"
            Command.AddParam("p_AorE", "U", DbType.String)
            Command.AddParam("p_Ultimatekey", "appConfig.oms.totalMtmCalcFromRMSFlag", DbType.String)
            Dim strrbRMS As String
            If rbRMS.Checked Then
                strrbRMS = "true"
            Else
                strrbRMS = "false"
            End If
            Command.AddParam("p_Ultimatepath", strrbRMS, DbType.String)
            Command.AddParam("p_COMPONENT", "OMS", DbType.String)
            Command.AddLanguageInSP = False
            Transact.AddDBCommand(Command)


            key = gCommModule.IDB.Execute(Transact)

            ' A result that is neither Failure nor Sucessfull shows no message.
            If key.Result = DBTransactionFrameWork.DBKeyResult.ExecuteResult.Failure Then
                Message.Message.MsgError(key.ErrorMsg, "")
            ElseIf key.Result = DBTransactionFrameWork.DBKeyResult.ExecuteResult.Sucessfull Then
                MessageBox.Show("Updated Successfully...", gCommModule.gsTitle)
            End If

            key = Nothing
            Command = Nothing
            Transact = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the tick-chart switch and the minimum plotting interval as two company settings
    ''' through one Execute call, after checking the interval box.
    ''' </summary>
    Private Sub chartsaving()
        Try
            If txtPlottingInterval.Text = "" Then
                MsgBox("Please Enter a value", MsgBoxStyle.Information, gCommModule.gsTitle)
                txtPlottingInterval.Focus()
                Exit Sub
            Else
                Dim strvalue As String
                Dim intcount As Integer = 0
                ' If TryParse fails, intcount stays 0. Text such as "abc" is therefore rejected by
                ' the same greater-than-zero check as "0" or "-5", while "10" passes.
                Integer.TryParse(txtPlottingInterval.Text, intcount)
                If intcount <= 0 Then
                    MsgBox("Please enter a value greater than zero", MsgBoxStyle.Information, gCommModule.gsTitle)
                    txtPlottingInterval.Focus()
                    Exit Sub
                Else

                    Dim key As DBKeyResult
                    Dim Transact As New DBTransactInfo
                    Dim Command As New DBCommand
                    key = New DBKeyResult
                    Command.SPName = "spIorUCompanysettings"
                    Command.AddParam("p_AorE", "U", DbType.String)
                    Command.AddParam("p_Ultimatekey", "DEFAULTTICKCHARTENABLE", DbType.String)

                    ' With no item selected, SelectedItem is Nothing and ToString throws into the
                    ' Catch below. Only the exact item "YES" maps to "TRUE"; all others send
                    ' "FALSE".
                    If cmbenableTickchart.SelectedItem.ToString() = "YES" Then
                        strvalue = "TRUE"
                    Else
                        strvalue = "FALSE"
                    End If
                    Command.AddParam("p_Ultimatepath", strvalue, DbType.String)
                    ' The component name comes from the form field strtickchartcomponent, and the
                    ' interval setting below uses strchartplotcomponent, rather than a literal
                    ' like "OMS".
                    Command.AddParam("p_COMPONENT", strtickchartcomponent, DbType.String)
                    Command.AddLanguageInSP = False
                    Transact.AddDBCommand(Command)

                    Command = New DBCommand
                    Command.SPName = "spIorUCompanysettings"
                    Command.AddParam("p_AorE", "U", DbType.String)
                    Command.AddParam("p_Ultimatekey", "MINIMUMCHARTPLOTINGINTERVALINSEC", DbType.String)

                    ' The raw box text is stored, not the parsed intcount.
                    Command.AddParam("p_Ultimatepath", txtPlottingInterval.Text, DbType.String)
                    Command.AddParam("p_COMPONENT", strchartplotcomponent, DbType.String)
                    Command.AddLanguageInSP = False
                    Transact.AddDBCommand(Command)


                    key = gCommModule.IDB.Execute(Transact)

                    If key.Result = DBTransactionFrameWork.DBKeyResult.ExecuteResult.Failure Then
                        Message.Message.MsgError(key.ErrorMsg, "")
                    ElseIf key.Result = DBTransactionFrameWork.DBKeyResult.ExecuteResult.Sucessfull Then
                        MessageBox.Show("Updated Successfully...", gCommModule.gsTitle)
                    End If

                    key = Nothing
                    Command = Nothing
                    Transact = Nothing
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

End Class
