Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' The backup manager, opened by its button: new backup, restore, remove and rename.
''' </summary>
Public Class BackupManagerTests
    Implements IDisposable

    ''' <summary>
    ''' The manager keeps each backup as a folder under Documents; the tests make and inspect
    ''' folders here directly.
    ''' </summary>
    Private Shared ReadOnly BackupsPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Android Ultimate Toolbox Pro", "backups")
    ''' <summary>
    ''' Every name this test handed out, whether its folder was made or not, so Dispose can clear
    ''' what the test leaves behind; xUnit builds a new instance for each test.
    ''' </summary>
    Private ReadOnly names As New List(Of String)

    ''' <summary>
    ''' A backup name for this test, whose folder goes when the test ends.
    ''' </summary>
    Private Function NewName() As String
        names.Add("backup-" & Guid.NewGuid().ToString("N"))
        Return names.Last()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only names whose folder exists are deleted: removed, renamed-away or never-made ones are
        ' skipped, since Directory.Delete throws on a missing folder.
        For Each name As String In names.Where(Function(n) Directory.Exists(Path.Combine(BackupsPath, n)))
            Directory.Delete(Path.Combine(BackupsPath, name), True)
        Next
    End Sub

    Private Shared Function Tar(ByVal arguments As String) As String
        ' Output is read to the end before WaitForExit, so a long listing from -tf can't block tar
        ' on a full pipe.
        Dim p As Process = Process.Start(New ProcessStartInfo("tar", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    ''' <summary>
    ''' A backup folder of the manager's own layout, named afresh for the test.
    ''' </summary>
    Private Function NewBackup() As String
        Dim name As String = NewName()
        ' An empty folder is enough for the manager to list it, as the remove and rename tests
        ' rely on.
        Directory.CreateDirectory(Path.Combine(BackupsPath, name))
        Return name
    End Function

    Private Shared Function OpenManager() As BackupManager
        Return Open(Of BackupManager)(ShowToolbox().btnBackupManager)
    End Function

    <Fact>
    Public Sub NewBackupOfEveryPartHoldsEachFile()
        Using phone As New TestPhone
            ' Files go into each part that is backed up; /cache and /mnt/secure/asec get no folder
            ' made here, so the phone has them already.
            Directory.CreateDirectory(phone.Host("/sdcard/DCIM"))
            File.WriteAllText(phone.Host("/sdcard/DCIM/photo.jpg"), "photo")
            Directory.CreateDirectory(phone.Host("/data/data/com.example.one"))
            File.WriteAllText(phone.Host("/data/data/com.example.one/notes.db"), "db")
            File.WriteAllText(phone.Host("/cache/last.log"), "log")
            File.WriteAllText(phone.Host("/mnt/secure/asec/app.asec"), "secure")
            ' NewName rather than NewBackup, because the manager makes the folder itself; the name
            ' is still registered for cleanup.
            Dim name As String = NewName()
            Dim manager As BackupManager = OpenManager()
            Answer(Sub() OnUI(Sub() manager.btnNewBackup.PerformClick()),
                   New Reply("Select partitions to backup", "Check all"),
                   New Reply("Select partitions to backup", "Start backup"),
                   New Reply("Enter name for backup", "OK", name),
                   New Reply("Backup finished successfully!", "OK"))
            Dim folder As String = Path.Combine(BackupsPath, name)
            ' The test never wrote system/build.prop, so finding it shows the system part is
            ' archived from what the phone already holds.
            Assert.Contains("system/build.prop", Tar("-tf """ & Path.Combine(folder, "system.tar") & """"))
            Assert.Contains("data/data/com.example.one/notes.db", Tar("-tf """ & Path.Combine(folder, "data.tar") & """"))
            Assert.Contains("cache/last.log", Tar("-tf """ & Path.Combine(folder, "cache.tar") & """"))
            ' The boot and recovery images must match the partitions' contents exactly.
            Assert.Equal(File.ReadAllText(phone.Partition("boot")), File.ReadAllText(Path.Combine(folder, "boot.img")))
            Assert.Equal(File.ReadAllText(phone.Partition("recovery")), File.ReadAllText(Path.Combine(folder, "recovery.img")))
            Assert.Equal("secure", File.ReadAllText(Path.Combine(folder, "secure", "asec", "app.asec")))
            Assert.Equal("photo", File.ReadAllText(Path.Combine(folder, "sdcard", "DCIM", "photo.jpg")))
            ' The copy of /sdcard holds DCIM and nothing else, matching what the test put there.
            Assert.Equal({"DCIM"}, Directory.GetFileSystemEntries(Path.Combine(folder, "sdcard")).Select(Function(e) Path.GetFileName(e)))
            Assert.Contains(name, OnUI(Function() manager.lvwBackups.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()))
        End Using
    End Sub

    <Fact>
    Public Sub RestorePutsChangedPhoneFilesBackInRecovery()
        Using phone As New TestPhone
            Dim name As String = NewBackup()
            Dim folder As String = Path.Combine(BackupsPath, name)
            ' -C makes the archive's paths start at system/, the same layout the backup test reads
            ' from system.tar.
            Tar("-cf """ & Path.Combine(folder, "system.tar") & """ -C """ & phone.Host("/") & """ system")
            File.WriteAllText(Path.Combine(folder, "boot.img"), "old kernel")
            File.WriteAllText(phone.Host("/system/build.prop"), "changed")
            File.WriteAllText(phone.Partition("boot"), "new kernel")
            ' The restore needs recovery mode; the next test shows what happens without it.
            phone.State = "recovery"
            Dim manager As BackupManager = OpenManager()
            ' No action is given to Answer here: the first reply acts on the manager window that
            ' is already open.
            Answer(
                   New Reply("Backup manager", "Restore backup", pick:={name}),
                   New Reply("Select partitions to restore", "Restore", check:={"system", "boot"}),
                   New Reply("Backup restored successfully!", "OK"))
            ' build.prop has its content from the archive again, taken before the test changed it.
            Assert.Contains("ro.product.model=Stand-in Phone", File.ReadAllText(phone.Host("/system/build.prop")))
            Assert.Equal("old kernel", File.ReadAllText(phone.Partition("boot")))
            ' The restore leaves no system.tar behind on /sdcard.
            Assert.False(File.Exists(phone.Host("/sdcard/system.tar")))
        End Using
    End Sub

    <Fact>
    Public Sub RestoreIsRefusedOutsideRecovery()
        Using phone As New TestPhone
            Dim name As String = NewBackup()
            File.WriteAllText(Path.Combine(BackupsPath, name, "boot.img"), "old kernel")
            Dim manager As BackupManager = OpenManager()
            Answer(
                   New Reply("Backup manager", "Restore backup", pick:={name}),
                   New Reply("Select partitions to restore", "Restore", check:={"boot"}),
                   New Reply("must be booted into recovery mode", "OK"),
                   New Reply("Backup restored unsuccessfully!", "OK"))
            ' The refusal leaves the boot partition as it was.
            Assert.NotEqual("old kernel", File.ReadAllText(phone.Partition("boot")))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveDeletesTheBackupFolder()
        Dim name As String = NewBackup()
        Dim gone As String = NewBackup()
        Dim manager As BackupManager = OpenManager()
        Answer(
               New Reply("Backup manager", "Remove backup", pick:={name}),
               New Reply("Are you sure you want to remove the backup", "Yes"),
               New Reply("Backup was removed successfully!", "OK"))
        Assert.False(Directory.Exists(Path.Combine(BackupsPath, name)))

        ' A backup whose folder went meanwhile is told as not removed, and the manager goes on.
        Directory.Delete(Path.Combine(BackupsPath, gone))
        Answer(
               New Reply("Backup manager", "Remove backup", pick:={gone}),
               New Reply("Are you sure you want to remove the backup", "Yes"),
               New Reply("Backup was not removed successfully!", "OK"))
        ' The manager must come back visible with no StatusForm still shown, so the failed remove
        ' doesn't leave it stuck.
        WaitUntil(Function() OnUI(Function() manager.Visible AndAlso Not OpenForms().OfType(Of StatusForm)().Any(Function(f) f.Visible)))
    End Sub

    <Fact>
    Public Sub RenameRefusesANameInUseThenRenames()
        Dim name As String = NewBackup()
        Dim taken As String = NewBackup()
        ' Made by NewName so the folder created by the rename is cleaned up by Dispose.
        Dim renamed As String = NewName()
        Dim manager As BackupManager = OpenManager()
        ' The taken name is refused and the prompt returns, so the second name answers a fresh
        ' prompt.
        Answer(
               New Reply("Backup manager", "Rename backup", pick:={name}),
               New Reply("Enter the new name for the backup", "OK", taken),
               New Reply("A backup with that name already exists", "OK"),
               New Reply("Enter the new name for the backup", "OK", renamed),
               New Reply("Backup was renamed successfully!", "OK"))
        Assert.False(Directory.Exists(Path.Combine(BackupsPath, name)))
        Assert.True(Directory.Exists(Path.Combine(BackupsPath, renamed)))
        ' The backup that owned the taken name is left as it was.
        Assert.True(Directory.Exists(Path.Combine(BackupsPath, taken)))
    End Sub

End Class
