''' <summary>
''' Dialog for choosing whether to back up all apps or only apps picked from a list, and where to
''' save the .ab backup file. Items takes multi-line text and adds to the list each line that begins
''' with "package:", with the prefix removed. The two mode checkboxes keep each other opposite
''' through their handlers, and the list is enabled only in selected mode. OK or Cancel sets
''' DialogResult and closes the form, and FileName then returns the path in the textbox.
''' </summary>
Public Class AppBackupConfigurator

    Private Sub chbBackupAllApps_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chbBackupAllApps.CheckedChanged
        ' Setting the other box fires its handler, which sets this box to the value it already
        ' holds, so the handlers do not loop.
        chbBackupSelectedApps.Checked = chbBackupAllApps.Checked <> True
        chbIncludeSystemApps.Enabled = chbBackupAllApps.Checked
    End Sub

    Private Sub chbBackupSelectedApps_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chbBackupSelectedApps.CheckedChanged
        If chbBackupSelectedApps.Checked = True Then
            chbBackupAllApps.Checked = False
            lstItems.Enabled = True
        Else
            ' Unchecking selected mode re-checks all-apps mode, so one of the two modes is always
            ' checked.
            chbBackupAllApps.Checked = True
            lstItems.Enabled = False
        End If
    End Sub

    WriteOnly Property Items As String
        Set(ByVal value As String)
            ' The TextBox is used only to split the value into lines through its Lines property.
            Dim tb As New TextBox
            tb.Multiline = True
            tb.Text = value

            For Each line As String In tb.Lines
                If line = "" Then Continue For

                If line.StartsWith("package:") Then
                    ' Strips the 8-character prefix, so "package:foo" becomes "foo". The list is
                    ' never cleared, so setting Items twice adds the entries again.
                    line = line.Remove(0, 8)
                    lstItems.Items.Add(line)
                End If
            Next

        End Set
    End Property

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub AppBackupConfigurator_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Default target is backup1.ab in the user's Personal (Documents) folder.
        txtFilePath.Text = (Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\backup1.ab")
        ToolTip1.SetToolTip(txtFilePath, txtFilePath.Text)
    End Sub

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        Dim sfd As New SaveFileDialog
        With sfd
            .InitialDirectory = New IO.FileInfo(txtFilePath.Text).DirectoryName
            .Title = "Save backup file"
            .Filter = "Android backup files (*.ab)|*.ab"
        End With

        If sfd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtFilePath.Text = sfd.FileName
        End If

    End Sub

    ReadOnly Property FileName As String
        Get
            ' Returns whatever is in the textbox, whether it was typed or chosen through Browse.
            Return txtFilePath.Text
        End Get
    End Property

End Class
