<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoad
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
        Me.prgLoad = New System.Windows.Forms.ProgressBar
        Me.lblLoad = New System.Windows.Forms.Label
        Me.tmrLoad = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'prgLoad
        '
        Me.prgLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.prgLoad.ForeColor = System.Drawing.Color.White
        Me.prgLoad.Location = New System.Drawing.Point(12, 43)
        Me.prgLoad.MarqueeAnimationSpeed = 20
        Me.prgLoad.Name = "prgLoad"
        Me.prgLoad.Size = New System.Drawing.Size(485, 19)
        Me.prgLoad.Step = 1
        Me.prgLoad.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgLoad.TabIndex = 0
        '
        'lblLoad
        '
        Me.lblLoad.AutoSize = True
        Me.lblLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoad.ForeColor = System.Drawing.Color.Black
        Me.lblLoad.Location = New System.Drawing.Point(9, 12)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(109, 24)
        Me.lblLoad.TabIndex = 1
        Me.lblLoad.Text = "Loading ..."
        '
        'tmrLoad
        '
        Me.tmrLoad.Enabled = True
        Me.tmrLoad.Interval = 500
        '
        'frmLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(505, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblLoad)
        Me.Controls.Add(Me.prgLoad)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoad"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents prgLoad As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLoad As System.Windows.Forms.Label
    Friend WithEvents tmrLoad As System.Windows.Forms.Timer
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnlockModule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnlockModule))
        Me.grdUnlock = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        CType(Me.grdUnlock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdUnlock
        '
        Me.grdUnlock.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeColumns
        Me.grdUnlock.Cols = 6
        Me.grdUnlock.ColumnInfo = resources.GetString("grdUnlock.ColumnInfo")
        Me.grdUnlock.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdUnlock.ExtendLastCol = True
        Me.grdUnlock.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdUnlock.Location = New System.Drawing.Point(12, 35)
        Me.grdUnlock.Name = "grdUnlock"
        Me.grdUnlock.NodeClosedPicture = Nothing
        Me.grdUnlock.NodeOpenPicture = Nothing
        Me.grdUnlock.OutlineCol = -1
        Me.grdUnlock.Rows = 2
        Me.grdUnlock.Size = New System.Drawing.Size(477, 481)
        Me.grdUnlock.TabIndex = 0
        Me.grdUnlock.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmdRefresh
        '
        Me.cmdRefresh.AccessibleName = "Refresh"
        Me.cmdRefresh.Location = New System.Drawing.Point(12, 7)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(68, 23)
        Me.cmdRefresh.TabIndex = 1
        Me.cmdRefresh.Text = "&Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.AccessibleName = "Close"
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(421, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(68, 23)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "C&lose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.AccessibleName = "Save"
        Me.cmdSave.Location = New System.Drawing.Point(347, 7)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(68, 23)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "&Unlock"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'frmUnlockModule
        '
        Me.AccessibleName = "UnlockModule"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(493, 528)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.grdUnlock)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUnlockModule"
        Me.Text = "Unlock Module"
        CType(Me.grdUnlock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents grdUnlock As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
End Class
