<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WipeConfigurator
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.chbRecovery = New System.Windows.Forms.CheckBox
        Me.chbCache = New System.Windows.Forms.CheckBox
        Me.chbBoot = New System.Windows.Forms.CheckBox
        Me.chbData = New System.Windows.Forms.CheckBox
        Me.chbSystem = New System.Windows.Forms.CheckBox
        Me.btnWipe = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select partitions to wipe:"
        '
        'chbRecovery
        '
        Me.chbRecovery.AutoSize = True
        Me.chbRecovery.Location = New System.Drawing.Point(15, 117)
        Me.chbRecovery.Name = "chbRecovery"
        Me.chbRecovery.Size = New System.Drawing.Size(127, 17)
        Me.chbRecovery.TabIndex = 4
        Me.chbRecovery.Text = "recovery (CAUTION!)"
        Me.chbRecovery.UseVisualStyleBackColor = True
        '
        'chbCache
        '
        Me.chbCache.AutoSize = True
        Me.chbCache.Location = New System.Drawing.Point(15, 94)
        Me.chbCache.Name = "chbCache"
        Me.chbCache.Size = New System.Drawing.Size(56, 17)
        Me.chbCache.TabIndex = 3
        Me.chbCache.Text = "cache"
        Me.chbCache.UseVisualStyleBackColor = True
        '
        'chbBoot
        '
        Me.chbBoot.AutoSize = True
        Me.chbBoot.Location = New System.Drawing.Point(15, 48)
        Me.chbBoot.Name = "chbBoot"
        Me.chbBoot.Size = New System.Drawing.Size(47, 17)
        Me.chbBoot.TabIndex = 1
        Me.chbBoot.Text = "boot"
        Me.chbBoot.UseVisualStyleBackColor = True
        '
        'chbData
        '
        Me.chbData.AutoSize = True
        Me.chbData.Location = New System.Drawing.Point(15, 71)
        Me.chbData.Name = "chbData"
        Me.chbData.Size = New System.Drawing.Size(47, 17)
        Me.chbData.TabIndex = 2
        Me.chbData.Text = "data"
        Me.chbData.UseVisualStyleBackColor = True
        '
        'chbSystem
        '
        Me.chbSystem.AutoSize = True
        Me.chbSystem.Location = New System.Drawing.Point(15, 25)
        Me.chbSystem.Name = "chbSystem"
        Me.chbSystem.Size = New System.Drawing.Size(58, 17)
        Me.chbSystem.TabIndex = 0
        Me.chbSystem.Text = "system"
        Me.chbSystem.UseVisualStyleBackColor = True
        '
        'btnWipe
        '
        Me.btnWipe.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnWipe.Image = My.Resources.Resources.tick
        Me.btnWipe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnWipe.Location = New System.Drawing.Point(12, 140)
        Me.btnWipe.Name = "btnWipe"
        Me.btnWipe.Size = New System.Drawing.Size(111, 59)
        Me.btnWipe.TabIndex = 5
        Me.btnWipe.Text = "Wipe"
        Me.btnWipe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWipe.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnCancel.Image = My.Resources.Resources.stop_32
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(129, 145)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 50)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'WipeConfigurator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnWipe)
        Me.Controls.Add(Me.chbRecovery)
        Me.Controls.Add(Me.chbCache)
        Me.Controls.Add(Me.chbBoot)
        Me.Controls.Add(Me.chbData)
        Me.Controls.Add(Me.chbSystem)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "WipeConfigurator"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Wipe configurator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbRecovery As System.Windows.Forms.CheckBox
    Friend WithEvents chbCache As System.Windows.Forms.CheckBox
    Friend WithEvents chbBoot As System.Windows.Forms.CheckBox
    Friend WithEvents chbData As System.Windows.Forms.CheckBox
    Friend WithEvents chbSystem As System.Windows.Forms.CheckBox
    Friend WithEvents btnWipe As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
