Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' Install, uninstall, back up and restore apps, run from their buttons.
''' </summary>
Public Class AppTests

    ''' <summary>
    ''' A small real APK, packaged by aapt from a manifest alone, with the manifest's elements given.
    ''' </summary>
    Friend Shared Function MakeApk(ByVal package As String, Optional ByVal fileName As String = Nothing,
                                   Optional ByVal elements As String = "<uses-sdk android:minSdkVersion=""10"" />") As String
        ' Each APK gets its own folder, named by a fresh GUID, so two calls for the same package
        ' never overwrite each other's manifest or APK.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim manifest As String = Path.Combine(folder, "AndroidManifest.xml")
        ' The package name and elements are pasted in unescaped, so they must already be valid
        ' XML; the elements land inside manifest, before the application element.
        File.WriteAllText(manifest, "<manifest xmlns:android=""http://schemas.android.com/apk/res/android"" package=""" & package & """>" &
                          elements & "<application android:label=""App"" /></manifest>")
        ' The two-argument If takes fileName unless it is Nothing, so MakeApk("com.example.one")
        ' yields com.example.one.apk in the new folder.
        Dim apk As String = Path.Combine(folder, If(fileName, package & ".apk"))
        ' The android: attributes resolve against the framework resources given by -I, and -f lets
        ' aapt overwrite; waiting for exit means the APK is written before its path is returned.
        Process.Start("aapt", "package -f -M """ & manifest & """ -I /usr/share/android-framework-res/framework-res.apk -F """ & apk & """").WaitForExit()
        Return apk
    End Function

    ''' <summary>
    ''' Lists third-party packages through pm, one "package:name" line each, which is how the
    ''' asserts below look for installed apps.
    ''' </summary>
    Private Shared Function ListedPackages() As String
        Dim adb As Process = Process.Start(New ProcessStartInfo("adb", "shell ""pm list packages -3""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is read to its end before waiting, so a full pipe can't stall adb while
        ' this thread waits on it.
        Dim text As String = adb.StandardOutput.ReadToEnd()
        adb.WaitForExit()
        Return text
    End Function

    <Fact>
    Public Sub InstallTwoApksThatThePhoneThenLists()
        Using phone As New TestPhone
            Dim one As String = MakeApk("com.example.one")
            Dim two As String = MakeApk("com.example.two")
            Dim box As Toolbox = ShowToolbox()
            ' Both paths, each in quotes and split by a space, go into the open dialog's name box
            ' to pick two files at once.
            Answer(Sub() OnUI(Sub() box.btnInstallApk.PerformClick()),
                   New Reply("Choose APKs to install", "Open", """" & one & """ """ & two & """"),
                   New Reply("Apps installed successfully!", "OK"))
            Dim listed As String = ListedPackages()
            Assert.Contains("package:com.example.one", listed)
            Assert.Contains("package:com.example.two", listed)
        End Using
    End Sub

    <Fact>
    Public Sub UninstallRemovesTheChosenPackageOnly()
        Using phone As New TestPhone
            ' An APK copied into /data/app counts as installed on this phone, as the check on
            ' com.example.two after the uninstall shows.
            File.Copy(MakeApk("com.example.one"), phone.Host("/data/app/com.example.one-1.apk"))
            File.Copy(MakeApk("com.example.two"), phone.Host("/data/app/com.example.two-1.apk"))
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnUninstallApk.PerformClick()),
                   New Reply("Choose apps you want to uninstall", "OK", pick:={"com.example.one"}),
                   New Reply("Apps uninstalled successfully!", "OK"))
            Dim listed As String = ListedPackages()
            ' The bare name is checked rather than the "package:" line, so no trace of it may
            ' remain in the list.
            Assert.DoesNotContain("com.example.one", listed)
            Assert.Contains("package:com.example.two", listed)
        End Using
    End Sub

    <Fact>
    Public Sub BackUpSelectedAppsToAFileAndRestoreIt()
        Using phone As New TestPhone
            File.Copy(MakeApk("com.example.one"), phone.Host("/data/app/com.example.one-1.apk"))
            File.Copy(MakeApk("com.example.two"), phone.Host("/data/app/com.example.two-1.apk"))
            Directory.CreateDirectory(phone.Host("/data/data/com.example.one/files"))
            File.WriteAllText(phone.Host("/data/data/com.example.one/files/notes.txt"), "my notes")
            Dim backupFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ab")
            Dim box As Toolbox = ShowToolbox()
            ' The configurator's "..." button opens the save dialog first; back in the
            ' configurator, only com.example.one is picked for the backup.
            Answer(Sub() OnUI(Sub() box.btnBackupApps.PerformClick()),
                   New Reply("Backup configurator", "..."),
                   New Reply("Save backup file", "Save", backupFile),
                   New Reply("Backup configurator", "OK", check:={"Backup selected apps"}, pick:={"com.example.one"}),
                   New Reply("The backup process will now start", "OK"))
            Dim backedUp As String = File.ReadAllText(backupFile)
            ' The file begins with the adb backup header, and the asserts find the paths in it as
            ' plain text.
            Assert.StartsWith("ANDROID BACKUP", backedUp)
            Assert.Contains("data/data/com.example.one/files/notes.txt", backedUp)
            Assert.DoesNotContain("com.example.two", backedUp)

            ' App data and APK both go, so the asserts after the restore show that each came back
            ' from the file.
            Directory.Delete(phone.Host("/data/data/com.example.one"), True)
            File.Delete(phone.Host("/data/app/com.example.one-1.apk"))
            Answer(Sub() OnUI(Sub() box.btnRestoreApps.PerformClick()),
                   New Reply("Select Android backup", "Open", backupFile),
                   New Reply("The restore process will now start", "OK"))
            Assert.Equal("my notes", File.ReadAllText(phone.Host("/data/data/com.example.one/files/notes.txt")))
            Assert.True(File.Exists(phone.Host("/data/app/com.example.one-1.apk")))
            Assert.Contains("Finished restoring apps.", Output(box))
        End Using
    End Sub

    <Fact>
    Public Sub InstallWithoutADeviceFailsAndSaysWhy()
        ' No TestPhone is opened here, so no device is connected when the install runs.
        Dim box As Toolbox = ShowToolbox()
        Answer(Sub() OnUI(Sub() box.btnInstallApk.PerformClick()),
               New Reply("Choose APKs to install", "Open", MakeApk("com.example.one")),
               New Reply("Apps installed unsuccessfully!", "OK"))
        Assert.Contains("No device connected.", Output(box))
    End Sub

End Class
