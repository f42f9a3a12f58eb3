' Signs APKs with the bundled test key, and deodexes APKs and Jars either from a folder on the
' computer or from the /system folders of a connected device, by running java tools, aapt and adb
' as child processes. Button handlers on the UI thread store folders and options in shared fields
' (odexedFilesLocation, deodexedFilesLocation, deodexSystemApp, deodexSystemFramework), then start
' Deodex on a worker thread and show StatusForm modally while it runs. Deodex picks the source,
' can fetch framework dependencies through AskForDependencies, and calls DeodexAPKs and
' DeodexJars. Both of those read their source folder from odexedFilesLocation, so that field must
' be set before each call. Workers report through UpdateStatus and UpdateTextBox, end by raising
' APKSigned or DeodexFinished, and marshal their prompts to the UI thread with Invoke.
Imports System.Threading
Imports RegawMOD.Android
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Toolbox
    Inherits System.Windows.Forms.Form

#Region "Signing APKs"
    ''' <summary>
    ''' The worker that btnSignAPK_Click starts: it hands the chosen files to SignAPK.
    ''' </summary>
    Public Sub SignAPKButton(ByVal apks() As String)
        ' Passes the array straight through; all the work and the final APKSigned event happen in
        ' SignAPK.
        SignAPK(apks)
    End Sub

    ''' <summary>
    ''' Signs each path in turn with signapk.jar and the bundled certificate and private key, and
    ''' blocks until each java process exits. It raises APKSigned once after the whole array, so an
    ''' empty array raises it straight away.
    ''' </summary>
    Public Sub SignAPK(ByVal apks() As String)
        For Each apk As String In apks
            UpdateStatus("Signing '" & New System.IO.FileInfo(apk).Name & "'...")
            Dim signapk As New Process
            ' Drops the last four characters, assumed to be the .apk extension, and appends
            ' _signed.apk, so C:\mods\Launcher.apk is written to C:\mods\Launcher_signed.apk
            ' beside its input.
            Dim outfile As String = apk.Remove(apk.Length - 4, 4) & "_signed.apk"
            With signapk.StartInfo
                .FileName = "java"
                ' The arguments follow signapk's order (certificate, key, input, output), and
                ' every path is quoted so folders with spaces stay one argument.
                .Arguments = "-jar """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\signapk.jar"" """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\testkey.x509.pem"" """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\testkey.pk8"" """ & apk & """ """ & outfile & """"
                .RedirectStandardOutput = True
                .UseShellExecute = False
                .CreateNoWindow = True
            End With
            signapk.Start()
            ' Waiting keeps signing strictly sequential and makes ExitCode readable for the delete
            ' check below.
            signapk.WaitForExit()
            ' Only a signed copy lets the unsigned input go.
            If My.Settings.DeleteUnsignedAPK = True AndAlso signapk.ExitCode = 0 Then FileSystem.DeleteFile(apk)
        Next
        ' This is raised on the signing thread; the handler below moves itself onto the UI thread.
        RaiseEvent APKSigned()
    End Sub

    ''' <summary>
    ''' Handles APKSigned. When it is raised from a worker, it re-enters through Invoke so the text
    ''' box and StatusForm are touched only on the UI thread.
    ''' </summary>
    Public Sub SignAPK_APKSigned() Handles Me.APKSigned
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf SignAPK_APKSigned))
            ' Without this exit, the body would run a second time on the worker thread after the
            ' marshalled call returns.
            Exit Sub
        End If
        UpdateTextBox("Finished signing APKs.")
        StatusForm.Close()
    End Sub

#End Region

#Region "Framework Dependencies"
    ''' <summary>
    ''' Pulls framework-res.apk from the first connected device into tempDir and installs it with
    ''' apktool; on a device whose manufacturer is htc and whose user confirms a Sense ROM, it does
    ''' the same for com.htc.resources.apk. tempDir is joined directly to file names, so it must end
    ''' with a path separator, as the one from Deodex does. The do-not-ask choice is saved whether
    ''' the answer is Yes or No, but the early returns for a missing or unbooted device happen
    ''' before that save.
    ''' </summary>
    Public Sub AskForDependencies(ByVal tempDir As String)

        Dim askDialog As New DoNotAskDialog
        With askDialog
            .DialogType = DoNotAskDialog.DialogMode.YesNo
            .Text = "Android Ultimate Toolbox Pro"
            .Message = "Do you want to get the needed framework dependencies?"
            .DialogIcon = System.Drawing.SystemIcons.Question.ToBitmap
        End With
        ' Asked on the UI thread, as SetupFramework asks, since under Mono the status window that
        ' the caller shows meanwhile disables a dialog of another thread.
        If Invoke(New Func(Of DialogResult)(AddressOf askDialog.ShowDialog)) = Windows.Forms.DialogResult.Yes Then
            If My.Settings.WaitForDevice = True Then ' User wants to wait a device
                UpdateStatus("Waiting for device... (pres 'Esc' to quit)")
                ' Polls the device list without pausing; apart from a device appearing, the only
                ' way out is quitWait, which this code reads but never sets.
                Do Until android.ConnectedDevices.Count > 0
                    If quitWait = True Then ' Eeek! The user wants to quit
                        UpdateStatus("Operation aborted by user.")
                        Exit Sub
                    End If
                Loop
            Else ' the user selected No and there'se no devices connected
                If android.ConnectedDevices.Count = 0 Then
                    UpdateTextBox("Error: no device connected.")
                    Exit Sub
                End If
            End If
            ' With several devices attached, the first serial in the list is the one used.
            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)

            ' We have a device, but is it booted into Android or in Recovery mode?
            If device.State <> DeviceState.ONLINE And device.State <> DeviceState.RECOVERY Then
                MessageBox.Show("Your device must be booted into Android OS or in recovery mode before getting framework dependencies.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                UpdateTextBox("Error: device not booted into Android OS or recovery mode.")
                Exit Sub
            End If

            ' We got a device, now let us extract the framework-res.apk and the com.htc.resources.apk

            Dim pullFrameworkRes As AdbCommand = Adb.FormAdbCommand("pull /system/framework/framework-res.apk """ & tempDir & "framework-res.apk""")
            UpdateStatus("Copying 'framework-res.apk' to computer...")
            Adb.ExecuteAdbCommandNoReturn(pullFrameworkRes)

            ' Now let's try to install the frameworks with apktool
            UpdateStatus("Installing dependency...")
            Dim installFrameworkRes As New Process
            With installFrameworkRes.StartInfo
                .FileName = "java"
                ' apktool's if command installs the pulled APK as a framework, so later decoding
                ' can resolve resources against it.
                .Arguments = "-jar """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\apktool.jar"" if """ & tempDir & "framework-res.apk"""
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .UseShellExecute = False
            End With
            installFrameworkRes.Start()
            ' Waiting here makes the HTC step start only after this install has finished.
            installFrameworkRes.WaitForExit()

            ' We're done with the framework-res.apk, let us do the same with the com.htc.resources.apk if the user wants to...

            strAndroidSerial = android.ConnectedDevices(0)
            device = android.GetConnectedDevice(strAndroidSerial)

            ' The match is exact and case-sensitive, so only a manufacturer value of exactly htc
            ' leads to the Sense question; every other value falls into the empty Case Else.
            Select Case device.BuildProp.GetProp("ro.product.manufacturer")
                Case "htc"
                    If MessageBox.Show("Does your HTC device run on a Sense-based ROM?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        Dim pullHtcResources As AdbCommand = Adb.FormAdbCommand("pull /system/framework/com.htc.resources.apk """ & tempDir & "com.htc.resources.apk""")
                        UpdateStatus("Copying 'com.htc.resources.apk' to computer...")
                        Adb.ExecuteAdbCommandNoReturn(pullHtcResources)

                        ' Now let's try to install the frameworks with apktool
                        UpdateStatus("Installing dependency...")
                        Dim installHtcResources As New Process
                        With installHtcResources.StartInfo
                            .FileName = "java"
                            .Arguments = "-jar """ & AppDataPath & "\Android Ultimate Toolbox Pro\binaries\apktool.jar"" if """ & tempDir & "com.htc.resources.apk"""
                            .CreateNoWindow = True
                            .RedirectStandardOutput = True
                            .UseShellExecute = False
                        End With
                        installHtcResources.Start()
                        installHtcResources.WaitForExit()
                    End If
                Case Else

            End Select

        End If

        ' A ticked DoNotAsk stores False, so Deodex stops calling this method on later runs.
        My.Settings.AskForFrameworkDependencies = Not askDialog.DoNotAsk
        My.Settings.Save()

    End Sub
#End Region

#Region "Deodexing"
    ''' <summary>
    ''' Collects the source and destination folders on the UI thread, stores them in the shared
    ''' fields that Deodex and its helpers read, then starts Deodex on a new thread. TwoOptionDialog
    ''' answers Yes for Option1 (Computer) and No for Option2 (Device). Any other result, such as
    ''' closing the dialog, does nothing.
    ''' </summary>
    Private Sub btnDeodexAPK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeodexAPK.Click
        Dim sourceDialog As New TwoOptionDialog
        With sourceDialog
            .Description = "Deodex APKs from:"
            .Option1 = "Computer"
            .Option2 = "Device"
        End With
        Select Case sourceDialog.ShowDialog(Me)
            Case Windows.Forms.DialogResult.Yes ' Deodex from Computer - can be APKs or Jars
                Dim select_odexedFilesLocation As New FolderBrowserDialog
                With select_odexedFilesLocation
                    .Description = "Select where the odexed APKs or Jars are located"
                End With

                If select_odexedFilesLocation.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    odexedFilesLocation = select_odexedFilesLocation.SelectedPath
                    Dim select_deodexedFilesLocation As New FolderBrowserDialog
                    With select_deodexedFilesLocation
                        .Description = "Select where the deodexed APKs or Jars should be saved"
                        .ShowNewFolderButton = True
                    End With

                    If select_deodexedFilesLocation.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        deodexedFilesLocation = select_deodexedFilesLocation.SelectedPath

                        ' Deodex takes a DeodexMode, which arrives boxed through Thread.Start. The
                        ' fields above are set first because the worker reads them as soon as it
                        ' starts.
                        Dim deodexThread As New Thread(AddressOf Deodex)
                        deodexThread.Start(DeodexMode.Computer)

                        StatusForm.Text = "Deodexing APKs..."
                        ' The thread is started before this modal call, whose message loop then
                        ' serves the worker's Invoke calls while it runs.
                        StatusForm.ShowDialog(Me)
                    End If
                End If

            Case Windows.Forms.DialogResult.No ' Deodex from Device - can be APKs or Jars
                Dim dexConfig As New DexConfigurator
                With dexConfig
                    .ConfiguratorMode = DexConfigurator.Mode.Deodex
                End With
                If dexConfig.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Device mode has no source folder yet. These flags tell Deodex which /system
                    ' folders to pull, and Deodex sets odexedFilesLocation itself.
                    deodexSystemApp = dexConfig.chbSystemApp.Checked
                    deodexSystemFramework = dexConfig.chbSystemFramework.Checked
                    Dim select_deodexedFilesLocation As New FolderBrowserDialog
                    With select_deodexedFilesLocation
                        .Description = "Select where the deodexed APKs or Jars should be saved"
                        .ShowNewFolderButton = True
                    End With

                    If select_deodexedFilesLocation.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        deodexedFilesLocation = select_deodexedFilesLocation.SelectedPath
                        Dim deodexThread As New Thread(AddressOf Deodex)
                        deodexThread.Start(DeodexMode.Device)

                        StatusForm.Text = "Deodexing APKs..."
                        StatusForm.ShowDialog(Me)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds each top-level APK of odexedFilesLocation (the field) into deodexedFilesLocation
    ''' (this parameter, which shadows the field). An APK with a matching .odex is disassembled with
    ''' baksmali and reassembled with smali into classes.dex, then saved as a copy of the APK with
    ''' that dex added. An APK without an odex is copied unchanged, and the source APKs are only
    ''' read.
    ''' </summary>
    Public Sub DeodexAPKs(ByVal deodexedFilesLocation As String)
        Dim binPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\binaries\"
        Dim tempPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\Temp\deodex\"
        Try
            ' A failed delete, for example of a briefly locked file, is retried once; a second
            ' failure propagates out of the method.
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        Catch
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        End Try
        FileSystem.CreateDirectory(tempPath)

        ' Zero means the level is not known yet. It is read from the first APK that has an odex
        ' and reused for every later APK in this call.
        Dim APILevel As Integer = 0

        For Each apk As String In FileSystem.GetFiles(odexedFilesLocation, FileIO.SearchOption.SearchTopLevelOnly, "*.apk")
            ' Swaps the last three characters for odex, so Settings.apk pairs with Settings.odex
            ' in the same folder.
            Dim odex As String = apk.Remove(apk.Length - 3, 3) & "odex"
            Dim apkInfo As New FileInfo(apk)

            If FileSystem.FileExists(odex) = False Then
                ' An APK with no odex is copied as is, replacing any file of that name already in
                ' the output folder.
                If FileSystem.FileExists(deodexedFilesLocation & "\" & apkInfo.Name) Then FileSystem.DeleteFile(deodexedFilesLocation & "\" & apkInfo.Name)
                FileSystem.CopyFile(apk, deodexedFilesLocation & "\" & apkInfo.Name, True)
                Continue For
            End If

            ' A per-APK smali folder named after the APK without .apk, for example
            ' Temp\deodex\Settings for Settings.apk.
            Dim tempLocation As String = tempPath & apkInfo.Name.Remove(apkInfo.Name.Length - 4, 4)

            ' A framework folder that no longer exists is cleared from the settings, so baksmali
            ' then runs without -d.
            If Not FileSystem.DirectoryExists(My.Settings.FrameworkLocation) Then My.Settings.FrameworkLocation = ""
            Dim frameworkArgument As String
            If My.Settings.FrameworkLocation = "" Then
                frameworkArgument = ""
            Else
                frameworkArgument = " -d """ & My.Settings.FrameworkLocation & """"
            End If

            If APILevel = 0 Then
                ' aapt dump badging prints a summary of the manifest, including the sdkVersion
                ' line used for baksmali's -a option.
                Dim aapt As New Process
                With aapt.StartInfo
                    .FileName = binPath & "aapt.exe"
                    .Arguments = "dump badging """ & apk & """"
                    .UseShellExecute = False
                    .RedirectStandardOutput = True
                    .CreateNoWindow = False
                End With
                UpdateStatus("Getting API level...")
                aapt.Start()
                ' The TextBox only serves to split aapt's output into lines. The output is read
                ' before the wait, as aapt stalls once the pipe is full.
                Dim badging As New TextBox
                badging.Multiline = True
                badging.Text = aapt.StandardOutput.ReadToEnd
                aapt.WaitForExit()
                ' An APK that declares no minimum SDK has API level 1, as Android takes it.
                Dim sdkLine As String = "sdkVersion:'1'"
                For Each line As String In badging.Lines
                    ' If several lines start with sdkVersion, the last one wins.
                    If line.StartsWith("sdkVersion") Then sdkLine = line
                Next

                ' The badging line looks like sdkVersion:'10'; splitting on the colon and trimming
                ' the quotes gives 10.
                Dim sdkParts() As String = sdkLine.Split(":")
                ' CInt throws if the quoted value is not a number, which ends the whole worker.
                APILevel = CInt(sdkParts(1).Trim("'"))
            End If

            Dim baksmali As New Process
            With baksmali.StartInfo
                .FileName = "java"
                ' x disassembles the odex into smali source under tempLocation; -a passes the API
                ' level, and -d points at the framework folder used to resolve referenced classes.
                .Arguments = "-jar """ & binPath & "baksmali.jar"" x -a " & APILevel & frameworkArgument & " -o """ & tempLocation & """ """ & odex & """"
                .UseShellExecute = False
                .CreateNoWindow = True
            End With
            UpdateStatus("Deodexing '" & apkInfo.Name & "'...")
            baksmali.Start()
            baksmali.WaitForExit()

            Dim smali As New Process

            With smali.StartInfo
                .FileName = "java"
                ' a assembles that smali folder back into a single classes.dex, at a fixed path
                ' shared by all iterations.
                .Arguments = "-jar """ & binPath & "smali.jar"" a -o """ & tempPath & "classes.dex"" """ & tempLocation & """"
                .UseShellExecute = False
                .CreateNoWindow = True
            End With

            smali.Start()
            smali.WaitForExit()

            UpdateStatus("Saving deodexed '" & apkInfo.Name & "'...")
            ' Opens the original APK as a zip, adds classes.dex at the archive root and saves the
            ' result under the APK's name in the output folder; the file opened here is left as it
            ' was.
            Using zipper As New Ionic.Zip.ZipFile(apk)
                ' If smali produced no dex, the APK is saved without one, which amounts to a plain
                ' copy.
                If FileSystem.FileExists(tempPath & "classes.dex") Then zipper.AddFile(tempPath & "classes.dex", "\")
                zipper.Save(deodexedFilesLocation & "\" & apkInfo.Name)
            End Using
            ' Deleting the shared classes.dex stops one APK's dex from being added to the next APK
            ' if that APK's smali step fails.
            If FileSystem.FileExists(tempPath & "classes.dex") Then FileSystem.DeleteFile(tempPath & "classes.dex")

        Next

        UpdateStatus("Removing temporary files...")
        Try
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        Catch
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        End Try

        ' Aligns every top-level file of the output folder, not only the APKs written in this
        ' call; AlignAgent is reset to 0 first.
        If My.Settings.ZipalignAfterDeodex Then
            AlignAgent = 0
            ZipAlignAPKs(FileSystem.GetFiles(deodexedFilesLocation).ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Runs the same baksmali, smali and zip rebuild as DeodexAPKs, but on the top-level Jars of
    ''' odexedFilesLocation and without an API level argument. It then copies each top-level APK of
    ''' the source that the output folder does not have yet.
    ''' </summary>
    Public Sub DeodexJars(ByVal deodexedFilesLocation As String)
        Dim binPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\binaries\"
        Dim tempPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\Temp\deodex\"
        Try
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        Catch
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        End Try
        FileSystem.CreateDirectory(tempPath)

        For Each jar As String In FileSystem.GetFiles(odexedFilesLocation, FileIO.SearchOption.SearchTopLevelOnly, "*.jar")
            Dim odex As String = jar.Remove(jar.Length - 3, 3) & "odex"
            Dim jarInfo As New FileInfo(jar)
            If FileSystem.FileExists(odex) = False Then
                ' A file of the same name already in the output folder is overwritten, as in
                ' DeodexAPKs.
                FileSystem.CopyFile(jar, deodexedFilesLocation & "\" & jarInfo.Name, True)
                Continue For
            End If

            Dim tempLocation As String = tempPath & jarInfo.Name.Remove(jarInfo.Name.Length - 4, 4)

            If Not FileSystem.DirectoryExists(My.Settings.FrameworkLocation) Then My.Settings.FrameworkLocation = ""
            Dim frameworkArgument As String
            If My.Settings.FrameworkLocation = "" Then
                frameworkArgument = ""
            Else
                frameworkArgument = " -d """ & My.Settings.FrameworkLocation & """"
            End If

            Dim baksmali As New Process
            With baksmali.StartInfo
                .FileName = "java"
                .Arguments = "-jar """ & binPath & "baksmali.jar"" x" & frameworkArgument & " -o """ & tempLocation & """ """ & odex & """"
                .UseShellExecute = False
                .CreateNoWindow = True
            End With
            UpdateStatus("Deodexing '" & jarInfo.Name & "'...")
            baksmali.Start()
            baksmali.WaitForExit()

            Dim smali As New Process

            With smali.StartInfo
                .FileName = "java"
                .Arguments = "-jar """ & binPath & "smali.jar"" a -o """ & tempPath & "classes.dex"" """ & tempLocation & """"
                .UseShellExecute = False
                .CreateNoWindow = True
            End With

            smali.Start()
            smali.WaitForExit()

            UpdateStatus("Saving deodexed '" & jarInfo.Name & "'...")
            Using zipper As New Ionic.Zip.ZipFile(jar)
                ' No existence check is made here, so classes.dex must exist: both AddFile and the
                ' delete below expect it.
                zipper.AddFile(tempPath & "classes.dex", "\")
                zipper.Save(deodexedFilesLocation & "\" & jarInfo.Name)
            End Using
            FileSystem.DeleteFile(tempPath & "classes.dex")
        Next

        ' In Computer mode, DeodexAPKs has already filled the folder, so those APKs are skipped.
        ' In Device mode, this copies the APKs pulled from /system/framework unchanged. CopyFile
        ' without overwrite would throw on an existing name, hence the check.
        For Each apk As String In FileSystem.GetFiles(odexedFilesLocation, FileIO.SearchOption.SearchTopLevelOnly, "*.apk")
            If FileSystem.FileExists(deodexedFilesLocation & "\" & New System.IO.FileInfo(apk).Name) = False Then
                FileSystem.CopyFile(apk, deodexedFilesLocation & "\" & New System.IO.FileInfo(apk).Name)
            End If
        Next

        UpdateStatus("Removing temporary files...")
        Try
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        Catch
            If FileSystem.DirectoryExists(tempPath) Then Directory.Delete(tempPath, True)
        End Try
    End Sub

    ''' <summary>
    ''' Deodexes APKs and Jars from the computer or from the system folders of a connected device
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub Deodex(ByVal mode As DeodexMode)
        ' Check if user has a custom framework set...
        ' (asked on the UI thread, as in AskForDependencies)
        If My.Settings.FrameworkLocation = "" AndAlso Invoke(New Func(Of DialogResult)(Function() MessageBox.Show("You haven't set up the custom framework destination yet. Do you want to do that now?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1))) = Windows.Forms.DialogResult.Yes Then
            GetFramework("toolbox")
        End If
        Select Case mode
            Case DeodexMode.Computer
                ' Both passes read odexedFilesLocation and write to the same folder, APKs first,
                ' so the copy loop in DeodexJars finds them already there.
                DeodexAPKs(deodexedFilesLocation)
                DeodexJars(deodexedFilesLocation)
                RaiseEvent DeodexFinished(True, DeodexMode.Computer)
            Case DeodexMode.Device

                ' Check if the user want to deodex stuff from a connected device
                If My.Settings.WaitForDevice = True Then ' User wants to wait a device
                    UpdateStatus("Waiting for device... (pres 'Esc' to quit)")
                    ' Same wait as in AskForDependencies, but an abort here also raises
                    ' DeodexFinished with False, so its listeners learn the run ended.
                    Do Until android.ConnectedDevices.Count > 0
                        If quitWait = True Then ' Eeek! The user wants to quit
                            UpdateTextBox("Operation aborted by user.")
                            RaiseEvent DeodexFinished(False, DeodexMode.Device)
                            Exit Sub
                        End If
                    Loop
                Else ' the user selected No and there'se no devices connected
                    If android.ConnectedDevices.Count = 0 Then
                        UpdateTextBox("No devices connected.")
                        RaiseEvent DeodexFinished(False, DeodexMode.Device)
                        Exit Sub
                    End If
                End If
                strAndroidSerial = android.ConnectedDevices(0)

                device = android.GetConnectedDevice(strAndroidSerial)

                ' We have a device, but is it booted into Android or in Recovery mode?
                If device.State <> DeviceState.ONLINE And device.State <> DeviceState.RECOVERY Then
                    MessageBox.Show("Your device must be booted into Android OS or in recovery mode before deodexing APKs.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    RaiseEvent DeodexFinished(False, DeodexMode.Device)
                    Exit Sub
                End If

                ' The whole Temp folder is wiped, including the deodex subfolder the helpers use.
                ' It ends with a separator because AskForDependencies appends file names to it
                ' directly.
                Dim tempDir As String = AppDataPath & "\Android Ultimate Toolbox Pro\Temp\"
                Try
                    If FileSystem.DirectoryExists(tempDir) Then Directory.Delete(tempDir, True)
                Catch
                    If FileSystem.DirectoryExists(tempDir) Then Directory.Delete(tempDir, True)
                End Try
                Directory.CreateDirectory(tempDir)

                ' First, let us check if we have the framework dependencies...

                If My.Settings.AskForFrameworkDependencies Then
                    ' Pulled dependencies land directly in Temp and are removed with it at the
                    ' end.
                    AskForDependencies(tempDir)
                End If

                ' Now let us grab all files in the folder...

                ' We first create the directories in the computer...

                If deodexSystemApp = True Then

                    Dim pullSystemApps As AdbCommand = Adb.FormAdbCommand("pull /system/app """ & tempDir & "device\systemapp""")

                    ' This delete is not recursive; Temp was just recreated, so this folder is
                    ' normally absent.
                    If Directory.Exists(tempDir & "device\systemapp") Then Directory.Delete(tempDir & "device\systemapp")
                    Directory.CreateDirectory(tempDir & "device\systemapp")

                    UpdateStatus("Copying system apps to computer...")
                    Adb.ExecuteAdbCommandNoReturn(pullSystemApps)

                    ' DeodexAPKs reads its source from this field, so the field must point at the
                    ' pulled folder before the call.
                    odexedFilesLocation = tempDir & "device\systemapp"

                    ' Earlier systemapp output is removed recursively, so the folder holds only
                    ' this run's files.
                    If Directory.Exists(deodexedFilesLocation & "\systemapp") Then Directory.Delete(deodexedFilesLocation & "\systemapp", True)
                    Directory.CreateDirectory(deodexedFilesLocation & "\systemapp")

                    DeodexAPKs(deodexedFilesLocation & "\systemapp")

                End If

                If deodexSystemFramework = True Then
                    Dim pullSystemFramework As AdbCommand = Adb.FormAdbCommand("pull /system/framework """ & tempDir & "device\systemframework""")

                    If FileSystem.DirectoryExists(tempDir & "device\systemframework") Then Directory.Delete(tempDir & "device\systemframework")
                    FileSystem.CreateDirectory(tempDir & "device\systemframework")

                    UpdateStatus("Copying system framework to computer...")
                    Adb.ExecuteAdbCommandNoReturn(pullSystemFramework)

                    ' The same hand-off as for system apps, this time for DeodexJars.
                    odexedFilesLocation = tempDir & "\device\systemframework"

                    If FileSystem.DirectoryExists(deodexedFilesLocation & "\systemframework") Then Directory.Delete(deodexedFilesLocation & "\systemframework", True)
                    FileSystem.CreateDirectory(deodexedFilesLocation & "\systemframework")

                    DeodexJars(deodexedFilesLocation & "\systemframework")
                End If

                ' Only Temp is removed; the deodexed files stay in the systemapp and
                ' systemframework subfolders of deodexedFilesLocation.
                UpdateStatus("Removing temporary files...")
                Try
                    If FileSystem.DirectoryExists(tempDir) Then Directory.Delete(tempDir, True)
                Catch
                    If FileSystem.DirectoryExists(tempDir) Then Directory.Delete(tempDir, True)
                End Try

                RaiseEvent DeodexFinished(True, DeodexMode.Device)
        End Select

    End Sub
#End Region
End Class
