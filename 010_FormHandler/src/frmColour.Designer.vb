<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColour
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdFormBack = New System.Windows.Forms.Button
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ForeColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AppearanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FlatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.cdlColor = New System.Windows.Forms.ColorDialog
        Me.cmdReset = New System.Windows.Forms.Button
        Me.Grid1 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.mnuAlternateColour = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPopup.SuspendLayout()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFormBack
        '
        Me.cmdFormBack.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormBack.ContextMenuStrip = Me.mnuPopup
        Me.cmdFormBack.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdFormBack.Location = New System.Drawing.Point(12, 8)
        Me.cmdFormBack.Name = "cmdFormBack"
        Me.cmdFormBack.Size = New System.Drawing.Size(75, 28)
        Me.cmdFormBack.TabIndex = 0
        Me.cmdFormBack.Text = "Colour"
        Me.cmdFormBack.UseVisualStyleBackColor = False
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ForeColorToolStripMenuItem, Me.BackColourToolStripMenuItem, Me.AppearanceToolStripMenuItem, Me.mnuAlternateColour})
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.Size = New System.Drawing.Size(154, 114)
        '
        'ForeColorToolStripMenuItem
        '
        Me.ForeColorToolStripMenuItem.Name = "ForeColorToolStripMenuItem"
        Me.ForeColorToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.ForeColorToolStripMenuItem.Text = "&Fore Color"
        '
        'BackColourToolStripMenuItem
        '
        Me.BackColourToolStripMenuItem.Name = "BackColourToolStripMenuItem"
        Me.BackColourToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.BackColourToolStripMenuItem.Text = "&Back Colour"
        '
        'AppearanceToolStripMenuItem
        '
        Me.AppearanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlatToolStripMenuItem, Me.DToolStripMenuItem})
        Me.AppearanceToolStripMenuItem.Name = "AppearanceToolStripMenuItem"
        Me.AppearanceToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.AppearanceToolStripMenuItem.Text = "&Appearance"
        '
        'FlatToolStripMenuItem
        '
        Me.FlatToolStripMenuItem.Name = "FlatToolStripMenuItem"
        Me.FlatToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.FlatToolStripMenuItem.Text = "&Flat"
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.DToolStripMenuItem.Text = "3&D"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ContextMenuStrip = Me.mnuPopup
        Me.Label1.Location = New System.Drawing.Point(258, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Demo"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TextBox1.ContextMenuStrip = Me.mnuPopup
        Me.TextBox1.Location = New System.Drawing.Point(299, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(128, 20)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Text = "Demo"
        '
        'cdlColor
        '
        Me.cdlColor.SolidColorOnly = True
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdReset.Location = New System.Drawing.Point(13, 242)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(121, 28)
        Me.cmdReset.TabIndex = 9
        Me.cmdReset.Text = "Reset To Default"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'Grid1
        '
        Me.Grid1.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeColumns
        Me.Grid1.Cols = 2
        Me.Grid1.ColumnInfo = "2,1,0,0,0,85,Columns:"
        Me.Grid1.ContextMenuStrip = Me.mnuPopup
        Me.Grid1.ExtendLastCol = True
        Me.Grid1.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.Grid1.Location = New System.Drawing.Point(12, 46)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.NodeClosedPicture = Nothing
        Me.Grid1.NodeOpenPicture = Nothing
        Me.Grid1.OutlineCol = -1
        Me.Grid1.Rows = 3
        Me.Grid1.Size = New System.Drawing.Size(415, 157)
        Me.Grid1.TabIndex = 10
        Me.Grid1.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmdApply
        '
        Me.cmdApply.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdApply.Location = New System.Drawing.Point(209, 242)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(68, 28)
        Me.cmdApply.TabIndex = 15
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdCancel.Location = New System.Drawing.Point(283, 242)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(68, 28)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.cmdClose.Location = New System.Drawing.Point(360, 242)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(68, 28)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 216)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(270, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Right Click On Each Control For Customization"
        '
        'mnuAlternateColour
        '
        Me.mnuAlternateColour.Name = "mnuAlternateColour"
        Me.mnuAlternateColour.Size = New System.Drawing.Size(153, 22)
        Me.mnuAlternateColour.Text = "A&lternate Colour"
        '
        'frmColour
        '
        Me.AccessibleName = "mnuUserSettings"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(435, 273)
        Me.ContextMenuStrip = Me.mnuPopup
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdFormBack)
        Me.Name = "frmColour"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customize Form"
        Me.mnuPopup.ResumeLayout(False)
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdFormBack As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cdlColor As System.Windows.Forms.ColorDialog
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ForeColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppearanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlternateColour As System.Windows.Forms.ToolStripMenuItem
End Class
