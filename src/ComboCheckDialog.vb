''' <summary>
''' Same as ComboDialog plus a checkbox. The checkbox state can still be read after Cancel.
''' </summary>
Public Class ComboCheckDialog
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' Only an empty string blocks OK. Whitespace-only text is accepted.
        If TextValue = "" Then
            MessageBox.Show("Please enter a value first.", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gets the value inside the combobox.
    ''' </summary>
    Public ReadOnly Property TextValue() As String
        Get
            ' This is the typed text, which need not match any list entry.
            Return cboValue.Text
        End Get
    End Property

    ''' <summary>
    ''' Sets the text inside the combobox.
    ''' </summary>
    Public WriteOnly Property InitialValue() As String
        Set(ByVal value As String)
            cboValue.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the items in the dropdown menu.
    ''' </summary>
    Public WriteOnly Property ComboBoxItems() As String()
        Set(ByVal value As String())
            ' Items are appended to any already present. A Nothing array throws.
            For Each itm As String In value
                cboValue.Items.Add(itm)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value in the description label.
    ''' </summary>
    Public Property Description() As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal value As String)
            lblDescription.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets if the checkbox is checked.
    ''' </summary>
    Public Property CheckBoxChecked() As Boolean
        Get
            Return CheckBox1.Checked
        End Get
        Set(ByVal value As Boolean)
            ' The checkbox starts unchecked and reads "CheckBox1" unless CheckBoxDescription is
            ' set.
            CheckBox1.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the checkbox's description.
    ''' </summary>
    Public Property CheckBoxDescription As String
        Get
            Return CheckBox1.Text
        End Get
        Set(ByVal value As String)
            CheckBox1.Text = value
        End Set
    End Property
End Class
