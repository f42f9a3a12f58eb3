Imports System.Reflection
Imports System.Threading
Imports Android_Ultimate_Toolbox_Pro

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one UI thread with its own message loop, as the program does, gives
''' each test a fresh main window, settings and stand-in phone, and answers the message boxes and
''' dialogs that the code opens.
''' </summary>
Friend Module Ui
    Private marshal As Control
    Private ReadOnly startLock As New Object

    ''' <summary>
    ''' The checkout's top folder.
    ''' </summary>
    Public ReadOnly Property RepoRoot As String
        Get
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until Directory.Exists(Path.Combine(folder, "stubs", "Phone"))
                folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
            Loop
            Return folder
        End Get
    End Property

    Private Sub Start()
        SyncLock startLock
            If marshal IsNot Nothing Then Return
            ' The stand-in phone's adb and fastboot, and the java launcher, come first on PATH.
            Environment.SetEnvironmentVariable("PATH", Path.Combine(RepoRoot, "stubs", "Phone") & ":" &
                                               Path.Combine(RepoRoot, "setup", "launchers") & ":" & Environment.GetEnvironmentVariable("PATH"))
            Dim ready As New ManualResetEvent(False)
            Dim uiThread As New Thread(Sub()
                                           marshal = New Control
                                           marshal.CreateControl()
                                           Dim handle As IntPtr = marshal.Handle
                                           ready.Set()
                                           Application.Run()
                                       End Sub)
            uiThread.IsBackground = True
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
            ready.WaitOne()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs f on the UI thread and waits for it, failing the test rather than hanging when a
    ''' dialog that nothing answers holds the thread.
    ''' </summary>
    Public Function OnUI(Of T)(ByVal f As Func(Of T)) As T
        Start()
        If Not marshal.InvokeRequired Then Return f()
        Dim result As T
        Dim failure As Exception = Nothing
        Dim caller As New Thread(Sub()
                                     Try
                                         result = DirectCast(marshal.Invoke(f), T)
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        caller.IsBackground = True
        caller.Start()
        If Not caller.Join(TimeSpan.FromSeconds(150)) Then
            Throw New TimeoutException("The UI thread is held by a dialog: " & String.Join(" | ", OpenDialogs().Select(AddressOf TextOf)))
        End If
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Return result
    End Function

    Public Sub OnUI(ByVal a As Action)
        OnUI(Function()
                 a()
                 Return True
             End Function)
    End Sub

    ''' <summary>
    ''' Settings as a user who has started the program before and wants no waiting.
    ''' </summary>
    Public Function Settings() As Android_Ultimate_Toolbox_Pro.My.MySettings
        Dim s As Android_Ultimate_Toolbox_Pro.My.MySettings = Android_Ultimate_Toolbox_Pro.My.MySettings.Default
        s.Reset()
        s.FirstLaunch = False
        s.AutoUpdateCheck = False
        s.WaitForDevice = False
        s.AskForFrameworkDependencies = False
        Toolbox.quitWait = False
        Return s
    End Function

    ''' <summary>
    ''' A fresh main window, shown, with fresh settings; the windows of the test before are closed.
    ''' </summary>
    Public Function ShowToolbox() As Toolbox
        Settings()
        Return NewToolbox()
    End Function

    ''' <summary>
    ''' A fresh main window, shown with the settings as they stand.
    ''' </summary>
    Public Function NewToolbox() As Toolbox
        Return OnUI(Function()
                        For Each form As Form In OpenForms()
                            form.Close()
                        Next
                        If Android_Ultimate_Toolbox_Pro.My.MyProject.Forms.m_Toolbox IsNot Nothing Then Android_Ultimate_Toolbox_Pro.My.MyProject.Forms.Toolbox = Nothing
                        Dim box As Toolbox = Android_Ultimate_Toolbox_Pro.My.MyProject.Forms.Toolbox
                        box.Show()
                        Return box
                    End Function)
    End Function

    ''' <summary>
    ''' Clicks a button that opens a window of its own and returns that window, left open.
    ''' </summary>
    Public Function Open(Of T As Form)(ByVal button As Button) As T
        OnUI(Sub() button.BeginInvoke(New Action(AddressOf button.PerformClick)))
        WaitUntil(Function() OnUI(Function() OpenForms().OfType(Of T)().Any(Function(f) f.Visible)))
        Return OnUI(Function() OpenForms().OfType(Of T)().First(Function(f) f.Visible))
    End Function

    ''' <summary>
    ''' Waits until a job that goes on after its dialogs close has done what the condition sees.
    ''' </summary>
    Public Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(60)
        Do Until condition()
            If Now > deadline Then Throw New TimeoutException("The job did not finish.")
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' The output box's text, read on the UI thread.
    ''' </summary>
    Public Function Output(ByVal box As Toolbox) As String
        Return OnUI(Function() box.txtOutput.Text)
    End Function

    Public Class Reply
        Public ReadOnly Find As String
        Public ReadOnly Press As String
        Public ReadOnly Fill As String
        Public ReadOnly Check As String()
        Public ReadOnly Pick As String()

        Public Sub New(ByVal find As String, ByVal press As String, Optional ByVal fill As String = Nothing, Optional ByVal check As String() = Nothing,
                       Optional ByVal pick As String() = Nothing)
            Me.Find = find
            Me.Press = press
            Me.Fill = fill
            Me.Check = If(check, {})
            Me.Pick = If(pick, {})
        End Sub
    End Class

    ''' <summary>
    ''' Runs action on a thread of its own, as a click or its worker runs, while the replies answer
    ''' in turn the windows that it opens: each waits for a dialog whose text holds Find, puts Fill in
    ''' its text box when given, checks the boxes named in Check, picks the list items and choices
    ''' named in Pick and presses its button Press.
    ''' Returns the texts of the dialogs answered; a message box that no reply expects fails the
    ''' test.
    ''' </summary>
    Public Function Answer(ByVal action As Action, ByVal ParamArray replies() As Reply) As List(Of String)
        Start()
        Dim seen As New List(Of String)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         action()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        worker.IsBackground = True
        worker.Start()
        Dim deadline As Date = Now.AddSeconds(120)
        Dim answered As Integer = 0
        Dim idleSince As Date = Now
        While worker.IsAlive OrElse answered < replies.Length
            If Now > deadline Then Throw New TimeoutException("Still waiting after the dialogs " & String.Join(" | ", seen))
            Dim unexpected As String = OnUI(Function() AnswerOne(replies, answered, seen))
            If unexpected IsNot Nothing Then Throw New Xunit.Sdk.XunitException("Unexpected dialog: " & unexpected & " after " & String.Join(" | ", seen))
            ' A job may open its next dialog from a thread of its own a little later.
            If worker.IsAlive OrElse OnUI(Function() OpenDialogs().Any()) Then
                idleSince = Now
            ElseIf Now > idleSince.AddSeconds(10) Then
                Throw New Xunit.Sdk.XunitException("No dialog holds '" & replies(answered).Find & "'; dialogs: " & String.Join(" | ", seen))
            End If
            Thread.Sleep(100)
        End While
        If failure IsNot Nothing Then Throw New Exception("The action failed: " & failure.Message, failure)
        Return seen
    End Function

    ''' <summary>
    ''' Answers dialogs that are open already, as a window shown by an earlier click.
    ''' </summary>
    Public Function Answer(ByVal ParamArray replies() As Reply) As List(Of String)
        Return Answer(AddressOf Thread.MemoryBarrier, replies)
    End Function

    ''' <summary>
    ''' The open windows; a job's thread may open one while they are read, so the read is retried.
    ''' </summary>
    Public Function OpenForms() As List(Of Form)
        Do
            Try
                Return Application.OpenForms.Cast(Of Form)().ToList()
            Catch ex As InvalidOperationException
                Thread.Sleep(10)
            End Try
        Loop
    End Function

    Private Function OpenDialogs() As IEnumerable(Of Form)
        Return OpenForms().Where(Function(f) f.Visible AndAlso f.Modal).ToList()
    End Function

    ''' <summary>
    ''' Mono's test of a window that another window's modal loop has disabled, which no user can answer.
    ''' </summary>
    Private ReadOnly IsEnabled As MethodInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("IsEnabled", BindingFlags.NonPublic Or BindingFlags.Static)

    Private Function AnswerOne(ByVal replies() As Reply, ByRef answered As Integer, ByVal seen As List(Of String)) As String
        For Each dialog As Form In OpenDialogs()
            Dim text As String = TextOf(dialog)
            If answered < replies.Length AndAlso text.Contains(replies(answered).Find) Then
                If Not CBool(IsEnabled.Invoke(Nothing, {dialog.Handle})) Then Return text & " (disabled, so a user cannot answer it)"
                Dim reply As Reply = replies(answered)
                answered += 1
                seen.Add(text)
                If reply.Fill IsNot Nothing Then
                    ' A folder browser's tree knows its dialog, which takes the folder; other
                    ' dialogs take the text in a text box.
                    Dim tree As TreeView = Descendants(dialog).OfType(Of TreeView)().FirstOrDefault()
                    Dim owner As FieldInfo = If(tree Is Nothing, Nothing, tree.GetType().GetField("parentDialog", BindingFlags.NonPublic Or BindingFlags.Instance))
                    If owner IsNot Nothing Then
                        CType(owner.GetValue(tree), FolderBrowserDialog).SelectedPath = reply.Fill
                    Else
                        Dim box As Control = Descendants(dialog).First(Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown))
                        box.Text = reply.Fill
                    End If
                End If
                For Each checkBox As CheckBox In Descendants(dialog).OfType(Of CheckBox)().Where(Function(c) reply.Check.Contains(c.Text))
                    checkBox.Checked = True
                Next
                For Each item As ListViewItem In Descendants(dialog).OfType(Of ListView)().SelectMany(Function(l) l.Items.Cast(Of ListViewItem)()).Where(Function(i) reply.Pick.Length > 0)
                    item.Selected = reply.Pick.Contains(item.Text)
                    item.Checked = item.Selected
                Next
                For Each list As ComboBox In Descendants(dialog).OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList)
                    Dim choice As Object = list.Items.Cast(Of Object)().FirstOrDefault(Function(i) reply.Pick.Contains(i.ToString()))
                    If choice IsNot Nothing Then list.SelectedItem = choice
                Next
                ' Posted rather than called, since the press may open a dialog of its own; it runs
                ' before the next look at the open dialogs, which is queued after it. With no
                ' button to press, the window is closed as its title bar would.
                If reply.Press Is Nothing Then
                    dialog.BeginInvoke(New Action(AddressOf dialog.Close))
                    Return Nothing
                End If
                Dim button As Button = Descendants(dialog).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = reply.Press)
                If button Is Nothing Then Return text & " (no button '" & reply.Press & "')"
                dialog.BeginInvoke(New Action(AddressOf button.PerformClick))
                Return Nothing
            End If
            If dialog.GetType().Name = "MessageBoxForm" Then
                dialog.Close()
                Return text
            End If
        Next
        Return Nothing
    End Function

    Private Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ''' <summary>
    ''' A dialog's title and the texts that it shows; a message box keeps its text in a field.
    ''' </summary>
    Private Function TextOf(ByVal dialog As Form) As String
        Dim field As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim shown As String = If(field IsNot Nothing, CStr(field.GetValue(dialog)), String.Join(" ", Descendants(dialog).Select(Function(c) c.Text)))
        Return dialog.Text & ": " & shown
    End Function
End Module

''' <summary>
''' A fresh stand-in phone for one test, which PHONE_DIR points the adb and fastboot launchers at.
''' </summary>
Public Class TestPhone
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "phone-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        StandInPhone.Phone.Init(Folder)
        Environment.SetEnvironmentVariable("PHONE_DIR", Folder)
    End Sub

    ''' <summary>
    ''' Where a path on the phone lies in its folder.
    ''' </summary>
    Public Function Host(ByVal devicePath As String) As String
        Return Path.Combine(Folder, "fs", devicePath.TrimStart("/"c))
    End Function

    Public Function Partition(ByVal name As String) As String
        Return Path.Combine(Folder, "partitions", name & ".img")
    End Function

    ''' <summary>
    ''' "device", "recovery" or "bootloader".
    ''' </summary>
    Public Property State As String
        Get
            Return File.ReadAllText(Path.Combine(Folder, "state")).Trim()
        End Get
        Set(ByVal value As String)
            File.WriteAllText(Path.Combine(Folder, "state"), value)
        End Set
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PHONE_DIR", Nothing)
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub
End Class
