Imports Apache.NMS
Imports System.Text.RegularExpressions

''' <summary>
''' The program's session state that every screen reads (database, messaging session, logger, user,
''' role and rights, settings, venue data) and the helpers the screens share. The main window sets
''' the state at start-up, once the user is logged in.
''' </summary>
Public Module gCommModule

#Region "Session"
    Public IDB As IDBOperation
    ''' <summary>ActiveMQ session for listeners and request/reply (see ActiveMqRequestReply).</summary>
    Public session As ISession
    Public pLogger As Logging.Logger = New Logging.Logger(Logging.Logger.GetNewLogFilename())
    ''' <summary>The application's initial settings, key to value (COUNTRY, EnableOptBuySell, ...).</summary>
    Public Initialsettings As New Dictionary(Of String, String)
    ''' <summary>Products: PRODUCTID and PRODUCTNAME.</summary>
    Public ProductDT As New DataTable
    ''' <summary>Product name to product id (credit requests by product).</summary>
    Public gsProduts As New Dictionary(Of String, String)
    Public mdiParent As Form
    Public MainIcon As Icon
    Public gsTitle As String = "Flip Surveillance"
#End Region

#Region "User and rights"
    Public gsUser As String = ""
    Public giRoleID As Integer
    Public gsSuperUser As String = "N"
    Public gsAccessRights As String = ""
    ''' <summary>Tags of the menus the user may not use (EventHandler.HideDisabledmenus).</summary>
    Public DiableMenu As New List(Of String)
    ''' <summary>"venuecode;permission|..." (EventHandler.SetOrderpermissions).</summary>
    Public m_strOrdPermission As String
#End Region

#Region "Venues"
    ''' <summary>Venue name to venue code.</summary>
    Public gsVenue As New Dictionary(Of String, Integer)
    ''' <summary>Venue name to its segment (1 = cash).</summary>
    Public gsVenueSegment As New Dictionary(Of String, Integer)
    ''' <summary>Venue name to its margin type (frmSecurity's margin divisor).</summary>
    Public gsmarginType As New Dictionary(Of String, Integer)
    ''' <summary>Venues this session trades on.</summary>
    Public CurrentExchanges As New List(Of String)
#End Region

#Region "Open report windows"
    Public frmMessageLogRptStatus As Boolean
    Public frmAdminMessageReportStatus As Boolean
    Public frmAuthenticationReportStatus As Boolean
    Public frmLoginUsersStatus As Boolean
#End Region

#Region "Search"
    ''' <summary>Row the user picked in the last SearchCall, and whether one was picked.</summary>
    Public gObjSearchDSResult As DataRow
    Public gbSearchOk As Boolean
#End Region

#Region "gDBClass (SQL Server path)"
    Public gsUseService As String = "N"
    Public gsServiceURLOrConnectionString As String = ""
    Public gstrDataSource, gstrServerName, gstrDatabase, gstrUserID, gstrPassword, gstrDriverName, gstrDescription As String
    ''' <summary>Statements queued by gDBClass (a Key or a Query per row).</summary>
    Public gObjDTQuerys As DataTable = NewQueryTable()

    Private Function NewQueryTable() As DataTable
        Dim dt As New DataTable("Querys")
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Query", GetType(String))
        Return dt
    End Function

    ''' <summary>An open SQL Server connection on gsServiceURLOrConnectionString (gDBClass.ReadXML sets it).</summary>
    Public Function GetConnection() As System.Data.SqlClient.SqlConnection
        Dim con As New System.Data.SqlClient.SqlConnection(gsServiceURLOrConnectionString)
        con.Open()
        Return con
    End Function
#End Region

    Private m_BasketNames As New Dictionary(Of String, String)
    Private Const DefaultBasketName As String = "DEFAULT"

#Region "Messaging"
    ''' <summary>
    ''' Sends request on the topic with a temporary reply topic and waits up to secs seconds for
    ''' the answer; Nothing when none comes.
    ''' </summary>
    Public Function ActiveMqRequestReply(ByVal topic As String, ByVal request As IMessage, ByVal secs As Integer) As IMessage
        Dim replyTo As ITemporaryTopic = session.CreateTemporaryTopic()
        Dim consumer As IMessageConsumer = session.CreateConsumer(replyTo)
        Dim producer As IMessageProducer = session.CreateProducer(session.GetTopic(topic))
        Try
            request.NMSReplyTo = replyTo
            request.NMSCorrelationID = Guid.NewGuid().ToString()
            producer.Send(request)
            Return consumer.Receive(TimeSpan.FromSeconds(secs))
        Finally
            producer.Close()
            consumer.Close()
            replyTo.Delete()
        End Try
    End Function
#End Region

#Region "Logs and errors"
    ''' <summary>Records a settings change sent to the OMS/RMS (type, message, status, remarks).</summary>
    Public Sub InsertLog(ByVal MsgType As String, ByVal Message As String, ByVal Status As String, ByVal Remarks As String)
        WriteSettingsLog("SPINSERTSETTINGSLOG", MsgType, Message, Status, Remarks)
    End Sub

    ''' <summary>Records an RMS settings change (type, message, status, remarks).</summary>
    Public Sub InsertRMSSettingsLog(ByVal SettingType As String, ByVal Message As String, ByVal Status As String, ByVal Remarks As String)
        WriteSettingsLog("SPINSERTRMSSETTINGSLOG", SettingType, Message, Status, Remarks)
    End Sub

    Private Sub WriteSettingsLog(ByVal SPName As String, ByVal MsgType As String, ByVal Message As String, ByVal Status As String, ByVal Remarks As String)
        pLogger.WriteLine(Logging.LogType.Info, MsgType & " : " & Message & " : " & Status & " : " & Remarks)
        Try
            Dim cmd As New DBCommand
            cmd.SPName = SPName
            cmd.AddParam("P_TYPE", MsgType, DbType.String)
            cmd.AddParam("P_MESSAGE", Message, DbType.String)
            cmd.AddParam("P_STATUS", Status, DbType.String)
            cmd.AddParam("P_REMARKS", Remarks, DbType.String)
            cmd.AddParam("P_USERCODE", gsUser, DbType.String)
            cmd.AddLanguageInSP = False
            IDB.Execute(cmd)
        Catch ex As Exception
            pLogger.WriteLine(Logging.LogType.Error, SPName & " : " & ex.Message)
        End Try
    End Sub

    Public Sub HandleExecption(ByVal Message As String)
        pLogger.WriteLine(Logging.LogType.Error, Message)
        MessageBox.Show(Message, gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region

#Region "Key entry"
    ''' <summary>True when the key is allowed: a digit, a control key, or the point when AllowDecimal.</summary>
    Public Function NumericNumber(ByVal KeyChar As Char, ByVal AllowDecimal As Boolean) As Boolean
        Return Char.IsDigit(KeyChar) OrElse Char.IsControl(KeyChar) OrElse (AllowDecimal AndAlso KeyChar = "."c)
    End Function

    ''' <summary>True when the key (as its code) is to be rejected: the opposite of the Char form.</summary>
    Public Function NumericNumber(ByVal KeyAscii As Integer, ByVal AllowDecimal As Boolean) As Boolean
        Return Not NumericNumber(ChrW(KeyAscii), AllowDecimal)
    End Function

    ''' <summary>True when the key is to be rejected: only letters, spaces and control keys pass.</summary>
    Public Function CharacterEntry(ByVal KeyChar As Char) As Boolean
        Return Not (Char.IsLetter(KeyChar) OrElse KeyChar = " "c OrElse Char.IsControl(KeyChar))
    End Function

    ''' <summary>True when the key is to be rejected: only letters, digits, spaces and control keys pass.</summary>
    Public Function CharacterAndNumberEntry(ByVal KeyChar As Char) As Boolean
        Return Not (Char.IsLetterOrDigit(KeyChar) OrElse KeyChar = " "c OrElse Char.IsControl(KeyChar))
    End Function

    Public Function EmailValidation(ByVal Email As String) As Boolean
        Return Regex.IsMatch(Email, "^[\w\.\-+]+@[\w\-]+(\.[\w\-]+)+$")
    End Function
#End Region

#Region "Screens"
    ''' <summary>Gives the screen a form handler with the user's rights; the screen attaches it.</summary>
    Public Sub LoadForm(ByRef Handler As FormHandler.Handler, ByVal Frm As Form, ByVal AccessRights As String)
        Handler = New FormHandler.Handler
        Handler.UserRights = AccessRights
    End Sub

    ''' <summary>
    ''' Opens the search window on spSearch for SearchType; the picked row goes to
    ''' gObjSearchDSResult and gbSearchOk tells whether one was picked.
    ''' </summary>
    Public Sub SearchCall(ByVal Sender As Object, ByVal SearchType As String, ByVal WhereClause As String, ByVal InitialSearch As Boolean, ByVal OrderBy As String)
        Dim cmd As New DBCommand
        cmd.SPName = "spSearch"
        cmd.AddParam("SearchType", SearchType, DbType.String)
        cmd.AddParam("INITIALSEARCH", "", DbType.String)
        cmd.AddParam("WHERECLAUSE", WhereClause, DbType.String)
        cmd.AddParam("DB", "", DbType.String)
        Dim info As New SEARCH.SearchInfo
        info.SearchCommand = cmd
        info.IDB = IDB
        info.InitialSearch = InitialSearch
        info.OrderBy = OrderBy
        Dim search As New SEARCH.HandleSearch
        search.Load(info, Sender)
        gbSearchOk = info.Status
        gObjSearchDSResult = If(info.Status, info.SelectedRow, Nothing)
    End Sub

    ''' <summary>Saves the grid, fixed rows included, to an Excel file the user names.</summary>
    Public Sub CopyToExcel(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGridBase)
        Using dlg As New SaveFileDialog
            dlg.Filter = "Excel files (*.xls)|*.xls|Excel workbook (*.xlsx)|*.xlsx"
            If dlg.ShowDialog() = DialogResult.OK Then
                Grid.SaveExcel(dlg.FileName, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            End If
        End Using
    End Sub
#End Region

#Region "Lists"
    Private Function SearchTable(ByVal SearchType As String, ByVal WhereClause As String) As DataTable
        Dim cmd As New DBCommand
        cmd.SPName = "spSearch"
        cmd.AddParam("SearchType", SearchType, DbType.String)
        cmd.AddParam("INITIALSEARCH", "", DbType.String)
        cmd.AddParam("WHERECLAUSE", WhereClause, DbType.String)
        cmd.AddParam("DB", "", DbType.String)
        Return IDB.GetDT(cmd)
    End Function

    ''' <summary>The column named Name, with or without its table prefix ("V.VENUECODE").</summary>
    Private Function ColumnOf(ByVal dt As DataTable, ByVal Name As String) As DataColumn
        For Each col As DataColumn In dt.Columns
            If String.Equals(col.ColumnName, Name, StringComparison.OrdinalIgnoreCase) OrElse col.ColumnName.ToUpper.EndsWith("." & Name.ToUpper) Then Return col
        Next
        Return Nothing
    End Function

    Private Sub FillDistinct(ByVal cmb As ComboBox, ByVal dt As DataTable, ByVal Name As String)
        cmb.Items.Clear()
        Dim col As DataColumn = ColumnOf(dt, Name)
        If col Is Nothing Then Exit Sub
        For Each row As DataRow In dt.Rows
            Dim value As String = row(col).ToString
            If value <> "" AndAlso Not cmb.Items.Contains(value) Then cmb.Items.Add(value)
        Next
    End Sub

    ''' <summary>The active venues' codes.</summary>
    Public Sub FillVenue(ByVal cmb As ComboBox)
        Dim dt As DataTable = SearchTable("VENUE", "")
        Dim active As DataColumn = ColumnOf(dt, "ACTIVE")
        If active IsNot Nothing Then
            For Each row As DataRow In dt.Select("[" & active.ColumnName & "] = 'N'")
                dt.Rows.Remove(row)
            Next
        End If
        FillDistinct(cmb, dt, "VENUECODE")
    End Sub

    ''' <summary>The series of the venue's securities of one instrument type.</summary>
    Public Sub FillSeries(ByVal cmb As ComboBox, ByVal Venue As String, ByVal InstrumentType As String)
        FillDistinct(cmb, SeriesTable(Venue, InstrumentType), "SERIES")
    End Sub

    ''' <summary>The instrument types of the venue's securities.</summary>
    Public Sub FillInstrumenttype(ByVal cmb As ComboBox, ByVal Venue As String)
        FillDistinct(cmb, SeriesTable(Venue, ""), "INSTRUMENTTYPE")
    End Sub

    ''' <summary>Instrument type and series of the venue's securities (every type for an empty one).</summary>
    Private Function SeriesTable(ByVal Venue As String, ByVal InstrumentType As String) As DataTable
        Dim cmd As New DBCommand
        cmd.SPName = "spGetSeries"
        cmd.AddParam("P_VENUECODE", Venue, DbType.String)
        cmd.AddParam("P_INSTRUMENTTYPE", InstrumentType, DbType.String)
        Return IDB.GetDT(cmd)
    End Function

    ''' <summary>The products (ProductDT): shows the name, the value is the product id.</summary>
    Public Sub FillProductType(ByVal cmb As ComboBox)
        cmb.DataSource = ProductDT.Copy()
        cmb.DisplayMember = "PRODUCTNAME"
        cmb.ValueMember = "PRODUCTID"
    End Sub

    ''' <summary>The client types a user can have (as frmAdminModule offers them).</summary>
    Public Sub FillClientType(ByVal cmb As ComboBox)
        cmb.Items.Clear()
        cmb.Items.AddRange(New Object() {"CLI-RETAIL", "CLI-ONLINE"})
    End Sub

    ''' <summary>The baskets: shows the name, the value is the basket id.</summary>
    Public Sub FillBaskets(ByVal cmb As ComboBox)
        Dim cmd As New DBCommand
        cmd.SPName = "FLIP_SPGETORSETBASKETDETAILS"
        cmd.AddParam("P_TYPE", "GET", DbType.String)
        cmd.AddParam("P_BASKETID", "", DbType.String)
        cmd.AddParam("P_BASKETNAME", "", DbType.String)
        cmd.AddParam("P_ADDED_BASKETDETAILS", "", DbType.String)
        cmd.AddParam("P_MODIFIED_BASKETDETAILS", "", DbType.String)
        cmd.AddParam("P_DELETED_BASKETDETAILS", "", DbType.String)
        cmd.AddParam("P_APPLYVARMARGIN", "", DbType.String)
        Dim schema As String = IDB.Schema
        IDB.Schema = ""
        Dim dt As DataTable
        Try
            dt = IDB.GetDT(cmd)
        Finally
            IDB.Schema = schema.TrimEnd("_"c, "."c)
        End Try
        Dim baskets As New DataTable
        baskets.Columns.Add("BASKETNAME", GetType(String))
        baskets.Columns.Add("BASKETID", GetType(String))
        m_BasketNames.Clear()
        Dim idCol As DataColumn = ColumnOf(dt, "BASKETID"), nameCol As DataColumn = ColumnOf(dt, "BASKETNAME")
        If idCol IsNot Nothing AndAlso nameCol IsNot Nothing Then
            For Each row As DataRow In dt.Rows
                Dim id As String = row(idCol).ToString
                If Not m_BasketNames.ContainsKey(id) Then
                    m_BasketNames.Add(id, row(nameCol).ToString)
                    baskets.Rows.Add(row(nameCol).ToString, id)
                End If
            Next
        End If
        cmb.DataSource = baskets
        cmb.DisplayMember = "BASKETNAME"
        cmb.ValueMember = "BASKETID"
    End Sub

    ''' <summary>The default basket (named DEFAULT) may not be deleted.</summary>
    Public Function IsDefaultBasket(ByVal BasketName As String, ByVal BasketId As String) As Boolean
        Return String.Equals(BasketName.Trim, DefaultBasketName, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The default basket may not be renamed: true when the basket id is the default's.</summary>
    Public Function IsDefaultBasketRename(ByVal BasketName As String, ByVal BasketId As String) As Boolean
        Return m_BasketNames.ContainsKey(BasketId) AndAlso IsDefaultBasket(m_BasketNames(BasketId), BasketId)
    End Function

    ''' <summary>Name of the venue with this code; Nothing when there is none.</summary>
    Public Function GetVenueName(ByVal VenueCode As Integer) As String
        For Each pair As KeyValuePair(Of String, Integer) In gsVenue
            If pair.Value = VenueCode Then Return pair.Key
        Next
        Return Nothing
    End Function
#End Region

End Module
