' Stand-in for the Analog.AnalogClock control (a third-party clock control, not to be had here):
' a plain round clock face with hour, minute and second hands, drawn in the theme's dot colour on
' the back colour (or the theme image, where one is given) and redrawn every second.
Imports System.Drawing

Namespace Global.Analog

    Public Class AnalogClock
        Inherits System.Windows.Forms.Control

        Public Enum Themes
            Panasonic
        End Enum

        Public Enum Masks
            MaskTypeNone
        End Enum

        Private WithEvents Tick As New System.Windows.Forms.Timer With {.Interval = 1000, .Enabled = True}

        Public Property Theme As Themes
        Public Property ThemeDotColor As Color = Color.White
        Public Property ThemeImage As Image
        Public Property ThemeMask As Masks

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Private Sub Tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tick.Tick
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim G = e.Graphics
            G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If ThemeImage IsNot Nothing Then G.DrawImage(ThemeImage, ClientRectangle)
            Dim R As Single = Math.Min(Width, Height) / 2.0! - 4
            Dim C As New PointF(Width / 2.0!, Height / 2.0!)
            Using P As New Pen(ThemeDotColor, 2)
                G.DrawEllipse(P, C.X - R, C.Y - R, 2 * R, 2 * R)
                For I = 0 To 11
                    Dim A = I * Math.PI / 6
                    G.FillEllipse(New SolidBrush(ThemeDotColor), CSng(C.X + Math.Sin(A) * (R - 8)) - 2, CSng(C.Y - Math.Cos(A) * (R - 8)) - 2, 4, 4)
                Next
                Dim T = Date.Now
                Dim Hand = Sub(Turn As Double, Length As Single, Width_ As Single)
                               P.Width = Width_
                               G.DrawLine(P, C, New PointF(CSng(C.X + Math.Sin(Turn * 2 * Math.PI) * Length), CSng(C.Y - Math.Cos(Turn * 2 * Math.PI) * Length)))
                           End Sub
                Hand((T.Hour Mod 12 + T.Minute / 60) / 12, R * 0.5!, 4)
                Hand((T.Minute + T.Second / 60) / 60, R * 0.75!, 3)
                Hand(T.Second / 60, R * 0.85!, 1)
            End Using
        End Sub

    End Class

End Namespace
