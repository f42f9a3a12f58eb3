Imports System.IO.Compression
Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' Unpack, repack, sign, deodex and zip-align, run from their buttons with the served tools.
''' </summary>
Public Class ApkToolTests

    ''' <summary>
    ''' The toolbox's folder under the user's application data; the tests read apktool.jar from its
    ''' binaries subfolder and the cached framework-res.apk from its Temp subfolder.
    ''' </summary>
    Friend Shared ReadOnly ToolsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Android Ultimate Toolbox Pro")

    ''' <summary>
    ''' Each call gives a new empty folder named by a GUID with no hyphens, so no two tests or runs
    ''' share files.
    ''' </summary>
    Friend Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Only the exit code comes back; the ZipAlign test is the one caller that checks it, and every
    ''' other caller finds out whether the tool worked through its later assertions.
    ''' </summary>
    Private Shared Function Run(ByVal program As String, ByVal arguments As String) As Integer
        Dim p As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return p.ExitCode
    End Function

    ''' <summary>
    ''' A dex assembled by smali from one class, which stands in for an odex.
    ''' </summary>
    Private Shared Function MakeDex(ByVal file As String, ByVal className As String) As String
        Dim source As String = NewFolder()
        ' className uses slashes as a type descriptor does, so "com/example/One" becomes
        ' Lcom/example/One;, the text that the deodex assertions later look for.
        IO.File.WriteAllText(Path.Combine(source, "A.smali"), ".class public L" & className & ";" & vbLf & ".super Ljava/lang/Object;" & vbLf)
        ' smali's a command assembles every .smali file in the source folder into the single dex
        ' named by -o.
        Run("java", "-jar /usr/share/java/smali.jar a -o """ & file & """ """ & source & """")
        Return file
    End Function

    ''' <summary>
    ''' A framework folder for baksmali: the boot class path jars of API 10 and of its default
    ''' level, each holding a dex that defines java.lang.Object.
    ''' </summary>
    Private Shared Function MakeFramework() As String
        Dim folder As String = NewFolder()
        Dim dex As String = MakeDex(Path.Combine(folder, "classes.dex"), "java/lang/Object")
        For Each jar As String In {"core", "bouncycastle", "ext", "framework", "android.policy", "services", "core-junit", "core-libart", "conscrypt",
                                   "okhttp", "telephony-common", "voip-common", "ims-common", "apache-xml", "org.apache.http.legacy.boot"}
            ' -j stores the dex without its folder path, so each of the fifteen jars holds the
            ' same classes.dex at its root.
            Run("zip", "-q -j """ & Path.Combine(folder, jar & ".jar") & """ """ & dex & """")
        Next
        ' The loose dex is removed so that the framework folder holds only the jars.
        File.Delete(dex)
        Return folder
    End Function

    ''' <summary>
    ''' An odexed APK and jar: each beside its .odex, with no classes.dex of its own.
    ''' </summary>
    Private Shared Sub MakeOdexed(ByVal apkFolder As String, ByVal jarFolder As String)
        File.Copy(AppTests.MakeApk("com.example.one", "One.apk"), Path.Combine(apkFolder, "One.apk"))
        MakeDex(Path.Combine(apkFolder, "One.odex"), "com/example/One")
        MakeJar(Path.Combine(jarFolder, "Lib.jar"))
        MakeDex(Path.Combine(jarFolder, "Lib.odex"), "com/example/Lib")
    End Sub

    ''' <summary>
    ''' A jar that holds only its manifest.
    ''' </summary>
    Private Shared Sub MakeJar(ByVal file As String)
        Using jar As ZipArchive = ZipFile.Open(file, ZipArchiveMode.Create)
            jar.CreateEntry("META-INF/MANIFEST.MF")
        End Using
    End Sub

    ''' <summary>
    ''' The text of the classes.dex in a zip, or Nothing when it has none.
    ''' </summary>
    Private Shared Function DexIn(ByVal zip As String) As String
        Using archive As ZipArchive = ZipFile.OpenRead(zip)
            ' A leading slash or backslash is trimmed so that an entry written as /classes.dex or
            ' \classes.dex still counts.
            Dim entry As ZipArchiveEntry = archive.Entries.FirstOrDefault(Function(e) e.FullName.TrimStart("/"c, "\"c) = "classes.dex")
            If entry Is Nothing Then Return Nothing
            ' A dex keeps its type descriptors as plain characters in its string data, so reading
            ' it as text is enough for Assert.Contains to find a class name.
            Using reader As New StreamReader(entry.Open())
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub UnpackFromTheComputer()
        Dim apk As String = AppTests.MakeApk("com.example.one")
        Dim unpacked As String = NewFolder()
        Dim box As Toolbox = ShowToolbox()
        Answer(Sub() OnUI(Sub() box.btnUnpackAPK.PerformClick()),
               New Reply("APK queue", "Add to queue"),
               New Reply("Add APKs from:", "Computer"),
               New Reply("Select APKs to add to queue", "Open", apk),
               New Reply("should be unpacked", "OK", unpacked),
               New Reply("APK queue", "Start"))
        Assert.Contains("package=""com.example.one""", File.ReadAllText(Path.Combine(unpacked, "AndroidManifest.xml")))
        ' apktool writes apktool.yml beside the decoded manifest, so its presence shows that the
        ' folder came from a full apktool decode.
        Assert.True(File.Exists(Path.Combine(unpacked, "apktool.yml")))
        Assert.Contains("Finished unpacking APKs.", Output(box))
    End Sub

    <Fact>
    Public Sub UnpackFromThePhoneGetsTheFrameworkThenRemovesThePulledCopy()
        Using phone As New TestPhone
            File.Copy(AppTests.MakeApk("com.example.one"), phone.Host("/system/app/One.apk"))
            ' The cached framework is removed first, so the assertion at 690 shows that this run
            ' fetched it again.
            File.Delete(Path.Combine(ToolsFolder, "Temp", "framework-res.apk"))
            Dim unpacked As String = NewFolder()
            Dim box As Toolbox = ShowToolbox()
            ' The question about framework dependencies is only expected while this setting is on;
            ' ticking "Do not ask again" in the last reply must turn it off, as 691 checks.
            Settings().AskForFrameworkDependencies = True
            Answer(Sub() OnUI(Sub() box.btnUnpackAPK.PerformClick()),
                   New Reply("APK queue", "Add to queue"),
                   New Reply("Add APKs from:", "Android device"),
                   New Reply("Choose APK you want to unpack", "OK", pick:={"One.apk"}),
                   New Reply("should be unpacked", "OK", unpacked),
                   New Reply("APK queue", "Start"),
                   New Reply("Do you want to get the needed framework dependencies?", "Yes", check:={"Do not ask again"}))
            Assert.Contains("package=""com.example.one""", File.ReadAllText(Path.Combine(unpacked, "AndroidManifest.xml")))
            Assert.True(File.Exists(Path.Combine(ToolsFolder, "Temp", "framework-res.apk")))
            Assert.False(Android_Ultimate_Toolbox_Pro.My.MySettings.Default.AskForFrameworkDependencies)
            ' The APK pulled from the phone into the tools folder must be gone once unpacking
            ' ends.
            Assert.False(File.Exists(Path.Combine(ToolsFolder, "One.apk")))
        End Using
    End Sub

    <Fact>
    Public Sub UnpackFromThePhoneWithoutOneAsksToConnectIt()
        Dim box As Toolbox = ShowToolbox()
        ' With no TestPhone open, choosing the device leads to the connect prompt and then back to
        ' the queue dialog, which is answered with Nothing.
        Answer(Sub() OnUI(Sub() box.btnUnpackAPK.PerformClick()),
               New Reply("APK queue", "Add to queue"),
               New Reply("Add APKs from:", "Android device"),
               New Reply("Please connect a device first.", "OK"),
               New Reply("APK queue", Nothing))
    End Sub

    <Fact>
    Public Sub RepackSignsAndInstallsTheSignedAppAsAUserApp()
        Using phone As New TestPhone
            Dim unpacked As String = NewFolder()
            ' apktool decodes the test APK directly (-f overwrites the target), so the repack
            ' starts from a real decoded folder without going through the unpack button.
            Run("java", "-jar """ & Path.Combine(ToolsFolder, "binaries", "apktool.jar") & """ d -f """ & AppTests.MakeApk("com.example.one") & """ -o """ & unpacked & """")
            Dim repacked As String = Path.Combine(NewFolder(), "One.apk")
            Dim box As Toolbox = ShowToolbox()
            ' With SignAfterRepack on, the repacked APK is signed into One_signed.apk beside the
            ' chosen path and the unsigned file is removed, as 722 and 723 check.
            Settings().SignAfterRepack = True
            Answer(Sub() OnUI(Sub() box.btnRepackAPK.PerformClick()),
                   New Reply("APK queue", "Add to queue"),
                   New Reply("Choose the folder where the unpacked APK", "OK", unpacked),
                   New Reply("Choose where the APK should be saved", "Save", repacked),
                   New Reply("Do you want to install the application", "Yes"),
                   New Reply("Install the application as:", "User app"),
                   New Reply("APK queue", "Start"))
            ' The files are checked only after the finish line appears in the output.
            WaitUntil(Function() Output(box).Contains("Finished repacking APKs."))
            Dim signed As String = Path.Combine(Path.GetDirectoryName(repacked), "One_signed.apk")
            Assert.False(File.Exists(repacked))
            Assert.True(ZipFile.OpenRead(signed).Entries.Any(Function(e) e.FullName = "META-INF/CERT.RSA"))
            ' A user app lands under /data/app as PACKAGE-1.apk, and its bytes must equal the
            ' signed copy, so the signed file is the one that was installed.
            Assert.Equal(File.ReadAllBytes(signed), File.ReadAllBytes(phone.Host("/data/app/com.example.one-1.apk")))
        End Using
    End Sub

    <Fact>
    Public Sub SignWritesASignedCopyAndRemovesTheUnsignedApk()
        Dim apk As String = AppTests.MakeApk("com.example.one")
        Dim box As Toolbox = ShowToolbox()
        Answer(Sub() OnUI(Sub() box.btnSignAPK.PerformClick()),
               New Reply("Choose APKs to sign", "Open", apk))
        WaitUntil(Function() Output(box).Contains("Finished signing APKs."))
        ' For example, a path ending in One.apk gives One_signed.apk in the same folder.
        Dim signed As String = apk.Replace(".apk", "_signed.apk")
        Assert.True(ZipFile.OpenRead(signed).Entries.Any(Function(e) e.FullName = "META-INF/CERT.RSA"))
        Assert.False(File.Exists(apk))

        ' A file that is no APK gets no signed copy, so it stays.
        Dim broken As String = FlashTests.MakeFile("broken.apk", "no apk")
        Answer(Sub() OnUI(Sub() box.btnSignAPK.PerformClick()),
               New Reply("Choose APKs to sign", "Open", broken))
        ' Splitting on the finish line gives three parts once it has appeared twice, which shows
        ' that the second signing run has ended.
        WaitUntil(Function() Output(box).Split({"Finished signing APKs."}, StringSplitOptions.None).Length = 3)
        Assert.True(File.Exists(broken))
    End Sub

    <Fact>
    Public Sub ZipAlignAlignsTheApkInPlace()
        Dim apk As String = AppTests.MakeApk("com.example.one")
        Dim stored As String = Path.Combine(NewFolder(), "x")
        File.WriteAllText(stored, "unaligned")
        ' -0 stores the added file uncompressed at an offset that zipalign -c 4 rejects, so the
        ' check before the button is non-zero and the one after it shows the change.
        Run("zip", "-q -0 -j """ & apk & """ """ & stored & """")
        Assert.NotEqual(0, Run("zipalign", "-c 4 """ & apk & """"))
        Dim box As Toolbox = ShowToolbox()
        Answer(Sub() OnUI(Sub() box.btnZipAlignAPK.PerformClick()),
               New Reply("Choose APKs to zip-align", "Open", apk))
        Assert.Equal(0, Run("zipalign", "-c 4 """ & apk & """"))
        Assert.Contains("Finished zip-aligning APKs.", Output(box))

        ' A file that zipalign refuses is left as it was, and the output says so.
        Dim broken As String = FlashTests.MakeFile("broken.apk", "no apk")
        Answer(Sub() OnUI(Sub() box.btnZipAlignAPK.PerformClick()),
               New Reply("Choose APKs to zip-align", "Open", broken))
        Assert.Contains("Error: 'broken.apk' could not be zip-aligned.", Output(box))
        ' The refused file keeps its text, so a failed zip-align leaves the input untouched.
        Assert.Equal("no apk", File.ReadAllText(broken))
    End Sub

    <Fact>
    Public Sub DeodexFromTheComputerPutsTheOdexCodeIntoTheApkAndJar()
        Dim odexed As String = NewFolder()
        Dim deodexed As String = NewFolder()
        ' The APK and the jar share one folder here, so a single source folder serves both kinds
        ' of file.
        MakeOdexed(odexed, odexed)
        Dim box As Toolbox = ShowToolbox()
        ' baksmali needs java.lang.Object from the boot class path, and MakeFramework's jars
        ' supply it.
        Settings().FrameworkLocation = MakeFramework()
        Answer(Sub() OnUI(Sub() box.btnDeodexAPK.PerformClick()),
               New Reply("Deodex APKs from:", "Computer"),
               New Reply("Select where the odexed APKs or Jars are located", "OK", odexed),
               New Reply("Select where the deodexed APKs or Jars should be saved", "OK", deodexed))
        Assert.Contains("Lcom/example/One;", DexIn(Path.Combine(deodexed, "One.apk")))
        Assert.Contains("Lcom/example/Lib;", DexIn(Path.Combine(deodexed, "Lib.jar")))
        Assert.Contains("Finished deodexing APKs.", Output(box))
    End Sub

    <Fact>
    Public Sub DeodexAnApkOfManyPermissionsWithoutAMinimumSdkAndAPlainJarTwiceIntoOneFolder()
        Dim odexed As String = NewFolder()
        Dim deodexed As String = NewFolder()
        ' 1500 uses-permission elements of about 80 characters each come to roughly 120,000
        ' characters for MakeApk.
        Dim permissions As String = String.Concat(Enumerable.Range(0, 1500).Select(Function(i) "<uses-permission android:name=""com.example.permission.LONG_PERMISSION_NAME_" & i & """ />"))
        File.Copy(AppTests.MakeApk("com.example.many", "Many.apk", permissions), Path.Combine(odexed, "Many.apk"))
        MakeDex(Path.Combine(odexed, "Many.odex"), "com/example/Many")
        MakeJar(Path.Combine(odexed, "Plain.jar"))
        Dim box As Toolbox = ShowToolbox()
        Settings().FrameworkLocation = MakeFramework()
        ' Both runs write into the same deodexed folder, so the second one meets the outputs of
        ' the first.
        For Each run As Integer In {1, 2}
            Answer(Sub() OnUI(Sub() box.btnDeodexAPK.PerformClick()),
                   New Reply("Deodex APKs from:", "Computer"),
                   New Reply("Select where the odexed APKs or Jars are located", "OK", odexed),
                   New Reply("Select where the deodexed APKs or Jars should be saved", "OK", deodexed))
        Next
        Assert.Contains("Lcom/example/Many;", DexIn(Path.Combine(deodexed, "Many.apk")))
        ' Plain.jar has no odex beside it, yet it still appears in the output folder.
        Assert.True(File.Exists(Path.Combine(deodexed, "Plain.jar")))
    End Sub

    <Fact>
    Public Sub DeodexFromThePhoneThenInstallTheDeodexedFiles()
        Dim deodexed As String = NewFolder()
        Dim box As Toolbox = ShowToolbox()
        Settings().FrameworkLocation = MakeFramework()
        ' With no phone and no waiting, the job ends and closes its status window.
        Answer(Sub() OnUI(Sub() box.btnDeodexAPK.PerformClick()),
               New Reply("Deodex APKs from:", "Device"),
               New Reply("Select folders to deodex", "OK", check:={"/system/app"}),
               New Reply("Select where the deodexed APKs or Jars should be saved", "OK", deodexed))
        Assert.Contains("No devices connected.", Output(box))
        Using phone As New TestPhone
            ' The odexed APK and jar are placed straight into the phone's /system/app and
            ' /system/framework.
            MakeOdexed(phone.Host("/system/app"), phone.Host("/system/framework"))
            Answer(Sub() OnUI(Sub() box.btnDeodexAPK.PerformClick()),
                   New Reply("Deodex APKs from:", "Device"),
                   New Reply("Select folders to deodex", "OK", check:={"/system/app", "/system/framework"}),
                   New Reply("Select where the deodexed APKs or Jars should be saved", "OK", deodexed),
                   New Reply("Do you want to install the deodexed system files to your device?", "Yes"))
            WaitUntil(Function() Output(box).Contains("Finished installing deodexed files."))
            Assert.Contains("Lcom/example/One;", DexIn(phone.Host("/system/app/One.apk")))
            Assert.Contains("Lcom/example/Lib;", DexIn(phone.Host("/system/framework/Lib.jar")))
            ' After the install, the deodexed APK holds the code, and its .odex must be gone from
            ' the phone.
            Assert.False(File.Exists(phone.Host("/system/app/One.odex")))
            Assert.True(File.Exists(phone.Host("/system/framework/framework-res.apk")))
            ' The phone is expected to end in recovery state once the install has finished.
            Assert.Equal("recovery", phone.State)
        End Using
    End Sub

End Class
