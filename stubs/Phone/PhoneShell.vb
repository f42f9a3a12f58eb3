' The stand-in phone's shell (see Phone.vb): splits a command line as sh does (quotes, backslashes,
' * in the last part of a path, > and >> redirects) and runs the phone's commands on its folder.
' Like the shell of an old adb, it prints its errors in its output and never fails adb itself.
Imports System.Text
Imports System.Text.RegularExpressions

Public Class PhoneShell
    Private ReadOnly handset As Phone
    Private ReadOnly output As TextWriter
    Private ReadOnly asRoot As Boolean

    Public Sub New(ByVal phone As Phone, ByVal output As TextWriter, Optional ByVal asRoot As Boolean = False)
        Me.handset = phone
        Me.output = output
        ' Recovery runs its shell as root.
        Me.asRoot = asRoot OrElse handset.State = "recovery"
    End Sub

    Private Class Word
        Public Text As String
        Public Glob As Boolean
        Public Quoted As Boolean
    End Class

    Private Shared Function SplitWords(ByVal line As String) As List(Of Word)
        Dim words As New List(Of Word)
        Dim current As Word = Nothing
        Dim text As New StringBuilder
        Dim i As Integer = 0
        While i < line.Length
            Dim c As Char = line(i)
            If Char.IsWhiteSpace(c) Then
                If current IsNot Nothing Then
                    current.Text = text.ToString()
                    words.Add(current)
                    current = Nothing
                    text.Clear()
                End If
                i += 1
                Continue While
            End If
            If current Is Nothing Then current = New Word
            If c = "'"c Then
                Dim close As Integer = line.IndexOf("'"c, i + 1)
                If close < 0 Then close = line.Length
                text.Append(line, i + 1, close - i - 1)
                current.Quoted = True
                i = close + 1
            ElseIf c = """"c Then
                i += 1
                While i < line.Length AndAlso line(i) <> """"c
                    If line(i) = "\"c AndAlso i + 1 < line.Length AndAlso "\""$`".Contains(line(i + 1)) Then i += 1
                    text.Append(line(i))
                    i += 1
                End While
                current.Quoted = True
                i += 1
            ElseIf c = "\"c AndAlso i + 1 < line.Length Then
                text.Append(line(i + 1))
                current.Quoted = True
                i += 2
            Else
                ' Only * marks a word for expansion, and only in the last part of a path; sh also
                ' expands ? and [...] and wildcards in any part of a path, which this stub passes
                ' on as literal text.
                If c = "*"c Then current.Glob = True
                text.Append(c)
                i += 1
            End If
        End While
        If current IsNot Nothing Then
            current.Text = text.ToString()
            words.Add(current)
        End If
        Return words
    End Function

    ''' <summary>
    ''' The paths that a word with * in its last part names, sorted; the word itself when none.
    ''' </summary>
    Private Function Expand(ByVal word As String) As IEnumerable(Of String)
        Dim slash As Integer = word.LastIndexOf("/"c)
        Dim folder As String = If(slash < 0, "/", word.Substring(0, slash + 1))
        ' The * here also matches names that begin with a dot, which sh leaves out unless the
        ' pattern itself starts with a dot.
        Dim pattern As New Regex("^" & Regex.Escape(word.Substring(slash + 1)).Replace("\*", ".*") & "$")
        If Not Directory.Exists(handset.Host(folder)) Then Return {word}
        Dim names As List(Of String) = Directory.GetFileSystemEntries(handset.Host(folder)).Select(Function(e) Path.GetFileName(e)) _
            .Where(Function(n) pattern.IsMatch(n)).OrderBy(Function(n) n, StringComparer.Ordinal).ToList()
        If names.Count = 0 Then Return {word}
        Return names.Select(Function(n) folder & n)
    End Function

    Public Sub Run(ByVal line As String)
        Dim words As List(Of Word) = SplitWords(line)
        Dim target As String = Nothing
        Dim append As Boolean
        Dim argv As New List(Of String)
        Dim i As Integer = 0
        While i < words.Count
            Dim w As Word = words(i)
            ' A redirect is taken only when > or >> stands as a word of its own; sh also reads
            ' echo a>b, >file and 2>file as redirects, which this stub keeps as plain arguments.
            If Not w.Quoted AndAlso (w.Text = ">" OrElse w.Text = ">>") AndAlso i + 1 < words.Count Then
                append = w.Text = ">>"
                target = words(i + 1).Text
                i += 2
                Continue While
            End If
            If w.Glob Then argv.AddRange(Expand(w.Text)) Else argv.Add(w.Text)
            i += 1
        End While
        If argv.Count = 0 Then Return

        If target Is Nothing Then
            Execute(argv, output)
            Return
        End If
        Dim folder As String = Path.GetDirectoryName(handset.Host(target))
        If Not Directory.Exists(folder) Then
            output.WriteLine("/system/bin/sh: cannot create " & target & ": directory nonexistent")
        ElseIf Not handset.IsWritable(target) Then
            output.WriteLine("/system/bin/sh: cannot create " & target & ": read-only file system")
        Else
            Using writer As New StreamWriter(handset.Host(target), append)
                Execute(argv, writer)
            End Using
        End If
    End Sub

    Private Sub Execute(ByVal argv As List(Of String), ByVal out As TextWriter)
        Dim name As String = argv(0)
        ' A command named by its path runs when that file stands on the handset.
        If name.Contains("/") Then
            If Not File.Exists(handset.Host(name)) Then
                out.WriteLine("/system/bin/sh: " & name & ": not found")
                Return
            End If
            name = name.Substring(name.LastIndexOf("/"c) + 1)
        End If
        Dim args As List(Of String) = argv.Skip(1).ToList()
        Try
            Select Case name
                ' Every argument is printed as given, so -n and -e appear in the output, whereas
                ' the echo of a phone's toolbox takes them as options.
                Case "echo" : out.WriteLine(String.Join(" ", args))
                Case "id" : out.WriteLine(If(asRoot, "uid=0(root) gid=0(root)", "uid=2000(shell) gid=2000(shell)"))
                Case "cat" : Cat(args, out)
                Case "ls" : List(args, out)
                Case "find" : Find(args, out)
                Case "chmod" : ChangeMode(args, out)
                Case "mv" : Move(args)
                Case "rm" : Remove(args)
                Case "tar" : Tar(args, out)
                Case "mount" : Mount(args, out)
                Case "dmesg" : out.Write(File.ReadAllText(handset.LogFile("kmsg")))
                Case "logcat" : Logcat(args, out)
                Case "getprop" : GetProp(args, out)
                Case "pm" : PackageManager(args, out)
                Case "su" : SwitchUser(args, out)
                Case "dump_image" : DumpImage(args, out)
                Case "flash_image" : FlashImage(args, out)
                Case Else : out.WriteLine("/system/bin/sh: " & name & ": not found")
            End Select
        Catch ex As PhoneException
            out.WriteLine(name & ": " & ex.Message)
        End Try
    End Sub

    Private Function Existing(ByVal devicePath As String) As String
        Dim hostPath As String = handset.Host(devicePath)
        If Not File.Exists(hostPath) AndAlso Not Directory.Exists(hostPath) Then Throw New PhoneException(devicePath & ": No such file or directory")
        Return hostPath
    End Function

    Private Sub Cat(ByVal args As List(Of String), ByVal out As TextWriter)
        For Each a As String In args
            out.Write(File.ReadAllText(Existing(a)))
        Next
    End Sub

    Private Sub List(ByVal args As List(Of String), ByVal out As TextWriter)
        ' Every option is dropped, so ls -l prints bare names, and names that begin with a dot are
        ' listed even without -a, unlike a phone's ls.
        Dim paths As List(Of String) = args.Where(Function(a) Not a.StartsWith("-")).ToList()
        If paths.Count = 0 Then paths.Add("/")
        For Each p As String In paths
            Dim hostPath As String = Existing(p)
            If File.Exists(hostPath) Then
                out.WriteLine(p)
            Else
                For Each entry As String In Directory.GetFileSystemEntries(hostPath).Select(Function(e) Path.GetFileName(e)).OrderBy(Function(n) n, StringComparer.Ordinal)
                    out.WriteLine(entry)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' find PATH [-maxdepth N] [-type f|d]: prints PATH as given, then what lies below it.
    ''' </summary>
    Private Sub Find(ByVal args As List(Of String), ByVal out As TextWriter)
        Dim start As String = "."
        Dim maxDepth As Integer = Integer.MaxValue
        Dim type As String = ""
        Dim i As Integer = 0
        While i < args.Count
            Select Case args(i)
                Case "-maxdepth"
                    maxDepth = CInt(args(i + 1))
                    i += 1
                Case "-type"
                    type = args(i + 1)
                    i += 1
                Case Else
                    start = args(i)
            End Select
            i += 1
        End While
        Walk(start, Existing(start), 0, maxDepth, type, out)
    End Sub

    Private Sub Walk(ByVal devicePath As String, ByVal hostPath As String, ByVal depth As Integer, ByVal maxDepth As Integer, ByVal type As String, ByVal out As TextWriter)
        Dim isFolder As Boolean = Directory.Exists(hostPath)
        If type = "" OrElse (type = "d" AndAlso isFolder) OrElse (type = "f" AndAlso Not isFolder) Then out.WriteLine(devicePath)
        If Not isFolder OrElse depth >= maxDepth Then Return
        For Each entry As String In Directory.GetFileSystemEntries(hostPath).OrderBy(Function(e) e, StringComparer.Ordinal)
            Walk(devicePath.TrimEnd("/"c) & "/" & Path.GetFileName(entry), entry, depth + 1, maxDepth, type, out)
        Next
    End Sub

    Private Sub ChangeMode(ByVal args As List(Of String), ByVal out As TextWriter)
        For Each p As String In args.Skip(1)
            handset.CheckWritable(p)
            Phone.Tool("chmod", args(0), Existing(p))
        Next
    End Sub

    Private Sub Move(ByVal args As List(Of String))
        Dim source As String = Existing(args(0))
        handset.CheckWritable(args(0))
        handset.CheckWritable(args(1))
        Dim target As String = handset.Host(args(1))
        If Directory.Exists(target) Then target = Path.Combine(target, Path.GetFileName(source))
        If Directory.Exists(source) Then Directory.Move(source, target) Else File.Move(source, target)
    End Sub

    Private Sub Remove(ByVal args As List(Of String))
        Dim recursive As Boolean = args.Any(Function(a) a.StartsWith("-") AndAlso a.Contains("r"))
        Dim force As Boolean = args.Any(Function(a) a.StartsWith("-") AndAlso a.Contains("f"))
        For Each p As String In args.Where(Function(a) Not a.StartsWith("-"))
            Dim hostPath As String = handset.Host(p)
            If Not File.Exists(hostPath) AndAlso Not Directory.Exists(hostPath) Then
                If force Then Continue For
                Throw New PhoneException(p & ": No such file or directory")
            End If
            handset.CheckWritable(p)
            If Directory.Exists(hostPath) Then
                If Not recursive Then Throw New PhoneException(p & ": is a directory")
                Directory.Delete(hostPath, True)
            Else
                File.Delete(hostPath)
            End If
        Next
    End Sub

    ''' <summary>
    ''' tar -c[v]f ARCHIVE PATH... and tar -x[v]f ARCHIVE [-C FOLDER], handed to this computer's
    ''' tar with the paths made relative to the phone's root, as busybox tar stores them.
    ''' </summary>
    Private Sub Tar(ByVal args As List(Of String), ByVal out As TextWriter)
        Dim flags As String = args(0).TrimStart("-"c)
        Dim archive As String = args(1)
        Dim verbose As String = If(flags.Contains("v"), "-v", "")
        If flags.Contains("c") Then
            handset.CheckWritable(archive)
            Dim entries As String() = args.Skip(2).Select(Function(p) Phone.Normalize(p).TrimStart("/"c)).ToArray()
            out.Write(Phone.Tool("tar", {"-c" & verbose.TrimStart("-"c) & "f", handset.Host(archive), "-C", handset.Root}.Concat(entries).ToArray()))
        Else
            Dim folder As String = "/"
            Dim at As Integer = args.IndexOf("-C")
            If at >= 0 Then folder = args(at + 1)
            out.Write(Phone.Tool("tar", "-x" & verbose.TrimStart("-"c) & "f", Existing(archive), "-C", Existing(folder)))
        End If
    End Sub

    Private Sub Mount(ByVal args As List(Of String), ByVal out As TextWriter)
        If args.Count = 0 Then
            ' With no arguments this lists just these four mount points, always as ext4 on a
            ' /dev/block name, while a phone's mount prints each mounted file system with its own
            ' device, type and options.
            For Each point As String In {"/system", "/data", "/cache", "/sdcard"}
                out.WriteLine("/dev/block" & point & " " & point & " ext4 " & If(handset.IsWritable(point), "rw", "ro") & " 0 0")
            Next
            Return
        End If
        Dim at As Integer = args.IndexOf("-o")
        If at >= 0 AndAlso args(at + 1).Contains("remount") Then
            handset.Remount(Phone.Normalize(args.Last()), args(at + 1).Split(","c).Contains("rw"))
        End If
    End Sub

    Private Sub Logcat(ByVal args As List(Of String), ByVal out As TextWriter)
        If args.Contains("-c") Then
            File.WriteAllText(handset.LogFile("logcat"), "")
        Else
            out.Write(File.ReadAllText(handset.LogFile("logcat")))
        End If
    End Sub

    Private Sub GetProp(ByVal args As List(Of String), ByVal out As TextWriter)
        Dim props As New Dictionary(Of String, String)
        Dim buildProp As String = handset.Host("/system/build.prop")
        If File.Exists(buildProp) Then
            For Each line As String In File.ReadAllLines(buildProp)
                Dim eq As Integer = line.IndexOf("="c)
                If line.StartsWith("#") OrElse eq < 0 Then Continue For
                props(line.Substring(0, eq).Trim()) = line.Substring(eq + 1).Trim()
            Next
        End If
        If args.Count = 0 Then
            For Each p As KeyValuePair(Of String, String) In props
                out.WriteLine("[" & p.Key & "]: [" & p.Value & "]")
            Next
        Else
            out.WriteLine(If(props.ContainsKey(args(0)), props(args(0)), ""))
        End If
    End Sub

    ''' <summary>
    ''' pm list packages [-3|-s]: the user apps, the system apps or both.
    ''' </summary>
    Private Sub PackageManager(ByVal args As List(Of String), ByVal out As TextWriter)
        If args.Count < 2 OrElse args(0) <> "list" OrElse args(1) <> "packages" Then
            out.WriteLine("usage: pm list packages [-3|-s]")
            Return
        End If
        For Each name As String In handset.Packages(Not args.Contains("-s"), Not args.Contains("-3")).Keys.OrderBy(Function(n) n, StringComparer.Ordinal)
            out.WriteLine("package:" & name)
        Next
    End Sub

    Private Sub SwitchUser(ByVal args As List(Of String), ByVal out As TextWriter)
        If Not handset.Rooted Then
            out.WriteLine("/system/bin/sh: su: not found")
            Return
        End If
        Dim at As Integer = args.IndexOf("-c")
        If at < 0 Then Return
        Dim rootShell As New PhoneShell(handset, out, True)
        rootShell.Run(String.Join(" ", args.Skip(at + 1)))
    End Sub

    ''' <summary>
    ''' dump_image PARTITION FILE copies a partition's image to a file on the handset.
    ''' </summary>
    Private Sub DumpImage(ByVal args As List(Of String), ByVal out As TextWriter)
        If Not File.Exists(handset.PartitionFile(args(0))) Then Throw New PhoneException("error opening " & args(0))
        handset.CheckWritable(args(1))
        File.Copy(handset.PartitionFile(args(0)), handset.Host(args(1)), True)
    End Sub

    ''' <summary>
    ''' flash_image PARTITION FILE writes a file on the phone to a partition.
    ''' </summary>
    Private Sub FlashImage(ByVal args As List(Of String), ByVal out As TextWriter)
        File.Copy(Existing(args(1)), handset.PartitionFile(args(0)), True)
        out.WriteLine("flashing " & args(0) & " from " & args(1))
    End Sub
End Class
