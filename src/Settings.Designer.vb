<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        Me.chbWaitForDevice = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chbRebootDevice = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboSorting = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chbAutoUpdateCheck = New System.Windows.Forms.CheckBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chbShowGrid = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.btnRestartAndroidServices = New System.Windows.Forms.Button()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chbDeleteUnsignedAPKs = New System.Windows.Forms.CheckBox()
        Me.chbSignAfterRepack = New System.Windows.Forms.CheckBox()
        Me.chbAskForFrameworkDependencies = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFrameworkLocation = New System.Windows.Forms.TextBox()
        Me.btnBrowseForFramework = New System.Windows.Forms.Button()
        Me.chbUseFrameworkForUnpack = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chbZipalignAfterDeodex = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chbWaitForDevice
        '
        Me.chbWaitForDevice.AutoSize = True
        Me.chbWaitForDevice.Location = New System.Drawing.Point(12, 61)
        Me.chbWaitForDevice.Name = "chbWaitForDevice"
        Me.chbWaitForDevice.Size = New System.Drawing.Size(235, 17)
        Me.chbWaitForDevice.TabIndex = 0
        Me.chbWaitForDevice.Text = "Wait for device before performing operations"
        Me.chbWaitForDevice.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "General"
        '
        'chbRebootDevice
        '
        Me.chbRebootDevice.AutoSize = True
        Me.chbRebootDevice.Location = New System.Drawing.Point(12, 84)
        Me.chbRebootDevice.Name = "chbRebootDevice"
        Me.chbRebootDevice.Size = New System.Drawing.Size(198, 17)
        Me.chbRebootDevice.TabIndex = 1
        Me.chbRebootDevice.Text = "Reboot device after flashing finished"
        Me.chbRebootDevice.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.Label2.Location = New System.Drawing.Point(12, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "File manager"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 149)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Item sorting:"
        '
        'cboSorting
        '
        Me.cboSorting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSorting.FormattingEnabled = True
        Me.cboSorting.Items.AddRange(New Object() {"None", "Ascending", "Descending"})
        Me.cboSorting.Location = New System.Drawing.Point(82, 146)
        Me.cboSorting.Name = "cboSorting"
        Me.cboSorting.Size = New System.Drawing.Size(121, 21)
        Me.cboSorting.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.Label4.Location = New System.Drawing.Point(12, 198)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 20)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Program"
        '
        'chbAutoUpdateCheck
        '
        Me.chbAutoUpdateCheck.AutoSize = True
        Me.chbAutoUpdateCheck.Location = New System.Drawing.Point(12, 237)
        Me.chbAutoUpdateCheck.Name = "chbAutoUpdateCheck"
        Me.chbAutoUpdateCheck.Size = New System.Drawing.Size(204, 17)
        Me.chbAutoUpdateCheck.TabIndex = 4
        Me.chbAutoUpdateCheck.Text = "Check for updates on program startup"
        Me.chbAutoUpdateCheck.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnApply.Image = My.Resources.Resources.tick
        Me.btnApply.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnApply.Location = New System.Drawing.Point(376, 290)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(98, 58)
        Me.btnApply.TabIndex = 13
        Me.btnApply.Text = "Apply"
        Me.btnApply.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = My.Resources.Resources.stop_32
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(480, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 47)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chbShowGrid
        '
        Me.chbShowGrid.AutoSize = True
        Me.chbShowGrid.Location = New System.Drawing.Point(12, 173)
        Me.chbShowGrid.Name = "chbShowGrid"
        Me.chbShowGrid.Size = New System.Drawing.Size(73, 17)
        Me.chbShowGrid.TabIndex = 3
        Me.chbShowGrid.Text = "Show grid"
        Me.chbShowGrid.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.PictureBox1.Location = New System.Drawing.Point(12, 221)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(253, 3)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.PictureBox2.Location = New System.Drawing.Point(12, 132)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(253, 3)
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.PictureBox3.Location = New System.Drawing.Point(12, 45)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(253, 3)
        Me.PictureBox3.TabIndex = 12
        Me.PictureBox3.TabStop = False
        '
        'btnRestartAndroidServices
        '
        Me.btnRestartAndroidServices.Image = My.Resources.Resources.refresh_32
        Me.btnRestartAndroidServices.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRestartAndroidServices.Location = New System.Drawing.Point(12, 260)
        Me.btnRestartAndroidServices.Name = "btnRestartAndroidServices"
        Me.btnRestartAndroidServices.Size = New System.Drawing.Size(168, 40)
        Me.btnRestartAndroidServices.TabIndex = 12
        Me.btnRestartAndroidServices.Text = "Restart Android services"
        Me.btnRestartAndroidServices.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRestartAndroidServices.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.PictureBox4.Location = New System.Drawing.Point(318, 45)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(253, 3)
        Me.PictureBox4.TabIndex = 14
        Me.PictureBox4.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.Label5.Location = New System.Drawing.Point(318, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 20)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "App management"
        '
        'chbDeleteUnsignedAPKs
        '
        Me.chbDeleteUnsignedAPKs.AutoSize = True
        Me.chbDeleteUnsignedAPKs.Location = New System.Drawing.Point(318, 61)
        Me.chbDeleteUnsignedAPKs.Name = "chbDeleteUnsignedAPKs"
        Me.chbDeleteUnsignedAPKs.Size = New System.Drawing.Size(192, 17)
        Me.chbDeleteUnsignedAPKs.TabIndex = 5
        Me.chbDeleteUnsignedAPKs.Text = "Delete unsigned APKs after signing"
        Me.chbDeleteUnsignedAPKs.UseVisualStyleBackColor = True
        '
        'chbSignAfterRepack
        '
        Me.chbSignAfterRepack.AutoSize = True
        Me.chbSignAfterRepack.Location = New System.Drawing.Point(318, 84)
        Me.chbSignAfterRepack.Name = "chbSignAfterRepack"
        Me.chbSignAfterRepack.Size = New System.Drawing.Size(150, 17)
        Me.chbSignAfterRepack.TabIndex = 6
        Me.chbSignAfterRepack.Text = "Sign APKs after repacking"
        Me.chbSignAfterRepack.UseVisualStyleBackColor = True
        '
        'chbAskForFrameworkDependencies
        '
        Me.chbAskForFrameworkDependencies.AutoSize = True
        Me.chbAskForFrameworkDependencies.Location = New System.Drawing.Point(318, 108)
        Me.chbAskForFrameworkDependencies.Name = "chbAskForFrameworkDependencies"
        Me.chbAskForFrameworkDependencies.Size = New System.Drawing.Size(181, 17)
        Me.chbAskForFrameworkDependencies.TabIndex = 7
        Me.chbAskForFrameworkDependencies.Text = "Ask for framework dependencies"
        Me.chbAskForFrameworkDependencies.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(319, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Custom framework location:"
        '
        'txtFrameworkLocation
        '
        Me.txtFrameworkLocation.BackColor = System.Drawing.Color.White
        Me.txtFrameworkLocation.Location = New System.Drawing.Point(318, 148)
        Me.txtFrameworkLocation.Name = "txtFrameworkLocation"
        Me.txtFrameworkLocation.ReadOnly = True
        Me.txtFrameworkLocation.Size = New System.Drawing.Size(181, 20)
        Me.txtFrameworkLocation.TabIndex = 8
        '
        'btnBrowseForFramework
        '
        Me.btnBrowseForFramework.Location = New System.Drawing.Point(505, 146)
        Me.btnBrowseForFramework.Name = "btnBrowseForFramework"
        Me.btnBrowseForFramework.Size = New System.Drawing.Size(37, 23)
        Me.btnBrowseForFramework.TabIndex = 9
        Me.btnBrowseForFramework.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseForFramework, "Browse for custom framework")
        Me.btnBrowseForFramework.UseVisualStyleBackColor = True
        '
        'chbUseFrameworkForUnpack
        '
        Me.chbUseFrameworkForUnpack.AutoSize = True
        Me.chbUseFrameworkForUnpack.Location = New System.Drawing.Point(318, 174)
        Me.chbUseFrameworkForUnpack.Name = "chbUseFrameworkForUnpack"
        Me.chbUseFrameworkForUnpack.Size = New System.Drawing.Size(231, 17)
        Me.chbUseFrameworkForUnpack.TabIndex = 10
        Me.chbUseFrameworkForUnpack.Text = "Use custom framework for unpacking APKs"
        Me.chbUseFrameworkForUnpack.UseVisualStyleBackColor = True
        '
        'chbZipalignAfterDeodex
        '
        Me.chbZipalignAfterDeodex.AutoSize = True
        Me.chbZipalignAfterDeodex.Location = New System.Drawing.Point(318, 198)
        Me.chbZipalignAfterDeodex.Name = "chbZipalignAfterDeodex"
        Me.chbZipalignAfterDeodex.Size = New System.Drawing.Size(171, 17)
        Me.chbZipalignAfterDeodex.TabIndex = 11
        Me.chbZipalignAfterDeodex.Text = "Zip-align APKs after deodexing"
        Me.chbZipalignAfterDeodex.UseVisualStyleBackColor = True
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 360)
        Me.Controls.Add(Me.chbZipalignAfterDeodex)
        Me.Controls.Add(Me.chbUseFrameworkForUnpack)
        Me.Controls.Add(Me.btnBrowseForFramework)
        Me.Controls.Add(Me.txtFrameworkLocation)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chbAskForFrameworkDependencies)
        Me.Controls.Add(Me.chbSignAfterRepack)
        Me.Controls.Add(Me.chbDeleteUnsignedAPKs)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.btnRestartAndroidServices)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.chbShowGrid)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.chbAutoUpdateCheck)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboSorting)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chbRebootDevice)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chbWaitForDevice)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chbWaitForDevice As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbRebootDevice As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboSorting As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chbAutoUpdateCheck As System.Windows.Forms.CheckBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chbShowGrid As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnRestartAndroidServices As System.Windows.Forms.Button
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chbDeleteUnsignedAPKs As System.Windows.Forms.CheckBox
    Friend WithEvents chbSignAfterRepack As System.Windows.Forms.CheckBox
    Friend WithEvents chbAskForFrameworkDependencies As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFrameworkLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseForFramework As System.Windows.Forms.Button
    Friend WithEvents chbUseFrameworkForUnpack As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chbZipalignAfterDeodex As System.Windows.Forms.CheckBox
End Class
