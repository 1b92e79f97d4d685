<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdaterForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdaterForm))
        Me.BtnUpdateNow = New System.Windows.Forms.Button
        Me.BtnUpdateLater = New System.Windows.Forms.Button
        Me.BtnRelaseNote = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'BtnUpdateNow
        '
        Me.BtnUpdateNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUpdateNow.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUpdateNow.Location = New System.Drawing.Point(200, 225)
        Me.BtnUpdateNow.Name = "BtnUpdateNow"
        Me.BtnUpdateNow.Size = New System.Drawing.Size(84, 26)
        Me.BtnUpdateNow.TabIndex = 1
        Me.BtnUpdateNow.Text = "Update Now"
        Me.BtnUpdateNow.UseVisualStyleBackColor = True
        '
        'BtnUpdateLater
        '
        Me.BtnUpdateLater.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnUpdateLater.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUpdateLater.Location = New System.Drawing.Point(292, 225)
        Me.BtnUpdateLater.Name = "BtnUpdateLater"
        Me.BtnUpdateLater.Size = New System.Drawing.Size(87, 26)
        Me.BtnUpdateLater.TabIndex = 2
        Me.BtnUpdateLater.Text = "Update Later"
        Me.BtnUpdateLater.UseVisualStyleBackColor = True
        '
        'BtnRelaseNote
        '
        Me.BtnRelaseNote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRelaseNote.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRelaseNote.Location = New System.Drawing.Point(385, 225)
        Me.BtnRelaseNote.Name = "BtnRelaseNote"
        Me.BtnRelaseNote.Size = New System.Drawing.Size(92, 26)
        Me.BtnRelaseNote.TabIndex = 3
        Me.BtnRelaseNote.Text = "Release Note"
        Me.BtnRelaseNote.UseVisualStyleBackColor = True
        '
        'UpdaterForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(488, 253)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnRelaseNote)
        Me.Controls.Add(Me.BtnUpdateLater)
        Me.Controls.Add(Me.BtnUpdateNow)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdaterForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnUpdateNow As System.Windows.Forms.Button
    Friend WithEvents BtnUpdateLater As System.Windows.Forms.Button
    Friend WithEvents BtnRelaseNote As System.Windows.Forms.Button
End Class
