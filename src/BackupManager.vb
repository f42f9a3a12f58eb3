' Keeps a folder of Android device backups under the user's Documents directory and lets the user
' create, restore, rename, remove and open them. Each backup is a subfolder holding tar archives,
' partition images and copied folders, moved between PC and device through adb commands built from
' strings. Create and restore choices are copied into private flag fields on the UI thread, then a
' worker thread runs the adb steps while the status dialog is shown modally. The worker finishes
' by raising an event that this same class handles. The handler marshals back to the UI thread,
' reports the outcome, closes the status dialog and reloads the list.
Imports System.IO
Imports RegawMOD.Android

Public Class BackupManager
    ''' <summary>
    ''' Field initializers run before the constructor body, so both paths are ready before Load or
    ''' any button handler uses them.
    ''' </summary>
    Dim DocumentsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>
    ''' The trailing backslash lets a backup name be appended directly; for a name "nightly",
    ''' BackupsPath &amp; name &amp; "\system.tar" gives "...\backups\nightly\system.tar". The path
    ''' contains spaces, which is why every host-side path below is wrapped in doubled quotes inside
    ''' the adb command strings.
    ''' </summary>
    Dim BackupsPath As String = DocumentsPath & "\Android Ultimate Toolbox Pro\backups\"

    Sub New()
        ' InitializeComponent creates the designer controls such as lvwBackups, so it must run
        ' before any handler touches them.
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Worker threads call this to show progress. When called off the UI thread it re-enters itself
    ''' through Invoke, which blocks the worker until the status text has been set on the UI thread.
    ''' </summary>
    Public Sub UpdateStatus(ByVal strStatus As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateStatus), strStatus)
        Else
            StatusForm.Status = strStatus
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the backups folder; the other operations call it again directly to
    ''' refresh after a change.
    ''' </summary>
    Private Sub BackupManager_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Creating the folder first keeps GetDirectories from failing on a first run.
        If (Not FileIO.FileSystem.DirectoryExists(BackupsPath)) Then
            FileIO.FileSystem.CreateDirectory(BackupsPath)
        End If
        lvwBackups.Clear()
        ' Only subdirectories count as backups; loose files in the backups folder are not listed.
        For Each strFile As String In FileIO.FileSystem.GetDirectories(BackupsPath)
            ' Each item uses image index 0 and the folder's bare name, which the other handlers
            ' append to BackupsPath to rebuild the full path.
            Dim itemBackup As New ListViewItem("", 0)
            Dim BackupInfo As New DirectoryInfo(strFile)
            itemBackup.Text = BackupInfo.Name
            lvwBackups.Items.Add(itemBackup)
        Next
    End Sub

    ''' <summary>
    ''' Raised from the backup worker thread, both on early exits and at the end, and handled by
    ''' Backup_BackupFinished in this class.
    ''' </summary>
    Public Event BackupFinished(ByVal successful As Boolean, ByVal message As String)

    ''' <summary>
    ''' These six flags carry the user's choices from the click handler to the worker; they are
    ''' written before the thread starts and only read afterward.
    ''' </summary>
    Private backupSystem As Boolean
    Private backupData As Boolean
    Private backupBoot As Boolean
    Private backupRecovery As Boolean
    Private backupCache As Boolean
    Private backupSdcard As Boolean
    Private Sub btnNewBackup_Click(sender As Object, e As EventArgs) Handles btnNewBackup.Click
        Dim config As BackupConfigurator = New BackupConfigurator
        ' Partition choices are read only when the configurator returns OK; any other result
        ' leaves the flags unchanged and starts nothing.
        If config.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            With config
                backupSystem = .chbSystem.Checked
                backupData = .chbData.Checked
                backupBoot = .chbBoot.Checked
                backupRecovery = .chbRecovery.Checked
                backupCache = .chbCache.Checked
                backupSdcard = .chbSdcard.Checked
            End With
            Dim backupName As String
            Dim nameDialog = New TextDialog
            nameDialog.Description = "Enter name for backup:"
            nameDialog.Text = "Enter name for backup"
            ' Only an OK result from the name dialog creates the folder up front; otherwise a
            ' time-based name is used and no folder is created here.
            If nameDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim BackupInfo As New DirectoryInfo(BackupsPath & nameDialog.TextValue)
                If BackupInfo.Exists Then
                    MessageBox.Show("A backup with that name already exists. Please enter a new name.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    ' A taken name restarts the whole click flow, including the partition dialog,
                    ' and the Return stops the outer call from going on to start a thread.
                    btnNewBackup_Click(sender, e)
                    Return
                Else
                    backupName = nameDialog.TextValue
                    BackupInfo = New DirectoryInfo(BackupsPath & backupName)
                    BackupInfo.Create()
                End If
            Else
                ' Month, day, year, hour and minute are joined with no separators or zero padding;
                ' for example hour 9 and minute 5 append "95".
                backupName = Date.Today.Date.Month & Date.Today.Day & Date.Today.Year & Now.TimeOfDay.Hours & Now.TimeOfDay.Minutes
            End If
            ' The thread is started before ShowDialog because ShowDialog blocks this handler until
            ' the finished handler closes the status form.
            Dim backupThread As New Threading.Thread(AddressOf Backup)
            backupThread.Start(backupName)
            StatusForm.Text = "Backing up device..."
            ' While the modal dialog runs its message loop, Invoke calls from the worker can still
            ' reach this form, so status updates and the final handler are processed during the
            ' wait.
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread with the backup folder name. It picks the first connected device,
    ''' which must be in Android or recovery, and then backs up system, data, cache, boot, recovery
    ''' and sdcard in that fixed order as selected. Any exception ends the run with
    ''' BackupFinished(False, message).
    ''' </summary>
    Public Sub Backup(ByVal name As String)
        Try
            ' With waiting enabled, the device list is refreshed in a loop until a device appears
            ' or Toolbox.quitWait is set. Without it, an empty list ends the backup at once.
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                Do While Toolbox.android.ConnectedDevices.Count <= 0
                    If Toolbox.quitWait Then
                        RaiseEvent BackupFinished(False, "Operation was aborted by user.")
                        Return
                    Else
                        Toolbox.android.UpdateDeviceList()
                    End If
                Loop
            Else
                If Toolbox.android.ConnectedDevices.Count = 0 Then
                    RaiseEvent BackupFinished(False, "No device connected.")
                    Return
                End If
            End If
            ' Only the first entry of ConnectedDevices is used; with several devices attached, the
            ' others are ignored.
            Toolbox.strAndroidSerial = Toolbox.android.ConnectedDevices(0)
            Toolbox.device = Toolbox.android.GetConnectedDevice(Toolbox.strAndroidSerial)
            ' Both states must differ for the check to fail, so either Android (ONLINE) or
            ' recovery is accepted. The message box is shown from this worker thread before the
            ' event is raised.
            If Toolbox.device.State <> RegawMOD.Android.DeviceState.ONLINE And Toolbox.device.State <> RegawMOD.Android.DeviceState.RECOVERY Then
                MessageBox.Show("Your device must be booted into recovery or Android OS before performing a backup.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                RaiseEvent BackupFinished(False, "Device not booted into recovery or Android OS.")
                Return
            End If

            Dim AdbPushDumpImage As RegawMOD.Android.AdbCommand
            Dim AdbChmodDumpImage As RegawMOD.Android.AdbCommand
            ' dump_image is copied and made executable only when Android is running. In recovery
            ' no copy is made, and the boot and recovery steps below call dump_image by bare name.
            If Toolbox.device.State = RegawMOD.Android.DeviceState.ONLINE Then
                AdbPushDumpImage = Adb.FormAdbCommand("push """ & Toolbox.AppDataPath & "\Android Ultimate Toolbox Pro\binaries\dump_image"" /data/local/tmp/")
                AdbChmodDumpImage = Adb.FormAdbCommand("shell ""chmod 777 /data/local/tmp/dump_image""")
                UpdateStatus("Preparing binary...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushDumpImage)
                Adb.ExecuteAdbCommand(AdbChmodDumpImage)
            End If


            ' Every archive is first written to the device's /sdcard, then pulled to the PC and
            ' deleted. Enough free space there is needed for the largest selected archive.
            Dim tempDir As String = "/sdcard"

            Dim AdbTarSystem As RegawMOD.Android.AdbCommand
            Dim AdbPullSystem As RegawMOD.Android.AdbCommand
            Dim AdbRemoveSystem As RegawMOD.Android.AdbCommand
            If backupSystem Then
                ' The whole shell command is quoted so adb passes it as one command line; tar
                ' archives /system into /sdcard/system.tar.
                AdbTarSystem = Adb.FormAdbCommand("shell ""tar -cvf " & tempDir & "/system.tar /system""")
                AdbPullSystem = Adb.FormAdbCommand("pull " & tempDir & "/system.tar """ & BackupsPath & name & "\system.tar""")
                AdbRemoveSystem = Adb.FormAdbCommand("shell ""rm " & tempDir & "/system.tar""")
                UpdateStatus("Backing up system to a temporary location...")
                ' Archive, pull and remove run in this order: the pull needs the finished archive,
                ' and removing it earlier would leave nothing to copy.
                Adb.ExecuteAdbCommandNoReturn(AdbTarSystem)
                UpdateStatus("Copying backup to computer...")
                Adb.ExecuteAdbCommandNoReturn(AdbPullSystem)
                UpdateStatus("Removing temporary file...")
                Adb.ExecuteAdbCommandNoReturn(AdbRemoveSystem)
            End If

            Dim AdbTarData As RegawMOD.Android.AdbCommand
            Dim AdbPullData As RegawMOD.Android.AdbCommand
            Dim AdbRemoveData As RegawMOD.Android.AdbCommand
            Dim AdbPullSecureAsec As RegawMOD.Android.AdbCommand

            If backupData Then
                Dim ASecPath As String
                ' The encrypted app container folder is read from a different device path
                ' depending on the mode; the restore always writes it back to
                ' /sdcard/.android_secure.
                If Toolbox.device.State = RegawMOD.Android.DeviceState.RECOVERY Then
                    ASecPath = "/sdcard/.android_secure"
                Else
                    ASecPath = "/mnt/secure/asec"
                End If
                AdbTarData = Adb.FormAdbCommand("shell ""tar -cvf " & tempDir & "/data.tar /data""")
                AdbPullData = Adb.FormAdbCommand("pull " & tempDir & "/data.tar """ & BackupsPath & name & "\data.tar""")
                AdbRemoveData = Adb.FormAdbCommand("shell ""rm " & tempDir & "/data.tar""")
                ' The pull targets backup\secure\asec, which is created on the PC just below
                ' before any pull runs.
                AdbPullSecureAsec = Adb.FormAdbCommand("pull " & ASecPath & " """ & BackupsPath & name & "\secure\asec""")
                Directory.CreateDirectory(BackupsPath & name & "\secure\asec")
                UpdateStatus("Backing up data to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbTarData)
                UpdateStatus("Copying backup to computer...")
                Adb.ExecuteAdbCommandNoReturn(AdbPullData)
                UpdateStatus("Removing temporary file...")
                Adb.ExecuteAdbCommandNoReturn(AdbRemoveData)
                UpdateStatus("Backing up android secure...")
                Adb.ExecuteAdbCommandNoReturn(AdbPullSecureAsec)
            End If

            Dim AdbTarCache As RegawMOD.Android.AdbCommand
            Dim AdbPullCache As RegawMOD.Android.AdbCommand
            Dim AdbRemoveCache As RegawMOD.Android.AdbCommand

            If backupCache Then
                AdbTarCache = Adb.FormAdbCommand("shell ""tar -cvf " & tempDir & "/cache.tar /cache""")
                AdbPullCache = Adb.FormAdbCommand("pull " & tempDir & "/cache.tar """ & BackupsPath & name & "\cache.tar""")
                AdbRemoveCache = Adb.FormAdbCommand("shell ""rm " & tempDir & "/cache.tar""")
                UpdateStatus("Backing up cache to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbTarCache)
                UpdateStatus("Copying backup to computer...")
                Adb.ExecuteAdbCommandNoReturn(AdbPullCache)
                UpdateStatus("Removing temporary file...")
                Adb.ExecuteAdbCommandNoReturn(AdbRemoveCache)
            End If

            Dim dumpDirectory As String = String.Empty
            ' In Android the copied binary lives in /data/local/tmp/, so it is called by full
            ' path; in recovery the empty prefix leaves "dump_image" for the device shell to find.
            If Toolbox.device.State = RegawMOD.Android.DeviceState.ONLINE Then dumpDirectory = "/data/local/tmp/"

            Dim AdbDumpBoot As RegawMOD.Android.AdbCommand
            Dim AdbPullBoot As RegawMOD.Android.AdbCommand
            Dim AdbRemoveBoot As RegawMOD.Android.AdbCommand

            If backupBoot Then
                ' The image is written straight to /sdcard/boot.img, which matches tempDir, so the
                ' pull and rm that follow find the same file.
                AdbDumpBoot = Adb.FormAdbCommand("shell """ & dumpDirectory & "dump_image boot /sdcard/boot.img""")
                AdbPullBoot = Adb.FormAdbCommand("pull " & tempDir & "/boot.img """ & BackupsPath & name & "\boot.img""")
                AdbRemoveBoot = Adb.FormAdbCommand("shell ""rm " & tempDir & "/boot.img""")
                UpdateStatus("Backing up boot...")
                Adb.ExecuteAdbCommand(AdbDumpBoot)
                Adb.ExecuteAdbCommand(AdbPullBoot)
                Adb.ExecuteAdbCommand(AdbRemoveBoot)
            End If

            Dim AdbDumpRecovery As RegawMOD.Android.AdbCommand
            Dim AdbPullRecovery As RegawMOD.Android.AdbCommand
            Dim AdbRemoveRecovery As RegawMOD.Android.AdbCommand

            If backupRecovery Then
                AdbDumpRecovery = Adb.FormAdbCommand("shell """ & dumpDirectory & "dump_image recovery /sdcard/recovery.img""")
                AdbPullRecovery = Adb.FormAdbCommand("pull " & tempDir & "/recovery.img """ & BackupsPath & name & "\recovery.img""")
                AdbRemoveRecovery = Adb.FormAdbCommand("shell ""rm " & tempDir & "/recovery.img""")
                UpdateStatus("Backing up recovery...")
                Adb.ExecuteAdbCommand(AdbDumpRecovery)
                Adb.ExecuteAdbCommand(AdbPullRecovery)
                Adb.ExecuteAdbCommand(AdbRemoveRecovery)
            End If

            Dim AdbPullSdcard As RegawMOD.Android.AdbCommand

            If backupSdcard Then
                ' Pulls the entire /sdcard folder into backup\sdcard. The local folder is made
                ' first if it is not already there.
                AdbPullSdcard = Adb.FormAdbCommand("pull " & tempDir & " """ & BackupsPath & name & "\sdcard""")
                If Not FileIO.FileSystem.DirectoryExists(BackupsPath & name & "\sdcard") Then
                    Directory.CreateDirectory(BackupsPath & name & "\sdcard")
                End If
                UpdateStatus("Backing up sdcard...")
                Adb.ExecuteAdbCommandNoReturn(AdbPullSdcard)
            End If
            ' Reached only when no step threw an exception; the adb calls' own outcomes are not
            ' checked here.
            RaiseEvent BackupFinished(True, "")
        Catch ex As Exception
            ' The message of any exception from the steps above becomes the error text in the
            ' dialog.
            RaiseEvent BackupFinished(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the class's own BackupFinished event, which is raised on the worker thread, so the
    ''' first pass forwards itself to the UI thread through Invoke.
    ''' </summary>
    Public Sub Backup_BackupFinished(successful As Boolean, message As String) Handles MyClass.BackupFinished
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String)(AddressOf Backup_BackupFinished), successful, message)
        Else
            If successful Then
                MessageBox.Show("Backup finished successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Backup finished unsuccessfully! Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            ' Closing the status form ends the ShowDialog call in btnNewBackup_Click.
            StatusForm.Close()
            ' The wait loops stop only when quitWait is true; clearing it here keeps a finished
            ' abort from cancelling the next operation's wait.
            Toolbox.quitWait = False
            ' Reload so a new backup folder, including one named from the time, shows in the list.
            BackupManager_Load(New Object, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' path is empty on success and holds the folder path on failure, where the handler uses it to
    ''' retry the delete.
    ''' </summary>
    Public Event BackupRemoved(ByVal successful As Boolean, ByVal message As String, ByVal path As String)

    Private Sub btnRemoveBackup_Click(sender As Object, e As EventArgs) Handles btnRemoveBackup.Click
        If lvwBackups.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a backup first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            Dim result As DialogResult = MessageBox.Show("Are you sure you want to remove the backup '" & lvwBackups.SelectedItems(0).Text & "'?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If result = DialogResult.Yes Then
                Dim removeThread As New Threading.Thread(AddressOf RemoveBackup)
                ' The full path is built from BackupsPath and the selected item's text before the
                ' thread starts, so the worker never reads the list view.
                removeThread.Start(BackupsPath & lvwBackups.SelectedItems(0).Text)
                StatusForm.Text = "Removing backup..."
                ' As with backup, ShowDialog blocks here until RemoveBackup_BackupRemoved closes
                ' the status form.
                StatusForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and deletes the given backup folder with everything in it.
    ''' </summary>
    Public Sub RemoveBackup(ByVal path As String)
        Try
            UpdateStatus("Removing backup...")
            ' The recursive flag lets the delete remove a folder that is not empty; without it
            ' every real backup would raise an IOException.
            Directory.Delete(path, True)
            RaiseEvent BackupRemoved(True, "", "")
        Catch ex As IOException
            ' Only IOException is turned into a failure event.
            RaiseEvent BackupRemoved(False, ex.Message, path)
        End Try
    End Sub

    ''' <summary>
    ''' Handles BackupRemoved from the worker, switching to the UI thread first so message boxes and
    ''' the status form are used on the thread that owns them.
    ''' </summary>
    Public Sub RemoveBackup_BackupRemoved(successful As Boolean, message As String, path As String) Handles MyClass.BackupRemoved
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String, String)(AddressOf RemoveBackup_BackupRemoved), successful, message, path)
        Else
            If successful Then
                MessageBox.Show("Backup was removed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Backup was not removed successfully! Error message: " & message, "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                ' The delete is tried once more; failing again, the failure is already told above.
                Try
                    Directory.Delete(path, True)
                Catch ex As IOException
                End Try
            End If
            StatusForm.Close()
            ' Reload so a removed folder leaves the list.
            BackupManager_Load(New Object, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Asks for a new name for the selected backup and renames its folder.
    ''' </summary>
    Private Sub btnRenameBackup_Click(sender As Object, e As EventArgs) Handles btnRenameBackup.Click
        If lvwBackups.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a backup first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            Dim nameDialog As TextDialog = New TextDialog
            With nameDialog
                ' The dialog starts with the current name, so the user can edit it instead of
                ' retyping.
                .InitialValue = lvwBackups.SelectedItems(0).Text
                .Text = "Set backup name"
                .Description = "Enter the new name for the backup:"
            End With
            If nameDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' The check runs on the new name only. Leaving the current name unchanged also
                ' counts as taken, since that folder exists.
                Dim BackupInfo As New DirectoryInfo(BackupsPath & nameDialog.TextValue)
                If BackupInfo.Exists Then
                    MessageBox.Show("A backup with that name already exists. Please enter a new name.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    ' A taken name reopens this same dialog by calling the handler again; the
                    ' Return ends the outer call once the inner one is done.
                    btnRenameBackup_Click(sender, e)
                    Return
                Else
                    ' The source is the selected folder and the target is BackupInfo.FullName, so
                    ' the rename happens within the backups folder.
                    Directory.Move(BackupsPath & lvwBackups.SelectedItems(0).Text, BackupInfo.FullName)
                    MessageBox.Show("Backup was renamed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    ' Reload so the list shows the new folder name.
                    BackupManager_Load(sender, e)
                    Return
                End If
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restore choices, set on the UI thread before the restore thread starts and read by
    ''' RestoreBackup.
    ''' </summary>
    Private restoreSystem As Boolean
    Private restoreData As Boolean
    Private restoreCache As Boolean
    Private restoreBoot As Boolean
    Private restoreRecovery As Boolean
    Private restoreSdcard As Boolean

    ''' <summary>
    ''' Raised by RestoreBackup on its worker thread and handled by RestoreBackup_BackupRestored in
    ''' this class.
    ''' </summary>
    Public Event BackupRestored(ByVal successful As Boolean, ByVal message As String)

    ''' <summary>
    ''' Reuses the backup configurator as a restore picker. The name is captured here and passed to
    ''' the thread.
    ''' </summary>
    Private Sub btnRestoreBackup_Click(sender As Object, e As EventArgs) Handles btnRestoreBackup.Click
        If lvwBackups.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a backup first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return
        End If

        Dim config As BackupConfigurator = New BackupConfigurator
        Dim backupName As String = lvwBackups.SelectedItems(0).Text
        With config
            ' Each checkbox is enabled only if the matching file is in the backup; for example a
            ' backup made without boot has no boot.img, so Boot is greyed out.
            .chbSystem.Enabled = FileIO.FileSystem.FileExists(BackupsPath & backupName & "\system.tar")
            .chbData.Enabled = FileIO.FileSystem.FileExists(BackupsPath & backupName & "\data.tar")
            .chbBoot.Enabled = FileIO.FileSystem.FileExists(BackupsPath & backupName & "\boot.img")
            .chbRecovery.Enabled = FileIO.FileSystem.FileExists(BackupsPath & backupName & "\recovery.img")
            .chbCache.Enabled = FileIO.FileSystem.FileExists(BackupsPath & backupName & "\cache.tar")
            ' Sdcard is checked as a folder, because the backup pulls /sdcard into a folder, not
            ' an archive.
            .chbSdcard.Enabled = FileIO.FileSystem.DirectoryExists(BackupsPath & backupName & "\sdcard")
            ' The label and button text are changed so the same dialog reads as a restore prompt.
            .Label1.Text = "Select partitions to restore:"
            .btnStartBackup.Text = "Restore"
        End With
        If config.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            With config
                restoreSystem = .chbSystem.Checked
                restoreData = .chbData.Checked
                restoreBoot = .chbBoot.Checked
                restoreRecovery = .chbRecovery.Checked
                restoreCache = .chbCache.Checked
                restoreSdcard = .chbSdcard.Checked
            End With
            ' Started before ShowDialog for the same reason as backup: ShowDialog blocks until the
            ' restored handler closes the status form.
            Dim backupThread As New Threading.Thread(AddressOf RestoreBackup)
            backupThread.Start(backupName)
            StatusForm.Text = "Restoring backup..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread with the backup folder name. The device must be in recovery, unlike
    ''' backup, which also allows Android. Partitions are written back in the order system, data,
    ''' cache, boot, recovery, sdcard.
    ''' </summary>
    Public Sub RestoreBackup(ByVal name As String)
        Try
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                Do While Toolbox.android.ConnectedDevices.Count <= 0
                    If Toolbox.quitWait Then
                        RaiseEvent BackupRestored(False, "Operation was aborted by user.")
                        Return
                    Else
                        Toolbox.android.UpdateDeviceList()
                    End If
                Loop
            Else
                If Toolbox.android.ConnectedDevices.Count = 0 Then
                    RaiseEvent BackupRestored(False, "No device connected.")
                    Return
                End If
            End If
            Toolbox.strAndroidSerial = Toolbox.android.ConnectedDevices(0)
            Toolbox.device = Toolbox.android.GetConnectedDevice(Toolbox.strAndroidSerial)
            ' Any state other than RECOVERY stops the restore before any device command runs.
            If Toolbox.device.State <> RegawMOD.Android.DeviceState.RECOVERY Then
                MessageBox.Show("Your device must be booted into recovery mode before performing a restore.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                RaiseEvent BackupRestored(False, "Device not booted into recovery mode.")
                Return
            End If

            Dim AdbMountSystem As RegawMOD.Android.AdbCommand
            Dim AdbPushSystem As RegawMOD.Android.AdbCommand
            Dim AdbRestoreSystem As RegawMOD.Android.AdbCommand
            Dim AdbRemoveSystem As RegawMOD.Android.AdbCommand

            If restoreSystem Then
                ' The mount is remounted read-write before the archive is unpacked into it.
                AdbMountSystem = Adb.FormAdbCommand("shell ""mount -o rw,remount /system""")
                AdbPushSystem = Adb.FormAdbCommand("push """ & BackupsPath & name & "\system.tar"" /sdcard/")
                ' -C / unpacks from the root, so the archive's stored /system paths land back
                ' under /system.
                AdbRestoreSystem = Adb.FormAdbCommand("shell ""tar -xvf /sdcard/system.tar -C /""")
                AdbRemoveSystem = Adb.FormAdbCommand("shell ""rm /sdcard/system.tar""")
                UpdateStatus("Mounting system as Read-Write...")
                Adb.ExecuteAdbCommand(AdbMountSystem)
                UpdateStatus("Pushing system backup to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushSystem)
                UpdateStatus("Restoring system...")
                Adb.ExecuteAdbCommandNoReturn(AdbRestoreSystem)
                UpdateStatus("Removing temporary file...")
                Adb.ExecuteAdbCommandNoReturn(AdbRemoveSystem)
            End If

            Dim AdbMountData As RegawMOD.Android.AdbCommand
            Dim AdbPushData As RegawMOD.Android.AdbCommand
            Dim AdbPushSecureAsec As RegawMOD.Android.AdbCommand
            Dim AdbRestoreData As RegawMOD.Android.AdbCommand
            Dim AdbRemoveData As RegawMOD.Android.AdbCommand

            ' Data is unpacked before the secure folder is pushed, the reverse of the order used
            ' when backing up.
            If restoreData Then
                AdbMountData = Adb.FormAdbCommand("shell ""mount -o rw,remount /data""")
                ' The PC's secure\asec folder is pushed to /sdcard/.android_secure in every case,
                ' whichever path it was pulled from.
                AdbPushSecureAsec = Adb.FormAdbCommand("push """ & BackupsPath & name & "\secure\asec"" /sdcard/.android_secure")
                AdbPushData = Adb.FormAdbCommand("push """ & BackupsPath & name & "\data.tar"" /sdcard/")
                AdbRestoreData = Adb.FormAdbCommand("shell ""tar -xvf /sdcard/data.tar -C /""")
                AdbRemoveData = Adb.FormAdbCommand("shell ""rm /sdcard/data.tar""")
                UpdateStatus("Mounting data as Read-Write...")
                Adb.ExecuteAdbCommand(AdbMountData)
                UpdateStatus("Pushing data backup to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushData)
                UpdateStatus("Restoring data...")
                Adb.ExecuteAdbCommandNoReturn(AdbRestoreData)
                UpdateStatus("Removing temporary file...")
                Adb.ExecuteAdbCommandNoReturn(AdbRemoveData)
                UpdateStatus("Restoring android secure...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushSecureAsec)
            End If

            Dim AdbMountCache As RegawMOD.Android.AdbCommand
            Dim AdbPushCache As RegawMOD.Android.AdbCommand
            Dim AdbRestoreCache As RegawMOD.Android.AdbCommand
            Dim AdbRemoveCache As RegawMOD.Android.AdbCommand

            If restoreCache Then
                AdbMountCache = Adb.FormAdbCommand("shell ""mount -o rw,remount /cache""")
                AdbPushCache = Adb.FormAdbCommand("push """ & BackupsPath & name & "\cache.tar"" /sdcard/")
                AdbRestoreCache = Adb.FormAdbCommand("shell ""tar -xvf /sdcard/cache.tar -C /""")
                AdbRemoveCache = Adb.FormAdbCommand("shell ""rm /sdcard/cache.tar""")
                UpdateStatus("Mounting cache as Read-Write...")
                Adb.ExecuteAdbCommand(AdbMountCache)
                UpdateStatus("Pushing cache backup to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushCache)
                UpdateStatus("Restoring cache...")
                Adb.ExecuteAdbCommandNoReturn(AdbRestoreCache)
                UpdateStatus("Removing temporary file...")
                Adb.ExecuteAdbCommandNoReturn(AdbRemoveCache)
            End If

            Dim AdbFlashBoot As RegawMOD.Android.AdbCommand
            Dim AdbPushBoot As RegawMOD.Android.AdbCommand

            ' Images are pushed to /tmp on the device and written with flash_image, instead of
            ' being unpacked like the tar archives.
            If restoreBoot Then
                AdbPushBoot = Adb.FormAdbCommand("push """ & BackupsPath & name & "\boot.img"" /tmp/boot.img")
                ' flash_image is called by bare name, so the recovery shell must be able to find
                ' it.
                AdbFlashBoot = Adb.FormAdbCommand("shell ""flash_image boot /tmp/boot.img""")
                UpdateStatus("Copying boot.img to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushBoot)
                UpdateStatus("Flashing boot.img...")
                Adb.ExecuteAdbCommand(AdbFlashBoot)
            End If

            Dim AdbFlashRecovery As RegawMOD.Android.AdbCommand
            Dim AdbPushRecovery As RegawMOD.Android.AdbCommand

            If restoreRecovery Then
                AdbPushRecovery = Adb.FormAdbCommand("push """ & BackupsPath & name & "\recovery.img"" /tmp/recovery.img")
                AdbFlashRecovery = Adb.FormAdbCommand("shell ""flash_image recovery /tmp/recovery.img""")
                UpdateStatus("Copying recovery.img to a temporary location...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushRecovery)
                UpdateStatus("Flashing recovery.img...")
                Adb.ExecuteAdbCommand(AdbFlashRecovery)
            End If

            Dim AdbMountSdcard As RegawMOD.Android.AdbCommand
            Dim AdbPushSdcard As RegawMOD.Android.AdbCommand

            If restoreSdcard Then
                AdbMountSdcard = Adb.FormAdbCommand("shell ""mount -o rw,remount /sdcard""")
                ' The whole PC-side sdcard folder is pushed onto /sdcard after the remount.
                AdbPushSdcard = Adb.FormAdbCommand("push """ & BackupsPath & name & "\sdcard"" /sdcard")
                UpdateStatus("Mounting sdcard as Read-Write...")
                Adb.ExecuteAdbCommand(AdbMountSdcard)
                UpdateStatus("Restoring sdcard...")
                Adb.ExecuteAdbCommandNoReturn(AdbPushSdcard)
            End If
            RaiseEvent BackupRestored(True, "")
        Catch ex As Exception
            RaiseEvent BackupRestored(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles BackupRestored on the UI thread. Unlike the backup and remove handlers it does not
    ''' reload the list, since a restore leaves the backups folder unchanged.
    ''' </summary>
    Public Sub RestoreBackup_BackupRestored(ByVal successful As Boolean, ByVal message As String) Handles MyClass.BackupRestored
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String)(AddressOf RestoreBackup_BackupRestored), successful, message)
        Else
            If successful Then
                MessageBox.Show("Backup restored successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Backup restored unsuccessfully! Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            StatusForm.Close()
            ' Clears the abort flag so the next operation's device wait starts fresh.
            Toolbox.quitWait = False
        End If
    End Sub

    Private Sub btnExplore_Click(sender As Object, e As EventArgs) Handles btnExplore.Click
        If lvwBackups.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a backup first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            ' Passing a folder path to Process.Start opens it in the Windows shell so the user can
            ' browse the backup's files.
            Process.Start(BackupsPath & lvwBackups.SelectedItems(0).Text)
        End If
    End Sub


End Class
