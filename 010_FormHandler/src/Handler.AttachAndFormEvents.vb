' Connects a Handler to a Windows Forms data-entry form. Attatch checks user rights, enlarges the
' form to hold a row of command buttons, wires the form's lifecycle events and sets up the menu
' and toolbar. While the form is active, its key, paint and resize events go to the handler. On
' deactivation they are removed and the toolbar and menu references are cleared, so the form
' activated most recently owns them. Toolbar items, menu items and the public Raise methods all
' call the same AddMe/ModifyMe/DeleteMe/SaveMe/CancelMe/CloseMe/MainSearchMe routines, passing the
' matching command button as sender. ButtonFlag carries the edit state between these paths, and it
' decides both button enabling on activation and the save prompt on closing.
Imports DBTransactionFrameWork
Imports LanguageResource
Imports Message
Imports RTLSolution
Imports SEARCH
Imports System.Reflection
Imports System.IO
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class Handler

    ''' <summary>
    '''  Attatchs the handler to a form. 
    ''' </summary>
    ''' <param name="objForm">The form to which the Handler to be attatched</param>
    ''' <remarks>The underlying process creates the buttons &amp; adds event handler to them</remarks>
    Public Sub Attatch(ByVal objForm As Form)
        Dim Parent As Object
        Dim sTmpName As String
        Try
            ' The window handle is kept because UpdateFormLog later sends it as FormId, so the
            ' form log row for this form is keyed by this value.
            lHandle = objForm.Handle
            objForm.WindowState = System.Windows.Forms.FormWindowState.Normal
            InitializeFormSettings(objForm)
            'Added for Rights 
            If bIncludeUserRights Then
                Parent = objForm.MdiParent
                ' AccessibleName is preferred as the rights key. Appending an empty string turns
                ' Nothing into "", so a form with no AccessibleName falls back to its caption.
                sTmpName = IIf(Not objForm.AccessibleName & "" = "", objForm.AccessibleName, objForm.Text)
                ' Late bound: the MDI parent must expose sProjectName; a form without an MDI parent
                ' keeps the project name already set.
                If Parent IsNot Nothing Then
                    sProjectName = CType(Parent.sProjectName & "", String)
                End If
                ' When the rights check fails, Attatch returns here, before any button is created
                ' or any event is wired.
                If Not GetAccessRights(objForm.Text, sTmpName) Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' An exception in the rights stage is reported, and setup then carries on in the
            ' second Try block, so buttons are still added.
            Message.Message.HandleError(ex)
        End Try

        Try
            If PlugLanguage Then
                PlugLanguageIn(objForm)
            End If

            'For displaying buttons in single row
            lngCommandTop = objForm.Height - BUTTON_HIGHT + 10
            ' The buttons go at old height minus BUTTON_HIGHT plus 10, and the form grows by
            ' BUTTON_HIGHT plus 30 to fit them. With a height of 400 and a button height of 30,
            ' the buttons sit at 380 and the form becomes 460 high.
            objForm.Height = objForm.Height + BUTTON_HIGHT + 30
            objForm.StartPosition = FormStartPosition.Manual
            objForm.Left = 0 : objForm.Top = 0
            ' Order matters: the buttons must exist and be on the form before handlers are
            ' attached, and LocateButton positions them last using the form width.
            CreateButtonInForm()
            AddButtonInForm(objForm)
            AddHandlertoButton()
            AddHandleToForm(objForm)
            LocateButton(objForm.Width)

            objForm.MaximizeBox = False


            'code added for setting form borderstyle as fixeddialog--------------------
            objForm.FormBorderStyle = FormBorderStyle.FixedDialog

            ' Making cmdClose the CancelButton sends Escape to it. KeyPreview lets FormKeyUp and
            ' FormKeyDown see keys before the focused control, which the F3 and Ctrl+Delete
            ' handling relies on.
            objForm.CancelButton = cmdClose
            objForm.KeyPreview = True


            ' Set default Icon for the form opening as MDIchild
            If Not objForm.MdiParent Is Nothing Then
                ' An MDI child takes its parent's icon.
                objForm.Icon = objForm.MdiParent.Icon
                objForm.MdiParent.Refresh()
            End If

            'For Menu & ToolBar Button
            InitializeMenu_ToolBar()

            ' Setting the Load state first makes ChangeButtonStatus put the buttons into their
            ' initial state.
            ButtonFlag = CurrentEvent.Load
            Me.ChangeButtonStatus(cmdAdd, True)

            ' A report object is built only when a report name is set; its file is the name plus
            ' ".rpt" in the application startup folder.
            If Not strReportName = "" Then
                objReportLoad = New CrystalReport(strReportName, System.Windows.Forms.Application.StartupPath & "\" & strReportName & ".rpt", blnCacheReport)
            End If


        Catch ex As Exception
            Message.Message.HandleError(ex)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Removes handler from other object like toolbar &amp; Menu but not from other components.
    ''' </summary>
    ''' <param name="frmForm"></param>
    ''' <remarks></remarks>
    Private Sub RemoveHandleFromForm(ByRef frmForm As Form)
        ' Removes exactly the key, paint and resize handlers that FormActivated adds. The closing,
        ' closed, activated and deactivate handlers stay attached so the form can be reactivated.
        RemoveHandler frmForm.KeyPress, AddressOf Me.FormKeyPress
        RemoveHandler frmForm.KeyUp, AddressOf Me.FormKeyUp
        RemoveHandler frmForm.KeyDown, AddressOf Me.FormKeyDown
        RemoveHandler frmForm.Paint, AddressOf Me.DrawLine
        RemoveHandler frmForm.ResizeEnd, AddressOf Me.FormResize
    End Sub
    ''' <summary>
    ''' Lifecycle handlers are wired once, at attach time, while the keyboard and paint handlers are
    ''' attached on each activation.
    ''' </summary>
    Private Sub AddHandleToForm(ByVal frmForm As Form)
        AddHandler frmForm.FormClosing, AddressOf Me.FormClosing
        AddHandler frmForm.FormClosed, AddressOf Me.FormClosed
        AddHandler frmForm.Activated, AddressOf Me.FormActivated
        AddHandler frmForm.Deactivate, AddressOf Me.FormDeactivate
        AddHandler frmForm.ResizeEnd, AddressOf Me.FormResize

    End Sub


    Private Sub FormActivated(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Rebuilds the menu and toolbar references, which FormDeactivate set to Nothing.
        InitializeMenu_ToolBar()

        'Controls the button status of the current form
        Dim tmpName As Form
        tmpName = CType(sender, Form)
        ' A caption containing " : AUDIT TRAIL" forces the AuditTrail state. The Select below then
        ' exits before the keyboard handlers are attached, so such a window gets no F3 or
        ' Ctrl+Delete handling.
        If tmpName.Text.Contains(" : AUDIT TRAIL") Then
            ButtonFlag = CurrentEvent.AuditTrail
        End If

        ' An add or modify in progress passes False to UpdateButtonStatus. Every other state
        ' except audit trail passes True.
        Select Case ButtonFlag
            Case CurrentEvent.Add, CurrentEvent.Modify
                UpdateButtonStatus(False)
            Case CurrentEvent.AuditTrail
                Exit Sub
            Case Else
                UpdateButtonStatus(True)
        End Select

        'Rounting For Keyboard Navigation
        Dim frm As Form
        frm = CType(sender, Form)
        ' Keyboard and paint handlers are attached only while the form is active, because
        ' FormDeactivate removes them again.
        AddHandler frm.KeyPress, AddressOf Me.FormKeyPress
        AddHandler frm.KeyUp, AddressOf Me.FormKeyUp
        AddHandler frm.KeyDown, AddressOf Me.FormKeyDown
        AddHandler frm.Paint, AddressOf Me.DrawLine
        AddHandler frm.ResizeEnd, AddressOf Me.FormResize

    End Sub

    ''' <summary>
    ''' Toolbar items are looked up by name, so the strip must contain items named tsbtnAdd through
    ''' tsbtnPrint. Only mnuAdd is tested for Nothing, and mnuModify and mnuDelete are expected to
    ''' be set alongside it.
    ''' </summary>
    Public Sub DisableToolBarButton()
        If Not tlbMainToolStrip Is Nothing Then
            tlbMainToolStrip.Items.Item("tsbtnAdd").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnModify").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnDelete").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnCancel").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnClose").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnFind").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnSave").Enabled = False
            tlbMainToolStrip.Items.Item("tsbtnPrint").Enabled = False
        End If

        If Not mnuAdd Is Nothing Then
            mnuAdd.Enabled = False
            mnuModify.Enabled = False
            mnuDelete.Enabled = False
        End If
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Disables the toolbar and menu items before dropping the references, so the shared toolbar
    ''' stays disabled until the next activation rebuilds it.
    ''' </summary>
    Private Sub FormDeactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.RemoveHandleFromForm(sender)
        Call DisableToolBarButton()
        tlbMainToolStrip = Nothing
        ToolBarbtnFind = Nothing
        mnuAdd = Nothing
        mnuModify = Nothing
        mnuDelete = Nothing
        mnuFind = Nothing
    End Sub
    ''' <summary>
    ''' Clears the command button references once the form is closed, so commands must not be routed
    ''' through this handler afterwards.
    ''' </summary>
    Private Sub FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        cmdClose = Nothing
        cmdAdd = Nothing
        cmdDelete = Nothing
        cmdCancel = Nothing
        cmdModify = Nothing
        cmdSave = Nothing
        ToolBarbtnFind = Nothing
    End Sub
    ''' <summary>
    ''' Calls spCloseFormLog with the company, the window handle saved by Attatch and the module id.
    ''' A Result of 0 from IDB.Execute counts as failure, and its ErrorMsg is shown.
    ''' </summary>
    Public Sub UpdateFormLog()
        Dim lKeyResult As DBKeyResult
        Dim lDBCommand As DBCommand
        Dim DBinfo As DBTransactInfo
        Try
            'Code added for Form Log issue
            lDBCommand = New DBCommand
            lDBCommand.SPName = "spCloseFormLog"
            lDBCommand.AddParam("CompanyID", CompanyId, DbType.Int16)
            lDBCommand.AddParam("FormId", lHandle.ToInt64, DbType.Int64)
            lDBCommand.AddParam("ModuleId", iModuleId, DbType.Int64)
            lDBCommand.AddLanguageInSP = False
            DBinfo = New DBTransactInfo
            DBinfo.AddDBCommand(lDBCommand)
            lKeyResult = IDB.Execute(DBinfo)

            If lKeyResult.Result = 0 Then
                MsgError(lKeyResult.ErrorMsg)
            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With blnShowMsg off, the form closes without a prompt and only the log is updated.
    ''' Otherwise, during add or modify, the user is asked whether to save. Cancel stops the close,
    ''' and No closes without saving.
    ''' </summary>
    Private Sub FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim Result As MsgBoxResult
        If blnShowMsg = False Then
            If KeepFormLog Then
                Me.UpdateFormLog()
            End If
        Else
            Select Case ButtonFlag
                Case CurrentEvent.Add, CurrentEvent.Modify
                    Result = MsgYesNoCancel("Do you want to save data", "Confirm")
                    Select Case Result
                        Case MsgBoxResult.Yes
                            Dim tmpEvent As System.EventArgs
                            'Update the data
                            tmpEvent = New System.EventArgs
                            SaveMe(cmdSave, tmpEvent)
                            ' If cmdSave is still enabled after SaveMe, the save is taken as not
                            ' done, and the close is cancelled so no data is lost.
                            If cmdSave.Enabled = True Then
                                e.Cancel = True
                                Exit Sub
                            End If
                        Case MsgBoxResult.Cancel
                            e.Cancel = True
                            Exit Sub
                    End Select

            End Select
            ' The log is updated only when the close goes ahead.
            If KeepFormLog Then
                Me.UpdateFormLog()
            End If
        End If

    End Sub

    Private Sub FormKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub

    Private Sub FormKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim cParent As Object
        'code added for Keyboard action for Delete control paste of grid
        ' get which grid have focus and current row
        If e.Control And e.KeyCode = Keys.Delete And bEnableCtrlDelGrid = True Then
            cParent = CType(sender, Form).ActiveControl
            ' The grid is matched by its type name, and its members are then used late-bound. Any
            ' other focused control falls through to the F3 check.
            If TypeName(cParent).ToUpper = "C1FLEXGRIDCLASSIC" Then
                If Not (cParent.Row <= iBelowRow) Then
                    cParent.RemoveItem(cParent.row)
                    ' If a removal leaves a single row, the grid is set back to two rows, so it
                    ' never ends with only one.
                    If cParent.Rows = 1 Then
                        cParent.Rows = 2
                    End If
                End If
                ' Exits before the modifier flags are reset below.
                Exit Sub
            End If
        End If
        ' ----------------------------------------------------------------------------
        Select Case e.KeyCode
            Case Keys.F3
                ' F3 starts the main search with the form as sender.
                Me.MainSearchMe(sender, e)
        End Select
        ' FormKeyDown sets these flags on each key press and every key release that gets this far
        ' clears them, so they describe only the key currently held.
        bCTLHold = False : bAltHold = False : bShiftHold = False

    End Sub
    Private Sub FormKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        bCTLHold = e.Control : bAltHold = e.Alt : bShiftHold = e.Shift

    End Sub


#Region "Custom Toolbar or Menu Click Event"
    ''' <summary>
    ''' The item name is upper-cased, so the match ignores case, and unknown names do nothing. Each
    ''' item passes the matching command button as sender, as if that button were clicked. Find
    ''' passes the button's parent form with no event args.
    ''' </summary>
    Private Sub tlbMainToolStrip_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tlbMainToolStrip.ItemClicked
        Dim tmpEvent As System.EventArgs
        tmpEvent = New System.EventArgs

        Select Case UCase(e.ClickedItem.Name)

            Case "TSBTNADD"
                Me.AddMe(cmdAdd, tmpEvent)

            Case "TSBTNCANCEL"
                Me.CancelMe(cmdCancel, tmpEvent)

            Case "TSBTNDELETE"
                Me.DeleteMe(cmdDelete, tmpEvent)

            Case "TSBTNCLOSE"
                Me.CloseMe(cmdClose, tmpEvent)

            Case "TSBTNMODIFY"
                Me.ModifyMe(cmdModify, tmpEvent)

            Case "TSBTNFIND"
                Me.MainSearchMe(cmdAdd.Parent, Nothing)

            Case "TSBTNSAVE"
                Me.SaveMe(cmdSave, tmpEvent)

        End Select

    End Sub


    ''' <summary>
    ''' Menu clicks forward to the same routines as the buttons, with the button as sender.
    ''' </summary>
    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        Try
            Dim tmpEvent As System.EventArgs
            tmpEvent = New System.EventArgs
            AddMe(cmdAdd, tmpEvent)
        Catch Ex As Exception

        End Try
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Try
            Dim tmpEvent As System.EventArgs
            tmpEvent = New System.EventArgs
            DeleteMe(cmdDelete, tmpEvent)
        Catch Ex As Exception

        End Try
    End Sub

    Private Sub mnuModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModify.Click
        Try
            Dim tmpEvent As System.EventArgs
            tmpEvent = New System.EventArgs
            ModifyMe(cmdModify, tmpEvent)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        Try
            MainSearchMe(cmdAdd.Parent, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Add, Modify and Delete are raised only when the matching right is held; Cancel, Close and
    ''' Find have no rights check.
    ''' </summary>
    Public Sub RaiseAdd()
        If Not blnAddRight Then
            Exit Sub
        End If
        Dim tmpEvent As System.EventArgs
        tmpEvent = New System.EventArgs
        AddMe(cmdAdd, tmpEvent)
    End Sub

    Public Sub RaiseModify()
        If Not blnModifyRight Then
            Exit Sub
        End If

        Dim tmpEvent As System.EventArgs
        tmpEvent = New System.EventArgs
        ModifyMe(cmdModify, tmpEvent)
    End Sub

    Public Sub RaiseDelete()
        If Not blnDeleteRight Then
            Exit Sub
        End If

        Dim tmpEvent As System.EventArgs
        tmpEvent = New System.EventArgs
        DeleteMe(cmdDelete, tmpEvent)
    End Sub

    Public Sub RaiseCancel()
        Dim tmpEvent As System.EventArgs
        tmpEvent = New System.EventArgs
        Me.CancelMe(cmdCancel, tmpEvent)
    End Sub

    Public Sub RaiseClose()
        Dim tmpEvent As System.EventArgs
        tmpEvent = New System.EventArgs
        CloseMe(cmdClose, tmpEvent)
    End Sub

    Public Sub RaiseFind()
        ' Uses the form hosting cmdCancel as the search sender.
        Me.MainSearchMe(cmdCancel.Parent, Nothing)
    End Sub

    ''' <summary>
    ''' Runs no search; it only puts the buttons into the state that follows a search result.
    ''' </summary>
    Public Sub RaiseFindButton()
        ButtonFlag = CurrentEvent.MainSearch
        Me.ChangeButtonStatus(Me.cmdAdd, True)
    End Sub

    Private Sub ToolBarbtnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarbtnFind.Click
        ' The sender is the container of the toolbar that owns the Find item.
        MainSearchMe(ToolBarbtnFind.Owner.Parent, Nothing)
    End Sub


#End Region

    ''' <summary>
    ''' The project name is read late-bound from the main form. Each AccessName row names a field
    ''' "_" plus that name, found case-insensitively among public and non-public instance fields.
    ''' Each field found is disabled and hidden, and names with no field are skipped.
    ''' </summary>
    Public Shared Sub ShowOrHideMenuFromSettings(ByRef frmMain As Object)
        Dim oDBCommand As New DBTransactionFrameWork.DBCommand
        With oDBCommand
            .SPName = "spGetMenuShowOrHide"
            .AddLanguageInSP = False
            .AddParam("ProjectName", CStr(frmMain.sprojectName & ""), DbType.String)
            .AddParam("UserGroupId", GroupId, DbType.Int16)
        End With
        Dim DTAccess As DataTable = IDB.GetDT(oDBCommand)
        ' An empty result leaves every menu item as it is.
        If DTAccess.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim objFrmMain As Form = CType(frmMain, Form)
        For Each R As DataRow In DTAccess.Rows
            Dim oFieldInfo As FieldInfo
            oFieldInfo = objFrmMain.GetType.GetField("_" & R("AccessName"), BindingFlags.NonPublic Or _
                 BindingFlags.IgnoreCase Or BindingFlags.Public Or BindingFlags.Instance)
            If Not oFieldInfo Is Nothing Then
                oFieldInfo.GetValue(objFrmMain).Enabled = False
                oFieldInfo.GetValue(objFrmMain).Visible = False
            End If
        Next
    End Sub


#Region "Image Functions"
    ''' <summary>
    ''' Resizes, encodes in oFormat into memory, then copies the encoded bytes into an array sized
    ''' to the stream length.
    ''' </summary>
    Private Shared Function GetResizedImageStream(ByVal oImage As Stream, ByVal ImgHeight As Integer, ByVal ImgWidth As Integer, ByVal oFormat As System.Drawing.Imaging.ImageFormat) As Byte()
        Dim oMemStream As New MemoryStream
        Dim oMemImage As Image = GetResizedImage(oImage, ImgHeight, ImgWidth, oFormat)
        oMemImage.Save(oMemStream, oFormat)
        Dim Imagedata() As Byte = New Byte(oMemStream.Length - 1) {}
        ' Save leaves the stream positioned at its end, so it is rewound before reading, or no
        ' bytes would be copied.
        oMemStream.Position = 0
        oMemStream.Read(Imagedata, 0, Convert.ToInt32(oMemStream.Length))
        Return Imagedata
    End Function

    ''' <summary>
    ''' Only shrinks; an image within both limits comes back as it is. The side that is furthest
    ''' over its limit is fitted to it and the other side follows from the ratio. 1200x800 into
    ''' 300x300 gives 300x200, 600x900 into 300x200 gives 133x200, and 1200x800 into 1300x300
    ''' gives 450x300. When both sides are over by the same ratio, the height branch is taken.
    ''' </summary>
    Public Shared Function GetResizedImage(ByVal oImage As Stream, ByVal ImgHeight As Integer, ByVal ImgWidth As Integer, ByVal oFormat As System.Drawing.Imaging.ImageFormat) As System.Drawing.Image
        Dim CurrentImage As Image = Image.FromStream(oImage)
        If CurrentImage.Width > ImgWidth Or CurrentImage.Height > ImgHeight Then

            Dim widthRatio As Single
            Dim heightRatio As Single
            Dim resizedHeight As Integer
            Dim resizedWidth As Integer
            ' Comparing the two scale factors picks the smaller one, so both sides end up within
            ' their limits.
            If ImgWidth / CurrentImage.Width < ImgHeight / CurrentImage.Height Then
                resizedWidth = ImgWidth
                widthRatio = ImgWidth / CurrentImage.Width
                resizedHeight = Convert.ToInt32(CurrentImage.Height * widthRatio)
            Else
                resizedHeight = ImgHeight
                heightRatio = ImgHeight / CurrentImage.Height
                resizedWidth = Convert.ToInt32(CurrentImage.Width * heightRatio)
            End If


            ' The new bitmap keeps the source pixel format, and the source is disposed once it has
            ' been drawn. An image returned unresized is still read from oImage, so that stream
            ' must stay open while the image is used.
            Dim resizedImage As Image = New Bitmap(resizedWidth, resizedHeight, CurrentImage.PixelFormat)
            Dim g As Graphics = Graphics.FromImage(resizedImage)

            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            Dim rect As Rectangle = New Rectangle(0, 0, resizedWidth, resizedHeight)
            g.DrawImage(CurrentImage, rect)
            CurrentImage.Dispose()

            Return resizedImage
        Else
            Return CurrentImage
        End If
    End Function

    ''' <summary>
    ''' Decodes the whole image only to read its dimensions.
    ''' </summary>
    Public Shared Function GetImageSize(ByVal oImage As Stream) As Size
        Dim CurrentImage As Image = Image.FromStream(oImage)
        Dim oImageSize As Size
        oImageSize.Height = CurrentImage.Height
        oImageSize.Width = CurrentImage.Width
        Return oImageSize
    End Function


#End Region

    ''' <summary>
    ''' Delegate signatures for the handler's events; the save events take SaveEventArgs and the
    ''' search events take search argument types.
    ''' </summary>
    Public Delegate Sub AddEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AfterAddEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AfterCancelEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AfterDeleteEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AfterMainSearchEventHandler(ByVal sender As Object, ByVal e As SearchResultArgs)
    Public Delegate Sub AfterModifyEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub AfterSaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BeforeAddEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BeforeCancelEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BeforeDeleteEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BeforeModifyEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BeforeSaveEventHandler(ByVal sender As Object, ByVal e As SaveEventArgs)
    Public Delegate Sub CancelEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub DeleteEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub MainSearchResultEventHandler(ByVal sender As Object, ByVal e As SearchResultArgs)
    Public Delegate Sub ModifyEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub PrepareMainSearchEventHandler(ByVal sender As Object, ByVal e As SearchArgs)
    Public Delegate Sub SaveEventHandler(ByVal sender As Object, ByVal e As SaveEventArgs)

    ''' <summary>
    ''' A blank search setup: stored procedure, no command and empty order and where. After a
    ''' successful sub search, objMainSearchInfo is replaced by this same instance.
    ''' </summary>
    Private CloneObjSearch As New SEARCH.SearchInfo()

    ''' <summary>
    ''' Creates the search helper and a two-column table of shortcut controls with ControlName and
    ''' Order.
    ''' </summary>
    Public Sub New()
        CloneObjSearch.SearchCommand = Nothing
        CloneObjSearch.OrderBy = ""
        CloneObjSearch.StoredProcedure = True
        CloneObjSearch.WhereCondition = ""
        Search = New SEARCH.HandleSearch()
        dtShortcutControls = New DataTable
        dtShortcutControls.Columns.Add("ControlName")
        dtShortcutControls.Columns.Add("Order")
    End Sub

    ''' <summary>
    ''' For a main search with a result, MainSearchResult is raised before ButtonFlag changes, the
    ''' buttons and focus are updated, and AfterMainSearch is raised last. Finally always clears the
    ''' command and where condition, so the next search starts fresh.
    ''' </summary>
    Private Sub Search_AfterSearch(ByVal _SearchInfo As SEARCH.SearchInfo, ByVal Sender As Object) Handles Search.AfterSearch
        Select Case _SearchInfo.SearchFrom
            Case SearchInfo.SearchType.MainSearch
                Dim e As New SearchResultArgs

                Try
                    If Not objMainSearchInfo.Status Then
                        objMainSearchInfo.SearchCommand = Nothing
                        objMainSearchInfo.WhereCondition = ""
                    Else
                        e.Result = objMainSearchInfo.SelectedRow
                        RaiseEvent MainSearchResult(Sender, e)
                        ButtonFlag = CurrentEvent.MainSearch
                        ChangeButtonStatus(Sender, True)
                        cmdClose.Focus()
                        RaiseEvent AfterMainSearch(Sender, e)
                    End If
                Catch ex As Exception
                    Message.Message.HandleError(ex)
                Finally
                    objMainSearchInfo.SearchCommand = Nothing
                    objMainSearchInfo.WhereCondition = ""
                End Try
            Case SearchInfo.SearchType.SubSearch
                Dim e As New SubSearchArgs
                Try
                    If Not objMainSearchInfo.Status Then
                        objMainSearchInfo.SearchCommand = Nothing
                        objMainSearchInfo.WhereCondition = ""
                    Else
                        e.Result = objMainSearchInfo.SelectedRow
                        ' From here on, objMainSearchInfo and CloneObjSearch are the same object,
                        ' so the clearing in Finally also applies to CloneObjSearch.
                        objMainSearchInfo = CloneObjSearch
                    End If
                Catch ex As Exception
                    Message.Message.HandleError(ex)
                Finally
                    objMainSearchInfo.SearchCommand = Nothing
                    objMainSearchInfo.WhereCondition = ""
                End Try
        End Select
    End Sub

    'Audit Trail Enum
    Public Enum AuditVersionStyle
        ViewOnly   ' Latest Version Only
        Compare    ' Compare With Next Version
        Extract    ' Extract All Versions
        Full       ' All Version with Extended Detail
        ''' <summary>
        ''' Standard and Off are aliases that share values with Compare and ViewOnly.
        ''' </summary>
        Standard = Compare
        Off = ViewOnly
    End Enum

    ''' <summary>
    ''' Values start at 1; Add and Modify equal the SaveStatus values 2 and 3.
    ''' </summary>
    Public Enum CurrentEvent
        Load = 1
        Add = 2
        Modify = 3
        Delete = 4
        Cancel = 5
        Save = 6
        MainSearch = 7
        AuditTrail = 8
        Find = 9
        exitt = 10
    End Enum

    Public Enum SaveStatus
        'Status After AddEvent
        Add = 2
        modify = 3 'Status After ModifyEvent
    End Enum
    Public Enum ControlOperations
        Lock = 0
        Unlock = 1
        ClearAndLock = 2
        ClearAndUnlock = 3
        Load = 4
        Save = 5
        Delete = 6
        AuditTrail = 7
        ''' <summary>
        ''' The aliases share values, so ResetMe and DisableMe both equal ClearAndLock.
        ''' </summary>
        RemoveMyText = Lock
        EnableMe = Unlock
        ResetMe = ClearAndLock
        DisableMe = ClearAndLock
        ClearMyData = ClearAndUnlock
    End Enum
    Public Enum LockResult
        Locked = 0
        SameUserLocked = 1
        AnotherUserLocked = 2
    End Enum

    ''' <summary>
    ''' Both mandatory colours are stored in FormAppearance, which this shared property reaches
    ''' without an instance, so the values apply to every handler.
    ''' </summary>
    Public Shared Property MandatoryForeColor() As Color
        Get
            Return FormAppearance.MandatoryForeColor
        End Get
        Set(ByVal Value As Color)
            FormAppearance.MandatoryForeColor = Value
        End Set
    End Property

    Public Property MandatoryBackColor() As Color
        Get
            Return FormAppearance.MandatoryBackColor
        End Get
        Set(ByVal Value As Color)
            FormAppearance.MandatoryBackColor = Value
        End Set
    End Property

#Region " SQL Access"

    ''' <summary>
    ''' An item counts as mandatory when a lookup by its key returns something other than Nothing.
    ''' </summary>
    Public Function GetMandatoryItem(ByVal sKey As String) As Boolean
        If _MandatoryItem.Item(sKey) Is Nothing Then
            GetMandatoryItem = False
        Else
            GetMandatoryItem = True
        End If
    End Function

    Public Sub AddMandatoryItem(ByVal _Item As Object)
        ' Items are keyed by their late-bound Name, which GetMandatoryItem later looks up.
        _MandatoryItem.Add(_Item.Name.ToString, _Item)
    End Sub
#End Region

End Class


''' <summary>
''' Loads the current user's form settings through spGetUserFormSettings, using the company and user
''' code held by Handler.
''' </summary>
Class UserFormSettings
#Region "Sql Access Connection Object"
    Public Shared Function GetUserSettingsData() As DataTable
        Dim lDBCommand As New DBTransactionFrameWork.DBCommand
        lDBCommand.SPName = "spGetUserFormSettings"
        lDBCommand.AddLanguageInSP = False
        lDBCommand.AddParam("CompanyId", Handler.CompanyId, DbType.Int16)
        lDBCommand.AddParam("UserCode", Handler.UserCode, DbType.String)

        Return Handler.IDBOperation.GetDT(lDBCommand)
    End Function
#End Region

End Class

Public Class UnLock
    ''' <summary>
    ''' Opens the unlock form as an MDI child at the top left of frmForm, which must be an MDI
    ''' container or setting MdiParent throws.
    ''' </summary>
    Public Shared Function Show(ByVal frmForm As Form)

        Dim objUnLock As New frmUnlockModule
        objUnLock.MdiParent = frmForm
        objUnLock.Left = 0
        objUnLock.Top = 0
        objUnLock.Show()


    End Function
End Class
