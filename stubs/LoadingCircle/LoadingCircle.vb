' Stand-in for the MRG.Controls.UI LoadingCircle control, which is not served here. It holds only
' the members that the Settings window sets: a ring of spokes that turns while Active.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace MRG.Controls.UI

    Public Class LoadingCircle
        Inherits Control

        ''' <summary>
        ''' This stub has only Custom and IE7, while the MRG LoadingCircle enum also offers MacOSX
        ''' and Firefox presets.
        ''' </summary>
        Public Enum StylePresets
            Custom
            IE7
        End Enum

        Private ReadOnly timer As New Timer
        Private _active As Boolean
        Private _preset As StylePresets
        Private firstSpoke As Integer

        Public Property Color As Color = Color.DarkGray
        Public Property OuterCircleRadius As Integer = 10
        Public Property InnerCircleRadius As Integer = 8
        Public Property NumberSpoke As Integer = 10
        Public Property SpokeThickness As Integer = 4

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            RotationSpeed = 100
            AddHandler timer.Tick, Sub()
                                       firstSpoke = (firstSpoke + 1) Mod Math.Max(NumberSpoke, 1)
                                       Invalidate()
                                   End Sub
        End Sub

        ''' <summary>
        ''' Milliseconds between two steps of the turn.
        ''' </summary>
        Public Property RotationSpeed As Integer
            Get
                Return timer.Interval
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then timer.Interval = value
            End Set
        End Property

        Public Property Active As Boolean
            Get
                Return _active
            End Get
            Set(ByVal value As Boolean)
                _active = value
                timer.Enabled = value
                Invalidate()
            End Set
        End Property

        Public Property StylePreset As StylePresets
            Get
                Return _preset
            End Get
            Set(ByVal value As StylePresets)
                _preset = value
                If value = StylePresets.IE7 Then
                    NumberSpoke = 24
                    SpokeThickness = 4
                    InnerCircleRadius = 7
                    OuterCircleRadius = 8
                End If
            End Set
        End Property

        ''' <summary>
        ''' Draws the spokes from the inner to the outer radius; the leading spoke is darkest and
        ''' the others fade behind it. Nothing is drawn while inactive.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not _active OrElse NumberSpoke <= 0 Then Return
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Dim centre As New PointF(Width / 2.0F, Height / 2.0F)
            For i As Integer = 0 To NumberSpoke - 1
                Dim angle As Double = 2 * Math.PI * ((firstSpoke + i) Mod NumberSpoke) / NumberSpoke
                Dim alpha As Integer = 255 * (i + 1) \ NumberSpoke
                Using pen As New Pen(Color.FromArgb(alpha, Color), SpokeThickness)
                    pen.StartCap = LineCap.Round
                    pen.EndCap = LineCap.Round
                    e.Graphics.DrawLine(pen,
                        centre.X + CSng(InnerCircleRadius * Math.Cos(angle)), centre.Y + CSng(InnerCircleRadius * Math.Sin(angle)),
                        centre.X + CSng(OuterCircleRadius * Math.Cos(angle)), centre.Y + CSng(OuterCircleRadius * Math.Sin(angle)))
                End Using
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
