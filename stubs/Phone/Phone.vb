' The stand-in phone: a plain replacement for an Android phone, which can't be had here. The phone
' is a folder, named by the PHONE_DIR environment variable: fs/ holds its files (/system, /data,
' /sdcard, /cache, ...), partitions/ its raw partition images, and small files beside them its
' state (device, recovery or bootloader), serial, bootloader lock, remounted partitions, logcat
' buffer and kernel log. Run as adb or as fastboot (the launchers beside this file), it serves the
' commands that the toolbox sends by working on that folder; "Phone.exe init DIR" makes a new phone.
' Local paths in the Windows style that the toolbox hands on have their backslashes mapped to
' slashes. Packages are read with aapt and archives are made with tar.
Imports System.Diagnostics
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program
    Function Main(ByVal args() As String) As Integer
        Try
            If args.Length = 2 AndAlso args(0) = "init" Then
                Phone.Init(args(1))
                Return 0
            End If
            Dim handset As New Phone(Environment.GetEnvironmentVariable("PHONE_DIR"), Console.Out)
            Select Case If(args.Length > 0, args(0), "")
                Case "adb"
                    handset.Adb(args.Skip(1).ToList())
                Case "fastboot"
                    handset.Fastboot(args.Skip(1).ToList())
                Case Else
                    Throw New PhoneException("usage: Phone.exe adb|fastboot ARGS... or Phone.exe init DIR")
            End Select
            Return 0
        Catch ex As PhoneException
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function
End Module

Public Class PhoneException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class Phone
    Private ReadOnly folder As String
    Public ReadOnly Output As TextWriter

    Public Sub New(ByVal folder As String, ByVal output As TextWriter)
        Me.folder = folder
        Me.Output = output
    End Sub

    ''' <summary>
    ''' Makes a new phone folder: booted into Android, bootloader unlocked, not rooted.
    ''' </summary>
    Public Shared Sub Init(ByVal folder As String)
        Dim fs As String = Path.Combine(folder, "fs")
        MakeFolders(fs)
        File.WriteAllText(Path.Combine(fs, "system/build.prop"),
                          "# stand-in phone" & vbLf & "ro.build.display.id=STANDIN.001" & vbLf & "ro.build.version.sdk=10" & vbLf &
                          "ro.build.version.release=2.3.7" & vbLf & "ro.product.model=Stand-in Phone" & vbLf &
                          "ro.product.manufacturer=standin" & vbLf)
        Const frameworkRes As String = "/usr/share/android-framework-res/framework-res.apk"
        If File.Exists(frameworkRes) Then File.Copy(frameworkRes, Path.Combine(fs, "system/framework/framework-res.apk"), True)
        Directory.CreateDirectory(Path.Combine(folder, "partitions"))
        For Each part As String In {"boot", "recovery", "system", "userdata", "cache", "splash"}
            File.WriteAllText(Path.Combine(folder, "partitions", part & ".img"), "stand-in " & part & " image" & vbLf)
        Next
        File.WriteAllText(Path.Combine(folder, "state"), "device")
        File.WriteAllText(Path.Combine(folder, "serial"), "STANDIN0001")
        File.WriteAllText(Path.Combine(folder, "remounted"), "")
        File.WriteAllText(Path.Combine(folder, "logcat"),
                          "I/ActivityManager(  61): Start proc com.android.launcher" & vbLf & "D/dalvikvm(  61): GC_CONCURRENT freed 512K" & vbLf)
        File.WriteAllText(Path.Combine(folder, "kmsg"),
                          "<5>[    0.000000] Linux version 2.6.35 (stand-in)" & vbLf & "<6>[    1.200000] mmc0: new high speed SD card" & vbLf)
    End Sub

    ''' <summary>
    ''' Makes the folders that a booted phone has, as Android's init does after a wipe.
    ''' </summary>
    Private Shared Sub MakeFolders(ByVal fs As String)
        For Each d As String In {"system/app", "system/bin", "system/xbin", "system/framework", "data/app", "data/data", "data/local/tmp",
                                 "sdcard", "cache/recovery", "mnt/secure/asec", "tmp"}
            Directory.CreateDirectory(Path.Combine(fs, d))
        Next
    End Sub

#Region "State"

    Private ReadOnly Property Connected As Boolean
        Get
            Return Not String.IsNullOrEmpty(folder) AndAlso File.Exists(Path.Combine(folder, "state"))
        End Get
    End Property

    ''' <summary>
    ''' "device" (Android), "recovery" or "bootloader".
    ''' </summary>
    Public Property State As String
        Get
            Return File.ReadAllText(Path.Combine(folder, "state")).Trim()
        End Get
        Set(ByVal value As String)
            File.WriteAllText(Path.Combine(folder, "state"), value)
            ' A boot mounts every partition as it was built, /system read-only.
            File.WriteAllText(Path.Combine(folder, "remounted"), "")
            MakeFolders(Root)
        End Set
    End Property

    Private ReadOnly Property Serial As String
        Get
            Return File.ReadAllText(Path.Combine(folder, "serial")).Trim()
        End Get
    End Property

    Private ReadOnly Property InAdb As Boolean
        Get
            Return Connected AndAlso (State = "device" OrElse State = "recovery")
        End Get
    End Property

    Private ReadOnly Property InFastboot As Boolean
        Get
            Return Connected AndAlso State = "bootloader"
        End Get
    End Property

    Public Sub Remount(ByVal mountPoint As String, ByVal writable As Boolean)
        Dim list As List(Of String) = File.ReadAllLines(Path.Combine(folder, "remounted")).Where(Function(m) m <> mountPoint).ToList()
        If writable Then list.Add(mountPoint)
        File.WriteAllLines(Path.Combine(folder, "remounted"), list)
    End Sub

    Public Function IsWritable(ByVal devicePath As String) As Boolean
        Dim p As String = Normalize(devicePath)
        If p <> "/system" AndAlso Not p.StartsWith("/system/") Then Return True
        Return File.ReadAllLines(Path.Combine(folder, "remounted")).Contains("/system")
    End Function

    Public Sub CheckWritable(ByVal devicePath As String)
        If Not IsWritable(devicePath) Then Throw New PhoneException(devicePath & ": Read-only file system")
    End Sub

    ''' <summary>
    ''' Rooted when an su binary with its setuid bit stands in /system/xbin or /system/bin.
    ''' </summary>
    Public ReadOnly Property Rooted As Boolean
        Get
            For Each su As String In {"/system/xbin/su", "/system/bin/su"}
                If File.Exists(Host(su)) AndAlso (Convert.ToInt32(Tool("stat", "-c", "%a", Host(su)).Trim(), 8) And &O4000) <> 0 Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property Root As String
        Get
            Return Path.Combine(folder, "fs")
        End Get
    End Property

    Public Function PartitionFile(ByVal name As String) As String
        Return Path.Combine(folder, "partitions", name & ".img")
    End Function

    Public Function LogFile(ByVal name As String) As String
        Return Path.Combine(folder, name)
    End Function

#End Region

#Region "Paths"

    ''' <summary>
    ''' Resolves . and .. and doubled slashes in a device path, which always starts at /.
    ''' </summary>
    Public Shared Function Normalize(ByVal devicePath As String) As String
        Dim parts As New List(Of String)
        For Each part As String In devicePath.Split("/"c)
            If part = "" OrElse part = "." Then Continue For
            If part = ".." Then
                If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
            Else
                parts.Add(part)
            End If
        Next
        Return "/" & String.Join("/", parts)
    End Function

    ''' <summary>
    ''' The place in the phone folder of a path on the phone.
    ''' </summary>
    Public Function Host(ByVal devicePath As String) As String
        Return Path.Combine(Root, Normalize(devicePath).TrimStart("/"c))
    End Function

    ''' <summary>
    ''' A path on the computer as the toolbox gives it, with Windows backslashes made slashes.
    ''' </summary>
    Private Shared Function Local(ByVal computerPath As String) As String
        Return computerPath.Replace("\"c, "/"c)
    End Function

    Private Shared Function CopyFolder(ByVal source As String, ByVal target As String) As Integer
        Directory.CreateDirectory(target)
        Dim count As Integer = 0
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)), True)
            count += 1
        Next
        For Each d As String In Directory.GetDirectories(source)
            count += CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
        Return count
    End Function

    ''' <summary>
    ''' Runs a program of this computer and returns what it printed; a failure throws.
    ''' </summary>
    Public Shared Function Tool(ByVal program As String, ByVal ParamArray args() As String) As String
        Dim p As New Process
        With p.StartInfo
            .FileName = program
            .Arguments = String.Join(" ", args.Select(Function(a) """" & a & """"))
            .UseShellExecute = False
            .RedirectStandardOutput = True
            .RedirectStandardError = True
        End With
        p.Start()
        Dim errors = p.StandardError.ReadToEndAsync()
        Dim text As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        If p.ExitCode <> 0 Then Throw New PhoneException(program & ": " & errors.Result.Trim())
        Return text & errors.Result
    End Function

#End Region

#Region "adb"

    Public Sub Adb(ByVal args As List(Of String))
        Dim wanted As String = Nothing
        If args.Count > 1 AndAlso args(0) = "-s" Then
            wanted = args(1)
            args.RemoveRange(0, 2)
        End If
        If args.Count = 0 Then Throw New PhoneException("adb: no command given")
        Dim command As String = args(0)
        args.RemoveAt(0)

        Select Case command
            Case "devices"
                Output.WriteLine("List of devices attached")
                If InAdb Then Output.WriteLine(Serial & vbTab & State)
                Output.WriteLine()
                Return
            ' Both return at once with no output here, while real adb starts or stops its
            ' background server process.
            Case "start-server", "kill-server"
                Return
            Case "get-state"
                Output.WriteLine(If(InAdb, State, "unknown"))
                Return
            Case "wait-for-device"
                Do Until InAdb
                    Thread.Sleep(200)
                Loop
                Return
        End Select

        If Not InAdb OrElse (wanted IsNot Nothing AndAlso wanted <> Serial) Then Throw New PhoneException("error: device not found")
        Select Case command
            Case "push"
                Push(Local(args(0)), args(1))
            Case "pull"
                Pull(args(0), If(args.Count > 1, Local(args(1)), "."))
            Case "install"
                ' Only -r is read, and the APK is taken as the last argument, so flags such as -d
                ' or -s change nothing here; real adb hands them to the package manager.
                Install(Local(args.Last()), args.Contains("-r"))
            Case "uninstall"
                ' The last argument is taken as the package, so -k changes nothing and /data/data
                ' is always deleted, while real adb uninstall -k keeps the app's data and cache
                ' folders.
                Uninstall(args.Last())
            Case "remount"
                ' Remount always succeeds here and makes only /system writable, while real adb
                ' reports failure when adbd does not run as root.
                Remount("/system", True)
                Output.WriteLine("remount succeeded")
            Case "reboot"
                ' Any argument other than bootloader lands in recovery here, so adb reboot foo
                ' writes recovery to the state file; real adb passes the word to the device as its
                ' reboot reason.
                State = If(args.Count = 0, "device", If(args(0) = "bootloader", "bootloader", "recovery"))
            Case "shell"
                Dim sh As New PhoneShell(Me, Output)
                sh.Run(String.Join(" ", args))
            Case "logcat"
                Dim sh As New PhoneShell(Me, Output)
                sh.Run("logcat " & String.Join(" ", args))
            Case "backup"
                Backup(args)
            Case "restore"
                Restore(Local(args(0)))
            Case Else
                Throw New PhoneException("adb: unknown command " & command)
        End Select
    End Sub

    ''' <summary>
    ''' A file goes to the remote path, or into it when that is a folder or ends in /; a folder's
    ''' content goes into the remote folder. Missing folders on the phone are made.
    ''' </summary>
    Private Sub Push(ByVal localPath As String, ByVal remote As String)
        Dim count As Integer
        If Directory.Exists(localPath) Then
            CheckWritable(remote)
            count = CopyFolder(localPath, Host(remote))
        ElseIf File.Exists(localPath) Then
            Dim target As String = remote
            If remote.EndsWith("/") OrElse Directory.Exists(Host(remote)) Then target = remote.TrimEnd("/"c) & "/" & Path.GetFileName(localPath)
            If Not IsWritable(target) Then Throw New PhoneException("failed to copy '" & localPath & "' to '" & target & "': Read-only file system")
            Directory.CreateDirectory(Path.GetDirectoryName(Host(target)))
            File.Copy(localPath, Host(target), True)
            count = 1
        Else
            Throw New PhoneException("cannot stat '" & localPath & "': No such file or directory")
        End If
        Output.WriteLine(count & " file(s) pushed.")
    End Sub

    ''' <summary>
    ''' A file comes to the local path, or into it when that is a folder; a folder's content comes
    ''' into the local folder.
    ''' </summary>
    Private Sub Pull(ByVal remote As String, ByVal localPath As String)
        Dim source As String = Host(remote)
        Dim count As Integer
        If Directory.Exists(source) Then
            count = CopyFolder(source, localPath)
        ElseIf File.Exists(source) Then
            Dim target As String = If(Directory.Exists(localPath), Path.Combine(localPath, Path.GetFileName(source)), localPath)
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(target)))
            File.Copy(source, target, True)
            count = 1
        Else
            Throw New PhoneException("remote object '" & remote & "' does not exist")
        End If
        Output.WriteLine(count & " file(s) pulled.")
    End Sub

    ''' <summary>
    ''' The package name that aapt reads from an APK, or Nothing when it is no APK.
    ''' </summary>
    Private Shared Function PackageName(ByVal apk As String) As String
        Try
            Dim m As Match = Regex.Match(Tool("aapt", "dump", "badging", apk), "package: name='([^']+)'")
            Return If(m.Success, m.Groups(1).Value, Nothing)
        Catch ex As PhoneException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Installed packages by name: user apps in /data/app, system apps in /system/app.
    ''' </summary>
    Public Function Packages(ByVal user As Boolean, ByVal system As Boolean) As Dictionary(Of String, String)
        Dim found As New Dictionary(Of String, String)
        Dim folders As New List(Of String)
        If user Then folders.Add("/data/app")
        If system Then folders.Add("/system/app")
        For Each f As String In folders
            If Not Directory.Exists(Host(f)) Then Continue For
            For Each apk As String In Directory.GetFiles(Host(f), "*.apk").OrderBy(Function(a) a)
                Dim name As String = PackageName(apk)
                If name IsNot Nothing Then found(name) = apk
            Next
        Next
        Return found
    End Function

    Private Sub Install(ByVal apk As String, ByVal replace As Boolean)
        Output.WriteLine(vbTab & "pkg: /data/local/tmp/" & Path.GetFileName(apk))
        Dim name As String = PackageName(apk)
        If name Is Nothing Then
            Output.WriteLine("Failure [INSTALL_FAILED_INVALID_APK]")
        ElseIf Packages(True, False).ContainsKey(name) AndAlso Not replace Then
            Output.WriteLine("Failure [INSTALL_FAILED_ALREADY_EXISTS]")
        Else
            File.Copy(apk, Host("/data/app/" & name & "-1.apk"), True)
            Directory.CreateDirectory(Host("/data/data/" & name))
            Output.WriteLine("Success")
        End If
    End Sub

    Private Sub Uninstall(ByVal name As String)
        Dim installed As Dictionary(Of String, String) = Packages(True, False)
        If installed.ContainsKey(name) Then
            File.Delete(installed(name))
            If Directory.Exists(Host("/data/data/" & name)) Then Directory.Delete(Host("/data/data/" & name), True)
            Output.WriteLine("Success")
        Else
            Output.WriteLine("Failure")
        End If
    End Sub

    Private Const BackupHeader As String = "ANDROID BACKUP" & vbLf & "1" & vbLf & "0" & vbLf & "none" & vbLf

    ''' <summary>
    ''' Writes an Android backup: its header, then an uncompressed tar of the chosen apps' data
    ''' folders, their APKs with -apk and the sdcard with -shared.
    ''' </summary>
    Private Sub Backup(ByVal args As List(Of String))
        Dim backupFile As String = "backup.ab"
        Dim withApk, withShared, all As Boolean
        Dim withSystem As Boolean = True
        Dim names As New List(Of String)
        For i As Integer = 0 To args.Count - 1
            Select Case args(i)
                Case "-f"
                    i += 1
                    backupFile = Local(args(i))
                Case "-apk", "-noapk"
                    withApk = args(i) = "-apk"
                Case "-shared", "-noshared"
                    withShared = args(i) = "-shared"
                Case "-system", "-nosystem"
                    withSystem = args(i) = "-system"
                Case "-all"
                    all = True
                Case Else
                    names.Add(args(i))
            End Select
        Next
        Dim userApps As Dictionary(Of String, String) = Packages(True, False)
        If all Then names.AddRange(Packages(True, withSystem).Keys)
        Dim entries As New List(Of String)
        For Each name As String In names.Distinct()
            ' The tar keeps the phone's own paths (data/data/NAME, data/app/NAME-1.apk, sdcard),
            ' while a real Android backup lays its entries out under apps/PACKAGE/ and shared/.
            If Directory.Exists(Host("/data/data/" & name)) Then entries.Add("data/data/" & name)
            If withApk AndAlso userApps.ContainsKey(name) Then entries.Add("data/app/" & Path.GetFileName(userApps(name)))
        Next
        If withShared Then entries.Add("sdcard")
        ' Nothing waits for a confirmation here and the file is written at once, while a real
        ' phone holds the backup until the user confirms on its screen.
        Output.WriteLine("Now unlock your device and confirm the backup operation.")

        Dim tar As String = Path.GetTempFileName()
        Try
            Using ab As New FileStream(backupFile, FileMode.Create)
                ' The third header line is the compression flag: this stub writes 0 and a plain
                ' tar after it, while a real phone writes 1 and a zlib-compressed tar.
                Dim header() As Byte = Encoding.ASCII.GetBytes(BackupHeader)
                ab.Write(header, 0, header.Length)
                If entries.Count > 0 Then
                    Tool("tar", {"-cf", tar, "-C", Root}.Concat(entries).ToArray())
                    Dim data() As Byte = File.ReadAllBytes(tar)
                    ab.Write(data, 0, data.Length)
                End If
            End Using
        Finally
            File.Delete(tar)
        End Try
    End Sub

    Private Sub Restore(ByVal backupFile As String)
        Dim data() As Byte = File.ReadAllBytes(backupFile)
        Dim header() As Byte = Encoding.ASCII.GetBytes(BackupHeader)
        ' The header must match byte for byte, so a real compressed backup, with 1 on its third
        ' line, is refused here, and so is an encrypted one.
        If data.Length < header.Length OrElse Encoding.ASCII.GetString(data, 0, header.Length) <> BackupHeader Then
            Throw New PhoneException("adb: '" & backupFile & "' is not an Android backup")
        End If
        Output.WriteLine("Now unlock your device and confirm the restore operation.")
        If data.Length = header.Length Then Return
        Dim tar As String = Path.GetTempFileName()
        Try
            File.WriteAllBytes(tar, data.Skip(header.Length).ToArray())
            Tool("tar", "-xf", tar, "-C", Root)
        Finally
            File.Delete(tar)
        End Try
    End Sub

#End Region

#Region "fastboot"

    Public Sub Fastboot(ByVal args As List(Of String))
        Dim wanted As String = Nothing
        If args.Count > 1 AndAlso args(0) = "-s" Then
            wanted = args(1)
            args.RemoveRange(0, 2)
        End If
        If args.Count = 0 Then Throw New PhoneException("fastboot: no command given")
        If args(0) = "devices" Then
            If InFastboot Then Output.WriteLine(Serial & vbTab & "fastboot")
            Return
        End If
        If Not InFastboot OrElse (wanted IsNot Nothing AndAlso wanted <> Serial) Then Throw New PhoneException("error: no device in fastboot mode")

        Select Case args(0)
            Case "flash"
                CheckUnlocked()
                Dim image As String = Local(args(2))
                If Not File.Exists(image) Then Throw New PhoneException("error: cannot load '" & args(2) & "'")
                Output.WriteLine("sending '" & args(1) & "' (" & (New FileInfo(image).Length \ 1024) & " KB)... OKAY")
                ' Any partition name is accepted and becomes a new image file, such as
                ' partitions/foo.img, while a real bootloader answers FAILED for a partition it
                ' does not have.
                File.Copy(image, PartitionFile(args(1)), True)
                Output.WriteLine("writing '" & args(1) & "'... OKAY")
            Case "erase"
                CheckUnlocked()
                ErasePartition(args(1))
            Case "-w"
                CheckUnlocked()
                ErasePartition("userdata")
                ErasePartition("cache")
            Case "reboot"
                State = "device"
            Case "oem"
                If args.Count < 2 OrElse (args(1) <> "lock" AndAlso args(1) <> "unlock") Then Throw New PhoneException("FAILED (remote: unknown command)")
                If args(1) = "lock" Then
                    File.WriteAllText(Path.Combine(folder, "locked"), "")
                Else
                    File.Delete(Path.Combine(folder, "locked"))
                End If
                Output.WriteLine("OKAY")
            Case Else
                Throw New PhoneException("fastboot: unknown command " & args(0))
        End Select
    End Sub

    Private Sub CheckUnlocked()
        If File.Exists(Path.Combine(folder, "locked")) Then Throw New PhoneException("FAILED (remote: not allowed while the bootloader is locked)")
    End Sub

    ''' <summary>
    ''' Empties a partition; for system, userdata and cache the files that stand on it go too.
    ''' </summary>
    Private Sub ErasePartition(ByVal name As String)
        File.WriteAllBytes(PartitionFile(name), New Byte() {})
        Dim mountPoint As String = Nothing
        Select Case name
            Case "system" : mountPoint = "/system"
            Case "userdata" : mountPoint = "/data"
            Case "cache" : mountPoint = "/cache"
        End Select
        If mountPoint IsNot Nothing AndAlso Directory.Exists(Host(mountPoint)) Then
            Directory.Delete(Host(mountPoint), True)
            Directory.CreateDirectory(Host(mountPoint))
        End If
        Output.WriteLine("erasing '" & name & "'... OKAY")
    End Sub

#End Region

End Class
