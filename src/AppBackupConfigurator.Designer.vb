<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppBackupConfigurator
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
        Me.lstItems = New System.Windows.Forms.ListView()
        Me.hdrApps = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chbBackupAllApps = New System.Windows.Forms.CheckBox()
        Me.chbBackupSelectedApps = New System.Windows.Forms.CheckBox()
        Me.chbIncludeAPKs = New System.Windows.Forms.CheckBox()
        Me.chbBackupSharedData = New System.Windows.Forms.CheckBox()
        Me.chbIncludeSystemApps = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstItems
        '
        Me.lstItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstItems.CheckBoxes = True
        Me.lstItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.hdrApps})
        Me.lstItems.Enabled = False
        Me.lstItems.Location = New System.Drawing.Point(223, 35)
        Me.lstItems.Name = "lstItems"
        Me.lstItems.Size = New System.Drawing.Size(213, 250)
        Me.lstItems.TabIndex = 5
        Me.lstItems.UseCompatibleStateImageBehavior = False
        Me.lstItems.View = System.Windows.Forms.View.Details
        '
        'hdrApps
        '
        Me.hdrApps.Text = "Apps list"
        Me.hdrApps.Width = 209
        '
        'chbBackupAllApps
        '
        Me.chbBackupAllApps.AutoSize = True
        Me.chbBackupAllApps.Checked = True
        Me.chbBackupAllApps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbBackupAllApps.Location = New System.Drawing.Point(12, 12)
        Me.chbBackupAllApps.Name = "chbBackupAllApps"
        Me.chbBackupAllApps.Size = New System.Drawing.Size(102, 17)
        Me.chbBackupAllApps.TabIndex = 0
        Me.chbBackupAllApps.Text = "Backup all apps"
        Me.chbBackupAllApps.UseVisualStyleBackColor = True
        '
        'chbBackupSelectedApps
        '
        Me.chbBackupSelectedApps.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbBackupSelectedApps.AutoSize = True
        Me.chbBackupSelectedApps.Location = New System.Drawing.Point(223, 12)
        Me.chbBackupSelectedApps.Name = "chbBackupSelectedApps"
        Me.chbBackupSelectedApps.Size = New System.Drawing.Size(132, 17)
        Me.chbBackupSelectedApps.TabIndex = 4
        Me.chbBackupSelectedApps.Text = "Backup selected apps"
        Me.chbBackupSelectedApps.UseVisualStyleBackColor = True
        '
        'chbIncludeAPKs
        '
        Me.chbIncludeAPKs.AutoSize = True
        Me.chbIncludeAPKs.Checked = True
        Me.chbIncludeAPKs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbIncludeAPKs.Location = New System.Drawing.Point(12, 71)
        Me.chbIncludeAPKs.Name = "chbIncludeAPKs"
        Me.chbIncludeAPKs.Size = New System.Drawing.Size(90, 17)
        Me.chbIncludeAPKs.TabIndex = 2
        Me.chbIncludeAPKs.Text = "Include APKs"
        Me.chbIncludeAPKs.UseVisualStyleBackColor = True
        '
        'chbBackupSharedData
        '
        Me.chbBackupSharedData.AutoSize = True
        Me.chbBackupSharedData.Location = New System.Drawing.Point(12, 94)
        Me.chbBackupSharedData.Name = "chbBackupSharedData"
        Me.chbBackupSharedData.Size = New System.Drawing.Size(160, 30)
        Me.chbBackupSharedData.TabIndex = 3
        Me.chbBackupSharedData.Text = "Backup shared storage data" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(pictures, music etc.)"
        Me.chbBackupSharedData.UseVisualStyleBackColor = True
        '
        'chbIncludeSystemApps
        '
        Me.chbIncludeSystemApps.AutoSize = True
        Me.chbIncludeSystemApps.Location = New System.Drawing.Point(12, 35)
        Me.chbIncludeSystemApps.Name = "chbIncludeSystemApps"
        Me.chbIncludeSystemApps.Size = New System.Drawing.Size(153, 30)
        Me.chbIncludeSystemApps.TabIndex = 1
        Me.chbIncludeSystemApps.Text = "Include system apps" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(not safe if changing ROM)"
        Me.chbIncludeSystemApps.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(268, 291)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 49)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(361, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 39)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = Global.Android_Ultimate_Toolbox_Pro.My.Resources.Resources.backup_128_fadeaway
        Me.PictureBox1.Location = New System.Drawing.Point(12, 212)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.BackColor = System.Drawing.Color.White
        Me.txtFilePath.Location = New System.Drawing.Point(12, 157)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(160, 20)
        Me.txtFilePath.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "File path:"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(178, 157)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(39, 20)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Browse")
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'AppBackupConfigurator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 352)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chbIncludeSystemApps)
        Me.Controls.Add(Me.chbBackupSharedData)
        Me.Controls.Add(Me.chbIncludeAPKs)
        Me.Controls.Add(Me.chbBackupSelectedApps)
        Me.Controls.Add(Me.chbBackupAllApps)
        Me.Controls.Add(Me.lstItems)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(464, 391)
        Me.Name = "AppBackupConfigurator"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Backup configurator"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstItems As System.Windows.Forms.ListView
    Friend WithEvents hdrApps As System.Windows.Forms.ColumnHeader
    Friend WithEvents chbBackupAllApps As System.Windows.Forms.CheckBox
    Friend WithEvents chbBackupSelectedApps As System.Windows.Forms.CheckBox
    Friend WithEvents chbIncludeAPKs As System.Windows.Forms.CheckBox
    Friend WithEvents chbBackupSharedData As System.Windows.Forms.CheckBox
    Friend WithEvents chbIncludeSystemApps As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
