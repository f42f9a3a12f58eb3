''' <summary>
''' Names the new version that the update check found, then downloads its setup from the update
''' site and starts it.
''' </summary>
Public Class UpdaterDownloader

    Private ReadOnly newVersion As String

    Public Sub New(ByVal newVersion As String)
        InitializeComponent()
        Me.newVersion = newVersion
        lblDescription.Text = "Version " & newVersion & " of Android Ultimate Toolbox Pro is available. Do you want to download and install it now?"
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        ' The default DownloadFile overload throws when the target file already exists, so an
        ' older setup.exe left in this folder is deleted first.
        Dim setupPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Android Ultimate Toolbox Pro\setup.exe"
        Try
            lblDescription.Text = "Downloading version " & newVersion & "..."
            Me.Cursor = Cursors.WaitCursor
            ' Refresh repaints the label and cursor now, because the download below runs on the UI
            ' thread and blocks painting until it ends.
            Me.Refresh()
            If My.Computer.FileSystem.FileExists(setupPath) Then My.Computer.FileSystem.DeleteFile(setupPath)
            ' UpdateSite is joined straight to the file name, so the setting must end with a path
            ' separator.
            My.Computer.Network.DownloadFile(My.Settings.UpdateSite & "setup.exe", setupPath)
            Process.Start(setupPath)
            Me.Close()
        Catch ex As Exception
            ' The form closes whether the download succeeds or fails; after a failure the user
            ' sees only the message box.
            Me.Cursor = Cursors.Default
            MessageBox.Show("There was a problem downloading the update. Error message: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Close()
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
