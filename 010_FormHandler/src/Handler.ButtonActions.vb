' Wires the standard Add, Modify, Save, Delete, Cancel and Close buttons into a host form and runs
' each click as a cancellable chain of events. Each chain raises a Before event, then the main
' event, then an After event, and any handler can stop it by setting Cancel. The chain also
' updates the shared ButtonFlag state and calls ChangeButtonStatus. The buttons must be created
' before handlers are attached, before they are placed on the form and before they are positioned.
' The class also runs main searches and sub-searches through the shared objMainSearchInfo and
' starts audit-trail writes on a background thread. It builds stored-procedure commands for the
' user's locations and loads per-user colours once into shared FormAppearance state.
Partial Public Class Handler


#Region "Public UnLockModule UnLockResult"

    ''' <summary>
    ''' Mirrors the single number returned by spUnLockModule: 1 means unlocked and 0 means not
    ''' unlocked. Any other returned number still converts, but to an unnamed enum value.
    ''' </summary>
    Public Enum UnLockResult
        UnLocked = 1
        NotUnLocked = 0
    End Enum

    ''' <summary>
    ''' Identifies the lock by module, user, company and the form's window handle, passed as a
    ''' 64-bit number. The stored procedure's single long result becomes the return value.
    ''' </summary>
    Public Function UnLockModule() As UnLockResult

        Dim strCommand As New DBTransactionFrameWork.DBCommand
        strCommand.SPName = "spUnLockModule"
        strCommand.AddParam("moduleid", iModuleId, DbType.Int64)
        strCommand.AddParam("usercode", UserCode, DbType.String)
        strCommand.AddParam("companyid", CompanyId, DbType.Int64)
        strCommand.AddParam("FormHandle", lHandle.ToInt64(), DbType.Int64)
        strCommand.AddLanguageInSP = False
        UnLockModule = IDB.GetSingleLong(strCommand)

    End Function
#End Region

#Region "PUBLIC METHODS AND PROPERTIES"

    Public Property UserRights() As String
        Get
            UserRights = strUserRights
        End Get
        Set(ByVal value As String)
            ' The right flags are only ever switched on here. A later value that lacks a word
            ' leaves an earlier True in place. The match is a case-insensitive substring test, so
            ' "add,modify" sets two flags.
            strUserRights = value
            If InStr(value.ToUpper, "ADD") > 0 Then blnAddRight = True
            If InStr(value.ToUpper, "MODIFY") > 0 Then blnModifyRight = True
            If InStr(value.ToUpper, "DELETE") > 0 Then blnDeleteRight = True
        End Set
    End Property

    Public Property ButtonStatus() As CurrentEvent
        Get
            ButtonStatus = ButtonFlag
        End Get
        Set(ByVal value As CurrentEvent)
            ButtonFlag = value
        End Set
    End Property

#End Region

#Region "PRIVATE METHODS AND PROPERTIES"

    ''' <summary>
    ''' Every button gets the same size and the same Top of lngCommandTop, so they all sit on one
    ''' row. DrawLine draws its separator relative to that same row.
    ''' </summary>
    Private Function CreateButton(ByVal strName As String, ByVal strText As String) As Button

        Dim btn As New Button
        With btn
            .Name = strName
            .Width = BUTTON_WIDTH
            .Height = BUTTON_HIGHT
            .Top = lngCommandTop
            .Visible = True
            .Text = strText
        End With
        CreateButton = btn
    End Function

#Region "TOOL BAR MENU"

#Region "MODIFY"

    ''' <summary>
    ''' Runs BeforeModify, then switches to Modify mode, then raises Modify and AfterModify. A
    ''' Cancel set in BeforeModify stops everything. A Cancel set in Modify only suppresses
    ''' AfterModify.
    ''' </summary>
    Private Sub ModifyMe(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objEventArgs As New EventArgs

        objEventArgs.ALT = bAltHold
        objEventArgs.CTL = bCTLHold
        objEventArgs.Shift = bShiftHold

        RaiseEvent BeforeModify(sender, objEventArgs)

        If objEventArgs.Cancel Then Exit Sub

        ' With modify disabled the events still fire, but ButtonFlag and the button states stay
        ' unchanged. False is passed here, as AddMe does, whereas Save, Cancel, Delete and search
        ' pass True.
        If Not blnModifyDisable Then
            ButtonFlag = CurrentEvent.Modify
            ChangeButtonStatus(sender, False)
        End If

        RaiseEvent Modify(sender, objEventArgs)

        If objEventArgs.Cancel Then Exit Sub

        ' AfterModify receives the original click arguments, not objEventArgs.
        RaiseEvent AfterModify(sender, e)
    End Sub

#End Region

    ''' <summary>
    ''' Does nothing unless the audit trail is enabled. InsertAuditLog runs on this thread before
    ''' the background thread that writes the entry starts. Any exception reaches the caller as a
    ''' plain Exception carrying only the original message.
    ''' </summary>
    Public Sub SaveInAuditTrail(ByVal frmForm As Form, ByVal strOpr As String)
        Try
            If Not EnableAuditTrail Then Exit Sub
            ButtonFlag = FormHandler.Handler.CurrentEvent.Save
            InsertAuditLog(frmForm, strOpr)
            t_AuditTrail = New System.Threading.Thread(AddressOf SaveAuditTrail)
            t_AuditTrail.Start()
            CaptureControls(frmForm, FormHandler.Handler.ControlOperations.Unlock)
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

#Region "SAVE"

    ''' <summary>
    ''' Trims the form's inputs and raises BeforeSave and Save. If neither cancels and saving is not
    ''' disabled, it shows a message, returns to Save mode and starts the audit write. AfterSave and
    ''' the focus move happen whenever Save was not cancelled, even with saving disabled.
    ''' </summary>
    Private Sub SaveMe(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim objEventArgs As New SaveEventArgs

        objEventArgs.FormEvent = ButtonFlag
        objEventArgs.ALT = bAltHold
        objEventArgs.CTL = bCTLHold
        objEventArgs.Shift = bShiftHold

        BeforeSaveTrim(CType(sender, System.Windows.Forms.Button).Parent)
        RaiseEvent BeforeSave(sender, objEventArgs)
        If objEventArgs.Cancel Then Exit Sub

        ' Read again because a BeforeSave handler may have changed ButtonFlag through
        ' ButtonStatus.
        objEventArgs.FormEvent = ButtonFlag
        RaiseEvent Save(sender, objEventArgs)
        If Not objEventArgs.Cancel And Not blnSaveDisable Then
            If blnShowMsg Then
                ' The message is chosen from the Add or Modify mode that is still in ButtonFlag.
                ' That mode is overwritten with Save just below, so this check must come first.
                ' Other modes show no message.
                Select Case ButtonFlag
                    Case CurrentEvent.Add : Message.Message.Msg("Data saved successfully", "Save")
                    Case CurrentEvent.Modify : Message.Message.Msg("Data updated successfully", "Save")
                End Select
            End If
            ButtonFlag = CurrentEvent.Save
            ChangeButtonStatus(sender, True)
            If EnableAuditTrail Then
                t_AuditTrail = New System.Threading.Thread(AddressOf SaveAuditTrail)
                t_AuditTrail.Start()
            End If
        End If

        If Not objEventArgs.Cancel Then
            RaiseEvent AfterSave(sender, e)
            cmdClose.Focus()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Returns False, the function's default, only when the user answers No. Any other dialog
    ''' result confirms the deletion.
    ''' </summary>
    Private Function ValidateDeletion() As Boolean
        If Message.Message.MsgYesNo("Do you want to delete data", "Confirm") = DialogResult.No Then Exit Function
        ValidateDeletion = True
    End Function

#Region "Close"

    Private Sub CloseMe(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmform As New Form
        Using frmform
            frmform = CType(CType(sender, System.Windows.Forms.Button).Parent, Form)
            frmform.Close()
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Points the search at OtherIDB when one is given and otherwise at the handler's own IDB, then
    ''' loads it as a sub-search. On a pick the selected row goes into e.Result and
    ''' objMainSearchInfo is reset to CloneObjSearch. Every exit clears SearchCommand and
    ''' WhereCondition so the next search starts without them.
    ''' </summary>
    Private Sub ExecuteSub(ByVal sender As Object, ByVal e As SubSearchArgs, Optional ByVal OtherIDB As DBTransactionFrameWork.IDBOperation = Nothing)

        Try
            ' Without a command nothing is searched and e.Result is left untouched.
            If e.SearchCommand Is Nothing Then Exit Sub
            If OtherIDB Is Nothing Then
                objMainSearchInfo.IDB = IDB
            Else
                objMainSearchInfo.IDB = OtherIDB
            End If
            _Search.Culture = Culture
            objMainSearchInfo.InitialSearch = True
            objMainSearchInfo.SearchFrom = Global.SEARCH.SearchInfo.SearchType.SubSearch
            Dim loSubSearch As Global.SEARCH.SearchInfo = objMainSearchInfo
            _Search.Load(objMainSearchInfo, sender)
            ' After a pick Search_AfterSearch has moved objMainSearchInfo on to CloneObjSearch; the pick
            ' is read below from this search's own info.
            objMainSearchInfo = loSubSearch
            objMainSearchInfo.SearchCommand = Nothing
            objMainSearchInfo.WhereCondition = ""
        Catch ex As Exception
            Message.Message.HandleError(ex)
            objMainSearchInfo.SearchCommand = Nothing
            objMainSearchInfo.WhereCondition = ""
            Exit Sub
        End Try

        Try
            ' A false Status means nothing was picked, so e.Result stays as it was.
            If Not objMainSearchInfo.Status Then
                objMainSearchInfo.SearchCommand = Nothing
                objMainSearchInfo.WhereCondition = ""
                Exit Sub
            End If

            e.Result = objMainSearchInfo.SelectedRow

            objMainSearchInfo = CloneObjSearch
        Catch ex As Exception
            Message.Message.HandleError(ex)

        Finally
            objMainSearchInfo.SearchCommand = Nothing
            objMainSearchInfo.WhereCondition = ""
        End Try

    End Sub


    ''' <summary>
    ''' Lets the caller run the sub-search against another database connection instead of the
    ''' handler's own IDB.
    ''' </summary>
    Public Sub ExecuteSubSearch(ByVal sender As Object, ByVal e As SubSearchArgs, ByVal OtherIDB As DBTransactionFrameWork.IDBOperation)
        ExecuteSub(sender, e, OtherIDB)
    End Sub
    ''' <summary>
    ''' Passes no connection, so ExecuteSub falls back to the handler's IDB.
    ''' </summary>
    Public Sub ExecuteSubSearch(ByVal sender As Object, ByVal e As SubSearchArgs)
        ExecuteSub(sender, e)
    End Sub


#End Region

#Region "Main Search"

    ''' <summary>
    ''' Each main search starts from CloneObjSearch. PrepareMainSearch lets the form cancel, or
    ''' leave SearchCommand empty, to skip the search. A picked row goes to MainSearchResult, then
    ''' the handler switches to MainSearch mode and raises AfterMainSearch with the same arguments.
    ''' </summary>
    Private Sub MainSearchMe(ByVal sender As Object, ByVal e As KeyEventArgs)

        Try

            Dim objSearchArgs As New SearchArgs
            objMainSearchInfo = CloneObjSearch

            RaiseEvent PrepareMainSearch(sender, objSearchArgs)

            If objSearchArgs.Cancel Then Exit Sub
            If objSearchArgs.SearchCommand Is Nothing Then Exit Sub

            objMainSearchInfo.IDB = IDB
            _Search.Culture = Culture
            objMainSearchInfo.InitialSearch = True
            objMainSearchInfo.SearchFrom = Global.SEARCH.SearchInfo.SearchType.MainSearch
            _Search.Load(objMainSearchInfo, sender)
            objMainSearchInfo.SearchCommand = Nothing
            objMainSearchInfo.WhereCondition = ""
        Catch ex As Exception
            Message.Message.HandleError(ex)
            objMainSearchInfo.SearchCommand = Nothing
            objMainSearchInfo.WhereCondition = ""
            Exit Sub
        End Try

        Try

            ' A false Status means nothing was picked. No result event fires and the button states
            ' are left alone.
            If objMainSearchInfo.Status = False Then
                objMainSearchInfo.SearchCommand = Nothing
                objMainSearchInfo.WhereCondition = ""
                Exit Sub
            End If

            Dim objSearchResultArgs As New SearchResultArgs
            objSearchResultArgs.Result = objMainSearchInfo.SelectedRow
            RaiseEvent MainSearchResult(sender, objSearchResultArgs)

            ButtonFlag = CurrentEvent.MainSearch
            ChangeButtonStatus(sender, True)
            cmdClose.Focus()

            RaiseEvent AfterMainSearch(sender, objSearchResultArgs)

        Catch ex As Exception
            Message.Message.HandleError(ex)

        Finally
            objMainSearchInfo.SearchCommand = Nothing
            objMainSearchInfo.WhereCondition = ""
        End Try

    End Sub

#End Region

#Region "CANCEL"
    ''' <summary>
    ''' Unless BeforeCancel cancels, this switches to Cancel mode (when not disabled) and raises
    ''' Cancel. It raises AfterCancel only when Cancel was not cancelled. Focus moves to Close in
    ''' both cases.
    ''' </summary>
    Private Sub CancelMe(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objEventArgs As New EventArgs()

        objEventArgs.ALT = bAltHold
        objEventArgs.CTL = bCTLHold
        objEventArgs.Shift = bShiftHold

        RaiseEvent BeforeCancel(sender, objEventArgs)

        If objEventArgs.Cancel Then Exit Sub

        If Not blnCancelDisable Then
            ButtonFlag = CurrentEvent.Cancel
            ChangeButtonStatus(sender, True)
        End If

        RaiseEvent Cancel(sender, objEventArgs)

        If Not objEventArgs.Cancel Then RaiseEvent AfterCancel(sender, objEventArgs)

        cmdClose.Focus()
    End Sub
#End Region

#Region "DELETE"
    ''' <summary>
    ''' The confirmation is asked only when messages are shown. Without messages the delete goes
    ''' ahead without asking.
    ''' </summary>
    Private Sub DeleteMe(ByVal Sender As Object, ByVal e As System.EventArgs)
        If blnShowMsg Then If Not ValidateDeletion() Then Exit Sub

        Dim objCanDelete As New EventArgs()

        objCanDelete.ALT = bAltHold
        objCanDelete.CTL = bCTLHold
        objCanDelete.Shift = bShiftHold

        RaiseEvent BeforeDelete(Sender, objCanDelete)

        If objCanDelete.Cancel Then Exit Sub

        RaiseEvent Delete(Sender, objCanDelete)
        If Not objCanDelete.Cancel And Not blnDeleteDisable Then
            If blnShowMsg Then Message.Message.Msg("Data deleted successfully", "Delete")
            ' With auditing on, the buttons pass through Save mode and the audit write starts with
            ' operation "Delete". Delete mode is then set just below.
            If EnableAuditTrail Then
                strOpr = "Delete"
                ButtonFlag = FormHandler.Handler.CurrentEvent.Save
                ChangeButtonStatus(Sender, True)
                t_AuditTrail = New System.Threading.Thread(AddressOf SaveAuditTrail)
                t_AuditTrail.Start()
            End If
            ButtonFlag = CurrentEvent.Delete
            ChangeButtonStatus(Sender, True)
        End If

        If Not objCanDelete.Cancel Then RaiseEvent AfterDelete(Sender, e)

        cmdClose.Focus()
    End Sub
#End Region

#Region "AUDIT TRAIL"
    ''' <summary>
    ''' Runs on the background thread started by save, delete or SaveInAuditTrail. It executes the
    ''' pending transaction through ATIDB and then clears the shared audit fields. If Execute
    ''' throws, the catch discards the error and those fields keep their values.
    ''' </summary>
    Public Sub SaveAuditTrail()
        Try
            DBkeyResult = ATIDB.Execute(DBTran)
            DBkeyResult = Nothing
            lDBCommand = Nothing
            DBTran = Nothing
            iLoginCompanyId = 0
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "ADD"
    ''' <summary>
    ''' Follows the same Before, main and After chain as ModifyMe and enters Add mode with False.
    ''' Unlike the other actions it does not move focus to Close.
    ''' </summary>
    Private Sub AddMe(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim objCanAdd As New EventArgs()

        objCanAdd.ALT = bAltHold
        objCanAdd.CTL = bCTLHold
        objCanAdd.Shift = bShiftHold

        RaiseEvent BeforeAdd(sender, objCanAdd)

        If objCanAdd.Cancel Then Exit Sub

        If Not blnAddDisable Then
            ButtonFlag = CurrentEvent.Add
            ChangeButtonStatus(sender, False)
        End If

        RaiseEvent Add(sender, objCanAdd)

        If Not objCanAdd.Cancel Then RaiseEvent AfterAdd(sender, objCanAdd)

    End Sub
#End Region

    ''' <summary>
    ''' The buttons must already exist, because the handlers attach to the cmd fields. Search and
    ''' the sub-search are not wired here.
    ''' </summary>
    Private Sub AddHandlertoButton()
        AddHandler cmdAdd.Click, AddressOf AddMe
        AddHandler cmdDelete.Click, AddressOf DeleteMe
        AddHandler cmdClose.Click, AddressOf CloseMe
        AddHandler cmdCancel.Click, AddressOf CancelMe
        AddHandler cmdSave.Click, AddressOf SaveMe
        AddHandler cmdModify.Click, AddressOf ModifyMe
    End Sub

    ''' <summary>
    ''' The tab order is fixed as Add, Modify, Save, Delete, Cancel, Close, regardless of the order
    ''' in which the buttons are added to the form. User colours are applied only when user settings
    ''' are enabled and have been loaded.
    ''' </summary>
    Private Sub AddButtonInForm(ByVal frmForm As System.Windows.Forms.Form)
        cmdAdd.TabIndex = 0
        cmdModify.TabIndex = 1
        cmdSave.TabIndex = 2
        cmdDelete.TabIndex = 3
        cmdCancel.TabIndex = 4
        cmdClose.TabIndex = 5

        If FormAppearance.bUserFormSettingsEnabled And FormAppearance.bSetColor Then
            cmdAdd.BackColor = SetColor(FormAppearance.iButtonBackColor) : cmdAdd.ForeColor = SetColor(FormAppearance.iButtonColor)
            cmdModify.BackColor = SetColor(FormAppearance.iButtonBackColor) : cmdModify.ForeColor = SetColor(FormAppearance.iButtonColor)
            cmdSave.BackColor = SetColor(FormAppearance.iButtonBackColor) : cmdSave.ForeColor = SetColor(FormAppearance.iButtonColor)
            cmdDelete.BackColor = SetColor(FormAppearance.iButtonBackColor) : cmdDelete.ForeColor = SetColor(FormAppearance.iButtonColor)
            cmdCancel.BackColor = SetColor(FormAppearance.iButtonBackColor) : cmdCancel.ForeColor = SetColor(FormAppearance.iButtonColor)
            cmdClose.BackColor = SetColor(FormAppearance.iButtonBackColor) : cmdClose.ForeColor = SetColor(FormAppearance.iButtonColor)
        End If

        frmForm.Controls.Add(cmdAdd)
        frmForm.Controls.Add(cmdClose)
        frmForm.Controls.Add(cmdCancel)
        frmForm.Controls.Add(cmdDelete)
        frmForm.Controls.Add(cmdModify)
        frmForm.Controls.Add(cmdSave)
    End Sub

    ''' <summary>
    ''' The ampersand marks the Alt access key. Close uses "l" because Cancel already takes "C".
    ''' </summary>
    Private Sub CreateButtonInForm()
        cmdAdd = CreateButton("cmdAdd", "&Add") : cmdAdd.AccessibleName = "Add"
        cmdSave = CreateButton("cmdSave", "&Save") : cmdSave.AccessibleName = "Save"
        cmdCancel = CreateButton("cmdCancel", "&Cancel") : cmdCancel.AccessibleName = "Cancel"
        cmdModify = CreateButton("cmdModify", "&Modify") : cmdModify.AccessibleName = "Modify"
        cmdDelete = CreateButton("cmdDelete", "&Delete") : cmdDelete.AccessibleName = "Delete"
        cmdClose = CreateButton("cmdClose", "C&lose") : cmdClose.AccessibleName = "Close"
    End Sub

    ''' <summary>
    ''' Add, Modify and Delete run rightward from x 10, each one BUTTON_WIDTH further on. Close sits
    ''' 90 pixels in from the right, with Cancel and Save each one BUTTON_WIDTH further left. For a
    ''' width of 800, Close is at 710 and Cancel is at 710 minus BUTTON_WIDTH.
    ''' </summary>
    Private Sub LocateButton(ByVal lngFormWidth As Long)
        cmdAdd.Left = 10
        cmdModify.Left = cmdAdd.Left + BUTTON_WIDTH
        cmdDelete.Left = cmdModify.Left + BUTTON_WIDTH
        cmdClose.Left = lngFormWidth - 90
        cmdCancel.Left = cmdClose.Left - BUTTON_WIDTH
        cmdSave.Left = cmdCancel.Left - BUTTON_WIDTH
    End Sub

    ''' <summary>
    ''' Paints a one-pixel black line across the whole form, 6 pixels above the button row. Nothing
    ''' is drawn for the ar-SA culture.
    ''' </summary>
    Private Sub DrawLine(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not Culture Is Nothing Then
            If Culture.IetfLanguageTag = "ar-SA" Then Exit Sub
        End If


        Dim gr As Graphics
        Dim pen As Pen

        Dim frmForm As Form = CType(sender, Form)
        pen = New Pen(Color.Black)
        pen.Width = 1.0

        gr = frmForm.CreateGraphics()

        gr.DrawLine(pen, 0, (lngCommandTop - 6), frmForm.Width, (lngCommandTop - 6))

        pen.Dispose()
        gr.Dispose()
    End Sub

#Region "Print Executer"
    Public Sub ExecutePrint(ByVal Report As CrystalReport)
        Try
            If Report.MDIForm Is Nothing Then
                Message.Message.MsgWarning("Please set the MDI form", "MDI Form Required")
                Exit Sub
            End If
            Report.CrystalReportPath = Application.StartupPath
            Report.LoadReport(Report.CallFromEmail, Report.MDIForm)
        Catch ex As Exception

            'if the user presses cancel button then 
            'report.LoadReport() function returns error so we will not show the Message for this.

        End Try
    End Sub
#End Region

#Region "PLUG LANGUAGE RESOURCE"

    ''' <summary>
    ''' Trims the translation of sValue and falls back to the key itself when the result is empty.
    ''' For example, "Save" with no translation returns "Save".
    ''' </summary>
    Public ReadOnly Property GetLangValue(ByVal sValue As String) As String
        Get
            Dim sLangValue As String = lang.getValue(sValue).Trim()
            GetLangValue = IIf(sLangValue = "", sValue, sLangValue)
        End Get
    End Property

    ''' <summary>
    ''' Only rebuilds the language resource for the current Culture. It does not touch any form
    ''' text.
    ''' </summary>
    Public Sub PlugLanguageIn()
        lang = New LanguageResource.LanguageResource(Culture)
    End Sub

    ''' <summary>
    ''' Also translates the form caption, using its AccessibleName as the key, and keeps the
    ''' existing caption when no translation is found. blnPlugInSuccess records whether this worked,
    ''' and a failure shows an error instead of throwing.
    ''' </summary>
    Private Sub PlugLanguageIn(ByVal objForm As System.Windows.Forms.Form)
        Try
            lang = New LanguageResource.LanguageResource(Culture)
            Dim strText As String = lang.getValue(objForm.AccessibleName).Trim()
            objForm.Text = IIf(strText = "", objForm.Text, strText)
            blnPlugInSuccess = True
        Catch ex As Exception
            blnPlugInSuccess = False
            Message.Message.MsgError("Unable to support this language", "Plugin Error")
        End Try
    End Sub

#End Region

#Region "User Access Locations"

    ''' <summary>
    ''' Builds, but does not run, a spSubSearch command for the handler's company. A field name not
    ''' already starting with a quote is wrapped in quotes, so AccessLocations becomes
    ''' 'AccessLocations'. strWhere is passed through unchanged.
    ''' </summary>
    Public Function SubSearch(ByVal strField As String, ByVal strTable As String, ByVal strWhere As String) As DBTransactionFrameWork.DBCommand
        Dim strCommand As New DBTransactionFrameWork.DBCommand
        If Not Left(strField, 1) = "'" Then strField = "'" & strField & "'"
        strCommand.AddLanguageInSP = False
        strCommand.SPName = "spSubSearch"
        strCommand.AddParam("CompanyId", intCompanyId, DbType.Int64)
        strCommand.AddParam("FieldName", strField, DbType.String)
        strCommand.AddParam("TableName", strTable, DbType.String)
        strCommand.AddParam("where", strWhere, DbType.String)
        SubSearch = strCommand
    End Function

    ''' <summary>
    ''' Looks up the user's access locations with the user code's quotes doubled, so AB'C becomes
    ''' UserCode='AB''C'. A null or empty result becomes two single quotes, so the value is never an
    ''' empty string.
    ''' </summary>
    Public ReadOnly Property GetUserAccessLocation() As String
        Get
            Dim strValue As String = ""
            Dim strCommand As DBTransactionFrameWork.DBCommand

            strCommand = SubSearch("AccessLocations", "wUserlocationsNew", "UserCode='" & Replace(strUserCode, "'", "''") & "'")
            strValue = "" & IDB.GetSingleString(strCommand)
            If strValue = "" Then strValue = "''"
            GetUserAccessLocation = strValue
        End Get
    End Property

    ''' <summary>
    ''' Shared, so one value applies to every Handler instance.
    ''' </summary>
    Public Shared Property AccessInAllLocation() As String
        Get
            AccessInAllLocation = strAccessInAllLocation
        End Get
        Set(ByVal value As String)
            strAccessInAllLocation = value
        End Set
    End Property

    Public ReadOnly Property GetUserAccessLocationId() As String
        Get
            Dim strValue As String = ""
            Dim strCommand As DBTransactionFrameWork.DBCommand

            ' Only an exact, case-sensitive "SUBBROKER" user type reads the other table. All other
            ' types read wUserlocationsNew.
            If UserType = "SUBBROKER" Then
                strCommand = SubSearch("AccessLocations", "DRABEVO_BranchWUserlocations", "UserCode='" & Replace(strUserCode, "'", "''") & "'")
            Else
                strCommand = SubSearch("AccessLocations", "wUserlocationsNew", "UserCode='" & Replace(strUserCode, "'", "''") & "'")
            End If

            strValue = "" & IDB.GetSingleString(strCommand)
            If strValue = "" Then strValue = "''"
            Return strValue
        End Get
    End Property

    ''' <summary>
    ''' Reads RegionId with the same quoting and empty-result handling as the location lookups.
    ''' </summary>
    Public ReadOnly Property GetUserAccessRegionId() As String
        Get
            Dim strValue As String = ""
            Dim strCommand As DBTransactionFrameWork.DBCommand

            strCommand = SubSearch("RegionId", "wUserlocationsNew", "UserCode='" & Replace(strUserCode, "'", "''") & "'")
            strValue = "" & IDB.GetSingleString(strCommand)
            If strValue = "" Then strValue = "''"

            Return strValue
        End Get
    End Property

#End Region

#Region "INITIALIZE MENU AND TOOL BAR"
    ''' <summary>
    ''' Copies the handle-supplied menu and toolbar items into the fields in use. The Find button is
    ''' copied only when one was supplied, so an existing value is not replaced with Nothing.
    ''' </summary>
    Private Sub InitializeMenu_ToolBar()
        tlbMainToolStrip = tlbHandleToolStrip

        mnuAdd = mnuHandleAdd

        mnuModify = mnuHandleModify

        mnuDelete = mnuHandleDelete

        mnuFind = mnuHandleFind

        If Not ToolBarHandlebtnFind Is Nothing Then
            ToolBarbtnFind = ToolBarHandlebtnFind
        End If
    End Sub
#End Region

    ' **********************************************************************************
    '   Function Name   :   SetColor
    '   Description     :   Convert into System Color
    '   Parameters      :   sColor - Color Number as String
    '   Returns         :   Color
    ' **********************************************************************************
    Private Shared Function SetColor(ByVal sColor As String) As System.Drawing.Color
        ' The string must parse as an integer, which becomes the colour's packed ARGB value. A
        ' non-numeric string makes the conversion throw.
        SetColor = System.Drawing.Color.FromArgb(CType(sColor, Integer))
    End Function


    ''' <summary>
    ''' Shared and loaded once: after a successful load bSetColor is True and later calls return
    ''' immediately. Only the first row is read. A null or empty table leaves bSetColor False, so
    ''' the next call tries again.
    ''' </summary>
    Public Shared Sub SetUserFormSettings()
        If FormAppearance.bSetColor Then Exit Sub
        Dim dtAppSetting As DataTable = UserFormSettings.GetUserSettingsData()
        If Not (dtAppSetting Is Nothing) Then
            If (dtAppSetting.Rows.Count > 0) Then
                FormAppearance.iFormAppearance = CStr(dtAppSetting.Rows(0)("formcolour"))
                FormAppearance.iFormBackColor = CStr(dtAppSetting.Rows(0)("formbackcolour"))
                FormAppearance.iButtonBackColor = CStr(dtAppSetting.Rows(0)("buttonbackcolour"))
                FormAppearance.iButtonColor = CStr(dtAppSetting.Rows(0)("buttoncolour"))
                FormAppearance.iInputBackColor = CStr(dtAppSetting.Rows(0)("inputbackcolour"))
                FormAppearance.iInputColor = CStr(dtAppSetting.Rows(0)("inputcolour"))
                FormAppearance.iGridColor1 = CStr(dtAppSetting.Rows(0)("gridcolour1"))
                FormAppearance.iGridBackColor1 = CStr(dtAppSetting.Rows(0)("gridbackcolour1"))
                FormAppearance.iGridColor2 = CStr(dtAppSetting.Rows(0)("gridcolour2"))
                FormAppearance.iGridBackColor2 = CStr(dtAppSetting.Rows(0)("gridbackcolour2"))
                FormAppearance.iTextAppear = CShort(dtAppSetting.Rows(0)("appearance"))
                FormAppearance.bSetColor = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the shared settings if needed and colours the form only when loading succeeded. Button
    ''' colours are applied separately in AddButtonInForm.
    ''' </summary>
    Private Sub InitializeFormSettings(ByVal objForm As System.Windows.Forms.Form)
        If FormAppearance.bUserFormSettingsEnabled Then
            SetUserFormSettings()


            If FormAppearance.bSetColor Then
                objForm.BackColor = System.Drawing.Color.FromArgb(CInt(FormAppearance.iFormBackColor)) ' BACKCOLOR
                objForm.ForeColor = System.Drawing.Color.FromArgb(CInt(FormAppearance.iFormAppearance)) ' FORECOLOR

            End If
        End If
    End Sub
#End Region

End Class
