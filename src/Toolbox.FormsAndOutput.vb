Partial Public Class Toolbox
    Inherits System.Windows.Forms.Form

    Public Shared quitWait As Boolean = False

    Private Sub btnCreateUpdate_Click(sender As Object, e As EventArgs) Handles btnCreateUpdate.Click
        ' ShowDialog(Me) makes this form the owner and blocks this handler until the dialog
        ' closes; a dialog is not disposed by closing, so it is disposed then.
        Dim updateZipCreator As New UpdateCreator
        updateZipCreator.ShowDialog(Me)
        updateZipCreator.Dispose()
    End Sub

    Private Sub btnFileManager_Click(sender As Object, e As EventArgs) Handles btnFileManager.Click
        Dim fileManager As New FileManager
        fileManager.ShowDialog(Me)
    End Sub

    Private Sub btnLogger_Click(sender As Object, e As EventArgs) Handles btnLogger.Click
        Dim logger As New LoggerForm
        logger.ShowDialog(Me)
    End Sub

    Private Sub btnBackupManager_Click(sender As Object, e As EventArgs) Handles btnBackupManager.Click
        Dim backupManager As New BackupManager
        backupManager.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Appends one line to the shared output log and can be called from any thread. Background
    ''' operations report their progress through this method, not by touching txtOutput directly.
    ''' </summary>
    Public Sub UpdateTextBox(ByVal [text] As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.

        If Me.InvokeRequired Then

            ' Invoke is synchronous, so the worker thread waits until the UI thread has appended
            ' the text. If several threads log at once, their lines come out in the order the UI
            ' thread runs them. The delegate calls this same method again on the UI thread, where
            ' InvokeRequired is False, so it recurses only one level.
            Dim d As New Action(Of String)(AddressOf UpdateTextBox)

            ' Invoke throws if the form's handle has not been created yet or the form has been
            ' disposed. Logging from a worker that outlives the form will therefore raise an
            ' exception here.
            Me.Invoke(d, New Object() {[text]})

        Else

            ' The new text always follows a line break. Each call reassigns the whole Text, so
            ' every append copies the full log built so far.
            txtOutput.Text = txtOutput.Text & Environment.NewLine & [text]

        End If

    End Sub

End Class
