' Paints a three-state button surface onto a paint event's Graphics, taking all geometry from the
' rectangle given at construction. DrawTheme is the entry point. It fills and outlines the
' background for the state, may add a hover wash, then lays the top glow, shine, evolve ellipse
' and gloss over it as translucent white or warm gradients. Several of these layers hand a new
' brush to DrawVGradient, which fills the top or bottom half of a box and then disposes the brush.
' DrawText stacks four centred copies of a string to give a raised look.
Imports System.Drawing.Drawing2D

Public Class LiquidChromeXP

    ''' <summary>
    ''' BaseRect is assigned only here, so every later drawing uses the rectangle passed in at
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal Owner As Rectangle)
        BaseRect = Owner
    End Sub

    ''' <summary>
    ''' DrawTheme's hover branch sets this True, and the end of every DrawTheme call sets it back to
    ''' False, so each hovered paint enters that branch afresh.
    ''' </summary>
    Private DontAnimate As Boolean
    Private BaseRect As Rectangle
    ''' <summary>
    ''' Fills the top half (half = 1) or the bottom half (half = 2) of bounds with b. Any other half
    ''' leaves R as an empty rectangle. The brush keeps its own geometry, so bounds only decides
    ''' which pixels get painted.
    ''' </summary>
    Private Sub DrawVGradient(ByVal b As Brush, ByVal half As Integer, ByVal bounds As Rectangle, ByVal e As PaintEventArgs)
        Dim R As Rectangle
        Select Case half
            Case 1
                ' Top
                R = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height / 2)
            Case 2
                ' Down
                R = New Rectangle(bounds.X, bounds.Y + bounds.Height / 2, bounds.Width, bounds.Height / 2)
        End Select
        e.Graphics.FillRectangle(b, R)
        ' The brush is disposed after this single fill, so callers pass a freshly created brush
        ' and must not use it again.
        b.Dispose()
    End Sub
    Private Sub DrawBackground(ByVal b As PaintEventArgs, ByVal e As States)
        Dim BorderPen As New Pen(Color.FromArgb(186, 188, 186), 1)
        Dim LightPen As New Pen(Color.FromArgb(216, 218, 216), 1)


#Region "Background"
        Select Case e
            Case States.Normal
                b.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(240, 240, 240)), BaseRect)
            Case States.Hover
                b.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(253, 246, 227)), BaseRect)
            Case States.Pressed
                b.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(248, 236, 199)), BaseRect)
        End Select
#End Region
#Region "Border"
        Select Case e
            Case States.Normal
                ' Each border case turns smoothing off and draws a 2-pixel pen centred on
                ' BaseRect's outline; only the colour changes by state. A state other than Normal,
                ' Hover or Pressed gets neither fill nor border.
                b.Graphics.SmoothingMode = SmoothingMode.None

                b.Graphics.DrawRectangle(New Pen(Color.FromArgb(186, 188, 186), 2), BaseRect)

            Case States.Hover
                b.Graphics.SmoothingMode = SmoothingMode.None

                b.Graphics.DrawRectangle(New Pen(Color.FromArgb(252, 176, 3), 2), BaseRect)
            Case States.Pressed
                b.Graphics.SmoothingMode = SmoothingMode.None

                b.Graphics.DrawRectangle(New Pen(Color.FromArgb(226, 155, 2), 2), BaseRect)
        End Select
#End Region
    End Sub
    Private Sub DrawGlow(ByVal b As PaintEventArgs)
        Dim Glow As New Drawing2D.GraphicsPath

        Dim Helfe As Integer = ((BaseRect.Y) + ((BaseRect.Height / 2) - 8)) - 10

        DrawVGradient(New LinearGradientBrush(New Rectangle(0 + 2, Helfe, BaseRect.Width, 50), Color.FromArgb(100, 255, 255, 255), Color.FromArgb(30, 255, 255, 255), LinearGradientMode.Vertical), 1, New Rectangle(2, 2, BaseRect.Width, BaseRect.Height), b)

        Glow.AddEllipse(New Rectangle(4, BaseRect.Height / 2 - 3, BaseRect.Width - 8, BaseRect.Height / 2 - 5))

        DrawVGradient(New PathGradientBrush(Glow) With {.SurroundColors = {Color.FromArgb(00, 255, 255, 255)}, .CenterColor = Color.FromArgb(100, 255, 255, 255), .FocusScales = New PointF(0.0F, 1)}, 2, New Rectangle(3, 2, BaseRect.Width - 7, BaseRect.Height - 7), b)

    End Sub
    Private Sub DrawGloss(ByVal b As PaintEventArgs)
        Dim Ring As Color = Color.FromArgb(255, 255, 255)
        Dim RingBrush As New SolidBrush(Ring)
        Dim Pen As New Pen(RingBrush, 1)

        Dim Helfe As Integer = ((BaseRect.Y) + ((BaseRect.Height / 2) - 8)) - 10

        ' With Y 0 and Height 40, Helfe is 2, so the brush runs from y 27 to 62. The filled band
        ' is the lower half of (2, 25, Width, 40), which is y 45 to 65.
        DrawVGradient(New LinearGradientBrush(New Rectangle(0, Helfe + 25, BaseRect.Width, 35), Color.FromArgb(65, 255, 255, 255), Color.FromArgb(13, 255, 255, 255), LinearGradientMode.Vertical), 2, New Rectangle(2, 25, BaseRect.Width, BaseRect.Height), b)

    End Sub
    Private Sub DrawShine(ByVal b As PaintEventArgs)
        Dim Ring As Color = Color.FromArgb(255, 255, 255)
        Dim RingBrush As New SolidBrush(Ring)
        Dim Pen As New Pen(RingBrush, 1)
        Dim Helfe As Integer = ((BaseRect.Y) + ((BaseRect.Height / 2) - 8)) - 10
        ' The AntiAlias mode set here stays on the shared Graphics for Evolve and Gloss. With
        ' Height 40 the fill covers y 12 to 24, and the brush goes from alpha 130 at y 12 to 200
        ' at y 23.
        b.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        b.Graphics.FillRectangle(New LinearGradientBrush(New Point(3, 12), New Point(3, BaseRect.Height / 2 + 3), Color.FromArgb(130, 255, 255, 255), Color.FromArgb(200, 255, 255, 255)), 3, 12, BaseRect.Width - 7, BaseRect.Height \ 2 - 8)
    End Sub
    ' Here You Change The Color Settings!.
    Private Sub DrawTopglow(ByVal b As PaintEventArgs, ByVal e As States)
        ' Only Hover and Pressed draw anything. Brush ends use rounded / while fill heights use
        ' truncating \. For Height 40, the hover fill covers y 4 to 24 with its brush ending at y
        ' 20, and the pressed brush ends at y 27.
        Select Case e
            Case States.Hover
                b.Graphics.FillRectangle(New LinearGradientBrush(New Point(2, 4), New Point(2, BaseRect.Height / 2), Color.FromArgb(120, 255, 255, 255), Color.FromArgb(255, 255, 220, 160)), 2, 4, BaseRect.Width - 6, BaseRect.Height \ 2)
            Case States.Pressed
                b.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                b.Graphics.FillRectangle(New LinearGradientBrush(New Point(2, 4), New Point(2, BaseRect.Height / 2 + 7), Color.FromArgb(10, 255, 200, 80), Color.FromArgb(240, 255, 200, 80)), 3, 4, BaseRect.Width - 6, BaseRect.Height \ 2)
        End Select
    End Sub
    Private Sub DrawEvolve(ByVal b As PaintEventArgs)
        Dim EvolvePath As New GraphicsPath
        ' The ellipse has fixed coordinates that do not follow BaseRect. It is painted within the
        ' top half of (6, Height/2 - 10, Width - 2, Height - 6), which for Height 40 is (6, 10,
        ' Width - 2, 17).
        EvolvePath.AddEllipse(17, 8, 74, 71)
        Me.DrawVGradient(New PathGradientBrush(EvolvePath) With {.SurroundColors = New Color() {Color.FromArgb(5, 255, 255, 255)}, .CenterColor = Color.FromArgb(80, 255, 255, 255), .FocusScales = New PointF(0.7, 0.25)}, 1, New Rectangle(6, BaseRect.Height / 2 - 10, BaseRect.Width - 2, BaseRect.Height - 6), b)
    End Sub
    Public Sub DrawTheme(ByVal e As PaintEventArgs, ByVal state As States, ByVal textfx As Boolean)
        ' The background is opaque, so it goes first: the hover wash, the top glow and then the
        ' translucent white Shine, Evolve and Gloss all lie over it.
        DrawBackground(e, state)
        ' When hovering with DontAnimate False, the loop body runs once. It lets pending window
        ' messages run through Application.DoEvents and sets the flag, which stays True until the
        ' end of this call.
        If state = States.Hover Then
            If DontAnimate = False Then
                Do Until DontAnimate = True
                    Application.DoEvents()
                    DontAnimate = True
                Loop
            End If

        End If

        If state = States.Hover Then
            If textfx = True Then
                ' For Y 0 and Height 40, Helfe is 2, so this wash fills (2, 2, Width, 20) and
                ' fades from alpha 100 towards 30 over a 60-pixel brush.
                Dim Helfe As Integer = ((BaseRect.Y) + ((BaseRect.Height / 2) - 8)) - 10

                DrawVGradient(New LinearGradientBrush(New Rectangle(0 + 2, Helfe, BaseRect.Width, 60), Color.FromArgb(100, 255, 255, 255), Color.FromArgb(30, 255, 255, 255), LinearGradientMode.Vertical), 1, New Rectangle(2, 2, BaseRect.Width, BaseRect.Height), e)

            End If
        End If

        DrawTopglow(e, state)
        DrawShine(e)
        DrawEvolve(e)
        DrawGloss(e)

        DontAnimate = False

    End Sub
    ' Here You Change The TextColor Settings!.
    Public Function DrawText(ByVal e As PaintEventArgs, ByVal s As States, ByVal text As String, ByVal font As Font, ByVal forecolor As Color) As Object
        ' Four centred copies stack up: dark grey shifted down-right, light grey shifted up-left,
        ' dark grey in place, then forecolor on top. Only the last two trim with an ellipsis.
        e.Graphics.DrawString(text, font, New SolidBrush(Color.FromArgb(100, 100, 100)), New Rectangle(BaseRect.X + 1, BaseRect.Y + 1, BaseRect.Width, BaseRect.Height + 1), New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        e.Graphics.DrawString(text, font, New SolidBrush(Color.FromArgb(200, 200, 200)), New Rectangle(BaseRect.X - 1, BaseRect.Y - 1, BaseRect.Width, BaseRect.Height - 1), New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        e.Graphics.DrawString(text, font, New SolidBrush(Color.FromArgb(100, 100, 100)), BaseRect, New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter})
        e.Graphics.DrawString(text, font, New SolidBrush(forecolor), BaseRect, New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter})

    End Function
End Class
