Imports System.IO
Imports System.Threading
Imports RegawMOD.Android

Partial Public Class Toolbox
    Inherits Form

    'Build.prop editing
    Public Sub SetBuildProperty(key As String, value As String)
        ' Pulls build.prop, rewrites matching lines, remounts and pushes it back. Any exception is
        ' reported in the output instead of escaping.
        Try
            Dim newBuildPropPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\newbuild.prop"
            Dim buildPropPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\build.prop"
            ' Local paths are quoted because the AppData path can contain spaces.
            Dim pullCommand As AdbCommand = Adb.FormAdbCommand("pull /system/build.prop """ & buildPropPath & """")
            Dim remountCommand As AdbCommand = Adb.FormAdbCommand("remount")
            Dim pushCommand As AdbCommand = Adb.FormAdbCommand("push """ & newBuildPropPath & """ /system/build.prop")

            ' Removes the previous copy. If the pull then fails, the reader throws and the error
            ' path runs, instead of editing a stale file.
            If FileIO.FileSystem.FileExists(buildPropPath) Then FileIO.FileSystem.DeleteFile(buildPropPath)
            Adb.ExecuteAdbCommandNoReturn(pullCommand)

            'Let's read the current build.prop
            Dim reader As New StreamReader(buildPropPath)
            ' A multiline TextBox is used only to split the file into lines.
            Dim txtBuildProp As New TextBox
            txtBuildProp.Multiline = True
            txtBuildProp.Text = reader.ReadToEnd
            reader.Dispose()
            reader.Close()

            Dim lines As String() = txtBuildProp.Lines
            txtBuildProp.Clear()
            For Each line As String In lines
                ' Every line that sets the key is replaced; a longer key that shares the prefix is
                ' kept. If no line matches, the property is not added.
                If line.StartsWith(key & "=") Then
                    line = key & "=" & value
                End If
                ' Lines are rejoined with LF only and a trailing LF is added, so CRLF input comes
                ' back as LF.
                txtBuildProp.Text = txtBuildProp.Text & line & vbLf
            Next

            'Let's write the new build.prop and push it to the device
            If FileIO.FileSystem.FileExists(newBuildPropPath) Then FileIO.FileSystem.DeleteFile(newBuildPropPath)
            ' False overwrites the file. It is written in UTF-8 without a byte-order mark, as it
            ' was read.
            Dim writer As New StreamWriter(newBuildPropPath, False, New System.Text.UTF8Encoding(False))
            writer.Write(txtBuildProp.Text)
            writer.Dispose()
            writer.Close()

            ' /system is mounted read-only by default, and the push below needs it writable.
            Adb.ExecuteAdbCommand(remountCommand)
            UpdateTextBox(Adb.ExecuteAdbCommand(pushCommand))
            MessageBox.Show("Device name edited successfully!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            UpdateTextBox("Device name edited successfully!")
        Catch ex As Exception
            MessageBox.Show("Device name was not edited successfully! Check the output for more info.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            UpdateTextBox("Device name was not edited successfully!")
            UpdateTextBox(ex.Message)
        End Try
    End Sub

    Private Sub btnEditBuildNumber_Click(sender As Object, e As EventArgs) Handles btnEditBuildNumber.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Only the first connected device is used. The shared serial and device fields are
        ' overwritten by every handler.
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        ' Reading and pushing properties through adb needs Android fully booted.
        If device.State = DeviceState.ONLINE Then
            Dim editDialog As New TextDialog
            With editDialog
                .Text = "Edit build number"
                .Description = "Enter the new value for the build number:"
                .InitialValue = device.BuildProp.GetProp("ro.build.display.id")
            End With

            If editDialog.ShowDialog(Me) = DialogResult.OK Then
                SetBuildProperty("ro.build.display.id", editDialog.TextValue)
            End If
        Else
            MessageBox.Show("Your device must be booted into Android OS before editing build number.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub btnEditAndroidVersion_Click(sender As Object, e As EventArgs) Handles btnEditAndroidVersion.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        If device.State = DeviceState.ONLINE Then
            Dim editDialog As New TextDialog
            With editDialog
                .Text = "Edit Android version"
                .Description = "Enter the new value for the Android version:"
                .InitialValue = device.BuildProp.GetProp("ro.build.version.release")
            End With

            If editDialog.ShowDialog(Me) = DialogResult.OK Then
                SetBuildProperty("ro.build.version.release", editDialog.TextValue)
            End If
        Else
            MessageBox.Show("Your device must be booted into Android OS before editing build number.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub btnEditDeviceName_Click(sender As Object, e As EventArgs) Handles btnEditDeviceName.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        If device.State = DeviceState.ONLINE Then
            Dim editDialog As New TextDialog
            With editDialog
                .Text = "Edit device name"
                .Description = "Enter the new value for the device name:"
                .InitialValue = device.BuildProp.GetProp("ro.product.model")
            End With

            If editDialog.ShowDialog(Me) = DialogResult.OK Then
                SetBuildProperty("ro.product.model", editDialog.TextValue)
            End If
        Else
            MessageBox.Show("Your device must be booted into Android OS before editing device name.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    'Root
    Private Sub btnCheckRoot_Click(sender As Object, e As EventArgs) Handles btnCheckRoot.Click
        If android.ConnectedDevices.Count = 0 Then
            MessageBox.Show("Please connect a device first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        If device.State = DeviceState.ONLINE Then
            Try
                ' On a rooted device su runs id as root, which answers uid=0.
                Dim idCommand As AdbCommand = Adb.FormAdbCommand("shell ""su -c id""")
                If Adb.ExecuteAdbCommand(idCommand).Contains("uid=0") Then
                    MessageBox.Show("Your device is rooted.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    UpdateTextBox("Your device is rooted.")
                Else
                    MessageBox.Show("Your device is not rooted.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    UpdateTextBox("Your device is not rooted.")
                End If
            Catch ex As Exception
                MessageBox.Show("Root access was not checked successfully! Check the output for more info.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                UpdateTextBox("Root access was not checked successfully!")
                UpdateTextBox(ex.Message)
            End Try
        Else
            MessageBox.Show("Your device must be booted into Android OS before checking root access.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub btnRootYourDevice_Click(sender As Object, e As EventArgs) Handles btnRootYourDevice.Click
        Dim NewTh As New Thread(AddressOf RootDevice)
        NewTh.Start()
        StatusForm.Text = "Rooting device..."
        StatusForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Puts the su binary from the tools folder into /system/xbin with the setuid bit set.
    ''' </summary>
    Public Sub RootDevice()
        Try
            Dim stopReason As String = CheckDevice("Your device must be booted into Android OS before rooting it.", "Device not booted into Android OS.", DeviceState.ONLINE)
            If stopReason IsNot Nothing Then
                RaiseEvent DeviceRooted(False, stopReason)
                Exit Sub
            End If
            UpdateStatus("Mounting system as Read-Write...")
            UpdateTextBox(Adb.ExecuteAdbCommand(Adb.FormAdbCommand("remount")))
            UpdateStatus("Copying su to the device...")
            UpdateTextBox(Adb.ExecuteAdbCommand(Adb.FormAdbCommand("push """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\su"" /system/xbin/su")))
            UpdateStatus("Setting permissions...")
            UpdateTextBox(Adb.ExecuteAdbCommand(Adb.FormAdbCommand("shell ""chmod 06755 /system/xbin/su""")))
            RaiseEvent DeviceRooted(True, "")
        Catch ex As Exception
            RaiseEvent DeviceRooted(False, ex.Message)
        End Try
    End Sub

    Public Sub RootDevice_DeviceRooted(ByVal successful As Boolean, ByVal message As String) Handles Me.DeviceRooted
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf RootDevice_DeviceRooted), successful, message)
            Exit Sub
        End If
        ReportJob(successful, message, "Device rooted successfully!", "Device rooted unsuccessfully!")
    End Sub

    Private Sub btnUnrootYourDevice_Click(sender As Object, e As EventArgs) Handles btnUnrootYourDevice.Click
        Dim NewTh As New Thread(AddressOf UnrootDevice)
        NewTh.Start()
        StatusForm.Text = "Unrooting device..."
        StatusForm.ShowDialog(Me)
    End Sub

    Public Sub UnrootDevice()
        Try
            Dim stopReason As String = CheckDevice("Your device must be booted into Android OS before unrooting it.", "Device not booted into Android OS.", DeviceState.ONLINE)
            If stopReason IsNot Nothing Then
                RaiseEvent DeviceUnrooted(False, stopReason)
                Exit Sub
            End If
            UpdateStatus("Mounting system as Read-Write...")
            UpdateTextBox(Adb.ExecuteAdbCommand(Adb.FormAdbCommand("remount")))
            UpdateStatus("Removing su from the device...")
            UpdateTextBox(Adb.ExecuteAdbCommand(Adb.FormAdbCommand("shell ""rm /system/xbin/su""")))
            RaiseEvent DeviceUnrooted(True, "")
        Catch ex As Exception
            RaiseEvent DeviceUnrooted(False, ex.Message)
        End Try
    End Sub

    Public Sub UnrootDevice_DeviceUnrooted(ByVal successful As Boolean, ByVal message As String) Handles Me.DeviceUnrooted
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf UnrootDevice_DeviceUnrooted), successful, message)
            Exit Sub
        End If
        ReportJob(successful, message, "Device unrooted successfully!", "Device unrooted unsuccessfully!")
    End Sub

    'MD5
    Private Sub btnCheckMD5_Click(sender As Object, e As EventArgs) Handles btnCheckMD5.Click
        Dim fileDialog As New OpenFileDialog
        With fileDialog
            .Title = "Choose file to check"
            .Filter = "All files (*.*)|*.*"
        End With

        If fileDialog.ShowDialog(Me) = DialogResult.OK Then
            Dim sum As String
            Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create(), stream As FileStream = File.OpenRead(fileDialog.FileName)
                sum = BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", "").ToLowerInvariant()
            End Using
            UpdateTextBox("MD5 sum of '" & New FileInfo(fileDialog.FileName).Name & "': " & sum)

            Dim sumDialog As New TextDialog
            With sumDialog
                .Text = "Check MD5"
                .Description = "Enter the MD5 sum to compare with:"
            End With
            If sumDialog.ShowDialog(Me) = DialogResult.OK Then
                If String.Equals(sumDialog.TextValue.Trim(), sum, StringComparison.OrdinalIgnoreCase) Then
                    MessageBox.Show("The MD5 sums match!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    UpdateTextBox("The MD5 sums match!")
                Else
                    MessageBox.Show("The MD5 sums don't match!", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    UpdateTextBox("The MD5 sums don't match!")
                End If
            End If
        End If
    End Sub

    Private Sub btnClearOutput_Click(sender As Object, e As EventArgs) Handles btnClearOutput.Click
        txtOutput.Clear()
    End Sub

    'Bootloader
    Private Sub btnUnlockBootloader_Click(sender As Object, e As EventArgs) Handles btnUnlockBootloader.Click
        If MessageBox.Show("Caution! Unlocking the bootloader voids your warranty and exposes your device to risk. Are you sure you want to continue?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            If android.ConnectedDevices.Count = 0 Then
                MessageBox.Show("No device connected. Please connect a device and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            Try
                strAndroidSerial = android.ConnectedDevices(0)
                device = android.GetConnectedDevice(strAndroidSerial)
                ' oem lock and oem unlock are fastboot commands, so the device must be in fastboot
                ' mode.
                If device.State <> DeviceState.FASTBOOT Then
                    MessageBox.Show("Your device must be booted into fastboot mode before unlocking the bootloader.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' The command returns before the user confirms on the phone, so success only means
                ' the prompt was sent.
                Dim unlockCommand As FastbootCommand = Fastboot.FormFastbootCommand("oem unlock")
                Fastboot.ExecuteFastbootCommand(unlockCommand)
                MessageBox.Show("An unlock prompt was sent to your device. Please check your device and confirm it to unlock the bootloader.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                UpdateTextBox("Unlock prompt sent successfully!")
            Catch ex As Exception
                MessageBox.Show("Your bootloader was not unlocked successfully! Check the output for more info.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                UpdateTextBox("Your bootloader was not unlocked successfully!")
                UpdateTextBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnLockBootloader_Click(sender As Object, e As EventArgs) Handles btnLockBootloader.Click
        If MessageBox.Show("With unlocking the bootloader, you will lose many functions, including glashing ROMs and kernels on your device. Are you sure you want to continue?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            If android.ConnectedDevices.Count = 0 Then
                MessageBox.Show("No device connected. Please connect a device and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            Try
                strAndroidSerial = android.ConnectedDevices(0)
                device = android.GetConnectedDevice(strAndroidSerial)
                If device.State <> DeviceState.FASTBOOT Then
                    MessageBox.Show("Your device must be booted into fastboot mode before locking the bootloader.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' As with unlocking, the device still has to confirm.
                Dim lockCommand As FastbootCommand = Fastboot.FormFastbootCommand("oem lock")
                Fastboot.ExecuteFastbootCommand(lockCommand)
                MessageBox.Show("A lock prompt was sent to your device. Please check your device and confirm it to lock the bootloader.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                UpdateTextBox("Lock prompt sent successfully!")
            Catch ex As Exception
                MessageBox.Show("Your bootloader was not locked successfully! Check the output for more info.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                UpdateTextBox("Your bootloader was not locked successfully!")
                UpdateTextBox(ex.Message)
            End Try
        End If
    End Sub

    'Menu stuff
    Private Sub picMenu_Click(sender As Object, e As EventArgs) Handles picMenu.Click
        picMenu.Image = My.Resources.arrow_up_48
        cmsMenu.Show(MousePosition)
    End Sub


    Private Sub cmsMenu_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles cmsMenu.Closed
        ' Resets the arrow however the menu closed, whether by choice, Escape or a click
        ' elsewhere.
        picMenu.Image = My.Resources.arrow_down_48
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        Settings.Show(Me)
    End Sub

    Private Sub ViewHelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewHelpToolStripMenuItem.Click
        ' The help file must sit next to the executable.
        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\Android_Ultimate_Toolbox_Pro_help.chm")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim newAbout As New About
        newAbout.ShowDialog(Me)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub Toolbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Let's call for an autoupdate
        If Not FileIO.FileSystem.DirectoryExists(My.Settings.FrameworkLocation) Then My.Settings.FrameworkLocation = ""
        My.Settings.Save()

        If My.Settings.AutoUpdateCheck Then
            ' The download runs off the UI thread so loading is not blocked. The thread is not
            ' marked IsBackground, so the process stays alive until the check finishes.
            Dim updateThread As New Thread(AddressOf CheckForUpdates)
            updateThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the update thread, so these message boxes have no owner form.
    ''' </summary>
    Public Sub CheckForUpdates()
        If My.Computer.Network.IsAvailable Then
            'Let's get the update file
            Try
                Dim updateFilePath As String = AppDataPath & "\Android Ultimate Toolbox Pro\version.txt"
                Dim currentVersion As String = My.Application.Info.Version.ToString
                Dim latestVersion As String

                If My.Computer.FileSystem.FileExists(updateFilePath) Then My.Computer.FileSystem.DeleteFile(updateFilePath)
                My.Computer.Network.DownloadFile(
                    My.Settings.UpdateSite & "version.txt",
                    updateFilePath)

                'Let's check if there's a new version available
                latestVersion = My.Computer.FileSystem.ReadAllText(updateFilePath)

                If Not currentVersion = latestVersion Then
                    DownloadUpdater(latestVersion)
                End If
            Catch
                MessageBox.Show("There was a problem checking for updates. Please check your Internet connection, or report the error", "Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else
            MessageBox.Show("No network available. Please connect your computer to the Internet to check for updates.", "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Public Sub DownloadUpdater(newVersion As String)
        ' This is called from the update thread. The dialog must be created on the UI thread, and
        ' Invoke blocks the caller until the dialog closes.
        If InvokeRequired Then
            Invoke(New Action(Of String)(AddressOf DownloadUpdater), newVersion)
        Else
            Dim updater As UpdaterDownloader
            updater = New UpdaterDownloader(newVersion)
            updater.ShowDialog()
        End If
    End Sub


    Private Sub Toolbox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If My.Settings.FirstLaunch Then
            If MessageBox.Show("Welcome to Android Ultimate Toolbox Pro! It looks like it's your first time using this program, " & _
                               "so why not check out the help topics to get you started? Would you like to check them out now?", Text, _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ViewHelpToolStripMenuItem_Click(sender, e)
            End If

            ' Cleared whatever the user answered, so the welcome prompt appears once.
            My.Settings.FirstLaunch = False
            My.Settings.Save()
        End If
    End Sub

    Private Sub WatchTheVideoReviewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
WatchTheVideoReviewToolStripMenuItem.Click
        Process.Start("http://video.example/toolbox-review")
    End Sub

    Private Sub WhatsNewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WhatsNewToolStripMenuItem.Click
        Process.Start("http://news.example/toolbox-whats-new")
    End Sub

    'UNPACK AND REPACK APK STUFF
    Private Sub btnUnpackAPK_Click(sender As Object, e As EventArgs) Handles btnUnpackAPK.Click
        Dim unpackManager As New UnpackRepackManager
        unpackManager.ManagerType = "unpack"
        If unpackManager.ShowDialog(Me) = DialogResult.OK Then
            'Unpack
            Dim thd As New Thread(AddressOf UnpackAPK)
            ' Started before ShowDialog, because ShowDialog blocks until the worker's completion
            ' handler closes the status form.
            thd.Start(unpackManager.lvwAPKs)

            StatusForm.Text = "Unpacking APKs"
            StatusForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by btnUnpackAPK_Click and ends by raising APKUnpacked,
    ''' which closes the status dialog.
    ''' </summary>
    Public Sub UnpackAPK(lvwAPKList As ListView)
        If My.Settings.AskForFrameworkDependencies Then
            AskForDependencies(AppDataPath & "\Android Ultimate Toolbox Pro\Temp\")
        End If

        For Each item As ListViewItem In lvwAPKList.Items
            Dim strAPK As String
            Dim strAPKName As String
            ' "true" means the package lives in /system/app on the device and is pulled first.
            ' Otherwise item.Text is already a local path. SubItems(1) is the output folder.
            If item.SubItems(2).Text = "true" Then
                If android.ConnectedDevices.Count = 0 Then
                    UpdateTextBox("Error: no device connected. Skipping '" & item.Text & "'...")
                    Continue For
                End If

                strAndroidSerial = android.ConnectedDevices(0)
                device = android.GetConnectedDevice(strAndroidSerial)
                If device.State <> DeviceState.ONLINE Then
                    UpdateTextBox("Error: device not booted in Android OS. Skipping '" & item.Text & "'...")
                    Continue For
                End If

                'Pull the package
                Dim strTempLocation As String = AppDataPath & "\Android Ultimate Toolbox Pro\Temp\"
                If My.Settings.AskForFrameworkDependencies Then
                    AskForDependencies(strTempLocation)
                End If

                strAPK = AppDataPath & "\Android Ultimate Toolbox Pro\" & item.Text
                strAPKName = item.Text

                Dim pull As AdbCommand = Adb.FormAdbCommand("pull /system/app/" & item.Text & " """ & strAPK & """")
                UpdateStatus("Copying '" & item.Text & "' to the computer...")
                UpdateTextBox(Adb.ExecuteAdbCommand(pull))
            Else
                strAPK = item.Text
                strAPKName = New FileInfo(strAPK).Name
            End If

            ' The single space keeps "d" and "-f" apart when no framework is used: d -f "a.apk"
            ' -o "out" versus d --frame-path "C:\fw" -f "a.apk" -o "out".
            Dim applyFrame As String = " "
            If My.Settings.UseFrameworkForUnpackRepack Then applyFrame = " --frame-path """ &
                My.Settings.FrameworkLocation & """"

            'Let's unpack the package
            UpdateStatus("Unpacking " & strAPKName & "...")
            Dim unpackResult As New Process
            With unpackResult.StartInfo
                .FileName = "java"
                .Arguments = "-jar """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\apktool.jar"" d" & _
                    applyFrame & " -f """ & strAPK & """ -o """ & item.SubItems(1).Text & """"
                .CreateNoWindow = True
                .UseShellExecute = False
                .RedirectStandardOutput = True
            End With

            unpackResult.Start()
            ' apktool's output is read to its end first, as apktool stalls once the pipe is full.
            ' Blocks the worker until apktool exits, so the next package is not started and the
            ' pulled copy is not deleted while still in use.
            unpackResult.StandardOutput.ReadToEnd()
            unpackResult.WaitForExit()
            'Let's remove the temporary files
            If item.SubItems(2).Text = "true" Then
                ' Removes the pulled copy once apktool has finished with it.
                If FileIO.FileSystem.FileExists(strAPK) Then FileIO.FileSystem.DeleteFile(strAPK)
            End If
        Next
        ' Raised once after the whole list, even when every item was skipped.
        RaiseEvent APKUnpacked()
    End Sub

    ''' <summary>
    ''' Raised from the worker thread, so it re-enters on the UI thread before touching forms.
    ''' </summary>
    Public Sub UnpackAPK_APKUnpacked() Handles Me.APKUnpacked
        If InvokeRequired Then
            Invoke(New Action(AddressOf UnpackAPK_APKUnpacked))
        Else
            UpdateTextBox("Finished unpacking APKs.")
            StatusForm.Close()
        End If
    End Sub

    Private Sub btnRepackAPK_Click(sender As Object, e As EventArgs) Handles btnRepackAPK.Click
        Dim repackManager As New UnpackRepackManager
        repackManager.ManagerType = "repack"
        If repackManager.ShowDialog(Me) = DialogResult.OK Then
            ' repack
            Dim thd As New Thread(AddressOf RepackAPK)
            ' Same order as unpack: the worker starts first, then the modal status form waits for
            ' APKRepacked.
            thd.Start(repackManager.lvwAPKs)

            StatusForm.Text = "Repacking APKs"
            StatusForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by btnRepackAPK_Click. SubItems(1) is the built APK,
    ''' SubItems(2) asks for install, and Tag "system" selects a system install.
    ''' </summary>
    Public Sub RepackAPK(lvwAPKList As ListView)
        If My.Settings.AskForFrameworkDependencies Then
            AskForDependencies(AppDataPath & "\Android Ultimate Toolbox Pro\Temp\")
        End If

        For Each item As ListViewItem In lvwAPKList.Items
            'Let's repack the APK!
            Dim builtAPK As String = item.SubItems(1).Text
            Dim unpackedDir As String = item.Text

            UpdateStatus("Repacking '" & New FileInfo(builtAPK).Name & "'...")

            Dim repackApk As New Process
            With repackApk.StartInfo
                .RedirectStandardOutput = True
                .UseShellExecute = False
                .FileName = "java"
                .Arguments = "-jar """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\apktool.jar"" " &
                    "b -a """ & AppDataPath & _
                            "\Android Ultimate Toolbox Pro\binaries\aapt.exe"" """ & _
                            unpackedDir & """ -o """ & builtAPK & """"
                .CreateNoWindow = True
            End With

            repackApk.Start()
            ' The APK must be fully built before it is signed and installed; its output is read
            ' first, as apktool stalls once the pipe is full.
            repackApk.StandardOutput.ReadToEnd()
            repackApk.WaitForExit()

            'Let's sign the APK if the user decided to.
            ' The signed copy is the one installed below, since the unsigned one may be deleted.
            If My.Settings.SignAfterRepack Then
                SignAPK({builtAPK})
                builtAPK = builtAPK.Remove(builtAPK.Length - 4, 4) & "_signed.apk"
            End If

            ' The subitem text is converted to Boolean here, so it must read "True" or "False" in
            ' any letter case; any other text throws InvalidCastException, which nothing in this
            ' method catches.
            If item.SubItems(2).Text Then
                'Let's install the APK
                If android.ConnectedDevices.Count = 0 Then
                    UpdateTextBox("Error: no device connected. Skipping installing '" & New FileInfo(item.Text).Name & "'...")
                    Continue For
                End If

                strAndroidSerial = android.ConnectedDevices(0)
                device = android.GetConnectedDevice(strAndroidSerial)
                If device.State <> DeviceState.ONLINE Then
                    UpdateTextBox("Error: device not booted in Android OS. Skipping installing '" & New FileInfo(item.Text).Name & "'...")
                    Continue For
                End If

                Dim installCommand As AdbCommand
                Dim remountCommand As AdbCommand

                ' System apps are copied into /system/app after a remount. Others go through adb
                ' install as user apps.
                If item.Tag = "system" Then
                    installCommand = Adb.FormAdbCommand("push """ & builtAPK & """ /system/app/")
                    remountCommand = Adb.FormAdbCommand("remount")
                    UpdateStatus("Mounting system as Read-Write...")
                    UpdateTextBox(Adb.ExecuteAdbCommand(remountCommand))
                    UpdateStatus("Installing '" & New FileInfo(builtAPK).Name & "' to the device...")
                    UpdateTextBox(Adb.ExecuteAdbCommand(installCommand))
                Else
                    installCommand = Adb.FormAdbCommand("install """ & builtAPK & """")
                    UpdateStatus("Installing '" & New FileInfo(builtAPK).Name & "' to the device...")
                    UpdateTextBox(Adb.ExecuteAdbCommand(installCommand))
                End If
            End If
        Next
        RaiseEvent APKRepacked()
    End Sub

    ''' <summary>
    ''' Same marshalling as UnpackAPK_APKUnpacked.
    ''' </summary>
    Public Sub RepackAPK_APKRepacked() Handles Me.APKRepacked
        If InvokeRequired Then
            Invoke(New Action(AddressOf RepackAPK_APKRepacked))
        Else
            StatusForm.Close()
            UpdateTextBox("Finished repacking APKs.")
        End If
    End Sub

    'Sign APK
    Private Sub btnSignAPK_Click(sender As Object, e As EventArgs) Handles btnSignAPK.Click
        Dim browseFiles As New OpenFileDialog
        With browseFiles
            .Title = "Choose APKs to sign"
            .Filter = "Android package files (*.apk)|*.apk"
            .Multiselect = True
        End With

        If browseFiles.ShowDialog(Me) = DialogResult.OK Then
            'Lets sign the APK(s)
            Dim thd As New Thread(AddressOf SignAPKButton)
            ' Same pattern: the worker starts, then the status form blocks the UI until signing
            ' reports back.
            thd.Start(browseFiles.FileNames)

            StatusForm.Text = "Signing APKs"
            StatusForm.ShowDialog(Me)
        End If
    End Sub
End Class
