Partial Class Toolbox
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Toolbox))
        Me.grpZipManagement = New System.Windows.Forms.GroupBox()
        Me.btnSignUpdate = New System.Windows.Forms.Button()
        Me.btnCreateUpdate = New System.Windows.Forms.Button()
        Me.grpFileManagement = New System.Windows.Forms.GroupBox()
        Me.btnFileManager = New System.Windows.Forms.Button()
        Me.grpOSManagement = New System.Windows.Forms.GroupBox()
        Me.btnFlashSplash = New System.Windows.Forms.Button()
        Me.btnFlashData = New System.Windows.Forms.Button()
        Me.btnFlashSystem = New System.Windows.Forms.Button()
        Me.btnFlashUpdate = New System.Windows.Forms.Button()
        Me.btnFlashRecovery = New System.Windows.Forms.Button()
        Me.btnFlashKernel = New System.Windows.Forms.Button()
        Me.grpRootManagement = New System.Windows.Forms.GroupBox()
        Me.btnUnrootYourDevice = New System.Windows.Forms.Button()
        Me.btnRootYourDevice = New System.Windows.Forms.Button()
        Me.btnCheckRoot = New System.Windows.Forms.Button()
        Me.grpLogging = New System.Windows.Forms.GroupBox()
        Me.btnLogger = New System.Windows.Forms.Button()
        Me.grpAppManagement = New System.Windows.Forms.GroupBox()
        Me.btnZipAlignAPK = New System.Windows.Forms.Button()
        Me.btnDeodexAPK = New System.Windows.Forms.Button()
        Me.btnSignAPK = New System.Windows.Forms.Button()
        Me.btnRepackAPK = New System.Windows.Forms.Button()
        Me.btnUnpackAPK = New System.Windows.Forms.Button()
        Me.btnUninstallApk = New System.Windows.Forms.Button()
        Me.btnInstallApk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpBackupRestore = New System.Windows.Forms.GroupBox()
        Me.btnRestoreApps = New System.Windows.Forms.Button()
        Me.btnBackupApps = New System.Windows.Forms.Button()
        Me.btnBackupManager = New System.Windows.Forms.Button()
        Me.grpDeviceIDConfig = New System.Windows.Forms.GroupBox()
        Me.btnEditAndroidVersion = New System.Windows.Forms.Button()
        Me.btnEditBuildNumber = New System.Windows.Forms.Button()
        Me.btnEditDeviceName = New System.Windows.Forms.Button()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.btnClearOutput = New System.Windows.Forms.Button()
        Me.grpMD5SumCheck = New System.Windows.Forms.GroupBox()
        Me.btnCheckMD5 = New System.Windows.Forms.Button()
        Me.grpRebooter = New System.Windows.Forms.GroupBox()
        Me.btnRebootFromFastboot = New System.Windows.Forms.Button()
        Me.btnRebootBootloader = New System.Windows.Forms.Button()
        Me.btnRebootRecovery = New System.Windows.Forms.Button()
        Me.btnNormalReboot = New System.Windows.Forms.Button()
        Me.grpBootloaderTools = New System.Windows.Forms.GroupBox()
        Me.btnLockBootloader = New System.Windows.Forms.Button()
        Me.btnUnlockBootloader = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpWipe = New System.Windows.Forms.GroupBox()
        Me.btnWipe = New System.Windows.Forms.Button()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WatchTheVideoReviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhatsNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.picMenu = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.grpZipManagement.SuspendLayout()
        Me.grpFileManagement.SuspendLayout()
        Me.grpOSManagement.SuspendLayout()
        Me.grpRootManagement.SuspendLayout()
        Me.grpLogging.SuspendLayout()
        Me.grpAppManagement.SuspendLayout()
        Me.grpBackupRestore.SuspendLayout()
        Me.grpDeviceIDConfig.SuspendLayout()
        Me.grpMD5SumCheck.SuspendLayout()
        Me.grpRebooter.SuspendLayout()
        Me.grpBootloaderTools.SuspendLayout()
        Me.grpWipe.SuspendLayout()
        Me.cmsMenu.SuspendLayout()
        CType(Me.picMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpZipManagement
        '
        Me.grpZipManagement.Controls.Add(Me.btnSignUpdate)
        Me.grpZipManagement.Controls.Add(Me.btnCreateUpdate)
        Me.grpZipManagement.Location = New System.Drawing.Point(9, 80)
        Me.grpZipManagement.Name = "grpZipManagement"
        Me.grpZipManagement.Size = New System.Drawing.Size(147, 81)
        Me.grpZipManagement.TabIndex = 0
        Me.grpZipManagement.TabStop = False
        Me.grpZipManagement.Text = "Zip management"
        '
        'btnSignUpdate
        '
        Me.btnSignUpdate.Location = New System.Drawing.Point(6, 48)
        Me.btnSignUpdate.Name = "btnSignUpdate"
        Me.btnSignUpdate.Size = New System.Drawing.Size(134, 23)
        Me.btnSignUpdate.TabIndex = 1
        Me.btnSignUpdate.Text = "Sign update.zip"
        Me.btnSignUpdate.UseVisualStyleBackColor = True
        '
        'btnCreateUpdate
        '
        Me.btnCreateUpdate.Location = New System.Drawing.Point(6, 19)
        Me.btnCreateUpdate.Name = "btnCreateUpdate"
        Me.btnCreateUpdate.Size = New System.Drawing.Size(134, 23)
        Me.btnCreateUpdate.TabIndex = 0
        Me.btnCreateUpdate.Text = "Create update.zip"
        Me.btnCreateUpdate.UseVisualStyleBackColor = True
        '
        'grpFileManagement
        '
        Me.grpFileManagement.Controls.Add(Me.btnFileManager)
        Me.grpFileManagement.Location = New System.Drawing.Point(9, 367)
        Me.grpFileManagement.Name = "grpFileManagement"
        Me.grpFileManagement.Size = New System.Drawing.Size(147, 51)
        Me.grpFileManagement.TabIndex = 2
        Me.grpFileManagement.TabStop = False
        Me.grpFileManagement.Text = "File management"
        '
        'btnFileManager
        '
        Me.btnFileManager.Location = New System.Drawing.Point(6, 19)
        Me.btnFileManager.Name = "btnFileManager"
        Me.btnFileManager.Size = New System.Drawing.Size(135, 23)
        Me.btnFileManager.TabIndex = 0
        Me.btnFileManager.Text = "File manager"
        Me.btnFileManager.UseVisualStyleBackColor = True
        '
        'grpOSManagement
        '
        Me.grpOSManagement.Controls.Add(Me.btnFlashSplash)
        Me.grpOSManagement.Controls.Add(Me.btnFlashData)
        Me.grpOSManagement.Controls.Add(Me.btnFlashSystem)
        Me.grpOSManagement.Controls.Add(Me.btnFlashUpdate)
        Me.grpOSManagement.Controls.Add(Me.btnFlashRecovery)
        Me.grpOSManagement.Controls.Add(Me.btnFlashKernel)
        Me.grpOSManagement.Location = New System.Drawing.Point(9, 167)
        Me.grpOSManagement.Name = "grpOSManagement"
        Me.grpOSManagement.Size = New System.Drawing.Size(147, 194)
        Me.grpOSManagement.TabIndex = 1
        Me.grpOSManagement.TabStop = False
        Me.grpOSManagement.Text = "OS management"
        '
        'btnFlashSplash
        '
        Me.btnFlashSplash.Location = New System.Drawing.Point(6, 160)
        Me.btnFlashSplash.Name = "btnFlashSplash"
        Me.btnFlashSplash.Size = New System.Drawing.Size(135, 23)
        Me.btnFlashSplash.TabIndex = 5
        Me.btnFlashSplash.Text = "Flash splash*"
        Me.btnFlashSplash.UseVisualStyleBackColor = True
        '
        'btnFlashData
        '
        Me.btnFlashData.Location = New System.Drawing.Point(6, 134)
        Me.btnFlashData.Name = "btnFlashData"
        Me.btnFlashData.Size = New System.Drawing.Size(135, 23)
        Me.btnFlashData.TabIndex = 4
        Me.btnFlashData.Text = "Flash data*"
        Me.btnFlashData.UseVisualStyleBackColor = True
        '
        'btnFlashSystem
        '
        Me.btnFlashSystem.Location = New System.Drawing.Point(6, 105)
        Me.btnFlashSystem.Name = "btnFlashSystem"
        Me.btnFlashSystem.Size = New System.Drawing.Size(135, 23)
        Me.btnFlashSystem.TabIndex = 3
        Me.btnFlashSystem.Text = "Flash system*"
        Me.btnFlashSystem.UseVisualStyleBackColor = True
        '
        'btnFlashUpdate
        '
        Me.btnFlashUpdate.Location = New System.Drawing.Point(6, 76)
        Me.btnFlashUpdate.Name = "btnFlashUpdate"
        Me.btnFlashUpdate.Size = New System.Drawing.Size(135, 23)
        Me.btnFlashUpdate.TabIndex = 2
        Me.btnFlashUpdate.Text = "Flash update.zip***"
        Me.btnFlashUpdate.UseVisualStyleBackColor = True
        '
        'btnFlashRecovery
        '
        Me.btnFlashRecovery.Location = New System.Drawing.Point(6, 48)
        Me.btnFlashRecovery.Name = "btnFlashRecovery"
        Me.btnFlashRecovery.Size = New System.Drawing.Size(135, 22)
        Me.btnFlashRecovery.TabIndex = 1
        Me.btnFlashRecovery.Text = "Flash recovery*"
        Me.btnFlashRecovery.UseVisualStyleBackColor = True
        '
        'btnFlashKernel
        '
        Me.btnFlashKernel.Location = New System.Drawing.Point(6, 19)
        Me.btnFlashKernel.Name = "btnFlashKernel"
        Me.btnFlashKernel.Size = New System.Drawing.Size(135, 23)
        Me.btnFlashKernel.TabIndex = 0
        Me.btnFlashKernel.Text = "Flash kernel*"
        Me.btnFlashKernel.UseVisualStyleBackColor = True
        '
        'grpRootManagement
        '
        Me.grpRootManagement.Controls.Add(Me.btnUnrootYourDevice)
        Me.grpRootManagement.Controls.Add(Me.btnRootYourDevice)
        Me.grpRootManagement.Controls.Add(Me.btnCheckRoot)
        Me.grpRootManagement.Location = New System.Drawing.Point(9, 424)
        Me.grpRootManagement.Name = "grpRootManagement"
        Me.grpRootManagement.Size = New System.Drawing.Size(147, 109)
        Me.grpRootManagement.TabIndex = 3
        Me.grpRootManagement.TabStop = False
        Me.grpRootManagement.Text = "Root management"
        '
        'btnUnrootYourDevice
        '
        Me.btnUnrootYourDevice.Location = New System.Drawing.Point(6, 77)
        Me.btnUnrootYourDevice.Name = "btnUnrootYourDevice"
        Me.btnUnrootYourDevice.Size = New System.Drawing.Size(135, 23)
        Me.btnUnrootYourDevice.TabIndex = 2
        Me.btnUnrootYourDevice.Text = "Unroot your device"
        Me.btnUnrootYourDevice.UseVisualStyleBackColor = True
        '
        'btnRootYourDevice
        '
        Me.btnRootYourDevice.Location = New System.Drawing.Point(6, 48)
        Me.btnRootYourDevice.Name = "btnRootYourDevice"
        Me.btnRootYourDevice.Size = New System.Drawing.Size(135, 23)
        Me.btnRootYourDevice.TabIndex = 1
        Me.btnRootYourDevice.Text = "Root your device"
        Me.btnRootYourDevice.UseVisualStyleBackColor = True
        '
        'btnCheckRoot
        '
        Me.btnCheckRoot.Location = New System.Drawing.Point(6, 19)
        Me.btnCheckRoot.Name = "btnCheckRoot"
        Me.btnCheckRoot.Size = New System.Drawing.Size(135, 23)
        Me.btnCheckRoot.TabIndex = 0
        Me.btnCheckRoot.Text = "Check root"
        Me.btnCheckRoot.UseVisualStyleBackColor = True
        '
        'grpLogging
        '
        Me.grpLogging.Controls.Add(Me.btnLogger)
        Me.grpLogging.Location = New System.Drawing.Point(315, 194)
        Me.grpLogging.Name = "grpLogging"
        Me.grpLogging.Size = New System.Drawing.Size(147, 53)
        Me.grpLogging.TabIndex = 8
        Me.grpLogging.TabStop = False
        Me.grpLogging.Text = "Logging"
        '
        'btnLogger
        '
        Me.btnLogger.Location = New System.Drawing.Point(6, 19)
        Me.btnLogger.Name = "btnLogger"
        Me.btnLogger.Size = New System.Drawing.Size(135, 23)
        Me.btnLogger.TabIndex = 0
        Me.btnLogger.Text = "Logger"
        Me.btnLogger.UseVisualStyleBackColor = True
        '
        'grpAppManagement
        '
        Me.grpAppManagement.Controls.Add(Me.btnZipAlignAPK)
        Me.grpAppManagement.Controls.Add(Me.btnDeodexAPK)
        Me.grpAppManagement.Controls.Add(Me.btnSignAPK)
        Me.grpAppManagement.Controls.Add(Me.btnRepackAPK)
        Me.grpAppManagement.Controls.Add(Me.btnUnpackAPK)
        Me.grpAppManagement.Controls.Add(Me.btnUninstallApk)
        Me.grpAppManagement.Controls.Add(Me.btnInstallApk)
        Me.grpAppManagement.Location = New System.Drawing.Point(162, 80)
        Me.grpAppManagement.Name = "grpAppManagement"
        Me.grpAppManagement.Size = New System.Drawing.Size(147, 225)
        Me.grpAppManagement.TabIndex = 4
        Me.grpAppManagement.TabStop = False
        Me.grpAppManagement.Text = "App management"
        '
        'btnZipAlignAPK
        '
        Me.btnZipAlignAPK.Location = New System.Drawing.Point(6, 193)
        Me.btnZipAlignAPK.Name = "btnZipAlignAPK"
        Me.btnZipAlignAPK.Size = New System.Drawing.Size(135, 23)
        Me.btnZipAlignAPK.TabIndex = 6
        Me.btnZipAlignAPK.Text = "Zip-align APKs"
        Me.btnZipAlignAPK.UseVisualStyleBackColor = True
        '
        'btnDeodexAPK
        '
        Me.btnDeodexAPK.Location = New System.Drawing.Point(6, 164)
        Me.btnDeodexAPK.Name = "btnDeodexAPK"
        Me.btnDeodexAPK.Size = New System.Drawing.Size(135, 23)
        Me.btnDeodexAPK.TabIndex = 5
        Me.btnDeodexAPK.Text = "Deodex APKs / Jars"
        Me.btnDeodexAPK.UseVisualStyleBackColor = True
        '
        'btnSignAPK
        '
        Me.btnSignAPK.Location = New System.Drawing.Point(6, 135)
        Me.btnSignAPK.Name = "btnSignAPK"
        Me.btnSignAPK.Size = New System.Drawing.Size(135, 23)
        Me.btnSignAPK.TabIndex = 4
        Me.btnSignAPK.Text = "Sign APKs"
        Me.btnSignAPK.UseVisualStyleBackColor = True
        '
        'btnRepackAPK
        '
        Me.btnRepackAPK.Location = New System.Drawing.Point(6, 106)
        Me.btnRepackAPK.Name = "btnRepackAPK"
        Me.btnRepackAPK.Size = New System.Drawing.Size(135, 23)
        Me.btnRepackAPK.TabIndex = 3
        Me.btnRepackAPK.Text = "Repack APKs"
        Me.btnRepackAPK.UseVisualStyleBackColor = True
        '
        'btnUnpackAPK
        '
        Me.btnUnpackAPK.Location = New System.Drawing.Point(6, 77)
        Me.btnUnpackAPK.Name = "btnUnpackAPK"
        Me.btnUnpackAPK.Size = New System.Drawing.Size(135, 23)
        Me.btnUnpackAPK.TabIndex = 2
        Me.btnUnpackAPK.Text = "Unpack APKs"
        Me.btnUnpackAPK.UseVisualStyleBackColor = True
        '
        'btnUninstallApk
        '
        Me.btnUninstallApk.Location = New System.Drawing.Point(6, 48)
        Me.btnUninstallApk.Name = "btnUninstallApk"
        Me.btnUninstallApk.Size = New System.Drawing.Size(135, 23)
        Me.btnUninstallApk.TabIndex = 1
        Me.btnUninstallApk.Text = "Uninstall APK"
        Me.btnUninstallApk.UseVisualStyleBackColor = True
        '
        'btnInstallApk
        '
        Me.btnInstallApk.Location = New System.Drawing.Point(6, 19)
        Me.btnInstallApk.Name = "btnInstallApk"
        Me.btnInstallApk.Size = New System.Drawing.Size(135, 23)
        Me.btnInstallApk.TabIndex = 0
        Me.btnInstallApk.Text = "Install APKs"
        Me.btnInstallApk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(12, 544)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(303, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "*You must have a bootloader that supports fastboot commands"
        '
        'grpBackupRestore
        '
        Me.grpBackupRestore.Controls.Add(Me.btnRestoreApps)
        Me.grpBackupRestore.Controls.Add(Me.btnBackupApps)
        Me.grpBackupRestore.Controls.Add(Me.btnBackupManager)
        Me.grpBackupRestore.Location = New System.Drawing.Point(315, 80)
        Me.grpBackupRestore.Name = "grpBackupRestore"
        Me.grpBackupRestore.Size = New System.Drawing.Size(147, 108)
        Me.grpBackupRestore.TabIndex = 7
        Me.grpBackupRestore.TabStop = False
        Me.grpBackupRestore.Text = "Backup/Restore"
        '
        'btnRestoreApps
        '
        Me.btnRestoreApps.Location = New System.Drawing.Point(6, 77)
        Me.btnRestoreApps.Name = "btnRestoreApps"
        Me.btnRestoreApps.Size = New System.Drawing.Size(135, 23)
        Me.btnRestoreApps.TabIndex = 2
        Me.btnRestoreApps.Text = "Restore apps"
        Me.btnRestoreApps.UseVisualStyleBackColor = True
        '
        'btnBackupApps
        '
        Me.btnBackupApps.Location = New System.Drawing.Point(6, 48)
        Me.btnBackupApps.Name = "btnBackupApps"
        Me.btnBackupApps.Size = New System.Drawing.Size(135, 23)
        Me.btnBackupApps.TabIndex = 1
        Me.btnBackupApps.Text = "Backup apps"
        Me.btnBackupApps.UseVisualStyleBackColor = True
        '
        'btnBackupManager
        '
        Me.btnBackupManager.Location = New System.Drawing.Point(6, 19)
        Me.btnBackupManager.Name = "btnBackupManager"
        Me.btnBackupManager.Size = New System.Drawing.Size(135, 23)
        Me.btnBackupManager.TabIndex = 0
        Me.btnBackupManager.Text = "Backup manager"
        Me.btnBackupManager.UseVisualStyleBackColor = True
        '
        'grpDeviceIDConfig
        '
        Me.grpDeviceIDConfig.Controls.Add(Me.btnEditAndroidVersion)
        Me.grpDeviceIDConfig.Controls.Add(Me.btnEditBuildNumber)
        Me.grpDeviceIDConfig.Controls.Add(Me.btnEditDeviceName)
        Me.grpDeviceIDConfig.Location = New System.Drawing.Point(315, 253)
        Me.grpDeviceIDConfig.Name = "grpDeviceIDConfig"
        Me.grpDeviceIDConfig.Size = New System.Drawing.Size(147, 109)
        Me.grpDeviceIDConfig.TabIndex = 9
        Me.grpDeviceIDConfig.TabStop = False
        Me.grpDeviceIDConfig.Text = "Device ID configuration"
        '
        'btnEditAndroidVersion
        '
        Me.btnEditAndroidVersion.Location = New System.Drawing.Point(6, 77)
        Me.btnEditAndroidVersion.Name = "btnEditAndroidVersion"
        Me.btnEditAndroidVersion.Size = New System.Drawing.Size(135, 23)
        Me.btnEditAndroidVersion.TabIndex = 2
        Me.btnEditAndroidVersion.Text = "Edit Android version"
        Me.btnEditAndroidVersion.UseVisualStyleBackColor = True
        '
        'btnEditBuildNumber
        '
        Me.btnEditBuildNumber.Location = New System.Drawing.Point(6, 48)
        Me.btnEditBuildNumber.Name = "btnEditBuildNumber"
        Me.btnEditBuildNumber.Size = New System.Drawing.Size(135, 23)
        Me.btnEditBuildNumber.TabIndex = 1
        Me.btnEditBuildNumber.Text = "Edit build number"
        Me.btnEditBuildNumber.UseVisualStyleBackColor = True
        '
        'btnEditDeviceName
        '
        Me.btnEditDeviceName.Location = New System.Drawing.Point(6, 19)
        Me.btnEditDeviceName.Name = "btnEditDeviceName"
        Me.btnEditDeviceName.Size = New System.Drawing.Size(135, 23)
        Me.btnEditDeviceName.TabIndex = 0
        Me.btnEditDeviceName.Text = "Edit device name"
        Me.btnEditDeviceName.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutput.BackColor = System.Drawing.Color.White
        Me.txtOutput.Location = New System.Drawing.Point(468, 80)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.Size = New System.Drawing.Size(214, 352)
        Me.txtOutput.TabIndex = 12
        '
        'btnClearOutput
        '
        Me.btnClearOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearOutput.Location = New System.Drawing.Point(468, 448)
        Me.btnClearOutput.Name = "btnClearOutput"
        Me.btnClearOutput.Size = New System.Drawing.Size(214, 23)
        Me.btnClearOutput.TabIndex = 13
        Me.btnClearOutput.Text = "Clear output"
        Me.btnClearOutput.UseVisualStyleBackColor = True
        '
        'grpMD5SumCheck
        '
        Me.grpMD5SumCheck.Controls.Add(Me.btnCheckMD5)
        Me.grpMD5SumCheck.Location = New System.Drawing.Point(315, 427)
        Me.grpMD5SumCheck.Name = "grpMD5SumCheck"
        Me.grpMD5SumCheck.Size = New System.Drawing.Size(147, 53)
        Me.grpMD5SumCheck.TabIndex = 11
        Me.grpMD5SumCheck.TabStop = False
        Me.grpMD5SumCheck.Text = "MD5 sum checker"
        '
        'btnCheckMD5
        '
        Me.btnCheckMD5.Location = New System.Drawing.Point(6, 19)
        Me.btnCheckMD5.Name = "btnCheckMD5"
        Me.btnCheckMD5.Size = New System.Drawing.Size(135, 23)
        Me.btnCheckMD5.TabIndex = 0
        Me.btnCheckMD5.Text = "Check MD5"
        Me.btnCheckMD5.UseVisualStyleBackColor = True
        '
        'grpRebooter
        '
        Me.grpRebooter.Controls.Add(Me.btnRebootFromFastboot)
        Me.grpRebooter.Controls.Add(Me.btnRebootBootloader)
        Me.grpRebooter.Controls.Add(Me.btnRebootRecovery)
        Me.grpRebooter.Controls.Add(Me.btnNormalReboot)
        Me.grpRebooter.Location = New System.Drawing.Point(162, 311)
        Me.grpRebooter.Name = "grpRebooter"
        Me.grpRebooter.Size = New System.Drawing.Size(147, 135)
        Me.grpRebooter.TabIndex = 5
        Me.grpRebooter.TabStop = False
        Me.grpRebooter.Text = "Rebooter"
        '
        'btnRebootFromFastboot
        '
        Me.btnRebootFromFastboot.Location = New System.Drawing.Point(6, 105)
        Me.btnRebootFromFastboot.Name = "btnRebootFromFastboot"
        Me.btnRebootFromFastboot.Size = New System.Drawing.Size(135, 23)
        Me.btnRebootFromFastboot.TabIndex = 3
        Me.btnRebootFromFastboot.Text = "Reboot from fastboot*"
        Me.btnRebootFromFastboot.UseVisualStyleBackColor = True
        '
        'btnRebootBootloader
        '
        Me.btnRebootBootloader.Location = New System.Drawing.Point(6, 76)
        Me.btnRebootBootloader.Name = "btnRebootBootloader"
        Me.btnRebootBootloader.Size = New System.Drawing.Size(135, 23)
        Me.btnRebootBootloader.TabIndex = 2
        Me.btnRebootBootloader.Text = "Reboot in bootloader"
        Me.btnRebootBootloader.UseVisualStyleBackColor = True
        '
        'btnRebootRecovery
        '
        Me.btnRebootRecovery.Location = New System.Drawing.Point(6, 47)
        Me.btnRebootRecovery.Name = "btnRebootRecovery"
        Me.btnRebootRecovery.Size = New System.Drawing.Size(135, 23)
        Me.btnRebootRecovery.TabIndex = 1
        Me.btnRebootRecovery.Text = "Reboot in recovery"
        Me.btnRebootRecovery.UseVisualStyleBackColor = True
        '
        'btnNormalReboot
        '
        Me.btnNormalReboot.Location = New System.Drawing.Point(6, 18)
        Me.btnNormalReboot.Name = "btnNormalReboot"
        Me.btnNormalReboot.Size = New System.Drawing.Size(135, 23)
        Me.btnNormalReboot.TabIndex = 0
        Me.btnNormalReboot.Text = "Normal reboot"
        Me.btnNormalReboot.UseVisualStyleBackColor = True
        '
        'grpBootloaderTools
        '
        Me.grpBootloaderTools.Controls.Add(Me.btnLockBootloader)
        Me.grpBootloaderTools.Controls.Add(Me.btnUnlockBootloader)
        Me.grpBootloaderTools.Location = New System.Drawing.Point(162, 452)
        Me.grpBootloaderTools.Name = "grpBootloaderTools"
        Me.grpBootloaderTools.Size = New System.Drawing.Size(147, 81)
        Me.grpBootloaderTools.TabIndex = 6
        Me.grpBootloaderTools.TabStop = False
        Me.grpBootloaderTools.Text = "Bootloader tools"
        '
        'btnLockBootloader
        '
        Me.btnLockBootloader.Location = New System.Drawing.Point(6, 48)
        Me.btnLockBootloader.Name = "btnLockBootloader"
        Me.btnLockBootloader.Size = New System.Drawing.Size(135, 23)
        Me.btnLockBootloader.TabIndex = 1
        Me.btnLockBootloader.Text = "Lock bootloader**"
        Me.btnLockBootloader.UseVisualStyleBackColor = True
        '
        'btnUnlockBootloader
        '
        Me.btnUnlockBootloader.Location = New System.Drawing.Point(6, 19)
        Me.btnUnlockBootloader.Name = "btnUnlockBootloader"
        Me.btnUnlockBootloader.Size = New System.Drawing.Size(135, 23)
        Me.btnUnlockBootloader.TabIndex = 0
        Me.btnUnlockBootloader.Text = "Unlock bootloader**"
        Me.btnUnlockBootloader.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(12, 557)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(269, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "**Only works on Nexus devices (eg. Samsung Nexus S)"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(12, 570)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(368, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "***You must have a custom recovery installed (eg. ClockworkMod Recovery)"
        '
        'grpWipe
        '
        Me.grpWipe.Controls.Add(Me.btnWipe)
        Me.grpWipe.Location = New System.Drawing.Point(315, 368)
        Me.grpWipe.Name = "grpWipe"
        Me.grpWipe.Size = New System.Drawing.Size(147, 53)
        Me.grpWipe.TabIndex = 10
        Me.grpWipe.TabStop = False
        Me.grpWipe.Text = "Wipe"
        '
        'btnWipe
        '
        Me.btnWipe.Location = New System.Drawing.Point(6, 19)
        Me.btnWipe.Name = "btnWipe"
        Me.btnWipe.Size = New System.Drawing.Size(135, 23)
        Me.btnWipe.TabIndex = 0
        Me.btnWipe.Text = "Wipe*"
        Me.btnWipe.UseVisualStyleBackColor = True
        '
        'cmsMenu
        '
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.cmsMenu.Name = "cmsMeunu"
        Me.cmsMenu.Size = New System.Drawing.Size(117, 70)
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Image = My.Resources.Resources.settings_small
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewHelpToolStripMenuItem, Me.WatchTheVideoReviewToolStripMenuItem, Me.WhatsNewToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Image = My.Resources.Resources.help_small
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ViewHelpToolStripMenuItem
        '
        Me.ViewHelpToolStripMenuItem.Image = My.Resources.Resources.help_small
        Me.ViewHelpToolStripMenuItem.Name = "ViewHelpToolStripMenuItem"
        Me.ViewHelpToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ViewHelpToolStripMenuItem.Text = "View Help"
        '
        'WatchTheVideoReviewToolStripMenuItem
        '
        Me.WatchTheVideoReviewToolStripMenuItem.Image = My.Resources.Resources._1353315945_youtube
        Me.WatchTheVideoReviewToolStripMenuItem.Name = "WatchTheVideoReviewToolStripMenuItem"
        Me.WatchTheVideoReviewToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.WatchTheVideoReviewToolStripMenuItem.Text = "Watch the video review"
        '
        'WhatsNewToolStripMenuItem
        '
        Me.WhatsNewToolStripMenuItem.Image = My.Resources.Resources._1353315902_document_new
        Me.WhatsNewToolStripMenuItem.Name = "WhatsNewToolStripMenuItem"
        Me.WhatsNewToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.WhatsNewToolStripMenuItem.Text = "What's new?"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = My.Resources.Resources.info_small
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.exit_small
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'picMenu
        '
        Me.picMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picMenu.Image = My.Resources.Resources.arrow_down_48
        Me.picMenu.Location = New System.Drawing.Point(621, 19)
        Me.picMenu.Name = "picMenu"
        Me.picMenu.Size = New System.Drawing.Size(48, 48)
        Me.picMenu.TabIndex = 18
        Me.picMenu.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.banner_top
        Me.PictureBox1.Location = New System.Drawing.Point(15, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(562, 62)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'Toolbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 593)
        Me.Controls.Add(Me.picMenu)
        Me.Controls.Add(Me.grpWipe)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpBootloaderTools)
        Me.Controls.Add(Me.grpRebooter)
        Me.Controls.Add(Me.grpMD5SumCheck)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnClearOutput)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.grpDeviceIDConfig)
        Me.Controls.Add(Me.grpBackupRestore)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpAppManagement)
        Me.Controls.Add(Me.grpLogging)
        Me.Controls.Add(Me.grpRootManagement)
        Me.Controls.Add(Me.grpOSManagement)
        Me.Controls.Add(Me.grpFileManagement)
        Me.Controls.Add(Me.grpZipManagement)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(710, 632)
        Me.Name = "Toolbox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Android Ultimate Toolbox Pro"
        Me.grpZipManagement.ResumeLayout(False)
        Me.grpFileManagement.ResumeLayout(False)
        Me.grpOSManagement.ResumeLayout(False)
        Me.grpRootManagement.ResumeLayout(False)
        Me.grpLogging.ResumeLayout(False)
        Me.grpAppManagement.ResumeLayout(False)
        Me.grpBackupRestore.ResumeLayout(False)
        Me.grpDeviceIDConfig.ResumeLayout(False)
        Me.grpMD5SumCheck.ResumeLayout(False)
        Me.grpRebooter.ResumeLayout(False)
        Me.grpBootloaderTools.ResumeLayout(False)
        Me.grpWipe.ResumeLayout(False)
        Me.cmsMenu.ResumeLayout(False)
        CType(Me.picMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
