''' <summary>
''' Prompts for a single text value: the caller sets Description and InitialValue, shows the dialog,
''' and reads TextValue when the result is OK.
''' </summary>
Public Class TextDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An empty box keeps the dialog open with a warning, so OK never returns empty text,
        ' though whitespace-only text still passes.
        If TextValue = "" Then
            MessageBox.Show("Please enter a value first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' On Cancel the text box keeps whatever was typed, so TextValue carries the entered value
        ' only after an OK result.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property Description() As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal value As String)
            lblDescription.Text = value
        End Set
    End Property

    Public ReadOnly Property TextValue() As String
        Get
            Return txtValue.Text
        End Get
    End Property

    Public WriteOnly Property InitialValue() As String
        Set(ByVal value As String)
            txtValue.Text = value
        End Set
    End Property

End Class
