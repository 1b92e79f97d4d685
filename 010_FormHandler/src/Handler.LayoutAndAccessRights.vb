' Applies one ControlOperations mode to every control on a form and turns the user's stored rights
' into the enabled state of the form's buttons, toolstrip items and menus. CaptureControls resets
' the shared Stack, iTop and container lists, then HandleSubControls and the recursive
' HandleControls walk every nested container. ChangeButtonStatus picks the mode from ButtonFlag,
' carries the pending "Add"/"Modify" in strOpr into an audit log on Save, and ends with
' UpdateButtonStatus. GetAccessRights fills the blnXxxRight flags, iModuleId and lHandle from a
' cached or fetched rights row, so it must run before the button updates and LockModule.
Imports DBTransactionFrameWork
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports c1.Win.C1FlexGrid
Imports RTLSolutionCS

Partial Public Class Handler

#Region "Form Functions"

#Region "Form Settings"
    ''' <summary>
    ''' Reset All the control to Respective Status
    ''' </summary>
    ''' <param name="objItem">Container control</param>
    ''' <param name="intOpr">ControlOperations</param>
    ''' <remarks>Indicates the Status of Control for Lock the control for Clear and Unlock the Control</remarks>
    Private Sub HandleControls(ByVal objItem As Control, ByVal intOpr As ControlOperations)
        ' Only direct children are checked here; anything deeper is reached through the recursive
        ' call below, which runs once per matching container.
        For Each objControl As Control In objItem.Controls
            ' InStr tests whether the upper-cased type name occurs anywhere inside the comma list,
            ' so any type name that is a substring of the list also counts as a container.
            If InStr(strContainer, TypeName(objControl).ToUpper) > 0 Then

                Select Case TypeName(objControl).ToUpper
                    Case "TABCONTROL"
                        Dim tabC As Windows.Forms.TabControl = objControl
                        ' A tab control with no pages makes TabPages(0) throw, so each tab control
                        ' reached here needs at least one page.
                        tabC.SelectedTab = tabC.TabPages(0)
                        ' Colours are applied only when FormAppearance asks for them; otherwise
                        ' the pages keep their designer colours.
                        If FormAppearance.bSetColor = True Then
                            Dim objTabPage As TabPage
                            For Each objTabPage In tabC.TabPages
                                objTabPage.BackColor = SetColor(FormAppearance.iFormBackColor)
                                objTabPage.ForeColor = SetColor(FormAppearance.iInputColor)
                            Next
                        End If
                    ' Repeats the TABCONTROL branch for RTLTabControl, which is typed separately
                    ' so its own TabPages can be reached.
                    Case "RTLTABCONTROL"
                        Dim tabC As RTLTabControl = objControl
                        tabC.SelectedTab = tabC.TabPages(0)
                        If FormAppearance.bSetColor Then
                            Dim objTabPage As TabPage
                            For Each objTabPage In tabC.TabPages
                                objTabPage.BackColor = SetColor(FormAppearance.iFormBackColor)
                                objTabPage.ForeColor = SetColor(FormAppearance.iInputColor)
                            Next
                        End If
                End Select

                ' The container is pushed before descending, and each nested HandleControls pops
                ' once when its loop ends.
                Push(objControl)
                ' HandleSubControls runs on the container before HandleControls looks for
                ' containers nested inside it.
                HandleSubControls(objControl, intOpr)
                HandleControls(objControl, intOpr)
            End If
        Next
        ' Only the pop has an effect: objItem is passed ByVal, so the assignment never reaches the
        ' caller.
        objItem = Pop()
    End Sub
    ''' <summary>
    ''' Call this Function to Perform Form Level Functions
    ''' </summary>
    ''' <param name="frmForm">Captures Control of frmForm</param>
    ''' <remarks></remarks>
    Public Sub SetLayOut(ByVal frmForm As Windows.Forms.Form, Optional ByVal intOpr As ControlOperations = ControlOperations.Load)
        ' Form settings are set up first so that the language plug-in and the control passes below
        ' work on an initialised form.
        InitializeFormSettings(frmForm)

        ' PlugLanguageIn is called twice, once without arguments and once with the form for its
        ' grids.
        If PlugLanguage = True Then
            PlugLanguageIn() 'Call function to plug-in language
            PlugLanguageIn(frmForm) 'Call function to plug-in language for dataflexgrid
        End If

        ' A Load pass always runs first and the requested operation runs after it, so with the
        ' default intOpr the Load pass simply runs twice.
        CaptureControls(frmForm, ControlOperations.Load)
        CaptureControls(frmForm, intOpr)
    End Sub
    ''' <summary>
    ''' Sets the Control on Form
    ''' </summary>
    ''' <param name="objItem">Form Name</param>
    ''' <param name="intOpr">Operation to be performed like ClearAndUnlock, ClearAndLock and Unlock</param>
    ''' <remarks>Call this Fuction to Lock the Control, Unlock the Control and Clear and Lock the Control</remarks>
    Public Sub CaptureControls(ByVal objItem As Windows.Forms.Form, ByVal intOpr As ControlOperations)
        ' Resets the shared stack that HandleControls pushes and pops, so a walk never inherits
        ' entries left by an earlier form.
        Stack = New Object(0) {}
        iTop = -1
        ' The fixed container type names are joined with UserContainerControls; HandleControls
        ' compares upper-case type names against this string, so any extra names should be
        ' upper-case and comma-separated.
        strContainer = "GROUPBOX,TABCONTROL,PANEL,SPLITTERPANEL,SPLITCONTAINERS,SPLITCONTAINER,TABPAGE,RTLTABCONTROL,RTLLISTVIEW,RTLTREEVIEW," & UserContainerControls
        ' Labels, tooltips and the user-supplied exclusions go into strExcludeSingleItem, which
        ' this file never reads directly.
        strExcludeSingleItem = "LABEL,TOOLTIP," & strExcludeUserItem & ""

        ' The form itself is treated as the first container: its direct controls go to
        ' HandleSubControls, and then HandleControls descends into nested containers.
        HandleSubControls(objItem, intOpr)
        HandleControls(objItem, intOpr)

        Stack = New Object(0) {}
        ' The stack is cleared again and the form is re-enabled whatever mode was applied, so
        ' locking acts on individual controls and never on the form.
        objItem.Enabled = True

    End Sub

    ''' <summary>
    ''' Changes the Status of Buttons according  to Key Pressed
    ''' </summary>
    ''' <param name="sender">form Name</param>
    ''' <param name="blnEnable">Status of Form</param>
    ''' <remarks></remarks>
    Private Sub ChangeButtonStatus(ByVal sender As Object, ByVal blnEnable As Boolean)

        ' Each case passes the clicked button's Parent to CaptureControls, whose parameter is a
        ' Form, so the buttons must sit directly on the form.
        Select Case ButtonFlag
            Case CurrentEvent.Add
                ' strOpr keeps the pending operation name until Save hands it to InsertAuditLog.
                strOpr = "Add"

                ' When both flags are set, Add unlocks without clearing, so the values already
                ' shown stay as the starting point for the new record.
                If bCTLHold = True And bEnableCTLAdd = True Then
                    CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.unlock)
                Else
                    CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.ClearAndUnlock)
                End If
            Case CurrentEvent.Delete, CurrentEvent.Find
                CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.ClearAndLock)
            Case CurrentEvent.Cancel
                ' After a successful language plug-in, Cancel reruns the Load pass; otherwise it
                ' clears and locks the same way Delete and Find do.
                If PlugLanguage = True And blnPlugInSuccess = True Then
                    CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.Load)
                Else
                    CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.ClearAndLock)
                End If
            Case CurrentEvent.Modify
                strOpr = "Modify"
                CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.Unlock)
            Case CurrentEvent.Save
                ' With the audit trail on, InsertAuditLog ends with a Save pass instead of the
                ' Lock pass used otherwise.
                If EnableAuditTrail Then
                    InsertAuditLog(CType(sender, Windows.Forms.Button).Parent, strOpr)
                Else
                    CaptureControls(CType(sender, Windows.Forms.Button).Parent, ControlOperations.Lock)
                End If
            Case CurrentEvent.exitt
                ' Exit is tied to no sender, so cmdSave's parent is used to find the form.
                CaptureControls(cmdSave.Parent, ControlOperations.Lock)
        End Select

        ' Buttons are updated after the controls, and UpdateButtonStatus reads the same ButtonFlag
        ' for its final overrides.
        UpdateButtonStatus(blnEnable)

    End Sub

    ''' <summary>
    ''' Insert Operation Performed by User in Table
    ''' </summary>
    ''' <param name="frmForm">Form Name</param>
    ''' <param name="strOperation">Operation Performed by User</param>
    ''' <remarks>It insert information in Table</remarks>
    Private Sub InsertAuditLog(ByVal frmForm As Windows.Forms.Form, ByVal strOperation As String)
        Dim aryObj As Object
        Dim i As Short

        ' Builds a SpInsertLog command and then one SPInsertKeyInfo command per key pair, all
        ' gathered on a new DBTran.
        lDBCommand = New DBTransactionFrameWork.DBCommand

        DBTran = New DBTransactionFrameWork.DBTransactInfo
        ' The "##LogID##" token registered as a DB key on DBTran is also passed as the LogID
        ' parameter of every command below.
        DBTran.AddDBKey("LogID", "##LogID##")

        lDBCommand.SPName = "SpInsertLog"

        lDBCommand.AddLanguageInSP = False

        lDBCommand.AddParam("LogID", "##LogID##", DbType.Int64)
        ' An MDI child takes the project name from its parent through a late-bound call; a form
        ' with no parent uses this handler's own sProjectName.
        If (frmForm.ParentForm Is Nothing) = True Then
            lDBCommand.AddParam("Project", sProjectName, DbType.String)
        Else
            lDBCommand.AddParam("Project", CObj(frmForm.ParentForm).sProjectName, DbType.String)
        End If
        lDBCommand.AddParam("FormName", frmForm.Text, DbType.String)
        lDBCommand.AddParam("Operation", strOperation, DbType.String)
        lDBCommand.AddParam("UserName", strUserCode, DbType.String)
        lDBCommand.AddParam("Hint", frmForm.Text, DbType.String)
        lDBCommand.AddParam("Exe", strExe, DbType.String)
        lDBCommand.AddParam("FormFullName", frmForm.Name, DbType.String)
        lDBCommand.AddParam("FormTag", frmForm.Tag & "", DbType.String)
        ' Comparing with Nothing tests for the default value of iLoginCompanyId's type, so an
        ' unset login company falls back to CompanyId.
        If iLoginCompanyId = Nothing Then
            lDBCommand.AddParam("CompanyId", CompanyId, DbType.Int64)
        Else
            lDBCommand.AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
        End If

        DBTran.AddDBCommand(lDBCommand)

        If arr.Count > 0 Then
            For i = 0 To arr.Count - 1
                ' Each arr entry is read as "value,key": for "1001,CustomerCode", KeyValue is
                ' "1001" and KeyName is "CustomerCode". An entry without a comma has no index 1
                ' and throws.
                aryObj = Split(arr.Item(i), ",")
                lDBCommand = New DBTransactionFrameWork.DBCommand

                lDBCommand.SPName = "SPInsertKeyInfo"
                lDBCommand.AddLanguageInSP = False

                lDBCommand.AddParam("LogID", "##LogID##", DbType.Int64)
                lDBCommand.AddParam("KeyName", aryObj(1), DbType.String)
                lDBCommand.AddParam("KeyValue", aryObj(0), DbType.String)
                If iLoginCompanyId = Nothing Then
                    lDBCommand.AddParam("CompanyId", CompanyId, DbType.Int64)
                Else
                    lDBCommand.AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                End If

                DBTran.AddDBCommand(lDBCommand)

            Next
        End If
        ' arr is emptied after it is read, so the next save logs only the pairs gathered after
        ' this one.
        arr.Clear()
        CaptureControls(frmForm, ControlOperations.Save)
    End Sub
    ''' <summary>
    ''' Updates the Button and Menu Item Status
    ''' </summary>
    ''' <param name="blnEnable">Status to be set</param>
    ''' <remarks>Call this Function to Change the Status of Button</remarks>
    Private Sub UpdateButtonStatus(ByVal blnEnable As Boolean)
        ' With no toolstrip, all toolstrip items and menu entries are skipped, so only the command
        ' buttons change.
        Dim bToolStripExist As Boolean = True

        If tlbMainToolStrip Is Nothing Then
            bToolStripExist = False
        End If
        ' When enabling, each action ends up enabled only if the user also holds its right; with
        ' blnEnable True and blnAddRight False, Not blnEnable gives False.
        If blnEnable = True Then
            If blnAddRight = True Then
                cmdAdd.Enabled = blnEnable
                If bToolStripExist = True Then
                    tlbMainToolStrip.Items("tsbtnAdd").Enabled = blnEnable
                    mnuAdd.Enabled = blnEnable
                End If
            Else
                cmdAdd.Enabled = Not blnEnable
                If bToolStripExist = True Then
                    tlbMainToolStrip.Items("tsbtnAdd").Enabled = Not blnEnable
                    mnuAdd.Enabled = Not blnEnable
                End If
            End If

            ' On Cancel, Modify and Delete are left alone here, and the Select at the end then
            ' disables them.
            If ButtonFlag <> CurrentEvent.cancel Then
                If blnModifyRight = True Then
                    cmdModify.Enabled = blnEnable
                    If bToolStripExist = True Then
                        tlbMainToolStrip.Items("tsbtnModify").Enabled = blnEnable
                        mnuModify.Enabled = blnEnable
                    End If
                Else
                    cmdModify.Enabled = Not blnEnable
                    If bToolStripExist = True Then
                        tlbMainToolStrip.Items("tsbtnModify").Enabled = Not blnEnable
                        mnuModify.Enabled = Not blnEnable
                    End If
                End If

                If blnDeleteRight = True Then
                    cmdDelete.Enabled = blnEnable
                    If bToolStripExist = True Then
                        tlbMainToolStrip.Items("tsbtnDelete").Enabled = blnEnable
                        mnuDelete.Enabled = blnEnable
                    End If
                Else
                    cmdDelete.Enabled = Not blnEnable
                    If bToolStripExist = True Then
                        tlbMainToolStrip.Items("tsbtnDelete").Enabled = Not blnEnable
                        mnuDelete.Enabled = Not blnEnable
                    End If
                End If
            End If

            ' Print exists only as a toolstrip item, so it has no command button or menu to
            ' update.
            If bToolStripExist = True Then
                If blnPrintRight = True Then
                    tlbMainToolStrip.Items("tsbtnPrint").Enabled = blnEnable
                Else
                    tlbMainToolStrip.Items("tsbtnPrint").Enabled = Not blnEnable
                End If
            End If
        Else
            ' When disabling, every action is turned off whatever the user's rights.
            cmdAdd.Enabled = blnEnable
            cmdModify.Enabled = blnEnable
            cmdDelete.Enabled = blnEnable
            If bToolStripExist = True Then
                tlbMainToolStrip.Items("tsbtnAdd").Enabled = blnEnable
                tlbMainToolStrip.Items("tsbtnModify").Enabled = blnEnable
                tlbMainToolStrip.Items("tsbtnDelete").Enabled = blnEnable
                mnuAdd.Enabled = blnEnable
                mnuModify.Enabled = blnEnable
                mnuDelete.Enabled = blnEnable
                tlbMainToolStrip.Items("tsbtnPrint").Enabled = blnEnable
            End If
        End If

        ' Cancel and Save always take the opposite state of the actions above, while Close and
        ' Find stay enabled in every state.
        cmdCancel.Enabled = Not blnEnable
        cmdSave.Enabled = Not blnEnable
        cmdClose.Enabled = True

        If bToolStripExist = True Then
            tlbMainToolStrip.Items("tsbtnCancel").Enabled = Not blnEnable
            tlbMainToolStrip.Items("tsbtnSave").Enabled = Not blnEnable
            tlbMainToolStrip.Items("tsbtnClose").Enabled = True
            tlbMainToolStrip.Items("tsbtnFind").Enabled = True
        End If

        ' These overrides run last: after Cancel, Delete or Find no record is selected, so Modify,
        ' Delete and Print are forced off; Exit forces Cancel back on.
        Select Case ButtonFlag
            Case CurrentEvent.Cancel, CurrentEvent.Delete, CurrentEvent.Find
                cmdDelete.Enabled = False
                cmdModify.Enabled = False
                If bToolStripExist = True Then
                    tlbMainToolStrip.Items("tsbtnDelete").Enabled = False
                    tlbMainToolStrip.Items("tsbtnPrint").Enabled = False
                    tlbMainToolStrip.Items("tsbtnModify").Enabled = False
                    mnuModify.Enabled = False
                    mnuDelete.Enabled = False
                End If
            Case CurrentEvent.exitt
                cmdCancel.Enabled = True
                If bToolStripExist = True Then
                    tlbMainToolStrip.Items("tsbtnCancel").Enabled = True
                End If
        End Select

    End Sub

#End Region

#Region "Access Rights"
    ''' <summary>
    ''' Each of these five properties only stores and returns its own flag; setting one runs no
    ''' other logic.
    ''' </summary>
    Public Property DisableAdd() As Boolean
        Get
            Return blnAddDisable
        End Get
        Set(ByVal blnAddDisableBtn As Boolean)
            blnAddDisable = blnAddDisableBtn
        End Set
    End Property
    Public Property DisableModify() As Boolean
        Get
            Return blnModifyDisable
        End Get
        Set(ByVal blnModifyDisableBtn As Boolean)
            blnModifyDisable = blnModifyDisableBtn
        End Set
    End Property
    Public Property DisableCancel() As Boolean
        Get
            Return blnCancelDisable
        End Get
        Set(ByVal blnCancelDisableBtn As Boolean)
            blnCancelDisable = blnCancelDisableBtn
        End Set
    End Property
    Public Property DisableDelete() As Boolean
        Get
            Return blnDeleteDisable
        End Get
        Set(ByVal blnDeleteDisableBtn As Boolean)
            blnDeleteDisable = blnDeleteDisableBtn
        End Set
    End Property
    Public Property DisableSave() As Boolean
        Get
            Return blnSaveDisable
        End Get

        Set(ByVal blnSaveDisableBtn As Boolean)
            blnSaveDisable = blnSaveDisableBtn
        End Set
    End Property

    Public Sub GetAccessRights(ByVal Form As Object)
        ' Form is late-bound, so any object with ParentForm, Handle, Text and AccessibleName
        ' members works here.
        If Form.ParentForm IsNot Nothing Then
            sProjectName = Form.ParentForm.sProjectName
        End If
        ' The window handle is kept for the FormId parameter of spUserRights and the FormHandle
        ' parameter of LockModule.
        lHandle = CType(Form.Handle, IntPtr)
        ' Controls are unlocked only when rights were resolved; the private function also returns
        ' True when user rights are switched off.
        If Not GetAccessRights(Form.Text.ToString() & "", Form.AccessibleName & "") Then
            Exit Sub
        Else
            CaptureControls(Form, ControlOperations.Unlock)
        End If
    End Sub
    ''' <summary>
    ''' With an empty access name, the two-argument overload falls back to using FormName as the
    ''' access name.
    ''' </summary>
    Private Sub GetAccessRights(ByVal FormName As String)
        GetAccessRights(FormName, "")
    End Sub
    Public Sub AuditTrailConnection()
        Dim lDRRow As DataRow

        ' Returns at once once bSetAuditTrail is set, and this file sets it only on the fallback
        ' path in Finally.
        If bSetAuditTrail = True Then
            Exit Sub
        Else
            Try
                AuditTrailDT = New DataTable
                lDBCommand = New DBCommand

                lDBCommand.AddLanguageInSP = False

                lDBCommand.SPName = "SpGetAuditTrailSettings"
                lDBCommand.AddParam("CompanyId", CompanyId, DbType.Int64)

                ' The audit settings are read through the main IDB connection, filtered by
                ' CompanyId.
                AuditTrailDT = IDB.GetDT(lDBCommand)

                If AuditTrailDT.Rows.Count > 0 Then
                    ' Each row replaces ATIDB, so with several settings rows the last one decides
                    ' the driver.
                    For Each lDRRow In AuditTrailDT.Rows
                        If lDRRow.Item("DBDriver") = "sql server" Then
                            ATIDB = New SQLServer
                            ATIDB.ConnectionString = "Server=" & lDRRow.Item("serverCon") & ";" & "database=" & lDRRow.Item("databaseCon") & " ;" & "user=" & lDRRow.Item("userid") & " ;" & "password=" & lDRRow.Item("password")

                        ElseIf lDRRow.Item("DBDriver") = "oracle" Then
                            ATIDB = New Oracle
                            ' Builds an Oracle descriptor-style connection string from host, port
                            ' and service name; the "p_" prefix sets how parameters are named for
                            ' this driver.
                            ATIDB.ConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & lDRRow.Item("serverCon") & ")" & "(PORT=" & lDRRow.Item("Port") & "))" & "(CONNECT_DATA=(SERVICE_NAME=" & lDRRow.Item("databaseCon") & ")" & "));uid=" & lDRRow.Item("userid") & ";pwd=" & lDRRow.Item("password") & ";"
                            ATIDB.ParamPrefix = "p_"


                        Else
                            ' Any DBDriver value other than the two exact strings above is treated
                            ' as a web service, with the URL as its connection string.
                            ATIDB = New DBWebservice
                            ATIDB.ConnectionString = lDRRow.Item("WebServiceURL")

                        End If
                    Next

                    ATIDBOperation = ATIDB
                End If
            Catch ex As Exception
            Finally
                ' Errors from the settings lookup are swallowed; if no audit connection was set
                ' up, audit commands fall back to the main IDB.
                If IDB Is Nothing = False And ATIDBOperation Is Nothing Then
                    ATIDBOperation = IDB
                    bSetAuditTrail = True
                End If

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Get Access Right for given Parameters
    ''' </summary>
    ''' <param name="FormName">FormName</param>
    ''' <param name="sAccessName">AccessibleName of Form. 'AcessibleName' and 'Text' properties of Form must be same.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetAccessRights(ByVal FormName As String, ByVal sAccessName As String) As Boolean
        Try
            ' With user rights turned off, this returns True at once and leaves the blnXxxRight
            ' flags at whatever they held before.
            If IncludeUserRights = False Then
                Return True
            End If

            ' Without a project name nothing can be looked up, so the user is warned and the
            ' caller skips the unlock.
            If sProjectName = "" Then
                Message.Message.MsgWarning("Please set project's name in mdi form", "Variable Name : sProjectName")
                Return False
            End If

            If iProjectId = Nothing Then
                SetProjectId(sProjectName)
            End If

            ' An empty access name defaults to the form name, so the cache and the stored
            ' procedure are both keyed by the form's text.
            If sAccessName = "" Then
                sAccessName = FormName
            End If

            Dim bUserControlExist As Boolean

            Dim lCachedRow() As DataRow

            bUserControlExist = False

            If CacheUserRights.Rows.Count > 0 Then
                ' Single quotes are doubled to keep the filter expression valid: "Owner's List"
                ' becomes 'Owner''s List'.
                lCachedRow = CacheUserRights.Select("ProjectId=" & ProjectId & " And AccessName='" & Replace(sAccessName, "'", "''") & "'")
                If lCachedRow.Length = 0 Then
                Else
                    bUserControlExist = True
                End If
            End If

            Dim lDRRow As DataRow
            Dim lDBCommand As New DBTransactionFrameWork.DBCommand
            Dim ldt As DataTable

            ' On a cache miss, spUserRights is asked, and its first row, or an empty new row when
            ' no rows come back, is added to the cache.
            If bUserControlExist = False Then
                'Check from Database
                lDBCommand.SPName = "spUserRights"
                lDBCommand.AddParam("GroupId", intGroupId, DbType.Int64)
                lDBCommand.AddParam("Moduleid", 0, DbType.Int64)
                lDBCommand.AddParam("Projectid", iProjectId, DbType.Int64)
                lDBCommand.AddParam("CompanyId", intCompanyId, DbType.Int64)
                lDBCommand.AddParam("FormName", FormName, DbType.String)
                lDBCommand.AddParam("AccessName", sAccessName, DbType.String)
                lDBCommand.AddParam("ProjectCode", sProjectName, DbType.String)
                lDBCommand.AddParam("UserCode", UserCode, DbType.String)
                ' FormId is sent only when form logging is on, using the handle stored by the
                ' public GetAccessRights.
                If bKeepFormLog = True Then
                    lDBCommand.AddParam("FormId", lHandle.ToInt64, DbType.Int64)
                End If

                ldt = IDB.GetDT(lDBCommand)

                If ldt Is Nothing = False AndAlso ldt.Rows.Count > 0 Then
                    lDRRow = ldt.Rows(0)
                Else
                    ' An empty row holds DBNull in every right column, which the "Y" checks below
                    ' turn into False.
                    lDRRow = ldt.NewRow
                End If

                ' The cache schema is built once, on the first miss, by copying the result's
                ' columns and adding ShowMenu, AccessName and ProjectId; later results are
                ' expected to have the same columns.
                If CacheUserRights.Columns.Contains("AddRight") = False Then
                    Dim lCol As DataColumn

                    For Each lColNew As DataColumn In ldt.Columns
                        lCol = New DataColumn
                        lCol.DataType = lColNew.DataType
                        lCol.ColumnName = lColNew.ColumnName
                        lCol.Caption = lColNew.Caption
                        CacheUserRights.Columns.Add(lCol)
                    Next

                    lCol = New DataColumn
                    lCol.ColumnName = "ShowMenu"
                    lCol.Caption = "ShowMenu"
                    CacheUserRights.Columns.Add(lCol)

                    lCol = New DataColumn
                    lCol.ColumnName = "AccessName"
                    lCol.Caption = "AccessName"
                    CacheUserRights.Columns.Add(lCol)

                    lCol = New DataColumn
                    lCol.ColumnName = "ProjectId"
                    lCol.Caption = "ProjectId"
                    lCol.DataType = Type.GetType("System.Int64")
                    CacheUserRights.Columns.Add(lCol)

                End If

                Dim lNewRow As DataRow
                lNewRow = CacheUserRights.NewRow()
                lNewRow.Item("Addright") = lDRRow.Item("AddRight")
                lNewRow.Item("Modifyright") = lDRRow.Item("ModifyRight")
                lNewRow.Item("Deleteright") = lDRRow.Item("DeleteRight")
                lNewRow.Item("Previewright") = lDRRow.Item("PreviewRight")
                lNewRow.Item("PrintRight") = lDRRow.Item("PrintRight")
                lNewRow.Item("ShowMenu") = "Y"
                ' IIf evaluates both branches, so MenuName must be a column of the result; in this
                ' branch bUserControlExist is always False, so sAccessName is stored.
                lNewRow.Item("AccessName") = IIf(bUserControlExist = True, lDRRow.Item("MenuName"), sAccessName)
                lNewRow.Item("moduleId") = lDRRow.Item("ModuleId")
                lNewRow.Item("ProjectId") = ProjectId

                CacheUserRights.Rows.Add(lNewRow)

                ' The date format is applied only when rights are read from the database, not on a
                ' cache hit.
                If ldt.Columns.Contains("GTL_DateFormat") = True Then
                    If lDRRow.Item("GTL_DateFormat") & "" <> "" Then
                        DateTimePickerformat = lDRRow.Item("GTL_DateFormat") & ""
                    End If
                End If
            Else
                lDRRow = lCachedRow(0)
            End If

            ' A right counts only when its value is "Y" in any case, so "y" gives True, while "N"
            ' or DBNull (which becomes "") gives False.
            blnAddRight = IIf((lDRRow.Item("AddRight") & "").ToUpper = "Y", True, False)
            blnModifyRight = IIf((lDRRow.Item("ModifyRight") & "").ToUpper = "Y", True, False)
            blnDeleteRight = IIf((lDRRow.Item("DeleteRight") & "").ToUpper = "Y", True, False)
            blnPreviewRight = IIf((lDRRow.Item("PreviewRight") & "").ToUpper = "Y", True, False)
            blnPrintRight = IIf((lDRRow.Item("PrintRight") & "").ToUpper = "Y", True, False)
            ' iModuleId is stored here for LockModule to use later.
            iModuleId = lDRRow.Item("ModuleId")

            ' The audit connection is set up here, so it is ready before any Save writes to the
            ' log.
            If EnableAuditTrail = True Then
                AuditTrailConnection()
            End If

            Return True
        Catch ex As Exception
            ' Callers get a plain Exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function



#End Region

#Region "Lock Module"
    ''' <summary>
    ''' Locks the module to use by one User
    ''' </summary>
    ''' <returns>Response of Database</returns>
    ''' <remarks>Execute this at form load to lock the module. Because , this module cant be used by another user</remarks>
    Public Function LockModule() As LockResult
        Dim lDBCommand As New DBTransactionFrameWork.DBCommand
        Dim idt As DataTable

        lDBCommand.SPName = "spLockModule"
        ' iModuleId and lHandle come from GetAccessRights, so that call must come first for the
        ' lock to name the right module and form.
        lDBCommand.AddParam("moduleid", iModuleId, DbType.Int64)
        lDBCommand.AddParam("usercode", UserCode, DbType.String)
        lDBCommand.AddParam("companyid", CompanyId, DbType.Int64)
        lDBCommand.AddParam("FormHandle", lHandle.ToInt64, DbType.Int64)

        lDBCommand.AddLanguageInSP = False
        idt = IDB.GetDT(lDBCommand)

        ' The first cell of the first row is returned as the LockResult; an empty result makes
        ' Rows(0) throw.
        Return idt.Rows(0).Item(0)

    End Function

#End Region

#End Region

End Class
