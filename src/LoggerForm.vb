' Fetches an Android device's logcat and kernel dmesg output over adb and shows each in its own
' rich text box, which can be saved as plain or rich text. A button click or entering the matching
' tab starts a worker thread. The worker runs adb commands that write the log to device storage,
' pull it into a local file under the user's application data folder, read that file and raise an
' event. The event handler moves back to the UI thread with Invoke, shows the text and resets the
' shared progress bar and status label. Logcat text accumulates across fetches, while dmesg text
' is replaced each time.
Imports System.Threading
Imports RegawMOD.Android

Public Class LoggerForm

    Dim AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    ''' <summary>
    ''' Both local copies sit in one folder under the per-user application data directory, and each
    ''' fetch overwrites the previous copy.
    ''' </summary>
    Dim LogcatPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\logcat.txt"
    Dim DmesgPath As String = AppDataPath & "\Android Ultimate Toolbox Pro\dmesg.txt"
    ''' <summary>
    ''' Kept so the click handler can check whether the previous logcat worker is still alive.
    ''' </summary>
    Dim LogcatThread As Thread

    Private Sub btnUpdateLogcat_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateLogcat.Click
        ' Adb runs on its own thread so the form stays responsive. Every path in UpdateLogcat
        ' raises an event whose handler stops the marquee. A fetch still running is not started
        ' again, as both would append the same lines.
        If LogcatThread IsNot Nothing AndAlso LogcatThread.IsAlive Then Exit Sub
        LogcatThread = New Thread(New ThreadStart(AddressOf UpdateLogcat))
        LogcatThread.Start()
        pgbUpdate.Style = ProgressBarStyle.Marquee
        lblStatus.Text = "Updating logcat..."
    End Sub

    ''' <summary>
    ''' Raised on the worker thread, so the handler must marshal to the UI. An empty string means no
    ''' new data but still ends the progress display.
    ''' </summary>
    Public Event LogcatUpdated(ByVal log As String)

    Public Sub UpdateLogcat()
        Try
            If Toolbox.android.ConnectedDevices.Count = 0 Then
                MessageBox.Show("No device connected. Please connect a device and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                RaiseEvent LogcatUpdated("")
            Else
                ' The commands run in this order: dump the buffer, copy it to LogcatPath, then
                ' clear the buffer. This way the next fetch returns only lines logged since this
                ' one.
                Dim savelogcat As AdbCommand = Adb.FormAdbCommand("logcat -d > /sdcard/logcat.txt")
                Dim pull As AdbCommand = Adb.FormAdbCommand("pull /sdcard/logcat.txt """ & LogcatPath & """")
                Dim cleanlogcat As AdbCommand = Adb.FormAdbCommand("logcat -c")
                Adb.ExecuteAdbCommand(savelogcat)
                Adb.ExecuteAdbCommand(pull)
                Adb.ExecuteAdbCommand(cleanlogcat)
                ' A missing local file makes ReadAllText throw, which reaches the Catch and raises
                ' the event with an empty string.
                Dim Log As String = FileIO.FileSystem.ReadAllText(LogcatPath)
                RaiseEvent LogcatUpdated(Log)
            End If
        Catch ex As Exception
            MessageBox.Show("Error when getting logcat. Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            RaiseEvent LogcatUpdated("")
        End Try
    End Sub

    Public Sub UpdateLogcat_LogcatUpdated(ByVal log As String) Handles Me.LogcatUpdated
        ' When called from a worker, Invoke reruns this method on the UI thread with the same
        ' argument and blocks the worker until it returns.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateLogcat_LogcatUpdated), New Object() {log})
        Else
            ' Appends rather than replaces, matching the buffer clear in UpdateLogcat. An empty
            ' string leaves the text unchanged.
            rtbLogcat.Text = rtbLogcat.Text & log
            pgbUpdate.Style = ProgressBarStyle.Blocks
            lblStatus.Text = "Ready"
        End If
    End Sub

    Private Sub tpgLogcat_Enter(sender As System.Object, e As System.EventArgs) Handles tpgLogcat.Enter
        ' Every time the tab is entered, another fetch runs, unless one is still running.
        btnUpdateLogcat_Click(sender, e)
    End Sub

    Private Sub btnSaveLogcatAsText_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveLogcatAsText.Click
        Dim save As New SaveFileDialog
        With save
            .Title = "Save logcat"
            .Filter = "Text files (*.txt)|*.txt|Rich text files (*.rtf)|*.rtf"
        End With
        If save.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If FileIO.FileSystem.FileExists(save.FileName) Then
                FileIO.FileSystem.DeleteFile(save.FileName)
            End If
            ' FilterIndex is 1-based, so 1 is the *.txt entry and saves plain text. Any other
            ' index, here only *.rtf, keeps the box's formatting.
            If save.FilterIndex = 1 Then
                rtbLogcat.SaveFile(save.FileName, RichTextBoxStreamType.PlainText)
            Else
                rtbLogcat.SaveFile(save.FileName, RichTextBoxStreamType.RichText)
            End If
            MessageBox.Show("Logcat saved successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Public Event DmesgUpdated(ByVal log As String)

    Private Sub btnUpdateDmesg_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateDmesg.Click
        ' No reference is kept, so each click or tab entry starts a new worker without checking
        ' for one still running.
        Dim t As New Thread(New ThreadStart(AddressOf UpdateDmesg))
        t.Start()
        pgbUpdate.Style = ProgressBarStyle.Marquee
        lblStatus.Text = "Updating dmesg..."
    End Sub

    Public Sub UpdateDmesg()
        Try
            If Toolbox.android.ConnectedDevices.Count = 0 Then
                MessageBox.Show("No device connected. Please connect a device and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                RaiseEvent DmesgUpdated("")
            Else
                ' The redirect is quoted inside the shell argument so it runs on the device. The
                ' kernel buffer is not cleared.
                Dim savedmesg As AdbCommand = Adb.FormAdbCommand("shell ""dmesg > /sdcard/dmesg.txt""")
                Dim pull As AdbCommand = Adb.FormAdbCommand("pull /sdcard/dmesg.txt """ & DmesgPath & """")
                Adb.ExecuteAdbCommand(savedmesg)
                Adb.ExecuteAdbCommand(pull)
                Dim Log As String = FileIO.FileSystem.ReadAllText(DmesgPath)
                RaiseEvent DmesgUpdated(Log)
            End If
        Catch ex As Exception
            MessageBox.Show("Error when getting dmesg. Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            RaiseEvent DmesgUpdated("")
        End Try
    End Sub

    Public Sub UpdateDmesg_DmesgUpdated(ByVal log As String) Handles Me.DmesgUpdated
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf UpdateDmesg_DmesgUpdated), New Object() {log})
        Else
            ' Replaces the text, since each dump holds the whole kernel buffer rather than only
            ' new lines.
            rtbDmesg.Text = log
            pgbUpdate.Style = ProgressBarStyle.Blocks
            lblStatus.Text = "Ready"
        End If
    End Sub

    Private Sub tpgDmesg_Enter(sender As System.Object, e As System.EventArgs) Handles tpgDmesg.Enter
        btnUpdateDmesg_Click(sender, e)
    End Sub

    Private Sub btnSaveDmesgAsText_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveDmesgAsText.Click
        Dim save As New SaveFileDialog
        With save
            .Title = "Save dmesg"
            .Filter = "Text files (*.txt)|*.txt|Rich text files (*.rtf)|*.rtf"
        End With
        If save.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If FileIO.FileSystem.FileExists(save.FileName) Then
                FileIO.FileSystem.DeleteFile(save.FileName)
            End If
            If save.FilterIndex = 1 Then
                rtbDmesg.SaveFile(save.FileName, RichTextBoxStreamType.PlainText)
            Else
                rtbDmesg.SaveFile(save.FileName, RichTextBoxStreamType.RichText)
            End If
            MessageBox.Show("Dmesg saved successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub
End Class
