Imports Android_Ultimate_Toolbox_Pro

Public Class StartTests

    ''' <summary>
    ''' Checks that the main window is visible with an icon, that the four images and the splash
    ''' background are loaded, and that there are 35 buttons. Only buttons placed directly on the
    ''' form or directly inside a group box are counted.
    ''' </summary>
    <Fact>
    Public Sub MainWindowOpensWithItsControlsAndImages()
        Dim box As Toolbox = ShowToolbox()
        Dim shown = OnUI(Function() New With {
            .Visible = box.Visible,
            .Icon = box.Icon IsNot Nothing,
            .Images = {box.PictureBox1.Image, box.picMenu.Image, box.SettingsToolStripMenuItem.Image, box.AboutToolStripMenuItem.Image}.All(Function(i) i IsNot Nothing),
            .Buttons = box.Controls.OfType(Of Button)().Concat(box.Controls.OfType(Of GroupBox)().SelectMany(Function(g) g.Controls.OfType(Of Button)())).Count(),
            .Splash = New SplashScreen1().BackgroundImage IsNot Nothing})
        Assert.True(shown.Visible)
        Assert.True(shown.Icon)
        Assert.True(shown.Images)
        Assert.True(shown.Splash)
        Assert.Equal(35, shown.Buttons)
    End Sub

    ''' <summary>
    ''' The stand-in setup.exe that the stand-in update site serves, built with the tests.
    ''' </summary>
    Private Shared ReadOnly ServedSetup As String = Path.Combine(RepoRoot, "stubs", "UpdateSite", "setup.exe")

    ''' <summary>
    ''' Serves version.txt and the stand-in setup.exe with Python's http.server on a free port of
    ''' 127.0.0.1, starts the main window with the update check on and UpdateSite pointing there,
    ''' runs the job and stops the server.
    ''' </summary>
    Private Shared Sub WithUpdateSite(ByVal version As String, ByVal job As Action)
        ' The served folder holds version.txt with the given version and a copy of the setup file.
        Dim site As String = ApkToolTests.NewFolder()
        File.WriteAllText(Path.Combine(site, "version.txt"), version)
        File.Copy(ServedSetup, Path.Combine(site, "setup.exe"))
        ' Binding to port 0 lets the system pick a free port. The listener is stopped at once so
        ' the Python server can bind that same port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Using server As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & port & " --directory """ & site & """") With {
                                                    .UseShellExecute = False, .RedirectStandardError = True})
            Try
                ' Connection attempts are repeated until one succeeds, so the server is already
                ' listening when the window's update check starts.
                WaitUntil(Function()
                              Try
                                  Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                                      Return True
                                  End Using
                              Catch ex As Net.Sockets.SocketException
                                  Return False
                              End Try
                          End Function)
                ' Files left in the tools folder by an earlier run are removed, so each job's
                ' existence checks can only see fresh downloads.
                For Each downloaded As String In {"version.txt", "setup.exe"}
                    File.Delete(Path.Combine(ApkToolTests.ToolsFolder, downloaded))
                Next
                Dim s As Android_Ultimate_Toolbox_Pro.My.MySettings = Settings()
                s.AutoUpdateCheck = True
                ' UpdateSite is set through the indexer by name, with a trailing slash so that
                ' file names can follow it.
                s.Item("UpdateSite") = "http://127.0.0.1:" & port & "/"
                NewToolbox()
                job()
            Finally
                ' Killed in Finally, so the server stops even when the job or the wait throws.
                server.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ANewerVersionOnTheUpdateSiteIsOfferedAndItsSetupDownloadedAndStarted()
        ' A higher version is offered and Download is pressed. The wait ends only when setup.exe
        ' exists and the downloader window has closed, and the file must match the served bytes.
        WithUpdateSite("9.9.9.9",
            Sub()
                Dim setup As String = Path.Combine(ApkToolTests.ToolsFolder, "setup.exe")
                Answer(Sub() WaitUntil(Function() File.Exists(setup) AndAlso Not OnUI(Function() OpenForms().OfType(Of UpdaterDownloader)().Any())),
                       New Reply("Version 9.9.9.9 of Android Ultimate Toolbox Pro is available", "Download"))
                Assert.Equal(File.ReadAllBytes(ServedSetup), File.ReadAllBytes(setup))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheRunningVersionOnTheUpdateSiteOpensNoDialog()
        WithUpdateSite("1.0.0.0",
            Sub()
                ' The download makes the file at once and fills it when the answer has come.
                Dim downloaded As New FileInfo(Path.Combine(ApkToolTests.ToolsFolder, "version.txt"))
                ' Answer is given no replies, so any message box that appears during the wait
                ' fails the test.
                Answer(Sub()
                           WaitUntil(Function()
                                         downloaded.Refresh()
                                         Return downloaded.Exists AndAlso downloaded.Length > 0
                                     End Function)
                           ' The extra second gives the check time, after version.txt is filled,
                           ' to open a dialog that Answer would then reject.
                           Threading.Thread.Sleep(1000)
                       End Sub)
                Assert.Empty(OnUI(Function() OpenForms().OfType(Of UpdaterDownloader)().ToList()))
            End Sub)
    End Sub

End Class
