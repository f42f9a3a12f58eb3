Imports Android_Ultimate_Toolbox_Pro

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithItsControlsAndImages()
        Dim box As Toolbox = ShowToolbox()
        Dim shown = OnUI(Function() New With {
            .Visible = box.Visible,
            .Icon = box.Icon IsNot Nothing,
            .Images = {box.PictureBox1.Image, box.picMenu.Image, box.SettingsToolStripMenuItem.Image, box.AboutToolStripMenuItem.Image}.All(Function(i) i IsNot Nothing),
            .Buttons = box.Controls.OfType(Of Button)().Concat(box.Controls.OfType(Of GroupBox)().SelectMany(Function(g) g.Controls.OfType(Of Button)())).Count(),
            .Splash = New SplashScreen1().BackgroundImage IsNot Nothing})
        Assert.True(shown.Visible)
        Assert.True(shown.Icon)
        Assert.True(shown.Images)
        Assert.True(shown.Splash)
        Assert.Equal(35, shown.Buttons)
    End Sub

End Class
