' A two-pane file manager form: one list shows the computer's drives, folders and files, the other
' shows folders and files on the first connected Android device, read through adb shell commands.
' Each pane's current folder is kept only in its header text (hdrDirectory, hdrPhoneDir), and
' every path is built by joining that header with an item's text, so the headers end in a
' separator. Item Tags "drive", "dir" and "file" decide what activation and right-click do. Copies
' in either direction run adb on a worker thread started just before the modal StatusForm opens.
' The worker reports progress through UpdateStatus and finishes by raising an event whose handler
' moves to the UI thread, closes StatusForm and refreshes both panes.
Imports RegawMOD.Android

Public Class FileManager

    ''' <summary>
    ''' This will be used to relay when a directory is copied to the phone or there is an error.
    ''' </summary>
    ''' <param name="successful">If the directory was copied to the phone successfully</param>
    ''' <param name="message">The error message, if the directory was not copied successfully.</param>
    Delegate Sub DirCopiedToPhoneEventHandler(ByVal successful As Boolean, ByVal message As String)
    ''' <summary>
    ''' This will be used to relay when a file has been copied to the phone.
    ''' </summary>
    ''' <param name="successful">If the file was copied to the phone successfully.</param>
    ''' <param name="message">The error message, if the file was not copied to the phone successfully.</param>
    Delegate Sub FileCopiedEventHandler(ByVal successful As Boolean, ByVal message As String)
    ''' <summary>
    ''' This will be used to relay when a file is pulled from the phone to the computer or when there is an error.
    ''' </summary>
    ''' <param name="successful">If the file was succesfully pulled.</param>
    ''' <param name="message">The error message, if the file was not pulled successfully.</param>
    Delegate Sub FilePulledEventHandler(ByVal successful As Boolean, ByVal message As String)
    ''' <summary>
    ''' This will be used to relay when a folder is pulled from the phone to the computer or whether there is an error.
    ''' </summary>
    ''' <param name="successful">If the folder was pulled successfully.</param>
    ''' <param name="message">The error message, if the folder was not pulled successfully.</param>
    Delegate Sub FolderPulledEventHandler(ByVal successful As Boolean, ByVal message As String)

    ''' <summary>
    ''' Update the status on the status form.
    ''' </summary>
    Sub UpdateStatus(ByVal strStatus As String)
        ' Worker threads call this while StatusForm is open, so the call is re-sent to the UI
        ' thread. Invoke waits until the status is set before the worker goes on.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateStatus), New Object() {strStatus})
        Else
            ' StatusForm is the form the copy and pull handlers show with ShowDialog. Its Status
            ' is only written here, on the UI thread.
            StatusForm.Status = strStatus
        End If
    End Sub

    ''' <summary>
    ''' Fills the computer pane with drive roots, picks the first connected device, lists its root
    ''' if it is online, then applies the saved sorting and grid settings to both lists.
    ''' </summary>
    Private Sub FileManager_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim di As IO.DriveInfo
        Dim item As ListViewItem

        For Each di In My.Computer.FileSystem.Drives
            ' Drives that report not ready, such as a removable drive with no media, are left out,
            ' so only usable roots are listed.
            If Not di.IsReady = True Then
                Continue For
            End If

            item = New ListViewItem
            With item
                .Text = di.RootDirectory.FullName
                ' The "drive" tag makes activation treat the root like a folder. The header stays
                ' empty at this level, so joining "" with "C:\" yields the root path unchanged.
                .Tag = "drive"

            End With

            lvwComputerDirectories.Items.Add(item)
        Next

        ' The placeholder item has no Tag. Activation and the context menus match no case for it
        ' and do nothing.
        If Toolbox.android.ConnectedDevices.Count = 0 Then
            Dim noDeviceItem As New ListViewItem
            noDeviceItem.Text = "No devices connected. Please connect a device and click the Refresh button."
            lvwPhoneDirectories.Items.Add(noDeviceItem)
        Else
            ' Only the first device in the list is used. Its serial and device object go into
            ' Toolbox's shared fields, which the Up and Refresh handlers below overwrite in the
            ' same way.
            Toolbox.strAndroidSerial = Toolbox.android.ConnectedDevices(0)
            Toolbox.device = Toolbox.android.GetConnectedDevice(Toolbox.strAndroidSerial)
            ' A device that is connected but not ONLINE (for example in recovery or the
            ' bootloader) gets a warning, and the device pane is not filled.
            If Not Toolbox.device.State = RegawMOD.Android.DeviceState.ONLINE Then
                MessageBox.Show("Your device is not booted in Android OS. Please boot it in the operating system before" _
                                & "using the file manager.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Else
                GetPhoneItems("/")
            End If
        End If

        ' Both lists take the same sorting and grid settings. Folders and files are added in that
        ' order, but sorting may interleave them.
        lvwPhoneDirectories.Sorting = My.Settings.FileSorting
        lvwComputerDirectories.Sorting = My.Settings.FileSorting
        lvwPhoneDirectories.GridLines = My.Settings.ShowGrid
        lvwComputerDirectories.GridLines = My.Settings.ShowGrid
    End Sub

    ''' <summary>
    ''' Lists one device folder. Two find commands at depth 1 give the directories and the files.
    ''' Each output line has root cut off its front, and the remainder becomes an item. root must
    ''' end in "/" (for example "/" or "/sdcard/"), because names are later joined straight onto it.
    ''' </summary>
    Sub GetPhoneItems(ByVal root As String)
        
        Try
            Dim dircommand, filecommand As AdbCommand
            ' The text boxes are never shown. They only split the command output into lines
            ' through their Lines property.
            Dim txtDirs, txtFiles As New TextBox
            txtFiles.Multiline = True
            txtDirs.Multiline = True
            
            ' QuoteDevicePath makes root one single-quoted word for the device shell. The outer
            ' double quotes keep the whole shell command as one adb argument.
            filecommand = Adb.FormAdbCommand("shell ""find " & QuoteDevicePath(root) & " -maxdepth 1 -type f""")
            dircommand = Adb.FormAdbCommand("shell ""find " & QuoteDevicePath(root) & " -maxdepth 1 -type d""")
            ' ExecuteAdbCommand returns the command's text output. Both commands run before
            ' anything is cleared, so a failure here leaves the old listing and header in place.
            txtDirs.Text = Adb.ExecuteAdbCommand(dircommand)
            txtFiles.Text = Adb.ExecuteAdbCommand(filecommand)

            lvwPhoneDirectories.Items.Clear()
            Dim item As ListViewItem
            For Each line As String In txtDirs.Lines
                ' Blank lines, such as the one after the final line break, are skipped.
                If line = "" Then
                    Continue For
                End If

                ' In both panes, image index 0 is the folder icon and 1 is the file icon.
                item = New ListViewItem("", 0)
                ' This cuts the folder prefix off. For root "/sdcard/", the line "/sdcard/DCIM"
                ' becomes "DCIM". A line shorter than root makes Remove throw, which the Catch
                ' below reports after the list has already been cleared.
                item.Text = line.Remove(0, root.Length)
                ' The trailing "/" lets header plus name form the next root. For example,
                ' "/sdcard/" + "DCIM/" gives "/sdcard/DCIM/".
                item.Text = item.Text & "/"
                item.Tag = "dir"

                ' find also prints the starting folder itself. That line cuts down to "", becomes
                ' "/" here, and is dropped.
                If item.Text = "/" Then Continue For

                lvwPhoneDirectories.Items.Add(item)
            Next

            For Each line As String In txtFiles.Lines
                If line = "" Then Continue For

                item = New ListViewItem("", 1)
                ' File names keep no trailing slash. The file menu handlers rely on this when they
                ' join the header and the name.
                item.Text = line.Remove(0, root.Length)
                item.Tag = "file"
                lvwPhoneDirectories.Items.Add(item)
            Next
            ' The header is set last, so it changes only after both listings succeed. Every later
            ' device operation reads its folder from here.
            hdrPhoneDir.Text = root
        Catch ex As Exception
            ' Errors from adb or from cutting a line end up here. The header keeps the previous
            ' folder.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    ''' <summary>
    ''' Lists subfolders, then files, of a computer folder, storing only their names. Full paths are
    ''' rebuilt later from the header set at the end.
    ''' </summary>
    Sub GetComputerItems(ByVal root As String)
        Try
            Dim directory As IO.DirectoryInfo
            Dim file As IO.FileInfo
            lvwComputerDirectories.Items.Clear()
            For Each cDirectory As String In FileIO.FileSystem.GetDirectories(root)
                Dim Directory_Item As New ListViewItem("", 0)
                directory = New IO.DirectoryInfo(cDirectory)
                ' This compares the attributes for equality, not as a mask. Only folders with
                ' exactly Directory, NotContentIndexed, Hidden, System and ReparsePoint set are
                ' hidden. A folder that is only Hidden, for example, is still listed.
                If Not directory.Attributes = (IO.FileAttributes.Directory Or IO.FileAttributes.NotContentIndexed _
                                            Or IO.FileAttributes.Hidden Or IO.FileAttributes.System Or IO.FileAttributes.ReparsePoint) Then
                    ' Only the name is stored. Handlers rebuild the full path as header plus name.
                    Directory_Item.Text = directory.Name
                    Directory_Item.Tag = "dir"
                    lvwComputerDirectories.Items.Add(Directory_Item)
                End If
            Next
            ' Files get the "file" tag, which sends activation to opening the file instead of
            ' navigating.
            For Each cFile As String In FileIO.FileSystem.GetFiles(root)
                Dim File_Item As New ListViewItem("", 1)
                file = New IO.FileInfo(cFile)
                File_Item.Text = file.Name
                File_Item.Tag = "file"
                lvwComputerDirectories.Items.Add(File_Item)
            Next
            ' The trailing "\" is needed because every path is built as header plus item name.
            ' Example: "C:\Users" becomes "C:\Users\", and opening "Docs" then gives
            ' "C:\Users\Docs". Under Mono the drive root "/" already ends in a separator.
            If Not root.EndsWith("\") AndAlso Not root.EndsWith("/") Then root = root + "\"
            ' The header is written only after both listings succeed, and always ends in a
            ' separator.
            hdrDirectory.Text = root
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ' After a failure the header still holds the previous folder, because it is set only
            ' after both listings succeed. The refresh reloads that folder, unless that folder is
            ' the one that failed, as a refresh of a folder that is gone fails again.
            If hdrDirectory.Text = "" OrElse root <> New IO.DirectoryInfo(hdrDirectory.Text).FullName Then picRefresh_Computer_Click(New Object, New EventArgs)

        End Try
    End Sub

    ''' <summary>
    ''' Drives and folders are navigated into. Files are opened with their associated program, and
    ''' if that fails the Windows "Open With" dialog is shown.
    ''' </summary>
    Private Sub lvwComputerDirectories_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwComputerDirectories.ItemActivate
        ' Under Mono a double click beside an item's name raises ItemActivate with nothing selected.
        If lvwComputerDirectories.SelectedItems.Count = 0 Then Exit Sub
        If lvwComputerDirectories.SelectedItems(0).Tag = "dir" Or lvwComputerDirectories.SelectedItems(0).Tag = "drive" Then
            ' At drive level the header is "", so "C:\" stays "C:\". Inside a folder, "C:\Users\"
            ' + "Docs" gives "C:\Users\Docs".
            Dim newPath As String = hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text
            GetComputerItems(newPath)
        Else
            Try
                ' Process.Start on a file path uses the shell's file association. It throws when
                ' no program is associated, which leads to the fallback.
                Process.Start(hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text)

            Catch
                ' rundll32 runs the shell32 OpenAs_RunDLL entry point, which asks the user which
                ' program should open the file.
                Process.Start("rundll32.exe", "shell32.dll, OpenAs_RunDLL " + hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text)
            End Try


        End If
    End Sub

  
    ''' <summary>
    ''' An empty header means the drive list is already shown. A root folder, whose Parent is
    ''' Nothing, goes back to the drive list. Any other folder lists its parent.
    ''' </summary>
    Private Sub picUp_Computer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp_Computer.Click
        If hdrDirectory.Text.Length = 0 Then
            MessageBox.Show("You can't go higher than this.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        ElseIf New IO.DirectoryInfo(hdrDirectory.Text).Parent Is Nothing Then ' a drive root, "C:\" or "/"
            ' This rebuilds the same drive list as the Load handler. Clearing the header marks
            ' drive level, which Up, Refresh and the copy-to-computer checks test for.
            Dim di As IO.DriveInfo
            Dim item As ListViewItem
            lvwComputerDirectories.Items.Clear()
            For Each di In My.Computer.FileSystem.Drives

                If Not di.IsReady = True Then
                    Continue For
                End If

                item = New ListViewItem
                With item
                    .Text = di.RootDirectory.FullName
                    .Tag = "drive"

                End With

                lvwComputerDirectories.Items.Add(item)
            Next
            hdrDirectory.Text = ""
        Else

            ' Parent.FullName has no trailing separator. For example, "C:\Users\Docs\" gives
            ' "C:\Users", and GetComputerItems appends the "\" again.
            GetComputerItems(New IO.DirectoryInfo(hdrDirectory.Text).Parent.FullName)
        End If
    End Sub

    ''' <summary>
    ''' At drive level the drive list is rebuilt. Otherwise the current folder is listed again
    ''' through GetComputerItems, which also re-sets the header.
    ''' </summary>
    Private Sub picRefresh_Computer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRefresh_Computer.Click
        If hdrDirectory.Text.Length = 0 Then
            Dim di As IO.DriveInfo
            Dim item As ListViewItem
            lvwComputerDirectories.Items.Clear()
            For Each di In My.Computer.FileSystem.Drives

                If Not di.IsReady = True Then
                    Continue For
                End If

                item = New ListViewItem
                With item
                    .Text = di.RootDirectory.FullName
                    .Tag = "drive"

                End With

                lvwComputerDirectories.Items.Add(item)
            Next
            hdrDirectory.Text = ""
        Else
            GetComputerItems(New IO.DirectoryInfo(hdrDirectory.Text).FullName)
        End If
    End Sub

    ''' <summary>
    ''' Only "dir" items navigate. Folder names end in "/", so header + name is a valid root for
    ''' GetPhoneItems. Files and the placeholder do nothing here.
    ''' </summary>
    Private Sub lvwPhoneDirectories_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPhoneDirectories.ItemActivate
        If lvwPhoneDirectories.SelectedItems.Count = 0 Then Exit Sub
        If lvwPhoneDirectories.SelectedItems(0).Tag = "dir" Then
            GetPhoneItems(hdrPhoneDir.Text + lvwPhoneDirectories.SelectedItems(0).Text)
        End If
    End Sub

   
    ''' <summary>
    ''' The device is looked up again on each click, because it may have been unplugged or replaced
    ''' since the last listing.
    ''' </summary>
    Private Sub picUp_Phone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUp_Phone.Click
        If Toolbox.android.ConnectedDevices.Count = 0 Then
            Dim noDeviceItem As New ListViewItem
            noDeviceItem.Text = "No devices connected. Please connect a device and click the Refresh button."
            lvwPhoneDirectories.Items.Clear()
            lvwPhoneDirectories.Items.Add(noDeviceItem)
            ' "Android device" is the header text used as a marker for "nothing listed yet". Up
            ' and Refresh list "/" when they see it, and the copy-to-phone handlers refuse to run.
            hdrPhoneDir.Text = "Android device"
        Else

            Try
                Toolbox.strAndroidSerial = Toolbox.android.ConnectedDevices(0)
                Toolbox.device = Toolbox.android.GetConnectedDevice(Toolbox.strAndroidSerial)
                If Not Toolbox.device.State = RegawMOD.Android.DeviceState.ONLINE Then
                    MessageBox.Show("Your device is not booted in Android OS. Please boot it in the operating system before" _
                                    & "using the file manager.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If


                ' "/" is the top of the device tree, so there is nothing to go up to.
                If hdrPhoneDir.Text = "/" Then
                    MessageBox.Show("You can't go higher than this.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    Return
                End If

                Dim folder As String = hdrPhoneDir.Text
                If folder = "Android device" Then

                    GetPhoneItems("/")
                    Return
                End If
                ' This drops the trailing "/" and keeps everything up to the previous "/". For
                ' example, "/sdcard/DCIM/" becomes "/sdcard/DCIM", the last "/" is at index 7, and
                ' the result is "/sdcard/". "/sdcard/" gives index 0 and the result "/". If no "/"
                ' is found, index stays 0.
                folder = folder.Remove(folder.Length - 1, 1)
                Dim index As Integer

                For i = folder.Length - 1 To 0 Step -1
                    If folder(i) = "/" Then index = i : Exit For
                Next

                GetPhoneItems(folder.Substring(0, index + 1))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try

        End If
    End Sub

   

  
    ''' <summary>
    ''' Checks the device as Up does, then lists the current header folder again. With the marker
    ''' text still in the header, it lists "/".
    ''' </summary>
    Private Sub picRefresh_Phone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRefresh_Phone.Click
        If Toolbox.android.ConnectedDevices.Count = 0 Then
            Dim noDeviceItem As New ListViewItem
            noDeviceItem.Text = "No devices connected. Please connect a device and click the Refresh button."
            lvwPhoneDirectories.Items.Clear()
            lvwPhoneDirectories.Items.Add(noDeviceItem)
            hdrPhoneDir.Text = "Android device"
        Else

            Try
                Toolbox.strAndroidSerial = Toolbox.android.ConnectedDevices(0)
                Toolbox.device = Toolbox.android.GetConnectedDevice(Toolbox.strAndroidSerial)

                If Not Toolbox.device.State = RegawMOD.Android.DeviceState.ONLINE Then
                    MessageBox.Show("Your device is not booted in Android OS. Please boot it in the operating system before" _
                                    & "using the file manager.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If
                Dim currentFolder As String = hdrPhoneDir.Text
                Select Case currentFolder
                    Case "Android device"
                        GetPhoneItems("/")
                    Case Else
                        GetPhoneItems(hdrPhoneDir.Text)
                End Select

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try

        End If
    End Sub


   

   
    ''' <summary>
    ''' Same as activating the selected folder. It relies on the right-click handler, which only
    ''' opens this menu when an item is selected.
    ''' </summary>
    Private Sub NavigateToDirectoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigateToDirectoryToolStripMenuItem.Click
        GetComputerItems(hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text)

    End Sub

    ''' <summary>
    ''' Raised from the worker thread in CopyDirToPhone, so its handler must move back to the UI
    ''' thread itself.
    ''' </summary>
    Public Event DirCopiedToPhone As DirCopiedToPhoneEventHandler

    ''' <summary>
    ''' The command is built on the UI thread while the selection and headers can still be read,
    ''' then handed to the worker. The thread is started before ShowDialog because ShowDialog blocks
    ''' until the completion handler closes StatusForm.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click

        If hdrPhoneDir.Text = "Android device" Then
            MessageBox.Show("Please navigate to a valid device directory first.", "Android Ultimate Toolbox Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return
        End If
        Dim copythread As New Threading.Thread(AddressOf CopyDirToPhone)
        ' The destination is the device folder plus the local folder name. For example, pushing
        ' "C:\Users\Docs" from header "C:\Users\" with device header "/sdcard/" targets
        ' "/sdcard/Docs".
        Dim parameter As String = """" + hdrPhoneDir.Text + lvwComputerDirectories.SelectedItems(0).Text + """"
        Dim command_push As AdbCommand = Adb.FormAdbCommand("push """ & hdrDirectory.Text & lvwComputerDirectories.SelectedItems(0).Text & """ " & parameter)
        copythread.Start(command_push)
        StatusForm.Text = "Copying folder to device..."
        StatusForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Thread passes its start argument as Object, and VB's relaxed
    ''' delegate conversion lets this typed parameter receive it. Both adb steps are inside one Try,
    ''' so any exception becomes a failure event.
    ''' </summary>
    Sub CopyDirToPhone(ByVal command_push As AdbCommand)

        Try
            ' adb remount asks the device to remount its system partitions read-write before the
            ' push writes there.
            Dim command_mount As AdbCommand = Adb.FormAdbCommand("remount")
            UpdateStatus("Mounting system as read-write...")
            Adb.ExecuteAdbCommand(command_mount)
            UpdateStatus("Pushing folder to device...")
            ' The push's output is discarded. Success means only that the call returned without
            ' throwing.
            Adb.ExecuteAdbCommandNoReturn(command_push)
            RaiseEvent DirCopiedToPhone(True, "")

        Catch ex As Exception
            RaiseEvent DirCopiedToPhone(False, ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' RaiseEvent calls this on the worker thread, and Invoke re-runs it on the UI thread. Closing
    ''' StatusForm ends the ShowDialog call in the menu handler. Both panes are then reloaded to
    ''' show the result.
    ''' </summary>
    Sub CopyDirToPhone_DirCopiedToPhone(ByVal successful As Boolean, ByVal message As String) Handles Me.DirCopiedToPhone
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String)(AddressOf CopyDirToPhone_DirCopiedToPhone), New Object() {successful, message})
        Else
            If Not successful Then
                MessageBox.Show("Folder was not copied to device successfully. Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Folder was coppied successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
            StatusForm.Close()
            picRefresh_Computer_Click(New Object, New EventArgs)
            picRefresh_Phone_Click(New Object, New EventArgs)

        End If

    End Sub

    ''' <summary>
    ''' Context menus depend on the tag. Drives and the device placeholder have no menu, and a
    ''' right-click with nothing selected shows none.
    ''' </summary>
    Private Sub lvwComputerDirectories_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwComputerDirectories.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso lvwComputerDirectories.SelectedItems.Count > 0 Then
            Select Case lvwComputerDirectories.SelectedItems(0).Tag
                Case "dir"
                    cmsComputer_Dir.Show(Control.MousePosition)
                Case "file"
                    cmsComputer_File.Show(Control.MousePosition)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Process.Start on a folder path opens that folder in the shell's file browser.
    ''' </summary>
    Private Sub OpenInWindowsExplorerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInWindowsExplorerToolStripMenuItem.Click
        Process.Start(hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text)
    End Sub

    ''' <summary>
    ''' The new name is joined to the same header, so the folder is renamed inside its current
    ''' parent. The pane is then refreshed to show the new name.
    ''' </summary>
    Private Sub RenameFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameFolderToolStripMenuItem.Click
        Dim renameFolder As New TextDialog
        With renameFolder
            .Text = "Set name"
            .Description = "Enter a new name for the folder:"
            .InitialValue = lvwComputerDirectories.SelectedItems(0).Text
        End With

        If renameFolder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            IO.Directory.Move(hdrDirectory.Text & lvwComputerDirectories.SelectedItems(0).Text, hdrDirectory.Text & renameFolder.TextValue)
            MessageBox.Show("Folder was renamed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            picRefresh_Computer_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The default button is No, so pressing Enter does not delete. Deletion is recursive and
    ''' removes all contents.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        Try
            If MessageBox.Show("Are you sure you want to remove the folder '" & lvwComputerDirectories.SelectedItems(0).Text _
                            & "' and all of its contents?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                IO.Directory.Delete(hdrDirectory.Text & lvwComputerDirectories.SelectedItems(0).Text, True)
                MessageBox.Show("Folder removed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                picRefresh_Computer_Click(sender, e)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub


    ''' <summary>
    ''' Same open-or-choose-program logic as activating a file item.
    ''' </summary>
    Private Sub OpenFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileToolStripMenuItem.Click
        Try
            Process.Start(hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text)

        Catch
            Process.Start("rundll32.exe", "shell32.dll, OpenAs_RunDLL " + hdrDirectory.Text + lvwComputerDirectories.SelectedItems(0).Text)
        End Try
    End Sub

    Public Event FileCopied As FileCopiedEventHandler

    ''' <summary>
    ''' The file keeps its name on the device. For example, "C:\Users\a.txt" is pushed to
    ''' "/sdcard/a.txt" when the device header is "/sdcard/".
    ''' </summary>
    Private Sub CopyFileToPhoneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFileToPhoneToolStripMenuItem.Click

        If hdrPhoneDir.Text = "Android device" Then
            MessageBox.Show("Please navigate to a valid device directory first.", "Android Ultimate Toolbox Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return
        End If
        Dim copythread As New Threading.Thread(AddressOf CopyFile)
        Dim command_push As AdbCommand = Adb.FormAdbCommand("push """ & hdrDirectory.Text & lvwComputerDirectories.SelectedItems(0).Text & """ """ & hdrPhoneDir.Text & lvwComputerDirectories.SelectedItems(0).Text & """")
        copythread.Start(command_push)
        StatusForm.Text = "Copying file to device..."
        StatusForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Worker thread for one file push. It has the same remount-then-push order and success meaning
    ''' as CopyDirToPhone.
    ''' </summary>
    Sub CopyFile(ByVal command_push As AdbCommand)
        Try

            Dim command_mount As AdbCommand = Adb.FormAdbCommand("remount")
            UpdateStatus("Mounting system as Read-Write...")
            Adb.ExecuteAdbCommand(command_mount)
            UpdateStatus("Pushing file to device...")
            Adb.ExecuteAdbCommandNoReturn(command_push)
            RaiseEvent FileCopied(True, "")
        Catch ex As Exception
            RaiseEvent FileCopied(False, ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Marshals to the UI thread like the folder copy handler, then closes StatusForm and refreshes
    ''' both panes.
    ''' </summary>
    Sub CopyFile_FileCopied(ByVal successful As Boolean, ByVal message As String) Handles Me.FileCopied
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String)(AddressOf CopyFile_FileCopied), New Object() {successful, message})
        Else
            If Not successful Then
                MessageBox.Show("File was not copied to device successfully. Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else

                MessageBox.Show("File was coppied successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
            StatusForm.Close()
            picRefresh_Computer_Click(New Object, New EventArgs)
            picRefresh_Phone_Click(New Object, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' The extension of the old name is kept. For example, renaming "a.txt" to "b" gives "b.txt",
    ''' while "b.txt" stays as typed. A file with no extension has Extension "", and EndsWith("") is
    ''' always True, so nothing is added.
    ''' </summary>
    Private Sub RenameFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameFileToolStripMenuItem.Click

        Dim renameFile As New TextDialog
        With renameFile
            .Text = "Set name"
            .Description = "Enter a new name for the file:"
            .InitialValue = lvwComputerDirectories.SelectedItems(0).Text
        End With

        If renameFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim originalPath As String = hdrDirectory.Text & lvwComputerDirectories.SelectedItems(0).Text
            Dim extension As String = New IO.FileInfo(originalPath).Extension
            Dim newName As String = renameFile.TextValue
            If Not newName.EndsWith(extension) Then newName += extension

            ' RenameFile takes the new name only, not a path, so the file stays in its folder.
            My.Computer.FileSystem.RenameFile(originalPath, newName)
            MessageBox.Show("File was renamed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            picRefresh_Computer_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Removes one file after a confirmation whose default is No, then reloads the computer pane.
    ''' </summary>
    Private Sub DeleteFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFileToolStripMenuItem.Click
        Try
            If MessageBox.Show("Are you sure you want to remove '" & lvwComputerDirectories.SelectedItems(0).Text _
                           & "'?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                IO.File.Delete(hdrDirectory.Text & lvwComputerDirectories.SelectedItems(0).Text)
                MessageBox.Show("File removed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                picRefresh_Computer_Click(sender, e)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Device counterpart of "navigate to directory": the selected folder name already ends in "/".
    ''' </summary>
    Private Sub NavigateToFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigateToFolderToolStripMenuItem.Click
        GetPhoneItems(hdrPhoneDir.Text + lvwPhoneDirectories.SelectedItems(0).Text)

    End Sub

    Public Event FolderPulled As FolderPulledEventHandler

    ''' <summary>
    ''' A pull needs a real computer folder. An empty header means only drives are shown.
    ''' </summary>
    Private Sub CopyFolderToComputerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFolderToComputerToolStripMenuItem.Click
        If hdrDirectory.Text = "" Then
            MessageBox.Show("Please navigate to a valid computer directory first.", "Android Ultimate Toolbox Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return
        End If

        Dim pullThread As New Threading.Thread(AddressOf PullFolder)
        ' The device folder name's trailing "/" is dropped for the local target. For example,
        ' "DCIM/" under "C:\Users\" becomes "C:\Users\DCIM".
        Dim command_pull As AdbCommand = Adb.FormAdbCommand("pull """ & hdrPhoneDir.Text & lvwPhoneDirectories.SelectedItems(0).Text & """ """ & hdrDirectory.Text & lvwPhoneDirectories.SelectedItems(0).Text.Remove(lvwPhoneDirectories.SelectedItems(0).Text.Length - 1, 1) & """")
        pullThread.Start(command_pull)
        StatusForm.Text = "Copying folder to computer..."
        StatusForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Pulls only read from the device, so no remount is done here. The output is discarded, and
    ''' success means the call did not throw.
    ''' </summary>
    Sub PullFolder(ByVal command_pull As AdbCommand)

        Try
            UpdateStatus("Copying folder to computer...")
            Adb.ExecuteAdbCommandNoReturn(command_pull)
            RaiseEvent FolderPulled(True, "")
        Catch ex As Exception
            RaiseEvent FolderPulled(False, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, reports the result, closes StatusForm and reloads both panes.
    ''' </summary>
    Sub PullFolder_FolderPulled(ByVal successful As Boolean, ByVal message As String) Handles Me.FolderPulled
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String)(AddressOf PullFolder_FolderPulled), New Object() {successful, message})
        Else
            If Not successful Then
                MessageBox.Show("Folder was not copied to computer successfully. Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Folder was coppied successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
            StatusForm.Close()
            picRefresh_Computer_Click(New Object, New EventArgs)
            picRefresh_Phone_Click(New Object, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Checks that text typed by the user holds no characters that the device shell would interpret.
    ''' </summary>
    Private Function IsSafeShellText(ByVal text As String) As Boolean
        ' A missing value passes. QuoteDevicePath likewise treats Nothing as an empty path.
        If text Is Nothing Then Return True
        ' Rejects double quote, backtick, dollar, semicolon, ampersand, pipe, angle brackets, CR
        ' and LF. Spaces and single quotes are not in the list. It is applied to typed permissions
        ' and new names before they reach a shell command.
        Return text.IndexOfAny(New Char() {""""c, "`"c, "$"c, ";"c, "&"c, "|"c, "<"c, ">"c, ControlChars.Cr, ControlChars.Lf}) < 0
    End Function

    ''' <summary>
    ''' Quotes a device path as a single word for the device shell, inside a double-quoted adb argument.
    ''' </summary>
    Private Function QuoteDevicePath(ByVal path As String) As String
        ' Nothing becomes "", so the result is at least the two quote marks.
        If path Is Nothing Then path = ""
        ' The path is wrapped in single quotes, and each embedded ' becomes '\'' (close quote,
        ' escaped quote, reopen). For example, "/sdcard/it's" becomes "'/sdcard/it'\''s'".
        Dim quoted As String = "'" & path.Replace("'", "'\''") & "'"
        ' This follows the Windows command-line rule that backslashes are literal except before a
        ' double quote. Each run of backslashes before a " is doubled, and the quote becomes \",
        ' so the text survives inside the double-quoted adb argument. For example, a"b becomes
        ' a\"b.
        Return System.Text.RegularExpressions.Regex.Replace(quoted, "(\\*)""", "$1$1\""")
    End Function

    ''' <summary>
    ''' Runs chmod on the selected device folder. The typed mode is inserted unquoted after the
    ''' character check, and the folder path is quoted.
    ''' </summary>
    Private Sub ChangePermissionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePermissionsToolStripMenuItem.Click

        Dim changePerm As New TextDialog
        With changePerm
            .Text = "Set permissions"
            .Description = "Set the permissions of the folder." + Environment.NewLine + "Example: 755"

        End With

        If changePerm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                Dim perm As String = changePerm.TextValue
                If Not IsSafeShellText(perm) Then
                    MessageBox.Show("The permissions contain characters that are not allowed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return
                End If
                ' For example, mode "755", header "/sdcard/" and item "DCIM/" give the shell
                ' command chmod 755 '/sdcard/DCIM'.
                Dim command_perm As AdbCommand = Adb.FormAdbCommand("shell ""chmod " & perm & " " & QuoteDevicePath(hdrPhoneDir.Text & _
                                                                    lvwPhoneDirectories.SelectedItems(0).Text.Remove(lvwPhoneDirectories.SelectedItems(0).Text.Length - 1, 1)) & """")
                ' chmod's output is discarded. The success message means only that the adb call
                ' did not throw.
                Adb.ExecuteAdbCommandNoReturn(command_perm)
                MessageBox.Show("Permissions set successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same tag-based menu choice as the computer pane. The placeholder item has no tag and gets no
    ''' menu.
    ''' </summary>
    Private Sub lvwPhoneDirectories_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwPhoneDirectories.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso lvwPhoneDirectories.SelectedItems.Count > 0 Then
            Select Case lvwPhoneDirectories.SelectedItems(0).Tag
                Case "dir"
                    cmsPhone_Dir.Show(Control.MousePosition)
                Case "file"
                    cmsPhone_File.Show(Control.MousePosition)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The name shown for editing has its trailing "/" removed. Old and new paths share the current
    ''' header, so mv renames in place.
    ''' </summary>
    Private Sub RenameFolderToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameFolderToolStripMenuItem1.Click
        Dim renameFolder As New TextDialog
        Dim folderName As String = lvwPhoneDirectories.SelectedItems(0).Text.Remove(lvwPhoneDirectories.SelectedItems(0).Text.Length - 1, 1)
        With renameFolder
            .Text = "Set name"
            .Description = "Enter a new name for the folder:"
            .InitialValue = folderName
        End With

        If renameFolder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                If Not IsSafeShellText(renameFolder.TextValue) Then
                    MessageBox.Show("The name contains characters that are not allowed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return
                End If
                Dim command_move As AdbCommand = Adb.FormAdbCommand("shell ""mv " & QuoteDevicePath(hdrPhoneDir.Text & folderName) & " " & QuoteDevicePath(hdrPhoneDir.Text & renameFolder.TextValue) & """")

                ' The remount runs before mv so that folders on system partitions can be renamed.
                ' The text returned by either command is not examined.
                Dim command_mount As AdbCommand = Adb.FormAdbCommand("remount")
                Adb.ExecuteAdbCommand(command_mount)
                Adb.ExecuteAdbCommand(command_move)
                MessageBox.Show("Folder was renamed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                picRefresh_Phone_Click(sender, e)
            Catch ex As Exception
                MessageBox.Show("Folder was renamed unsuccessfully! Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No. rm -r removes the folder and everything in it, after a
    ''' remount.
    ''' </summary>
    Private Sub DeleteFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFolderToolStripMenuItem.Click
        Dim folderName As String = lvwPhoneDirectories.SelectedItems(0).Text.Remove(lvwPhoneDirectories.SelectedItems(0).Text.Length - 1, 1)
        If MessageBox.Show("Are you sure you want to remove '" & folderName & "' and all of its content?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Try
                Dim command_mount As AdbCommand = Adb.FormAdbCommand("remount")
                Dim command_rm As AdbCommand = Adb.FormAdbCommand("shell ""rm -r " & QuoteDevicePath(hdrPhoneDir.Text & folderName) & """")
                Adb.ExecuteAdbCommand(command_mount)
                Adb.ExecuteAdbCommand(command_rm)
                MessageBox.Show("Folder was removed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                picRefresh_Phone_Click(sender, e)
            Catch ex As Exception
                MessageBox.Show("Folder was not removed successfully! Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Raised from the PullFile worker thread. Its handler must marshal to the UI thread.
    ''' </summary>
    Public Event FilePulled As FilePulledEventHandler

    ''' <summary>
    ''' As with folders, a real computer folder must be shown first. The pulled file keeps its name
    ''' under the current computer folder.
    ''' </summary>
    Private Sub CopyFileToComputerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyFileToComputerToolStripMenuItem.Click

        If hdrDirectory.Text = "" Then
            MessageBox.Show("Please navigate to a valid computer directory first.", "Android Ultimate Toolbox Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Return
        End If

        Dim pullThread As New Threading.Thread(AddressOf PullFile)
        Dim command_pull As AdbCommand = Adb.FormAdbCommand("pull """ & hdrPhoneDir.Text & lvwPhoneDirectories.SelectedItems(0).Text & """ """ & hdrDirectory.Text & lvwPhoneDirectories.SelectedItems(0).Text & """")
        pullThread.Start(command_pull)
        StatusForm.Text = "Copying file to computer..."
        StatusForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Worker thread for a file pull, with the same status update and success rule as PullFolder.
    ''' </summary>
    Sub PullFile(ByVal command_pull As AdbCommand)

        Try
            UpdateStatus("Copying file to computer...")
            Adb.ExecuteAdbCommandNoReturn(command_pull)
            RaiseEvent FilePulled(True, "")
        Catch ex As Exception
            RaiseEvent FilePulled(False, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, shows the result, closes StatusForm and reloads both panes.
    ''' </summary>
    Sub PullFile_FilePulled(ByVal successful As Boolean, ByVal message As String) Handles Me.FilePulled
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, String)(AddressOf PullFile_FilePulled), New Object() {successful, message})
        Else
            If Not successful Then
                MessageBox.Show("File was not copied to computer successfully. Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("File was coppied successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
            StatusForm.Close()
            picRefresh_Computer_Click(New Object, New EventArgs)
            picRefresh_Phone_Click(New Object, New EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' File items carry no trailing "/", so the name is used whole when the chmod path is built.
    ''' </summary>
    Private Sub ChangePermissionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePermissionsToolStripMenuItem1.Click
        Dim changePerm As New TextDialog
        With changePerm
            .Text = "Set permissions"
            .Description = "Set the permissions of the file." + Environment.NewLine + "Example: 755"

        End With

        If changePerm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                Dim perm As String = changePerm.TextValue
                If Not IsSafeShellText(perm) Then
                    MessageBox.Show("The permissions contain characters that are not allowed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return
                End If
                Dim command_perm As AdbCommand = Adb.FormAdbCommand("shell ""chmod " & perm & " " & QuoteDevicePath(hdrPhoneDir.Text & _
                                                                    lvwPhoneDirectories.SelectedItems(0).Text) & """")
                Adb.ExecuteAdbCommandNoReturn(command_perm)
                MessageBox.Show("Permissions set successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unlike the computer rename, no extension is kept automatically, so the typed name is used
    ''' exactly as entered.
    ''' </summary>
    Private Sub RenameFileToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameFileToolStripMenuItem1.Click
        Dim renameFile As New TextDialog
        Dim fileName As String = lvwPhoneDirectories.SelectedItems(0).Text
        With renameFile
            .Text = "Set name"
            .Description = "Enter a new name for the file (extension included):"
            .InitialValue = fileName
        End With

        If renameFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                If Not IsSafeShellText(renameFile.TextValue) Then
                    MessageBox.Show("The name contains characters that are not allowed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Return
                End If
                ' Both paths are quoted as single shell words. For example, header "/sdcard/" with
                ' "a.txt" renamed to "b.txt" runs mv '/sdcard/a.txt' '/sdcard/b.txt'.
                Dim command_move As AdbCommand = Adb.FormAdbCommand("shell ""mv " & QuoteDevicePath(hdrPhoneDir.Text & fileName) & " " & QuoteDevicePath(hdrPhoneDir.Text & renameFile.TextValue) & """")
                Dim command_mount As AdbCommand = Adb.FormAdbCommand("remount")
                Adb.ExecuteAdbCommand(command_mount)
                Adb.ExecuteAdbCommand(command_move)
                MessageBox.Show("File was renamed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                picRefresh_Phone_Click(sender, e)
            Catch ex As Exception
                MessageBox.Show("File was renamed unsuccessfully! Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Plain rm without -r, since only file items reach this menu. A remount is done first, as for
    ''' the other device changes.
    ''' </summary>
    Private Sub DeleteFileToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFileToolStripMenuItem1.Click
        Dim fileName As String = lvwPhoneDirectories.SelectedItems(0).Text
        If MessageBox.Show("Are you sure you want to remove '" & fileName & "'?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Try
                Dim command_mount As AdbCommand = Adb.FormAdbCommand("remount")
                Dim command_rm As AdbCommand = Adb.FormAdbCommand("shell ""rm " & QuoteDevicePath(hdrPhoneDir.Text & fileName) & """")
                Adb.ExecuteAdbCommand(command_mount)
                Adb.ExecuteAdbCommand(command_rm)
                MessageBox.Show("File was removed successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                picRefresh_Phone_Click(sender, e)
            Catch ex As Exception
                MessageBox.Show("File was not removed successfully! Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End If
    End Sub


End Class
