Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' Flashing, wipe, bootloader and reboot jobs, run from their buttons against a stand-in phone.
''' </summary>
Public Class FlashTests

    ''' <summary>
    ''' Writes the content into a file of the given name inside a newly created, uniquely named temp
    ''' folder. Two tests can therefore both make "recovery.img" without touching each other's file.
    ''' It returns the full path for a Reply to fill into an open-file dialog.
    ''' </summary>
    Friend Shared Function MakeFile(ByVal name As String, ByVal content As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, content)
        Return file
    End Function

    ''' <summary>
    ''' Runs two kernel flashes on one window. The first picks boot.img in the type prompt and
    ''' expects the boot partition image to hold the new content. The second turns RebootAfterFlash
    ''' on, picks zImage, and expects the zimage image written and the phone back in the "device"
    ''' state. Replies are matched in order, so the type prompt must come before the file chooser.
    ''' </summary>
    <Fact>
    Public Sub FlashKernelErasesAndFlashesBootOrFlashesZImageThenReboots()
        Using phone As New TestPhone
            ' Flashing goes through fastboot, so the phone starts in bootloader state; the last
            ' test in this class covers the refusal when it does not.
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnFlashKernel.PerformClick()),
                   New Reply("Select a kernel image type", "boot.img"),
                   New Reply("Choose kernel", "Open", MakeFile("boot.img", "new kernel")),
                   New Reply("Kernel flashed successfully!", "OK"))
            Assert.Equal("new kernel", File.ReadAllText(phone.Partition("boot")))

            ' Settings() resets every saved setting before returning, so RebootAfterFlash is the
            ' only change made for the second flash.
            Settings().RebootAfterFlash = True
            Answer(Sub() OnUI(Sub() box.btnFlashKernel.PerformClick()),
                   New Reply("Select a kernel image type", "zImage"),
                   New Reply("Choose kernel", "Open", MakeFile("zImage", "bare kernel")),
                   New Reply("Kernel flashed successfully!", "OK"))
            ' The partition image is named in lower case even though the choice offered in the
            ' dialog is "zImage".
            Assert.Equal("bare kernel", File.ReadAllText(phone.Partition("zimage")))
            ' "device" here can only come from the reboot that RebootAfterFlash asked for, since
            ' the phone was in bootloader state before.
            Assert.Equal("device", phone.State)
        End Using
    End Sub

    ''' <summary>
    ''' The success text must show up both in the message box and in the main window's output box.
    ''' </summary>
    <Fact>
    Public Sub FlashRecoveryWritesTheRecoveryPartition()
        Using phone As New TestPhone
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnFlashRecovery.PerformClick()),
                   New Reply("Choose recovery image", "Open", MakeFile("recovery.img", "custom recovery")),
                   New Reply("Recovery flashed successfully!", "OK"))
            Assert.Equal("custom recovery", File.ReadAllText(phone.Partition("recovery")))
            Assert.Contains("Recovery flashed successfully!", Output(box))
        End Using
    End Sub

    <Fact>
    Public Sub FlashSystemWritesTheSystemPartition()
        Using phone As New TestPhone
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnFlashSystem.PerformClick()),
                   New Reply("Choose system image", "Open", MakeFile("system.img", "new system")),
                   New Reply("System flashed successfully!", "OK"))
            Assert.Equal("new system", File.ReadAllText(phone.Partition("system")))
        End Using
    End Sub

    ''' <summary>
    ''' A file placed under /cache beforehand must vanish and the cache image must be empty. That
    ''' shows the job wipes cache as well as userdata before it writes the new userdata image.
    ''' </summary>
    <Fact>
    Public Sub FlashDataWipesUserDataAndCacheThenFlashesUserData()
        Using phone As New TestPhone
            ' Host maps a phone path into the TestPhone folder's fs directory, so the file is
            ' visible to the phone's tools as /cache/old.log.
            File.WriteAllText(phone.Host("/cache/old.log"), "old")
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnFlashData.PerformClick()),
                   New Reply("Choose data image", "Open", MakeFile("data.img", "new data")),
                   New Reply("Data flashed successfully!", "OK"))
            Assert.Equal("new data", File.ReadAllText(phone.Partition("userdata")))
            Assert.Equal(0, New FileInfo(phone.Partition("cache")).Length)
            Assert.False(File.Exists(phone.Host("/cache/old.log")))
        End Using
    End Sub

    <Fact>
    Public Sub FlashSplashWritesTheSplashPartition()
        Using phone As New TestPhone
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnFlashSplash.PerformClick()),
                   New Reply("Choose splash image", "Open", MakeFile("splash.img", "new splash")),
                   New Reply("Splash flashed successfully!", "OK"))
            Assert.Equal("new splash", File.ReadAllText(phone.Partition("splash")))
        End Using
    End Sub

    ''' <summary>
    ''' No bootloader state is set, because this job works through the running system and recovery.
    ''' It pushes the zip to /sdcard/update.zip, writes an install_zip command to
    ''' /cache/recovery/extendedcommand, and leaves the phone in recovery.
    ''' </summary>
    <Fact>
    Public Sub FlashUpdatePushesTheZipAsksTheRecoveryToInstallItAndReboots()
        Using phone As New TestPhone
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnFlashUpdate.PerformClick()),
                   New Reply("Choose update file", "Open", MakeFile("rom.zip", "zip content")),
                   New Reply("rebooting into recovery", "OK"))
            Assert.Equal("zip content", File.ReadAllText(phone.Host("/sdcard/update.zip")))
            ' Trim drops a trailing newline, so the command must match exactly, including the
            ' quoted path and the closing semicolon.
            Assert.Equal("install_zip(""/sdcard/update.zip"");", File.ReadAllText(phone.Host("/cache/recovery/extendedcommand")).Trim())
            Assert.Equal("recovery", phone.State)
        End Using
    End Sub

    ''' <summary>
    ''' Only the "system" and "data" boxes are checked before pressing Wipe and confirming. The
    ''' "data" box must erase the userdata partition, and system's files such as build.prop must
    ''' disappear from the phone tree.
    ''' </summary>
    <Fact>
    Public Sub WipeErasesThePickedPartitionsOnly()
        Using phone As New TestPhone
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnWipe.PerformClick()),
                   New Reply("Select partitions to wipe", "Wipe", check:={"system", "data"}),
                   New Reply("will be erased", "Yes"),
                   New Reply("Partitions wiped successfully!", "OK"))
            Assert.Equal(0, New FileInfo(phone.Partition("system")).Length)
            Assert.Equal(0, New FileInfo(phone.Partition("userdata")).Length)
            Assert.False(File.Exists(phone.Host("/system/build.prop")))
            ' These two asserts hold only if partitions left unchecked are not erased along with
            ' the picked ones.
            Assert.NotEqual(0, New FileInfo(phone.Partition("boot")).Length)
            Assert.NotEqual(0, New FileInfo(phone.Partition("cache")).Length)
        End Using
    End Sub

    ''' <summary>
    ''' Each of lock and unlock needs a Yes to its confirmation. The "locked" marker file in the
    ''' phone folder must appear after lock and be gone after unlock.
    ''' </summary>
    <Fact>
    Public Sub LockThenUnlockTheBootloader()
        Using phone As New TestPhone
            phone.State = "bootloader"
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnLockBootloader.PerformClick()),
                   New Reply("Are you sure", "Yes"),
                   New Reply("A lock prompt was sent", "OK"))
            Assert.True(File.Exists(Path.Combine(phone.Folder, "locked")))
            Answer(Sub() OnUI(Sub() box.btnUnlockBootloader.PerformClick()),
                   New Reply("Are you sure", "Yes"),
                   New Reply("An unlock prompt was sent", "OK"))
            Assert.False(File.Exists(Path.Combine(phone.Folder, "locked")))
        End Using
    End Sub

    ''' <summary>
    ''' No state is set, so the first reboot starts from the phone's initial state and must end in
    ''' bootloader. The fastboot reboot must then bring it back to "device".
    ''' </summary>
    <Fact>
    Public Sub RebootIntoBootloaderThenRebootFromFastboot()
        Using phone As New TestPhone
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnRebootBootloader.PerformClick()),
                   New Reply("Device rebooted successfully!", "OK"))
            Assert.Equal("bootloader", phone.State)
            Answer(Sub() OnUI(Sub() box.btnRebootFromFastboot.PerformClick()),
                   New Reply("Device rebooted successfully!", "OK"))
            Assert.Equal("device", phone.State)
        End Using
    End Sub

    ''' <summary>
    ''' Without bootloader state, the image is still chosen, but a warning box and then a failure
    ''' box follow instead of a write.
    ''' </summary>
    <Fact>
    Public Sub FlashingOutsideFastbootIsRefusedAndLeavesThePartition()
        Using phone As New TestPhone
            Dim box As Toolbox = ShowToolbox()
            ' Read before the click, so the comparison is against the partition exactly as the
            ' TestPhone created it.
            Dim before As String = File.ReadAllText(phone.Partition("recovery"))
            Answer(Sub() OnUI(Sub() box.btnFlashRecovery.PerformClick()),
                   New Reply("Choose recovery image", "Open", MakeFile("recovery.img", "custom recovery")),
                   New Reply("must be booted into Fastboot mode", "OK"),
                   New Reply("Recovery flashed unsuccessfully!", "OK"))
            Assert.Equal(before, File.ReadAllText(phone.Partition("recovery")))
            ' The refusal reason is also written to the output box, not only shown in a dialog.
            Assert.Contains("Device not in fastboot mode.", Output(box))
        End Using
    End Sub

End Class
