' Builds the application's menu tree, its toolbar shortcuts and its Add/Modify/Delete/Find edit
' menu, and opens each screen as a single MDI child of the main window. The constructor creates
' every ToolStripMenuItem with a Tag, wires its Click to a handler here, and nests the items under
' the top-level menus collected in M_MenuItem. setMainForm and setAppIcon should run before any
' handler, since every opened form takes ParentForm and AppIcon. Each handler keeps one instance
' per screen in a Shared field that the screen's FormClosing handler resets to Nothing, so a
' repeat click raises the open window instead of making another. Tags are the common key: Savemenu
' writes them through the CREATEMENU procedure, HideMenues trims items by role and COUNTRY
' setting, and then calls HideDisabledmenus, which hides every item whose Tag is in
' gCommModule.DiableMenu.
Imports System.IO
Imports Surveillance.DBTools
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports DBConnection
Imports System.Collections
Imports System.Drawing
Imports System.Reflection
Imports SubscribSymbols.gclass.BroadcastBuilder
Imports SubscribSymbols.gclass.DataBuilder
Imports System.Configuration
Imports SubscribSymbols.gclass.LkUpBuilder
Imports SubscribSymbols.gclass.SymbolBuilder
Imports SubscribSymbols.gclass.ServerManager
Imports SubscribSymbols.gclass.Utility

Public Class EventHandler

    '#Region "Declaring  Variables"

    Dim objMySettings As MySetting
    ''' <summary>
    ''' Eleven distinct separator objects exist because a ToolStripItem has one owner at a time:
    ''' adding the same instance to a second drop-down moves it out of the first. HideMenues hides
    ''' several of them by field, next to the items they divide. Each field is therefore tied to the
    ''' position that the constructor's AddRange calls give it, so moving a separator there means
    ''' revisiting HideMenues as well.
    ''' </summary>
    Public Separator As ToolStripSeparator
    Public Separator1 As ToolStripSeparator
    Public Separator2 As ToolStripSeparator
    Public Separator3 As ToolStripSeparator
    Public Separator4 As ToolStripSeparator
    Public Separator5 As ToolStripSeparator
    Public Separator6 As ToolStripSeparator
    Public Separator7 As ToolStripSeparator
    Public Separator8 As ToolStripSeparator
    Public Separator9 As ToolStripSeparator
    Public Separator10 As ToolStripSeparator
    Public objSubscribMdimain As SubscribSymbols.gclass.MdiTrading = Nothing

    ''' <summary>
    ''' Public handles to the menu items. Each is built once in the constructor, and after that this
    ''' class changes only their Visible and Enabled flags, in HideMenues and HideDisabledmenus.
    ''' </summary>
    Public ObjToolStripMenuMasters As ToolStripMenuItem
    Public ObjToolStripMenuTransactions As ToolStripMenuItem
    Public ObjToolStripMenuRMS As ToolStripMenuItem
    Public ObjToolStripSettings As ToolStripMenuItem
    Public ObjToolStripMenuUserSettings As ToolStripMenuItem
    Public ObjToolStripMenuCompany As ToolStripMenuItem
    Public ObjToolStripMenuVenue As ToolStripMenuItem
    Public ObjToolStripMenuSecurity As ToolStripMenuItem
    Public ObjToolStripMenuAdminMessaging As ToolStripMenuItem
    Public ObjToolStripMenuClientMapping As ToolStripMenuItem
    Public ObjToolStripMenuClientGroupMapping As ToolStripMenuItem
    Public ObjToolStripMenuGroupCreation As ToolStripMenuItem
    Public ObjToolStripMenuAutoSquareOffEnable As ToolStripMenuItem
    Public ObjToolStripMenuSecuritySector As ToolStripMenuItem
    Public ObjToolStripMenuSecuritySeries As ToolStripMenuItem
    Public ObjToolStripMenuEcExposure As ToolStripMenuItem
    Public ObjToolStripMenuMasterIndex As ToolStripMenuItem
    Public ObjToolStripMenuCreditRequestApproval As ToolStripMenuItem
    Public ObjToolStripMenuGateKeeper As ToolStripMenuItem
    Public ObjToolStripMenuLiveUpdation As ToolStripMenuItem
    Public ObjToolStripMenuBPAllocation As ToolStripMenuItem
    Public ObjToolStripMenufrmUserOrGroupSecLimit As ToolStripMenuItem
    Public ObjToolStripMenuSquareOff As ToolStripMenuItem
    Public ObjToolStripMenuAutoSquareOff As ToolStripMenuItem
    Public ObjToolStripMenuRejectedPoolSellOrder As ToolStripMenuItem
    Public ObjToolStripMenuTradeConfrmMail As ToolStripMenuItem
    Public ObjToolStripMenuBrokerageUpdation As ToolStripMenuItem
    Public ObjToolStripMenuIndexScripFileUpload As ToolStripMenuItem
    Public mnuDPQty As ToolStripMenuItem
    Public ObjToolStripMenuRMSLiveUpdation As ToolStripMenuItem

    Public ObjToolStripMenuAllmessage As ToolStripMenuItem
    Public ObjToolStripMenuLocWiseVolume As ToolStripMenuItem
    Public ObjToolStripMenuOnlineVolumeReport As ToolStripMenuItem
    Public ObjToolStripMenuOrderMessageFilter As ToolStripMenuItem
    Public ObjToolStripMenufrmRiskMgt As ToolStripMenuItem

    Public ObjToolStripDeniedTrades As ToolStripMenuItem
    Public ObjToolStripfrmUserList As ToolStripMenuItem
    Public ObjToolStripRejectedOrders As ToolStripMenuItem
    Public ObjToolStripOrderDetails As ToolStripMenuItem

    Public ObjToolStripMessageLogRpt As ToolStripMenuItem
    Public ObjToolStripAdminMessageReport As ToolStripMenuItem
    Public ObjToolStripMenuSqureoffMessages As ToolStripMenuItem
    Public ObjToolStripMenufrmLoginUsers As ToolStripMenuItem

    Public ObjToolStripMenuUserSettingsShortcut As ToolStripMenuItem
    Public ObjToolStripMenuLiveUpdationShortcut As ToolStripMenuItem
    Public ObjToolStripMenuView As ToolStripMenuItem
    Public ObjToolStripMenuTerminalLimit As ToolStripMenuItem
    Public ObjToolStripMenufrmAuthenticationReport As ToolStripMenuItem

    Public ObjToolStripMenuMarginViolation As ToolStripMenuItem

    ''' <summary>
    ''' Each Shared screen field holds the one open instance of that screen, and Nothing means none
    ''' is open. Because the fields are Shared, the one-window rule spans every EventHandler object.
    ''' The click handler fills the field, and the screen's FormClosing handler sets it back to
    ''' Nothing, so a later click builds a fresh form.
    ''' </summary>
    Public Shared objfrmVenue As frmVenue = Nothing
    Public Shared objfrmAdminModule As frmAdminModule = Nothing
    Public Shared objfrmCompany As frmCompany = Nothing
    Public Shared objfrmClientMapping As frmClientMapping = Nothing
    Public Shared objfrmClientGroupMapping As frmClientGroupMapping = Nothing
    Public Shared objfrmGroupCreation As frmGroupCreation = Nothing
    Public Shared objfrmAutoSquareOffEnable As frmAutoSquareOffEnable = Nothing
    Public Shared objfrmuserupload As frmuserupload = Nothing
    Public Shared objfrmmsmidmodification As frmmsmidmodification = Nothing
    Public Shared objfrmGeneralReport As frmGeneralReport = Nothing
    Public Shared objfrmHNIApproval As frmHNIApproval = Nothing
    Public Shared objfrmRptClientType As frmRptClientType = Nothing
    Public Shared objfrmpartiallyexecutedordersmssending As frmpartiallyexecutedordersmssending = Nothing
    Public Shared objfrmEcExposure As frmEcExposure = Nothing
    Public Shared objfrmMasterIndex As frmMasterIndex = Nothing
    Public Shared objfrmSecuritySector As frmSecuritySector = Nothing
    Public Shared objfrmSecuritySeries As frmSecuritySeries = Nothing
    Public Shared objfrmSecurity As frmSecurity = Nothing
    Public Shared objfrmSendAdminMessages As frmSendAdminMessages = Nothing
    Public Shared objfrmCreditRequestApproval As frmCreditRqstApproval = Nothing
    Public Shared objFrmGateKeeper As FrmGateKeeper = Nothing
    Public Shared objfrmLiveUpdation As frmLiveUpdation = Nothing
    Public Shared objfrmBPAllocation As frmBPAllocation = Nothing
    Public Shared objfrmOnlinefrmUserOrGroupSecLimit As frmUserOrGroupSecLimit = Nothing
    ''' <summary>
    ''' Fields declared without an explicit = Nothing still start as Nothing, because reference
    ''' fields default to it. The handlers' Is Nothing tests therefore behave the same way for both
    ''' groups of declarations.
    ''' </summary>
    Public Shared objfrmTerminalLimit As frmTerminalLimit
    Public Shared objfrmSqureoffMessages As frmSqureoffMessages
    Public Shared objfrmAutoSquareOff As frmAutoSquareOff
    Public Shared objfrmAutomaticSquareOff As frmAutomaticSquareOff
    Public Shared objfrmRejectedPoolSellOrder As frmRejectedPoolSellOrder
    Public Shared objfrmTradeConfrmMail As frmTradeConfrmMail
    Public Shared objfrmBrokerageUpdation As frmBrokerageCalc
    Public Shared objfrmIndexScripFileUpload As frmIndexScripFileUpload
    Public Shared objfrmDPQty As frmAddorUpdateDPQty
    Public Shared objfrmAllowTrading As frmAllowTrading

    ''' <summary>
    ''' Shared windows for the two entries under Settings. ObjFlipAppSettings is filled by
    ''' frmRMSTimings_Click and ObjFlipConfigSettings by ObjFlipConfigSettings_Click, and each is
    ''' cleared again by its own FormClosing handler.
    ''' </summary>
    Public Shared ObjFlipAppSettings As FlipAppSettings
    Public Shared ObjFlipConfigSettings As FlipConfigSettings
    ''' <summary>
    ''' Top-level Report menu. Its Tag, Report, is the key that Savemenu stores as a parent and that
    ''' HideDisabledmenus compares against the disable list.
    ''' </summary>
    Public ObjToolStripMenuReports As ToolStripMenuItem

    Public Shared objfrmAllmessage As frmAllmessage = Nothing
    Public Shared objfrmLocWiseVolume As frmLocWiseVolume = Nothing
    Public Shared objfrmOnlineVolumeReport As frmOnlineVolumeReport = Nothing
    Public Shared objfrmRiskMgt As frmRiskMgt = Nothing

    Public Shared objfrmDeniedTrades As frmDeniedTrades
    Public Shared objfrmUserList As frmUserList
    Public Shared objfrmRejectedOrders As frmRejectedOrders
    Public Shared objfrmOrderDetails As frmOrderDetails

    Public Shared objfrmMessageLogRpt As frmMessageLogRpt
    Public Shared objfrmAdminMessageReport As frmAdminMessageReport
    Public Shared objfrmAuthlog As frmAuthenticationReport
    Public Shared objfrmLoginUsers As frmLoginUsers

    ''' <summary>
    ''' Shared by the Trade File Download menu item and its toolbar shortcut. Both call
    ''' mnuMenuTradeFile_Click, so either one raises the same window.
    ''' </summary>
    Public Shared objfrmTradeFile As frmTradeFile
    '' Surveillance Order File Generation Shortcut
    Public ObjToolStripMenuTradeFileShotcut As ToolStripMenuItem
    Public ObjToolStripMenuTradeFile As ToolStripMenuItem
    Public ObjToolStripMenuFileUpload As ToolStripMenuItem
    Public ObjToolStripMenuOrderFileGeneration As ToolStripMenuItem
    Public Shared objfrmOrderFileGeneration As frmOrderFileGeneration
    Public ObjToolStripMenuUserDetails As ToolStripMenuItem
    Public Shared objfrmUserDetails As frmUserDetails

    Public ObjToolStripMenuDisableUserPrivilages As ToolStripMenuItem
    Public Shared objfrmDisableUserPrivilages As frmDisableUserPrivilages

    ' Default Margin 
    Public ObjToolStripMenuDefaultmargin As ToolStripMenuItem
    ''' <summary>
    ''' Unlike the other screen fields, this one belongs to the instance rather than being Shared.
    ''' The one-window rule for Default Margin therefore holds only within a single EventHandler
    ''' object.
    ''' </summary>
    Public objfrmDefaultSecurityMargin As frmDefaultSecurityMargin
    '' Parent Form 
    Public Shared ParentForm As Form

    ''' <summary>
    ''' Top-level menus, in the order the end of the constructor adds them: View, Master,
    ''' Transactions, Report, Settings. GetMenu hands out this very list, and Savemenu and
    ''' HideDisabledmenus walk it. A top-level menu left out of it is neither stored nor hidden by
    ''' Tag.
    ''' </summary>
    Public M_MenuItem As New List(Of ToolStripItem)
    ''' <summary>
    ''' Host configuration singleton, fetched in the constructor. Every click handler checks its
    ''' Host.StartupPage() text before opening a screen.
    ''' </summary>
    Dim objHostConfiguration As HostConfiguration

    ''' <summary>
    ''' Icon given to every form this class opens. setAppIcon sets it per instance, while ParentForm
    ''' is Shared.
    ''' </summary>
    Dim AppIcon As Icon
    '  Allow denied trading
    Public Shared objfrmCorporateAction As frmCorporateAction
    Public ObjToolStripMenuobjfrmCorporateAction As ToolStripMenuItem

    Public ObjToolStripMenufrmAllowTrading As ToolStripMenuItem
    ' Pledge
    Public Shared objfrmPledge As frmPledge
    Public ObjToolStripMenuobjfrmPledge As ToolStripMenuItem

    ' Streaming Type
    Public Shared objfrmStreamingType As frmStreamingType
    Public ObjToolStripMenuStreamingType As ToolStripMenuItem


    ''' <summary>
    ''' Private and per instance, unlike the Shared screen fields. Only mnufrmMDSStatusUpdate_Click
    ''' and its FormClosing handler touch it.
    ''' </summary>
    Private objfrmMDSStatusUpdate As frmMDSStatusUpdate


    '06-Dec-2016
    Public ObjToolStripMenufrmMDSStatusUpdate As ToolStripMenuItem
    ''' <summary>
    ''' For RMS live updation
    ''' </summary>
    ''' <remarks></remarks>
    Public ObjToolStripMenufrmRMSLiveUpd As ToolStripMenuItem
    Public ObjToolStripMenufrmRMSAutoSquareOffLog As ToolStripMenuItem
    Public ObjToolStripMenufrmRMSAutoSquareOffSet As ToolStripMenuItem
    Public objToolStripMenufrmFlipApplicationSettings As ToolStripMenuItem
    Public objToolStripMenufrmFlipConfigurationSettings As ToolStripMenuItem

    Public ObjToolStripMenufrmuserupload As ToolStripMenuItem
    Public ObjToolStripMenufrmmsmidmodification As ToolStripMenuItem

    Public objToolStripMenufrmGeneralReport As ToolStripMenuItem
    Public objToolStripMenufrmHNIApproval As ToolStripMenuItem
    Public objToolStripMenufrmRptClientType As ToolStripMenuItem
    Public objToolStripMenufrmpartiallyexecutedordersmssending As ToolStripMenuItem

    ''' <summary>
    ''' Maps a venue name to the permission text for that venue. SetOrderpermissions rebuilds it
    ''' from gCommModule.m_strOrdPermission, and both square-off screens receive it. Being Shared,
    ''' every EventHandler sees the same dictionary, and each rebuild clears whatever earlier calls
    ''' put in.
    ''' </summary>
    Public Shared OrdPermissionsExgs As New System.Collections.Generic.Dictionary(Of String, String)


    ''' <summary>
    ''' Toolbar shortcut items in a fixed order: User Settings, Live Updation, Trade File Download.
    ''' HideDisabledmenus hides entries 0, 1 and 2 by position when Master or Transactions is on the
    ''' disable list. Reordering the Add calls would change which shortcut each top-level menu
    ''' controls.
    ''' </summary>
    Public M_ShotcutMenuItem As New List(Of ToolStripItem)


    '#End Region '#Region "Declaring  Variables"

    '#Region "LoginOrPlant"

    Friend WithEvents AddToolStripMenuItem As New ToolStripMenuItem
    ''' <summary>
    ''' Edit-menu entries that HandlerMenu sets up and hands to FormHandler.Handler.MainMenu. Add,
    ''' Modify and Delete start disabled there, and nothing in this class enables them.
    ''' </summary>
    Friend WithEvents ModifyToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As New ToolStripMenuItem
    ''' <summary>
    ''' Shared, so every EventHandler refers to one Find item. Each HandlerMenu call sets its text
    ''' and image again on that same object.
    ''' </summary>
    Public Shared WithEvents FindToolStripMenuItem As New ToolStripMenuItem

    '#End Region '#Region " LoginOrPlant"

    '#Region "ToolStripControl"

    Public WithEvents ToolStrip As New ToolStrip
    ''' <summary>
    ''' Toolbar buttons laid out by HandlerMenu. Only tsBtnExit has a handler in this class, and
    ''' that handler closes ParentForm.
    ''' </summary>
    Public WithEvents tsBtnAdd As New ToolStripButton
    Public WithEvents tsBtnModify As New ToolStripButton
    Public WithEvents tsBtnDelete As New ToolStripButton
    Friend WithEvents ToolStripSeparator14 As New ToolStripSeparator
    Public WithEvents tsBtnSave As New ToolStripButton
    Public WithEvents tsBtnCancel As New ToolStripButton
    Public WithEvents tsBtnClose As New ToolStripButton
    Friend WithEvents ToolStripSeparator11 As New ToolStripSeparator
    Public WithEvents tsBtnFind As New ToolStripButton
    Public WithEvents tsBtnPrint As New ToolStripButton
    Public WithEvents tsBtnEmail As New ToolStripButton
    Friend WithEvents ToolStripSeparator1 As New ToolStripSeparator
    Public WithEvents tsBtnExit As New ToolStripButton
    ''' <summary>
    ''' Placed last on the toolbar by HandlerMenu but given no size, image or tooltip there, so it
    ''' keeps the ToolStripButton defaults.
    ''' </summary>
    Friend WithEvents tsBtnAdmin As New ToolStripButton

    '#End Region

    '#Region "Menu Load"


    Public Sub New()

        ' The constructor first creates every separator, because the AddRange calls further down
        ' place them by reference. It then builds each menu item with Name, Text and Tag, wires
        ' its Click handler, nests the items into the drop-downs and collects the top-level menus
        ' and shortcuts into M_MenuItem and M_ShotcutMenuItem. No database or access check happens
        ' here; visibility by role and disable list is applied later by HideMenues.
        Separator = New ToolStripSeparator
        Separator1 = New ToolStripSeparator
        Separator2 = New ToolStripSeparator
        Separator3 = New ToolStripSeparator
        Separator4 = New ToolStripSeparator
        Separator5 = New ToolStripSeparator
        Separator6 = New ToolStripSeparator
        Separator7 = New ToolStripSeparator
        Separator8 = New ToolStripSeparator
        Separator9 = New ToolStripSeparator
        Separator10 = New ToolStripSeparator

        Dim rm As Resources.ResourceManager = New Resources.ResourceManager("myResources", Assembly.GetExecutingAssembly())

        ' Fetched before any item is wired, because each Click handler reads it to decide whether
        ' a screen may open.
        objHostConfiguration = HostConfiguration.getInstance()

        '#Region "LoginOrPlant"

        ObjToolStripMenuMasters = New ToolStripMenuItem
        ' Top-level menus get no Click handler and only hold drop-downs. Their Tag is what
        ' Savemenu stores as a parent and what HideDisabledmenus checks to hide a whole branch.
        With ObjToolStripMenuMasters
            .Name = "Master"
            .Text = "Master"
            .Tag = "Master"

        End With

        ObjToolStripMenuTransactions = New ToolStripMenuItem
        With ObjToolStripMenuTransactions
            .Name = "Transactions"
            .Text = "Transactions"
            .Tag = "Transactions"
        End With

        ' The RMS menu receives a drop-down below but is not added to M_MenuItem. GetMenu,
        ' Savemenu and HideDisabledmenus therefore never reach it or its children.
        ObjToolStripMenuRMS = New ToolStripMenuItem
        With ObjToolStripMenuRMS
            .Name = "RMS"
            .Text = "RMS"
            .Tag = "RMS"
        End With


        ' Settings holds the two settings entries and is the last menu placed in M_MenuItem.
        ' Unlike the other top-level menus, its Visible flag is not set explicitly, so it keeps
        ' the default of True.
        ObjToolStripSettings = New ToolStripMenuItem
        With ObjToolStripSettings
            .Name = "Settings"
            .Text = "Settings"
            .Tag = "Settings"
        End With

        ' Alt+U opens User Settings. The same handler serves the toolbar shortcut built at the end
        ' of the constructor, so both share the single frmAdminModule instance and the same Tag.
        ObjToolStripMenuUserSettings = New ToolStripMenuItem
        With ObjToolStripMenuUserSettings
            .Name = "UserSettings"
            .Text = "User Settings"
            .Tag = "User Settings"
            .ShortcutKeys = Keys.Alt Or Keys.U
            AddHandler .Click, AddressOf mnuUserSettings_Click
        End With

        ObjToolStripMenuCompany = New ToolStripMenuItem
        With ObjToolStripMenuCompany
            .Name = "Company"
            .Text = "Company"
            .Tag = "Company"
            AddHandler .Click, AddressOf mnuCompany_Click
        End With

        ' Displayed as Exchange, although the Name is Venue. Savemenu and HideDisabledmenus use
        ' the Tag, Exchange, so that is the spelling a disable-list entry must carry.
        ObjToolStripMenuVenue = New ToolStripMenuItem
        With ObjToolStripMenuVenue
            .Name = "Venue"
            .Text = "Exchange"
            .Tag = "Exchange"
            AddHandler .Click, AddressOf mnuVenue_Click
        End With

        ObjToolStripMenuSecuritySector = New ToolStripMenuItem
        With ObjToolStripMenuSecuritySector
            .Name = "SecuritySector"
            .Text = "Security Sector & SubSector"
            .Tag = "Security Sector & SubSector"
            AddHandler .Click, AddressOf mnuSecuritySector_Click
        End With

        ObjToolStripMenuSecuritySeries = New ToolStripMenuItem
        With ObjToolStripMenuSecuritySeries
            .Name = "SecuritySeries"
            .Text = "Security Series"
            .Tag = "Security Series"
            AddHandler .Click, AddressOf mnuSecuritySeries_Click
        End With

        ObjToolStripMenuEcExposure = New ToolStripMenuItem
        With ObjToolStripMenuEcExposure
            .Name = "EcExposure"
            .Text = "EC Exposure"
            .Tag = "EC Exposure"
            AddHandler .Click, AddressOf mnuEcExposure_Click
        End With

        ObjToolStripMenuMasterIndex = New ToolStripMenuItem
        With ObjToolStripMenuMasterIndex
            .Name = "MasterIndex"
            .Text = "Index"
            .Tag = "Index"
            AddHandler .Click, AddressOf mnuMasterIndex_Click
        End With

        ' Client Mapping stays available up to role 39. HideMenues hides it only from role 40
        ' upward, one step later than most other Master entries.
        ObjToolStripMenuClientMapping = New ToolStripMenuItem
        With ObjToolStripMenuClientMapping
            .Name = "ClientMapping"
            .Text = "Client Mapping"
            .Tag = "Client Mapping"
            AddHandler .Click, AddressOf mnuClientMapping_Click
        End With

        ' The Tag, Auto SquareOff Enable, is spelled differently from the displayed text. Entries
        ' in the disable list and rows written by Savemenu use the Tag spelling.
        ObjToolStripMenuAutoSquareOffEnable = New ToolStripMenuItem
        With ObjToolStripMenuAutoSquareOffEnable
            .Name = "AutoSquareOffEnable"
            .Text = "Auto Square Off/Margin violation Enable"
            .Tag = "Auto SquareOff Enable"
            AddHandler .Click, AddressOf mnuAutoSquareOffEnable_Click
        End With


        ' Built hidden and disabled, and nothing in this class turns it back on. HideMenues only
        ' repeats the hiding for role 20 and above.
        ObjToolStripMenuClientGroupMapping = New ToolStripMenuItem
        With ObjToolStripMenuClientGroupMapping
            .Name = "ClientGroupMapping"
            .Text = "Client Group Mapping"
            .Tag = "Client Group Mapping"
            AddHandler .Click, AddressOf mnuClientGroupMapping_Click
            .Visible = False
            .Enabled = False
        End With

        ' Also built hidden and disabled, the same as Client Group Mapping above.
        ObjToolStripMenuGroupCreation = New ToolStripMenuItem
        With ObjToolStripMenuGroupCreation
            .Name = "GroupCreation"
            .Text = "Group Creation"
            .Tag = "Group Creation"
            AddHandler .Click, AddressOf mnuGroupCreation_Click
            .Visible = False
            .Enabled = False
        End With

        ' Named SecurityUpdation but tagged Security. Its handler brings an already open window
        ' back with Activate rather than BringToFront.
        ObjToolStripMenuSecurity = New ToolStripMenuItem
        With ObjToolStripMenuSecurity
            .Name = "SecurityUpdation"
            .Text = "Security"
            .Tag = "Security"
            AddHandler .Click, AddressOf mnuSecurity_Click
        End With

        ' Ctrl+M opens Admin Messaging. HideMenues hides it, together with Separator2 and
        ' Separator3 on either side of it, for role 20 and above.
        ObjToolStripMenuAdminMessaging = New ToolStripMenuItem
        With ObjToolStripMenuAdminMessaging
            .Name = "Admin Messaging"
            .Text = "Admin Messaging"
            .Tag = "Admin Messaging"
            .ShortcutKeys = Keys.Control Or Keys.M
            AddHandler .Click, AddressOf mnuAdminMessaging_Click
        End With

        ' Ctrl+A opens Credit Request Approval. This is one of the Transactions entries hidden for
        ' role 20 and above.
        ObjToolStripMenuCreditRequestApproval = New ToolStripMenuItem
        With ObjToolStripMenuCreditRequestApproval
            .Name = "CreditRequestApproval"
            .Text = "Credit Request Approval"
            .Tag = "Credit Request Approval"
            .ShortcutKeys = Keys.Control Or Keys.A
            AddHandler .Click, AddressOf mnuCreditRequestApproval_Click
        End With

        '' Added for OMS Gate Keeper
        '' Gate Keeper

        ObjToolStripMenuGateKeeper = New ToolStripMenuItem
        ' The Gate Keeper handler is the only master or transaction screen here that gets a fixed
        ' Tahoma 8.25 point font when it is created.
        With ObjToolStripMenuGateKeeper
            .Name = "GateKeeper"
            .Text = "Gate Keeper"
            .Tag = "Gate Keeper"
            AddHandler .Click, AddressOf mnuGateKeeper_Click
        End With

        ' Ctrl+L opens Live Updation. The toolbar shortcut uses the same handler and the same Tag,
        ' Live Updation, so one disable-list entry hides both.
        ObjToolStripMenuLiveUpdation = New ToolStripMenuItem
        With ObjToolStripMenuLiveUpdation
            .Name = "OMSLiveUpdation"
            .Text = "Live Updation"
            .Tag = "Live Updation"
            .ShortcutKeys = Keys.Control Or Keys.L
            AddHandler .Click, AddressOf mnuMenuLiveUpdation_Click
        End With

        ObjToolStripMenuRMSLiveUpdation = New ToolStripMenuItem
        With ObjToolStripMenuRMSLiveUpdation
            .Name = "RMSLiveUpdation"
            .Text = "RMS LiveUpdation"
            .Tag = "RMS LiveUpdation"
        End With


        ' Buying Power Allocation sits between Separator4 and Separator5. HideMenues hides all
        ' three together for role 20 and above.
        ObjToolStripMenuBPAllocation = New ToolStripMenuItem
        With ObjToolStripMenuBPAllocation
            .Name = "BPAllocation"
            .Text = "Buying Power Allocation"
            .Tag = "Buying Power Allocation"
            AddHandler .Click, AddressOf mnuMenuBPAllocation_Click
        End With

        ObjToolStripMenufrmUserOrGroupSecLimit = New ToolStripMenuItem
        With ObjToolStripMenufrmUserOrGroupSecLimit
            .Name = "UserOrGroupSecLimit"
            .Text = "Group\Client Wise Security Limit"
            .Tag = "Group\Client Wise Security Limit"
            AddHandler .Click, AddressOf mnuMenuUserOrGroupSecLimitn_Click
        End With

        ' Evening Square Off opens frmAutoSquareOff, while Auto Evening Square Off below opens
        ' frmAutomaticSquareOff. Both handlers rebuild OrdPermissionsExgs before creating their
        ' form.
        ObjToolStripMenuSquareOff = New ToolStripMenuItem
        With ObjToolStripMenuSquareOff
            .Name = "SquareOff"
            .Text = "Evening Square Off"
            .Tag = "SquareOff"
            AddHandler .Click, AddressOf mnuSquareOff_Click
        End With

        ' The Tags, SquareOff and AutoSquareOff, keep the two square-off entries apart in Savemenu
        ' rows and in the disable list.
        ObjToolStripMenuAutoSquareOff = New ToolStripMenuItem
        With ObjToolStripMenuAutoSquareOff
            .Name = "SquareOff"
            .Text = "Auto Evening Square Off"
            .Tag = "AutoSquareOff"
            AddHandler .Click, AddressOf mnuAutoSquareOff_Click
        End With


        ObjToolStripMenuRejectedPoolSellOrder = New ToolStripMenuItem
        With ObjToolStripMenuRejectedPoolSellOrder
            .Name = "OmsRejectedOrderResending"
            .Text = "Oms Rejected Order Resending"
            .Tag = "Oms Rejected Order Resending"
            .Visible = False
            .Enabled = False
            AddHandler .Click, AddressOf mnuRejectedPoolSellOrder_Click
        End With


        ' Trades Confirmation Mail closes the square-off group before Separator6. It is not among
        ' the items HideMenues hides by role.
        ObjToolStripMenuTradeConfrmMail = New ToolStripMenuItem
        With ObjToolStripMenuTradeConfrmMail
            .Name = "TradeConfrmMail"
            .Text = "Trades Confirmation Mail"
            .Tag = "Trades Confirmation Mail"
            AddHandler .Click, AddressOf mnuTradeConfrmMailOrder_Click
        End With

        ObjToolStripMenuBrokerageUpdation = New ToolStripMenuItem
        With ObjToolStripMenuBrokerageUpdation
            .Name = "BrokerageUpdation"
            .Text = "Brokerage Updation"
            .Tag = "Brokerage Updation"
            AddHandler .Click, AddressOf mnuBrokerageUpdation_Click
        End With

        ObjToolStripMenuIndexScripFileUpload = New ToolStripMenuItem
        With ObjToolStripMenuIndexScripFileUpload
            .Name = "IndexScripUpdation"
            .Text = "Index Scrip Upload"
            .Tag = "Index Scrip Upload"
            AddHandler .Click, AddressOf mnuIndexScripUpdation_Click
        End With


        ' The field name breaks the ObjToolStripMenu pattern, but the item works like the others.
        ' Its handler also sets the opened form's title to Other DP Updation.
        mnuDPQty = New ToolStripMenuItem
        With mnuDPQty
            .Name = "ClientDPUpdation"
            .Text = "Other DP Updation"
            .Tag = "Other DP Updation"
            AddHandler .Click, AddressOf mnuDPQty_Click
        End With



        ObjToolStripMenuAllmessage = New ToolStripMenuItem
        With ObjToolStripMenuAllmessage
            .Name = "Allmessage"
            .Text = "Message"
            .Tag = "Message"
            .ShortcutKeys = Keys.Alt Or Keys.M
            AddHandler .Click, AddressOf mnuAllmessage_Click
        End With

        ObjToolStripMenuLocWiseVolume = New ToolStripMenuItem
        With ObjToolStripMenuLocWiseVolume
            .Name = "LocWiseVolume"
            .Text = "Location Wise Volume"
            .Tag = "Location Wise Volume"
            AddHandler .Click, AddressOf mnuLocWiseVolumen_Click
        End With

        ObjToolStripMenuOnlineVolumeReport = New ToolStripMenuItem
        With ObjToolStripMenuOnlineVolumeReport
            .Name = "OnlineVolumeReport"
            .Text = "Channel Wise Volume"
            .Tag = "Channel Wise Volume"
            AddHandler .Click, AddressOf mnuMenuOnlineVolumeReport_Click
        End With
        ' Denied Securities appears in the Report drop-down between Separator7 and Separator8. It
        ' is hidden for role 20 and above.
        ObjToolStripDeniedTrades = New ToolStripMenuItem
        With ObjToolStripDeniedTrades
            .Name = "DeniedTrades"
            .Text = "Denied Securities"
            .Tag = "Denied Securities"
            AddHandler .Click, AddressOf mnuMenuDeniedTrades_Click
        End With
        ' Ctrl+R is assigned, but the item is built hidden and disabled, and nothing in this class
        ' enables it. It is still placed first in the Report drop-down.
        ObjToolStripMenufrmRiskMgt = New ToolStripMenuItem
        With ObjToolStripMenufrmRiskMgt
            .Name = "RiskManagement"
            .Text = "Risk Management"
            .Tag = "Risk Management"
            .ShortcutKeys = Keys.Control Or Keys.R
            AddHandler .Click, AddressOf mnuMenufrmRiskMgt_Click
            .Visible = False
            .Enabled = False
        End With
        ObjToolStripRejectedOrders = New ToolStripMenuItem
        With ObjToolStripRejectedOrders
            .Name = "OMSRejectedOrders"
            .Text = "OMS Rejected Orders"
            .Tag = "OMS Rejected Orders"
            AddHandler .Click, AddressOf mnuMenuOMSRejectedOrders_Click
        End With

        ObjToolStripOrderDetails = New ToolStripMenuItem
        With ObjToolStripOrderDetails
            .Name = "OrderDetails"
            .Text = "Order Details"
            .Tag = "Order Details"
            .ShortcutKeys = Keys.Shift Or Keys.F3
            AddHandler .Click, AddressOf mnuMenuOrderDetails_Click
        End With


        ObjToolStripMessageLogRpt = New ToolStripMenuItem
        With ObjToolStripMessageLogRpt
            .Name = "MessageLog"
            .Text = "Message Log"
            .Tag = "Message Log"
            AddHandler .Click, AddressOf mnuMenuMessageLog_Click
        End With


        ObjToolStripAdminMessageReport = New ToolStripMenuItem
        With ObjToolStripAdminMessageReport
            .Name = "AdminMessageReport"
            .Text = "Admin Message Log"
            .Tag = "Admin Message Log"
            AddHandler .Click, AddressOf mnuAdminMessageReport_Click
        End With


        ObjToolStripMenuReports = New ToolStripMenuItem
        With ObjToolStripMenuReports
            .Name = "Report"
            .Text = "Report"
            .Tag = "Report"
        End With

        ' Terminal Limit and Squareoff Messages make up the View menu. Both go out of sight when
        ' HideMenues hides View for role 20 and above.
        ObjToolStripMenuTerminalLimit = New ToolStripMenuItem
        With ObjToolStripMenuTerminalLimit
            .Name = "TerminalLimit"
            .Text = "Terminal Limit"
            .Tag = "Terminal Limit"
            AddHandler .Click, AddressOf mnuMenuTerminalLimit_Click
        End With

        ObjToolStripMenuSqureoffMessages = New ToolStripMenuItem
        With ObjToolStripMenuSqureoffMessages
            .Name = "SquareoffMessages"
            .Text = "Squareoff Messages"
            .Tag = "Squareoff Messages"
            AddHandler .Click, AddressOf mnuSqureoffMessages_Click
        End With

        ObjToolStripfrmUserList = New ToolStripMenuItem
        With ObjToolStripfrmUserList
            .Name = "UserList"
            .Text = "User List"
            .Tag = "User List"
            AddHandler .Click, AddressOf mnuMenuUserList_Click
        End With

        ObjToolStripMenufrmAuthenticationReport = New ToolStripMenuItem
        With ObjToolStripMenufrmAuthenticationReport
            .Name = "AuthenticationLog"
            .Text = "Authentication Log"
            .Tag = "Authentication Log"
            AddHandler .Click, AddressOf AuthenticationReportToolStripMenuItem_Click
        End With

        ' Named LoginHistory and opens frmLoginUsers. Its handler uses a gCommModule status flag
        ' as well as the Shared field to decide whether to build a new form.
        ObjToolStripMenufrmLoginUsers = New ToolStripMenuItem
        With ObjToolStripMenufrmLoginUsers
            .Name = "LoginHistory"
            .Text = "Login History"
            .Tag = "Login History"
            AddHandler .Click, AddressOf mnuLoginHistory_Click
        End With

        ObjToolStripMenuUserDetails = New ToolStripMenuItem
        With ObjToolStripMenuUserDetails
            .Name = "UserDetails"
            .Text = "User Details"
            .Tag = "User Details"
            AddHandler .Click, AddressOf mnuUserDetails_Click
        End With

        ' Named UserPrivilege and shown as User Rights. It opens frmDisableUserPrivilages and is
        ' hidden for role 20 and above.
        ObjToolStripMenuDisableUserPrivilages = New ToolStripMenuItem
        With ObjToolStripMenuDisableUserPrivilages
            .Name = "UserPrivilege"
            .Text = "User Rights"
            .Tag = "User Rights"
            AddHandler .Click, AddressOf mnuDisableUserPrivilages_Click
        End With

        ' Top-level View menu. It is added to M_MenuItem first, ahead of Master.
        ObjToolStripMenuView = New ToolStripMenuItem
        With ObjToolStripMenuView
            .Name = "View"
            .Text = "View"
            .Tag = "View"
        End With

        '' Flow B Order File Geberation
        ObjToolStripMenuFileUpload = New ToolStripMenuItem
        ' In menu text, & marks U as the access key and is not drawn, while the Tag keeps the
        ' literal File&Upload. This menu holds only Generate Order File and is not in M_MenuItem.
        With ObjToolStripMenuFileUpload
            .Name = "File&Upload"
            .Text = "File&Upload"
            .Tag = "File&Upload"
        End With

        ObjToolStripMenuOrderFileGeneration = New ToolStripMenuItem
        With ObjToolStripMenuOrderFileGeneration
            .Name = "GenerateOrderFile"
            .Text = "Generate Order File"
            .Tag = "Generate Order File"
            AddHandler .Click, AddressOf mnuMenuGenerateOrderFile_Click
        End With

        ' Named TradeFilePosting and shown as Trade File Download. It shares its handler and Tag
        ' with the toolbar shortcut built at the end of the constructor.
        ObjToolStripMenuTradeFile = New ToolStripMenuItem
        With ObjToolStripMenuTradeFile
            .Name = "TradeFilePosting"
            .Text = "Trade File Download"
            .Tag = "Trade File Download"
            AddHandler .Click, AddressOf mnuMenuTradeFile_Click
        End With

        ObjToolStripMenuDefaultmargin = New ToolStripMenuItem
        With ObjToolStripMenuDefaultmargin
            .Name = "DefaultMargin"
            .Text = "Default Margin"
            .Tag = "Default Margin"
            AddHandler .Click, AddressOf mnuDefaultmarginFile_Click
        End With

        ' Built hidden and disabled. HideMenues sets both flags to False again for role 20 and
        ' above and never to True, so the entry stays out of sight.
        ObjToolStripMenufrmAllowTrading = New ToolStripMenuItem
        With ObjToolStripMenufrmAllowTrading
            .Name = "AllowTrading"
            .Text = "Allow denied security trading"
            .Tag = "Allow denied security trading"
            AddHandler .Click, AddressOf mnuAllowTrading_Click
            .Visible = False
            .Enabled = False
        End With

        ' HideMenues decides its visibility from the COUNTRY setting after the role checks. With
        ' COUNTRY SA it is shown and enabled even when the role block has just hidden it.
        ObjToolStripMenuobjfrmCorporateAction = New ToolStripMenuItem
        With ObjToolStripMenuobjfrmCorporateAction
            .Name = "CorporateAction"
            .Text = "Corporate Action"
            .Tag = "Corporate Action"
            AddHandler .Click, AddressOf mnufrmCorporateAction_Click
        End With
        ' The Pledge entry sits in the Report drop-down. HideMenues hides and disables it for role
        ' 20 and above.
        ObjToolStripMenuobjfrmPledge = New ToolStripMenuItem
        With ObjToolStripMenuobjfrmPledge
            .Name = "Pledge Quantity Details"
            .Text = "Pledge Quantity Details"
            .Tag = "Pledge Quantity Details"
            AddHandler .Click, AddressOf mnufrmPledge_Click
        End With

        ' Streaming Type is shown only when the COUNTRY setting equals SA. Otherwise HideMenues
        ' hides and disables it, whatever the role.
        ObjToolStripMenuStreamingType = New ToolStripMenuItem
        With ObjToolStripMenuStreamingType
            .Name = "Streaming Type"
            .Text = "Streaming Type"
            .Tag = "Streaming Type"
            AddHandler .Click, AddressOf mnufrmStreamingType_Click
        End With

        '06-Dec-2016
        ObjToolStripMenufrmMDSStatusUpdate = New ToolStripMenuItem
        With ObjToolStripMenufrmMDSStatusUpdate
            .Name = "Exchange Status Update"
            .Text = "Exchange Status Update"
            .Tag = "Exchange Status Update"
            AddHandler .Click, AddressOf mnufrmMDSStatusUpdate_Click
        End With

        ' Built hidden. HideMenues makes it visible only when the COUNTRY setting equals OM.
        ObjToolStripMenufrmuserupload = New ToolStripMenuItem
        With ObjToolStripMenufrmuserupload
            .Name = "User Upload"
            .Text = "User Upload"
            .Tag = "User Upload"
            .Visible = False
            AddHandler .Click, AddressOf mnufrmuserupload_Click
        End With

        ObjToolStripMenufrmmsmidmodification = New ToolStripMenuItem
        With ObjToolStripMenufrmmsmidmodification
            .Name = "MSM ID Modification"
            .Text = "MSM ID Modification"
            .Tag = "MSM ID Modification"
            .Visible = False
            AddHandler .Click, AddressOf mnufrmmsmidmodification_Click
        End With

        ' Like the other entries built hidden after it, this report becomes visible only for
        ' COUNTRY OM.
        objToolStripMenufrmGeneralReport = New ToolStripMenuItem
        With objToolStripMenufrmGeneralReport
            .Name = "PAM Orders Report"
            .Text = "PAM Orders Report"
            .Tag = "PAM Orders Report"
            .Visible = False
            AddHandler .Click, AddressOf mnufrmGeneralReport_Click
        End With

        ' HNI Approval stays hidden even for COUNTRY OM, because HideMenues sets it to False in
        ' that branch. It is not placed in any drop-down.
        objToolStripMenufrmHNIApproval = New ToolStripMenuItem
        With objToolStripMenufrmHNIApproval
            .Name = "HNI Approval"
            .Text = "HNI Approval"
            .Tag = "HNI Approval"
            .Visible = False
            AddHandler .Click, AddressOf mnufrmHNIApproval_Click
        End With

        objToolStripMenufrmRptClientType = New ToolStripMenuItem
        With objToolStripMenufrmRptClientType
            .Name = "Client Type Report"
            .Text = "Client Type Report"
            .Tag = "Client Type Report"
            .Visible = False
            AddHandler .Click, AddressOf mnufrmRptClientType_Click
        End With

        ' PE Order SMS Sending is the last entry of the Transactions drop-down. It is shown only
        ' for COUNTRY OM.
        objToolStripMenufrmpartiallyexecutedordersmssending = New ToolStripMenuItem
        With objToolStripMenufrmpartiallyexecutedordersmssending
            .Name = "PE Order SMS Sending"
            .Text = "PE Order SMS Sending"
            .Tag = "PE Order SMS Sending"
            .Visible = False
            AddHandler .Click, AddressOf frmpartiallyexecutedordersmssending_Click
        End With

        ' Margin Violation, RMS Live Updation and RMS Auto Square Off Log make up the RMS
        ' drop-down built further down.
        ObjToolStripMenuMarginViolation = New ToolStripMenuItem
        With ObjToolStripMenuMarginViolation
            .Name = "MarginViolation"
            .Text = "Margin Violation"
            .Tag = "Margin Violation"
            AddHandler .Click, AddressOf mnuMarginViolation_Click
        End With

        ObjToolStripMenufrmRMSLiveUpd = New ToolStripMenuItem

        With ObjToolStripMenufrmRMSLiveUpd
            .Name = "RMS Live Updation"
            .Text = "RMS Live Updation"
            .Tag = "RMS Live Updation"
            AddHandler .Click, AddressOf menufrmRMSLiveUpd_Click
        End With
        ObjToolStripMenufrmRMSAutoSquareOffLog = New ToolStripMenuItem
        With ObjToolStripMenufrmRMSAutoSquareOffLog
            .Name = "RMS Auto Square Off Log"
            .Text = "RMS Auto Square Off Log"
            .Tag = "RMS Auto Square Off Log"
            AddHandler .Click, AddressOf menufrmRMSAutoSquareOffLog_Click
        End With

        ObjToolStripMenufrmRMSAutoSquareOffSet = New ToolStripMenuItem
        With ObjToolStripMenufrmRMSAutoSquareOffSet
            .Name = "RMS Auto Square Off Settings"
            .Text = "RMS Auto Square Off Settings"
            .Tag = "RMS Auto Square Off Settings"
            AddHandler .Click, AddressOf menufrmRMSAutoSquareOffSet_Click
        End With

        ' The Flip Application Settings entry is wired to frmRMSTimings_Click, and that handler
        ' opens FlipAppSettings.
        objToolStripMenufrmFlipApplicationSettings = New ToolStripMenuItem
        With objToolStripMenufrmFlipApplicationSettings
            .Name = "Flip Application Settings"
            .Text = "Flip Application Settings"
            .Tag = "Flip Application Settings"
            AddHandler .Click, AddressOf frmRMSTimings_Click
        End With

        ' The Flip Configuration Settings entry is wired to ObjFlipConfigSettings_Click, which
        ' opens a single FlipConfigSettings window.
        objToolStripMenufrmFlipConfigurationSettings = New ToolStripMenuItem
        With objToolStripMenufrmFlipConfigurationSettings
            .Name = "Flip Configuration Settings"
            .Text = "Flip Configuration Settings"
            .Tag = "Flip Configuration Settings"
            AddHandler .Click, AddressOf ObjFlipConfigSettings_Click
        End With
        ' Master drop-down. Separator and Separator1 split it into groups, and HideMenues hides
        ' both together with the entries around them for role 20 and above.
        ObjToolStripMenuMasters.DropDownItems.AddRange(New ToolStripItem() {ObjToolStripMenuCompany, ObjToolStripMenuVenue, _
                                                                            Separator, ObjToolStripMenuUserSettings, _
                                                                            ObjToolStripMenuDisableUserPrivilages, ObjToolStripMenuGroupCreation, _
                                                                            ObjToolStripMenuClientGroupMapping, ObjToolStripMenuClientMapping, _
                                                                            ObjToolStripMenuAutoSquareOffEnable, Separator1, _
                                                                            ObjToolStripMenuSecuritySector, ObjToolStripMenuSecuritySeries, _
                                                                            ObjToolStripMenuEcExposure, ObjToolStripMenuMasterIndex, _
                                                                            ObjToolStripMenufrmuserupload})

        ' Transactions drop-down. Separators 2, 3, 4, 5, 6 and 9 sit here, and these are the ones
        ' HideMenues hides alongside their neighbouring entries for role 20 and above.
        ObjToolStripMenuTransactions.DropDownItems.AddRange(New ToolStripItem() {ObjToolStripMenuSecurity, _
                                                                                 ObjToolStripMenuLiveUpdation, _
                                                                                 ObjToolStripMenufrmmsmidmodification, _
                                                                                 Separator2, ObjToolStripMenuAdminMessaging, Separator3, _
                                                                                 ObjToolStripMenuCreditRequestApproval, ObjToolStripMenuGateKeeper, _
                                                                                 Separator4, _
                                                                                 ObjToolStripMenuBPAllocation, _
                                                                                 Separator5, ObjToolStripMenuSquareOff, _
                                                                                 ObjToolStripMenuAutoSquareOff, ObjToolStripMenuTradeFile, _
                                                                                 ObjToolStripMenuTradeConfrmMail, Separator6, _
                                                                                 ObjToolStripMenuBrokerageUpdation, Separator9, _
                                                                                 ObjToolStripMenuIndexScripFileUpload, mnuDPQty, _
                                                                                 ObjToolStripMenuDefaultmargin, ObjToolStripMenufrmAllowTrading, ObjToolStripMenuobjfrmCorporateAction, objToolStripMenufrmpartiallyexecutedordersmssending})
        '06-Dec-2016

        ObjToolStripMenuReports.DropDownItems.AddRange(New ToolStripItem() {ObjToolStripMenufrmRiskMgt, _
                                                                            ObjToolStripMenuLocWiseVolume, _
                                                                            ObjToolStripMenuOnlineVolumeReport, _
                                                                            Separator7, _
                                                                            ObjToolStripDeniedTrades, _
                                                                            Separator8, _
                                                                            ObjToolStripfrmUserList, _
                                                                            Separator10, _
                                                                            ObjToolStripMenufrmLoginUsers, _
                                                                            ObjToolStripMenuUserDetails, _
                                                                            ObjToolStripAdminMessageReport, _
                                                                            ObjToolStripMenuobjfrmPledge, _
                                                                            ObjToolStripMenuStreamingType, _
                                                                            objToolStripMenufrmGeneralReport, _
                                                                            objToolStripMenufrmRptClientType})
        ' View gets only Terminal Limit and Squareoff Messages. In the Report drop-down built just
        ' before, Separator8 and Separator10 are hidden with their neighbours for role 20 and
        ' above, while Separator7 stays in place.
        ObjToolStripMenuView.DropDownItems.AddRange(New ToolStripItem() {ObjToolStripMenuTerminalLimit, ObjToolStripMenuSqureoffMessages})

        ' Generate Order File is the only child of the File&Upload menu.
        ObjToolStripMenuFileUpload.DropDownItems.AddRange(New ToolStripItem() {ObjToolStripMenuOrderFileGeneration})

        ' RMS children are attached here. Because RMS is absent from M_MenuItem, their Tags are
        ' neither written by Savemenu nor matched by HideDisabledmenus.
        ObjToolStripMenuRMS.DropDownItems.AddRange(New ToolStripItem() {ObjToolStripMenuMarginViolation, ObjToolStripMenufrmRMSLiveUpd, ObjToolStripMenufrmRMSAutoSquareOffLog})


        ' The two settings windows under Settings are set to CenterScreen by their handlers.
        ObjToolStripSettings.DropDownItems.AddRange(New ToolStripItem() {objToolStripMenufrmFlipApplicationSettings, objToolStripMenufrmFlipConfigurationSettings})

        ' Set explicitly to True at start. HideMenues may later switch View off by role, and
        ' HideDisabledmenus may switch any top-level menu off by Tag.
        ObjToolStripMenuMasters.Visible = True
        ObjToolStripMenuTransactions.Visible = True
        ObjToolStripMenuReports.Visible = True
        ObjToolStripMenuView.Visible = True
        ObjToolStripMenuRMS.Visible = True

        ' The order of these Add calls is the order in which GetMenu returns the menus. Savemenu
        ' also writes the top-level rows in this order.
        M_MenuItem.Add(ObjToolStripMenuView)
        M_MenuItem.Add(ObjToolStripMenuMasters)
        M_MenuItem.Add(ObjToolStripMenuTransactions)
        M_MenuItem.Add(ObjToolStripMenuReports)
        M_MenuItem.Add(ObjToolStripSettings)


        ' Shortcut items carry only an image and a tooltip, not text. Their Tags match the
        ' corresponding menu items, so one disable-list entry hides both the menu entry and the
        ' shortcut.
        ObjToolStripMenuUserSettingsShortcut = New ToolStripMenuItem
        With ObjToolStripMenuUserSettingsShortcut
            .Name = "UserSettingsShortcut"
            .Image = My.Resources.user_settings
            .ToolTipText = "User Settings"
            .Tag = "User Settings"
            AddHandler .Click, AddressOf mnuUserSettings_Click
        End With

        ObjToolStripMenuLiveUpdationShortcut = New ToolStripMenuItem
        With ObjToolStripMenuLiveUpdationShortcut
            .Name = "LiveUpdationShortcut"
            .Tag = "Live Updation"
            .Image = My.Resources.Live_Updations
            .ToolTipText = "Live Updation"

            AddHandler .Click, AddressOf mnuMenuLiveUpdation_Click
        End With

        ' Unlike the other two shortcuts, this one also has text. Its tooltip differs from its
        ' text, but the Tag, which drives disabling, matches the Trade File Download menu item.
        ObjToolStripMenuTradeFileShotcut = New ToolStripMenuItem
        With ObjToolStripMenuTradeFileShotcut
            .Name = "TradeFilePostingShotcut"
            .Text = "Trade File Download"
            .Tag = "Trade File Download"
            .ToolTipText = "Online BackUp"
            .Image = My.Resources.backup_manager
            AddHandler .Click, AddressOf mnuMenuTradeFile_Click
        End With

        objSubscribMdimain = New SubscribSymbols.gclass.MdiTrading()

        ' The Add order here fixes the indexes HideDisabledmenus uses: 0 for User Settings, 1 for
        ' Live Updation, 2 for Trade File Download.
        M_ShotcutMenuItem.Add(ObjToolStripMenuUserSettingsShortcut)
        M_ShotcutMenuItem.Add(ObjToolStripMenuLiveUpdationShortcut)
        M_ShotcutMenuItem.Add(ObjToolStripMenuTradeFileShotcut)
    End Sub

    ''' <summary>
    ''' Writes the menu structure to the database: one CREATEMENU call per top-level menu with an
    ''' empty parent, then one call per child menu with the parent's Tag. Only two levels are
    ''' walked, so grandchildren are never written. A failure on one item is logged and the loop
    ''' moves on, so a partial write is possible. Tags, not Names or Text, are what get stored.
    ''' </summary>
    Public Sub Savemenu()
        For Each item In M_MenuItem
            Try

                ' An exact type match, so separators, and any class derived from
                ' ToolStripMenuItem, are skipped rather than written.
                If (item.GetType.Equals(GetType(ToolStripMenuItem))) Then
                    Dim ToolItem As ToolStripMenuItem = item
                    ' A new command per call. The top-level row passes an empty parent, which is
                    ' what separates it from the child rows written below.
                    Dim sobjDBCommand As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand
                    sobjDBCommand.SPName = "CREATEMENU"
                    sobjDBCommand.AddParam("P_MENUE", ToolItem.Tag, DbType.String)
                    sobjDBCommand.AddParam("P_PARENTMENU", "", DbType.String)
                    sobjDBCommand.AddLanguageInSP = False
                    ' IDB.Schema is shared state. It is cleared before each Execute and set back
                    ' to FLIP_SURVEILLANCE afterwards, in the success path and in both Catch
                    ' blocks alike, so code running after Savemenu sees the usual schema.
                    IDB.Schema = ""
                    IDB.Execute(sobjDBCommand)

                    ' Only direct children are visited. A child menu that has its own drop-down is
                    ' written, but its children are not.
                    For Each ChiledMenuItem In ToolItem.DropDownItems
                        Try

                            If (ChiledMenuItem.GetType.Equals(GetType(ToolStripMenuItem))) Then
                                IDB.Schema = ""
                                Dim C_ToolItem As ToolStripMenuItem = ChiledMenuItem
                                Dim sobjDBCommand1 As DBTransactionFrameWork.DBCommand = New DBTransactionFrameWork.DBCommand
                                sobjDBCommand1.SPName = "CREATEMENU"
                                sobjDBCommand1.AddParam("P_MENUE", C_ToolItem.Tag, DbType.String)
                                sobjDBCommand1.AddParam("P_PARENTMENU", ToolItem.Tag, DbType.String)
                                sobjDBCommand1.AddLanguageInSP = False
                                IDB.Schema = ""
                                IDB.Execute(sobjDBCommand1)
                                ' Restores the schema after each child row, so one failing child
                                ' cannot leave the cleared schema in place for the rest of the
                                ' program.
                                IDB.Schema = "FLIP_SURVEILLANCE"
                            End If
                        Catch ex As Exception

                            ' A child failure is logged with its message only, and the loop
                            ' continues with the next child of the same parent.
                            pLogger.WriteLine(Logging.LogType.Error, ex.Message)
                            IDB.Schema = "FLIP_SURVEILLANCE"
                        End Try
                    Next
                End If
            Catch ex As Exception
                ' A failure at the top level skips that menu's children entirely and continues
                ' with the next menu in M_MenuItem.
                pLogger.WriteLine(Logging.LogType.Error, ex.Message)
                IDB.Schema = "FLIP_SURVEILLANCE"
            End Try
        Next

        ' A final restore, so the schema is FLIP_SURVEILLANCE on exit even when M_MenuItem held no
        ' ToolStripMenuItem.
        IDB.Schema = "FLIP_SURVEILLANCE"
    End Sub

    ''' <summary>
    ''' Returns the M_MenuItem list itself. Visibility changes later made by HideMenues or
    ''' HideDisabledmenus therefore show up on the items the caller already holds.
    ''' </summary>
    Public Function GetMenu() As List(Of ToolStripItem)
        Return M_MenuItem
    End Function

    ''' <summary>
    ''' Stores the result of GetAccessRights in gsAccessRights. The user code and Y are passed, but
    ''' the result is decided by the super-user flag and role alone.
    ''' </summary>
    Public Sub AccessRights()
        '     Option Flip SA

        gsAccessRights = GetAccessRights(objHostConfiguration.UserCode, "Y")

    End Sub

    '#End Region 'Menu Load

    '#Region "Properties"

    Public Sub setMainForm(ByVal Frm As Form)
        ' Sets both the Shared ParentForm and gCommModule.mdiParent to the same form. Most
        ' handlers parent their forms to ParentForm, while SetBPUpdation and frmRMSTimings_Click
        ' read gCommModule.mdiParent. This call should therefore come before any screen is opened
        ' and before the toolbar Exit is used.
        ParentForm = Frm
        gCommModule.mdiParent = Frm
    End Sub

    ''' <summary>
    ''' Keeps the icon both here and in gCommModule.MainIcon. Forms opened by this class read
    ''' AppIcon from the instance whose handler runs.
    ''' </summary>
    Public Sub setAppIcon(ByVal Icon As Icon)
        AppIcon = Icon
        gCommModule.MainIcon = Icon
    End Sub

    '#End Region 'Properties

    '#Region "Menu Master"

    Public Sub mnuUserSettings_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Nothing opens while the host's startup page text begins with Start Page. Every screen
        ' handler repeats this check, and a click in that state does nothing.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            ' First click: build the form, attach the closing handler, make it an MDI child and
            ' show it. Later clicks find the field set and only raise the window.
            If objfrmAdminModule Is Nothing Then
                objfrmAdminModule = New frmAdminModule()
                objfrmAdminModule.MaximizeBox = False
                objfrmAdminModule.Icon = AppIcon
                ' Attached before Show, so any way of closing the window clears the field and the
                ' next click builds a new form.
                AddHandler objfrmAdminModule.FormClosing, AddressOf objfrmAdminModule_FormClosing
                objfrmAdminModule.MdiParent = ParentForm
                objfrmAdminModule.Show()
            Else
                ' Activate raises the open one as the active screen, so its toolbar and Edit items come back
                ' (under Mono BringToFront alone raises it but leaves it inactive).
                objfrmAdminModule.Activate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing the field is what lets the next User Settings click build a fresh frmAdminModule.
    ''' </summary>
    Private Sub objfrmAdminModule_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAdminModule = Nothing
    End Sub

    ''' <summary>
    ''' Same one-window pattern as User Settings, except that an open Company window is only brought
    ''' to the front, not activated.
    ''' </summary>
    Public Sub mnuCompany_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmCompany Is Nothing Then
                objfrmCompany = New frmCompany()
                objfrmCompany.MaximizeBox = False
                objfrmCompany.Icon = AppIcon
                AddHandler objfrmCompany.FormClosing, AddressOf objfrmCompany_FormClosing
                objfrmCompany.MdiParent = ParentForm
                objfrmCompany.Show()
            Else
                objfrmCompany.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmCompany_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmCompany = Nothing
    End Sub

    ''' <summary>
    ''' Opened from the entry shown as Exchange. The pattern is the same one used by the other
    ''' Master screens.
    ''' </summary>
    Public Sub mnuVenue_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmVenue Is Nothing Then
                objfrmVenue = New frmVenue()
                objfrmVenue.MaximizeBox = False
                objfrmVenue.Icon = AppIcon
                AddHandler objfrmVenue.FormClosing, AddressOf objfrmVenue_FormClosing
                objfrmVenue.MdiParent = ParentForm
                objfrmVenue.Show()
            Else
                objfrmVenue.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmVenue_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmVenue = Nothing
    End Sub

    Public Sub mnuSecuritySector_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmSecuritySector Is Nothing Then
                objfrmSecuritySector = New frmSecuritySector()
                objfrmSecuritySector.MaximizeBox = False
                objfrmSecuritySector.Icon = AppIcon
                AddHandler objfrmSecuritySector.FormClosing, AddressOf objfrmSecuritySector_FormClosing
                objfrmSecuritySector.MdiParent = ParentForm
                objfrmSecuritySector.Show()
            Else
                objfrmSecuritySector.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmSecuritySector_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmSecuritySector = Nothing
    End Sub


    ''' <summary>
    ''' Security Series uses the Start Page guard, the single Shared instance and BringToFront for a
    ''' repeat click, like the other Master screens.
    ''' </summary>
    Public Sub mnuSecuritySeries_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmSecuritySeries Is Nothing Then
                objfrmSecuritySeries = New frmSecuritySeries()
                objfrmSecuritySeries.MaximizeBox = False
                objfrmSecuritySeries.Icon = AppIcon
                AddHandler objfrmSecuritySeries.FormClosing, AddressOf objfrmSecuritySeries_FormClosing
                objfrmSecuritySeries.MdiParent = ParentForm
                objfrmSecuritySeries.Show()
            Else
                objfrmSecuritySeries.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmSecuritySeries_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmSecuritySeries = Nothing
    End Sub

    Public Sub mnuEcExposure_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmEcExposure Is Nothing Then
                objfrmEcExposure = New frmEcExposure()
                objfrmEcExposure.MaximizeBox = False
                objfrmEcExposure.Icon = AppIcon
                AddHandler objfrmEcExposure.FormClosing, AddressOf objfrmEcExposure_FormClosing
                objfrmEcExposure.MdiParent = ParentForm
                objfrmEcExposure.Show()
            Else
                objfrmEcExposure.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmEcExposure_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmEcExposure = Nothing
    End Sub

    ''' <summary>
    ''' The Index entry of Master opens frmMasterIndex, and a repeat click raises the existing
    ''' window.
    ''' </summary>
    Public Sub mnuMasterIndex_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmMasterIndex Is Nothing Then
                objfrmMasterIndex = New frmMasterIndex()
                objfrmMasterIndex.MaximizeBox = False
                objfrmMasterIndex.Icon = AppIcon
                AddHandler objfrmMasterIndex.FormClosing, AddressOf objfrmMasterIndex_FormClosing
                objfrmMasterIndex.MdiParent = ParentForm
                objfrmMasterIndex.Show()
            Else
                objfrmMasterIndex.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmMasterIndex_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmMasterIndex = Nothing
    End Sub

    ''' <summary>
    ''' Any exception raised while building or showing the Security form is caught and discarded, so
    ''' the click ends quietly and the field may be left as it stood.
    ''' </summary>
    Public Sub mnuSecurity_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try

            If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
                If objfrmSecurity Is Nothing Then
                    objfrmSecurity = New frmSecurity()
                    objfrmSecurity.MaximizeBox = False
                    objfrmSecurity.Icon = AppIcon
                    AddHandler objfrmSecurity.FormClosing, AddressOf objfrmSecurity_FormClosing
                    objfrmSecurity.MdiParent = ParentForm
                    objfrmSecurity.Show()
                Else
                    objfrmSecurity.Activate()            ' as User Settings: raised as the active screen
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub objfrmSecurity_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmSecurity = Nothing
    End Sub

    ''' <summary>
    ''' Admin Messaging also answers Ctrl+M through its menu item's shortcut keys.
    ''' </summary>
    Public Sub mnuAdminMessaging_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmSendAdminMessages Is Nothing Then
                objfrmSendAdminMessages = New frmSendAdminMessages()
                objfrmSendAdminMessages.MaximizeBox = False
                objfrmSendAdminMessages.Icon = AppIcon
                AddHandler objfrmSendAdminMessages.FormClosing, AddressOf objfrmSendAdminMessages_FormClosing
                objfrmSendAdminMessages.MdiParent = ParentForm
                objfrmSendAdminMessages.Show()
            Else
                objfrmSendAdminMessages.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmSendAdminMessages_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmSendAdminMessages = Nothing
    End Sub

    ''' <summary>
    ''' frmCreditRqstApproval is held in the field named objfrmCreditRequestApproval. Its closing
    ''' handler appears further down, after the Gate Keeper handler.
    ''' </summary>
    Public Sub mnuCreditRequestApproval_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmCreditRequestApproval Is Nothing Then
                objfrmCreditRequestApproval = New frmCreditRqstApproval()
                objfrmCreditRequestApproval.MaximizeBox = False
                objfrmCreditRequestApproval.Icon = AppIcon
                AddHandler objfrmCreditRequestApproval.FormClosing, AddressOf objfrmCreditRequestApproval_FormClosing
                objfrmCreditRequestApproval.MdiParent = ParentForm
                objfrmCreditRequestApproval.Show()
            Else
                objfrmCreditRequestApproval.BringToFront()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The Tahoma font is applied before Show, so the form lays out with it from the start.
    ''' </summary>
    Public Sub mnuGateKeeper_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objFrmGateKeeper Is Nothing Then
                objFrmGateKeeper = New FrmGateKeeper()
                objFrmGateKeeper.MaximizeBox = False
                objFrmGateKeeper.Icon = AppIcon
                objFrmGateKeeper.Font = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                AddHandler objFrmGateKeeper.FormClosing, AddressOf objFrmGateKeeper_FormClosing
                objFrmGateKeeper.MdiParent = ParentForm
                objFrmGateKeeper.Show()
            Else
                objFrmGateKeeper.BringToFront()
            End If
        End If

    End Sub

    Private Sub objfrmCreditRequestApproval_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmCreditRequestApproval = Nothing
    End Sub

    Private Sub objFrmGateKeeper_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        'to handle the  closing of form
        objFrmGateKeeper = Nothing
    End Sub
    ''' <summary>
    ''' Live Updation is reached from the menu item, from its toolbar shortcut and from
    ''' SetBPUpdation. All three share objfrmLiveUpdation.
    ''' </summary>
    Public Sub mnuMenuLiveUpdation_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmLiveUpdation Is Nothing Then
                objfrmLiveUpdation = New frmLiveUpdation()
                objfrmLiveUpdation.MaximizeBox = False
                objfrmLiveUpdation.Icon = AppIcon
                AddHandler objfrmLiveUpdation.FormClosing, AddressOf objfrmLiveUpdation_FormClosing
                objfrmLiveUpdation.MdiParent = ParentForm
                objfrmLiveUpdation.Show()
            Else
                objfrmLiveUpdation.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The only closing handler here that disposes its form before clearing the field. It is Public
    ''' and is also attached by SetBPUpdation.
    ''' </summary>
    Public Sub objfrmLiveUpdation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmLiveUpdation.Dispose()
        objfrmLiveUpdation = Nothing
    End Sub
    ''' <summary>
    ''' Builds an access string from gsSuperUser and giRoleID; neither argument affects the result.
    ''' For example, a super user gets ADDMODIFYDELETEVIEWFILEUPLOAD whatever the role. Role 10 gets
    ''' the same string, role 30 gets VIEW, and role 16 or 25 matches no branch and ends as
    ''' NOACCESS.
    ''' </summary>
    Public Function GetAccessRights(ByVal EUser As Object, Optional ByVal MasterForm As Object = "N") As String
        ' The super-user check comes first, so the role is not consulted at all for a super user.
        If gsSuperUser = "Y" Then
            GetAccessRights = "ADDMODIFYDELETEVIEWFILEUPLOAD"
        Else
            ' Starts empty and is appended to. Only one role branch can match, so at most one
            ' fragment is added.
            GetAccessRights = ""
            ' When giRoleID is Nothing, every role test is skipped, and the result stays empty
            ' rather than becoming NOACCESS.
            If Not IsNothing(giRoleID) Then
                ' Every role below 16, including 0 and negative values, gets the full rights
                ' string.
                If giRoleID < 16 Then
                    GetAccessRights = GetAccessRights + "ADDMODIFYDELETEVIEWFILEUPLOAD"
                End If
                ' Roles 20, 30, 40 and 50 get VIEW only. Values between or above them, such as 35
                ' or 60, match no branch.
                If giRoleID = 20 Then
                    GetAccessRights = GetAccessRights + "VIEW"
                End If
                If giRoleID = 30 Then
                    GetAccessRights = GetAccessRights + "VIEW"
                End If
                If giRoleID = 40 Then
                    GetAccessRights = GetAccessRights + "VIEW"
                End If
                If giRoleID = 50 Then
                    GetAccessRights = GetAccessRights + "VIEW"
                End If
                ' The NOACCESS fallback applies only when a role was present but matched no
                ' branch.
                If GetAccessRights = "" Then
                    GetAccessRights = "NOACCESS"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Configures the edit menu items and the toolbar, registers both with FormHandler.Handler and
    ''' returns the four edit items as an array. Declared without a return type, so callers receive
    ''' it as Object. It sets properties on existing objects, so calling it again reapplies the same
    ''' values.
    ''' </summary>
    Public Function HandlerMenu()
        FindToolStripMenuItem.Image = My.Resources._1304601589_Search
        ' In menu text, the & marks the access key: A, M, D and F.
        AddToolStripMenuItem.Text = "&Add" : ModifyToolStripMenuItem.Text = "&Modify"
        DeleteToolStripMenuItem.Text = "&Delete" : FindToolStripMenuItem.Text = "&Find"
        ' Add, Modify and Delete start disabled. Find is left at its default enabled state.
        AddToolStripMenuItem.Enabled = False
        ModifyToolStripMenuItem.Enabled = False
        DeleteToolStripMenuItem.Enabled = False
        ' AutoSize is turned off so that the 30 by 30 Size takes effect. Image display style keeps
        ' the button to its icon, with the tooltip naming it.
        Me.tsBtnAdd.AutoSize = False
        Me.tsBtnAdd.BackColor = System.Drawing.Color.Transparent
        Me.tsBtnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnAdd.Enabled = False
        ' Black is treated as the transparent colour of this button's image, as for Modify,
        ' Delete, Save, Cancel and Find. Close, Print, Email and Exit use magenta instead.
        Me.tsBtnAdd.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnAdd.Name = "tsbtnAdd"
        Me.tsBtnAdd.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnAdd.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.tsBtnAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnAdd.ToolTipText = "Add"
        '
        'tsBtnModify
        '
        Me.tsBtnModify.AutoSize = False
        Me.tsBtnModify.BackColor = System.Drawing.Color.Transparent
        Me.tsBtnModify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnModify.Enabled = False
        Me.tsBtnModify.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnModify.Name = "tsbtnModify"
        Me.tsBtnModify.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnModify.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnModify.ToolTipText = "Modify"
        '
        'tsBtnDelete
        '
        Me.tsBtnDelete.AutoSize = False
        Me.tsBtnDelete.BackColor = System.Drawing.Color.Transparent
        Me.tsBtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnDelete.Enabled = False
        ' Delete alone turns off image scaling, so its image is drawn at its own size inside the
        ' 30 by 30 button.
        Me.tsBtnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnDelete.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnDelete.Name = "tsbtnDelete"
        Me.tsBtnDelete.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnDelete.ToolTipText = "Delete"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        ' Separators are 6 pixels wide and 30 high to match the button height.
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 30)
        '
        'tsBtnSave
        '
        Me.tsBtnSave.AutoSize = False
        Me.tsBtnSave.BackColor = System.Drawing.Color.Transparent
        Me.tsBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnSave.Enabled = False
        Me.tsBtnSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnSave.Name = "tsbtnSave"
        Me.tsBtnSave.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnSave.ToolTipText = "Save"
        '
        'tsBtnCancel
        '
        Me.tsBtnCancel.AutoSize = False
        Me.tsBtnCancel.BackColor = System.Drawing.Color.Transparent
        Me.tsBtnCancel.Enabled = False
        Me.tsBtnCancel.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnCancel.Name = "tsbtnCancel"
        Me.tsBtnCancel.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnCancel.ToolTipText = "Cancel"
        '
        'tsBtnClose
        '
        Me.tsBtnClose.AutoSize = False
        ' Close, Find, Print and Email start disabled, as do Add through Cancel. Exit is the only
        ' configured button left enabled.
        Me.tsBtnClose.Enabled = False
        Me.tsBtnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnClose.Name = "tsbtnClose"
        Me.tsBtnClose.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnClose.ToolTipText = "Close"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 30)
        '
        'tsBtnFind
        '
        Me.tsBtnFind.AutoSize = False
        Me.tsBtnFind.Enabled = False
        Me.tsBtnFind.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnFind.Name = "tsbtnFind"
        Me.tsBtnFind.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnFind.ToolTipText = "Find"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.AutoSize = False
        Me.tsBtnPrint.Enabled = False
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsbtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnPrint.ToolTipText = "Print"
        '
        'tsBtnEmail
        '
        Me.tsBtnEmail.AutoSize = False
        Me.tsBtnEmail.Enabled = False
        Me.tsBtnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnEmail.Name = "tsBtnEmail"
        Me.tsBtnEmail.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnEmail.ToolTipText = "Email"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'tsBtnExit
        '
        Me.tsBtnExit.AutoSize = False
        Me.tsBtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnExit.Name = "tsBtnExit"
        Me.tsBtnExit.Size = New System.Drawing.Size(30, 30)
        Me.tsBtnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsBtnExit.ToolTipText = "Exit"
        '
        'ToolStrip
        '
        Me.ToolStrip.AutoSize = False
        Me.ToolStrip.BackColor = System.Drawing.SystemColors.ButtonFace
        ' Button order on the toolbar is the order of this array, with tsBtnAdmin last after the
        ' final separator.
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnAdd, _
                                                                              Me.tsBtnModify, _
                                                                              Me.tsBtnDelete, _
                                                                              Me.ToolStripSeparator14, _
                                                                              Me.tsBtnSave, _
                                                                              Me.tsBtnCancel, _
                                                                              Me.tsBtnClose, _
                                                                              Me.ToolStripSeparator11, _
                                                                              Me.tsBtnFind, _
                                                                              Me.tsBtnPrint, _
                                                                              Me.tsBtnEmail, _
                                                                              Me.ToolStripSeparator1, _
                                                                              Me.tsBtnExit, _
                                                                              Me.tsBtnAdmin})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 29)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(779, 30)
        Me.ToolStrip.TabIndex = 15
        Me.ToolStrip.Text = "ToolStrip"

        Dim objMenuStrip() As ToolStripMenuItem
        ' The returned array, and the one given to FormHandler, list Add, Modify, Delete and Find
        ' in that order.
        objMenuStrip = New ToolStripMenuItem() {AddToolStripMenuItem, ModifyToolStripMenuItem, DeleteToolStripMenuItem, FindToolStripMenuItem}

        ' Hands the configured strip and edit items to FormHandler.Handler. This happens after all
        ' property setup, so whatever reads them there gets the finished controls.
        FormHandler.Handler.MainToolStrip = ToolStrip
        FormHandler.Handler.MainMenu = objMenuStrip

        Return objMenuStrip

    End Function

    ''' <summary>The toolbar's Exit closes the main window, which logs out and ends the program.</summary>
    Private Sub tsBtnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnExit.Click
        ParentForm.Close()
    End Sub

    ''' <summary>
    ''' Opens frmAllmessage with the usual one-window pattern. Its menu item is tagged Message and
    ''' carries Alt+M.
    ''' </summary>
    Public Sub mnuAllmessage_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmAllmessage Is Nothing Then
                objfrmAllmessage = New frmAllmessage()
                objfrmAllmessage.MaximizeBox = False
                objfrmAllmessage.Icon = AppIcon
                AddHandler objfrmAllmessage.FormClosing, AddressOf objfrmAllmessage_FormClosing
                objfrmAllmessage.MdiParent = ParentForm
                objfrmAllmessage.Show()
            Else
                objfrmAllmessage.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmAllmessage_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAllmessage = Nothing
    End Sub

    Public Sub mnuLocWiseVolumen_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmLocWiseVolume Is Nothing Then
                objfrmLocWiseVolume = New frmLocWiseVolume()
                objfrmLocWiseVolume.MaximizeBox = False
                objfrmLocWiseVolume.Icon = AppIcon
                AddHandler objfrmLocWiseVolume.FormClosing, AddressOf objfrmLocWiseVolume_FormClosing
                objfrmLocWiseVolume.MdiParent = ParentForm
                objfrmLocWiseVolume.Show()
            Else
                objfrmLocWiseVolume.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmLocWiseVolume_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmLocWiseVolume = Nothing
    End Sub
    ''' <summary>
    ''' The title is set to Channel Wise Volume before showing, the same text as the menu entry that
    ''' opens it.
    ''' </summary>
    Public Sub mnuMenuOnlineVolumeReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmOnlineVolumeReport Is Nothing Then
                objfrmOnlineVolumeReport = New frmOnlineVolumeReport()
                objfrmOnlineVolumeReport.Text = "Channel Wise Volume"
                objfrmOnlineVolumeReport.MaximizeBox = False
                objfrmOnlineVolumeReport.Icon = AppIcon
                AddHandler objfrmOnlineVolumeReport.FormClosing, AddressOf objfrmOnlineVolumeReport_FormClosing
                objfrmOnlineVolumeReport.MdiParent = ParentForm
                objfrmOnlineVolumeReport.Show()
            Else
                objfrmOnlineVolumeReport.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmOnlineVolumeReport_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmOnlineVolumeReport = Nothing
    End Sub
    ''' <summary>
    ''' Buying Power Allocation. A repeat click brings the existing frmBPAllocation to the front.
    ''' </summary>
    Public Sub mnuMenuBPAllocation_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmBPAllocation Is Nothing Then
                objfrmBPAllocation = New frmBPAllocation
                objfrmBPAllocation.MaximizeBox = False
                objfrmBPAllocation.Icon = AppIcon
                AddHandler objfrmBPAllocation.FormClosing, AddressOf objfrmBPAllocation_FormClosing
                objfrmBPAllocation.MdiParent = ParentForm
                objfrmBPAllocation.Show()
            Else
                objfrmBPAllocation.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmBPAllocation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmBPAllocation = Nothing
    End Sub
    ''' <summary>
    ''' Opens frmUserOrGroupSecLimit and keeps it in objfrmOnlinefrmUserOrGroupSecLimit, cleared by
    ''' the matching closing handler.
    ''' </summary>
    Public Sub mnuMenuUserOrGroupSecLimitn_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmOnlinefrmUserOrGroupSecLimit Is Nothing Then
                objfrmOnlinefrmUserOrGroupSecLimit = New frmUserOrGroupSecLimit
                objfrmOnlinefrmUserOrGroupSecLimit.MaximizeBox = False
                objfrmOnlinefrmUserOrGroupSecLimit.Icon = AppIcon
                AddHandler objfrmOnlinefrmUserOrGroupSecLimit.FormClosing, AddressOf objfrmOnlinefrmUserOrGroupSecLimit_FormClosing
                objfrmOnlinefrmUserOrGroupSecLimit.MdiParent = ParentForm
                objfrmOnlinefrmUserOrGroupSecLimit.Show()
            Else
                objfrmOnlinefrmUserOrGroupSecLimit.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmOnlinefrmUserOrGroupSecLimit_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmOnlinefrmUserOrGroupSecLimit = Nothing
    End Sub
    ''' <summary>
    ''' Opens frmRiskMgt. Its menu item is built hidden and disabled, so this runs only if other
    ''' code calls it or shows the item.
    ''' </summary>
    Public Sub mnuMenufrmRiskMgt_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmRiskMgt Is Nothing Then
                objfrmRiskMgt = New frmRiskMgt
                objfrmRiskMgt.MaximizeBox = False
                objfrmRiskMgt.Icon = AppIcon
                AddHandler objfrmRiskMgt.FormClosing, AddressOf objfrmRiskMgt_FormClosing
                objfrmRiskMgt.MdiParent = ParentForm
                objfrmRiskMgt.Show()
            Else
                objfrmRiskMgt.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmRiskMgt_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmRiskMgt = Nothing
    End Sub
    ''' <summary>
    ''' Terminal Limit, from the View menu.
    ''' </summary>
    Public Sub mnuMenuTerminalLimit_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmTerminalLimit Is Nothing Then
                objfrmTerminalLimit = New frmTerminalLimit
                objfrmTerminalLimit.MaximizeBox = False
                objfrmTerminalLimit.Icon = AppIcon
                AddHandler objfrmTerminalLimit.FormClosing, AddressOf objfrmTerminalLimit_FormClosing
                objfrmTerminalLimit.MdiParent = ParentForm
                objfrmTerminalLimit.Show()
            Else
                objfrmTerminalLimit.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmTerminalLimit_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmTerminalLimit = Nothing
    End Sub
    ''' <summary>
    ''' Order permissions are rebuilt only when a new form is created, because a repeat click just
    ''' brings the existing one forward. The new form then receives the Shared OrdPermissionsExgs
    ''' dictionary and gsVenueSegment before it is shown.
    ''' </summary>
    Public Sub mnuSquareOff_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmAutoSquareOff Is Nothing Then
                Call SetOrderpermissions()
                objfrmAutoSquareOff = New frmAutoSquareOff()
                objfrmAutoSquareOff.MaximizeBox = False
                ' Called before Show, so the form has the venue permissions and segment when it
                ' first appears.
                objfrmAutoSquareOff.SetVenueOrderMembership(OrdPermissionsExgs, gsVenueSegment)
                objfrmAutoSquareOff.Icon = AppIcon
                AddHandler objfrmAutoSquareOff.FormClosing, AddressOf objfrmAutoSquareOff_FormClosing
                objfrmAutoSquareOff.MdiParent = ParentForm
                objfrmAutoSquareOff.Show()
            Else
                objfrmAutoSquareOff.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmAutoSquareOff_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAutoSquareOff = Nothing
    End Sub
    ''' <summary>
    ''' Same sequence as Evening Square Off, but for frmAutomaticSquareOff. Opening either form
    ''' rebuilds the one Shared dictionary.
    ''' </summary>
    Public Sub mnuAutoSquareOff_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmAutomaticSquareOff Is Nothing Then
                Call SetOrderpermissions()
                objfrmAutomaticSquareOff = New frmAutomaticSquareOff()
                objfrmAutomaticSquareOff.MaximizeBox = False
                objfrmAutomaticSquareOff.SetVenueOrderMembership(OrdPermissionsExgs, gsVenueSegment)
                objfrmAutomaticSquareOff.Icon = AppIcon
                AddHandler objfrmAutomaticSquareOff.FormClosing, AddressOf objfrmAutomaticSquareOff_FormClosing
                objfrmAutomaticSquareOff.MdiParent = ParentForm
                objfrmAutomaticSquareOff.Show()
            Else
                objfrmAutomaticSquareOff.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmAutomaticSquareOff_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAutomaticSquareOff = Nothing
    End Sub
    ''' <summary>
    ''' The form's title is set to Denied Securities, matching the menu text, before it is shown.
    ''' </summary>
    Public Sub mnuMenuDeniedTrades_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmDeniedTrades Is Nothing Then
                objfrmDeniedTrades = New frmDeniedTrades
                objfrmDeniedTrades.Text = "Denied Securities"
                objfrmDeniedTrades.MaximizeBox = False
                objfrmDeniedTrades.Icon = AppIcon
                AddHandler objfrmDeniedTrades.FormClosing, AddressOf objfrmDeniedTrades_FormClosing
                objfrmDeniedTrades.MdiParent = ParentForm
                objfrmDeniedTrades.Show()
            Else
                objfrmDeniedTrades.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmDeniedTrades_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmDeniedTrades = Nothing
    End Sub

    ''' <summary>
    ''' Opens frmRejectedPoolSellOrder. Its menu item is built hidden and disabled.
    ''' </summary>
    Public Sub mnuRejectedPoolSellOrder_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmRejectedPoolSellOrder Is Nothing Then
                objfrmRejectedPoolSellOrder = New frmRejectedPoolSellOrder
                objfrmRejectedPoolSellOrder.MaximizeBox = False

                objfrmRejectedPoolSellOrder.Icon = AppIcon
                AddHandler objfrmRejectedPoolSellOrder.FormClosing, AddressOf objfrmRejectedPoolSellOrder_FormClosing
                objfrmRejectedPoolSellOrder.MdiParent = ParentForm
                objfrmRejectedPoolSellOrder.Show()
            Else
                objfrmRejectedPoolSellOrder.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmRejectedPoolSellOrder_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmRejectedPoolSellOrder = Nothing
    End Sub

    ''' <summary>
    ''' Trades Confirmation Mail, with the standard one-window handling.
    ''' </summary>
    Public Sub mnuTradeConfrmMailOrder_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmTradeConfrmMail Is Nothing Then
                objfrmTradeConfrmMail = New frmTradeConfrmMail()
                objfrmTradeConfrmMail.MaximizeBox = False
                objfrmTradeConfrmMail.Icon = AppIcon
                AddHandler objfrmTradeConfrmMail.FormClosing, AddressOf objfrmTradeConfrmMail_FormClosing
                objfrmTradeConfrmMail.MdiParent = ParentForm
                objfrmTradeConfrmMail.Show()
            Else
                objfrmTradeConfrmMail.BringToFront()
            End If
        End If
    End Sub


    Private Sub objfrmTradeConfrmMail_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmTradeConfrmMail = Nothing
    End Sub

    ''' <summary>
    ''' The closing handler for this screen is named UserList_FormClosing rather than following the
    ''' objfrm pattern.
    ''' </summary>
    Public Sub mnuMenuUserList_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmUserList Is Nothing Then
                objfrmUserList = New frmUserList
                objfrmUserList.MaximizeBox = False
                objfrmUserList.Icon = AppIcon
                AddHandler objfrmUserList.FormClosing, AddressOf UserList_FormClosing
                objfrmUserList.MdiParent = ParentForm
                objfrmUserList.Show()
            Else
                objfrmUserList.BringToFront()
            End If
        End If
    End Sub
    Private Sub UserList_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

        objfrmUserList = Nothing

    End Sub
    ''' <summary>
    ''' Generate Order File, the only entry under File&amp;Upload.
    ''' </summary>
    Public Sub mnuMenuGenerateOrderFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmOrderFileGeneration Is Nothing Then
                objfrmOrderFileGeneration = New frmOrderFileGeneration()
                objfrmOrderFileGeneration.MaximizeBox = False
                objfrmOrderFileGeneration.Icon = AppIcon
                AddHandler objfrmOrderFileGeneration.FormClosing, AddressOf OrderFileGeneration_FormClosing
                objfrmOrderFileGeneration.MdiParent = ParentForm
                objfrmOrderFileGeneration.Show()
            Else
                objfrmOrderFileGeneration.BringToFront()
            End If
        End If
    End Sub

    Private Sub OrderFileGeneration_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmOrderFileGeneration = Nothing

    End Sub

    ''' <summary>
    ''' The Brokerage Updation field holds a frmBrokerageCalc.
    ''' </summary>
    Public Sub mnuBrokerageUpdation_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmBrokerageUpdation Is Nothing Then
                objfrmBrokerageUpdation = New frmBrokerageCalc()
                objfrmBrokerageUpdation.MaximizeBox = False
                objfrmBrokerageUpdation.Icon = AppIcon
                AddHandler objfrmBrokerageUpdation.FormClosing, AddressOf objfrmBrokerageUpdation_FormClosing
                objfrmBrokerageUpdation.MdiParent = ParentForm
                objfrmBrokerageUpdation.Show()
            Else
                objfrmBrokerageUpdation.BringToFront()
            End If
        End If
    End Sub


    Private Sub objfrmBrokerageUpdation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmBrokerageUpdation = Nothing
    End Sub

    ''' <summary>
    ''' The title is set to Index Scrip Upload before showing.
    ''' </summary>
    Public Sub mnuIndexScripUpdation_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmIndexScripFileUpload Is Nothing Then
                objfrmIndexScripFileUpload = New frmIndexScripFileUpload()

                objfrmIndexScripFileUpload.Text = "Index Scrip Upload"
                objfrmIndexScripFileUpload.MaximizeBox = False
                objfrmIndexScripFileUpload.Icon = AppIcon
                AddHandler objfrmIndexScripFileUpload.FormClosing, AddressOf objfrmIndexScripFileUpload_FormClosing
                objfrmIndexScripFileUpload.MdiParent = ParentForm
                objfrmIndexScripFileUpload.Show()
            Else
                objfrmIndexScripFileUpload.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmIndexScripFileUpload_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmIndexScripFileUpload = Nothing
    End Sub

    ''' <summary>
    ''' The title is set to Other DP Updation after the icon and before the closing handler is
    ''' attached.
    ''' </summary>
    Public Sub mnuDPQty_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmDPQty Is Nothing Then
                objfrmDPQty = New frmAddorUpdateDPQty()
                objfrmDPQty.MaximizeBox = False
                objfrmDPQty.Icon = AppIcon

                objfrmDPQty.Text = "Other DP Updation"
                AddHandler objfrmDPQty.FormClosing, AddressOf objfrmDPQty_FormClosing
                objfrmDPQty.MdiParent = ParentForm
                objfrmDPQty.Show()
            Else
                objfrmDPQty.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmDPQty_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmDPQty = Nothing

    End Sub

    ''' <summary>
    ''' Register is called on the new form before it is shown. It is the only screen here given such
    ''' a call at creation.
    ''' </summary>
    Public Sub mnuSqureoffMessages_Click(ByVal sender As Object, ByVal e As EventArgs)

        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then

            If objfrmSqureoffMessages Is Nothing Then
                objfrmSqureoffMessages = New frmSqureoffMessages()
                objfrmSqureoffMessages.MaximizeBox = False
                objfrmSqureoffMessages.Register()
                objfrmSqureoffMessages.Icon = AppIcon
                AddHandler objfrmSqureoffMessages.FormClosing, AddressOf objfrmSqureoffMessages_FormClosing
                objfrmSqureoffMessages.MdiParent = ParentForm
                objfrmSqureoffMessages.Show()
            Else
                objfrmSqureoffMessages.BringToFront()
            End If

        End If
    End Sub

    Private Sub objfrmSqureoffMessages_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmSqureoffMessages = Nothing
    End Sub


    ''' <summary>
    ''' OMS Rejected Orders, with the standard pattern.
    ''' </summary>
    Public Sub mnuMenuOMSRejectedOrders_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmRejectedOrders Is Nothing Then
                objfrmRejectedOrders = New frmRejectedOrders
                objfrmRejectedOrders.MaximizeBox = False
                objfrmRejectedOrders.Icon = AppIcon
                AddHandler objfrmRejectedOrders.FormClosing, AddressOf objfrmRejectedOrders_FormClosing
                objfrmRejectedOrders.MdiParent = ParentForm
                objfrmRejectedOrders.Show()
            Else
                objfrmRejectedOrders.BringToFront()
            End If

        End If
    End Sub
    Private Sub objfrmRejectedOrders_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmRejectedOrders = Nothing
    End Sub
    ''' <summary>
    ''' Client Mapping's closing handler appears further down, after the Order Details handler.
    ''' </summary>
    Public Sub mnuClientMapping_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmClientMapping Is Nothing Then
                objfrmClientMapping = New frmClientMapping()
                objfrmClientMapping.MaximizeBox = False

                objfrmClientMapping.Icon = AppIcon
                AddHandler objfrmClientMapping.FormClosing, AddressOf objfrmClientMapping_FormClosing
                objfrmClientMapping.MdiParent = ParentForm
                objfrmClientMapping.Show()
            Else
                objfrmClientMapping.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens frmOrderDetails. Its menu item carries Shift+F3.
    ''' </summary>
    Public Sub mnuMenuOrderDetails_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmOrderDetails Is Nothing Then
                objfrmOrderDetails = New frmOrderDetails
                objfrmOrderDetails.MaximizeBox = False
                objfrmOrderDetails.Icon = AppIcon
                AddHandler objfrmOrderDetails.FormClosing, AddressOf objfrmOrderDetails_FormClosing
                objfrmOrderDetails.MdiParent = ParentForm
                objfrmOrderDetails.Show()
            Else
                objfrmOrderDetails.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmOrderDetails_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmOrderDetails = Nothing
    End Sub
    Private Sub objfrmClientMapping_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmClientMapping = Nothing
    End Sub

    ''' <summary>
    ''' Opens frmClientGroupMapping. Its menu item is built hidden and disabled.
    ''' </summary>
    Public Sub mnuClientGroupMapping_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmClientGroupMapping Is Nothing Then
                objfrmClientGroupMapping = New frmClientGroupMapping()
                objfrmClientGroupMapping.MaximizeBox = False
                objfrmClientGroupMapping.Icon = AppIcon
                AddHandler objfrmClientGroupMapping.FormClosing, AddressOf objfrmClientGroupMapping_FormClosing
                objfrmClientGroupMapping.MdiParent = ParentForm
                objfrmClientGroupMapping.Show()
            Else
                objfrmClientGroupMapping.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmClientGroupMapping_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmClientGroupMapping = Nothing
    End Sub

    ''' <summary>
    ''' The title is set to Group Creation before showing.
    ''' </summary>
    Public Sub mnuGroupCreation_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmGroupCreation Is Nothing Then
                objfrmGroupCreation = New frmGroupCreation()
                objfrmGroupCreation.Text = "Group Creation"
                objfrmGroupCreation.MaximizeBox = False
                objfrmGroupCreation.Icon = AppIcon
                AddHandler objfrmGroupCreation.FormClosing, AddressOf objfrmGroupCreation_FormClosing
                objfrmGroupCreation.MdiParent = ParentForm
                objfrmGroupCreation.Show()
            Else
                objfrmGroupCreation.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmGroupCreation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmGroupCreation = Nothing
    End Sub

    ''' <summary>
    ''' A new form is built when the field is Nothing or gCommModule.frmMessageLogRptStatus is
    ''' False. A False flag forces a fresh instance even while the field still holds one, so the
    ''' flag and the field must be kept in step.
    ''' </summary>
    Public Sub mnuMenuMessageLog_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If (objfrmMessageLogRpt Is Nothing) OrElse (Not gCommModule.frmMessageLogRptStatus) Then
                objfrmMessageLogRpt = New frmMessageLogRpt()

                objfrmMessageLogRpt.MaximizeBox = False
                objfrmMessageLogRpt.Top = 0
                objfrmMessageLogRpt.Left = 0
                ' The status flag is set before Show. Together with the field, it tells later
                ' clicks that the window is open.
                gCommModule.frmMessageLogRptStatus = True
                objfrmMessageLogRpt.Icon = AppIcon
                objfrmMessageLogRpt.MdiParent = ParentForm
                AddHandler objfrmMessageLogRpt.FormClosing, AddressOf objfrmMessageLogRpt_FormClosing
                objfrmMessageLogRpt.Show()
            Else
                objfrmMessageLogRpt.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears both the field and the status flag, so either test in the click handler leads to a
    ''' new form next time.
    ''' </summary>
    Private Sub objfrmMessageLogRpt_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmMessageLogRpt = Nothing
        gCommModule.frmMessageLogRptStatus = False
    End Sub

    ''' <summary>
    ''' Same field-plus-flag test as the message log, using gCommModule.frmAdminMessageReportStatus.
    ''' </summary>
    Public Sub mnuAdminMessageReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If (objfrmAdminMessageReport Is Nothing) OrElse (Not gCommModule.frmAdminMessageReportStatus) Then
                objfrmAdminMessageReport = New frmAdminMessageReport()
                objfrmAdminMessageReport.MaximizeBox = False
                objfrmAdminMessageReport.Top = 0
                objfrmAdminMessageReport.Left = 0

                gCommModule.frmAdminMessageReportStatus = True
                objfrmAdminMessageReport.Icon = AppIcon
                objfrmAdminMessageReport.MdiParent = ParentForm
                AddHandler objfrmAdminMessageReport.FormClosing, AddressOf objfrmAdminMessageReport_FormClosing
                objfrmAdminMessageReport.Show()
            Else
                objfrmAdminMessageReport.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmAdminMessageReport_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAdminMessageReport = Nothing
        gCommModule.frmAdminMessageReportStatus = False
    End Sub

    ''' <summary>
    ''' Authentication Log follows the field-plus-flag pattern, with
    ''' gCommModule.frmAuthenticationReportStatus.
    ''' </summary>
    Private Sub AuthenticationReportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If (objfrmAuthlog Is Nothing) OrElse (Not gCommModule.frmAuthenticationReportStatus) Then
                objfrmAuthlog = New frmAuthenticationReport()
                objfrmAuthlog.MdiParent = ParentForm
                AddHandler objfrmAuthlog.FormClosing, AddressOf objfrmAuthlog_FormClosing
                objfrmAuthlog.Top = 0
                objfrmAuthlog.Left = 0
                objfrmAuthlog.Icon = AppIcon
                gCommModule.frmAuthenticationReportStatus = True
                objfrmAuthlog.Show()
            Else
                objfrmAuthlog.BringToFront()
            End If

        End If
    End Sub

    Private Sub objfrmAuthlog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAuthlog = Nothing
        gCommModule.frmAuthenticationReportStatus = False
    End Sub

    ''' <summary>
    ''' Login History follows the field-plus-flag pattern, with gCommModule.frmLoginUsersStatus, and
    ''' sets the title Login History.
    ''' </summary>
    Private Sub mnuLoginHistory_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If (objfrmLoginUsers Is Nothing) OrElse (Not gCommModule.frmLoginUsersStatus) Then
                objfrmLoginUsers = New frmLoginUsers()
                objfrmLoginUsers.Text = "Login History"
                objfrmLoginUsers.MdiParent = ParentForm
                AddHandler objfrmLoginUsers.FormClosing, AddressOf objfrmLoginUsers_FormClosing
                objfrmLoginUsers.Top = 0
                objfrmLoginUsers.Left = 0
                gCommModule.frmLoginUsersStatus = True
                objfrmLoginUsers.Icon = AppIcon
                objfrmLoginUsers.Show()
            Else
                objfrmLoginUsers.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmLoginUsers_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmLoginUsers = Nothing
        gCommModule.frmLoginUsersStatus = False
    End Sub

    ''' <summary>
    ''' Rebuilds OrdPermissionsExgs from gCommModule.m_strOrdPermission, a list of entries separated
    ''' by | in which each entry holds a venue code and a value separated by a semicolon. For
    ''' example, 5;A|9;B| yields two entries: GetVenueName(5) maps to A and GetVenueName(9) maps to
    ''' B. The trailing empty piece is skipped.
    ''' </summary>
    Sub SetOrderpermissions()

        'gsVenueSegment
        OrdPermissionsExgs.Clear()

        Try


            ' With no permission string, the dictionary stays empty after the Clear above.
            If Not gCommModule.m_strOrdPermission Is Nothing Then
                Dim strArray() As String = gCommModule.m_strOrdPermission.Split("|")

                For i As Integer = 0 To strArray.Length - 1

                    ' Empty pieces, such as the one after a trailing |, are skipped.
                    If (Not strArray(i) Is Nothing) AndAlso (Not strArray(i).Equals("")) Then
                        Dim str() As String = strArray(i).Split(";")

                        Dim TempVenueCode As Integer
                        ' A code that is not a number leaves TempVenueCode at 0, so
                        ' GetVenueName(0) is looked up instead.
                        Integer.TryParse(str(0).ToString, TempVenueCode)
                        Dim VenueName As String = GetVenueName(TempVenueCode)
                        If Not VenueName Is Nothing Then
                            ' An unknown venue, for which GetVenueName returns Nothing, is left
                            ' out. An entry without a semicolon makes str(1) throw, and a repeated
                            ' venue name makes Add throw. Either exception ends the whole loop in
                            ' the empty Catch, keeping only the entries added before it.
                            OrdPermissionsExgs.Add(VenueName, str(1))
                        End If
                    End If

                Next

            End If


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Applies visibility in three passes: role 20 and above hides most administrative entries,
    ''' role 40 and above also hides Client Mapping, and the COUNTRY setting then shows or hides
    ''' country-specific entries. HideDisabledmenus runs last, so the disable list can still hide
    ''' anything the earlier passes left visible.
    ''' </summary>
    Public Sub HideMenues()
        ' Role 20 and above loses the whole View menu, Company, Exchange, the security masters and
        ' most transaction and report entries, together with the separators between them.
        If (gCommModule.giRoleID >= 20) Then
            ObjToolStripMenuView.Visible = False
            ObjToolStripMenuView.Enabled = False

            ObjToolStripMenuCompany.Visible = False
            ObjToolStripMenuCompany.Enabled = False

            ObjToolStripMenuVenue.Visible = False
            ObjToolStripMenuVenue.Enabled = False

            ObjToolStripAdminMessageReport.Visible = False
            ObjToolStripAdminMessageReport.Enabled = False


            ' Separators are hidden with the items they divide, so no empty group lines remain in
            ' the drop-downs.
            Separator.Visible = False
            Separator1.Visible = False
            ObjToolStripMenuSecuritySector.Visible = False
            ObjToolStripMenuSecuritySector.Enabled = False
            ObjToolStripMenuSecuritySeries.Visible = False
            ObjToolStripMenuSecuritySeries.Enabled = False
            ObjToolStripMenuEcExposure.Visible = False
            ObjToolStripMenuEcExposure.Enabled = False
            ObjToolStripMenuMasterIndex.Visible = False
            ObjToolStripMenuMasterIndex.Enabled = False
            ObjToolStripMenuSecurity.Visible = False
            ObjToolStripMenuSecurity.Enabled = False

            ObjToolStripMenuCreditRequestApproval.Visible = False
            ObjToolStripMenuCreditRequestApproval.Enabled = False
            ObjToolStripMenufrmUserOrGroupSecLimit.Visible = False
            ObjToolStripMenufrmUserOrGroupSecLimit.Enabled = False
            Separator4.Visible = False

            ObjToolStripMenuBPAllocation.Visible = False
            ObjToolStripMenuBPAllocation.Enabled = False
            Separator5.Visible = False

            ObjToolStripMenuSquareOff.Visible = False
            ObjToolStripMenuSquareOff.Enabled = False

            ObjToolStripMenuAutoSquareOff.Visible = False
            ObjToolStripMenuAutoSquareOff.Enabled = False
            ObjToolStripMenuRejectedPoolSellOrder.Visible = False
            ObjToolStripMenuRejectedPoolSellOrder.Enabled = False
            Separator6.Visible = False

            ObjToolStripMenuBrokerageUpdation.Visible = False
            ObjToolStripMenuBrokerageUpdation.Enabled = False
            Separator9.Visible = False
            ObjToolStripMenuIndexScripFileUpload.Visible = False
            ObjToolStripMenuIndexScripFileUpload.Enabled = False
            ObjToolStripMenuAllmessage.Visible = False
            ObjToolStripMenuAllmessage.Enabled = False
            ObjToolStripMessageLogRpt.Visible = False
            ObjToolStripMessageLogRpt.Enabled = False

            ObjToolStripDeniedTrades.Visible = False
            ObjToolStripDeniedTrades.Enabled = False
            Separator8.Visible = False
            ObjToolStripRejectedOrders.Visible = False
            ObjToolStripRejectedOrders.Enabled = False
            Separator10.Visible = False
            ObjToolStripMenufrmAuthenticationReport.Visible = False
            ObjToolStripMenufrmAuthenticationReport.Enabled = False
            ObjToolStripMenufrmLoginUsers.Visible = False
            ObjToolStripMenufrmLoginUsers.Enabled = False
            ObjToolStripMenuGroupCreation.Visible = False
            ObjToolStripMenuGroupCreation.Enabled = False
            ObjToolStripMenuClientGroupMapping.Visible = False
            ObjToolStripMenuClientGroupMapping.Enabled = False
            ObjToolStripMenuAdminMessaging.Visible = False
            ObjToolStripMenuAdminMessaging.Enabled = False
            Separator2.Visible = False
            Separator3.Visible = False
            ObjToolStripMenuDisableUserPrivilages.Visible = False
            ObjToolStripMenuDisableUserPrivilages.Enabled = False


            ObjToolStripMenufrmAllowTrading.Enabled = False
            ObjToolStripMenufrmAllowTrading.Visible = False
            ObjToolStripMenuobjfrmCorporateAction.Enabled = False
            ObjToolStripMenuobjfrmCorporateAction.Visible = False
            ObjToolStripMenuobjfrmPledge.Visible = False
            ObjToolStripMenuobjfrmPledge.Enabled = False
            ObjToolStripMenufrmMDSStatusUpdate.Visible = False
        End If
        ' A separate test, so role 40 and above gets both this and everything hidden in the
        ' role-20 block.
        If (gCommModule.giRoleID >= 40) Then
            ObjToolStripMenuClientMapping.Visible = False
            ObjToolStripMenuClientMapping.Enabled = False
        End If
        ' Checked after the role blocks, so for COUNTRY SA Corporate Action becomes visible and
        ' enabled again even for role 20 and above.
        If gCommModule.Initialsettings.ContainsKey("COUNTRY") Then
            ' Concatenating with an empty string turns the setting into a string, so a Nothing
            ' value compares unequal instead of failing.
            If (gCommModule.Initialsettings("COUNTRY") & "" = "SA") Then
                ObjToolStripMenuobjfrmCorporateAction.Visible = True
                ObjToolStripMenuobjfrmCorporateAction.Enabled = True
                ObjToolStripMenuStreamingType.Visible = True
                ObjToolStripMenuStreamingType.Enabled = True
            Else
                ObjToolStripMenuobjfrmCorporateAction.Visible = False
                ObjToolStripMenuobjfrmCorporateAction.Enabled = False
                ObjToolStripMenuStreamingType.Visible = False
                ObjToolStripMenuStreamingType.Enabled = False
            End If
        Else
            ' Without a COUNTRY entry, both Corporate Action and Streaming Type end up hidden and
            ' disabled.
            ObjToolStripMenuobjfrmCorporateAction.Visible = False
            ObjToolStripMenuobjfrmCorporateAction.Enabled = False
            ObjToolStripMenuStreamingType.Visible = False
            ObjToolStripMenuStreamingType.Enabled = False
        End If


        ' For COUNTRY OM, the entries built hidden in the constructor are shown, except HNI
        ' Approval, which stays hidden. Only Visible changes here, because these items were never
        ' disabled.
        If gCommModule.Initialsettings.ContainsKey("COUNTRY") Then
            If (gCommModule.Initialsettings("COUNTRY") & "" = "OM") Then
                ObjToolStripMenufrmuserupload.Visible = True
                ObjToolStripMenufrmmsmidmodification.Visible = True
                objToolStripMenufrmGeneralReport.Visible = True
                objToolStripMenufrmHNIApproval.Visible = False
                objToolStripMenufrmRptClientType.Visible = True
                objToolStripMenufrmpartiallyexecutedordersmssending.Visible = True
            End If

        End If
        ' Called last, so an item shown above by role or country is hidden again if its Tag is on
        ' the disable list.
        HideDisabledmenus()
    End Sub





    '' 1.0.6

    ''' <summary>
    ''' Update buyingpower in liveupdation Form
    ''' </summary>
    ''' <param name="TotalBP"></param>
    ''' <param name="prodType"></param>
    ''' <param name="userName"></param>
    ''' <remarks></remarks>
    Public Sub SetBPUpdation(ByVal TotalBP As Double, ByVal prodType As String, ByVal userName As String)
        ' Opens Live Updation if needed, then passes the values on. This path skips the Start Page
        ' check that the menu handlers make, and it parents the form to gCommModule.mdiParent.
        If (objfrmLiveUpdation Is Nothing) Then
            objfrmLiveUpdation = New frmLiveUpdation()
            objfrmLiveUpdation.MdiParent = gCommModule.mdiParent
            objfrmLiveUpdation.Icon = AppIcon
            objfrmLiveUpdation.MaximizeBox = False
            AddHandler objfrmLiveUpdation.FormClosing, AddressOf objfrmLiveUpdation_FormClosing
            objfrmLiveUpdation.Show()

            ' UpdateBP takes user name, product type and total in that order, which differs from
            ' this method's parameter order.
            objfrmLiveUpdation.UpdateBP(userName, prodType, TotalBP)
        Else
            objfrmLiveUpdation.BringToFront()
            ' Restores the window to its normal size, so a minimized Live Updation window becomes
            ' visible before it is updated.
            objfrmLiveUpdation.WindowState = FormWindowState.Normal
            objfrmLiveUpdation.UpdateBP(userName, prodType, TotalBP)
        End If
    End Sub

    '' AutosquareOff Enable Menu 
    Public Sub mnuAutoSquareOffEnable_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens frmAutoSquareOffEnable from the Master entry shown as Auto Square Off/Margin
        ' violation Enable.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmAutoSquareOffEnable Is Nothing Then
                objfrmAutoSquareOffEnable = New frmAutoSquareOffEnable()
                objfrmAutoSquareOffEnable.MaximizeBox = False
                objfrmAutoSquareOffEnable.Icon = AppIcon
                AddHandler objfrmAutoSquareOffEnable.FormClosing, AddressOf objfrmAutoSquareOffEnable_FormClosing
                objfrmAutoSquareOffEnable.MdiParent = ParentForm
                objfrmAutoSquareOffEnable.Show()
            Else
                objfrmAutoSquareOffEnable.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmAutoSquareOffEnable_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAutoSquareOffEnable = Nothing

    End Sub
    ''' <summary>
    ''' Shared by the Trade File Download menu item and its toolbar shortcut.
    ''' </summary>
    Public Sub mnuMenuTradeFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmTradeFile Is Nothing Then
                objfrmTradeFile = New frmTradeFile()
                objfrmTradeFile.MaximizeBox = False
                objfrmTradeFile.Icon = AppIcon
                AddHandler objfrmTradeFile.FormClosing, AddressOf objfrmTradeFile_FormClosing
                objfrmTradeFile.MdiParent = ParentForm
                objfrmTradeFile.Show()
            Else
                objfrmTradeFile.BringToFront()
            End If

        End If
    End Sub

    Private Sub objfrmTradeFile_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmTradeFile = Nothing
    End Sub

    ''' <summary>
    ''' User Details, from the Report drop-down.
    ''' </summary>
    Public Sub mnuUserDetails_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmUserDetails Is Nothing Then
                objfrmUserDetails = New frmUserDetails
                objfrmUserDetails.MaximizeBox = False
                objfrmUserDetails.Icon = AppIcon
                AddHandler objfrmUserDetails.FormClosing, AddressOf objfrmUserDetails_FormClosing
                objfrmUserDetails.MdiParent = ParentForm
                objfrmUserDetails.Show()
            Else
                objfrmUserDetails.BringToFront()
            End If
        End If

    End Sub

    Private Sub objfrmUserDetails_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmUserDetails = Nothing
    End Sub

    '' Disable UserPrivilages
    Public Sub mnuDisableUserPrivilages_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens frmDisableUserPrivilages from the User Rights entry.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmDisableUserPrivilages Is Nothing Then
                objfrmDisableUserPrivilages = New frmDisableUserPrivilages
                objfrmDisableUserPrivilages.MaximizeBox = False
                objfrmDisableUserPrivilages.Icon = AppIcon
                AddHandler objfrmDisableUserPrivilages.FormClosing, AddressOf objfrmDisableUserPrivilages_FormClosing
                objfrmDisableUserPrivilages.MdiParent = ParentForm
                objfrmDisableUserPrivilages.Show()
            Else
                objfrmDisableUserPrivilages.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmDisableUserPrivilages_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmDisableUserPrivilages = Nothing
    End Sub

    ''' <summary>
    ''' Hides every item whose Tag is in gCommModule.DiableMenu. A listed top-level Tag hides that
    ''' menu and all its direct children, a listed child Tag hides that child, and listed shortcut
    ''' Tags hide the shortcuts. For example, with Live Updation on the list, both the Transactions
    ''' entry and its toolbar shortcut go. With Transactions on the list, the whole drop-down goes,
    ''' along with the Live Updation and Trade File Download shortcuts.
    ''' </summary>
    Public Sub HideDisabledmenus()
        If Not gCommModule.DiableMenu Is Nothing Then

            ' An empty or missing list skips the Tag passes. The positional shortcut handling
            ' below still runs when the list exists.
            If gCommModule.DiableMenu.Count > 0 Then
                For Each item In M_MenuItem
                    Try

                        ' Exact type match, so separators are skipped and remain visible even when
                        ' their neighbours are hidden.
                        If (item.GetType.Equals(GetType(ToolStripMenuItem))) Then
                            Dim ToolItem As ToolStripMenuItem = item
                            ' Tag is an Object, so the match depends on the list holding the same
                            ' Tag text set in the constructor.
                            If gCommModule.DiableMenu.Contains(ToolItem.Tag) Then
                                ToolItem.Enabled = False
                                ToolItem.Visible = False

                                ' When the parent is listed, each of its menu-item children is
                                ' hidden as well, not only the parent.
                                For Each ChiledMenuItem In ToolItem.DropDownItems
                                    Try
                                        If (ChiledMenuItem.GetType.Equals(GetType(ToolStripMenuItem))) Then
                                            Dim C_ToolItem As ToolStripMenuItem = ChiledMenuItem
                                            C_ToolItem.Enabled = False
                                            C_ToolItem.Visible = False
                                        End If
                                    Catch ex As Exception
                                        pLogger.WriteLine(Logging.LogType.Error, ex.Message)
                                    End Try
                                Next
                            End If

                            ' Runs whether or not the parent matched, so a single listed child is
                            ' hidden inside an otherwise visible menu.
                            For Each ChiledMenuItem In ToolItem.DropDownItems
                                Try
                                    If (ChiledMenuItem.GetType.Equals(GetType(ToolStripMenuItem))) Then
                                        Dim C_ToolItem As ToolStripMenuItem = ChiledMenuItem

                                        If gCommModule.DiableMenu.Contains(C_ToolItem.Tag) Then
                                            C_ToolItem.Enabled = False
                                            C_ToolItem.Visible = False
                                        End If
                                    End If

                                Catch ex As Exception
                                    pLogger.WriteLine(Logging.LogType.Error, ex.Message)
                                End Try
                            Next


                        End If
                    Catch ex As Exception
                        pLogger.WriteLine(Logging.LogType.Error, ex.Message)
                    End Try
                Next


                '' Disabling the shortcut Menus
                For Each item In M_ShotcutMenuItem

                    ' Shortcuts are matched by their own Tags, which equal the Tags of the menu
                    ' items they stand for.
                    If (item.GetType.Equals(GetType(ToolStripMenuItem))) Then
                        Dim ToolItem As ToolStripMenuItem = item
                        If gCommModule.DiableMenu.Contains(ToolItem.Tag) Then
                            ToolItem.Enabled = False
                            ToolItem.Visible = False
                        End If
                    End If

                Next

            End If

        End If

        '' Handling the Enabling of ShortCut MenuItems

        If gCommModule.DiableMenu Is Nothing Then Exit Sub
        '' Handling for Master
        If gCommModule.DiableMenu.Contains("Master") Then
            ' With Master disabled, shortcut 0, User Settings, is hidden too, because its menu
            ' entry lives under Master. The count check guards against a shorter list.
            If M_ShotcutMenuItem.Count > 0 Then
                M_ShotcutMenuItem(0).Visible = False
                M_ShotcutMenuItem(0).Enabled = False
            End If
        End If

        ''Handling for Transactions 
        If gCommModule.DiableMenu.Contains("Transactions") Then
            ' With Transactions disabled, shortcuts 1 and 2, Live Updation and Trade File
            ' Download, are hidden because both entries live under Transactions.
            If M_ShotcutMenuItem.Count > 1 Then
                M_ShotcutMenuItem(1).Visible = False
                M_ShotcutMenuItem(1).Enabled = False

                If M_ShotcutMenuItem.Count > 2 Then
                    M_ShotcutMenuItem(2).Visible = False
                    M_ShotcutMenuItem(2).Enabled = False
                End If
            End If

        End If


    End Sub

    '' Default Margin 
    Public Sub mnuDefaultmarginFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens frmDefaultSecurityMargin. It is kept in a per-instance field, so the one-window
        ' rule holds only within this EventHandler.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmDefaultSecurityMargin Is Nothing Then
                objfrmDefaultSecurityMargin = New frmDefaultSecurityMargin
                objfrmDefaultSecurityMargin.MaximizeBox = False
                objfrmDefaultSecurityMargin.Icon = AppIcon
                AddHandler objfrmDefaultSecurityMargin.FormClosing, AddressOf objfrmDefaultSecurityMargin_FormClosing
                objfrmDefaultSecurityMargin.MdiParent = ParentForm
                objfrmDefaultSecurityMargin.Show()
            Else
                objfrmDefaultSecurityMargin.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmDefaultSecurityMargin_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmDefaultSecurityMargin = Nothing
    End Sub

    ''Coding for Allow Trading Menu 
    Public Sub mnuAllowTrading_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens frmAllowTrading. Its menu item is built hidden and disabled, and HideMenues keeps
        ' it that way for role 20 and above.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmAllowTrading Is Nothing Then
                objfrmAllowTrading = New frmAllowTrading
                objfrmAllowTrading.MaximizeBox = False
                objfrmAllowTrading.Icon = AppIcon
                AddHandler objfrmAllowTrading.FormClosing, AddressOf objfrmAllowTrading_FormClosing
                objfrmAllowTrading.MdiParent = ParentForm
                objfrmAllowTrading.Show()
            Else
                objfrmAllowTrading.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmAllowTrading_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmAllowTrading = Nothing
    End Sub

    ''Coding for Corporate Action
    Public Sub mnufrmCorporateAction_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Corporate Action is reachable only when HideMenues has shown its entry, which happens
        ' for COUNTRY SA.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmCorporateAction Is Nothing Then
                objfrmCorporateAction = New frmCorporateAction
                objfrmCorporateAction.MaximizeBox = False
                objfrmCorporateAction.Icon = AppIcon
                AddHandler objfrmCorporateAction.FormClosing, AddressOf objfrmCorporateAction_FormClosing
                objfrmCorporateAction.MdiParent = ParentForm
                objfrmCorporateAction.Show()
            Else
                objfrmCorporateAction.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmCorporateAction_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmCorporateAction = Nothing
    End Sub
    ''' <summary>
    ''' Pledge Quantity Details
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub mnufrmPledge_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Pledge Quantity Details, with the standard single-window handling.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmPledge Is Nothing Then
                objfrmPledge = New frmPledge
                objfrmPledge.MaximizeBox = False
                objfrmPledge.Icon = AppIcon
                AddHandler objfrmPledge.FormClosing, AddressOf objfrmPledge_FormClosing
                objfrmPledge.MdiParent = ParentForm
                objfrmPledge.Show()
            Else
                objfrmPledge.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmPledge_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmPledge = Nothing
    End Sub
    ''' <summary>
    ''' Menu Streaming Type
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub mnufrmStreamingType_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Streaming Type, whose entry is visible only for COUNTRY SA.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmStreamingType Is Nothing Then
                objfrmStreamingType = New frmStreamingType
                objfrmStreamingType.MaximizeBox = False
                objfrmStreamingType.Icon = AppIcon
                AddHandler objfrmStreamingType.FormClosing, AddressOf objfrmStreamingType_FormClosing
                objfrmStreamingType.MdiParent = ParentForm
                objfrmStreamingType.Show()
            Else
                objfrmStreamingType.BringToFront()
            End If
        End If
    End Sub
    Private Sub objfrmStreamingType_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmStreamingType = Nothing
    End Sub


    '06-Dec-2016
    Public Sub mnufrmMDSStatusUpdate_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The form is kept in the private per-instance field objfrmMDSStatusUpdate and cleared by
        ' its closing handler at the end of the class.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmMDSStatusUpdate Is Nothing Then
                objfrmMDSStatusUpdate = New frmMDSStatusUpdate
                objfrmMDSStatusUpdate.MaximizeBox = False
                objfrmMDSStatusUpdate.Icon = AppIcon
                AddHandler objfrmMDSStatusUpdate.FormClosing, AddressOf objfrmMDSStatusUpdate_FormClosing
                objfrmMDSStatusUpdate.MdiParent = ParentForm
                objfrmMDSStatusUpdate.Show()
            Else
                objfrmMDSStatusUpdate.BringToFront()
            End If
        End If
    End Sub

    ''RMS live updation
    Public Sub menufrmRMSLiveUpd_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub mnuMarginViolation_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub objfrmMarginViolation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

    End Sub

    ''RMS autosquareofflog

    Public Sub menufrmRMSAutoSquareOffLog_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    ''' <summary>
    ''' Clears the Shared field, so the next Flip Configuration Settings click builds a new window.
    ''' </summary>
    Private Sub ObjFlipConfigSettings_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ObjFlipConfigSettings = Nothing
    End Sub
    ''' <summary>
    ''' The form is given CenterScreen and a Tahoma 8.25 point font before it is parented and shown.
    ''' </summary>
    Public Sub ObjFlipConfigSettings_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If ObjFlipConfigSettings Is Nothing Then
                ObjFlipConfigSettings = New FlipConfigSettings()
                ObjFlipConfigSettings.MaximizeBox = False
                ObjFlipConfigSettings.Icon = AppIcon
                ObjFlipConfigSettings.StartPosition = FormStartPosition.CenterScreen
                ObjFlipConfigSettings.Font = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                AddHandler ObjFlipConfigSettings.FormClosing, AddressOf ObjFlipConfigSettings_FormClosing
                ObjFlipConfigSettings.MdiParent = ParentForm
                ObjFlipConfigSettings.Show()
            Else
                ObjFlipConfigSettings.BringToFront()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Clears the Shared field that frmRMSTimings_Click tests.
    ''' </summary>
    Private Sub ObjFlipAppSettings_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ObjFlipAppSettings = Nothing
    End Sub

    ''RMS timings Setting menu

    Public Sub frmRMSTimings_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens FlipAppSettings, parented through gCommModule.mdiParent, which setMainForm sets to
        ' the same form as ParentForm.
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If ObjFlipAppSettings Is Nothing Then
                ObjFlipAppSettings = New FlipAppSettings()
                ObjFlipAppSettings.MaximizeBox = False
                ObjFlipAppSettings.Icon = AppIcon
                ObjFlipAppSettings.MdiParent = gCommModule.mdiParent
                ObjFlipAppSettings.Font = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ObjFlipAppSettings.StartPosition = FormStartPosition.CenterScreen
                AddHandler ObjFlipAppSettings.FormClosing, AddressOf ObjFlipAppSettings_FormClosing
                ObjFlipAppSettings.Show()
            Else
                ObjFlipAppSettings.BringToFront()
            End If
        End If
    End Sub

    Private Sub objfrmAutoSquareofflog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

    End Sub

    Public Sub menufrmRMSAutoSquareOffSet_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
        End If

    End Sub

    Private Sub objRMSLiveUpdation_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

    End Sub

    Private Sub objfrmRMSAutoSquareOff_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

    End Sub
    ''' <summary>
    ''' Reachable only from its menu entry, which HideMenues shows for COUNTRY OM.
    ''' </summary>
    Public Sub mnufrmmsmidmodification_Click(ByVal sender As Object, ByVal e As EventArgs)

        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmmsmidmodification Is Nothing Then
                objfrmmsmidmodification = New frmmsmidmodification
                objfrmmsmidmodification.MaximizeBox = False
                objfrmmsmidmodification.Icon = AppIcon
                AddHandler objfrmmsmidmodification.FormClosing, AddressOf objfrmmsmidmodification_FormClosing
                objfrmmsmidmodification.MdiParent = ParentForm
                objfrmmsmidmodification.Show()
            Else
                objfrmmsmidmodification.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' User Upload, whose Master entry is shown only for COUNTRY OM.
    ''' </summary>
    Public Sub mnufrmuserupload_Click(ByVal sender As Object, ByVal e As EventArgs)

        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmuserupload Is Nothing Then
                objfrmuserupload = New frmuserupload
                objfrmuserupload.MaximizeBox = False
                objfrmuserupload.Icon = AppIcon
                AddHandler objfrmuserupload.FormClosing, AddressOf objfrmuserupload_FormClosing
                objfrmuserupload.MdiParent = ParentForm
                objfrmuserupload.Show()
            Else
                objfrmuserupload.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens frmGeneralReport from the entry shown as PAM Orders Report.
    ''' </summary>
    Public Sub mnufrmGeneralReport_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmGeneralReport Is Nothing Then
                objfrmGeneralReport = New frmGeneralReport
                objfrmGeneralReport.MaximizeBox = False
                objfrmGeneralReport.Icon = AppIcon
                AddHandler objfrmGeneralReport.FormClosing, AddressOf objfrmGeneralReport_FormClosing
                objfrmGeneralReport.MdiParent = ParentForm
                objfrmGeneralReport.Show()
            Else
                objfrmGeneralReport.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' HNI Approval. Its menu item stays hidden and sits in no drop-down, so this handler is not
    ''' reachable from the menus built here.
    ''' </summary>
    Public Sub mnufrmHNIApproval_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmHNIApproval Is Nothing Then
                objfrmHNIApproval = New frmHNIApproval
                objfrmHNIApproval.MaximizeBox = False
                objfrmHNIApproval.Icon = AppIcon
                AddHandler objfrmHNIApproval.FormClosing, AddressOf objfrmHNIApproval_FormClosing
                objfrmHNIApproval.MdiParent = ParentForm
                objfrmHNIApproval.Show()
            Else
                objfrmHNIApproval.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Client Type Report, from the Report drop-down, shown for COUNTRY OM.
    ''' </summary>
    Public Sub mnufrmRptClientType_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmRptClientType Is Nothing Then
                objfrmRptClientType = New frmRptClientType()
                objfrmRptClientType.MaximizeBox = False
                objfrmRptClientType.Icon = AppIcon
                AddHandler objfrmRptClientType.FormClosing, AddressOf objfrmRptClientType_FormClosing
                objfrmRptClientType.MdiParent = ParentForm
                objfrmRptClientType.Show()
            Else
                objfrmRptClientType.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' PE Order SMS Sending, the last Transactions entry, shown for COUNTRY OM.
    ''' </summary>
    Public Sub frmpartiallyexecutedordersmssending_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not objHostConfiguration.Host.StartupPage().StartsWith("Start Page") Then
            If objfrmpartiallyexecutedordersmssending Is Nothing Then
                objfrmpartiallyexecutedordersmssending = New frmpartiallyexecutedordersmssending
                objfrmpartiallyexecutedordersmssending.MaximizeBox = False
                objfrmpartiallyexecutedordersmssending.Icon = AppIcon
                AddHandler objfrmpartiallyexecutedordersmssending.FormClosing, AddressOf objfrmpartiallyexecutedordersmssending_FormClosing
                objfrmpartiallyexecutedordersmssending.MdiParent = ParentForm
                objfrmpartiallyexecutedordersmssending.Show()
            Else
                objfrmpartiallyexecutedordersmssending.BringToFront()
            End If
        End If


    End Sub
    ''' <summary>
    ''' The closing handlers from here to the end of the class clear the fields for the screens that
    ''' are shown only for COUNTRY OM, and the Exchange Status Update screen.
    ''' </summary>
    Private Sub objfrmpartiallyexecutedordersmssending_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmpartiallyexecutedordersmssending = Nothing
    End Sub

    Private Sub objfrmRptClientType_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmRptClientType = Nothing
    End Sub

    Private Sub objfrmHNIApproval_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmHNIApproval = Nothing
    End Sub

    Private Sub objfrmGeneralReport_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmGeneralReport = Nothing
    End Sub

    Private Sub objfrmmsmidmodification_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmmsmidmodification = Nothing
    End Sub
    Private Sub objfrmuserupload_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        objfrmuserupload = Nothing
    End Sub
    '06-Dec-2016
    Private Sub objfrmMDSStatusUpdate_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Clears the per-instance field, so the next Exchange Status Update click builds a new
        ' form.
        objfrmMDSStatusUpdate = Nothing
    End Sub

End Class
