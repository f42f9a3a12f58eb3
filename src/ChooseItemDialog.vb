''' <summary>
''' Shows a list built from a multi-line text value, filtered by Mode, and returns the texts of the
''' rows the user selects. Mode is read while Items is being set, so it must be assigned before
''' Items. A field left unset defaults to System, the enum's zero value. OK stores the selection in
''' ChosenItem before closing, and Cancel leaves ChosenItem untouched.
''' </summary>
Public Class ChooseItemDialog
    Public Enum DialogMode
        System = 0
        User = 1
    End Enum
    Public Mode As DialogMode
    Private _chosenItem As String()
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' With nothing selected the dialog stays open, so an OK result always comes with at least
        ' one chosen item.
        If lstItems.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select some items first", "Android Ultimate Toolbox Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Else
            Dim items As New List(Of String)
            For Each itm As ListViewItem In lstItems.SelectedItems
                items.Add(itm.Text)
            Next

            _chosenItem = items.ToArray
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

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
    ''' Sets the items in the listview.
    ''' </summary>
    Public WriteOnly Property Items As String
        Set(ByVal value As String)
            ' A multiline TextBox is used only to split the text into lines.
            Dim txt As New TextBox
            txt.Multiline = True
            txt.Text = value
            For Each line As String In txt.Lines
                ' Blank lines are skipped in both modes.
                If line = "" Then Continue For

                Select Case Mode
                    Case DialogMode.User
                        ' Only lines with the prefix are kept, and the 8 characters of "package:"
                        ' are removed, so "package:abc" becomes "abc".
                        If line.StartsWith("package:") Then
                            line = line.Remove(0, 8)
                        Else
                            Continue For
                        End If

                    Case DialogMode.System
                        ' In System mode, only lines ending in ".apk" are added, unchanged.
                        If line.EndsWith(".apk") = False Then Continue For
                End Select

                lstItems.Items.Add(line)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Gets which items were selected.
    ''' </summary>
    Public ReadOnly Property ChosenItem As String()
        Get
            ' This is Nothing until OK succeeds, so it stays Nothing after Cancel.
            Return _chosenItem
        End Get
    End Property
End Class
