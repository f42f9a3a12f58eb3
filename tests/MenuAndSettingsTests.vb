Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' The menu: Settings, help, about and exit, and the first-start prompt.
''' </summary>
Public Class MenuAndSettingsTests

    ''' <summary>
    ''' OnUI waits for the click's delegate to return, so this works only because the menu shows
    ''' Settings without a modal loop. The first visible Settings form is returned and left open.
    ''' </summary>
    Private Shared Function OpenSettings(ByVal box As Toolbox) As Settings
        OnUI(Sub() box.SettingsToolStripMenuItem.PerformClick())
        Return OnUI(Function() OpenForms().OfType(Of Settings)().First(Function(f) f.Visible))
    End Function

    ''' <summary>
    ''' Values chosen in the window and applied must be persisted, and a newly opened window must
    ''' show them again. Sorting index 2 is stored as FileSorting 2 and displayed as "Descending".
    ''' </summary>
    <Fact>
    Public Sub AppliedSettingsAreSavedAndLoadedAgain()
        Dim box As Toolbox = ShowToolbox()
        Dim window As Settings = OpenSettings(box)
        OnUI(Sub()
                 window.chbRebootDevice.Checked = True
                 window.chbWaitForDevice.Checked = True
                 window.cboSorting.SelectedIndex = 2
                 window.chbShowGrid.Checked = False
                 window.chbSignAfterRepack.Checked = True
                 window.chbZipalignAfterDeodex.Checked = True
                 window.btnApply.PerformClick()
                 ' Cancel right after Apply closes the window, so the values checked below can
                 ' only have been saved by Apply.
                 window.btnCancel.PerformClick()
             End Sub)
        Dim saved As Android_Ultimate_Toolbox_Pro.My.MySettings = Android_Ultimate_Toolbox_Pro.My.MySettings.Default
        ' Reload rereads the stored values, so the asserts check what was persisted rather than
        ' what is only held in memory.
        saved.Reload()
        Assert.True(saved.RebootAfterFlash)
        Assert.True(saved.WaitForDevice)
        Assert.Equal(2, saved.FileSorting)
        Assert.False(saved.ShowGrid)
        Assert.True(saved.SignAfterRepack)
        Assert.True(saved.ZipalignAfterDeodex)
        ' A second OpenSettings builds the window again, so its controls are filled from the saved
        ' settings.
        window = OpenSettings(box)
        Assert.Equal("Descending", OnUI(Function() window.cboSorting.Text))
        Assert.True(OnUI(Function() window.chbRebootDevice.Checked AndAlso Not window.chbShowGrid.Checked))
    End Sub

    ''' <summary>
    ''' The restart must replace the shared controller, so the reference taken from box.android
    ''' beforehand is compared with AndroidController.Instance afterwards. Once the job finishes,
    ''' the window must be enabled again with its circle inactive.
    ''' </summary>
    <Fact>
    Public Sub RestartAndroidServicesMakesANewController()
        Dim box As Toolbox = ShowToolbox()
        Dim before As RegawMOD.Android.AndroidController = box.android
        Dim window As Settings = OpenSettings(box)
        Answer(Sub() OnUI(Sub() window.btnRestartAndroidServices.PerformClick()),
               New Reply("Android services restarted successfully!", "OK"))
        Assert.NotSame(before, RegawMOD.Android.AndroidController.Instance)
        Assert.True(OnUI(Function() window.Enabled AndAlso Not window.circle.Active))
    End Sub

    ''' <summary>
    ''' First the framework is taken from the device into the folder "pulled", then a computer
    ''' folder is chosen directly. The text box follows each choice, FrameworkLocation holds the
    ''' last one, and the computer folder stays empty because nothing is copied into it.
    ''' </summary>
    <Fact>
    Public Sub FrameworkLocationChosenOnTheComputerAfterOneFromTheDeviceIsShownAndSaved()
        Using phone As New TestPhone
            Dim pulled As String = ApkToolTests.NewFolder()
            Dim framework As String = ApkToolTests.NewFolder()
            Dim window As Settings = OpenSettings(ShowToolbox())
            Answer(Sub() OnUI(Sub() window.btnBrowseForFramework.PerformClick()),
                   New Reply("The framework is located on:", "Device"),
                   New Reply("Select where should be the framework saved", "OK", pulled))
            ' The job keeps running after its dialogs close, so the text box is polled rather than
            ' read once.
            WaitUntil(Function() OnUI(Function() window.txtFrameworkLocation.Text) = pulled)
            Answer(Sub() OnUI(Sub() window.btnBrowseForFramework.PerformClick()),
                   New Reply("The framework is located on:", "Computer"),
                   New Reply("Select the directory of the framework", "OK", framework))
            WaitUntil(Function() OnUI(Function() window.txtFrameworkLocation.Text) = framework)
            Assert.Equal(framework, Android_Ultimate_Toolbox_Pro.My.MySettings.Default.FrameworkLocation)
            Assert.Empty(Directory.GetFileSystemEntries(framework))
        End Using
    End Sub

    ''' <summary>
    ''' With FirstLaunch set, creating the window shows the prompt, and answering No must clear the
    ''' flag. NewToolbox does not reset settings, so the second window sees the cleared flag. Answer
    ''' with no replies fails on any message box, which proves the prompt is not shown again.
    ''' </summary>
    <Fact>
    Public Sub TheFirstStartPromptIsShownOnce()
        Settings().FirstLaunch = True
        Answer(Sub() NewToolbox(), New Reply("It looks like it's your first time using this program", "No"))
        Assert.False(Android_Ultimate_Toolbox_Pro.My.MySettings.Default.FirstLaunch)
        Answer(Sub() NewToolbox())
    End Sub

    <Fact>
    Public Sub ViewHelpOpensTheHelpFileBesideTheProgramInTheHelpViewer()
        Dim folder As String = ApkToolTests.NewFolder()
        Dim viewer As String = Path.Combine(folder, "viewer")
        ' The viewer is a shell script that writes its arguments into the file "opened". It is
        ' made executable and named in MONO_HELP_VIEWER, so the help click runs it instead of a
        ' real viewer.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Path.Combine(folder, "opened") & """" & vbLf)
        Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Dim box As Toolbox = ShowToolbox()
        OnUI(Sub() box.ViewHelpToolStripMenuItem.PerformClick())
        WaitUntil(Function() File.Exists(Path.Combine(folder, "opened")))
        Dim opened As String = File.ReadAllText(Path.Combine(folder, "opened")).Trim()
        ' The opened path must end with the help file's name and point at a file that exists.
        Assert.EndsWith("/Android_Ultimate_Toolbox_Pro_help.chm", opened)
        Assert.True(File.Exists(opened), opened)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductAndExitClosesTheWindow()
        Dim box As Toolbox = ShowToolbox()
        Dim seen As List(Of String) = Answer(Sub() OnUI(Sub() box.AboutToolStripMenuItem.PerformClick()), New Reply("Version 1.0.0.0", "OK"))
        Assert.Contains("Android Ultimate Toolbox Pro", seen(0))
        Assert.Contains("Copyright", seen(0))
        OnUI(Sub() box.ExitToolStripMenuItem.PerformClick())
        Assert.False(OnUI(Function() box.Visible))
    End Sub

End Class
