' Runs the flashing, wiping, rebooting and update-signing jobs of the Toolbox form. Each button
' handler picks a file or options on the UI thread, starts a worker thread with its argument, and
' then holds the modal StatusForm open until the job ends. The worker checks for a connected
' device in the right mode, sends adb or fastboot commands in order, and raises a completion event
' with a success flag and a message. Each event handler re-invokes itself on the UI thread,
' reports the result and closes StatusForm, which lets ShowDialog return. Workers share the
' android, device, strAndroidSerial and quitWait fields with the form, and the modal window keeps
' the buttons from starting a second job. Option Strict Off lets AddressOf bind subs taking a
' String to a thread start delegate whose parameter is an Object.
Option Strict Off
Imports System.Threading
Imports RegawMOD.Android

Partial Public Class Toolbox
    Inherits Form

#Region "Open Form"

#Region "Sign Update"

    ''' <summary>
    ''' The zip is picked on the UI thread and its path goes to SignUpdate on a worker thread.
    ''' StatusForm.ShowDialog blocks here until the SigningFinished handler or the error report
    ''' closes it.
    ''' </summary>
    Private Sub btnSignUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignUpdate.Click
        Dim updateDialog As New OpenFileDialog()
        With updateDialog
            .Title = "Choose update file"
            .Filter = "Android update (*.zip)|*.zip"
        End With

        ' Cancelling the file dialog starts nothing.
        If updateDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            StatusForm.Text = "Signing update..."
            ' Start passes FileName as the thread's Object argument, and it is narrowed to the
            ' String parameter of SignUpdate.
            Dim NewTh As New Thread(AddressOf SignUpdate)
            NewTh.Start(updateDialog.FileName)
            ' ShowDialog keeps pumping messages while it blocks, so the worker's Invoke calls onto
            ' this thread still run.
            StatusForm.ShowDialog(Me)

        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Success is signalled through the SigningFinished event, whose
    ''' handler moves to the UI thread. Failure goes straight to ReportJob through Invoke.
    ''' </summary>
    Public Sub SignUpdate(ByVal path As String)
        ' UpdateStatus marshals itself, so it can be called from this worker thread.
        UpdateStatus("Signing update...")
        Try
            Signer.SignUpdateZip(path)
            ' The chosen zip is deleted only after SignUpdateZip returns. If signing throws, the
            ' file stays in place and the failure is reported instead of SigningFinished.
            FileIO.FileSystem.DeleteFile(path)
            MessageBox.Show("Update signed successfully!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            RaiseEvent SigningFinished()
        Catch ex As Exception
            ' ReportJob touches StatusForm and the output box, so Invoke runs it on the UI thread.
            ' The exception message becomes the extra output line, and the empty doneText is not
            ' used on the failure path.
            Invoke(New Action(Sub() ReportJob(False, ex.Message, "", "Update signed unsuccessfully!")))
        End Try
    End Sub

    ''' <summary>
    ''' The android object shared by every job is disposed when the form closes, so ConnectedDevices
    ''' and GetConnectedDevice are not used after this.
    ''' </summary>
    Private Sub Toolbox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        android.Dispose()
    End Sub

    ''' <summary>
    ''' SignUpdate raises this on the worker thread. There it re-enters itself on the UI thread
    ''' through MethodInvoker, and Invoke waits for it, so the worker resumes only after the output
    ''' line is written and StatusForm is closed.
    ''' </summary>
    Public Sub SignUpdate_SigningFinished() Handles Me.SigningFinished
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf SignUpdate_SigningFinished))
        Else
            UpdateTextBox("Update signed successfully!")
            ' Closing StatusForm lets the ShowDialog call in btnSignUpdate_Click return.
            StatusForm.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Every worker reports progress through this sub. Off the UI thread it re-invokes itself with
    ''' the same text and returns, so StatusForm.Status is only ever set on the UI thread.
    ''' </summary>
    Public Sub UpdateStatus(ByVal strStatus As String)
        If InvokeRequired Then
            Invoke(New Action(Of String)(AddressOf UpdateStatus), strStatus)
            Exit Sub
        End If

        StatusForm.Status = strStatus
    End Sub

    ''' <summary>
    ''' Takes the first connected device, waiting for one while the WaitForDevice setting asks it
    ''' (Esc aborts), and checks that it is in one of the given states; otherwise it shows the
    ''' warning. Returns why the job cannot go on, or Nothing when it can.
    ''' </summary>
    Private Function CheckDevice(ByVal warning As String, ByVal reason As String, ByVal ParamArray states() As DeviceState) As String
        ' With WaitForDevice on, the loop re-reads ConnectedDevices until a device appears,
        ' checking quitWait on each pass so the wait can be abandoned. With it off, an empty
        ' device list ends the job at once.
        If My.Settings.WaitForDevice Then
            UpdateStatus("Waiting for device... (press 'Esc' to quit)")
            While android.ConnectedDevices.Count <= 0
                If quitWait Then Return "Operation was aborted by user."
            End While
        ElseIf android.ConnectedDevices.Count = 0 Then
            Return "No device connected."
        End If
        ' Only the first serial is used when several devices are connected. strAndroidSerial and
        ' device are form fields, so each job overwrites what the previous job left there.
        strAndroidSerial = android.ConnectedDevices(0)
        device = android.GetConnectedDevice(strAndroidSerial)
        ' For example, Reboot passes ONLINE and RECOVERY. A device in FASTBOOT is not in that
        ' array, so the warning box shows and the reason string goes back to the caller, which
        ' raises its event with it.
        If Not states.Contains(device.State) Then
            MessageBox.Show(warning, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return reason
        End If
        ' Nothing means the job may go on. Callers test with IsNot Nothing, so any returned
        ' string, even an empty one, would stop them.
        Return Nothing
    End Function

    ''' <summary>
    ''' Ends a job that the status window shows: tells how it went in a message box and the
    ''' output, where a failure also gets its reason, and clears any abort request.
    ''' </summary>
    Private Sub ReportJob(ByVal successful As Boolean, ByVal message As String, ByVal doneText As String, ByVal failedText As String)
        ' MessageBox.Show is modal, so StatusForm closes and the output lines are written only
        ' after the user dismisses the box. Closing StatusForm lets the waiting ShowDialog in the
        ' click handler return.
        If successful Then
            MessageBox.Show(doneText, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            StatusForm.Close()
            UpdateTextBox(doneText)
        Else
            MessageBox.Show(failedText & " Check the output for more info.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            StatusForm.Close()
            UpdateTextBox(failedText)
            UpdateTextBox(message)
        End If
        ' Clearing quitWait stops an abort request left from this job from ending the next job's
        ' device wait at once.
        quitWait = False
    End Sub

#Region "Flash Kernel"

    ''' <summary>
    ''' The kernel type is asked first because the two types use different file filters, workers and
    ''' partitions.
    ''' </summary>
    Private Sub btnFlashKernel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlashKernel.Click
        Dim typeDialog As New TwoOptionDialog
        With typeDialog
            .Option1 = "boot.img"
            .Option2 = "zImage"
            .Description = "Select a kernel image type:"
        End With
        Dim typeResult As DialogResult = typeDialog.ShowDialog(Me)

        ' A result other than Yes or No, such as a cancel, matches no Case, and nothing starts.
        Select Case typeResult
            ' Yes leads to the boot.img flow, matching Option1, and No leads to the zImage flow,
            ' matching Option2.
            Case Windows.Forms.DialogResult.Yes
                'boot image
                Dim bootImgDialog As New OpenFileDialog()
                With bootImgDialog
                    .Title = "Choose kernel"
                    ' The filter pattern is an exact file name, so only files named boot.img are
                    ' listed, not every .img.
                    .Filter = "Android boot images (boot.img)|boot.img"
                End With
                If bootImgDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim NewTh As New Thread(AddressOf FlashBootImg)
                    ' The thread starts before the title is set. Both happen before ShowDialog,
                    ' which is what displays the window.
                    NewTh.Start(bootImgDialog.FileName)
                    StatusForm.Text = "Flashing boot image..."
                    StatusForm.ShowDialog(Me)
                End If
            Case Windows.Forms.DialogResult.No
                'zImage
                Dim imgDialog As New OpenFileDialog()
                With imgDialog
                    .Title = "Choose kernel"
                    ' This filter likewise lists only files named exactly zImage.
                    .Filter = "Android kernel images (zImage)|zImage"
                End With
                If imgDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim NewTh As New Thread(AddressOf FlashzImage)
                    NewTh.Start(imgDialog.FileName)
                    StatusForm.Text = "Flashing kernel image..."
                    StatusForm.ShowDialog(Me)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Worker for the boot.img choice. It runs the device check, erases boot, flashes boot,
    ''' optionally reboots, and raises KernelFlashed with the outcome. Any exception from these
    ''' steps lands in the Catch and is reported with its message.
    ''' </summary>
    Public Sub FlashBootImg(ByVal filePath As String)
        Try
            'get command
            Dim flashCommand As FastbootCommand = Fastboot.FormFastbootCommand("flash boot """ & filePath & """")
            Dim rebootCommand As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            Dim wipeCommand As FastbootCommand = Fastboot.FormFastbootCommand("erase boot")
            'check if device is connected
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                ' Polls until a device appears or quitWait is set. The loop has no timeout, so
                ' only a device or an abort ends it.
                While (android.ConnectedDevices.Count <= 0)
                    If quitWait = True Then
                        'operation aborted
                        RaiseEvent KernelFlashed(False, "Operation was aborted by user.")
                        Exit Sub
                    End If
                End While
            Else
                ' This is the Count = 0 case. It fails at once without waiting.
                If Not android.ConnectedDevices.Count >= 1 Then
                    'abort
                    RaiseEvent KernelFlashed(False, "No device connected.")
                    Exit Sub
                End If
            End If
            'get connected device
            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)
            'check if we are in fastboot
            If device.State <> DeviceState.FASTBOOT Then
                MessageBox.Show("Your device must be booted into Fastboot mode before flashing kernel.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'abort
                RaiseEvent KernelFlashed(False, "Device not in fastboot mode.")
                Exit Sub
            End If
            'wipe boot
            UpdateStatus("Wiping boot partition...")
            ' The erase runs before the flash. If the flash then throws, the boot partition has
            ' already been erased when the Catch reports the failure.
            Fastboot.ExecuteFastbootCommand(wipeCommand)
            'flash image
            UpdateStatus("Flashing boot image...")
            Fastboot.ExecuteFastbootCommand(flashCommand)
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(rebootCommand)
            End If
            'we're good
            RaiseEvent KernelFlashed(True, "")
        Catch ex As Exception
            'error
            RaiseEvent KernelFlashed(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence as FlashBootImg but has no erase step and writes the zimage
    ''' partition. Its result is reported through the same KernelFlashed event.
    ''' </summary>
    Public Sub FlashzImage(ByVal filePath As String)
        Try
            'get command
            Dim flashCommand As FastbootCommand = Fastboot.FormFastbootCommand("flash zimage """ & filePath & """")
            Dim rebootCommand As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            'check if device is connected
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                While (android.ConnectedDevices.Count <= 0)
                    If quitWait = True Then
                        'operation aborted
                        RaiseEvent KernelFlashed(False, "Operation was aborted by user.")
                        Exit Sub
                    End If
                End While
            Else
                If Not android.ConnectedDevices.Count >= 1 Then
                    'abort
                    RaiseEvent KernelFlashed(False, "No device connected.")
                    Exit Sub
                End If
            End If
            'get connected device
            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)
            'check if we are in fastboot
            If device.State <> DeviceState.FASTBOOT Then
                MessageBox.Show("Your device must be booted into Fastboot mode before flashing kernel.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'abort
                RaiseEvent KernelFlashed(False, "Device not in fastboot mode.")
                Exit Sub
            End If
            'flash image
            UpdateStatus("Flashing kernel image...")
            ' This is the only device command before the optional reboot, because nothing is
            ' erased first in this flow.
            Fastboot.ExecuteFastbootCommand(flashCommand)
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(rebootCommand)
            End If
            'we're good
            RaiseEvent KernelFlashed(True, "")
        Catch ex As Exception
            'error
            RaiseEvent KernelFlashed(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both kernel workers. Invoke is synchronous, so the worker's RaiseEvent returns only
    ''' after the message box is dismissed and StatusForm is closed.
    ''' </summary>
    Sub FlashKernel_KernelFlashed(ByVal successful As Boolean, ByVal message As String) Handles Me.KernelFlashed
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf FlashKernel_KernelFlashed), successful, message)
            Exit Sub
        End If

        If successful = True Then
            MessageBox.Show("Kernel flashed successfully!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            StatusForm.Close()
            UpdateTextBox("Kernel flashed successfully!")
        Else
            MessageBox.Show("Kernel flashed unsuccessfully! Check the output for more info.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            StatusForm.Close()
            UpdateTextBox("Kernel flashed unsuccessfully!")
            UpdateTextBox(message)
        End If
        ' quitWait is cleared here so the next job's wait loop does not start out already aborted.
        quitWait = False
    End Sub

#End Region

#Region "Flash Recovery"

    ''' <summary>
    ''' Any .img is offered here, unlike the exact-name kernel filters.
    ''' </summary>
    Private Sub btnFlashRecovery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashRecovery.Click
        Dim recoveryDialog As New OpenFileDialog()
        With recoveryDialog
            .Title = "Choose recovery image"
            .Filter = "Android recovery images (*.img)|*.img"
        End With

        If recoveryDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewTh As New Thread(AddressOf FlashRecovery)
            NewTh.Start(recoveryDialog.FileName)
            StatusForm.Text = "Flashing recovery..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence as FlashBootImg against the recovery partition and reports through
    ''' RecoveryFlashed.
    ''' </summary>
    Public Sub FlashRecovery(ByVal filePath As String)
        Try
            'get command
            Dim flashCommand As FastbootCommand = Fastboot.FormFastbootCommand("flash recovery """ & filePath & """")
            Dim rebootCommand As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            Dim wipeCommand As FastbootCommand = Fastboot.FormFastbootCommand("erase recovery")
            'check if device is connected
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                While (android.ConnectedDevices.Count <= 0)
                    If quitWait = True Then
                        'operation aborted
                        RaiseEvent RecoveryFlashed(False, "Operation was aborted by user.")
                        Exit Sub
                    End If
                End While
            Else
                If Not android.ConnectedDevices.Count >= 1 Then
                    'abort
                    RaiseEvent RecoveryFlashed(False, "No device connected.")
                    Exit Sub
                End If
            End If
            'get connected device
            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)
            'check if we are in fastboot
            If device.State <> DeviceState.FASTBOOT Then
                MessageBox.Show("Your device must be booted into Fastboot mode before flashing recovery.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'abort
                RaiseEvent RecoveryFlashed(False, "Device not in fastboot mode.")
                Exit Sub
            End If
            'wipe recovery
            UpdateStatus("Wiping recovery partition...")
            ' The erase comes before the flash. A flash that throws leaves the recovery partition
            ' erased, and the Catch reports the failure.
            Fastboot.ExecuteFastbootCommand(wipeCommand)
            'flash image
            UpdateStatus("Flashing recovery image...")
            Fastboot.ExecuteFastbootCommand(flashCommand)
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(rebootCommand)
            End If
            'we're good
            RaiseEvent RecoveryFlashed(True, "")
        Catch ex As Exception
            'error
            RaiseEvent RecoveryFlashed(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread like the kernel handler, then reports, closes StatusForm and
    ''' clears quitWait.
    ''' </summary>
    Public Sub FlashRecovery_RecoveryFlashed(ByVal successful As Boolean, ByVal message As String) Handles Me.RecoveryFlashed
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf FlashRecovery_RecoveryFlashed), successful, message)
            Exit Sub
        End If

        If successful = True Then
            MessageBox.Show("Recovery flashed successfully!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            StatusForm.Close()
            UpdateTextBox("Recovery flashed successfully!")
        Else
            MessageBox.Show("Recovery flashed unsuccessfully! Check the output for more info.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            StatusForm.Close()
            UpdateTextBox("Recovery flashed unsuccessfully!")
            UpdateTextBox(message)
        End If
        quitWait = False
    End Sub

#End Region

#Region "Flash System"

    ''' <summary>
    ''' Any .img file is accepted. Nothing here checks that it is a system image.
    ''' </summary>
    Private Sub btnFlashSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashSystem.Click
        Dim systemDialog As New OpenFileDialog()
        With systemDialog
            .Title = "Choose system image"
            .Filter = "Android system images (*.img)|*.img"
        End With

        If systemDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewTh As New Thread(AddressOf FlashSystem)
            NewTh.Start(systemDialog.FileName)
            StatusForm.Text = "Flashing system..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence as FlashBootImg against the system partition and reports through
    ''' SystemFlashed.
    ''' </summary>
    Public Sub FlashSystem(ByVal filePath As String)
        Try
            'get command
            Dim flashCommand As FastbootCommand = Fastboot.FormFastbootCommand("flash system """ & filePath & """")
            Dim rebootCommand As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            Dim wipeCommand As FastbootCommand = Fastboot.FormFastbootCommand("erase system")
            'check if device is connected
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                While (android.ConnectedDevices.Count <= 0)
                    If quitWait = True Then
                        'operation aborted
                        RaiseEvent SystemFlashed(False, "Operation was aborted by user.")
                        Exit Sub
                    End If
                End While
            Else
                If Not android.ConnectedDevices.Count >= 1 Then
                    'abort
                    RaiseEvent SystemFlashed(False, "No device connected.")
                    Exit Sub
                End If
            End If
            'get connected device
            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)
            'check if we are in fastboot
            If device.State <> DeviceState.FASTBOOT Then
                MessageBox.Show("Your device must be booted into Fastboot mode before flashing system.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'abort
                RaiseEvent SystemFlashed(False, "Device not in fastboot mode.")
                Exit Sub
            End If
            'wipe system
            UpdateStatus("Wiping system partition...")
            ' The erase comes before the flash. If the flash throws, the system partition is
            ' already erased when the failure is reported.
            Fastboot.ExecuteFastbootCommand(wipeCommand)
            'flash image
            UpdateStatus("Flashing system image...")
            Fastboot.ExecuteFastbootCommand(flashCommand)
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(rebootCommand)
            End If
            'we're good
            RaiseEvent SystemFlashed(True, "")
        Catch ex As Exception
            'error
            RaiseEvent SystemFlashed(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, then shows, closes and logs the result and clears quitWait.
    ''' </summary>
    Public Sub FlashSystem_SystemFlashed(ByVal successful As Boolean, ByVal message As String) Handles Me.SystemFlashed
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf FlashSystem_SystemFlashed), successful, message)
            Exit Sub
        End If

        If successful = True Then
            MessageBox.Show("System flashed successfully!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            StatusForm.Close()
            UpdateTextBox("System flashed successfully!")
        Else
            MessageBox.Show("System flashed unsuccessfully! Check the output for more info.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            StatusForm.Close()
            UpdateTextBox("System flashed unsuccessfully!")
            UpdateTextBox(message)
        End If
        quitWait = False
    End Sub

#End Region

#Region "Flash Data"

    Private Sub btnFlashData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashData.Click
        Dim DataDialog As New OpenFileDialog()
        With DataDialog
            .Title = "Choose data image"
            .Filter = "Android data images (*.img)|*.img"
        End With

        If DataDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewTh As New Thread(AddressOf FlashData)
            NewTh.Start(DataDialog.FileName)
            StatusForm.Text = "Flashing data..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Works like the other image flashes, but its erase step is fastboot -w rather than the erase
    ''' of one partition, and the image goes to the userdata partition.
    ''' </summary>
    Public Sub FlashData(ByVal filePath As String)
        Try
            'get command
            Dim flashCommand As FastbootCommand = Fastboot.FormFastbootCommand("flash userdata """ & filePath & """")
            Dim rebootCommand As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            ' -w is fastboot's wipe option. It erases userdata and cache, so cache is cleared as
            ' well as the partition being flashed.
            Dim wipeCommand As FastbootCommand = Fastboot.FormFastbootCommand("-w")
            'check if device is connected
            If My.Settings.WaitForDevice Then
                UpdateStatus("Waiting for device... (press 'Esc' to quit)")
                While (android.ConnectedDevices.Count <= 0)
                    If quitWait = True Then
                        'operation aborted
                        RaiseEvent DataFlashed(False, "Operation was aborted by user.")
                        Exit Sub
                    End If
                End While
            Else
                If Not android.ConnectedDevices.Count >= 1 Then
                    'abort
                    RaiseEvent DataFlashed(False, "No device connected.")
                    Exit Sub
                End If
            End If
            'get connected device
            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)
            'check if we are in fastboot
            If device.State <> DeviceState.FASTBOOT Then
                MessageBox.Show("Your device must be booted into Fastboot mode before flashing data.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                'abort
                RaiseEvent DataFlashed(False, "Device not in fastboot mode.")
                Exit Sub
            End If
            'erase data
            UpdateStatus("Erasing user data...")
            Fastboot.ExecuteFastbootCommand(wipeCommand)
            'flash image
            UpdateStatus("Flashing data image...")
            ' The image is written to userdata only after the wipe has finished without throwing.
            Fastboot.ExecuteFastbootCommand(flashCommand)
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(rebootCommand)
            End If
            'we're good
            RaiseEvent DataFlashed(True, "")
        Catch ex As Exception
            'error
            RaiseEvent DataFlashed(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, then shows, closes and logs the result and clears quitWait.
    ''' </summary>
    Public Sub FlashData_DataFlashed(ByVal successful As Boolean, ByVal message As String) Handles Me.DataFlashed
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf FlashData_DataFlashed), successful, message)
            Exit Sub
        End If

        If successful = True Then
            MessageBox.Show("Data flashed successfully!", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            StatusForm.Close()
            UpdateTextBox("Data flashed successfully!")
        Else
            MessageBox.Show("Data flashed unsuccessfully! Check the output for more info.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            StatusForm.Close()
            UpdateTextBox("Data flashed unsuccessfully!")
            UpdateTextBox(message)
        End If
        quitWait = False
    End Sub

#End Region

#Region "Flash Splash"

    Private Sub btnFlashSplash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashSplash.Click
        Dim SplashDialog As New OpenFileDialog()
        With SplashDialog
            .Title = "Choose splash image"
            .Filter = "Android splash images (*.img)|*.img"
        End With

        If SplashDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewTh As New Thread(AddressOf FlashSplash)
            NewTh.Start(SplashDialog.FileName)
            StatusForm.Text = "Flashing splash..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' This follows the same flow as FlashRecovery, but for the splash partition: erase, flash,
    ''' then an optional reboot.
    ''' </summary>
    Public Sub FlashSplash(ByVal filePath As String)
        Try
            'get command
            Dim flashCommand As FastbootCommand = Fastboot.FormFastbootCommand("flash splash """ & filePath & """")
            Dim rebootCommand As FastbootCommand = Fastboot.FormFastbootCommand("reboot")
            Dim wipeCommand As FastbootCommand = Fastboot.FormFastbootCommand("erase splash")
            'check that the device is in fastboot
            Dim stopReason As String = CheckDevice("Your device must be booted into Fastboot mode before flashing splash.", "Device not in fastboot mode.", DeviceState.FASTBOOT)
            If stopReason IsNot Nothing Then
                RaiseEvent SplashFlashed(False, stopReason)
                Exit Sub
            End If
            'wipe splash
            UpdateStatus("Wiping splash partition...")
            ' The erase comes before the flash, as in the recovery flow. A later exception leaves
            ' the splash partition erased.
            Fastboot.ExecuteFastbootCommand(wipeCommand)
            'flash image
            UpdateStatus("Flashing splash image...")
            Fastboot.ExecuteFastbootCommand(flashCommand)
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(rebootCommand)
            End If
            'we're good
            RaiseEvent SplashFlashed(True, "")
        Catch ex As Exception
            'error
            RaiseEvent SplashFlashed(False, ex.Message)
        End Try
    End Sub

    Public Sub FlashSplash_SplashFlashed(ByVal successful As Boolean, ByVal message As String) Handles Me.SplashFlashed
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf FlashSplash_SplashFlashed), successful, message)
            Exit Sub
        End If
        ' ReportJob does the message box, StatusForm close, output lines and quitWait reset that
        ' the older handlers write out by hand.
        ReportJob(successful, message, "Splash flashed successfully!", "Splash flashed unsuccessfully!")
    End Sub

#End Region

#Region "Flash Update"

    Private Sub btnFlashUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashUpdate.Click
        Dim updateDialog As New OpenFileDialog()
        With updateDialog
            .Title = "Choose update file"
            .Filter = "Android update (*.zip)|*.zip"
        End With

        If updateDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim NewTh As New Thread(AddressOf FlashUpdate)
            NewTh.Start(updateDialog.FileName)
            StatusForm.Text = "Flashing update..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Copies the update to /sdcard/update.zip, asks the custom recovery to install it through its
    ''' extendedcommand file and reboots into recovery, which then installs it.
    ''' </summary>
    Public Sub FlashUpdate(ByVal filePath As String)
        Try
            'get command
            Dim pushCommand As AdbCommand = Adb.FormAdbCommand("push """ & filePath & """ /sdcard/update.zip")
            ' Each "" in the VB literal is one quote character, so the device shell receives an
            ' echo of the install_zip line redirected with > into /cache/recovery/extendedcommand.
            ' The > redirect replaces the file's contents instead of appending to them.
            Dim scriptCommand As AdbCommand = Adb.FormAdbCommand("shell ""echo 'install_zip(\""/sdcard/update.zip\"");' > /cache/recovery/extendedcommand""")
            Dim rebootCommand As AdbCommand = Adb.FormAdbCommand("reboot recovery")
            'check that the device is in Android or recovery
            Dim stopReason As String = CheckDevice("Your device must be booted into Android OS or in recovery mode before flashing an update.",
                                                   "Device not booted into Android OS or recovery mode.", DeviceState.ONLINE, DeviceState.RECOVERY)
            ' Both ONLINE and RECOVERY are allowed, because adb push and shell work in either
            ' mode, as the warning text says.
            If stopReason IsNot Nothing Then
                RaiseEvent UpdateStarted(False, stopReason)
                Exit Sub
            End If
            'copy the update
            UpdateStatus("Copying update to the device...")
            ' The text returned by the push and by the echo goes to the output box so adb messages
            ' are visible there. The reboot's output is not shown.
            UpdateTextBox(Adb.ExecuteAdbCommand(pushCommand))
            'tell the recovery what to install
            UpdateStatus("Preparing the recovery...")
            UpdateTextBox(Adb.ExecuteAdbCommand(scriptCommand))
            'reboot into recovery
            UpdateStatus("Rebooting device in recovery mode...")
            ' Success is raised once these commands return, and their output is not parsed. The
            ' install itself happens later in recovery and is not checked here.
            Adb.ExecuteAdbCommand(rebootCommand)
            'we're good
            RaiseEvent UpdateStarted(True, "")
        Catch ex As Exception
            'error
            RaiseEvent UpdateStarted(False, ex.Message)
        End Try
    End Sub

    Public Sub FlashUpdate_UpdateStarted(ByVal successful As Boolean, ByVal message As String) Handles Me.UpdateStarted
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf FlashUpdate_UpdateStarted), successful, message)
            Exit Sub
        End If
        ' The success text says the install happens after the reboot, because the worker only
        ' queues it.
        ReportJob(successful, message, "Update sent! Your device is rebooting into recovery, which will now install it.", "Update flashing didn't start successfully!")
    End Sub

#End Region

#Region "Wipe"

    Private Sub btnWipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWipe.Click
        Dim wipeDialog As New WipeConfigurator
        ' The checkbox values are copied into form fields on the UI thread before the worker
        ' starts, because Wipe takes no argument and reads those fields.
        If wipeDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            With wipeDialog
                wipeSystem = .chbSystem.Checked
                wipeBoot = .chbBoot.Checked
                wipeData = .chbData.Checked
                wipeCache = .chbCache.Checked
                wipeRecovery = .chbRecovery.Checked
            End With
            Dim NewTh As New Thread(AddressOf Wipe)
            ' Start is called with no argument because Wipe takes no parameter.
            NewTh.Start()
            StatusForm.Text = "Wiping..."
            StatusForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Erases each partition picked in the WipeConfigurator with fastboot; data is userdata.
    ''' </summary>
    Public Sub Wipe()
        Try
            'check that the device is in fastboot
            Dim stopReason As String = CheckDevice("Your device must be booted into Fastboot mode before wiping.", "Device not in fastboot mode.", DeviceState.FASTBOOT)
            If stopReason IsNot Nothing Then
                RaiseEvent WipeFinished(False, stopReason)
                Exit Sub
            End If
            ' The order is fixed as system, boot, userdata, cache, recovery, whatever order the
            ' boxes were ticked in. For example, with Data and Cache checked this erases userdata
            ' and then cache. With nothing checked the list is empty, nothing is erased, and the
            ' optional reboot and success report still happen.
            Dim partitions As New List(Of String)
            If wipeSystem Then partitions.Add("system")
            If wipeBoot Then partitions.Add("boot")
            If wipeData Then partitions.Add("userdata")
            If wipeCache Then partitions.Add("cache")
            If wipeRecovery Then partitions.Add("recovery")
            'wipe
            For Each partition As String In partitions
                UpdateStatus("Wiping " & partition & " partition...")
                ' Each partition is a separate fastboot command. An exception stops the loop,
                ' leaves the later partitions untouched, and is reported by the Catch.
                Fastboot.ExecuteFastbootCommand(Fastboot.FormFastbootCommand("erase " & partition))
            Next
            'reboot
            If My.Settings.RebootAfterFlash = True Then
                UpdateStatus("Rebooting device...")
                Fastboot.ExecuteFastbootCommand(Fastboot.FormFastbootCommand("reboot"))
            End If
            'we're good
            RaiseEvent WipeFinished(True, "")
        Catch ex As Exception
            'error
            RaiseEvent WipeFinished(False, ex.Message)
        End Try
    End Sub

    Public Sub Wipe_WipeFinished(ByVal successful As Boolean, ByVal message As String) Handles Me.WipeFinished
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf Wipe_WipeFinished), successful, message)
            Exit Sub
        End If
        ' ReportJob reports the result, closes StatusForm and clears quitWait.
        ReportJob(successful, message, "Partitions wiped successfully!", "Partitions wiped unsuccessfully!")
    End Sub

#End Region

#Region "Reboot"

    ''' <summary>
    ''' The three adb reboots share StartReboot. Only the command text differs.
    ''' </summary>
    Private Sub btnNormalReboot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNormalReboot.Click
        StartReboot("reboot")
    End Sub

    Private Sub btnRebootRecovery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRebootRecovery.Click
        StartReboot("reboot recovery")
    End Sub

    Private Sub btnRebootBootloader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRebootBootloader.Click
        StartReboot("reboot bootloader")
    End Sub

    ''' <summary>
    ''' The fastboot case uses its own worker because it requires FASTBOOT and sends the reboot
    ''' through fastboot instead of adb.
    ''' </summary>
    Private Sub btnRebootFromFastboot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRebootFromFastboot.Click
        Dim NewTh As New Thread(AddressOf RebootFromFastboot)
        NewTh.Start()
        StatusForm.Text = "Rebooting..."
        StatusForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The command string becomes the thread argument and is narrowed to the String parameter of
    ''' Reboot.
    ''' </summary>
    Private Sub StartReboot(ByVal command As String)
        Dim NewTh As New Thread(AddressOf Reboot)
        NewTh.Start(command)
        StatusForm.Text = "Rebooting..."
        StatusForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sends an adb reboot command (reboot, reboot recovery or reboot bootloader) to a device in
    ''' Android or recovery.
    ''' </summary>
    Public Sub Reboot(ByVal command As String)
        Try
            ' Only ONLINE and RECOVERY pass. A device already in fastboot is turned away with the
            ' warning, since this path uses adb.
            Dim stopReason As String = CheckDevice("Your device must be booted into Android OS or in recovery mode before rebooting it.",
                                                   "Device not booted into Android OS or recovery mode.", DeviceState.ONLINE, DeviceState.RECOVERY)
            If stopReason IsNot Nothing Then
                RaiseEvent PhoneRebooted(False, stopReason)
                Exit Sub
            End If
            UpdateStatus("Rebooting device...")
            ' The text is sent as it stands. For example, "reboot bootloader" becomes adb reboot
            ' bootloader, and success is raised as soon as the call returns.
            Adb.ExecuteAdbCommand(Adb.FormAdbCommand(command))
            RaiseEvent PhoneRebooted(True, "")
        Catch ex As Exception
            RaiseEvent PhoneRebooted(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fastboot counterpart of Reboot. It raises the same PhoneRebooted event, so one handler
    ''' reports both paths.
    ''' </summary>
    Public Sub RebootFromFastboot()
        Try
            Dim stopReason As String = CheckDevice("Your device must be booted into Fastboot mode before rebooting from fastboot.", "Device not in fastboot mode.", DeviceState.FASTBOOT)
            If stopReason IsNot Nothing Then
                RaiseEvent PhoneRebooted(False, stopReason)
                Exit Sub
            End If
            UpdateStatus("Rebooting device...")
            Fastboot.ExecuteFastbootCommand(Fastboot.FormFastbootCommand("reboot"))
            RaiseEvent PhoneRebooted(True, "")
        Catch ex As Exception
            RaiseEvent PhoneRebooted(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, then hands the result to ReportJob with the reboot texts.
    ''' </summary>
    Public Sub Reboot_PhoneRebooted(ByVal successful As Boolean, ByVal message As String) Handles Me.PhoneRebooted
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf Reboot_PhoneRebooted), successful, message)
            Exit Sub
        End If
        ReportJob(successful, message, "Device rebooted successfully!", "Device rebooted unsuccessfully!")
    End Sub

#End Region

#End Region

End Class
