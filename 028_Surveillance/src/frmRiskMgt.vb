''' <summary>
''' Risk management (MTM by client) screen. The first commit holds only its designer code; this
''' file declares the controls that designer creates, and creates them through InitializeComponent.
''' Public, as EventHandler exposes it through a Public Shared field.
''' </summary>
Partial Public Class frmRiskMgt

    ''' <summary>
    ''' The control fields below all start as Nothing, and InitializeComponent runs here so that
    ''' they are set before any other code on this form can reach them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Owned components are released only on an explicit Dispose, when disposing is True; on the
    ''' finalizer path they are left alone. The base call always runs last, so the form itself is
    ''' released even when components is Nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Dispose releases only what this container holds, and skips the container while the field is
    ''' Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each WithEvents field ties its Handles clauses to whatever control the field holds at that
    ''' moment. Assigning a different control moves those handlers to it, and setting the field to
    ''' Nothing detaches them. Friend lets other code in the same assembly reach these controls.
    ''' </summary>
    Friend WithEvents CmbSegment As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This form has two Timer fields. Each fires its own Tick handlers through WithEvents, so a
    ''' change to one does not affect the other.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cgdClientMTMReport As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cgdRiskMgt As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmbClientType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSearchType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVenue As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVenueCode As System.Windows.Forms.ComboBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cnmnuExport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents colorFontSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents errWarning As System.Windows.Forms.ErrorProvider
    Friend WithEvents gbxConnection As System.Windows.Forms.GroupBox
    Friend WithEvents grpRpt As System.Windows.Forms.GroupBox
    Friend WithEvents lblBuyLimitWarning As System.Windows.Forms.Label
    Friend WithEvents lblBuyVal As System.Windows.Forms.Label
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents lblGreater As System.Windows.Forms.Label
    Friend WithEvents lblSellLimitWarning As System.Windows.Forms.Label
    Friend WithEvents lblSellVal As System.Windows.Forms.Label
    Friend WithEvents lblTotBookedPandL As System.Windows.Forms.Label
    Friend WithEvents lblTotMTMVal As System.Windows.Forms.Label
    Friend WithEvents lblTotNetPandL As System.Windows.Forms.Label
    Friend WithEvents lblTotalNetval As System.Windows.Forms.Label
    Friend WithEvents lblTotbookedpl As System.Windows.Forms.Label
    Friend WithEvents lblTotbtstMTM As System.Windows.Forms.Label
    Friend WithEvents lblTotcashMTM As System.Windows.Forms.Label
    Friend WithEvents lblTotfaoMTM As System.Windows.Forms.Label
    Friend WithEvents lblTotintraMTM As System.Windows.Forms.Label
    Friend WithEvents lblUsercode As System.Windows.Forms.Label
    Friend WithEvents lblason As System.Windows.Forms.Label
    Friend WithEvents mnuCopyToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFieldChooser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryInterval As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents radAll As System.Windows.Forms.RadioButton
    Friend WithEvents radLoss As System.Windows.Forms.RadioButton
    Friend WithEvents radProfit As System.Windows.Forms.RadioButton
    Friend WithEvents radValAll As System.Windows.Forms.RadioButton
    Friend WithEvents radValBuy As System.Windows.Forms.RadioButton
    Friend WithEvents radValSell As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDBConnection As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRMSConnection As System.Windows.Forms.RadioButton
    Friend WithEvents tmrWarnning As System.Windows.Forms.Timer
    Friend WithEvents txtLoc As System.Windows.Forms.TextBox
    Friend WithEvents txtMtm As System.Windows.Forms.TextBox
    Friend WithEvents txtScripcode As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These five fields are Labels, despite their prefix, so their values are display-only and
    ''' cannot be typed into.
    ''' </summary>
    Friend WithEvents txtTotbookedpl As System.Windows.Forms.Label
    Friend WithEvents txtTotbtstMTM As System.Windows.Forms.Label
    Friend WithEvents txtTotcashMTM As System.Windows.Forms.Label
    Friend WithEvents txtTotfaoMTM As System.Windows.Forms.Label
    Friend WithEvents txtTotintraMTM As System.Windows.Forms.Label
    Friend WithEvents txtUserCode As System.Windows.Forms.TextBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents txtVenue As System.Windows.Forms.TextBox
End Class
