' Browses and compares audit-trail records in an MDI child window. FillTreeView picks the audit
' database connection, then lists projects in trvMain; a project loads its forms lazily, and
' selecting a form fills lvwList with one row per log entry, keeping the LogID in the first
' sub-item's Tag. That LogID drives every later action: View rebuilds the logged screen from the
' form's own assembly (or a generic layout through DisplayForm), Compare builds a side-by-side tab
' from UpdateRichTextBox and UpdateCompareGrid, and Delete removes log rows in one transaction.
' All queries go through Handler.ATIDBOperation, so FillTreeView must run before any other query
' method.
Imports System.DateTime
Imports System.Runtime.InteropServices
Public Class frmAudit
    Dim m As New MenuStrip
    Dim Handler As New Handler

    ''' <summary>
    ''' Upper bound in pixels for the height of a generic snapshot form built by DisplayForm; taller
    ''' content is reached through the form's AutoScroll.
    ''' </summary>
    Const MAX_HEIGHT As Short = 620
    ''' <summary>
    ''' Win32 message and scroll-bar codes used with GetScrollPos and PostMessageA to keep the two
    ''' comparison text boxes scrolled together.
    ''' </summary>
    Private Const WM_HSCROLL As Int32 = &H114
    Private Const WM_VSCROLL As Int32 = &H115
    Private Const WM_MOUSEWHEEL As Int32 = &H20A
    Private Const WM_COMMAND As Int32 = &H111
    Private Const WM_USER As Int32 = &H400
    Private Const SBS_HORZ As Int32 = 0
    Private Const SBS_VERT As Int32 = 1
    Private Const SB_THUMBPOSITION As Int32 = 4

    Dim blnShowed As Boolean

    ''' <summary>
    ''' Shared so the grid data loaded for a rebuilt form outlives ExtractFormFromExe; it is
    ''' overwritten each time a logged form is opened.
    ''' </summary>
    Public Shared DS As DataSet
    ''' <summary>
    ''' user32 entry points: GetScrollPos reads a scroll-bar position from one text box, and
    ''' PostMessageA queues the matching scroll message to its partner.
    ''' </summary>
    Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Int32) As Int32
    Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Boolean


    ''' <summary>
    ''' Builds an auto-sized caption label at the origin; DisplayForm moves it into its grid cell
    ''' and fills in its text afterwards.
    ''' </summary>
    Private Function CreateLabel() As Label
        Dim Label As New Label
        Label.AutoSize = True
        Label.Left = 0
        Label.Top = 0
        Label.Name = Now.Ticks
        Label.Visible = True
        Return Label
    End Function


    ''' <summary>
    ''' Builds the fixed-size "Close" button that DisplayForm places at the bottom of a generic
    ''' snapshot form and wires to CloseMe.
    ''' </summary>
    Private Function CreateButton() As Button
        Dim cmdButton As New Button
        cmdButton.Name = Now.Ticks
        cmdButton.TextAlign = ContentAlignment.MiddleCenter
        cmdButton.Height = 23
        cmdButton.Width = 67
        cmdButton.Text = "Close"
        cmdButton.Visible = True
        Return cmdButton
    End Function

    ''' <summary>
    ''' Builds an empty read-only style grid with the given name; the name matters because SetGrid
    ''' sends it to spGetGridSetting to find that grid's logged layout and data.
    ''' </summary>
    Private Function CreateGrid(ByVal strName As String) As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Dim grdData As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        With grdData
            .Left = 15
            .Top = 0
            .Width = 424
            .Height = 100
            .Visible = True
            .Name = strName
            ' Two rows give one header row plus one data row until SetGrid resizes the grid from
            ' the logged row count.
            .Rows = 2
            .ExtendLastCol = True
            ' Sorting stays off because the compare code matches cells by row index across two
            ' grids, and a re-sorted grid would pair the wrong rows.
            .Sort = C1.Win.C1FlexGrid.Classic.SortSettings.flexSortNone
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        End With
        Return grdData
    End Function

    ''' <summary>
    ''' Builds a check box showing a logged caption and checked state; blnData arrives straight from
    ''' the LogData column, so that value must convert to Boolean.
    ''' </summary>
    Private Function CreateCheckBox(ByVal strText As String, ByVal blnData As Boolean) As CheckBox
        Dim chkItem As New CheckBox
        With chkItem
            .AutoSize = True
            .Left = 15
            .Top = 0
            .Name = Now.Ticks
            .Visible = True
            .Text = strText
            .Checked = blnData
        End With

        Return chkItem
    End Function

    ''' <summary>
    ''' The radio button is disabled so a user viewing a snapshot cannot change the recorded choice.
    ''' </summary>
    Private Function CreateRadioButton(ByVal strText As String, ByVal blnData As Boolean) As RadioButton
        Dim OptionButton As New RadioButton
        With OptionButton
            .AutoSize = True
            .Left = 15
            .Top = 0
            .Text = strText
            .Checked = blnData
            .Name = Now.Ticks
            .Visible = True
            .Enabled = False
        End With

        Return OptionButton
    End Function

    ''' <summary>
    ''' Read-only boxes normally take the system control colour, so BackColor is forced to white to
    ''' keep logged values looking like ordinary entry fields.
    ''' </summary>
    Private Function CreateTextBox(ByVal strName As String) As TextBox
        Dim txtItem As New TextBox
        With txtItem
            .Name = strName
            .Width = 211
            .Height = 20
            .Left = 15
            .Top = 0
            .Visible = True
            .ReadOnly = True
            .BackColor = Color.White
        End With
        Return txtItem
    End Function

    ''' <summary>
    ''' Same read-only, white-background treatment as CreateTextBox, but for multi-line logged
    ''' values.
    ''' </summary>
    Private Function CreateRichTextBox(ByVal strName As String) As RichTextBox
        Dim rtbItem As New RichTextBox
        With rtbItem
            .Name = strName
            .AutoSize = True
            .Left = 15
            .Top = 0
            .Visible = True
            .ReadOnly = True
            .BackColor = Color.White
        End With
        Return rtbItem
    End Function

    ''' <summary>
    ''' Builds a date picker of the same width as CreateTextBox so both columns of the generic
    ''' layout line up.
    ''' </summary>
    Private Function CreateDTPicker(ByVal strName As String) As DateTimePicker
        Dim DTPicker As New DateTimePicker
        With DTPicker
            .Name = strName
            .Width = 211
            .Height = 20
            .Left = 15
            .Top = 0
            .Visible = True
        End With
        Return DTPicker
    End Function

    ''' <summary>
    ''' Named variant of CreateButton with its own size and position, separate from the
    ''' parameterless Close button.
    ''' </summary>
    Private Function CreateButton(ByVal strName As String) As Button
        Dim cmdButton As New Button
        cmdButton.Name = strName
        cmdButton.Width = 100
        cmdButton.Height = 30
        cmdButton.Left = 5
        cmdButton.Top = 10
        cmdButton.Visible = True
        Return cmdButton
    End Function

    ''' <summary>
    ''' Switches lvwList to the per-entry layout (User, Date, Operation, Narration) used once a form
    ''' node is selected; FillUserModifications expects these four columns to exist before it adds
    ''' sub-items.
    ''' </summary>
    Private Sub FillUserHeader()
        With lvwList
            ' Clear drops both the items and the columns, so the four columns are rebuilt from
            ' scratch on every call.
            .Clear()
            .View = View.Details
            .Columns.Add(New System.Windows.Forms.ColumnHeader)
            .Columns(0).Text = "User"
            .Columns(0).Width = 50

            .Columns.Add(New System.Windows.Forms.ColumnHeader)
            .Columns(1).Text = "Date"
            .Columns(1).Width = 160

            .Columns.Add(New System.Windows.Forms.ColumnHeader)
            .Columns(2).Text = "Operation"
            .Columns(2).Width = 80

            .Columns.Add(New System.Windows.Forms.ColumnHeader)
            .Columns(3).Text = "Narration"

            ' The context menu (compare, view, delete) only applies to log entries, so it is
            ' enabled here and disabled again in FillFormHeader.
            .ContextMenuStrip.Enabled = True
            Dim strToolTip As String = ""
            ' The hint matches the menu items Load makes visible for each audit style; Off leaves
            ' the tooltip empty.
            Select Case Handler.AuditTrailStyle
                Case Handler.AuditVersionStyle.Standard
                    strToolTip = "To compare 2 entries select 2 items, right click and select compare"
                Case Handler.AuditVersionStyle.Full
                    strToolTip = "To compare 2 entries select 2 items, right click and select compare." & Chr(13) & Chr(10) & "To View Details select an item, double click /right click and select view."
            End Select

            ToolTip1.SetToolTip(lvwList, strToolTip)
            ToolTip1.AutoPopDelay = 5000
            ' Narration takes the remaining width; for a list 600 pixels wide it gets 600 - (50 +
            ' 160 + 80 + 4) = 306.
            .Columns(3).Width = .Width - (.Columns(0).Width + .Columns(1).Width + .Columns(2).Width + 4)
        End With
    End Sub

    ''' <summary>
    ''' Switches lvwList to a single "Form" column used when a project node is selected; FillForms
    ''' then fills it with form names.
    ''' </summary>
    Private Sub FillFormHeader()
        With lvwList
            .Clear()
            .View = View.Details
            .Columns.Add(New System.Windows.Forms.ColumnHeader)
            .Columns(0).Text = "Form"
            .Columns(0).Width = 400

            ' Form-name rows carry no LogID, so compare, view and delete are kept out of reach
            ' through the context menu.
            .ContextMenuStrip.Enabled = False
            ToolTip1.SetToolTip(lvwList, "Double click in a form to get user activities in that form")
            ToolTip1.AutoPopDelay = 5000
        End With

    End Sub

    ''' <summary>
    ''' Flushes the form log through Handler before tearing down the main child controls and the
    ''' form itself.
    ''' </summary>
    Private Sub frmAudit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Handler.UpdateFormLog()
        trvMain.Dispose()
        lvwList.Dispose()
        tabMain.Dispose()

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' F5 acts like the Refresh button, reloading the entries for the selected form with the
    ''' current filters.
    ''' </summary>
    Private Sub frmAudit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F5 Then
            cmdRefresh_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Returns False when the user answers No, so mnuDelete_Click stops before building any delete
    ''' commands.
    ''' </summary>
    Private Function ValidateDeletion() As Boolean

        If Message.Message.MsgYesNo("Do you want to delete data", "Confirm") = System.Windows.Forms.DialogResult.No Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Sizes the window to the working area, builds the project tree, then shows only the menu
    ''' items the configured audit style supports.
    ''' </summary>
    Private Sub frmAudit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strToolTip As String = ""
        lblChange.ForeColor = Color.Blue
        lblNoChange.ForeColor = Color.Black

        Me.Top = 0
        Me.Left = 0
        ' Leaves a 10-pixel margin on the right and 110 pixels at the bottom of the primary
        ' screen's working area.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width - 10
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height - 110

        Cursor = Cursors.WaitCursor
        FillTreeView()
        Cursor = Cursors.Arrow

        ' Full shows both View and Compare, Standard shows only Compare, and Off shows neither.
        Select Case Handler.AuditTrailStyle
            Case Handler.AuditVersionStyle.Full
                mnuView.Visible = True
                mnucompare.Visible = True
            Case Handler.AuditVersionStyle.Standard
                mnucompare.Visible = True
            Case Handler.AuditVersionStyle.Off
        End Select

        ' With no projects there is nothing to select, so the menu items made visible above are
        ' disabled.
        If trvMain.Nodes.Count <= 0 Then
            Select Case Handler.AuditTrailStyle
                Case Handler.AuditVersionStyle.Full
                    mnuView.Enabled = False
                    mnucompare.Enabled = False
                Case Handler.AuditVersionStyle.Standard
                    mnucompare.Enabled = False
                Case Handler.AuditVersionStyle.Off
            End Select
        End If
        sptMain.Panel1.AutoScroll = True
        sptMain.Panel2.AutoScroll = True

        ' Access rights are applied last, after the menu items have been set up, so the rights can
        ' override those settings.
        Handler.GetAccessRights(Me)
    End Sub

    ''' <summary>
    ''' Sets up the audit connection on first use, then rebuilds trvMain with one node per project
    ''' and lays out the tab, splitter and list heights from the form height.
    ''' </summary>
    Private Sub FillTreeView()
        Dim oData As DBTransactionFrameWork.DBCommand
        Dim dtData As New DataTable
        Dim nProj As TreeNode
        oData = New DBTransactionFrameWork.DBCommand
        Dim dtrow As DataRow

        ' The audit connection is built only once; later calls, such as the Refresh menu, reuse
        ' Handler.ATIDBOperation as it stands.
        If (Handler.ATIDBOperation Is Nothing) Then
            Dim dtConStr As New DataTable
            oData = New DBTransactionFrameWork.DBCommand
            oData.AddLanguageInSP = False
            oData.SPName = "SpGetAuditTrailSettings"
            oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)

            dtConStr = Handler.IDBOperation.GetDT(oData)
            If dtConStr.Rows.Count > 0 Then
                ' Each settings row replaces the connection made by the one before it, so when
                ' several rows come back, the last row decides the driver and connection.
                For Each dtrow In dtConStr.Rows
                    If dtrow("DBDriver") = "sql server" Then
                        Handler.ATIDBOperation = New DBTransactionFrameWork.SQLServer
                        Handler.ATIDBOperation.ConnectionString = "Server=" & dtrow("serverCon") & _
                             ";database=" & dtrow("databaseCon") & " ;user=" & dtrow("userid") & " ;password=" & dtrow("password")
                    ElseIf dtrow("DBDriver") = "oracle" Then
                        Handler.ATIDBOperation = New DBTransactionFrameWork.Oracle
                        Handler.ATIDBOperation.ConnectionString = "SERVER=(DESCRIPTION=(ADDRESS=(PROTOCOL=TCP)(HOST=" & dtrow("serverCon") & ")(PORT=" & dtrow("Port") & "))(CONNECT_DATA=(SERVICE_NAME=" & dtrow("databaseCon") _
                                 & ")));uid=" & dtrow("userid") & ";pwd=" & dtrow("password") & ";"

                        ' The Oracle provider is given a "p_" prefix for stored-procedure
                        ' parameter names, which the SQL Server and web-service paths do not set.
                        Handler.ATIDBOperation.ParamPrefix = "p_"
                    Else
                        ' Any driver value other than "sql server" or "oracle" is treated as a
                        ' web-service endpoint whose URL serves as the connection string.
                        Handler.ATIDBOperation = New DBTransactionFrameWork.DBWebservice
                        Handler.ATIDBOperation.ConnectionString = dtrow("WebServiceURL")
                    End If
                Next
                Handler.ATIDBOperation = Handler.ATIDBOperation
            Else
                ' With no audit settings row, audit queries run on the application's main
                ' connection, and bSetAuditTrail is raised.
                If Not Handler.IDBOperation Is Nothing Then
                    Handler.ATIDBOperation = Handler.IDBOperation
                End If
                Handler.bSetAuditTrail = True
            End If

        End If


        oData = New DBTransactionFrameWork.DBCommand
        oData.SPName = "spSelectProject"
        oData.AddLanguageInSP = False
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dtData = Handler.ATIDBOperation.GetDT(oData)


        trvMain.Nodes.Clear()
        nProj = New TreeNode
        ' The close label and gap picture are anchored to the current form width, so this layout
        ' runs after Load has sized the form.
        lblClose.Left = Me.Width - (lblClose.Width + 8)
        picGap.Width = Me.Width - (picGap.Left + 10)

        For i As Integer = 0 To dtData.Rows.Count - 1

            nProj = New TreeNode
            nProj.Text = dtData.Rows(i).Item("Project")
            nProj.Tag = "Project"
            trvMain.Nodes.Add(nProj)

            ' Each project gets one empty child node so the tree shows an expand mark;
            ' FillSubNodes recognises this empty placeholder and replaces it with the real form
            ' nodes.
            Dim nForm As New TreeNode

            nForm.Text = ""
            nForm.Tag = "Form"
            nProj.Nodes.Add(nForm)

        Next

        ' Heights cascade from the tab control: the splitter is 70 pixels shorter than the tab,
        ' and the tree and list are another 100 shorter.
        tabMain.Height = Me.Height - (tabMain.Top + 20)
        sptMain.Height = tabMain.Height - 70
        trvMain.Height = sptMain.Height - 100
        lvwList.Height = trvMain.Height
        picGap.Height = tabMain.Height

        ' Selecting the first project raises AfterSelect, which fills lvwList with that project's
        ' forms.
        If trvMain.Nodes.Count > 0 Then
            trvMain.SelectedNode = trvMain.Nodes(0)
        End If

    End Sub

    ''' <summary>
    ''' Appends one list row per log entry of the given form, filtered by the date pickers and the
    ''' chosen user, with a narration built from a second query per entry.
    ''' </summary>
    Private Sub FillUserModifications(ByVal strFormName As String)
        Dim dtUser As New DataTable
        Dim dtNarration As New DataTable
        Dim oData As New DBTransactionFrameWork.DBCommand
        Dim strNarration As String
        Dim lvwNode As ListViewItem
        Dim i As Integer

        Cursor = Cursors.WaitCursor
        oData.SPName = "spSelectAuditForms"
        oData.AddLanguageInSP = False
        ' The project name comes from the parent of the selected node, so this runs only while a
        ' form node under a project is selected.
        oData.AddParam("Project", trvMain.SelectedNode.Parent.Text, DbType.String)
        oData.AddParam("FormName", strFormName, DbType.String)
        oData.AddParam("TranFromDate", ToDate(dtpFromDate.Value), DbType.Date)
        ' One day is added to the To date, so entries from any time on the chosen last day fall
        ' inside the range passed to the query.
        oData.AddParam("TranToDate", ToDate(dtpToDate.Value.AddDays(1.0)), DbType.Date)
        oData.AddParam("User", txtUser.Text.Trim, DbType.String)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dtUser = Handler.ATIDBOperation.GetDT(oData)

        For i = 0 To dtUser.Rows.Count - 1
            lvwNode = New ListViewItem
            lvwNode.Text = dtUser.Rows(i).Item("UserName")
            lvwNode.Tag = "Form"
            lvwList.Items.Add(lvwNode)
            lvwNode.SubItems.Add(dtUser.Rows(i).Item("TranDate"))
            ' The LogID stays in the first sub-item's Tag; compare, view and delete all read it
            ' back from there.
            lvwNode.SubItems(0).Tag = dtUser.Rows(i).Item("LogID")
            lvwNode.SubItems.Add(dtUser.Rows(i).Item("Operation"))

            strNarration = ""
            'Fill Narration
            oData = New DBTransactionFrameWork.DBCommand
            ' One narration query runs per log entry, so the number of round trips grows with the
            ' number of rows returned.
            oData.SPName = "spSelectNarration"
            oData.AddLanguageInSP = False
            oData.AddParam("LogID", dtUser.Rows(i).Item("LogID"), DbType.Int64)
            oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
            oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
            dtNarration = Handler.ATIDBOperation.GetDT(oData)
            If dtNarration.Rows.Count > 0 Then
                For lvw As Integer = 0 To dtNarration.Rows.Count - 1
                    ' Pairs are joined with a leading comma; rows (A, 1) and (B, 2) build ",A -
                    ' 1,B - 2".
                    strNarration += "," & dtNarration.Rows(lvw).Item("KeyName") & " - " & dtNarration.Rows(lvw).Item("KeyValue")
                Next
            End If
            If strNarration <> "" Then
                ' Drops the leading comma, turning ",A - 1,B - 2" into "A - 1,B - 2"; an entry
                ' without narration rows stays empty.
                strNarration = strNarration.Remove(0, 1)
            End If
            lvwNode.SubItems.Add(strNarration & "")

        Next
        ' Nothing is selected after a reload, so both menu items start disabled until
        ' ItemSelectionChanged enables one.
        mnucompare.Enabled = False
        mnuView.Enabled = False

        Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Appends one list row per form in the project; rows are tagged "Project" and carry no LogID.
    ''' </summary>
    Private Sub FillForms(ByVal strProject As String)
        Dim oData As DBTransactionFrameWork.DBCommand
        Dim i As Integer
        Cursor = Cursors.WaitCursor
        Dim dt As New DataTable
        oData = New DBTransactionFrameWork.DBCommand
        oData.SPName = "spGetFormsFromProject"
        oData.AddLanguageInSP = False
        oData.AddParam("Project", strProject, DbType.String)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dt = Handler.ATIDBOperation.GetDT(oData)

        For i = 0 To dt.Rows.Count - 1
            Dim thelvwItem As New ListViewItem
            thelvwItem.Text = dt.Rows(i).Item("FormName")
            thelvwItem.Tag = "Project"
            lvwList.Items.Add(thelvwItem)
        Next

        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Routes the selection by node Tag: form nodes load log entries and project nodes load form
    ''' names, each after resetting the list columns.
    ''' </summary>
    Private Sub trvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        If e.Node.Text = sender.ToString Then
            Exit Sub
        End If
        ' InStr on upper-cased text makes this a case-insensitive "contains" test rather than an
        ' exact match.
        If InStr(e.Node.Tag.ToString.ToUpper, ("Form").ToUpper) > 0 Then
            FillUserHeader()
            FillUserModifications(e.Node.Text)
        ElseIf InStr(e.Node.Tag.ToString.ToUpper, ("Project").ToUpper) > 0 Then
            FillFormHeader()
            FillForms(e.Node.Text)
        End If
    End Sub

    ''' <summary>
    ''' Fills a grid from one logged snapshot and records, in DC, the grid column index of every
    ''' logged column, keyed by "NAME-CAPTION" in upper case. DS must hold three tables: sizes,
    ''' column definitions and cell values. It is disposed on return.
    ''' </summary>
    Private Sub SetGrid(ByVal grdItem As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal DS As DataSet, ByRef DC As Dictionary(Of String, Integer))
        Dim dt As New DataTable
        Dim ColIndex As Integer
        Dim ctr As Short
        Dim s As String
        Dim i As Short

        dt = DS.Tables(0)
        ' Table 0's first row gives the data row count, column count and fixed-column count; one
        ' is added to each count for the header row and header column.
        grdItem.Rows = dt.Rows(0).Item(0) + 1
        grdItem.Cols = dt.Rows(0).Item(1) + 1
        grdItem.ForeColor = lblNoChange.ForeColor
        ' When fixed columns exist, column 0 is narrowed to 6 pixels so it serves as a slim row
        ' marker.
        If dt.Rows(0).Item(2) > 0 Then
            grdItem.FixedCols = dt.Rows(0).Item(2)
            grdItem.ColumnCollection(0).Width = 6
        End If

        dt = DS.Tables(1)
        ColIndex = 0
        For ctr = 0 To dt.Rows.Count - 1
            ' The key joins column name and caption, so two columns with the same name but
            ' different captions stay separate in DC.
            s = dt.Rows(ctr).Item("ColumnName").ToString.ToUpper & "-" & dt.Rows(ctr).Item("ColumnCaption").ToString.ToUpper
            ColIndex = dt.Rows(ctr).Item("GridCol")

            grdItem(0, ColIndex) = dt.Rows(ctr).Item("ColumnCaption").ToString.ToUpper
            grdItem.ColumnCollection(ColIndex).Name = dt.Rows(ctr).Item("ColumnName").ToString

            If dt.Rows(ctr).Item("DataType").ToString.ToUpper = System.Type.GetType("System.Boolean").ToString.ToUpper Then
                grdItem.ColumnCollection(ColIndex).DataType = System.Type.GetType("System.Boolean")
            End If
            ' A repeated key gets the row counter appended, both in DC and on the column name; a
            ' second "QTY-QUANTITY" met at ctr 5 becomes "QTY-QUANTITY5".
            If DC.ContainsKey(s) Then
                grdItem.ColumnCollection(ColIndex).Name = s & ctr
                DC.Add(s & ctr, ColIndex)
            Else
                DC.Add(s, ColIndex)
            End If

            grdItem.ColumnCollection(ColIndex).Visible = dt.Rows(ctr).Item("Visible")
        Next

        dt = DS.Tables(2)
        ' Cell data that starts in column 0 means the logged grid had no fixed header column, so
        ' FixedRows is reset to 0.
        If dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("Gridcol") = 0 Then
            grdItem.FixedRows = 0
        End If

        For i = 0 To dt.Rows.Count - 1
            ColIndex = dt.Rows(i).Item("Gridcol")
            grdItem(dt.Rows(i).Item("GridRow"), ColIndex) = dt.Rows(i).Item("ColumnData") & ""

        Next

        ' Both the last table and the passed DataSet are disposed, so callers must not read dsGrid
        ' again after this call.
        dt.Dispose()
        DS.Dispose()
    End Sub

    ''' <summary>
    ''' Fills a grid for a single snapshot view, with no key dictionary; unlike the compare
    ''' overload, each header shows the combined "NAME-CAPTION" key and the column takes that key as
    ''' its name.
    ''' </summary>
    Private Sub SetGrid(ByVal grdItem As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal DS As DataSet)
        Dim dt As New DataTable
        Dim ColIndex As Integer
        Dim ctr As Short
        Dim s As String
        Dim i As Short


        dt = DS.Tables(0)

        grdItem.Rows = dt.Rows(0).Item(0) + 1
        grdItem.Cols = dt.Rows(0).Item(1) + 1

        grdItem.ForeColor = lblNoChange.ForeColor
        If dt.Rows(0).Item(2) > 0 Then
            grdItem.FixedCols = dt.Rows(0).Item(2)
            grdItem.ColumnCollection(0).Width = 6
        End If
        dt = DS.Tables(1)
        ColIndex = 0
        For ctr = 0 To dt.Rows.Count - 1
            s = dt.Rows(ctr).Item("ColumnName").ToString.ToUpper & "-" & dt.Rows(ctr).Item("ColumnCaption").ToString.ToUpper
            ColIndex = dt.Rows(ctr).Item("GridCol")
            grdItem(0, ColIndex) = s
            grdItem.ColumnCollection(ColIndex).Name = s
            grdItem.ColumnCollection(ColIndex).Visible = dt.Rows(ctr).Item("Visible")
            If dt.Rows(ctr).Item("DataType").ToString.ToUpper = System.Type.GetType("System.Boolean").ToString.ToUpper Then
                grdItem.ColumnCollection(ColIndex).DataType = System.Type.GetType("System.Boolean")
            End If
        Next

        dt = DS.Tables(2)

        For i = 0 To dt.Rows.Count - 1
            ColIndex = dt.Rows(i).Item("Gridcol")
            grdItem(dt.Rows(i).Item("GridRow"), ColIndex) = dt.Rows(i).Item("ColumnData") & ""
        Next

        dt.Dispose()
        DS.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the same grid from two log entries into two grids, then marks in the change colour and
    ''' bold every column, row and cell that differs between them; grdItem holds lngID1 and grdItem1
    ''' holds lngID2.
    ''' </summary>
    Private Sub SetGrid(ByVal grdItem As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal grdItem1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal lngID1 As Long, ByVal lngID2 As Long)
        Dim s1IRowCount, s2IRowCount As Integer
        Dim ctr, cctr As Integer
        Dim dsGrid As DataSet
        Dim DSTemp As New DataSet
        Dim oData As New DBTransactionFrameWork.DBCommand
        Dim strColumnCombined As String

        Dim DC1, DC2 As New Dictionary(Of String, Integer)
        oData.SPName = "spGetGridSetting"
        oData.AddLanguageInSP = False
        oData.OutputTableCount = 3
        oData.AddParam("logID", lngID1, DbType.Int64)
        oData.AddParam("GridName", grdItem.Name, DbType.String)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dsGrid = Handler.ATIDBOperation.GetDS(oData)
        ' Both queries use grdItem.Name, so grdItem1's own name (the "1"-suffixed copy) never
        ' reaches the database.
        SetGrid(grdItem, dsGrid, DC1)
        dsGrid = New DataSet
        oData = New DBTransactionFrameWork.DBCommand
        oData.OutputTableCount = 3
        oData.SPName = "spGetGridSetting"
        oData.AddLanguageInSP = False
        oData.AddParam("logID", lngID2, DbType.Int64)
        oData.AddParam("GridName", grdItem.Name, DbType.String)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)

        dsGrid = Handler.ATIDBOperation.GetDS(oData)
        ' A zero row count means the grid has no data in the second entry; grdItem1 is left with
        ' no columns and nothing is highlighted.
        If Val(dsGrid.Tables(0).Rows(0).Item(0) & "") = 0 Then
            grdItem1.Cols = 0
        Else

            SetGrid(grdItem1, dsGrid, DC2)

            ' Row counts are captured before highlighting, because they set both the shared rows
            ' to compare and the extra rows to mark.
            s1IRowCount = grdItem.Rows
            s2IRowCount = grdItem1.Rows

            'Compare Header Columns
            For ctr = grdItem.FixedCols To grdItem.ColumnCollection.Count - 1
                ' A column found in the left grid but absent from the right one's keys is marked
                ' in full, header row included.
                strColumnCombined = grdItem.ColumnCollection(ctr).Name.ToUpper & "-" & grdItem.ColumnCollection(ctr).Caption.ToUpper
                If DC2.ContainsKey(strColumnCombined) = False Then
                    With grdItem
                        .Col = ctr
                        For cctr = 0 To s1IRowCount - 1
                            .Row = cctr
                            .CellForeColor = lblChange.ForeColor
                            .CellFontBold = True
                        Next
                    End With
                End If
            Next

            ' The same test in the other direction marks columns that exist only in the right
            ' grid.
            For ctr = grdItem1.FixedCols To grdItem1.ColumnCollection.Count - 1
                strColumnCombined = grdItem1.ColumnCollection(ctr).Name.ToUpper & "-" & grdItem1.ColumnCollection(ctr).Caption.ToUpper
                If DC1.ContainsKey(strColumnCombined) = False Then
                    With grdItem1
                        .Col = ctr
                        For cctr = 0 To s2IRowCount - 1
                            .Row = cctr
                            .CellForeColor = lblChange.ForeColor
                            .CellFontBold = True
                        Next
                    End With
                End If
            Next

            ' Only rows both grids have are compared: with 5 rows on the left and 3 on the right,
            ' ctr runs 1 to 2, skipping header row 0.
            For ctr = 1 To IIf(s1IRowCount > s2IRowCount, s2IRowCount - 1, s1IRowCount - 1)
                For cctr = grdItem.FixedCols To grdItem.Cols - 1

                    strColumnCombined = grdItem.ColumnCollection(cctr).Name.ToUpper & "-" & grdItem.ColumnCollection(cctr).Caption.ToUpper
                    ' A cell pair is compared only when the column exists on both sides and is
                    ' visible in both; the right column is found by its name, and the cell by
                    ' DC2's index.
                    If DC2.ContainsKey(strColumnCombined) And grdItem.ColumnCollection(cctr).Visible And grdItem1.ColumnCollection(grdItem.ColumnCollection(cctr).Name).Visible Then
                        strColumnCombined = grdItem.ColumnCollection(cctr).Name.ToString.ToUpper & "-" & grdItem.ColumnCollection(cctr).Caption.ToString.ToUpper
                        If (grdItem(ctr, cctr) & "").ToString.ToUpper <> (grdItem1(ctr, DC2(strColumnCombined)) & "").ToString.ToUpper Then
                            With grdItem
                                .Row = ctr
                                .Col = cctr
                                .CellForeColor = lblChange.ForeColor
                                .CellFontBold = True
                            End With
                            With grdItem1
                                .Row = ctr
                                ' The right-hand cell is located by column name lookup, since the
                                ' same column can sit at a different index in the other grid.
                                .Col = grdItem1.ColumnCollection(grdItem.ColumnCollection(cctr).Name).Index
                                .CellForeColor = lblChange.ForeColor
                                .CellFontBold = True
                            End With

                        End If
                    End If
                Next

            Next


            Dim gridItemTemp As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            If s1IRowCount > s2IRowCount Then
                gridItemTemp = grdItem

            Else
                gridItemTemp = grdItem1
            End If
            ' Rows past the shorter grid are marked in every column of the longer grid: with 5
            ' rows against 3, rows 3 and 4 of the left grid are marked.
            For ctr = IIf(s1IRowCount > s2IRowCount, s2IRowCount, s1IRowCount) To gridItemTemp.Rows - 1
                With gridItemTemp
                    .Row = ctr
                    For cctr = 0 To gridItemTemp.ColumnCollection.Count - 1
                        .Col = cctr
                        .CellForeColor = lblChange.ForeColor
                        .CellFontBold = True
                    Next
                End With
            Next
            gridItemTemp = Nothing
        End If


        dsGrid.Dispose()
        DSTemp.Dispose()
    End Sub

    ''' <summary>
    ''' Shows or hides the MDI parent's menu strip and any control whose type name contains
    ''' "TOOLSTRIP".
    ''' </summary>
    Private Sub EnableDisableToolBar(ByVal Sender As Form, ByVal Value As Boolean)
        For Each Control As Control In Sender.MdiParent.Controls
            If TypeName(Control) = "MenuStrip" Then
                Control.Visible = Value
            ElseIf InStr(TypeName(Control).ToUpper, "TOOLSTRIP") > 0 Then
                Control.Visible = Value
            End If
        Next

    End Sub

    ''' <summary>
    ''' Hides the parent's menus and tool strips while the sending form is active.
    ''' </summary>
    Private Sub FormActivate(ByVal Sender As Object, ByVal e As EventArgs)
        EnableDisableToolBar(Sender, False)
    End Sub

    ''' <summary>
    ''' Restores the parent's menus and tool strips when the sending form loses activation.
    ''' </summary>
    Private Sub FormDeactivate(ByVal Sender As Object, ByVal e As EventArgs)
        EnableDisableToolBar(Sender, True)
    End Sub

    ''' <summary>
    ''' Adds ctlParent and then, depth first, every descendant to al, so parents always precede
    ''' their children.
    ''' </summary>
    Private Sub GetControls(ByVal ctlParent As Control, ByRef al As ArrayList)
        al.Add(ctlParent)
        For Each ctlChild As Control In ctlParent.Controls
            GetControls(ctlChild, al)
        Next ctlChild
    End Sub

    ''' <summary>
    ''' Collects every control on the form at any depth, starting from each top-level control in
    ''' turn.
    ''' </summary>
    Private Function GetAllControls(ByVal frm As Form) As ArrayList
        Dim al As New ArrayList
        For Each ctl As Control In frm.Controls
            GetControls(ctl, al)
        Next ctl
        Return al
    End Function

    ''' <summary>
    ''' Shows a logged entry as the real application form in Full audit mode: it loads the form's
    ''' assembly, creates the form, fills it from the log through Handler and disables its buttons.
    ''' When the executable or form type cannot be found, it falls back to DisplayForm.
    ''' </summary>
    Private Sub ExtractFormFromExe(ByVal lngID As Long)
        Try
            ' Only the Full style stores enough detail to rebuild the real form; other styles
            ' return without showing anything.
            If Not Handler.AuditTrailStyle = Handler.AuditVersionStyle.Full Then
                Exit Sub
            End If
            Dim asmExe As [Reflection].Assembly
            Dim arrTypes(), arrClass(), objClass As Object
            Dim objForm As Handler
            Dim typItem, typForm As System.Type
            Dim strFormFullName As String
            Dim dtExe As New DataTable
            Dim dtTag As New DataTable
            Dim oForm As Form

            Dim oData As New DBTransactionFrameWork.DBCommand
            Cursor = Cursors.WaitCursor
            oData.SPName = "spSelectSpecificForms"
            oData.AddLanguageInSP = False
            oData.AddParam("LogID", lngID, DbType.Int64)
            oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
            oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
            ' Expects at least one row naming the executable and form type; with no row, Rows(0)
            ' throws and the Catch below reports it.
            dtExe = Handler.ATIDBOperation.GetDT(oData)

            Dim strLocation As String
            ' The executable is looked up beside the running application, by the file name stored
            ' with the log entry.
            strLocation = Application.StartupPath & "\" & dtExe.Rows(0).Item("ExeName")
            If System.IO.File.Exists(strLocation) Then
                asmExe = [Reflection].Assembly.LoadFrom(Replace(strLocation, "\", "\\"))
                arrTypes = asmExe.GetTypes()
                objClass = arrTypes.GetValue(0)
                arrClass = objClass.ToString.Split(".")
                strFormFullName = dtExe.Rows(0).Item("FormFullName")

                For Each typItem In arrTypes
                    ' Matches on the short type name, case-insensitively, against the stored form
                    ' name; the first match wins, because the method exits after showing it.
                    If typItem.Name.ToUpper = strFormFullName.ToUpper Then
                        typForm = asmExe.GetType(typItem.FullName)
                        oForm = CType(Activator.CreateInstance(typForm), Form)
                        ' The rebuilt form is opened inside the same MDI parent as this window.
                        oForm.MdiParent = Me.MdiParent
                        oData = New DBTransactionFrameWork.DBCommand
                        oData.SPName = "SPGetFormTag"
                        oData.AddLanguageInSP = False
                        oData.AddParam("logID", lngID, DbType.Int64)
                        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
                        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
                        dtTag = Handler.ATIDBOperation.GetDT(oData)
                        ' The logged form tag is restored before Show, so the form's load code
                        ' sees the same Tag it had when the entry was recorded.
                        oForm.Tag = dtTag.Rows(0).Item("FormTag") & ""

                        'Disabling User Rights access here
                        Dim blnTmp As Boolean = Handler.IncludeUserRights
                        Handler.IncludeUserRights = False

                        ' User-rights checks are off only while the form is shown; Finally
                        ' restores the previous setting even if Show throws.
                        Try
                            oForm.Show()
                        Finally
                            Handler.IncludeUserRights = blnTmp
                        End Try

                        With oForm
                            .FormBorderStyle = FormBorderStyle.FixedSingle
                            ' Title gains the logged user's name and an "AUDIT TRAIL" marker so
                            ' the read-only copy is not taken for a live form.
                            .Text = .Text & " : User - " & dtExe.Rows(0).Item("UserName") & " : AUDIT TRAIL"
                        End With

                        oData = New DBTransactionFrameWork.DBCommand
                        oData.SPName = "GetGridsForFilling"
                        oData.AddLanguageInSP = False
                        oData.OutputTableCount = 4
                        oData.AddParam("logID", lngID, DbType.Int64)
                        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
                        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
                        ' Four result tables of grid data are placed in the shared DS field before
                        ' CaptureControls is called.
                        DS = Handler.ATIDBOperation.GetDS(oData)

                        objForm = New Handler
                        ' A fresh Handler captures the form's controls in AuditTrail mode, which
                        ' fills them from the logged values.
                        objForm.CaptureControls(oForm, Handler.ControlOperations.AuditTrail)
                        For Each ctl As Control In oForm.Controls
                            Dim strName As String
                            strName = TypeName(ctl).ToUpper
                            ' Only buttons placed directly on the form are checked; any button
                            ' named cmdClose stays usable and all other top-level buttons are
                            ' disabled so the snapshot cannot be saved or changed.
                            If strName = "BUTTON" Then
                                Select Case ctl.Name.ToUpper
                                    Case "CMDCLOSE", "&CMDCLOSE"
                                        ctl.Enabled = True
                                    Case Else
                                        ctl.Enabled = False
                                End Select
                            End If

                        Next

                        Cursor = Cursors.Arrow
                        objForm.ButtonStatus = Handler.CurrentEvent.AuditTrail

                        oForm.Activate()
                        oForm.Enabled = True
                        oForm.Focus()
                        ' Exits once the real form is shown, so DisplayForm runs only when no
                        ' matching form was found.
                        Exit Sub
                    End If

                Next

            End If

            ' Generic fallback: a plain form is built from the logged field list.
            DisplayForm(lngID)

            Cursor = Cursors.Arrow

        Catch ex As Exception
            ' Any failure, including a missing log row or an assembly that fails to load, is
            ' reported through HandleError, and the cursor is restored.
            Message.Message.HandleError(ex)
            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Builds a plain read-only form from the logged fields and grids of one entry: two columns of
    ''' labelled controls first, then the logged grids stacked underneath, then a Close button. The
    ''' form's height follows the content up to MAX_HEIGHT.
    ''' </summary>
    Private Sub DisplayForm(ByVal lngLog As Long)
        Dim frm As New Form
        Dim lbl As Label
        Dim lblNext As Long
        Dim txt As TextBox
        Dim txtRich As RichTextBox
        Dim oData As DBTransactionFrameWork.DBCommand
        Dim dtForms As DataTable
        Dim ctr As Integer
        Dim GridCount As Short
        Dim dtp As DateTimePicker
        Dim optionButton As RadioButton
        Dim checkboxButton As CheckBox
        Dim cmdbutton As Button
        Dim dsGrid As Object
        ' X positions of the two layout columns; an even row index goes left at 15 and an odd one
        ' right at 232.
        Dim ColAlignment() As Short = {15, 232}

        With frm
            .MdiParent = Me.MdiParent
            .Width = 502
            .Top = 0
            .Left = 0
            .Icon = Me.Icon
            .AutoScroll = True

            .Text = trvMain.SelectedNode.Text
        End With
        dtForms = New DataTable
        lbl = New Label
        txt = New TextBox
        dtp = New DateTimePicker
        checkboxButton = New CheckBox
        optionButton = New RadioButton
        oData = New DBTransactionFrameWork.DBCommand
        oData.SPName = "spSelectFormslogDetls"
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        oData.AddLanguageInSP = False
        oData.AddParam("logID", lngLog, DbType.Int64)
        dtForms = Handler.ATIDBOperation.GetDT(oData)

        ' Two controls per layout row; the row index, not a count of placed controls, decides
        ' position, so unhandled control types leave gaps.
        GridCount = 2
        'Total number of grids in a row
        For ctr = 0 To dtForms.Rows.Count - 1
            Select Case dtForms.Rows(ctr).Item("ControlType").ToString.ToUpper
                Case "TEXTBOX", "COMBOBOX"
                    lbl = CreateLabel()
                    ' For ctr = 5: 5 Mod 2 = 1 gives x 232, and Int(5 / 2) = 2 gives a label top
                    ' of 2 * 50 + 10 = 110, with its box 15 pixels lower at 125.
                    lbl.Left = ColAlignment(ctr Mod GridCount)
                    lbl.Top = Int(ctr / GridCount) * 50 + 10
                    frm.Controls.Add(lbl)
                    If Not IsDBNull(dtForms.Rows(ctr).Item("LogField")) Then
                        lbl.Text = dtForms.Rows(ctr).Item("LogField")
                    End If

                    txt = CreateTextBox("TextBox" & ctr)
                    txt.Left = lbl.Left
                    txt.Top = lbl.Top + 15

                    If Not IsDBNull(dtForms.Rows(ctr).Item("LogData")) Then
                        txt.Text = dtForms.Rows(ctr).Item("LogData")
                    End If

                    frm.Controls.Add(txt)

                    ' lblNext holds the bottom of the most recent placed control, which the grids
                    ' and Close button use as their starting point.
                    lblNext = txt.Top + txt.Height

                    txt = Nothing
                    lbl = Nothing

                Case "RICHTEXTBOX"
                    lbl = CreateLabel()
                    lbl.Left = ColAlignment(ctr Mod GridCount)
                    lbl.Top = Int(ctr / GridCount) * 50 + 10
                    frm.Controls.Add(lbl)
                    If Not IsDBNull(dtForms.Rows(ctr).Item("LogField")) Then
                        lbl.Text = dtForms.Rows(ctr).Item("LogField")
                    End If

                    txtRich = CreateRichTextBox("RichTextBox" & ctr)
                    txtRich.Left = lbl.Left
                    txtRich.Top = lbl.Top + 15

                    If Not IsDBNull(dtForms.Rows(ctr).Item("LogData")) Then
                        txtRich.Text = dtForms.Rows(ctr).Item("LogData")
                    End If

                    frm.Controls.Add(txtRich)

                    lblNext = txtRich.Top + txtRich.Height

                    txtRich = Nothing
                    lbl = Nothing

                Case "DATETIMEPICKER"
                    lbl = CreateLabel()
                    lbl.Left = ColAlignment(ctr Mod GridCount)
                    lbl.Top = Int(ctr / GridCount) * 50 + 10
                    frm.Controls.Add(lbl)
                    If Not IsDBNull(dtForms.Rows(ctr).Item("LogField")) Then
                        lbl.Text = dtForms.Rows(ctr).Item("LogField")
                    End If

                    dtp = CreateDTPicker("dtp" & ctr)
                    dtp.Left = lbl.Left
                    dtp.Top = lbl.Top + 15
                    If Not IsDBNull(dtForms.Rows(ctr).Item("LogData")) Then
                        dtp.Value = dtForms.Rows(ctr).Item("LogData")
                    End If
                    frm.Controls.Add(dtp)

                    lblNext = dtp.Top + dtp.Height
                    dtp = Nothing
                    lbl = Nothing
                Case "CHECKBOX"
                    ' Check boxes and radio buttons carry the field name as their own text, so no
                    ' separate label is made.
                    If IsDBNull(dtForms.Rows(ctr).Item("LogField")) = False Then
                        checkboxButton = CreateCheckBox(dtForms.Rows(ctr).Item("LogField"), dtForms.Rows(ctr).Item("LogData"))
                    End If
                    checkboxButton.Left = ColAlignment(ctr Mod GridCount)
                    checkboxButton.Top = Int(ctr / GridCount) * 50 + 10
                    frm.Controls.Add(checkboxButton)
                    lblNext = checkboxButton.Top + checkboxButton.Height
                    checkboxButton = Nothing
                Case "RADIOBUTTON"
                    If IsDBNull(dtForms.Rows(ctr).Item("LogField")) = False Then
                        optionButton = CreateRadioButton(dtForms.Rows(ctr).Item("LogField"), dtForms.Rows(ctr).Item("LogData"))
                    End If
                    optionButton.Left = ColAlignment(ctr Mod GridCount)
                    optionButton.Top = Int(ctr / GridCount) * 50 + 10
                    frm.Controls.Add(optionButton)
                    lblNext = optionButton.Top + optionButton.Height
                    optionButton = Nothing

            End Select

        Next

        Dim dtGridName As New DataTable
        oData = New DBTransactionFrameWork.DBCommand
        oData.SPName = "spSelectGridName"
        oData.AddLanguageInSP = False
        oData.AddParam("logID", lngLog, DbType.Int64)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dtGridName = Handler.ATIDBOperation.GetDT(oData)
        Dim i As Short
        ' One grid per logged grid name, each loaded through the single-snapshot SetGrid and
        ' stacked 10 pixels below the previous control.
        For i = 0 To dtGridName.Rows.Count - 1
            Dim grdLog As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Dim strColName As String = ""
            If IsDBNull(dtGridName.Rows(i).Item("GridName")) = False Then
                grdLog = CreateGrid(dtGridName.Rows(i).Item("GridName"))
            End If

            oData = New DBTransactionFrameWork.DBCommand
            oData.OutputTableCount = 3
            oData.SPName = "spGetGridSetting"
            oData.AddLanguageInSP = False
            oData.AddParam("logID", lngLog, DbType.Int64)
            oData.AddParam("GridName", grdLog.Name, DbType.String)
            oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
            oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
            dsGrid = Handler.ATIDBOperation.GetDS(oData)
            SetGrid(grdLog, dsGrid)
            grdLog.Top = lblNext + 10
            lblNext = grdLog.Top + grdLog.Height
            frm.Controls.Add(grdLog)
            grdLog.Show()
            grdLog = Nothing
        Next

        cmdbutton = CreateButton()
        ' On the 502-pixel-wide form, 502 / 2 + 130 = 381 puts the button near the right edge.
        cmdbutton.Left = (frm.Width / 2) + 130
        cmdbutton.Top = lblNext + 10
        lblNext = cmdbutton.Top + cmdbutton.Height

        frm.Controls.Add(cmdbutton)

        lblNext = cmdbutton.Top + cmdbutton.Height
        AddHandler cmdbutton.Click, AddressOf CloseMe
        ' Making the button the CancelButton lets Esc close the snapshot as well as a click.
        frm.CancelButton = cmdbutton
        cmdbutton.TabIndex = 0

        ' Content taller than 620 pixels is cut to that height and reached through AutoScroll;
        ' otherwise 50 pixels are added for the title bar and margin.
        If lblNext > MAX_HEIGHT Then
            frm.Height = MAX_HEIGHT
        Else
            frm.Height = lblNext + 50

        End If

        frm.Show()
        frm.Focus()
    End Sub

    ''' <summary>
    ''' Closes the form that owns the clicked Close button; the button's parent is the snapshot form
    ''' itself.
    ''' </summary>
    Private Sub CloseMe(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New Form
        Using frm

            frm = CType(sender, Button).Parent
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' On a project node, a double-click selects the matching form node in the tree, which reloads
    ''' the list through AfterSelect; on a form node, it opens the selected log entry.
    ''' </summary>
    Private Sub lvwList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.DoubleClick
        Try

            If lvwList.SelectedItems.Count = 0 Then

                Exit Sub
            End If

            ' FillSubNodes first replaces the placeholder child with real form nodes, so the
            ' search below walks actual form names.
            If trvMain.SelectedNode.Tag.ToString.ToUpper = "PROJECT" Then
                FillSubNodes(trvMain.SelectedNode)

                Dim sNode As New TreeNode
                sNode = trvMain.SelectedNode.Nodes(0)
                Dim strNode As String = lvwList.SelectedItems(0).Text
                ' Walks the sibling chain from the first child; names are compared without case,
                ' and the loop stops at the first match.
                While sNode IsNot Nothing
                    If sNode.Text.ToUpper = strNode.ToString.ToUpper Then
                        trvMain.SelectedNode = sNode
                        Exit While
                    End If
                    sNode = sNode.NextNode
                End While

            ElseIf trvMain.SelectedNode.Tag.ToString.ToUpper = "FORM" Then
                ' The LogID stored in the first sub-item's Tag is the key for the logged form.
                ExtractFormFromExe(lvwList.SelectedItems(0).SubItems(0).Tag)
            End If
            lvwList.Focus()

        Catch objError As Exception
            Message.Message.HandleError(objError)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the tree and list 8 pixels narrower than their splitter panels whenever the splitter
    ''' moves.
    ''' </summary>
    Private Sub sptMain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles sptMain.SplitterMoved
        trvMain.Width = sptMain.Panel1.Width - 8
        lvwList.Width = sptMain.Panel2.Width - 8
    End Sub

    Private Sub lvwList_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwList.ItemSelectionChanged
        mnucompare.Enabled = False
        mnuView.Enabled = False
        ' Subtracting one maps one selected row to case 0 (View only) and two rows to case 1
        ' (Compare only); any other count leaves both disabled.
        Select Case lvwList.SelectedItems.Count - 1
            Case 0
                mnuView.Enabled = True
            Case 1
                mnucompare.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Writes the comparison header for one entry: form, user, date, operation and narration read
    ''' from the list row, then a dashed rule and the "Changed Values" heading.
    ''' </summary>
    Private Sub CreateHeaderForCompare(ByVal rhtBox As RichTextBox, ByVal lNode As ListViewItem)
        Dim cchangeColor As Color = lblChange.ForeColor
        With rhtBox
            .Clear()
            .ForeColor = cchangeColor
            .Text = "Form : " & trvMain.SelectedNode.Text & ", User : " & lNode.Text
            .Text += ", Date : " & lNode.SubItems(1).Text & ", Operation : " & lNode.SubItems(2).Text
            .Text += ", Narration : " & lNode.SubItems(3).Text & Chr(13) & Chr(10)
            ' PadRight to TextLength + 50 appends exactly 50 dashes to the header line.
            .Text = .Text.PadRight(.TextLength + 50, "-") & Chr(13) & Chr(10)
            .Text += "Changed Values" & Chr(13) & Chr(10)

        End With
    End Sub

    ''' <summary>
    ''' Fills the two comparison text boxes from four difference tables: three sections listed as
    ''' changed, coloured with the change colour, then unchanged values in the no-change colour. The
    ''' left box takes LogData and the right box takes Data from each row.
    ''' </summary>
    Private Sub UpdateRichTextBox(ByVal lngID1 As Long, ByVal lngID2 As Long, ByVal blnExchanged As Boolean, ByVal rhtCompare1 As RichTextBox, ByVal rhtCompare2 As RichTextBox)
        Dim LabelDiffColor As Color
        Dim LabelNoDiffColor As Color = lblNoChange.ForeColor
        LabelDiffColor = lblChange.ForeColor
        Dim dsDiff As New DataSet
        Dim oData As New DBTransactionFrameWork.DBCommand
        Dim iCtr, i As Integer
        Dim lngCurrentTextLength1, lngCurrentTextLength2 As Long

        oData.SPName = "spGetLocalControlDifference"
        oData.AddLanguageInSP = False
        oData.OutputTableCount = 4
        oData.AddParam("LogId1", lngID1, DbType.Int64)
        oData.AddParam("LogId2", lngID2, DbType.Int64)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dsDiff = Handler.ATIDBOperation.GetDS(oData)

        ' When CreateCompareWindow swapped the IDs so the lower one comes first, the headers are
        ' swapped too, keeping each header beside its own entry's values.
        If blnExchanged Then
            CreateHeaderForCompare(rhtCompare1, lvwList.SelectedItems(1))
            CreateHeaderForCompare(rhtCompare2, lvwList.SelectedItems(0))
        Else
            CreateHeaderForCompare(rhtCompare1, lvwList.SelectedItems(0))
            CreateHeaderForCompare(rhtCompare2, lvwList.SelectedItems(1))
        End If


        ' Header lengths mark where the changed section starts, so only the text appended after
        ' the header gets the change colour.
        lngCurrentTextLength1 = rhtCompare1.TextLength
        lngCurrentTextLength2 = rhtCompare2.TextLength

        'Control Changed
        For iCtr = 0 To dsDiff.Tables(0).Rows.Count - 1

            With rhtCompare1
                If dsDiff.Tables(0).Rows(iCtr).Item("LogField").ToString IsNot Nothing Then
                    ' Field names are padded to 25 characters so values line up under the
                    ' monospaced font; "Amount" gains 19 spaces.
                    .Text += dsDiff.Tables(0).Rows(iCtr).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(0).Rows(iCtr).Item("LogData") & Chr(13) & Chr(10)
                End If
            End With

            With rhtCompare2
                If dsDiff.Tables(0).Rows(iCtr).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(0).Rows(iCtr).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(0).Rows(iCtr).Item("Data") & Chr(13) & Chr(10)
                End If
            End With

        Next

        'Row Has Single Control
        For i = 0 To dsDiff.Tables(1).Rows.Count - 1
            With rhtCompare1
                If dsDiff.Tables(1).Rows(i).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(1).Rows(i).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(1).Rows(i).Item("LogData") & Chr(13) & Chr(10)
                End If
            End With

            With rhtCompare2
                If dsDiff.Tables(1).Rows(i).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(1).Rows(i).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(1).Rows(i).Item("Data") & Chr(13) & Chr(10)
                End If
            End With
        Next

        'Grid Changed 
        For i = 0 To dsDiff.Tables(2).Rows.Count - 1
            With rhtCompare1
                If dsDiff.Tables(2).Rows(i).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(2).Rows(i).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(2).Rows(i).Item("LogData") & Chr(13) & Chr(10)
                End If

            End With

            With rhtCompare2
                If dsDiff.Tables(2).Rows(i).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(2).Rows(i).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(2).Rows(i).Item("Data") & Chr(13) & Chr(10)
                End If
            End With
        Next


        'Separator for Changed Values
        'Set Back Color to Difference
        With rhtCompare1
            .Text += Chr(13) & Chr(10)
            ' Selects from the end of the header to the current end, which covers all three
            ' changed sections, and colours that run.
            .Select(lngCurrentTextLength1, (.TextLength) - lngCurrentTextLength1)
            .SelectionColor = LabelDiffColor
            lngCurrentTextLength1 = .TextLength
            .Text += "Not Changed Values" & Chr(13) & Chr(10)

        End With

        With rhtCompare2
            .Text += Chr(13) & Chr(10)
            .Select(lngCurrentTextLength2, (.TextLength) - lngCurrentTextLength2)
            .SelectionColor = LabelDiffColor
            lngCurrentTextLength2 = .TextLength
            .Text += "Not Changed Values" & Chr(13) & Chr(10)

        End With

        ' Unchanged values come last, after the "Not Changed Values" heading.
        For i = 0 To dsDiff.Tables(3).Rows.Count - 1
            With rhtCompare1
                If dsDiff.Tables(3).Rows(i).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(3).Rows(i).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(3).Rows(i).Item("LogData") & Chr(13) & Chr(10)
                End If
            End With

            With rhtCompare2
                If dsDiff.Tables(3).Rows(i).Item("LogField").ToString IsNot Nothing Then
                    .Text += dsDiff.Tables(3).Rows(i).Item("LogField").ToString.PadRight(25, " ")
                    .Text += dsDiff.Tables(3).Rows(i).Item("Data") & Chr(13) & Chr(10)
                End If
            End With
        Next

        'Set Back Color to No Difference

        With rhtCompare1
            ' Colours everything from the "Not Changed Values" heading onward, then collapses the
            ' selection to the end so no text stays highlighted.
            .Select(lngCurrentTextLength1, (.TextLength) - lngCurrentTextLength1)
            .SelectionColor = LabelNoDiffColor
            .Select(.TextLength, 0)
        End With

        With rhtCompare2
            .Select(lngCurrentTextLength2, (.TextLength) - lngCurrentTextLength2)
            .SelectionColor = LabelNoDiffColor
            .Select(.TextLength, 0)

        End With

    End Sub

    ''' <summary>
    ''' Resizes every control in both compare panels to its panel's width minus 15 after the
    ''' splitter moves.
    ''' </summary>
    Private Sub sptCompare_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        Dim ctl As Control
        For Each ctl In sender.Panel1.Controls
            ctl.Width = sender.Panel1.Width - 15
        Next

        For Each ctl In sender.Panel2.Controls
            ctl.Width = sender.Panel2.Width - 15
        Next
    End Sub

    ''' <summary>
    ''' Builds paired grids for a comparison tab, with log entry lngID1 always in Panel1 and lngID2
    ''' in Panel2. Each grid is aligned with its partner and linked to it through Tag, then the last
    ''' pair is stretched to fill the remaining height.
    ''' </summary>
    Private Sub UpdateCompareGrid(ByVal lngID1 As Long, ByVal lngID2 As Long, ByVal rhtCompare1 As RichTextBox, ByVal sptCompare As SplitContainer)
        Dim oData As New DBTransactionFrameWork.DBCommand
        Dim stopHeight As Long
        Dim dtGridName As New DataTable
        Dim i As Short
        Dim dsGrids As New DataSet

        ' Returns two tables of grid names, handled by the two loops below with the IDs passed in
        ' opposite orders.
        oData.SPName = "SpGetAllGridsForCompare"
        oData.AddLanguageInSP = False
        oData.OutputTableCount = 2
        oData.AddParam("logID1", lngID1, DbType.Int64)
        oData.AddParam("logID2", lngID2, DbType.Int64)
        oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
        oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
        dsGrids = Handler.ATIDBOperation.GetDS(oData)


        dtGridName = dsGrids.Tables(0)
        Dim grdLast As C1.Win.C1FlexGrid.C1FlexGrid


        ' Grids start 30 pixels below the left text box, then stack downward through stopHeight.
        stopHeight = rhtCompare1.Top + rhtCompare1.Height + 30
        For i = 0 To dtGridName.Rows.Count - 1
            Dim datagrid1, datagrid11 As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Dim strColName As String = ""

            ' The right-hand copy takes a "1" suffix so the two grids in a pair have different
            ' names.
            datagrid1 = CreateGrid(dtGridName.Rows(i).Item("GridName"))
            datagrid11 = CreateGrid(dtGridName.Rows(i).Item("GridName") & "1")
            grdLast = datagrid1
            grdLast.Tag = datagrid11
            ' In this first loop, datagrid1 holds lngID1 and goes into Panel1, while datagrid11
            ' holds lngID2 and goes into Panel2 at the same Top.
            SetGrid(datagrid1, datagrid11, lngID1, lngID2)

            datagrid1.Left = 5
            datagrid1.Width = sptCompare.Panel1.Width - 15
            datagrid1.Top = stopHeight + 10

            stopHeight = datagrid1.Top + datagrid1.Height
            sptCompare.Panel1.Controls.Add(datagrid1)
            datagrid1.Show()


            sptCompare.Panel2.Controls.Add(datagrid11)
            datagrid11.Width = sptCompare.Panel2.Width - 15
            datagrid11.Top = datagrid1.Top
            datagrid11.Left = 5
            ' A grid with no columns (no data for that entry) also gets zero rows, so it shows as
            ' empty.
            If datagrid11.Cols = 0 Then
                datagrid11.Rows = 0
            End If

            datagrid11.Show()

            datagrid11 = Nothing

            datagrid1 = Nothing
        Next

        dtGridName = dsGrids.Tables(1)
        stopHeight = stopHeight + 10
        For i = 0 To dtGridName.Rows.Count - 1
            Dim datagrid2, datagrid22 As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Dim strColName As String = ""

            datagrid2 = CreateGrid(dtGridName.Rows(i).Item("GridName"))
            datagrid22 = CreateGrid(dtGridName.Rows(i).Item("GridName") & "1")
            grdLast = datagrid2
            grdLast.Tag = datagrid22
            ' IDs are reversed here, so datagrid2 holds lngID2 and goes to Panel2, while its
            ' partner holds lngID1 and goes to Panel1, keeping the earlier entry on the left.
            SetGrid(datagrid2, datagrid22, lngID2, lngID1)

            datagrid2.Left = 0
            datagrid2.Width = sptCompare.Panel2.Width - 15
            datagrid2.Top = stopHeight + 10

            stopHeight = datagrid2.Top + datagrid2.Height

            datagrid2.Parent = sptCompare.Panel2

            datagrid2.Show()

            datagrid22.Parent = sptCompare.Panel1
            datagrid22.Width = sptCompare.Panel1.Width - 15
            datagrid22.Top = datagrid2.Top
            If datagrid22.Cols = 0 Then
                datagrid22.Rows = 0
            End If
            datagrid22.Left = 0

            datagrid22.Show()
            If i = dtGridName.Rows.Count - 1 Then
                If stopHeight < Me.Height Then
                    datagrid2.Height = CInt(datagrid22.Height = (Me.Height - datagrid2.Top))

                End If
            End If
            datagrid22 = Nothing
            datagrid2 = Nothing

        Next
        ' The last grid pair, or else the text-box pair when no grids came back, is stretched to
        ' the splitter's bottom so neither panel ends short.
        If Not grdLast Is Nothing Then
            If stopHeight < sptCompare.Height Then
                grdLast.Height = sptCompare.Height - (grdLast.Top + 5)
                grdLast.Tag.Height = sptCompare.Height - (grdLast.Top + 5)

            End If
        Else
            rhtCompare1.Height = sptCompare.Height - (rhtCompare1.Top + 5)

            rhtCompare1.Tag.Height = sptCompare.Height - (rhtCompare1.Top + 5)
        End If
    End Sub


    ''' <summary>
    ''' Mirrors a scroll of Panel1 onto Panel2 of the same split container, ignoring positions
    ''' outside Panel2's range.
    ''' </summary>
    Private Sub sptCompare_Panel1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

        Dim sptMain As SplitContainer

        sptMain = CType(sender.parent(), SplitContainer)
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            If (e.NewValue >= sptMain.Panel2.VerticalScroll.Minimum And e.NewValue <= sptMain.Panel2.VerticalScroll.Maximum) Then
                sptMain.Panel2.VerticalScroll.Value = e.NewValue
            End If
        Else
            If (e.NewValue >= sptMain.Panel2.HorizontalScroll.Minimum And e.NewValue <= sptMain.Panel2.HorizontalScroll.Maximum) Then
                sptMain.Panel2.HorizontalScroll.Value = e.NewValue
            End If
        End If
        sptMain.Panel2.Update()
    End Sub

    ''' <summary>
    ''' Mirrors a scroll of Panel2 onto Panel1 of the same split container, ignoring positions
    ''' outside Panel1's range.
    ''' </summary>
    Private Sub sptCompare_Panel2_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

        Dim sptMain As SplitContainer

        sptMain = CType(sender.parent(), SplitContainer)
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            If (e.NewValue >= sptMain.Panel1.VerticalScroll.Minimum And e.NewValue <= sptMain.Panel1.VerticalScroll.Maximum) Then
                sptMain.Panel1.VerticalScroll.Value = e.NewValue
            End If
        Else
            If (e.NewValue >= sptMain.Panel1.HorizontalScroll.Minimum And e.NewValue <= sptMain.Panel1.HorizontalScroll.Maximum) Then
                sptMain.Panel1.HorizontalScroll.Value = e.NewValue
            End If
        End If
        sptMain.Panel1.Update()
    End Sub

    Private Sub HandleRichTextBox(ByVal Sender As RichTextBox, ByVal uMsg As System.Windows.Forms.Message)
        Dim vMsg As System.Windows.Forms.Message
        Dim hMsg As System.Windows.Forms.Message

        Select Case uMsg.Msg
            Case WM_VSCROLL
                RemoveHandler Sender.VScroll, AddressOf VScrollRichText
                vMsg = System.Windows.Forms.Message.Create(Sender.Tag.Handle, uMsg.Msg, uMsg.WParam, uMsg.LParam)
                HandleRichTextBox(Sender.Tag, vMsg)
                RemoveHandler Sender.VScroll, AddressOf VScrollRichText
                AddHandler Sender.VScroll, AddressOf VScrollRichText
            Case WM_HSCROLL
                RemoveHandler Sender.HScroll, AddressOf HScrollRichText
                hMsg = System.Windows.Forms.Message.Create(Sender.Tag.Handle, uMsg.Msg, uMsg.WParam, uMsg.LParam)

                HandleRichTextBox(Sender.Tag, hMsg)
                AddHandler Sender.HScroll, AddressOf HScrollRichText
        End Select

    End Sub

    ''' <summary>
    ''' Reads the sender's vertical scroll position and posts a thumb-position scroll message to the
    ''' text box held in its Tag.
    ''' </summary>
    Private Sub VScrollRichText(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim iCount As Integer

        iCount = GetScrollPos(Sender.Handle, SBS_VERT)
        ' SB_THUMBPOSITION (4) goes in the low word and the position in the high word; position 3
        ' gives 4 + 3 * 65536 = 196612.
        PostMessageA(Sender.tag.Handle, WM_VSCROLL, 4 + (iCount * 65536), 0)
    End Sub

    ''' <summary>
    ''' Horizontal counterpart of VScrollRichText, with the same wParam packing.
    ''' </summary>
    Private Sub HScrollRichText(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim iCount As Integer

        iCount = GetScrollPos(Sender.Handle, SBS_HORZ)
        PostMessageA(Sender.tag.Handle, WM_HSCROLL, 4 + (iCount * 65536), 0)
    End Sub


    ''' <summary>
    ''' Opens a comparison tab for exactly two selected log entries: a split container with
    ''' cross-linked text boxes, filled by UpdateRichTextBox and UpdateCompareGrid, with the scroll
    ''' and splitter handlers attached afterwards.
    ''' </summary>
    Private Sub CreateCompareWindow()
        Try

            Dim lngID1, lngID2, lTemp As Long
            Dim blnExchanged As Boolean = False
            Dim rhtCompareLeft, rhtCompareRight As RichTextBox
            Dim spc As SplitContainer
            Dim tbpCompareTab As TabPage
            ' Any other selection count does nothing; the menu item is only enabled when two rows
            ' are selected.
            If lvwList.SelectedItems.Count = 2 Then

                lngID1 = lvwList.SelectedItems(0).SubItems(0).Tag
                lngID2 = lvwList.SelectedItems(1).SubItems(0).Tag
                ' Orders the IDs so the lower LogID is always on the left; blnExchanged tells
                ' UpdateRichTextBox to swap the headers to match.
                If lngID1 > lngID2 Then
                    lTemp = lngID1
                    lngID1 = lngID2
                    lngID2 = lTemp
                    blnExchanged = True
                End If

                tbpCompareTab = New TabPage
                spc = New SplitContainer
                rhtCompareLeft = New RichTextBox
                rhtCompareRight = New RichTextBox

                ' Each text box holds its partner in Tag, which the scroll handlers and
                ' UpdateCompareGrid use to reach the other side.
                rhtCompareLeft.Tag = rhtCompareRight
                rhtCompareRight.Tag = rhtCompareLeft

                ' A monospaced font keeps the 25-character padded field names in UpdateRichTextBox
                ' aligned.
                rhtCompareLeft.Font = New Font("Courier New", 8, FontStyle.Bold)
                rhtCompareLeft.Tag.Font = New Font("Courier New", 8, FontStyle.Bold)
                tbpCompareTab.Controls.Add(spc)

                'SplitContainer Property Set
                With spc
                    .Panel1.AutoScroll = True
                    .Panel2.AutoScroll = True

                    .Dock = DockStyle.None
                    .Left = 0
                    .Top = 0
                    .Width = tabMain.Width - 15
                    .Height = tabMain.Height - 26
                    .Panel1.Controls.Add(rhtCompareLeft)
                    .Panel2.Controls.Add(rhtCompareRight)
                    .Panel1.VerticalScroll.Enabled = True
                    .Panel2.VerticalScroll.Enabled = True
                    .Panel1.HorizontalScroll.Enabled = True
                    .Panel2.HorizontalScroll.Enabled = True

                    ' Splitter placed at half the container width, so both entries get equal
                    ' space.
                    .SplitterDistance = .Width / 2
                End With

                rhtCompareLeft.Left = 5
                rhtCompareRight.Left = 5
                rhtCompareLeft.Width = spc.Panel1.Width - 20
                rhtCompareRight.Width = spc.Panel2.Width - 20
                rhtCompareLeft.Height = spc.Height / 2
                rhtCompareRight.Height = spc.Height / 2

                tbpCompareTab.Text = trvMain.SelectedNode.Text
                Cursor = Cursors.WaitCursor
                ' Both panes are filled before the tab is added and before any handler is
                ' attached, so filling raises no mirrored scrolling.
                UpdateRichTextBox(lngID1, lngID2, blnExchanged, rhtCompareLeft, rhtCompareRight)
                UpdateCompareGrid(lngID1, lngID2, rhtCompareLeft, spc)
                rhtCompareLeft.Select(0, 0)
                rhtCompareRight.Select(0, 0)
                tabMain.TabPages.Add(tbpCompareTab)
                tabMain.SelectTab(tbpCompareTab)
                lblClose.Visible = True
                ' The close label's Tag points at the new tab, so lblClose_Click knows which page
                ' to remove.
                lblClose.Tag = tbpCompareTab
                AddHandler spc.Panel1.Scroll, AddressOf sptCompare_Panel1_Scroll
                AddHandler spc.Panel2.Scroll, AddressOf sptCompare_Panel2_Scroll
                AddHandler spc.SplitterMoved, AddressOf sptCompare_SplitterMoved
                ' Only the left box is wired, so scrolling it drives the right box through
                ' PostMessageA.
                AddHandler rhtCompareLeft.VScroll, AddressOf VScrollRichText
                AddHandler rhtCompareLeft.HScroll, AddressOf HScrollRichText
                Cursor = Cursors.Arrow
            End If

        Catch ex As Exception
            Message.Message.HandleError(ex)
            Cursor = Cursors.Arrow
        End Try
    End Sub


    Private Sub CompareToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnucompare.Click
        CreateCompareWindow()
    End Sub

    Private Sub dtpFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
    End Sub

    Private Sub dtpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToDate.ValueChanged
    End Sub

    ''' <summary>
    ''' Reloads entries only when the date range is valid (From not after To) and a form node is
    ''' selected; otherwise it does nothing.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        If dtpFromDate.Value.Date > dtpToDate.Value.Date Then
        Else
            If trvMain.Nodes.Count > 0 Then
                If InStr(trvMain.SelectedNode.Tag.ToString.ToUpper, ("Form").ToUpper) > 0 Then
                    FillUserHeader()
                    FillUserModifications(trvMain.SelectedNode.Text)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The chosen colour becomes the change colour, which later comparisons and grid highlights
    ''' read from lblChange.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        dlgColor.ShowDialog()
        lblChange.ForeColor = dlgColor.Color
    End Sub

    ''' <summary>
    ''' The chosen colour becomes the no-change colour, which SetGrid and UpdateRichTextBox read
    ''' from lblNoChange.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        dlgColor.ShowDialog()
        lblNoChange.ForeColor = dlgColor.Color
    End Sub

    ''' <summary>
    ''' Opens the first selected entry as a snapshot; the menu item is enabled only when exactly one
    ''' row is selected.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView.Click
        If lvwList.Items.Count = 0 Then
            Exit Sub
        End If

        ExtractFormFromExe(lvwList.SelectedItems(0).SubItems(0).Tag)
    End Sub

    ''' <summary>
    ''' Loads a project's forms just before its node expands, replacing the placeholder child.
    ''' </summary>
    Private Sub trvMain_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvMain.BeforeExpand
        FillSubNodes(e.Node)
    End Sub

    ''' <summary>
    ''' Replaces a project node's single empty placeholder with one "Form" node per form; a node
    ''' already filled is left untouched, so repeated calls cost no query.
    ''' </summary>
    Private Sub FillSubNodes(ByVal sNode As TreeNode)
        Dim nProj, nForm As TreeNode
        Dim i As Integer
        Try
            Dim oData As DBTransactionFrameWork.DBCommand
            Dim dt As DataTable
            oData = New DBTransactionFrameWork.DBCommand
            Cursor = Cursors.WaitCursor
            With sNode
                ' All three conditions identify the untouched placeholder that FillTreeView added.
                If .Nodes.Count = 1 And (.Nodes(0).Text = "" And .Tag.ToString.ToUpper = "PROJECT") Then

                    oData.SPName = "spGetFormsFromProject"
                    oData.AddLanguageInSP = False
                    oData.AddParam("Project", .Text, DbType.String)
                    oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
                    oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
                    dt = Handler.ATIDBOperation.GetDT(oData)
                    .Nodes.Clear()


                    nProj = New TreeNode
                    For i = 0 To dt.Rows.Count - 1
                        nForm = New TreeNode
                        nForm.Text = dt.Rows(i).Item("FormName")
                        nForm.Tag = "Form"
                        .Nodes.Add(nForm)
                    Next

                End If
            End With
            Exit Sub
        Catch ex As Exception
            ' Query errors are dropped and the node keeps its placeholder; Finally still restores
            ' the cursor.
            Exit Sub
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Removes the comparison tab stored in the label's Tag and selects the tab just before the
    ''' current one.
    ''' </summary>
    Private Sub lblClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClose.Click
        Dim sIndex As Short
        sIndex = tabMain.SelectedIndex
        tabMain.TabPages.Remove(lblClose.Tag)
        ' Closing the tab at index 1 moves the selection to 0, the main audit page.
        tabMain.SelectTab(sIndex - 1)
        lblClose.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' Index 0 is the main audit page, which cannot be closed; every other tab is a comparison, and
    ''' the label's Tag follows the shown tab.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        Select Case tabMain.SelectedIndex
            Case 0
                lblClose.Visible = False
            Case Else
                lblClose.Visible = True
                lblClose.Tag = tabMain.SelectedTab
        End Select
    End Sub

    ''' <summary>
    ''' Same visibility rule as SelectedIndexChanged, keyed on the "AUDIT TRAIL" tab text instead of
    ''' the index.
    ''' </summary>
    Private Sub tabMain_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.TabIndexChanged
        If tabMain.SelectedTab.Text.ToUpper = "AUDIT TRAIL" Then
            lblClose.Visible = False
        Else
            lblClose.Visible = True
            lblClose.Tag = tabMain.SelectedTab
        End If
    End Sub

    ''' <summary>
    ''' Sunken border while pressed; MouseUp and MouseLeave restore the flat border.
    ''' </summary>
    Private Sub lblClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblClose.MouseDown
        lblClose.BorderStyle = BorderStyle.Fixed3D

    End Sub

    ''' <summary>
    ''' Light highlight on hover; MouseLeave and lblClose_Click restore the form's background
    ''' colour.
    ''' </summary>
    Private Sub lblClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClose.MouseEnter
        lblClose.BackColor = Color.FromArgb(192, 192, 255)
    End Sub

    Private Sub lblClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblClose.MouseLeave
        lblClose.BorderStyle = BorderStyle.FixedSingle
        lblClose.BackColor = Me.BackColor
    End Sub

    Private Sub lblClose_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblClose.MouseUp
        lblClose.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub lvwList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwList.KeyDown

    End Sub

    ''' <summary>
    ''' Enter behaves like a double-click on the selected row.
    ''' </summary>
    Private Sub lvwList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwList.KeyUp
        If e.KeyCode = Keys.Enter Then
            lvwList_DoubleClick(sender, e)
        End If
    End Sub

    Private Sub lvwList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwList.SelectedIndexChanged

    End Sub

    Public Sub OpenInterface()

    End Sub


    ''' <summary>
    ''' Formats a date for the stored procedures, as year/month/day unless another format string is
    ''' given.
    ''' </summary>
    Public Function ToDate(ByVal strDate As Object, Optional ByVal strFormat As Object = "") As String
        If strFormat = "" Then
            Return Format(strDate, "yyyy/MM/dd")
        Else
            Return Format(strDate, strFormat.ToString)
        End If

    End Function
    ''' <summary>
    ''' After confirmation, deletes every selected log entry in one transaction, one
    ''' spDeleteLogDetails command per LogID, and then removes the rows from the list.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Try
            If Not ValidateDeletion() Then
                Exit Sub
            End If
            Dim oData As New DBTransactionFrameWork.DBCommand
            Dim oTran As New DBTransactionFrameWork.DBTransactInfo
            Dim oResult As DBTransactionFrameWork.DBKeyResult
            Dim i As Short
            ' Commands are only queued here; nothing reaches the database until Execute runs them
            ' together.
            For i = 0 To lvwList.SelectedItems.Count - 1
                oData = New DBTransactionFrameWork.DBCommand
                oData.SPName = "spDeleteLogDetails"
                oData.AddLanguageInSP = False
                oData.AddParam("LogID", lvwList.SelectedItems(i).SubItems(0).Tag, DbType.Int64)
                oData.AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
                oData.AddParam("LoginCompanyId", Handler.iConstLoginCompanyId, DbType.Int64)
                oTran.AddDBCommand(oData)
            Next
            ' A Result of 0 shows the returned error text; the selected rows are removed from the
            ' list after Execute returns, whatever Result holds.
            oResult = Handler.ATIDBOperation.Execute(oTran)
            If oResult.Result = 0 Then
                Message.Message.MsgError(oResult.ErrorMsg, "")
            End If
            ' Removal runs from the last selected row down, since each removal shrinks
            ' SelectedItems and would shift later indexes.
            For i = lvwList.SelectedItems.Count - 1 To 0 Step -1
                lvwList.Items.Remove(lvwList.SelectedItems(i))
            Next

            oTran = Nothing
            oData = Nothing
            oResult = Nothing
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Backspace and Delete clear the whole user filter rather than one character.
    ''' </summary>
    Private Sub txtUser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUser.KeyDown
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete
                txtUser.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' All typed characters are swallowed, so the user filter can only be set through btnUser or
    ''' cleared with Backspace or Delete.
    ''' </summary>
    Private Sub txtUser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUser.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUser.TextChanged

    End Sub

    ''' <summary>
    ''' Opens a user search against the audit database and puts the chosen user name, trimmed, into
    ''' the filter box.
    ''' </summary>
    Private Sub btnUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUser.Click
        Try
            Dim subSearch As New Handler
            ' The sub-search uses Handler.IDBOperation, so that is pointed at the audit connection
            ' first.
            Handler.IDBOperation = Handler.ATIDBOperation
            Dim args As New SubSearchArgs
            Dim oData As New DBTransactionFrameWork.DBCommand

            oData.SPName = "spAuditSearch"
            oData.AddParam("SearchType", "User", DbType.String)
            args.SearchCommand = oData

            subSearch.ExecuteSubSearch(sender, args)

            If Not (args.Result Is Nothing) Then
                txtUser.Text = Trim(args.Result("UserName"))
            End If

        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the project tree, then shows the form list for the selected node, which is the
    ''' first project after FillTreeView.
    ''' </summary>
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        FillTreeView()
        FillFormHeader()
        If trvMain.Nodes.Count > 0 Then
            FillForms(trvMain.SelectedNode.Text)
        End If
    End Sub
End Class
