''' <summary>
''' A modal dialog for picking which partitions to back up, one checkbox each. Start closes it with
''' an OK result only when at least one checkbox is ticked, and Cancel closes it with a Cancel
''' result.
''' </summary>
Public Class BackupConfigurator
    Private Sub btnStartBackup_Click(sender As System.Object, e As System.EventArgs) Handles btnStartBackup.Click
        Dim isAnyPartitionChosen As Boolean

        ' Only checkboxes placed directly on the form are scanned, and the loop stops at the first
        ' ticked one.
        For Each c As CheckBox In Me.Controls.OfType(Of CheckBox)
            If c.Checked = True Then
                isAnyPartitionChosen = True
                Exit For
            End If
        Next
        If isAnyPartitionChosen = False Then
            MessageBox.Show("Please select a partition to backup first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            ' With nothing ticked, the warning is shown and the form stays open, so OK always
            ' comes with a selection.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnCheckAll_Click(sender As System.Object, e As System.EventArgs) Handles btnCheckAll.Click
        ' Disabled checkboxes are skipped, so Check All never selects a partition that has been
        ' made unavailable.
        If chbBoot.Enabled Then chbBoot.Checked = True
        If chbCache.Enabled Then chbCache.Checked = True
        If chbData.Enabled Then chbData.Checked = True
        If chbRecovery.Enabled Then chbRecovery.Checked = True
        If chbSystem.Enabled Then chbSystem.Checked = True
        If chbSdcard.Enabled Then chbSdcard.Checked = True
    End Sub

    Private Sub btnUncheckAll_Click(sender As System.Object, e As System.EventArgs) Handles btnUncheckAll.Click
        ' Disabled boxes keep their current state here too, so a disabled box that is already
        ' ticked stays ticked.
        If chbBoot.Enabled Then chbBoot.Checked = False
        If chbCache.Enabled Then chbCache.Checked = False
        If chbData.Enabled Then chbData.Checked = False
        If chbRecovery.Enabled Then chbRecovery.Checked = False
        If chbSystem.Enabled Then chbSystem.Checked = False
        If chbSdcard.Enabled Then chbSdcard.Checked = False
    End Sub
End Class
