<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackupManager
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BackupManager))
        Me.lvwBackups = New System.Windows.Forms.ListView()
        Me.lstImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExplore = New System.Windows.Forms.Button()
        Me.btnRenameBackup = New System.Windows.Forms.Button()
        Me.btnRestoreBackup = New System.Windows.Forms.Button()
        Me.btnRemoveBackup = New System.Windows.Forms.Button()
        Me.btnNewBackup = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvwBackups
        '
        Me.lvwBackups.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwBackups.HideSelection = False
        Me.lvwBackups.LargeImageList = Me.lstImages
        Me.lvwBackups.Location = New System.Drawing.Point(152, 25)
        Me.lvwBackups.MultiSelect = False
        Me.lvwBackups.Name = "lvwBackups"
        Me.lvwBackups.Size = New System.Drawing.Size(371, 287)
        Me.lvwBackups.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwBackups.TabIndex = 0
        Me.lvwBackups.UseCompatibleStateImageBehavior = False
        '
        'lstImages
        '
        Me.lstImages.ImageStream = CType(resources.GetObject("lstImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstImages.TransparentColor = System.Drawing.Color.Transparent
        Me.lstImages.Images.SetKeyName(0, "backup.png")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(152, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Backups:"
        '
        'btnExplore
        '
        Me.btnExplore.Image = My.Resources.Resources.windows_explorer_32
        Me.btnExplore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExplore.Location = New System.Drawing.Point(12, 241)
        Me.btnExplore.Name = "btnExplore"
        Me.btnExplore.Size = New System.Drawing.Size(134, 48)
        Me.btnExplore.TabIndex = 5
        Me.btnExplore.Text = "Explore backup"
        Me.btnExplore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExplore.UseVisualStyleBackColor = True
        '
        'btnRenameBackup
        '
        Me.btnRenameBackup.Image = My.Resources.Resources.rename_32
        Me.btnRenameBackup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRenameBackup.Location = New System.Drawing.Point(12, 133)
        Me.btnRenameBackup.Name = "btnRenameBackup"
        Me.btnRenameBackup.Size = New System.Drawing.Size(134, 48)
        Me.btnRenameBackup.TabIndex = 3
        Me.btnRenameBackup.Text = "Rename backup"
        Me.btnRenameBackup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRenameBackup.UseVisualStyleBackColor = True
        '
        'btnRestoreBackup
        '
        Me.btnRestoreBackup.Image = My.Resources.Resources.refresh_32
        Me.btnRestoreBackup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRestoreBackup.Location = New System.Drawing.Point(12, 187)
        Me.btnRestoreBackup.Name = "btnRestoreBackup"
        Me.btnRestoreBackup.Size = New System.Drawing.Size(134, 48)
        Me.btnRestoreBackup.TabIndex = 4
        Me.btnRestoreBackup.Text = "Restore backup"
        Me.btnRestoreBackup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRestoreBackup.UseVisualStyleBackColor = True
        '
        'btnRemoveBackup
        '
        Me.btnRemoveBackup.Image = My.Resources.Resources.minus_32
        Me.btnRemoveBackup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveBackup.Location = New System.Drawing.Point(12, 79)
        Me.btnRemoveBackup.Name = "btnRemoveBackup"
        Me.btnRemoveBackup.Size = New System.Drawing.Size(134, 48)
        Me.btnRemoveBackup.TabIndex = 2
        Me.btnRemoveBackup.Text = "Remove backup"
        Me.btnRemoveBackup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRemoveBackup.UseVisualStyleBackColor = True
        '
        'btnNewBackup
        '
        Me.btnNewBackup.Image = My.Resources.Resources.plus_32
        Me.btnNewBackup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewBackup.Location = New System.Drawing.Point(12, 25)
        Me.btnNewBackup.Name = "btnNewBackup"
        Me.btnNewBackup.Size = New System.Drawing.Size(134, 48)
        Me.btnNewBackup.TabIndex = 1
        Me.btnNewBackup.Text = "New backup"
        Me.btnNewBackup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNewBackup.UseVisualStyleBackColor = True
        '
        'BackupManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 324)
        Me.Controls.Add(Me.btnExplore)
        Me.Controls.Add(Me.btnRenameBackup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRestoreBackup)
        Me.Controls.Add(Me.btnRemoveBackup)
        Me.Controls.Add(Me.btnNewBackup)
        Me.Controls.Add(Me.lvwBackups)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BackupManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Backup manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwBackups As System.Windows.Forms.ListView
    Friend WithEvents btnNewBackup As System.Windows.Forms.Button
    Friend WithEvents btnRemoveBackup As System.Windows.Forms.Button
    Friend WithEvents btnRestoreBackup As System.Windows.Forms.Button
    Friend WithEvents lstImages As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRenameBackup As System.Windows.Forms.Button
    Friend WithEvents btnExplore As System.Windows.Forms.Button
End Class
