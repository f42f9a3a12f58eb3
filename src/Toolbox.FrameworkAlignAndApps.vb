' Adds the Toolbox form's work on deodexed files, the Android framework, zip-aligning and apps:
' pushing deodexed files to a device, pulling the framework, aligning local APKs, and installing,
' uninstalling, backing up and restoring apps through adb. Most jobs follow one path: a button
' handler collects input, starts a worker thread with that input and shows StatusForm modally. The
' worker reports progress through UpdateStatus and UpdateTextBox and ends by raising an event.
' That event's handler calls itself again through Invoke when it runs off the UI thread, then
' closes StatusForm or reports the result. Device work uses only the first entry of
' android.ConnectedDevices, kept in the shared fields strAndroidSerial and device, which each of
' these methods overwrites.
Imports RegawMOD.Android

Partial Public Class Toolbox

    ''' <summary>
    ''' Parameterless signatures for completion notifications; none of them carries a result or
    ''' message.
    ''' </summary>
    Public Delegate Sub APKRepackedEventHandler()
    Public Delegate Sub APKSignedEventHandler()
    Public Delegate Sub APKUnpackedEventHandler()
    Public Delegate Sub APKsAlignedEventHandler()
    Public Delegate Sub AppBackupFinishedEventHandler()


    ''' <summary>
    ''' Can run on a worker thread, so Invoke passes both arguments to the UI thread and the same
    ''' method runs again through the Else branch. On success in Device mode with Yes chosen,
    ''' StatusForm stays open, and the DeodexedFilesInstalled handler closes it once the install
    ''' thread ends. A mode other than these two cases leaves StatusForm open.
    ''' </summary>
    Public Sub Deodex_DeodexFinished(ByVal successful As Boolean, ByVal mode As DeodexMode) Handles Me.DeodexFinished
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, DeodexMode)(AddressOf Deodex_DeodexFinished), successful, mode)
        Else
            If successful Then
                Select Case mode
                    Case DeodexMode.Computer
                        StatusForm.Close()
                        UpdateTextBox("Finished deodexing APKs.")
                    Case DeodexMode.Device
                        UpdateStatus("Finished deodexing APKs.")
                        If MessageBox.Show("Do you want to install the deodexed system files to your device?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            ' The install runs on its own thread because it waits for the device
                            ' and runs adb commands that would otherwise block the UI thread.
                            Dim installThread As New Threading.Thread(AddressOf InstallDeodexedFiles)
                            installThread.Start()
                        Else
                            StatusForm.Close()
                        End If
                End Select
            Else
                ' A failed job ends here too, and its abort request is cleared for the next wait.
                StatusForm.Close()
                quitWait = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and raises DeodexedFilesInstalled on every exit, so StatusForm is
    ''' closed even after an abort or with no device. In that case the handler still writes its
    ''' finished message. The steps run in order: reach recovery, remount, replace the selected
    ''' folders, clear the cache, then reboot if the setting asks for it. The deodexSystemApp and
    ''' deodexSystemFramework flags choose which folders are replaced.
    ''' </summary>
    Public Sub InstallDeodexedFiles()
        If My.Settings.WaitForDevice Then
            UpdateStatus("Waiting for device... (pres 'Esc' to quit)")
            ' Polls without pausing until a device appears or quitWait turns true; quitWait is not
            ' cleared on this path.
            Do Until android.ConnectedDevices.Count > 0
                If quitWait Then
                    UpdateTextBox("Operation aborted by user.")
                    RaiseEvent DeodexedFilesInstalled()
                    Exit Sub
                End If
            Loop
        Else
            If android.ConnectedDevices.Count = 0 Then
                UpdateTextBox("No devices connected.")
                RaiseEvent DeodexedFilesInstalled()
                Exit Sub
            End If
        End If
        ' Only the first connected device is used, even when several are attached.
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        ' From fastboot the device first boots normally and is waited for, because the adb reboot
        ' to recovery needs the device reachable through adb. An online device goes straight to
        ' recovery. Any other state, such as recovery, skips to the remount.
        If device.State = DeviceState.FASTBOOT Then
            Dim RebootFastboot As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            Dim RebootRecovery As AdbCommand = Adb.FormAdbCommand("reboot recovery")
            UpdateStatus("Rebooting device from fastboot mode...")
            Fastboot.ExecuteFastbootCommandNoReturn(RebootFastboot)
            UpdateStatus("Waiting for device...")
            android.WaitForDevice()
            UpdateStatus("Rebooting device in recovery mode...")
            Adb.ExecuteAdbCommandNoReturn(RebootRecovery)
            UpdateStatus("Waiting for device...")
            android.WaitForDevice()
        ElseIf device.State = DeviceState.ONLINE Then
            Dim RebootRecovery As AdbCommand = Adb.FormAdbCommand("reboot recovery")
            UpdateStatus("Rebooting device in recovery mode...")
            Adb.ExecuteAdbCommandNoReturn(RebootRecovery)
            UpdateStatus("Waiting for device...")
            android.WaitForDevice()
        End If
        ' The remount has to come before the rm and push steps below, which write into /system.
        Dim MountSystemRW As AdbCommand = Adb.FormAdbCommand("remount")
        UpdateStatus("Mounting system as Read-Write...")
        Adb.ExecuteAdbCommandNoReturn(MountSystemRW)
        If deodexSystemApp Then
            ' The old contents are removed before the push, so files missing from the local
            ' systemapp folder do not stay on the device. The chmod runs after the push so the new
            ' files get mode 644.
            Dim RemoveSystemAppFolder As AdbCommand = Adb.FormAdbCommand("shell ""rm /system/app/*""")
            Dim CopySystemApps As AdbCommand = Adb.FormAdbCommand("push """ & deodexedFilesLocation & "\systemapp"" /system/app")
            UpdateStatus("Removing old files...")
            Adb.ExecuteAdbCommandNoReturn(RemoveSystemAppFolder)
            UpdateStatus("Copying deodexed system apps to device...")
            Adb.ExecuteAdbCommandNoReturn(CopySystemApps)
            Dim SetPermsSystemApps As AdbCommand = Adb.FormAdbCommand("shell ""chmod 644 /system/app/*""")
            UpdateStatus("Setting permissions...")
            Adb.ExecuteAdbCommandNoReturn(SetPermsSystemApps)
        End If
        If deodexSystemFramework Then
            Dim RemoveSystemFrameworkFolder As AdbCommand = Adb.FormAdbCommand("shell ""rm /system/framework/*""")
            Dim CopySystemFramework As AdbCommand = Adb.FormAdbCommand("push """ & deodexedFilesLocation & "\systemframework"" /system/framework")
            UpdateStatus("Removing old framework files...")
            Adb.ExecuteAdbCommandNoReturn(RemoveSystemFrameworkFolder)
            UpdateStatus("Copying deodexed system framework to device...")
            Adb.ExecuteAdbCommandNoReturn(CopySystemFramework)
            Dim SetPermsSystemFramework As AdbCommand = Adb.FormAdbCommand("shell ""chmod 644 /system/framework/*""")
            Dim SetPermsAM As AdbCommand = Adb.FormAdbCommand("shell ""chmod 777 /system/framework/am.jar""")
            UpdateStatus("Setting permissions...")
            Adb.ExecuteAdbCommandNoReturn(SetPermsSystemFramework)
            Adb.ExecuteAdbCommandNoReturn(SetPermsAM)
        End If
        ' Runs whichever folders were replaced, so the device builds its cached code again from
        ' the new files.
        Dim RemoveDalvik As AdbCommand = Adb.FormAdbCommand("shell ""rm -r /data/dalvik-cache""")
        UpdateStatus("Clearing dalvik-cache...")
        Adb.ExecuteAdbCommandNoReturn(RemoveDalvik)
        ' Without this setting the device stays in recovery once the job ends.
        If My.Settings.RebootAfterFlash Then
            Dim reboot As AdbCommand = Adb.FormAdbCommand("reboot")
            UpdateStatus("Rebooting device...")
            Adb.ExecuteAdbCommandNoReturn(reboot)
        End If
        RaiseEvent DeodexedFilesInstalled()
    End Sub

    Public Sub InstallDeodexedFiles_DeodexedFilesInstalled() Handles Me.DeodexedFilesInstalled
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf InstallDeodexedFiles_DeodexedFilesInstalled))
        Else
            UpdateTextBox("Finished installing deodexed files.")
            StatusForm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows dialogs, so it runs again on the UI thread through Invoke. Invoke waits, which means
    ''' framePath is already set when GetFramework, the caller, reads it next.
    ''' </summary>
    Public Sub SetupFramework()
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf SetupFramework))
        Else
            Dim locationDialog As New TwoOptionDialog
            With locationDialog
                .Description = "The framework is located on:"
                .Option1 = "Computer"
                .Option2 = "Device"
            End With
            ' Cleared first so that a cancelled folder dialog, or any dialog result other than Yes
            ' or No, also leaves it empty. GetFramework then pulls nothing.
            framePath = ""
            Select Case locationDialog.ShowDialog(Me)
                ' The Yes branch only records an existing folder in settings and leaves framePath
                ' empty, so nothing is pulled.
                Case Windows.Forms.DialogResult.Yes
                    Dim frameworkFolderDialog As New FolderBrowserDialog
                    frameworkFolderDialog.Description = "Select the directory of the framework"
                    frameworkFolderDialog.ShowNewFolderButton = False
                    If frameworkFolderDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        My.Settings.FrameworkLocation = frameworkFolderDialog.SelectedPath
                        My.Settings.Save()
                    End If
                Case Windows.Forms.DialogResult.No
                    Dim saveFolderDialog As New FolderBrowserDialog
                    saveFolderDialog.Description = "Select where should be the framework saved"
                    If saveFolderDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Shown without blocking, because GetFramework continues after this method
                        ' returns; GetFramework_FrameworkGot closes it for the "settings" caller.
                        If Not StatusForm.Visible Then
                            StatusForm.Show()
                            StatusForm.Text = "Setting up framework..."
                        End If
                        framePath = saveFolderDialog.SelectedPath
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The sender string is passed through unchanged to FrameworkGot so its handler knows which
    ''' caller to update. Every exit raises that event, so the handler always runs.
    ''' </summary>
    Public Sub GetFramework(ByVal sender As String)
        SetupFramework()
        ' Empty when nothing should be pulled. After the Yes branch, FrameworkLocation has already
        ' been saved, so the handler still shows the new folder.
        If framePath = "" Then
            RaiseEvent FrameworkGot(sender)
            Exit Sub
        End If
        If My.Settings.WaitForDevice Then
            UpdateStatus("Waiting for device... (pres 'Esc' to quit)")
            Do Until android.ConnectedDevices.Count > 0
                If quitWait Then
                    UpdateTextBox("Operation aborted by user.")
                    RaiseEvent FrameworkGot(sender)
                    Exit Sub
                End If
            Loop
        Else
            If android.ConnectedDevices.Count = 0 Then
                UpdateTextBox("No devices connected.")
                RaiseEvent FrameworkGot(sender)
                Exit Sub
            End If
        End If
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        ' Recovery is accepted as well as Android OS, so the pull can run in either state.
        If device.State <> DeviceState.ONLINE And device.State <> DeviceState.RECOVERY Then
            MessageBox.Show("Your device must be booted into Android OS or in recovery mode before getting the framework.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            RaiseEvent FrameworkGot(sender)
            Exit Sub
        End If
        ' The path is quoted to allow spaces. The pull returns nothing to check, so
        ' FrameworkLocation is saved whenever this point is reached.
        Dim PullFramework As AdbCommand = Adb.FormAdbCommand("pull /system/framework """ & framePath & """")
        UpdateStatus("Copying framework to computer...")
        Adb.ExecuteAdbCommandNoReturn(PullFramework)
        My.Settings.FrameworkLocation = framePath
        My.Settings.Save()
        RaiseEvent FrameworkGot(sender)
    End Sub

    ''' <summary>
    ''' Only the "settings" caller updates the Settings form's text box and closes StatusForm. Any
    ''' other sender leaves both unchanged.
    ''' </summary>
    Public Sub GetFramework_FrameworkGot(ByVal sender As String) Handles Me.FrameworkGot
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf GetFramework_FrameworkGot), sender)
        Else
            If sender = "settings" Then
                Settings.txtFrameworkLocation.Text = My.Settings.FrameworkLocation
                Settings.Refresh()
                If StatusForm.Visible Then StatusForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' AlignAgent = 1 tells the APKsAligned handler to close StatusForm; any other value leaves it
    ''' open. The thread starts before ShowDialog because ShowDialog blocks until the worker's event
    ''' closes the form.
    ''' </summary>
    Private Sub btnZipAlignAPK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZipAlignAPK.Click
        Dim apkDialog As New OpenFileDialog
        With apkDialog
            .Title = "Choose APKs to zip-align"
            .Filter = "Android application packages (*.apk)|*.apk"
            .Multiselect = True
        End With
        If apkDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            AlignAgent = 1
            Dim alignThread As New Threading.Thread(AddressOf ZipAlignAPKs)
            alignThread.Start(apkDialog.FileNames)
            StatusForm.Text = "Zip-aligning APKs..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub


    ''' <summary>
    ''' Each file is aligned into a sibling .tmp file, which then replaces the original. For
    ''' example, C:\a\app.apk is written to C:\a\app.apk.tmp; when the exit code is 0, that file is
    ''' copied over app.apk and deleted. APKsAligned is raised once, after all files, however many
    ''' failed.
    ''' </summary>
    Public Sub ZipAlignAPKs(files As String())
        For Each filename As String In files
            Dim outputfile As String = filename & ".tmp"
            ' The zipalign binary is taken from the binaries folder under AppDataPath.
            Dim binPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\binaries\"
            Dim ZipAlignProcess As New Process
            With ZipAlignProcess.StartInfo
                .FileName = binPath & "zipalign"
                ' -f lets zipalign overwrite a .tmp left by an earlier run, and 4 is the alignment
                ' in bytes.
                .Arguments = "-f 4 """ & filename & """ """ & outputfile & """"
                .UseShellExecute = False
                .CreateNoWindow = True
            End With
            UpdateStatus("Zip-aligning '" & New IO.FileInfo(filename).Name & "'...")
            ZipAlignProcess.Start()
            ' The copy below must wait for zipalign to finish writing the output file; a file that
            ' zipalign refused is left as it was.
            ZipAlignProcess.WaitForExit()
            If ZipAlignProcess.ExitCode = 0 Then
                FileIO.FileSystem.CopyFile(outputfile, filename, True)
                UpdateStatus("Removing temporary file...")
                FileIO.FileSystem.DeleteFile(outputfile)
            Else
                UpdateTextBox("Error: '" & New IO.FileInfo(filename).Name & "' could not be zip-aligned.")
            End If
            ZipAlignProcess.Dispose()
        Next
        RaiseEvent APKsAligned()
    End Sub

    ''' <summary>
    ''' Always writes the finished line, but closes StatusForm only when AlignAgent is 1.
    ''' </summary>
    Public Sub AlignAPKs_APKsAligned() Handles Me.APKsAligned
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf AlignAPKs_APKsAligned))
        Else
            UpdateTextBox("Finished zip-aligning APKs.")
            If AlignAgent = 1 Then StatusForm.Close()
        End If
    End Sub

    Private Sub btnInstallApk_Click(sender As System.Object, e As System.EventArgs) Handles btnInstallApk.Click
        Dim apkDialog As New OpenFileDialog
        With apkDialog
            .Title = "Choose APKs to install"
            .Filter = "Android application packages (*.apk)|*.apk"
            .Multiselect = True
        End With
        If apkDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Started before ShowDialog, which blocks until the AppsInstalled handler ends the
            ' job.
            Dim t As New Threading.Thread(AddressOf InstallAPKs)
            t.Start(apkDialog.FileNames)
            StatusForm.Text = "Installing APKs..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Installs each APK with adb install; the message names those that the device refused.
    ''' </summary>
    Public Sub InstallAPKs(ByVal apks() As String)
        Try
            ' A non-Nothing return from CheckDevice stops the job before any install, and that
            ' string becomes the failure message.
            Dim stopReason As String = CheckDevice("Your device must be booted into Android OS before installing apps.", "Device not booted into Android OS.", DeviceState.ONLINE)
            If stopReason IsNot Nothing Then
                RaiseEvent AppsInstalled(False, stopReason)
                Exit Sub
            End If
            Dim failed As New List(Of String)
            For Each apk As String In apks
                Dim name As String = New IO.FileInfo(apk).Name
                UpdateStatus("Installing '" & name & "' to the device...")
                ' The path is quoted to allow spaces. Success is judged by a case-sensitive search
                ' for "Success" in adb's output. For example, if two of three files fail, the
                ' message reads "These apps were not installed: a.apk, c.apk".
                Dim result As String = Adb.ExecuteAdbCommand(Adb.FormAdbCommand("install """ & apk & """"))
                UpdateTextBox(result)
                If Not result.Contains("Success") Then failed.Add(name)
            Next
            If failed.Count = 0 Then
                RaiseEvent AppsInstalled(True, "")
            Else
                RaiseEvent AppsInstalled(False, "These apps were not installed: " & String.Join(", ", failed))
            End If
        Catch ex As Exception
            RaiseEvent AppsInstalled(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Exit Sub after Invoke keeps ReportJob from running a second time on the worker thread.
    ''' </summary>
    Public Sub InstallAPKs_AppsInstalled(ByVal successful As Boolean, ByVal message As String) Handles Me.AppsInstalled
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf InstallAPKs_AppsInstalled), successful, message)
            Exit Sub
        End If
        ReportJob(successful, message, "Apps installed successfully!", "Apps installed unsuccessfully!")
    End Sub

    ''' <summary>
    ''' Checks the device on the UI thread before showing the chooser. The chooser receives the raw
    ''' output of pm list packages.
    ''' </summary>
    Private Sub btnUninstallApk_Click(sender As System.Object, e As System.EventArgs) Handles btnUninstallApk.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        If device.State <> DeviceState.ONLINE Then
            MessageBox.Show("Your device must be booted into Android OS before uninstalling apps. Please reboot your device and try again.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim chooseApps As New ChooseItemDialog
        With chooseApps
            .Description = "Choose apps you want to uninstall:"
            .Mode = ChooseItemDialog.DialogMode.User
            .Items = Adb.ExecuteAdbCommand(Adb.FormAdbCommand("shell ""pm list packages"""))
        End With
        If chooseApps.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim t As New Threading.Thread(AddressOf UninstallAPKs)
            ' ChosenItem is passed to UninstallAPKs, whose parameter is a string array.
            t.Start(chooseApps.ChosenItem)
            StatusForm.Text = "Uninstalling APKs..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Uninstalls each chosen package with adb uninstall; the message names those that failed.
    ''' </summary>
    Public Sub UninstallAPKs(ByVal packages() As String)
        Try
            Dim failed As New List(Of String)
            For Each package As String In packages
                UpdateStatus("Uninstalling '" & package & "'...")
                ' The package name goes unquoted. Output without "Success" puts that package in
                ' the failure message.
                Dim result As String = Adb.ExecuteAdbCommand(Adb.FormAdbCommand("uninstall " & package))
                UpdateTextBox(result)
                If Not result.Contains("Success") Then failed.Add(package)
            Next
            If failed.Count = 0 Then
                RaiseEvent UninstallFinished(True, "")
            Else
                RaiseEvent UninstallFinished(False, "These apps were not uninstalled: " & String.Join(", ", failed))
            End If
        Catch ex As Exception
            RaiseEvent UninstallFinished(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Like the install handler, it returns after Invoke so ReportJob runs once, on the UI thread.
    ''' </summary>
    Public Sub UninstallAPKs_UninstallFinished(ByVal successful As Boolean, ByVal message As String) Handles Me.UninstallFinished
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf UninstallAPKs_UninstallFinished), successful, message)
            Exit Sub
        End If
        ReportJob(successful, message, "Apps uninstalled successfully!", "Apps uninstalled unsuccessfully!")
    End Sub

    ''' <summary>
    ''' Builds an adb backup command line from the dialog's check boxes; the list offered comes from
    ''' pm list packages -3. For example, all apps without system apps, file C:\b.ab, APKs on and
    ''' shared data off gives: backup -all -nosystem -f "C:\b.ab" -apk -noshared. The selected-apps
    ''' check is independent of -all, so both can appear.
    ''' </summary>
    Private Sub btnBackupApps_Click(sender As System.Object, e As System.EventArgs) Handles btnBackupApps.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        If device.State <> DeviceState.ONLINE Then
            MessageBox.Show("Your device must be booted into Android OS before performing app backups. Please reboot your device and try again.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim AppBackup As New AppBackupConfigurator
        Dim command As String
        Dim listPackages As AdbCommand = Adb.FormAdbCommand("shell ""pm list packages -3""")
        AppBackup.Items = Adb.ExecuteAdbCommand(listPackages)
        If AppBackup.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            command = "backup "
            With AppBackup
                If .chbBackupAllApps.Checked Then
                    command += "-all "
                    If .chbIncludeSystemApps.Checked Then
                        command += "-system "
                    Else
                        command += "-nosystem "
                    End If
                End If
                command += "-f """ & .FileName & """ "
                If .chbIncludeAPKs.Checked Then
                    command += "-apk "
                Else
                    command += "-noapk "
                End If
                If .chbBackupSharedData.Checked Then
                    command += "-shared "
                Else
                    command += "-noshared "
                End If
                If .chbBackupSelectedApps.Checked Then
                    Dim selectedApps As String = ""
                    ' Each checked item adds its text and a trailing space, for example "com.a
                    ' com.b ".
                    For Each item As ListViewItem In .lstItems.CheckedItems
                        selectedApps += item.Text & " "
                    Next
                    ' The length check skips Remove when nothing is checked, where Remove(-1, 1)
                    ' would fail. Otherwise the last trailing space is removed.
                    If selectedApps.Length > 0 Then
                        command += selectedApps.Remove(selectedApps.Length - 1, 1)
                    End If
                End If
            End With
            ' Shown before the thread starts because adb backup waits for a confirmation on the
            ' device.
            MessageBox.Show("The backup process will now start. Please unlock your devie now and wait for the confirmation window to appear. You will be prompted to enter a password for the backup and confirm the operation. Keep the password in a safe place because you'll need it to restore the backup afterwards.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Dim t As New Threading.Thread(AddressOf PerformAppBackup)
            t.Start(command)
            StatusForm.Text = "Backing up apps"
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. ExecuteAdbCommand blocks until adb returns, its output is
    ''' discarded, and AppBackupFinished is raised whatever the outcome.
    ''' </summary>
    Public Sub PerformAppBackup(command As String)
        Dim backup As AdbCommand = Adb.FormAdbCommand(command)
        UpdateStatus("Performing backup (check devie for progress)...")
        Adb.ExecuteAdbCommand(backup)
        RaiseEvent AppBackupFinished()
    End Sub
    ''' <summary>
    ''' Closes StatusForm and reports that the backup finished. It does not look at how the backup
    ''' ended.
    ''' </summary>
    Public Sub PerformAppBackup_AppBackupFinished() Handles Me.AppBackupFinished
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf PerformAppBackup_AppBackupFinished))
        Else
            StatusForm.Close()
            UpdateTextBox("App backup finished.")
        End If
    End Sub

    ''' <summary>
    ''' Checks the device on the UI thread, then quotes the chosen .ab path into an adb restore
    ''' command.
    ''' </summary>
    Private Sub btnRestoreApps_Click(sender As System.Object, e As System.EventArgs) Handles btnRestoreApps.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        If device.State <> DeviceState.ONLINE Then
            MessageBox.Show("Your device must be booted into Android OS before restoring apps. Please reboot your device and try again.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim AppRestore As New OpenFileDialog
        With AppRestore
            .Title = "Select Android backup"
            .Filter = "Android backup files (*.ab)|*.ab"
        End With
        If AppRestore.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim command As String = "restore """ & AppRestore.FileName & """"
            MessageBox.Show("The restore process will now start. Please unlock your device and wait for the confirmation window to appear. You will be prompted to enter the password you have previously set for the backup and to confirm the operation.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Dim t As New Threading.Thread(AddressOf PerformAppRestore)
            t.Start(command)
            StatusForm.Text = "Restoring apps"
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Like PerformAppBackup: adb's output is ignored, and AppsRestored is raised whatever the
    ''' outcome.
    ''' </summary>
    Public Sub PerformAppRestore(command As String)
        Dim restore As AdbCommand = Adb.FormAdbCommand(command)
        UpdateStatus("Restoring apps (check device for progress)...")
        Adb.ExecuteAdbCommand(restore)
        RaiseEvent AppsRestored()
    End Sub
    ''' <summary>
    ''' Closes StatusForm and reports that the restore finished, whatever the result.
    ''' </summary>
    Public Sub PerformAppRestore_AppsRestored() Handles Me.AppsRestored
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf PerformAppRestore_AppsRestored))
        Else
            StatusForm.Close()
            UpdateTextBox("Finished restoring apps.")
        End If
    End Sub

End Class
