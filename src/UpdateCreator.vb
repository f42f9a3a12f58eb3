' Builds a flashable Android update zip from local files, folders and an optional boot image that
' the user collects in a list view. Each file or folder row in lvwUpdateItems is mirrored by an
' UpdateFile or UpdateDirectory in lstFiles or lstDirectories, and the two are matched by the
' local path in subitem 1 and the Android path in subitem 2. Saving starts CreateUpdate on a
' worker thread while StatusForm is shown modally. The worker copies everything into a temporary
' folder laid out like the device, writes an updater-script for that layout, zips and signs the
' result, then raises UpdateCreated. UpdateStatus and the UpdateCreated handler marshal back to
' the UI thread.
Imports System.Threading
Public Class UpdateCreator
    Public script As String
    ''' <summary>
    ''' Entries here must stay in step with the "file" and "dir" rows of the list view, because
    ''' removing and editing find their object by comparing its paths with the selected row.
    ''' </summary>
    Public lstFiles As New List(Of UpdateFile)
    Public lstDirectories As New List(Of UpdateDirectory)
    ''' <summary>
    ''' Only one boot image can be added; BootEntry blocks a second one and decides whether
    ''' CreateUpdate copies BootPath and adds the kernel-flashing commands.
    ''' </summary>
    Public BootEntry As Boolean = False
    Public BootPath As String = ""
    ''' <summary>
    ''' Set by btnSave_Click before the worker thread starts, and read by CreateUpdate and the
    ''' completion handler as the target zip path.
    ''' </summary>
    Public FileName As String = ""
    ''' <summary>
    ''' Adds one row and one UpdateFile per chosen file; the list view columns are name, local path,
    ''' Android path, permissions, symlink and size, with the middle two left blank until set later.
    ''' </summary>
    Private Sub btnAddFile_Click(sender As Object, e As EventArgs) Handles btnAddFile.Click
        Dim ofd As New OpenFileDialog()
        With ofd
            .Title = "Choose files"
            .Multiselect = True
            .Filter = "All files (*.*)|*.*"
        End With
        Dim result As DialogResult = ofd.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            ' While true, the destination dialog is shown for every file; once the user ticks "Use
            ' for next files", later files silently reuse strDestination.
            Dim askDestination As Boolean = True
            Dim strDestination As String = ""
            For Each strFile As String In ofd.FileNames
                Dim finfo As New IO.FileInfo(strFile)
                Dim item As New ListViewItem("", 0)
                Dim uf = New UpdateFile
                If askDestination Then
                    Dim destinationDialog As New ComboCheckDialog
                    With destinationDialog
                        .Description = "Set the destination of the file '" + finfo.Name + "' in the Android system:"
                        .Text = "Set Android destination"
                        .InitialValue = "/"
                        .ComboBoxItems = {"/system/media/", "/system/app/", "/data/", "/data/app/"}
                        .CheckBoxDescription = "Use for next files"
                        .CheckBoxChecked = False
                    End With
                    result = destinationDialog.ShowDialog(Me)
                    If result = Windows.Forms.DialogResult.Cancel Then
                        Continue For
                    End If
                    strDestination = destinationDialog.TextValue
                    ' A file needs a folder on a partition: the update packs only the folders below
                    ' "/", so a file at "/" itself would be left out.
                    If strDestination.TrimEnd("/"c) = "" Then
                        MessageBox.Show("A file can't be placed in the root folder '/'. Please choose a folder, such as /system/media/.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Continue For
                    End If
                    ' A cancelled or rejected file leaves askDestination unchanged, so the next
                    ' file is asked again.
                    askDestination = Not destinationDialog.CheckBoxChecked
                End If
                item.Text = finfo.Name
                item.SubItems.Add(finfo.FullName)
                item.SubItems.Add(strDestination)
                item.SubItems.Add("")
                item.SubItems.Add("")
                ' Converts bytes to megabytes, e.g. 1572864 / 1048576 = 1.5, shown as "1.5 MB"
                ' after rounding to three decimals.
                Dim fileSizeMB As Double = finfo.Length / (1024 * 1024)
                item.SubItems.Add(Math.Round(fileSizeMB, 3) & " MB")
                item.Tag = "file"
                ' A row counts as a duplicate only if name, local path and destination all match;
                ' the same file sent to two destinations is allowed. Exit Sub here also skips any
                ' remaining selected files.
                For Each lvitem As ListViewItem In lvwUpdateItems.Items
                    If lvitem.Text = item.Text And lvitem.SubItems(1).Text = item.SubItems(1).Text And lvitem.SubItems(2).Text = item.SubItems(2).Text Then
                        MessageBox.Show("This entry already exists. It will not be added again.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                Next
                ' The row and the UpdateFile are added together so the lookup by paths in later
                ' handlers can find it.
                lvwUpdateItems.Items.Add(item)
                uf.FilePath = finfo.FullName
                uf.AndroidPath = strDestination
                lstFiles.Add(uf)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds a single folder as a "dir" row; unlike files there is no root check, and cancelling the
    ''' destination dialog adds nothing.
    ''' </summary>
    Private Sub btnAddDirectory_Click(sender As Object, e As EventArgs) Handles btnAddDirectory.Click
        Dim fbd As New FolderBrowserDialog()
        fbd.Description = "Choose directory"
        If fbd.ShowDialog(Me) = DialogResult.OK Then
            Dim dinfo As New IO.DirectoryInfo(fbd.SelectedPath)
            Dim ud = New UpdateDirectory
            Dim item As New ListViewItem("", 1)
            Dim destinationDialog As New ComboDialog()
            With destinationDialog
                .Description = "Set the destination of the folder '" + dinfo.Name + "' in the Android system:"
                .Text = "Set Android destination"
                .InitialValue = "/"
                .ComboBoxItems = {"/system/media/", "/system/app/", "/data/", "/data/app/"}
            End With
            Dim result As DialogResult = destinationDialog.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            item.Text = dinfo.Name
            item.SubItems.Add(dinfo.FullName)
            item.SubItems.Add(destinationDialog.TextValue)
            item.SubItems.Add("")
            item.SubItems.Add("")
            Dim folderSize As Double = 0
            ' Sums every file below the folder, including subfolders, to show the total size in
            ' megabytes.
            For Each fi As IO.FileInfo In dinfo.EnumerateFiles("*", IO.SearchOption.AllDirectories)
                folderSize += fi.Length
            Next
            item.SubItems.Add(Math.Round(folderSize / (1024 * 1024), 3) & " MB")
            item.Tag = "dir"
            For Each lvitem As ListViewItem In lvwUpdateItems.Items
                If lvitem.Text = item.Text And lvitem.SubItems(1).Text = item.SubItems(1).Text And lvitem.SubItems(2).Text = item.SubItems(2).Text Then
                    MessageBox.Show("This entry already exists. It will not be added again.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If
            Next
            lvwUpdateItems.Items.Add(item)
            ud.DirectoryPath = dinfo.FullName
            ud.AndroidPath = destinationDialog.TextValue
            lstDirectories.Add(ud)
        End If
    End Sub

    ''' <summary>
    ''' The boot image row gets "kernel" as its Android path and no size column; its path is kept in
    ''' BootPath rather than in a list.
    ''' </summary>
    Private Sub btnAddBoot_Click(sender As Object, e As EventArgs) Handles btnAddBoot.Click
        Dim ofd As New OpenFileDialog()
        With ofd
            .Title = "Choose boot.img"
            .Multiselect = False
            .Filter = "Android boot images (boot.img)|boot.img"
        End With
        If ofd.ShowDialog(Me) = DialogResult.OK Then
            Dim finfo As New IO.FileInfo(ofd.FileName)
            Dim item As New ListViewItem("", 2)
            item.Text = finfo.Name
            item.SubItems.Add(finfo.FullName)
            item.SubItems.Add("kernel")
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.Tag = "kernel"
            ' The check happens after the row is built but before anything is stored, so a second
            ' image changes no state.
            If BootEntry Then
                MessageBox.Show("A boot image entry already exists. It won't be added again.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            BootEntry = True
            BootPath = ofd.FileName
            lvwUpdateItems.Items.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Removes the first selected row and the matching model entry; for a kernel row only the flag
    ''' is cleared, which stops CreateUpdate from packing the image.
    ''' </summary>
    Private Sub btnRemoveEntry_Click(sender As Object, e As EventArgs) Handles btnRemoveEntry.Click
        If lvwUpdateItems.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an update entry first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            Select Case lvwUpdateItems.SelectedItems(0).Tag
                Case "file"
                    lstFiles.Remove(GetListItemByPaths(lstFiles, lvwUpdateItems.SelectedItems(0)))
                Case "dir"
                    lstDirectories.Remove(GetListItemByPaths(lstDirectories, lvwUpdateItems.SelectedItems(0)))
                Case "kernel"
                    BootEntry = False
            End Select
            lvwUpdateItems.SelectedItems(0).Remove()
            MessageBox.Show("Update entry removed successfully.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub
    ''' <summary>
    ''' Finds the entry whose local path and Android path equal subitems 1 and 2 of the row; returns
    ''' Nothing when none matches, and returns the first match if several exist.
    ''' </summary>
    Private Function GetListItemByPaths(list As List(Of UpdateFile), lvitem As ListViewItem) As UpdateFile
        For Each uf As UpdateFile In list
            If uf.FilePath = lvitem.SubItems(1).Text And uf.AndroidPath = lvitem.SubItems(2).Text Then
                Return uf
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same lookup as the file overload, for folder entries.
    ''' </summary>
    Private Function GetListItemByPaths(list As List(Of UpdateDirectory), lvitem As ListViewItem) As UpdateDirectory
        For Each ud As UpdateDirectory In list
            If ud.DirectoryPath = lvitem.SubItems(1).Text And ud.AndroidPath = lvitem.SubItems(2).Text Then
                Return ud
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Stores the typed text both in column 3 of the row and in the model entry; the text is later
    ''' pasted unchanged as the leading arguments of set_perm or set_perm_recursive.
    ''' </summary>
    Private Sub btnSetPermissions_Click(sender As Object, e As EventArgs) Handles btnSetPermissions.Click
        If lvwUpdateItems.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an update entry first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            Dim permissionsDialog As New ComboDialog
            permissionsDialog.Text = "Set permissions"
            Select Case lvwUpdateItems.SelectedItems(0).Tag
                Case "file"
                    ' For example "0,0,0644" means owner uid 0, group gid 0 and mode 0644.
                    permissionsDialog.Description = "Type the permissions in this way: uid,gid,mode" & Environment.NewLine & "Example: '0,0,0644'"
                    permissionsDialog.InitialValue = lvwUpdateItems.SelectedItems(0).SubItems(3).Text
                    permissionsDialog.ComboBoxItems = {"0,0,0644", "0,0,0777", "0,0,0755"}
                    If permissionsDialog.ShowDialog(Me) = DialogResult.OK Then
                        lvwUpdateItems.SelectedItems(0).SubItems(3).Text = permissionsDialog.TextValue
                        GetListItemByPaths(lstFiles, lvwUpdateItems.SelectedItems(0)).Permissions = permissionsDialog.TextValue
                        MessageBox.Show("Permissions set successfully.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                Case "dir"
                    ' Folders take a fourth value because set_perm_recursive applies one mode to
                    ' subfolders and another to files.
                    permissionsDialog.Description = "Type the permissions in this way: uid,gid,dirmode,filemode" & Environment.NewLine & "Example: '0,0,0755,0644'"
                    permissionsDialog.InitialValue = lvwUpdateItems.SelectedItems(0).SubItems(3).Text
                    permissionsDialog.ComboBoxItems = {"0,0,0755,0644", "0,0,0755,0777", "0,0,0777,0755"}
                    If permissionsDialog.ShowDialog(Me) = DialogResult.OK Then
                        lvwUpdateItems.SelectedItems(0).SubItems(3).Text = permissionsDialog.TextValue
                        GetListItemByPaths(lstDirectories, lvwUpdateItems.SelectedItems(0)).Permissions = permissionsDialog.TextValue
                        MessageBox.Show("Permissions set successfully.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                Case "kernel"
                    MessageBox.Show("Kernels don't need permissions.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only files can carry a symlink; the typed name goes into column 4 and into the entry's
    ''' Symlink, which CreateUpdate turns into a symlink command pointing at the installed file.
    ''' </summary>
    Private Sub btnSymlink_Click(sender As Object, e As EventArgs) Handles btnSymlink.Click
        If lvwUpdateItems.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select an update entry first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            Select Case lvwUpdateItems.SelectedItems(0).Tag
                Case "file"
                    Dim symlinkDialog As New TextDialog
                    symlinkDialog.Text = "Symlink"
                    symlinkDialog.Description = "Type where you want to symlink the file." & Environment.NewLine & "Example: busybox"
                    symlinkDialog.InitialValue = lvwUpdateItems.SelectedItems(0).SubItems(4).Text
                    If symlinkDialog.ShowDialog(Me) = DialogResult.OK Then
                        lvwUpdateItems.SelectedItems(0).SubItems(4).Text = symlinkDialog.TextValue
                        GetListItemByPaths(lstFiles, lvwUpdateItems.SelectedItems(0)).Symlink = symlinkDialog.TextValue
                        MessageBox.Show("Symlink set successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                Case "dir"
                    MessageBox.Show("Directories can't be symlinked.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Case "kernel"
                    MessageBox.Show("Kernels can't be symlinked.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' An empty list is refused; otherwise the target path is stored in FileName before the worker
    ''' starts, since CreateUpdate reads it from the field.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If lvwUpdateItems.Items.Count = 0 Then
            MessageBox.Show("Please add update entries first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            Dim sfd As New SaveFileDialog()
            With sfd
                .Title = "Save update as"
                .Filter = "Android update (*.zip)|*.zip"
            End With
            If sfd.ShowDialog(Me) = DialogResult.OK Then
                FileName = sfd.FileName
                ' The build runs off the UI thread so the status form can repaint while files are
                ' copied and compressed.
                Dim thrCreateUpdate As New Thread(AddressOf Me.CreateUpdate)
                thrCreateUpdate.Start()
                StatusForm.Text = "Creating update.zip..."
                ' ShowDialog blocks here until CreateUpdate_UpdateCreated closes the status form.
                StatusForm.ShowDialog(Me)
            End If
        End If
    End Sub
    Public Event UpdateCreated()
    ''' <summary>
    ''' Runs on the worker thread; it stages files, writes the script, zips, signs and cleans up in
    ''' that order, and raises UpdateCreated only when all steps return without an exception.
    ''' </summary>
    Public Sub CreateUpdate()
        'Create a temporary directory where we can process the update
        Dim appDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim tempfolder As String = appDataPath & "\Android Ultimate Toolbox Pro\update_current\"
        ' Any leftover staging folder from an earlier run is wiped so old files do not end up in
        ' the new zip.
        If FileIO.FileSystem.DirectoryExists(tempfolder) Then FileIO.FileSystem.DeleteDirectory(tempfolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
        FileIO.FileSystem.CreateDirectory(tempfolder)
        FileIO.FileSystem.CreateDirectory(tempfolder & "META-INF")
        ' The META-INF content comes from a blueprint folder next to the staging folder; the
        ' updater-script below is appended inside this copied tree.
        FileIO.FileSystem.CopyDirectory(appDataPath & "\Android Ultimate Toolbox Pro\update_blueprint\META-INF", tempfolder & "META-INF")

        'Copy the files/directories to the temp folder
        UpdateStatus("Copying temporary files...")

        Dim startScript As String = ""
        Dim permsScript As String = "ui_print(""Setting permissions..."");"
        Dim symlinksScript As String = "ui_print(""Creating symlinks..."");"
        For Each uf As UpdateFile In lstFiles
            ' Maps the Android path onto the staging folder by dropping its leading "/"; e.g.
            ' destination "/system/xbin" and local file busybox become
            ' tempfolder\system/xbin\busybox.
            Dim finfo As New IO.FileInfo(tempfolder & uf.AndroidPath.Remove(0, 1) & "\" & New IO.FileInfo(uf.FilePath).Name)
            If Not FileIO.FileSystem.DirectoryExists(finfo.DirectoryName) Then FileIO.FileSystem.CreateDirectory(finfo.DirectoryName)
            ' A later entry of the same name and destination replaces the earlier one, as on the
            ' device.
            FileIO.FileSystem.CopyFile(uf.FilePath, finfo.FullName, True)
            ' For destination "/system/xbin", file busybox and permissions "0,0,0755" this appends
            ' set_perm(0,0,0755,"/system/xbin/busybox");.
            If uf.Permissions.Length > 0 Then permsScript &= vbLf & "set_perm(" & uf.Permissions & ",""" & uf.AndroidPath & "/" & finfo.Name & """);"
            ' Produces symlink("name","/system/xbin/busybox"); so the link named by the user
            ' points at the installed file.
            If uf.Symlink.Length > 0 Then symlinksScript &= vbLf & "symlink(""" & uf.Symlink & """,""" & uf.AndroidPath & "/" & finfo.Name & """);"
        Next
        For Each ud As UpdateDirectory In lstDirectories
            Dim dinfo As New IO.DirectoryInfo(tempfolder & ud.AndroidPath.Remove(0, 1) & "\" & New IO.DirectoryInfo(ud.DirectoryPath).Name)
            If FileIO.FileSystem.DirectoryExists(dinfo.FullName) Then FileIO.FileSystem.CreateDirectory(dinfo.FullName)
            FileIO.FileSystem.CopyDirectory(ud.DirectoryPath, dinfo.FullName, True)
            ' Folders get set_perm_recursive with the four-value permission string, covering
            ' everything copied under them.
            If ud.Permissions.Length > 0 Then permsScript &= vbLf & "set_perm_recursive(" & ud.Permissions & ",""" & ud.AndroidPath & "/" & dinfo.Name & """);"
        Next

        'Now prepare updater-script
        UpdateStatus("Creating updater-script...")
        startScript &= "ui_print(""Android Ultimate Toolbox Pro"");" & _
        vbLf & "ui_print(""  by Jordan Mercer(jmercer77)"");" & _
        vbLf & "ui_print("""");" & _
        vbLf & "ui_print(""Mounting partitions..."");" & _
        vbLf & "show_progress(0.200000,0);"
        Dim installScript As String = ""
        Dim postScript As String = ""
        ' Every top-level staging folder except META-INF is treated as a partition; a file staged
        ' under system\xbin yields mount "/system", package_extract_dir("system","/system") and
        ' later umount "/system".
        For Each strFolder As String In FileIO.FileSystem.GetDirectories(tempfolder)
            Dim dinfo As New IO.DirectoryInfo(strFolder)
            If dinfo.Name = "META-INF" Then Continue For
            startScript &= vbLf & "run_program(""/sbin/busybox"",""mount"",""/" & dinfo.Name & """);"
            installScript &= vbLf & "package_extract_dir(""" & dinfo.Name & """,""/" & dinfo.Name & """);"
            postScript &= vbLf & "run_program(""/sbin/busybox"",""umount"",""/" & dinfo.Name & """);"
        Next
        ' The script order is mount, extract, symlinks, then permissions, so links and permissions
        ' apply to files that already exist on the device.
        Dim script As String = startScript & vbLf & "ui_print(""Copying files..."");" & vbLf & installScript & vbLf & "show_progress(0.400000,0);" & vbLf & "show_progress(0.600000,0);" & vbLf & symlinksScript & vbLf & "show_progress(0.800000,0);" & vbLf & permsScript & vbLf
        If BootEntry Then
            ' boot.img sits at the staging root, not in a folder, so the partition loop above
            ' never mounts or extracts it.
            FileIO.FileSystem.CopyFile(BootPath, tempfolder & "boot.img")
            script &= vbLf & "ui_print(""Flashing kernel..."");" & vbLf & "package_extract_file(""boot.img"",""/tmp/boot.img"");" & vbLf & "write_raw_image(""/tmp/boot.img"",""boot"");"
        End If
        ' Unmounting comes after the optional kernel flash, and the final show_progress fills the
        ' progress bar.
        script &= vbLf & "ui_print(""Unmounting partitions..."");" & vbLf & postScript & _
        vbLf & "ui_print(""All done!"");" & _
        vbLf & "show_progress(1.000000,0);" & vbLf
        'And now write it to the updater-script file
        UpdateStatus("Writing updater-script...")
        ' Opened in append mode. If the blueprint already holds an updater-script, this text goes
        ' after its content. UTF-8 without a byte-order mark, which the recovery reads.
        Dim sw As New System.IO.StreamWriter(tempfolder & "META-INF\com\google\android\updater-script", True, New System.Text.UTF8Encoding(False))
        sw.Write(script)
        sw.Dispose()
        sw.Close()

        'Ok, now we're ready to zip the update and sign it!
        UpdateStatus("Compressing update...")
        'Delete the file if it already exists!
        If FileIO.FileSystem.FileExists(FileName) Then FileIO.FileSystem.DeleteFile(FileName)
        ' Deleting any existing file first means the zip is written fresh, not merged with old
        ' contents.
        Using zip = New Ionic.Zip.ZipFile(FileName)
            zip.CompressionLevel = Ionic.Zlib.CompressionLevel.BestCompression
            For Each strFolder As String In FileIO.FileSystem.GetDirectories(tempfolder, FileIO.SearchOption.SearchTopLevelOnly)
                ' Each top-level folder is stored under its own name inside the archive, which is
                ' what the package_extract_dir commands refer to.
                zip.AddDirectory(strFolder, New IO.DirectoryInfo(strFolder).Name)
            Next
            If BootEntry Then
                ' An empty directory path in the archive puts boot.img at the zip root, matching
                ' package_extract_file("boot.img",...).
                zip.AddFile(tempfolder & "boot.img", "")
            End If
            zip.Save()
        End Using
        UpdateStatus("Signing update...")
        ' The signer is handed the path of the unsigned zip just saved; that file at FileName is
        ' deleted right after this call returns.
        RegawMOD.Android.Signer.SignUpdateZip(FileName)
        'After signing is done, we can delete the unsigned update
        FileIO.FileSystem.DeleteFile(FileName)
        UpdateStatus("Removing temporary files...")
        ' Removes the staging folder; if the first delete throws, one more attempt is made, and an
        ' exception from that attempt is not caught.
        Try
            If FileIO.FileSystem.DirectoryExists(tempfolder) Then
                IO.Directory.Delete(tempfolder, True)
            End If
        Catch ex As Exception
            If FileIO.FileSystem.DirectoryExists(tempfolder) Then
                IO.Directory.Delete(tempfolder, True)
            End If
        End Try
        ' Raised on the worker thread, so the handler has to switch to the UI thread itself.
        RaiseEvent UpdateCreated()
    End Sub

    ''' <summary>
    ''' Re-invokes itself on the UI thread when called from the worker, then closes StatusForm
    ''' (which ends the modal ShowDialog in btnSave_Click), reports the folder of the saved zip and
    ''' closes this form.
    ''' </summary>
    Public Sub CreateUpdate_UpdateCreated() Handles Me.UpdateCreated
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf CreateUpdate_UpdateCreated))
        Else
            StatusForm.Close()
            MessageBox.Show("Your update was saved successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Toolbox.UpdateTextBox("Your update was saved successfully!")
            Dim fileInfo As New IO.FileInfo(FileName)
            Toolbox.UpdateTextBox("Update path: " & fileInfo.DirectoryName)
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Marshals status text to the UI thread, since StatusForm is a control owned by that thread
    ''' and is updated from CreateUpdate.
    ''' </summary>
    Public Sub UpdateStatus(ByVal strStatus As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateStatus), strStatus)
        Else
            StatusForm.Status = strStatus
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without building anything.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
