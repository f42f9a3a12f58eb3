''' <summary>
''' Shows a status message in a label; when the WaitForDevice setting is on, key presses reach a
''' handler that sets the shared Toolbox.quitWait flag.
''' </summary>
Public Class StatusForm
    Public Property Status() As String
        Get
            Return lblStatus.Text
        End Get
        Set(ByVal value As String)
            lblStatus.Text = value
        End Set
    End Property

    Private Sub StatusForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Toolbox.quitWait = True
    End Sub

    Private Sub StatusForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.WaitForDevice Then
            ' Without KeyPreview, keys typed while a child control has focus would not reach the
            ' form's KeyPress handler.
            Me.KeyPreview = True
        End If
    End Sub
End Class
