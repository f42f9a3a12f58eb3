Imports Android_Ultimate_Toolbox_Pro

''' <summary>
''' Root, device identity, MD5 check and clear output, run from their buttons.
''' </summary>
Public Class RootAndIdentityTests

    ''' <summary>
    ''' Runs stat with the %a format, which prints the permission bits in octal, for example "6755"
    ''' for setuid and setgid with rwxr-xr-x. Output is read to the end before WaitForExit.
    ''' </summary>
    Friend Shared Function Mode(ByVal file As String) As String
        Dim stat As Process = Process.Start(New ProcessStartInfo("stat", "-c %a """ & file & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text As String = stat.StandardOutput.ReadToEnd().Trim()
        stat.WaitForExit()
        Return text
    End Function

    ''' <summary>
    ''' Without su the check must say not rooted. After an su file with mode 6755 is put in
    ''' /system/xbin, the same button must say rooted.
    ''' </summary>
    <Fact>
    Public Sub CheckRootTellsARootedPhoneFromAnUnrootedOne()
        Using phone As New TestPhone
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnCheckRoot.PerformClick()), New Reply("Your device is not rooted.", "OK"))
            File.WriteAllText(phone.Host("/system/xbin/su"), "su")
            Process.Start("chmod", "6755 """ & phone.Host("/system/xbin/su") & """").WaitForExit()
            Answer(Sub() OnUI(Sub() box.btnCheckRoot.PerformClick()), New Reply("Your device is rooted.", "OK"))
        End Using
    End Sub

    <Fact>
    Public Sub RootPutsASetuidSuInXbinAndUnrootRemovesIt()
        Using phone As New TestPhone
            Dim box As Toolbox = ShowToolbox()
            Answer(Sub() OnUI(Sub() box.btnRootYourDevice.PerformClick()), New Reply("Device rooted successfully!", "OK"))
            ' Rooting must leave su in /system/xbin with the setuid and setgid bits set, and
            ' unrooting must delete it.
            Assert.Equal("6755", Mode(phone.Host("/system/xbin/su")))
            Answer(Sub() OnUI(Sub() box.btnUnrootYourDevice.PerformClick()), New Reply("Device unrooted successfully!", "OK"))
            Assert.False(File.Exists(phone.Host("/system/xbin/su")))
        End Using
    End Sub

    ''' <summary>
    ''' Each of the three edits rewrites one build.prop key: device name is ro.product.model, build
    ''' number is ro.build.display.id, and Android version is ro.build.version.release. Lines that
    ''' were not edited must remain. The first prompt's text must show the current model.
    ''' </summary>
    <Fact>
    Public Sub EachEditWritesItsPropertyAndKeepsTheOtherLines()
        Using phone As New TestPhone
            ' This key begins with ro.build.version.release, so it survives only if the version
            ' edit matches the whole key rather than a prefix.
            File.AppendAllText(phone.Host("/system/build.prop"), "ro.build.version.release_or_codename=2.3.7" & vbLf)
            Dim box As Toolbox = ShowToolbox()
            Dim seen As List(Of String) = Answer(Sub() OnUI(Sub() box.btnEditDeviceName.PerformClick()),
                                                 New Reply("Enter the new value for the device name", "OK", "My Phone"),
                                                 New Reply("edited successfully", "OK"))
            Assert.Contains("Stand-in Phone", seen(0))
            Answer(Sub() OnUI(Sub() box.btnEditBuildNumber.PerformClick()),
                   New Reply("Enter the new value for the build number", "OK", "CUSTOM.42"),
                   New Reply("edited successfully", "OK"))
            Answer(Sub() OnUI(Sub() box.btnEditAndroidVersion.PerformClick()),
                   New Reply("Enter the new value for the Android version", "OK", "4.0.4"),
                   New Reply("edited successfully", "OK"))
            Dim lines() As String = File.ReadAllLines(phone.Host("/system/build.prop"))
            Assert.Contains("ro.product.model=My Phone", lines)
            Assert.Contains("ro.build.display.id=CUSTOM.42", lines)
            Assert.Contains("ro.build.version.release=4.0.4", lines)
            Assert.Contains("ro.build.version.sdk=10", lines)
            Assert.Contains("ro.product.manufacturer=standin", lines)
            Assert.Contains("ro.build.version.release_or_codename=2.3.7", lines)
        End Using
    End Sub

    <Fact>
    Public Sub CheckMD5ReportsAMatchAndAMismatch()
        Dim file As String = FlashTests.MakeFile("rom.zip", "abc")
        Dim box As Toolbox = ShowToolbox()
        ' The first expected sum is typed in upper case and still matches, so the comparison
        ' ignores case. The second differs only in its last digit and must be reported as a
        ' mismatch.
        Answer(Sub() OnUI(Sub() box.btnCheckMD5.PerformClick()),
               New Reply("Choose file to check", "Open", file),
               New Reply("Enter the MD5 sum to compare with", "OK", "900150983CD24FB0D6963F7D28E17F72"),
               New Reply("The MD5 sums match!", "OK"))
        Answer(Sub() OnUI(Sub() box.btnCheckMD5.PerformClick()),
               New Reply("Choose file to check", "Open", file),
               New Reply("Enter the MD5 sum to compare with", "OK", "900150983cd24fb0d6963f7d28e17f73"),
               New Reply("The MD5 sums don't match!", "OK"))
        ' The computed sum is written to the output box in lower case.
        Assert.Contains("900150983cd24fb0d6963f7d28e17f72", Output(box))
    End Sub

    <Fact>
    Public Sub ClearOutputEmptiesTheOutputBox()
        Dim box As Toolbox = ShowToolbox()
        ' Text is put in first, so that clearing has something to remove.
        OnUI(Sub() box.UpdateTextBox("something"))
        OnUI(Sub() box.btnClearOutput.PerformClick())
        Assert.Equal("", Output(box))
    End Sub

End Class
