<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuditTrailSettings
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
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblLocaluserId = New System.Windows.Forms.Label()
        Me.lblLocalDbase = New System.Windows.Forms.Label()
        Me.txtDataBase = New System.Windows.Forms.TextBox()
        Me.lblLocalserver = New System.Windows.Forms.Label()
        Me.txtserver = New System.Windows.Forms.TextBox()
        Me.txtuserid = New System.Windows.Forms.TextBox()
        Me.lblLocalPswd = New System.Windows.Forms.Label()
        Me.txtpassword = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.rdbLocalserver = New System.Windows.Forms.RadioButton()
        Me.rdbWebservice = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbxconnectiontype = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWebService = New System.Windows.Forms.TextBox()
        Me.cboDbDriver = New System.Windows.Forms.ComboBox()
        Me.gbxWebservice = New System.Windows.Forms.GroupBox()
        Me.grpLocalDataBase = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.gbxconnectiontype.SuspendLayout()
        Me.gbxWebservice.SuspendLayout()
        Me.grpLocalDataBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPort
        '
        Me.txtPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPort.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPort.Location = New System.Drawing.Point(96, 65)
        Me.txtPort.MaxLength = 4
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(115, 20)
        Me.txtPort.TabIndex = 13
        '
        'lblLocaluserId
        '
        Me.lblLocaluserId.AccessibleName = "LocalUid"
        Me.lblLocaluserId.AutoSize = True
        Me.lblLocaluserId.Location = New System.Drawing.Point(356, 15)
        Me.lblLocaluserId.Name = "lblLocaluserId"
        Me.lblLocaluserId.Size = New System.Drawing.Size(43, 13)
        Me.lblLocaluserId.TabIndex = 51
        Me.lblLocaluserId.Text = "User ID"
        '
        'lblLocalDbase
        '
        Me.lblLocalDbase.AccessibleName = "LocalDb"
        Me.lblLocalDbase.AutoSize = True
        Me.lblLocalDbase.Location = New System.Drawing.Point(6, 42)
        Me.lblLocalDbase.Name = "lblLocalDbase"
        Me.lblLocalDbase.Size = New System.Drawing.Size(57, 13)
        Me.lblLocalDbase.TabIndex = 50
        Me.lblLocalDbase.Text = "Data Base"
        '
        'txtDataBase
        '
        Me.txtDataBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDataBase.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDataBase.Location = New System.Drawing.Point(96, 38)
        Me.txtDataBase.Name = "txtDataBase"
        Me.txtDataBase.Size = New System.Drawing.Size(250, 20)
        Me.txtDataBase.TabIndex = 12
        '
        'lblLocalserver
        '
        Me.lblLocalserver.AccessibleName = "LocalSvr"
        Me.lblLocalserver.AutoSize = True
        Me.lblLocalserver.Location = New System.Drawing.Point(6, 15)
        Me.lblLocalserver.Name = "lblLocalserver"
        Me.lblLocalserver.Size = New System.Drawing.Size(84, 13)
        Me.lblLocalserver.TabIndex = 41
        Me.lblLocalserver.Text = "Server Name/IP"
        '
        'txtserver
        '
        Me.txtserver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtserver.Location = New System.Drawing.Point(96, 11)
        Me.txtserver.Name = "txtserver"
        Me.txtserver.Size = New System.Drawing.Size(250, 20)
        Me.txtserver.TabIndex = 11
        '
        'txtuserid
        '
        Me.txtuserid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtuserid.Location = New System.Drawing.Point(412, 11)
        Me.txtuserid.Name = "txtuserid"
        Me.txtuserid.Size = New System.Drawing.Size(127, 20)
        Me.txtuserid.TabIndex = 14
        '
        'lblLocalPswd
        '
        Me.lblLocalPswd.AccessibleName = "LocalPsw"
        Me.lblLocalPswd.AutoSize = True
        Me.lblLocalPswd.Location = New System.Drawing.Point(356, 42)
        Me.lblLocalPswd.Name = "lblLocalPswd"
        Me.lblLocalPswd.Size = New System.Drawing.Size(53, 13)
        Me.lblLocalPswd.TabIndex = 45
        Me.lblLocalPswd.Text = "Password"
        '
        'txtpassword
        '
        Me.txtpassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtpassword.Location = New System.Drawing.Point(412, 38)
        Me.txtpassword.Name = "txtpassword"
        Me.txtpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpassword.Size = New System.Drawing.Size(127, 20)
        Me.txtpassword.TabIndex = 15
        '
        'lblPort
        '
        Me.lblPort.AccessibleName = "LocalDb"
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(6, 69)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(26, 13)
        Me.lblPort.TabIndex = 56
        Me.lblPort.Text = "Port"
        '
        'rdbLocalserver
        '
        Me.rdbLocalserver.AutoSize = True
        Me.rdbLocalserver.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbLocalserver.Location = New System.Drawing.Point(6, 19)
        Me.rdbLocalserver.Name = "rdbLocalserver"
        Me.rdbLocalserver.Size = New System.Drawing.Size(50, 17)
        Me.rdbLocalserver.TabIndex = 0
        Me.rdbLocalserver.TabStop = True
        Me.rdbLocalserver.Text = "Local"
        Me.rdbLocalserver.UseVisualStyleBackColor = True
        '
        'rdbWebservice
        '
        Me.rdbWebservice.AutoSize = True
        Me.rdbWebservice.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdbWebservice.Location = New System.Drawing.Point(62, 19)
        Me.rdbWebservice.Name = "rdbWebservice"
        Me.rdbWebservice.Size = New System.Drawing.Size(83, 17)
        Me.rdbWebservice.TabIndex = 1
        Me.rdbWebservice.TabStop = True
        Me.rdbWebservice.Text = "WebService"
        Me.rdbWebservice.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleName = "LocalSvr"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(368, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Server"
        '
        'gbxconnectiontype
        '
        Me.gbxconnectiontype.Controls.Add(Me.rdbLocalserver)
        Me.gbxconnectiontype.Controls.Add(Me.rdbWebservice)
        Me.gbxconnectiontype.Location = New System.Drawing.Point(9, 3)
        Me.gbxconnectiontype.Name = "gbxconnectiontype"
        Me.gbxconnectiontype.Size = New System.Drawing.Size(185, 45)
        Me.gbxconnectiontype.TabIndex = 58
        Me.gbxconnectiontype.TabStop = False
        '
        'Label3
        '
        Me.Label3.AccessibleName = "LocalSvr"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "URL"
        '
        'txtWebService
        '
        Me.txtWebService.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWebService.Location = New System.Drawing.Point(96, 12)
        Me.txtWebService.Name = "txtWebService"
        Me.txtWebService.Size = New System.Drawing.Size(443, 20)
        Me.txtWebService.TabIndex = 17
        '
        'cboDbDriver
        '
        Me.cboDbDriver.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDbDriver.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboDbDriver.FormattingEnabled = True
        Me.cboDbDriver.Items.AddRange(New Object() {"SQL SERVER", "ORACLE"})
        Me.cboDbDriver.Location = New System.Drawing.Point(424, 18)
        Me.cboDbDriver.Name = "cboDbDriver"
        Me.cboDbDriver.Size = New System.Drawing.Size(127, 21)
        Me.cboDbDriver.TabIndex = 59
        '
        'gbxWebservice
        '
        Me.gbxWebservice.Controls.Add(Me.Label3)
        Me.gbxWebservice.Controls.Add(Me.txtWebService)
        Me.gbxWebservice.Location = New System.Drawing.Point(9, 155)
        Me.gbxWebservice.Name = "gbxWebservice"
        Me.gbxWebservice.Size = New System.Drawing.Size(545, 42)
        Me.gbxWebservice.TabIndex = 61
        Me.gbxWebservice.TabStop = False
        Me.gbxWebservice.Text = "WebService"
        '
        'grpLocalDataBase
        '
        Me.grpLocalDataBase.Controls.Add(Me.lblPort)
        Me.grpLocalDataBase.Controls.Add(Me.txtPort)
        Me.grpLocalDataBase.Controls.Add(Me.lblLocaluserId)
        Me.grpLocalDataBase.Controls.Add(Me.lblLocalDbase)
        Me.grpLocalDataBase.Controls.Add(Me.txtDataBase)
        Me.grpLocalDataBase.Controls.Add(Me.lblLocalserver)
        Me.grpLocalDataBase.Controls.Add(Me.txtserver)
        Me.grpLocalDataBase.Controls.Add(Me.Label23)
        Me.grpLocalDataBase.Controls.Add(Me.txtuserid)
        Me.grpLocalDataBase.Controls.Add(Me.lblLocalPswd)
        Me.grpLocalDataBase.Controls.Add(Me.txtpassword)
        Me.grpLocalDataBase.Location = New System.Drawing.Point(9, 56)
        Me.grpLocalDataBase.Name = "grpLocalDataBase"
        Me.grpLocalDataBase.Size = New System.Drawing.Size(545, 92)
        Me.grpLocalDataBase.TabIndex = 60
        Me.grpLocalDataBase.TabStop = False
        Me.grpLocalDataBase.Text = "Local"
        '
        'Label23
        '
        Me.Label23.AccessibleName = "LocalUid"
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 55)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(13, 13)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "  "
        '
        'frmAuditTrailSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 207)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gbxconnectiontype)
        Me.Controls.Add(Me.cboDbDriver)
        Me.Controls.Add(Me.gbxWebservice)
        Me.Controls.Add(Me.grpLocalDataBase)
        Me.Name = "frmAuditTrailSettings"
        Me.Text = "Audit Trail Settings"
        Me.gbxconnectiontype.ResumeLayout(False)
        Me.gbxconnectiontype.PerformLayout()
        Me.gbxWebservice.ResumeLayout(False)
        Me.gbxWebservice.PerformLayout()
        Me.grpLocalDataBase.ResumeLayout(False)
        Me.grpLocalDataBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblLocaluserId As System.Windows.Forms.Label
    Friend WithEvents lblLocalDbase As System.Windows.Forms.Label
    Friend WithEvents txtDataBase As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalserver As System.Windows.Forms.Label
    Friend WithEvents txtserver As System.Windows.Forms.TextBox
    Friend WithEvents txtuserid As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalPswd As System.Windows.Forms.Label
    Friend WithEvents txtpassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents rdbLocalserver As System.Windows.Forms.RadioButton
    Friend WithEvents rdbWebservice As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbxconnectiontype As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWebService As System.Windows.Forms.TextBox
    Friend WithEvents cboDbDriver As System.Windows.Forms.ComboBox
    Friend WithEvents gbxWebservice As System.Windows.Forms.GroupBox
    Friend WithEvents grpLocalDataBase As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
End Class
