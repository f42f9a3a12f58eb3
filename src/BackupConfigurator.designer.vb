<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackupConfigurator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chbSystem = New System.Windows.Forms.CheckBox()
        Me.chbData = New System.Windows.Forms.CheckBox()
        Me.chbBoot = New System.Windows.Forms.CheckBox()
        Me.chbCache = New System.Windows.Forms.CheckBox()
        Me.chbRecovery = New System.Windows.Forms.CheckBox()
        Me.chbSdcard = New System.Windows.Forms.CheckBox()
        Me.btnUncheckAll = New System.Windows.Forms.Button()
        Me.btnCheckAll = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnStartBackup = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select partitions to backup:"
        '
        'chbSystem
        '
        Me.chbSystem.AutoSize = True
        Me.chbSystem.Location = New System.Drawing.Point(15, 25)
        Me.chbSystem.Name = "chbSystem"
        Me.chbSystem.Size = New System.Drawing.Size(58, 17)
        Me.chbSystem.TabIndex = 1
        Me.chbSystem.Text = "system"
        Me.chbSystem.UseVisualStyleBackColor = True
        '
        'chbData
        '
        Me.chbData.AutoSize = True
        Me.chbData.Location = New System.Drawing.Point(15, 48)
        Me.chbData.Name = "chbData"
        Me.chbData.Size = New System.Drawing.Size(47, 17)
        Me.chbData.TabIndex = 2
        Me.chbData.Text = "data"
        Me.chbData.UseVisualStyleBackColor = True
        '
        'chbBoot
        '
        Me.chbBoot.AutoSize = True
        Me.chbBoot.Location = New System.Drawing.Point(15, 71)
        Me.chbBoot.Name = "chbBoot"
        Me.chbBoot.Size = New System.Drawing.Size(47, 17)
        Me.chbBoot.TabIndex = 3
        Me.chbBoot.Text = "boot"
        Me.chbBoot.UseVisualStyleBackColor = True
        '
        'chbCache
        '
        Me.chbCache.AutoSize = True
        Me.chbCache.Location = New System.Drawing.Point(15, 94)
        Me.chbCache.Name = "chbCache"
        Me.chbCache.Size = New System.Drawing.Size(56, 17)
        Me.chbCache.TabIndex = 4
        Me.chbCache.Text = "cache"
        Me.chbCache.UseVisualStyleBackColor = True
        '
        'chbRecovery
        '
        Me.chbRecovery.AutoSize = True
        Me.chbRecovery.Location = New System.Drawing.Point(15, 117)
        Me.chbRecovery.Name = "chbRecovery"
        Me.chbRecovery.Size = New System.Drawing.Size(67, 17)
        Me.chbRecovery.TabIndex = 5
        Me.chbRecovery.Text = "recovery"
        Me.chbRecovery.UseVisualStyleBackColor = True
        '
        'chbSdcard
        '
        Me.chbSdcard.AutoSize = True
        Me.chbSdcard.Location = New System.Drawing.Point(15, 140)
        Me.chbSdcard.Name = "chbSdcard"
        Me.chbSdcard.Size = New System.Drawing.Size(58, 17)
        Me.chbSdcard.TabIndex = 6
        Me.chbSdcard.Text = "sdcard"
        Me.chbSdcard.UseVisualStyleBackColor = True
        '
        'btnUncheckAll
        '
        Me.btnUncheckAll.Image = My.Resources.Resources.exit_small
        Me.btnUncheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUncheckAll.Location = New System.Drawing.Point(160, 41)
        Me.btnUncheckAll.Name = "btnUncheckAll"
        Me.btnUncheckAll.Size = New System.Drawing.Size(94, 25)
        Me.btnUncheckAll.TabIndex = 10
        Me.btnUncheckAll.Text = "Uncheck all"
        Me.btnUncheckAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUncheckAll.UseVisualStyleBackColor = True
        '
        'btnCheckAll
        '
        Me.btnCheckAll.Image = My.Resources.Resources.tick_16
        Me.btnCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckAll.Location = New System.Drawing.Point(160, 12)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(94, 25)
        Me.btnCheckAll.TabIndex = 9
        Me.btnCheckAll.Text = "Check all"
        Me.btnCheckAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCheckAll.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.stop_32
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(154, 163)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 48)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnStartBackup
        '
        Me.btnStartBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnStartBackup.Image = My.Resources.Resources.tick
        Me.btnStartBackup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStartBackup.Location = New System.Drawing.Point(15, 163)
        Me.btnStartBackup.Name = "btnStartBackup"
        Me.btnStartBackup.Size = New System.Drawing.Size(133, 48)
        Me.btnStartBackup.TabIndex = 7
        Me.btnStartBackup.Text = "Start backup"
        Me.btnStartBackup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStartBackup.UseVisualStyleBackColor = True
        '
        'BackupConfigurator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 223)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnUncheckAll)
        Me.Controls.Add(Me.btnCheckAll)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStartBackup)
        Me.Controls.Add(Me.chbSdcard)
        Me.Controls.Add(Me.chbRecovery)
        Me.Controls.Add(Me.chbCache)
        Me.Controls.Add(Me.chbBoot)
        Me.Controls.Add(Me.chbData)
        Me.Controls.Add(Me.chbSystem)
        Me.Controls.Add(Me.Label1)
        Me.Name = "BackupConfigurator"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Backup configurator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbSystem As System.Windows.Forms.CheckBox
    Friend WithEvents chbData As System.Windows.Forms.CheckBox
    Friend WithEvents chbBoot As System.Windows.Forms.CheckBox
    Friend WithEvents chbCache As System.Windows.Forms.CheckBox
    Friend WithEvents chbRecovery As System.Windows.Forms.CheckBox
    Friend WithEvents chbSdcard As System.Windows.Forms.CheckBox
    Friend WithEvents btnStartBackup As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCheckAll As System.Windows.Forms.Button
    Friend WithEvents btnUncheckAll As System.Windows.Forms.Button
End Class
