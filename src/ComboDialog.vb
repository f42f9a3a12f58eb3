''' <summary>
''' Asks for one value that can be picked from the list or typed freely.
''' </summary>
Public Class ComboDialog
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' Only an empty string keeps the dialog open. Whitespace-only text is accepted.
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
            Return cboValue.Text
        End Get
    End Property

    ''' <summary>
    ''' Sets the text inside the combobox.
    ''' </summary>
    Public WriteOnly Property InitialValue() As String
        Set(ByVal value As String)
            ' The value does not have to be one of ComboBoxItems.
            cboValue.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the items in the dropdown menu.
    ''' </summary>
    Public WriteOnly Property ComboBoxItems() As String()
        Set(ByVal value As String())
            For Each itm As String In value
                ' Items are appended to any already present. A Nothing array throws.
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
End Class
