' A two-button confirmation dialog whose result pair depends on DialogType: OK/Cancel, Yes/No or
' Yes/Cancel. The caller sets DialogType, Message and optionally DialogIcon before showing it.
' Load relabels the buttons from DialogType, and each click handler turns the press into the
' matching DialogResult and closes the form. DoNotAsk exposes the checkbox so the caller can read
' it once the dialog has returned.
Imports System.Windows.Forms

Public Class DoNotAskDialog
    Public Enum DialogMode
        OKCancel
        YesNo
        YesCancel
    End Enum

    Private diagtype As DialogMode
    Private diagicon As Bitmap

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The left button is always the affirmative one; for example, in YesCancel mode it returns
        ' Yes, while Cancel_Button returns Cancel.
        Select Case DialogType
            Case DialogMode.OKCancel
                Me.DialogResult = DialogResult.OK
            Case DialogMode.YesNo
                Me.DialogResult = DialogResult.Yes
            Case DialogMode.YesCancel
                Me.DialogResult = DialogResult.Yes
        End Select
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' An out-of-range DialogType matches no case, so DialogResult is not set here before
        ' Close.
        Select Case DialogType
            Case DialogMode.OKCancel
                Me.DialogResult = DialogResult.Cancel
            Case DialogMode.YesNo
                Me.DialogResult = DialogResult.No
            Case DialogMode.YesCancel
                Me.DialogResult = DialogResult.Cancel
        End Select
        Me.Close()
    End Sub

    Private Sub DoNotAskDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are assigned only at Load, so changing DialogType afterwards changes the
        ' returned results but not the button text.
        Select Case DialogType
            Case DialogMode.OKCancel
                OK_Button.Text = "OK"
                Cancel_Button.Text = "Cancel"
            Case DialogMode.YesCancel
                OK_Button.Text = "Yes"
                Cancel_Button.Text = "Cancel"
            Case DialogMode.YesNo
                OK_Button.Text = "Yes"
                Cancel_Button.Text = "No"
        End Select
    End Sub

    Public Property DialogIcon() As Bitmap
        Get
            Return diagicon
        End Get
        Set(ByVal value As Bitmap)
            ' Stores a copy, so the caller keeps ownership of the bitmap it passed, and shows it.
            diagicon = New Bitmap(value)
            picIcon.Image = diagicon
        End Set
    End Property

    Public Property DialogType() As DialogMode
        Get
            Return diagtype
        End Get
        Set(ByVal value As DialogMode)
            diagtype = value
        End Set
    End Property

    ''' <summary>
    ''' This reads the checkbox directly rather than a stored copy, so it reflects the box's state
    ''' at the moment it is queried.
    ''' </summary>
    Public ReadOnly Property DoNotAsk() As Boolean
        Get
            Return chbDoNotAsk.Checked
        End Get
    End Property

    ''' <summary>
    ''' Backed directly by the label's text with no separate field, so setting it updates the
    ''' visible message immediately.
    ''' </summary>
    Public Property Message() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
        End Set
    End Property

End Class
