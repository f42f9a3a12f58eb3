''' <summary>
''' A reusable two-button question dialog whose button captions and prompt text are set through
''' properties before it is shown. The first button returns DialogResult.Yes and the second returns
''' DialogResult.No, so callers branch on Yes or No rather than on the caption text.
''' </summary>
Public Class TwoOptionDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult is what ShowDialog hands back to the caller, so this fixed Yes
        ' stays true whatever caption Option1 gives the button.
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

    ''' <summary>
    ''' The option properties read and write the button captions directly and keep no separate
    ''' field, so a value set before ShowDialog appears on screen.
    ''' </summary>
    Public Property Option1() As String
        Get
            Return OK_Button.Text
        End Get
        Set(ByVal value As String)
            OK_Button.Text = value
        End Set
    End Property

    Public Property Option2() As String
        Get
            Return Cancel_Button.Text
        End Get
        Set(ByVal value As String)
            Cancel_Button.Text = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal value As String)
            lblDescription.Text = value
        End Set
    End Property
End Class
