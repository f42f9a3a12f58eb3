''' <summary>
''' A modal dialog in which the caller sets ConfiguratorMode before showing the form, because the
''' Load handler reads that mode once to choose the window title and prompt wording for odexing or
''' deodexing. OK closes the dialog with DialogResult.OK only when at least one of the system app or
''' system framework checkboxes is ticked. Otherwise it shows a warning and stays open, while Cancel
''' always closes it with Cancel.
''' </summary>
Public Class DexConfigurator

    Public Enum Mode
        Odex
        Deodex
    End Enum

    Private _mode As Mode
    Public Property ConfiguratorMode() As Mode
        Get
            Return _mode
        End Get
        Set(ByVal value As Mode)
            _mode = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If chbSystemApp.Checked = False And chbSystemFramework.Checked = False Then
            MessageBox.Show("Please select a folder first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DexConfigurator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' There is no Case Else, so a value outside the enum leaves the designer's default title
        ' and label text in place.
        Select Case ConfiguratorMode
            Case Mode.Deodex
                Me.Text = "Deodex configurator"
                lblDescription.Text = "Select folders to deodex:"
            Case Mode.Odex
                Me.Text = "Odex configurator"
                lblDescription.Text = "Select folders to odex:"
        End Select
    End Sub

End Class
