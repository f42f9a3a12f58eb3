Imports System.IO.Compression
Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' Create update.zip (UpdateCreator) and sign update.zip, run from their buttons.
''' </summary>
Public Class UpdateZipTests

    Private Shared Function Entries(ByVal zip As String) As List(Of String)
        Using archive As ZipArchive = ZipFile.OpenRead(zip)
            ' ToList reads every name while the archive is still open; returning the lazy Select
            ' would enumerate it only after Using has disposed the archive.
            Return archive.Entries.Select(Function(e) e.FullName).ToList()
        End Using
    End Function

    ''' <summary>
    ''' A whole-file signature (signapk -w) stands in the zip's comment, with its certificate.
    ''' </summary>
    Private Shared Sub AssertSigned(ByVal zip As String)
        ' The two checks together prove signing ran: the certificate is stored as an entry, while
        ' the whole-file signature sits in the zip's end comment, outside any entry.
        Assert.Contains("META-INF/com/android/otacert", Entries(zip))
        ' Code page 28591 is single-byte, so every byte of the binary zip maps to one character
        ' without decoding errors, and the plain ASCII comment text stays searchable.
        Assert.Contains("signed by SignApk", File.ReadAllText(zip, Text.Encoding.GetEncoding(28591)))
    End Sub

    ''' <summary>
    ''' Returns the entry's whole text; a missing name makes GetEntry return Nothing, and the call
    ''' to Open then throws instead of failing an assertion.
    ''' </summary>
    Private Shared Function ReadEntry(ByVal zip As String, ByVal name As String) As String
        ' Both resources sit in one Using, so the reader, and with it the entry stream, is
        ' disposed before the archive.
        Using archive As ZipArchive = ZipFile.OpenRead(zip), reader As New StreamReader(archive.GetEntry(name).Open())
            Return reader.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' One "Add file" round takes three replies: pick the menu item, choose the source file, then
    ''' enter its device folder. Callers append these with AddRange to build longer scripts.
    ''' </summary>
    Private Shared Function AddFile(ByVal file As String, ByVal destination As String) As Reply()
        Return {New Reply("Update Creator", "Add file"),
                New Reply("Choose files", "Open", file),
                New Reply("Set the destination of the file", "OK", destination)}
    End Function

    ''' <summary>
    ''' One creator session covers every menu action. "old.txt" is added and then removed, so it may
    ''' leave no trace. Permissions are set on a single file ("uid,gid,mode") and on a folder
    ''' ("uid,gid,dirmode,filemode").
    ''' </summary>
    <Fact>
    Public Sub CreateUpdateZipsFilesFolderAndBootImageWithTheirScriptAndSignsIt()
        Dim busybox As String = FlashTests.MakeFile("busybox", "tool")
        Dim app As String = FlashTests.MakeFile("App.apk", "app")
        Dim removed As String = FlashTests.MakeFile("old.txt", "removed")
        Dim sounds As String = Path.Combine(ApkToolTests.NewFolder(), "sounds")
        Directory.CreateDirectory(sounds)
        File.WriteAllText(Path.Combine(sounds, "ring.ogg"), "ring")
        Dim boot As String = FlashTests.MakeFile("boot.img", "kernel")
        Dim update As String = Path.Combine(ApkToolTests.NewFolder(), "update.zip")
        Dim box As Toolbox = ShowToolbox()

        Dim replies As New List(Of Reply)
        replies.AddRange(AddFile(busybox, "/system/xbin"))
        replies.AddRange(AddFile(app, "/system/app"))
        replies.AddRange(AddFile(removed, "/data"))
        replies.AddRange({New Reply("Update Creator", "Remove entry", pick:={"old.txt"}),
                          New Reply("Update entry removed successfully.", "OK"),
                          New Reply("Update Creator", "Add directory"),
                          New Reply("Choose directory", "OK", sounds),
                          New Reply("Set the destination of the folder", "OK", "/system/media"),
                          New Reply("Update Creator", "Add boot.img"),
                          New Reply("Choose boot.img", "Open", boot),
                          New Reply("Update Creator", "Set permissions...", pick:={"busybox"}),
                          New Reply("uid,gid,mode", "OK", "0,0,0755"),
                          New Reply("Permissions set successfully.", "OK"),
                          New Reply("Update Creator", "Symlink...", pick:={"busybox"}),
                          New Reply("Type where you want to symlink the file", "OK", "/system/bin/sh"),
                          New Reply("Symlink set successfully!", "OK"),
                          New Reply("Update Creator", "Set permissions...", pick:={"sounds"}),
                          New Reply("uid,gid,dirmode,filemode", "OK", "0,0,0755,0644"),
                          New Reply("Permissions set successfully.", "OK"),
                          New Reply("Update Creator", "Save update.zip as..."),
                          New Reply("Save update as", "Save", update),
                          New Reply("Your update was saved successfully!", "OK")})
        ' The replies are listed in the order the session's dialogs come up, ending with the save
        ' confirmation.
        Answer(Sub() OnUI(Sub() box.btnCreateUpdate.PerformClick()), replies.ToArray())

        ' The signed copy sits beside the chosen path, with "_signed" before the extension, e.g.
        ' "update.zip" becomes "update_signed.zip".
        Dim signed As String = update.Replace("update.zip", "update_signed.zip")
        ' After signing, only the signed copy remains; the unsigned file is gone.
        Assert.False(File.Exists(update))
        Dim names As List(Of String) = Entries(signed)
        Assert.Contains("system/xbin/busybox", names)
        Assert.Contains("system/app/App.apk", names)
        Assert.Contains("system/media/sounds/ring.ogg", names)
        Assert.Contains("boot.img", names)
        Assert.Contains("META-INF/com/google/android/update-binary", names)
        AssertSigned(signed)
        ' Removing "old.txt" drops both its file and the "data" folder it alone would have
        ' created.
        Assert.DoesNotContain(names, Function(n) n.Contains("old.txt") OrElse n.StartsWith("data"))
        Dim script As String = ReadEntry(signed, "META-INF/com/google/android/updater-script")
        ' The script must mount /system before extracting into it and unmount it afterwards.
        Assert.Contains("run_program(""/sbin/busybox"",""mount"",""/system"");", script)
        Assert.Contains("package_extract_dir(""system"",""/system"");", script)
        Assert.Contains("symlink(""/system/bin/sh"",""/system/xbin/busybox"");", script)
        ' The reply "0,0,0755" appears here as uid 0, gid 0 and mode 0755 for the file's device
        ' path.
        Assert.Contains("set_perm(0,0,0755,""/system/xbin/busybox"");", script)
        Assert.Contains("set_perm_recursive(0,0,0755,0644,""/system/media/sounds"");", script)
        ' The boot image is checked as flashed from /tmp to the boot partition, while the archive
        ' keeps it at its root as "boot.img".
        Assert.Contains("write_raw_image(""/tmp/boot.img"",""boot"");", script)
        Assert.Contains("run_program(""/sbin/busybox"",""umount"",""/system"");", script)
    End Sub

    ''' <summary>
    ''' Three adds are tested in one session. A second add of the same file and place is refused. A
    ''' destination of "/" is refused. A different file with the same name and place replaces the
    ''' first without any prompt, since no reply for one is listed.
    ''' </summary>
    <Fact>
    Public Sub AnEntryAddedTwiceOrAFileAtTheRootIsRefusedAndAFileOfTheSameNameAndPlaceReplacesTheFirst()
        Dim busybox As String = FlashTests.MakeFile("busybox", "tool")
        Dim newer As String = FlashTests.MakeFile("busybox", "newer tool")
        Dim update As String = Path.Combine(ApkToolTests.NewFolder(), "update.zip")
        Dim box As Toolbox = ShowToolbox()
        Dim replies As New List(Of Reply)
        replies.AddRange(AddFile(busybox, "/system/xbin"))
        replies.AddRange(AddFile(busybox, "/system/xbin"))
        replies.Add(New Reply("This entry already exists.", "OK"))
        replies.AddRange(AddFile(busybox, "/"))
        replies.Add(New Reply("can't be placed in the root folder", "OK"))
        replies.AddRange(AddFile(newer, "/system/xbin"))
        replies.AddRange({New Reply("Update Creator", "Save update.zip as..."),
                          New Reply("Save update as", "Save", update),
                          New Reply("Your update was saved successfully!", "OK")})
        Answer(Sub() OnUI(Sub() box.btnCreateUpdate.PerformClick()), replies.ToArray())
        ' The saved content must be "newer tool", so the later file replaced the first one rather
        ' than being ignored.
        Assert.Equal("newer tool", ReadEntry(update.Replace("update.zip", "update_signed.zip"), "system/xbin/busybox"))
    End Sub

    <Fact>
    Public Sub SignUpdateWritesTheSignedCopyAndRemovesTheInput()
        Dim update As String = Path.Combine(ApkToolTests.NewFolder(), "rom.zip")
        ' A zip with one empty entry is enough input for signing.
        Using archive As ZipArchive = ZipFile.Open(update, ZipArchiveMode.Create)
            archive.CreateEntry("system/build.prop")
        End Using
        Dim box As Toolbox = ShowToolbox()
        Answer(Sub() OnUI(Sub() box.btnSignUpdate.PerformClick()),
               New Reply("Choose update file", "Open", update),
               New Reply("Update signed successfully!", "OK"))
        ' The input is deleted only after a successful signing; the broken case below keeps its
        ' file.
        Assert.False(File.Exists(update))
        AssertSigned(update.Replace("rom.zip", "rom_signed.zip"))
        ' The success message is awaited with WaitUntil rather than read once.
        WaitUntil(Function() Output(box).Contains("Update signed successfully!"))

        ' A file that is no zip is not signed: the failure is told and the file stays.
        Dim broken As String = FlashTests.MakeFile("broken.zip", "no zip")
        Answer(Sub() OnUI(Sub() box.btnSignUpdate.PerformClick()),
               New Reply("Choose update file", "Open", broken),
               New Reply("Update signed unsuccessfully!", "OK"))
        ' A file that is not a zip fails to sign and is left in place.
        Assert.True(File.Exists(broken))
        Assert.Contains("Update signed unsuccessfully!", Output(box))
    End Sub

End Class
