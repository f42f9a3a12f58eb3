' Builds a queue of APK unpack or repack jobs in the lvwAPKs list. ManagerType must be "unpack" or
' "repack" before the form is shown; it picks the column headers on load and the add routine
' behind btnAdd. Each queued row holds a source, a destination and a yes/no third column. For
' unpack rows, that column says whether the source is an app on the device. For repack rows, it
' says whether to install the result, and the row's Tag holds the install location. The form
' closes with OK only when the queue has at least one row.
Imports RegawMOD.Android
Public Class UnpackRepackManager

#Region "Button clicks"
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        ' Any ManagerType other than the two handled strings makes the Add button do nothing.
        Select Case ManagerType
            Case "unpack"
                AddUnpackItem()
            Case "repack"
                AddRepackItem()
        End Select
    End Sub

    Private Sub btnRemove_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove.Click
        If lvwAPKs.SelectedItems.Count > 0 Then
            ' The confirmation defaults to No (Button2), so pressing Enter keeps the selected
            ' items.
            If MessageBox.Show("Are you sure you want to remove the selected items from the queue?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                For Each item As ListViewItem In lvwAPKs.SelectedItems
                    lvwAPKs.Items.Remove(item)
                Next
            End If
        Else
            MessageBox.Show("Please select an item first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Refusing an empty queue means a caller that sees DialogResult.OK can count on at least
        ' one row being present.
        If lvwAPKs.Items.Count > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Please add some items to the queue first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub
#End Region

#Region "Form functions"
    Private Sub UnpackRepackManager_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The header texts describe the same three columns that AddUnpackItem and AddRepackItem
        ' fill, so both must change together.
        Select Case ManagerType
            Case "unpack"
                header1.Text = "APK location"
                header2.Text = "Unpacked APK location"
                header3.Text = "Is the APK located on the device?"
            Case "repack"
                header1.Text = "Unpacked APK location"
                header2.Text = "Saved APK location"
                header3.Text = "Install APK on the device"
        End Select
    End Sub

    ''' <summary>
    ''' Read by both the load handler and btnAdd. It is compared case-sensitively against "unpack"
    ''' and "repack".
    ''' </summary>
    Public Property ManagerType As String
#End Region

#Region "Item adding"
    Private Sub AddUnpackItem()
        Dim dlg As New TwoOptionDialog
        With dlg
            .Option1 = "Computer"
            .Option2 = "Android device"
            .Description = "Add APKs from:"
        End With
        ' In the two-option dialog, Yes means the first button (Computer) and No means the second
        ' (Android device). Closing the dialog any other way matches neither case and adds
        ' nothing.
        Select Case dlg.ShowDialog(Me)
            Case DialogResult.Yes
                Dim dlgFileOpen As New OpenFileDialog
                With dlgFileOpen
                    .Title = "Select APKs to add to queue"
                    .Filter = "Android application packages (*.apk)|*.apk"
                    .Multiselect = True
                End With
                If dlgFileOpen.ShowDialog(Me) = DialogResult.OK Then
                    'If the user did choose at least one file, let them specify where to store this APK's assets during the unpack process.
                    For Each apk As String In dlgFileOpen.FileNames
                        ' Each selected file gets its own folder prompt. Cancelling one prompt
                        ' skips only that file, so the queue can end up with fewer rows than files
                        ' chosen.
                        Dim asset As New IO.FileInfo(apk)
                        Dim dlgFolder As New FolderBrowserDialog
                        dlgFolder.Description = "Choose where the APK '" & asset.Name & "' should be unpacked:"
                        dlgFolder.ShowNewFolderButton = True
                        If dlgFolder.ShowDialog(Me) = DialogResult.OK Then
                            'Now add the APK and its folder to the queue.
                            Dim lvwItem As New ListViewItem
                            With lvwItem
                                .Text = apk
                                .SubItems.Add(dlgFolder.SelectedPath)
                                ' "false" in the third column marks the APK as a local file rather
                                ' than one on the device.
                                .SubItems.Add("false")
                            End With
                            lvwAPKs.Items.Add(lvwItem)
                        End If
                    Next
                End If
            Case DialogResult.No
                ' Only the first connected device is used when several are attached.
                If Toolbox.android.ConnectedDevices.Count = 0 Then
                    MessageBox.Show("Please connect a device first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Else
                    'Define the device in the toolbox object
                    With Toolbox
                        ' Stores the serial and device object in Toolbox members, so this choice
                        ' also changes which device the rest of Toolbox sees.
                        .strAndroidSerial = .android.ConnectedDevices(0)
                        .device = .android.GetConnectedDevice(.strAndroidSerial)
                        If .device.State <> DeviceState.ONLINE Then
                            MessageBox.Show("Your device must be booted into Android OS before choosing apps to unpack.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                            ' Disposes here because Exit Sub skips the Dispose at the end of the
                            ' method.
                            dlg.Dispose()
                            Exit Sub
                        End If
                    End With
                    'The user chose to unpack system apps. Show them a list of the system apps.
                    Dim dlgChooseApps As New ChooseItemDialog
                    ' The device's /system/app listing becomes the choices offered in
                    ' ChooseItemDialog. The embedded quotes pass the shell command to adb as a
                    ' single argument.
                    Dim cmdGetApps As AdbCommand = Adb.FormAdbCommand("shell ""ls /system/app""")
                    With dlgChooseApps
                        .Description = "Choose APK you want to unpack:"
                        ' Single selection keeps each pass to one app, which is why only
                        ' ChosenItem(0) is read below.
                        .lstItems.MultiSelect = False
                        .Mode = ChooseItemDialog.DialogMode.System
                        .Items = Adb.ExecuteAdbCommand(cmdGetApps)
                    End With
                    If dlgChooseApps.ShowDialog(Me) = DialogResult.OK Then
                        'The user picked a package to decompile. Let them choose the destination folder.
                        Dim dlgFolder As New FolderBrowserDialog
                        dlgFolder.Description = "Choose where the APK '" & dlgChooseApps.ChosenItem(0) & "' should be unpacked:"
                        dlgFolder.ShowNewFolderButton = True
                        If dlgFolder.ShowDialog(Me) = DialogResult.OK Then
                            'Add the chosen package and its folder to the queue.
                            Dim lvwItem As New ListViewItem
                            With lvwItem
                                .Text = dlgChooseApps.ChosenItem(0)
                                .SubItems.Add(dlgFolder.SelectedPath)
                                ' "true" marks the row's source as the name picked from the device
                                ' listing rather than a local path.
                                .SubItems.Add("true")
                            End With
                            lvwAPKs.Items.Add(lvwItem)
                        End If
                    End If
                    dlgChooseApps.Dispose()
                End If
        End Select
        ' Dialogs are not disposed by closing.
        dlg.Dispose()

    End Sub

    Private Sub AddRepackItem()
        Dim dlgFolder As New FolderBrowserDialog
        dlgFolder.Description = "Choose the folder where the unpacked APK you want to repack is located:"
        ' The new-folder button is hidden because the folder must already contain unpacked APK
        ' contents.
        dlgFolder.ShowNewFolderButton = False
        If dlgFolder.ShowDialog(Me) = DialogResult.OK Then
            Dim dlgFileSave As New SaveFileDialog
            With dlgFileSave
                .Title = "Choose where the APK should be saved"
                .Filter = "Android application packages (*.apk)|*.apk"
            End With
            If dlgFileSave.ShowDialog(Me) = DialogResult.OK Then
                ' Remains empty when no install is requested. It is only copied into the row's Tag
                ' when AppInstall is True.
                Dim installLoc As String = ""
                'Ask if the user wants to install the APK to the connected device.
                Dim AppInstall As Boolean
                If MessageBox.Show("Do you want to install the application to your device after you repack it?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Dim dlgInstallLoc As New TwoOptionDialog()
                    With dlgInstallLoc
                        .Option1 = "System app"
                        .Option2 = "User app"
                        .Description = "Install the application as:"
                        .Text = "Set install location"
                    End With
                    ' Yes maps to a system install and No to a user install. Closing the dialog
                    ' any other way turns the install off even though the user first answered Yes.
                    Select Case dlgInstallLoc.ShowDialog(Me)
                        Case DialogResult.Yes
                            installLoc = "system"
                            AppInstall = True
                        Case DialogResult.No
                            installLoc = "user"
                            AppInstall = True
                        Case Else
                            AppInstall = False
                    End Select
                Else
                    AppInstall = False
                End If
                Dim lvwItem As New ListViewItem()
                With lvwItem
                    .Text = dlgFolder.SelectedPath
                    .SubItems.Add(dlgFileSave.FileName)
                    ' The Boolean is stored as its text form in the third column. Install rows
                    ' also get the "system" or "user" location in Tag, while non-install rows
                    ' leave Tag unset.
                    .SubItems.Add(AppInstall)
                    If AppInstall = True Then .Tag = installLoc
                End With
                lvwAPKs.Items.Add(lvwItem)
            End If
        End If

    End Sub
#End Region

End Class
