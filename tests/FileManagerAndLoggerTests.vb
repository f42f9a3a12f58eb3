Imports System.Reflection
Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' The file manager's two panes and the logger, driven through their own forms.
''' </summary>
Public Class FileManagerAndLoggerTests

    ''' <summary>
    ''' Raises a control's event as a click or a double click of the user would.
    ''' </summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal onEvent As String)
        ' The protected On... method taking one EventArgs is found by reflection and called with
        ' EventArgs.Empty, so handlers run without any mouse input; a name with no such overload
        ' leaves GetMethod with Nothing and the call fails.
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A double click of the mouse on an item's name, or this far right of it, sent to the pane's
    ''' items as Mono's X11 driver sends it: down, up, double-click down, up.
    ''' </summary>
    Private Shared Sub DoubleClick(ByVal list As ListView, ByVal name As String, Optional ByVal besideTheName As Integer = 0)
        OnUI(Sub()
                 ' The first item with exactly this text is used; if none has it, First throws.
                 Dim label As Drawing.Rectangle = list.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = name).GetBounds(ItemBoundsPortion.Label)
                 ' x lies 2 pixels into the label, or beyond its right edge: with Left 10 and
                 ' Width 50, besideTheName 0 gives 12, while 40 gives 10 + 2 + 90 = 102, which is
                 ' 42 pixels past the label.
                 Dim x As Integer = label.Left + 2 + If(besideTheName = 0, 0, label.Width + besideTheName)
                 ' The messages go to the inner control held in the ListView's private
                 ' item_control field, which Mono uses for the items area.
                 Dim items As Control = CType(GetType(ListView).GetField("item_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(list), Control)
                 ' WndProc is protected, so it is reached by reflection to feed the messages in as
                 ' if from the window system.
                 Dim wndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
                 ' These are the Win32 left-button messages in the order the summary gives: down,
                 ' up, double-click down, up.
                 For Each msg As Integer In {&H201, &H202, &H203, &H202}
                     ' wParam is 1 (left button held) on the downs and 0 on the ups; lParam packs
                     ' y in the high word and x in the low: Top 20 and x 12 give (23 << 16) Or 12
                     ' = 1507340.
                     wndProc.Invoke(items, {Message.Create(items.Handle, msg, New IntPtr(If(msg = &H202, 0, 1)), New IntPtr(((label.Top + 3) << 16) Or x))})
                 Next
             End Sub)
    End Sub

    Private Shared Function Names(ByVal list As ListView) As List(Of String)
        ' Item texts in display order, read on the UI thread; phone folders carry a trailing
        ' slash, computer ones don't.
        Return OnUI(Function() list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList())
    End Function

    ''' <summary>
    ''' Selects one item of a pane, then runs a menu item of the form on it.
    ''' </summary>
    Private Shared Sub Use(ByVal list As ListView, ByVal name As String, ByVal menuItem As ToolStripMenuItem, ByVal ParamArray replies() As Reply)
        Answer(Sub() OnUI(Sub()
                              ' Only the named item is left selected, so the menu item acts on
                              ' exactly that one; selection and click happen in one UI call with
                              ' nothing between.
                              For Each item As ListViewItem In list.Items
                                  item.Selected = item.Text = name
                              Next
                              menuItem.PerformClick()
                          End Sub), replies)
    End Sub

    ''' <summary>
    ''' The file manager, opened by its button, showing the phone's /sdcard/ and a computer folder.
    ''' </summary>
    Private Shared Function OpenFileManager(ByVal computerFolder As String, Optional ByVal withPhone As Boolean = True) As FileManager
        Dim fm As FileManager = Open(Of FileManager)(ShowToolbox().btnFileManager)
        OnUI(Sub()
                 ' Without a phone the phone pane isn't filled, so a test with no TestPhone can
                 ' still use the computer pane.
                 If withPhone Then fm.GetPhoneItems("/sdcard/")
                 fm.GetComputerItems(computerFolder)
             End Sub)
        Return fm
    End Function

    Private Shared Function PhoneWithFiles() As TestPhone
        Dim phone As New TestPhone
        Directory.CreateDirectory(phone.Host("/sdcard/Music"))
        File.WriteAllText(phone.Host("/sdcard/Music/song.mp3"), "song")
        File.WriteAllText(phone.Host("/sdcard/notes.txt"), "notes")
        Return phone
    End Function

    <Fact>
    Public Sub BothPanesBrowseOpenUpAndRefresh()
        Using phone As TestPhone = PhoneWithFiles()
            Dim computer As String = ApkToolTests.NewFolder()
            Directory.CreateDirectory(Path.Combine(computer, "Docs", "Old"))
            Dim fm As FileManager = OpenFileManager(computer)
            ' Sorted because the pane's order isn't under test; the phone folder shows as Music/.
            Assert.Equal({"Music/", "notes.txt"}, Names(fm.lvwPhoneDirectories).OrderBy(Function(n) n))
            OnUI(Sub()
                     fm.lvwPhoneDirectories.Items(Names(fm.lvwPhoneDirectories).IndexOf("Music/")).Selected = True
                     ' Activating the selected Music/ item opens it, as pressing Enter or a double
                     ' click would.
                     Raise(fm.lvwPhoneDirectories, "OnItemActivate")
                 End Sub)
            Assert.Equal({"song.mp3"}, Names(fm.lvwPhoneDirectories))
            OnUI(Sub() Raise(fm.picUp_Phone, "OnClick"))
            ' Up from /sdcard/Music/ leads back to /sdcard/, shown in the header.
            Assert.Equal("/sdcard/", OnUI(Function() fm.hdrPhoneDir.Text))
            File.WriteAllText(phone.Host("/sdcard/new.txt"), "new")
            ' Refresh reads the folder again, picking up new.txt, which was written after the pane
            ' was filled.
            OnUI(Sub() Raise(fm.picRefresh_Phone, "OnClick"))
            Assert.Contains("new.txt", Names(fm.lvwPhoneDirectories))

            ' A double click beside a name hits no item, and nothing opens; one on the name opens it.
            DoubleClick(fm.lvwPhoneDirectories, "new.txt", 40)
            DoubleClick(fm.lvwComputerDirectories, "Docs", 40)
            ' After the double click beside the name, the computer pane still shows Docs alone, so
            ' the folder was not opened.
            Assert.Equal({"Docs"}, Names(fm.lvwComputerDirectories))
            DoubleClick(fm.lvwComputerDirectories, "Docs")
            ' A double click on the name opens Docs, whose only entry is Old.
            Assert.Equal({"Old"}, Names(fm.lvwComputerDirectories))
            OnUI(Sub() Raise(fm.picUp_Computer, "OnClick"))
            ' Up from Docs returns to the test folder, whose only entry is Docs.
            Assert.Equal({"Docs"}, Names(fm.lvwComputerDirectories))

            ' The drive root "/" opens a folder below it, and up leads back to the drive list.
            Answer(Sub() OnUI(Sub()
                                  ' Opened at the root, the pane lists tmp among its entries;
                                  ' entering it and going up twice walks from /tmp to / and then
                                  ' to the drive list.
                                  fm.GetComputerItems("/")
                                  fm.lvwComputerDirectories.Items(Names(fm.lvwComputerDirectories).IndexOf("tmp")).Selected = True
                                  Raise(fm.lvwComputerDirectories, "OnItemActivate")
                                  Raise(fm.picUp_Computer, "OnClick")
                                  Raise(fm.picUp_Computer, "OnClick")
                              End Sub))
            ' At the drive list the header is empty and the one entry is the root /.
            Assert.Equal("", OnUI(Function() fm.hdrDirectory.Text))
            Assert.Equal({"/"}, Names(fm.lvwComputerDirectories))

            ' A refresh of a folder that went meanwhile tells so once.
            OnUI(Sub() fm.GetComputerItems(Path.Combine(computer, "Docs")))
            ' The pane still shows Docs while the folder is deleted underneath it, so the refresh
            ' finds nothing to read.
            Directory.Delete(Path.Combine(computer, "Docs"), True)
            Answer(Sub() OnUI(Sub() Raise(fm.picRefresh_Computer, "OnClick")),
                   New Reply("Could not find", "OK"))
        End Using
    End Sub

    <Fact>
    Public Sub CopyAFileAndAFolderToThePhone()
        Using phone As TestPhone = PhoneWithFiles()
            Dim computer As String = ApkToolTests.NewFolder()
            File.WriteAllText(Path.Combine(computer, "a.txt"), "a")
            Directory.CreateDirectory(Path.Combine(computer, "Docs"))
            File.WriteAllText(Path.Combine(computer, "Docs", "b.txt"), "b")
            Dim fm As FileManager = OpenFileManager(computer)
            ' A file and a folder use different menu items; each copy goes to /sdcard/, the folder
            ' shown in the phone pane.
            Use(fm.lvwComputerDirectories, "a.txt", fm.CopyFileToPhoneToolStripMenuItem, New Reply("File was coppied successfully!", "OK"))
            Use(fm.lvwComputerDirectories, "Docs", fm.CopyToolStripMenuItem, New Reply("Folder was coppied successfully!", "OK"))
            Assert.Equal("a", File.ReadAllText(phone.Host("/sdcard/a.txt")))
            Assert.Equal("b", File.ReadAllText(phone.Host("/sdcard/Docs/b.txt")))
            ' The phone pane lists Docs/ without a manual refresh, so copying a folder refreshes
            ' it.
            Assert.Contains("Docs/", Names(fm.lvwPhoneDirectories))
        End Using
    End Sub

    <Fact>
    Public Sub CopyAFileAndAFolderToTheComputer()
        Using phone As TestPhone = PhoneWithFiles()
            Dim computer As String = ApkToolTests.NewFolder()
            Dim fm As FileManager = OpenFileManager(computer)
            Use(fm.lvwPhoneDirectories, "notes.txt", fm.CopyFileToComputerToolStripMenuItem, New Reply("File was coppied successfully!", "OK"))
            ' The folder copy lands under the computer folder shown, keeping its name Music.
            Use(fm.lvwPhoneDirectories, "Music/", fm.CopyFolderToComputerToolStripMenuItem, New Reply("Folder was coppied successfully!", "OK"))
            Assert.Equal("notes", File.ReadAllText(Path.Combine(computer, "notes.txt")))
            Assert.Equal("song", File.ReadAllText(Path.Combine(computer, "Music", "song.mp3")))
        End Using
    End Sub

    <Fact>
    Public Sub RenameChangeThePermissionsOfAndDeletePhoneFilesAndFolders()
        Using phone As TestPhone = PhoneWithFiles()
            Dim fm As FileManager = OpenFileManager(ApkToolTests.NewFolder())
            Use(fm.lvwPhoneDirectories, "notes.txt", fm.RenameFileToolStripMenuItem1,
                New Reply("Enter a new name for the file", "OK", "todo.txt"), New Reply("File was renamed successfully!", "OK"))
            Use(fm.lvwPhoneDirectories, "Music/", fm.RenameFolderToolStripMenuItem1,
                New Reply("Enter a new name for the folder", "OK", "Songs"), New Reply("Folder was renamed successfully!", "OK"))
            Use(fm.lvwPhoneDirectories, "todo.txt", fm.ChangePermissionsToolStripMenuItem1,
                New Reply("Set the permissions of the file", "OK", "600"), New Reply("Permissions set successfully!", "OK"))
            Use(fm.lvwPhoneDirectories, "Songs/", fm.ChangePermissionsToolStripMenuItem,
                New Reply("Set the permissions of the folder", "OK", "700"), New Reply("Permissions set successfully!", "OK"))
            ' The modes typed into the dialogs must be the ones set on the phone's file and
            ' folder.
            Assert.Equal("600", RootAndIdentityTests.Mode(phone.Host("/sdcard/todo.txt")))
            Assert.Equal("700", RootAndIdentityTests.Mode(phone.Host("/sdcard/Songs")))
            Assert.True(File.Exists(phone.Host("/sdcard/Songs/song.mp3")))

            Use(fm.lvwPhoneDirectories, "todo.txt", fm.DeleteFileToolStripMenuItem1,
                New Reply("Are you sure you want to remove", "Yes"), New Reply("File was removed successfully!", "OK"))
            Use(fm.lvwPhoneDirectories, "Songs/", fm.DeleteFolderToolStripMenuItem,
                New Reply("Are you sure you want to remove", "Yes"), New Reply("Folder was removed successfully!", "OK"))
            Assert.False(File.Exists(phone.Host("/sdcard/todo.txt")))
            Assert.False(Directory.Exists(phone.Host("/sdcard/Songs")))
            ' PhoneWithFiles put only these two entries on /sdcard, so after both deletes the pane
            ' is empty.
            Assert.Empty(Names(fm.lvwPhoneDirectories))
        End Using
    End Sub

    <Fact>
    Public Sub ANameWithShellCharactersIsRefused()
        Using phone As TestPhone = PhoneWithFiles()
            Dim fm As FileManager = OpenFileManager(ApkToolTests.NewFolder())
            ' A name with a semicolon and a command is refused before anything runs, and the file
            ' keeps its name.
            Use(fm.lvwPhoneDirectories, "notes.txt", fm.RenameFileToolStripMenuItem1,
                New Reply("Enter a new name for the file", "OK", "x; rm -r /sdcard"), New Reply("The name contains characters that are not allowed.", "OK"))
            Assert.True(File.Exists(phone.Host("/sdcard/notes.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub RenameAndDeleteComputerFilesAndFolders()
        Dim computer As String = ApkToolTests.NewFolder()
        File.WriteAllText(Path.Combine(computer, "report.txt"), "r")
        Directory.CreateDirectory(Path.Combine(computer, "Docs"))
        ' withPhone False leaves the phone pane alone, as this test opens no TestPhone.
        Dim fm As FileManager = OpenFileManager(computer, False)
        Use(fm.lvwComputerDirectories, "report.txt", fm.RenameFileToolStripMenuItem,
            New Reply("Enter a new name for the file", "OK", "notes"), New Reply("File was renamed successfully!", "OK"))
        Use(fm.lvwComputerDirectories, "Docs", fm.RenameFolderToolStripMenuItem,
            New Reply("Enter a new name for the folder", "OK", "Papers"), New Reply("Folder was renamed successfully!", "OK"))
        ' Ordinal order puts Papers before notes.txt, since P (0x50) comes before n (0x6E); the
        ' rename to notes kept the .txt extension.
        Assert.Equal({"Papers", "notes.txt"}, Names(fm.lvwComputerDirectories).OrderBy(Function(n) n, StringComparer.Ordinal))
        Use(fm.lvwComputerDirectories, "notes.txt", fm.DeleteFileToolStripMenuItem,
            New Reply("Are you sure you want to remove", "Yes"), New Reply("File removed successfully!", "OK"))
        Use(fm.lvwComputerDirectories, "Papers", fm.DeleteToolStripMenuItem,
            New Reply("Are you sure you want to remove", "Yes"), New Reply("Folder removed successfully!", "OK"))
        Assert.Empty(Directory.GetFileSystemEntries(computer))
    End Sub

    <Fact>
    Public Sub LoggerFetchesLogcatClearsTheBufferFetchesDmesgAndSavesBoth()
        Using phone As New TestPhone
            ' Read before the logger opens, because opening it empties the phone's logcat buffer,
            ' as the assert after the first fetch checks.
            Dim logcat As String = File.ReadAllText(Path.Combine(phone.Folder, "logcat"))
            ' Each tab fetches its log as it is entered: logcat as the logger opens.
            Dim logger As LoggerForm = Open(Of LoggerForm)(ShowToolbox().btnLogger)
            ' Fetches run in the background, so both the text and a Ready status are waited for.
            WaitUntil(Function() OnUI(Function() logger.rtbLogcat.Text.Contains("GC_CONCURRENT") AndAlso logger.lblStatus.Text = "Ready"))
            Assert.Equal("", File.ReadAllText(Path.Combine(phone.Folder, "logcat")))
            ' Entering the dmesg tab starts its fetch.
            OnUI(Sub() logger.TabControl1.SelectedTab = logger.tpgDmesg)
            WaitUntil(Function() OnUI(Function() logger.rtbDmesg.Text.Contains("Linux version") AndAlso logger.lblStatus.Text = "Ready"))

            Dim folder As String = ApkToolTests.NewFolder()
            ' Picking the rich text filter makes the logger write RTF, checked by the header
            ' below.
            Answer(Sub() OnUI(Sub() logger.btnSaveDmesgAsText.PerformClick()),
                   New Reply("Save dmesg", "Save", Path.Combine(folder, "dmesg.rtf"), pick:={"Rich text files (*.rtf)"}),
                   New Reply("Dmesg saved successfully!", "OK"))
            OnUI(Sub() logger.TabControl1.SelectedTab = logger.tpgLogcat)
            ' Returning to the logcat tab fetches again; waiting for Ready keeps the save from
            ' overlapping that fetch.
            WaitUntil(Function() OnUI(Function() logger.lblStatus.Text = "Ready"))
            Answer(Sub() OnUI(Sub() logger.btnSaveLogcatAsText.PerformClick()),
                   New Reply("Save logcat", "Save", Path.Combine(folder, "logcat.txt")),
                   New Reply("Logcat saved successfully!", "OK"))
            ' The saved logcat equals the buffer as read before the logger opened, so returning to
            ' the tab kept the text fetched first; Trim ignores leading and trailing whitespace.
            Assert.Equal(logcat.Trim(), File.ReadAllText(Path.Combine(folder, "logcat.txt")).Trim())
            Dim rtf As String = File.ReadAllText(Path.Combine(folder, "dmesg.rtf"))
            Assert.StartsWith("{\rtf", rtf)
            Assert.Contains("Linux version", rtf)

            ' A second click while a fetch runs fetches the new lines once.
            File.WriteAllText(Path.Combine(phone.Folder, "logcat"), "I/Test(1): new line" & vbLf)
            OnUI(Sub()
                     ' Both clicks run in one UI call, so the second comes while the first fetch
                     ' is still running.
                     logger.btnUpdateLogcat.PerformClick()
                     logger.btnUpdateLogcat.PerformClick()
                 End Sub)
            WaitUntil(Function() OnUI(Function() logger.rtbLogcat.Text.Contains("new line") AndAlso logger.lblStatus.Text = "Ready"))
            ' Waiting three seconds after the line first appears gives a duplicate fetch time to
            ' show before the count is taken.
            Threading.Thread.Sleep(3000)
            Assert.Single(OnUI(Function() logger.rtbLogcat.Lines).Where(Function(l) l.Contains("new line")))
        End Using
    End Sub

End Class
