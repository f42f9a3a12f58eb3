' Shows the app's stored settings in checkboxes and a combo box, saves them back on Apply, and can
' restart the Android controller in the background. On load, each control is filled from
' My.Settings, a saved framework folder that no longer exists is cleared, and a hidden spinner is
' added. The restart button starts a worker thread, shows the spinner and disables the form. The
' worker raises ServicesRestarted, and its handler moves to the UI thread to report the result and
' enable the form again. Framework browsing is handed to the Toolbox form's GetFramework on its
' own thread.
Imports RegawMOD.Android
Imports MRG.Controls.UI

Public Class Settings
    Public WithEvents circle As New LoadingCircle

    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chbWaitForDevice.Checked = My.Settings.WaitForDevice
        chbRebootDevice.Checked = My.Settings.RebootAfterFlash
        ' FileSorting holds an index into cboSorting.Items, so the stored value must be a valid
        ' position in that list.
        cboSorting.SelectedItem = cboSorting.Items(My.Settings.FileSorting)
        chbAutoUpdateCheck.Checked = My.Settings.AutoUpdateCheck
        chbShowGrid.Checked = My.Settings.ShowGrid
        chbDeleteUnsignedAPKs.Checked = My.Settings.DeleteUnsignedAPK
        chbSignAfterRepack.Checked = My.Settings.SignAfterRepack
        chbAskForFrameworkDependencies.Checked = My.Settings.AskForFrameworkDependencies
        chbUseFrameworkForUnpack.Checked = My.Settings.UseFrameworkForUnpackRepack
        chbZipalignAfterDeodex.Checked = My.Settings.ZipalignAfterDeodex
        ' An empty path means no framework is set; a path whose folder has gone is reset to empty
        ' and saved, so the text box never shows a missing folder.
        If My.Settings.FrameworkLocation <> "" Then
            If Not My.Computer.FileSystem.DirectoryExists(My.Settings.FrameworkLocation) Then
                My.Settings.FrameworkLocation = ""
            End If
            My.Settings.Save()
        End If
        txtFrameworkLocation.Text = My.Settings.FrameworkLocation
        ' The spinner stays idle until Active is set by the restart button.
        With circle
            .Location = New Point(186, 268)
            .StylePreset = LoadingCircle.StylePresets.IE7
            .SpokeThickness = 4
            .NumberSpoke = 36
            .InnerCircleRadius = 8
            .OuterCircleRadius = 9
            .RotationSpeed = 20
            .Color = Color.DeepSkyBlue
            .Size = New Size(24, 24)
        End With
        Me.Controls.Add(circle)
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        My.Settings.WaitForDevice = chbWaitForDevice.Checked
        My.Settings.RebootAfterFlash = chbRebootDevice.Checked
        My.Settings.FileSorting = cboSorting.SelectedIndex
        My.Settings.AutoUpdateCheck = chbAutoUpdateCheck.Checked
        My.Settings.ShowGrid = chbShowGrid.Checked
        My.Settings.DeleteUnsignedAPK = chbDeleteUnsignedAPKs.Checked
        My.Settings.SignAfterRepack = chbSignAfterRepack.Checked
        My.Settings.AskForFrameworkDependencies = chbAskForFrameworkDependencies.Checked
        My.Settings.UseFrameworkForUnpackRepack = chbUseFrameworkForUnpack.Checked
        My.Settings.ZipalignAfterDeodex = chbZipalignAfterDeodex.Checked
        My.Settings.Save()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnRestartAndroidServices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestartAndroidServices.Click
        ' The restart runs off the UI thread; the form stays disabled until the ServicesRestarted
        ' handler enables it, which blocks a second restart meanwhile.
        Dim t As New Threading.Thread(AddressOf RestartServices)
        t.Start()
        circle.Active = True
        Me.Enabled = False
    End Sub

    Private Event ServicesRestarted(ByVal successful As Boolean, ByVal message As String)

    Private Sub RestartServices()
        Try
            ' The current controller is disposed before Toolbox.android takes
            ' AndroidController.Instance; an exception at either step goes to the failure branch.
            Toolbox.android.Dispose()
            Toolbox.android = AndroidController.Instance
            RaiseEvent ServicesRestarted(True, "")
        Catch ex As Exception
            RaiseEvent ServicesRestarted(False, ex.Message)
        End Try
    End Sub

    Private Sub RestartServices_ServicesRestarted(ByVal successful As Boolean, ByVal message As String) Handles Me.ServicesRestarted
        ' The event is raised on the worker thread, so the handler calls itself again through
        ' Invoke with the same arguments before it touches any controls.
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, String)(AddressOf RestartServices_ServicesRestarted), successful, message)
        Else
            If successful Then
                MessageBox.Show("Android services restarted successfully!", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Android serices haven't restarted successfully! Error message: " & message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            ' Both outcomes reach this point, so the spinner always stops and the form is always
            ' enabled again.
            circle.Active = False
            Me.Enabled = True
        End If
    End Sub

    Private Sub btnBrowseForFramework_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseForFramework.Click
        Dim t As New Threading.Thread(AddressOf My.Forms.Toolbox.GetFramework)
        ' Start passes "settings" as the single object argument that GetFramework receives.
        t.Start("settings")
    End Sub
End Class
