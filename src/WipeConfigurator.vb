''' <summary>
''' Confirms a destructive partition wipe before closing. The wipe button asks a Yes/No warning
''' question and closes the form with OK on Yes or Cancel otherwise, and the cancel button closes
''' with Cancel.
''' </summary>
Public Class WipeConfigurator

    Private Sub btnWipe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWipe.Click
        ' Button2 (No) is the default, so pressing Enter does not approve the erase.
        If MessageBox.Show("The selected partitions will be erased and all the data will be lost permanently! Are you sure you want to proceed?", "Android Ultimate Toolbox Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
