' Paints a rounded, glassy three-state button surface over the rectangle given at construction,
' tinted by a shared _Color that DrawTheme sets from the state. DrawTheme picks the colour and
' then calls DrawBackground, which lays the corners, edge strokes, a gloss wedge and translucent
' bands. It then calls DrawGlow for a bottom tint in _Color, DrawInnerBorder for 1-pixel side
' lines and, on request, DrawTextfx for faint white passes. Many strokes are new brushes handed to
' DrawVGradient, which fills one half of a box and disposes the brush. DrawBottomGroup repeats the
' edge strokes with another corner treatment, and DrawText draws the label over shadow copies.
Imports System.Drawing.Drawing2D

Public Class SoftGlassXP
    ''' <summary>
    ''' BaseRect is assigned only here, so all geometry below follows the rectangle passed at
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal Owner As Rectangle)
        BaseRect = Owner
    End Sub
    Private BaseRect As Rectangle
    ''' <summary>
    ''' Only DrawTheme writes this field, and only for Normal and Hover. A Pressed call keeps
    ''' whatever the last Normal or Hover call stored, or the field's default before any.
    ''' DrawBackground uses it as Base for non-Normal states, and DrawGlow uses it as its tint.
    ''' </summary>
    Private _Color As Color
    Private DontAnimate As Boolean

    ''' <summary>
    ''' The bottom-half start bounds.Y + bounds.Height / 2 is rounded as a whole. With bounds.Y =
    ''' Height - 15 and bounds.Height 15, Height 40 gives 32.5, which becomes 32, while Height 41
    ''' gives 33.5, which becomes 34.
    ''' </summary>
    Private Sub DrawVGradient(ByVal b As Brush, ByVal half As Integer, ByVal bounds As Rectangle, ByVal e As PaintEventArgs)
        Dim R As Rectangle
        ' Any half other than 1 or 2 leaves R as a default, empty rectangle. The brush is still
        ' disposed below, so callers must never reuse a brush they pass in.
        Select Case half
            Case 1
                ' Top
                R = New Rectangle(bounds.X, bounds.Y, bounds.Width, bounds.Height / 2)
            Case 2
                ' Down
                R = New Rectangle(bounds.X, bounds.Y + bounds.Height / 2, bounds.Width, bounds.Height / 2)
        End Select
        e.Graphics.FillRectangle(b, R)
        b.Dispose()
    End Sub
    Private Sub DrawBackground(ByVal b As PaintEventArgs, ByVal e As States)

        ' Normal uses a fixed light grey. Every other state takes _Color, which DrawTheme has just
        ' set for Hover or kept from an earlier call for Pressed.
        Dim Base As Color
        If e = States.Normal Then
            Base = Color.FromArgb(232, 232, 232)
        Else
            Base = _Color
        End If

        ' Two 8-by-8 circles at the top corners; they also give the Border brush its geometry.
        Dim EllipseRect1 As New GraphicsPath
        EllipseRect1.AddEllipse(New Rectangle(0 + 1, 0 + 1, 8, 8))
        EllipseRect1.AddEllipse(New Rectangle(BaseRect.Width - 9, 0 + 1, 8, 8))

        Dim GP2 As New GraphicsPath
        GP2.AddBeziers({New Point(1, 9), New Point(0, 6), New Point(-1, 4), New Point(-1, 0)})
        GP2.AddLineTo(New Point(0, BaseRect.Height - 1))

        Dim GP3 As New GraphicsPath
        ' GP3 sits at the lower left. It is a curve that dips just below the bottom edge plus a
        ' quarter arc in the 8-by-8 box at (0, Height - 9).
        GP3.AddBeziers({New Point(0, BaseRect.Height - 1), New Point(-1, BaseRect.Height + 4), New Point(0, BaseRect.Height + 6), New Point(1, BaseRect.Height + 9)})
        GP3.AddArc(New Rectangle(0, BaseRect.Height - 9, 8, 8), 0, 90)

        Dim GP4 As New GraphicsPath
        ' GP4 outlines a strip along the right edge, x from Width - 6 to Width - 1, running from
        ' Height - 14 to Height + 9. It is the only path filled with plain Base.
        GP4.AddBeziers({New Point(BaseRect.Width - 6, BaseRect.Height + 9), New Point(BaseRect.Width - 5, BaseRect.Height + 6), New Point(BaseRect.Width - 4, BaseRect.Height + 4), New Point(BaseRect.Width - 4, BaseRect.Height)})
        GP4.AddLineTo(New Point(BaseRect.Width - 1, BaseRect.Height - 14))
        GP4.AddLine(New Point(BaseRect.Width - 1, BaseRect.Height - 14), New Point(BaseRect.Width - 6, BaseRect.Height - 14))
        GP4.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height - 1))
        GP4.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height + 9))

        Dim GP5 As New GraphicsPath
        ' GP5 is a lower right shape: a curve from (Width - 9, Height - 1) round to (Width - 1,
        ' Height - 9), closed through the 5-pixel-wide block above it.
        GP5.AddBeziers({New Point(BaseRect.Width - 9, BaseRect.Height - 1), New Point(BaseRect.Width - 4, BaseRect.Height - 1), New Point(BaseRect.Width - 1, BaseRect.Height - 4), New Point(BaseRect.Width - 1, BaseRect.Height - 9)})
        GP5.AddLine(New Point(BaseRect.Width - 1, BaseRect.Height - 9), New Point(BaseRect.Width - 1, BaseRect.Height - 14))
        GP5.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height - 14))
        GP5.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height - 1))

        Dim GP6 As New GraphicsPath
        ' GP6 also lies along the bottom edge, spanning x from Width - 14 to Width - 1 and y from
        ' about Height - 10 to Height, and ends in a quarter arc.
        GP6.AddBeziers({New Point(BaseRect.Width - 1, BaseRect.Height - 9), New Point(BaseRect.Width - 1, BaseRect.Height - 4), New Point(BaseRect.Width - 4, BaseRect.Height - 1), New Point(BaseRect.Width - 9, BaseRect.Height - 1)})
        GP6.AddLineTo(New Point(BaseRect.Width - 9, BaseRect.Height))
        GP6.AddLine(New Point(BaseRect.Width - 9, BaseRect.Height), New Point(BaseRect.Width - 14, BaseRect.Height))
        GP6.AddLineTo(New Point(BaseRect.Width - 14, BaseRect.Height - 4))
        GP6.AddArc(New Rectangle(BaseRect.Width - 14, BaseRect.Height - 10, 9, 9), 180, 90)

        ' The gradient is laid out over the two top circles, dark grey at their centres fading to
        ' Base at their edges. This one brush fills all four corner paths below.
        Dim Border As New PathGradientBrush(EllipseRect1)
        Border.SurroundColors = New Color() {Base}
        Border.CenterColor = Color.FromArgb(80, 80, 80)
        Border.FocusScales = New PointF(0.7F, 0.2F)

        ' Corner
        b.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        '// Upper Left Corner
        b.Graphics.FillPath(Border, EllipseRect1)
        '// Lower Left Corner
        b.Graphics.FillPath(Border, GP3)
        '// Upper Right Corner
        b.Graphics.FillPath(Border, GP6)
        '// Lower Right Corner
        b.Graphics.FillPath(Border, GP5)
        b.Graphics.FillPath(New SolidBrush(Base), GP4)

        ' Border
        DrawVGradient(New LinearGradientBrush(New Rectangle(0, 0, 15, 15), Color.FromArgb(180, 180, 180), Color.FromArgb(150, 150, 150), LinearGradientMode.Vertical), 1, New Rectangle(1, 1, 15, 15), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 16, 0, 15, 15), Color.FromArgb(180, 180, 180), Color.FromArgb(150, 150, 150), LinearGradientMode.Vertical), 1, New Rectangle(BaseRect.Width - 16, 1, 15, 15), b)

        DrawVGradient(New LinearGradientBrush(New Rectangle(1, BaseRect.Height - 14, 15, 15), Color.FromArgb(150, 150, 150), Color.FromArgb(180, 180, 180), LinearGradientMode.Vertical), 2, New Rectangle(1, BaseRect.Height - 15, 15, 15), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 16, BaseRect.Height - 14, 15, 15), Color.FromArgb(150, 150, 150), Color.FromArgb(180, 180, 180), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 16, BaseRect.Height - 15, 15, 15), b)

        ' The 1-pixel side lines at x 0 and x Width - 1 use opposite halves of (x, 7, 1, Height -
        ' 22). For Height 40 that box is 18 tall, so the left line covers y 7 to 16 and the right
        ' one y 16 to 25.
        DrawVGradient(New LinearGradientBrush(New Rectangle(0, 7, 1, BaseRect.Height / 2 + 10), Color.FromArgb(180, 180, 180), Color.FromArgb(150, 150, 150), LinearGradientMode.Vertical), 1, New Rectangle(0, 7, 1, BaseRect.Height - 22), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, 7, 1, BaseRect.Height / 2 + 10), Color.FromArgb(150, 150, 150), Color.FromArgb(180, 180, 180), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 1, 7, 1, BaseRect.Height - 22), b)


        Select Case e
            Case States.Hover

                '// Gloss
                Dim Ellipse As New GraphicsPath
                ' The pie starts at 195 degrees and sweeps 118 on a 16-pixel-high ellipse, so the
                ' wedge lies along the top edge. Its green centre fades to transparent.
                Ellipse.AddPie(2, 0, BaseRect.Width - 5, 16, 180 + 15, 150 - 32)
                ' The wedge fills the top half of BaseRect. The four 8-by-4 Base patches that
                ' follow cover the corners after it, two of them reaching 2 pixels left of x 0.
                DrawVGradient(New PathGradientBrush(Ellipse) With {.CenterColor = Color.FromArgb(120, 235, 140), .SurroundColors = {Color.FromArgb(0, 0, 0, 0)}, .FocusScales = New PointF(0.7, 0.4)}, 1, BaseRect, b)

                '// Upper Left Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), -2, 0, 8, 4)
                '// Lower Left Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), -2, BaseRect.Height - 4, 8, 4)
                '// Upper Right Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), BaseRect.Width - 6, 0, 8, 4)
                '// Lower Right Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), BaseRect.Width - 6, BaseRect.Height - 4, 8, 4)

                '// TopPart
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 0, BaseRect.Width, BaseRect.Height / 2 + 4), Color.FromArgb(180, Base), Color.FromArgb(50, Base), LinearGradientMode.Vertical), 0, 0, BaseRect.Width, 13)
                ' Equal start and end colours make this band from y 11 to 60 a flat alpha-80 Base
                ' wash over the 13-pixel top band. The white Mirror band then lightens y 23 to 36
                ' using only the first quarter of its 52-pixel brush, so its alpha climbs from 50
                ' to about 57.
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 11, BaseRect.Width, 49), Color.FromArgb(80, Base), Color.FromArgb(80, Base), LinearGradientMode.Vertical), 0, 11, BaseRect.Width - 0, 49)
                '// Mirror
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 23, BaseRect.Width, 52), Color.FromArgb(50, 255, 255, 255), Color.FromArgb(80, 255, 255, 255), LinearGradientMode.Vertical), 0, 23, BaseRect.Width, 13)


                '// LowPart
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height / 2 + 2, BaseRect.Width - 0, 17), Color.FromArgb(80, Base), Color.FromArgb(220, Base), LinearGradientMode.Vertical), 0, BaseRect.Height \ 2 + 2, BaseRect.Width - 0, 17)
                ' The low band above starts at Height \ 2 + 2, but its brush starts at the rounded
                ' Height / 2 + 2; for Height 43 those are 23 and 24. This flat wash and the white
                ' Mirror after it run to Height + 2 and Height + 1.
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 19, BaseRect.Width, 21), Color.FromArgb(80, Base), Color.FromArgb(80, Base), LinearGradientMode.Vertical), 0, BaseRect.Height - 19, BaseRect.Width, 21)
                '// Mirror
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 18, BaseRect.Width - 0, 19), Color.FromArgb(60, 255, 255, 255), Color.FromArgb(80, 255, 255, 255), LinearGradientMode.Vertical), 0, BaseRect.Height - 18, BaseRect.Width - 0, 19)


            ' Pressed uses the same layering as Hover, with a slightly darker green gloss centre
            ' and higher alphas. Its middle wash starts at y 22 instead of 11 and fades from 100
            ' to 60.
            Case States.Pressed

                '// Gloss
                Dim Ellipse As New GraphicsPath
                Ellipse.AddPie(2, 0, BaseRect.Width - 5, 16, 180 + 15, 150 - 32)
                DrawVGradient(New PathGradientBrush(Ellipse) With {.CenterColor = Color.FromArgb(120, 225, 120), .SurroundColors = {Color.FromArgb(0, 0, 0, 0)}, .FocusScales = New PointF(0.7, 0.4)}, 1, BaseRect, b)

                '// Upper Left Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), -2, 0, 8, 4)
                '// Lower Left Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), -2, BaseRect.Height - 4, 8, 4)
                '// Upper Right Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), BaseRect.Width - 6, 0, 8, 4)
                '// Lower Right Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), BaseRect.Width - 6, BaseRect.Height - 4, 8, 4)

                '// TopPart
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 0, BaseRect.Width, BaseRect.Height / 2 + 4), Color.FromArgb(180, Base), Color.FromArgb(100, Base), LinearGradientMode.Vertical), 0, 0, BaseRect.Width, 13)
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 22, BaseRect.Width, 48), Color.FromArgb(100, Base), Color.FromArgb(60, Base), LinearGradientMode.Vertical), 0, 22, BaseRect.Width - 0, 48)
                '// Mirror
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 23, BaseRect.Width, 52), Color.FromArgb(50, 255, 255, 255), Color.FromArgb(80, 255, 255, 255), LinearGradientMode.Vertical), 0, 23, BaseRect.Width, 13)

                '// LowPart
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height / 2 + 2, BaseRect.Width - 0, 16), Color.FromArgb(100, Base), Color.FromArgb(220, Base), LinearGradientMode.Vertical), 0, BaseRect.Height \ 2 + 2, BaseRect.Width - 0, 16)
                ' These bands go from alpha 60 to 100 of Base, covering Height - 19 to Height + 1.
                ' A white mirror then covers Height - 18 to Height - 1.
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 19, BaseRect.Width, 20), Color.FromArgb(60, Base), Color.FromArgb(100, Base), LinearGradientMode.Vertical), 0, BaseRect.Height - 19, BaseRect.Width - 0, 20)
                '// Mirror
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 18, BaseRect.Width - 0, 17), Color.FromArgb(60, 255, 255, 255), Color.FromArgb(100, 255, 255, 255), LinearGradientMode.Vertical), 0, BaseRect.Height - 18, BaseRect.Width - 0, 17)
            ' Case Else covers Normal and any other value. Its pie is 17 pixels high, its gloss
            ' centre is white at alpha 150, and its top, low and bottom Base bands are more opaque
            ' than in Hover or Pressed.
            Case Else

                '// Gloss
                Dim Ellipse As New GraphicsPath
                Ellipse.AddPie(2, 0, BaseRect.Width - 5, 17, 180 + 15, 150 - 32)
                DrawVGradient(New PathGradientBrush(Ellipse) With {.CenterColor = Color.FromArgb(150, 255, 255, 255), .SurroundColors = {Color.FromArgb(0, 0, 0, 0)}, .FocusScales = New PointF(0.7, 0.4)}, 1, BaseRect, b)

                '// Upper Left Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), -2, 0, 8, 4)
                '// Lower Left Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), -2, BaseRect.Height - 4, 8, 4)
                '// Upper Right Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), BaseRect.Width - 6, 0, 8, 4)
                '// Lower Right Corner
                b.Graphics.FillRectangle(New SolidBrush(Base), BaseRect.Width - 6, BaseRect.Height - 4, 8, 4)

                '// TopPart
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 0, BaseRect.Width, BaseRect.Height / 2 + 4), Color.FromArgb(220, Base), Color.FromArgb(140, Base), LinearGradientMode.Vertical), 0, 0, BaseRect.Width, 13)
                ' This wash fades from alpha 140 at y 15 to 80 at y 55, carrying on from the top
                ' band, which ends at 140.
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 15, BaseRect.Width, 40), Color.FromArgb(140, Base), Color.FromArgb(80, Base), LinearGradientMode.Vertical), 0, 15, BaseRect.Width - 0, 40)
                '// Mirror
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 23, BaseRect.Width, 52), Color.FromArgb(50, 255, 255, 255), Color.FromArgb(80, 255, 255, 255), LinearGradientMode.Vertical), 0, 23, BaseRect.Width, 13)

                '// LowPart
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height / 2 + 2, BaseRect.Width - 0, 16), Color.FromArgb(140, Base), Color.FromArgb(220, Base), LinearGradientMode.Vertical), 0, BaseRect.Height \ 2 + 2, BaseRect.Width - 0, 16)
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 19, BaseRect.Width, 20), Color.FromArgb(80, Base), Color.FromArgb(140, Base), LinearGradientMode.Vertical), 0, BaseRect.Height - 19, BaseRect.Width - 0, 20)
                '// Mirror
                b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 18, BaseRect.Width - 0, 17), Color.FromArgb(60, 255, 255, 255), Color.FromArgb(100, 255, 255, 255), LinearGradientMode.Vertical), 0, BaseRect.Height - 18, BaseRect.Width - 0, 17)

        End Select

    End Sub
    ' Mac BC
    Private Sub DrawBottomGroup(ByVal b As PaintEventArgs)
        Dim EllipseRect1 As New GraphicsPath
        EllipseRect1.AddEllipse(New Rectangle(0 + 1, 0 + 1, 8, 8))
        EllipseRect1.AddEllipse(New Rectangle(BaseRect.Width - 9, 0 + 1, 8, 8))

        Dim GP2 As New GraphicsPath
        GP2.AddBeziers({New Point(1, 9), New Point(0, 6), New Point(-1, 4), New Point(-1, 0)})
        GP2.AddLineTo(New Point(0, BaseRect.Height - 1))

        Dim GP3 As New GraphicsPath
        GP3.AddBeziers({New Point(0, BaseRect.Height - 1), New Point(-1, BaseRect.Height + 4), New Point(0, BaseRect.Height + 6), New Point(1, BaseRect.Height + 9)})
        GP3.AddArc(New Rectangle(0, BaseRect.Height - 9, 8, 8), 0, 90)

        Dim GP4 As New GraphicsPath
        GP4.AddBeziers({New Point(BaseRect.Width - 6, BaseRect.Height + 9), New Point(BaseRect.Width - 5, BaseRect.Height + 6), New Point(BaseRect.Width - 4, BaseRect.Height + 4), New Point(BaseRect.Width - 4, BaseRect.Height)})
        GP4.AddLineTo(New Point(BaseRect.Width - 1, BaseRect.Height - 14))
        GP4.AddLine(New Point(BaseRect.Width - 1, BaseRect.Height - 14), New Point(BaseRect.Width - 6, BaseRect.Height - 14))
        GP4.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height - 1))
        GP4.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height + 9))

        Dim GP5 As New GraphicsPath
        GP5.AddBeziers({New Point(BaseRect.Width - 9, BaseRect.Height - 1), New Point(BaseRect.Width - 4, BaseRect.Height - 1), New Point(BaseRect.Width - 1, BaseRect.Height - 4), New Point(BaseRect.Width - 1, BaseRect.Height - 9)})
        GP5.AddLine(New Point(BaseRect.Width - 1, BaseRect.Height - 9), New Point(BaseRect.Width - 1, BaseRect.Height - 14))
        GP5.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height - 14))
        GP5.AddLineTo(New Point(BaseRect.Width - 6, BaseRect.Height - 1))

        Dim GP6 As New GraphicsPath
        GP6.AddBeziers({New Point(BaseRect.Width - 1, BaseRect.Height - 9), New Point(BaseRect.Width - 1, BaseRect.Height - 4), New Point(BaseRect.Width - 4, BaseRect.Height - 1), New Point(BaseRect.Width - 9, BaseRect.Height - 1)})
        GP6.AddLineTo(New Point(BaseRect.Width - 9, BaseRect.Height))
        GP6.AddLine(New Point(BaseRect.Width - 9, BaseRect.Height), New Point(BaseRect.Width - 14, BaseRect.Height))
        GP6.AddLineTo(New Point(BaseRect.Width - 14, BaseRect.Height - 4))
        GP6.AddArc(New Rectangle(BaseRect.Width - 14, BaseRect.Height - 10, 9, 9), 180, 90)

        ' Corner
        b.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        '// Upper Left Corner
        b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 7, 0, 2), Color.FromArgb(255, 255, 255), Color.FromArgb(255, 255, 255), 90), EllipseRect1.GetBounds)
        ' Start and end colours match, so each of these strokes is flat grey. Rounding places the
        ' two left pieces at (1, 2, 2, 4) and (1, 6, 2, 4), because the lower half of the 7-tall
        ' box starts at 5.5, which rounds to 6.
        DrawVGradient(New LinearGradientBrush(New Rectangle(1, 2, 2, 5), Color.FromArgb(138, 140, 138), Color.FromArgb(138, 140, 138), -90), 1, New Rectangle(1, 2, 2, 8), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(1, 2, 2, 5), Color.FromArgb(138, 140, 138), Color.FromArgb(138, 140, 138), -90), 2, New Rectangle(1, 2, 2, 7), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(10, 2, 6, 1), Color.FromArgb(150, 153, 150), Color.FromArgb(150, 153, 150), 180), 1, New Rectangle(10, 2, 6, 1), b)
        '// Upper Right Corner
        b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 7, 0, 2), Color.FromArgb(255, 255, 255), Color.FromArgb(255, 255, 255), 90), GP6.GetBounds)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 3, 2, 2, 5), Color.FromArgb(138, 140, 138), Color.FromArgb(138, 140, 138), -90), 1, New Rectangle(BaseRect.Width - 3, 2, 2, 8), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 3, 2, 2, 5), Color.FromArgb(138, 140, 138), Color.FromArgb(138, 140, 138), -90), 2, New Rectangle(BaseRect.Width - 3, 2, 2, 7), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 4, 2, 7, 1), Color.FromArgb(150, 153, 150), Color.FromArgb(150, 153, 150), 180), 1, New Rectangle(BaseRect.Width - 4, 2, 7, 1), b)
        '// Lower Left Corner
        b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 7, 0, 2), Color.FromArgb(255, 255, 255), Color.FromArgb(255, 255, 255), 90), GP3.GetBounds)
        ' This stroke is the bottom half of (1, Height - 13, 2, 6), that is (1, Height - 10, 2,
        ' 3).
        DrawVGradient(New LinearGradientBrush(New Rectangle(1, BaseRect.Height - 12, 2, 5), Color.FromArgb(140, 143, 140), Color.FromArgb(140, 143, 140), -90), 2, New Rectangle(1, BaseRect.Height - 13, 2, 6), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(10, BaseRect.Height - 4, 6, 1), Color.FromArgb(150, 153, 150), Color.FromArgb(150, 153, 150), 180), 2, New Rectangle(10, BaseRect.Height - 4, 6, 1), b)
        '// Lower Right Corner
        b.Graphics.FillRectangle(New LinearGradientBrush(New Rectangle(0, 7, 0, 2), Color.FromArgb(255, 255, 255), Color.FromArgb(255, 255, 255), 90), GP5.GetBounds)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 3, BaseRect.Height - 12, 2, 5), Color.FromArgb(140, 143, 140), Color.FromArgb(140, 143, 140), -90), 2, New Rectangle(BaseRect.Width - 3, BaseRect.Height - 13, 2, 6), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 4, BaseRect.Height - 4, 7, 1), Color.FromArgb(150, 153, 150), Color.FromArgb(150, 153, 150), 180), 2, New Rectangle(BaseRect.Width - 4, BaseRect.Height - 4, 7, 1), b)

        ' Border
        DrawVGradient(New LinearGradientBrush(New Rectangle(0, 0, 15, 15), Color.FromArgb(180, 180, 180), Color.FromArgb(150, 150, 150), LinearGradientMode.Vertical), 1, New Rectangle(1, 1, 15, 15), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 16, 0, 15, 15), Color.FromArgb(180, 180, 180), Color.FromArgb(150, 150, 150), LinearGradientMode.Vertical), 1, New Rectangle(BaseRect.Width - 16, 1, 15, 15), b)

        DrawVGradient(New LinearGradientBrush(New Rectangle(1, BaseRect.Height - 14, 15, 15), Color.FromArgb(150, 150, 150), Color.FromArgb(180, 180, 180), LinearGradientMode.Vertical), 2, New Rectangle(1, BaseRect.Height - 15, 15, 15), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 16, BaseRect.Height - 14, 15, 15), Color.FromArgb(150, 150, 150), Color.FromArgb(180, 180, 180), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 16, BaseRect.Height - 15, 15, 15), b)

        DrawVGradient(New LinearGradientBrush(New Rectangle(0, 7, 1, BaseRect.Height / 2 + 10), Color.FromArgb(180, 180, 180), Color.FromArgb(150, 150, 150), LinearGradientMode.Vertical), 1, New Rectangle(0, 7, 1, BaseRect.Height - 22), b)
        DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, 7, 1, BaseRect.Height / 2 + 10), Color.FromArgb(150, 150, 150), Color.FromArgb(180, 180, 180), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 1, 7, 1, BaseRect.Height - 22), b)
    End Sub
    Private Sub DrawGlow(ByVal b As PaintEventArgs)
        ' GlowPen only supplies _Color. The fill is the lower half of (0, Height - 10, Width, 12),
        ' which is y Height - 4 to Height + 2. The brush runs from transparent at Height - 10 to
        ' alpha 80 at Height, so the visible band shows roughly alpha 48 to 80.
        Dim GlowPen As New Pen(_Color, 3)
        DrawVGradient(New LinearGradientBrush(New Rectangle(0, BaseRect.Height - 10, BaseRect.Width, 10), Color.FromArgb(0, 0, 0, 0), Color.FromArgb(80, GlowPen.Color), LinearGradientMode.Vertical), 2, New Rectangle(0, BaseRect.Height - 10, BaseRect.Width, 12), b)
    End Sub
    Private Sub DrawInnerBorder(ByVal b As PaintEventArgs, ByVal e As States)
        ' Default smoothing replaces the AntiAlias left by DrawBackground, so these 1-pixel lines
        ' are drawn without antialiasing. Each side line is split into halves of (x, 2, 1, Height
        ' - 4) that darken to 120 grey at the middle. For Height 40 the halves are y 2 to 20 and y
        ' 20 to 38, with the left line at x 1 and the right at Width - 2.
        b.Graphics.SmoothingMode = SmoothingMode.Default
        ' Only the lighter end colours change with the state; any value other than these three
        ' draws no inner border.
        Select Case e
            Case States.Normal
                DrawVGradient(New LinearGradientBrush(New Rectangle(0, 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(190, 190, 190), Color.FromArgb(120, 120, 120), LinearGradientMode.Vertical), 1, New Rectangle(1, 2, 1, BaseRect.Height - 4), b)
                DrawVGradient(New LinearGradientBrush(New Rectangle(0, BaseRect.Height / 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(120, 120, 120), Color.FromArgb(190, 190, 190), LinearGradientMode.Vertical), 2, New Rectangle(1, 2, 1, BaseRect.Height - 4), b)

                DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(190, 190, 190), Color.FromArgb(120, 120, 120), LinearGradientMode.Vertical), 1, New Rectangle(BaseRect.Width - 2, 2, 1, BaseRect.Height - 4), b)
                DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, BaseRect.Height / 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(120, 120, 120), Color.FromArgb(190, 190, 190), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 2, 2, 1, BaseRect.Height - 4), b)

            Case States.Hover
                DrawVGradient(New LinearGradientBrush(New Rectangle(0, 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(160, 200, 160), Color.FromArgb(120, 120, 120), LinearGradientMode.Vertical), 1, New Rectangle(1, 2, 1, BaseRect.Height - 4), b)
                DrawVGradient(New LinearGradientBrush(New Rectangle(0, BaseRect.Height / 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(120, 120, 120), Color.FromArgb(150, 190, 150), LinearGradientMode.Vertical), 2, New Rectangle(1, 2, 1, BaseRect.Height - 4), b)

                DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(160, 200, 160), Color.FromArgb(120, 120, 120), LinearGradientMode.Vertical), 1, New Rectangle(BaseRect.Width - 2, 2, 1, BaseRect.Height - 4), b)
                DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, BaseRect.Height / 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(120, 120, 120), Color.FromArgb(150, 190, 150), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 2, 2, 1, BaseRect.Height - 4), b)

            Case States.Pressed
                DrawVGradient(New LinearGradientBrush(New Rectangle(0, 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(190, 210, 120), Color.FromArgb(120, 120, 120), LinearGradientMode.Vertical), 1, New Rectangle(1, 2, 1, BaseRect.Height - 4), b)
                DrawVGradient(New LinearGradientBrush(New Rectangle(0, BaseRect.Height / 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(120, 120, 120), Color.FromArgb(190, 210, 120), LinearGradientMode.Vertical), 2, New Rectangle(1, 2, 1, BaseRect.Height - 4), b)

                DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(190, 210, 120), Color.FromArgb(120, 120, 120), LinearGradientMode.Vertical), 1, New Rectangle(BaseRect.Width - 2, 2, 1, BaseRect.Height - 4), b)
                DrawVGradient(New LinearGradientBrush(New Rectangle(BaseRect.Width - 1, BaseRect.Height / 2, 1, BaseRect.Height / 2 - 2), Color.FromArgb(120, 120, 120), Color.FromArgb(190, 210, 120), LinearGradientMode.Vertical), 2, New Rectangle(BaseRect.Width - 2, 2, 1, BaseRect.Height - 4), b)

        End Select

    End Sub
    ' Stupid Blur
    Private Sub DrawTextfx(ByVal b As PaintEventArgs)
        ' The ellipse's top and height come from Width, not Height. For Width 100 it starts at y
        ' about 28.6 and is 98 tall. The region is then filled 13 times with white at alpha 1,
        ' calling Application.DoEvents before each pass.
        Dim BlurPath As New GraphicsPath
        BlurPath.AddEllipse(4, CSng(BaseRect.Width / 3.5), BaseRect.Width - 3, BaseRect.Width - 2)

        Dim BlurRegion As New Region(BlurPath)

        Dim Passes As Integer()

        ' ReDim Preserve on the unassigned array creates it with indices 0 to 12; its values only
        ' set the number of passes.
        ReDim Preserve Passes(12)

        For i = 0 To 12
            Passes(i) = i
        Next

        For Each Index In Passes
            Application.DoEvents()
            b.Graphics.FillRegion(New SolidBrush(Color.FromArgb(1, 255, 255, 255)), BlurRegion)
        Next
    End Sub
    Public Sub DrawTheme(ByVal e As PaintEventArgs, ByVal state As States, ByVal tcolor As Color, ByVal TextFx As Boolean)
        ' Normal stores a fixed grey and Hover stores tcolor. Pressed leaves _Color as the last
        ' Normal or Hover call set it, so the tcolor passed with Pressed is not read.
        If state = States.Normal Then

            _Color = Color.FromArgb(221, 221, 221)
        ElseIf state = States.Hover Then

            _Color = tcolor
        End If

        ' DrawBackground goes first because the glow, inner border lines and white passes are
        ' drawn over it; the label is left to DrawText.
        DrawBackground(e, state)
        DrawGlow(e)
        DrawInnerBorder(e, state)
        If TextFx Then DrawTextfx(e)
    End Sub

    Public Sub DrawText(ByVal e As PaintEventArgs, ByVal s As States, ByVal text As String, ByVal font As Font, ByVal forecolor As Color)
        ' Three dark grey copies, shifted down-right, up-left and in place, lie under the
        ' forecolor copy and give a shadow all round. Only the last two trim with an ellipsis.
        e.Graphics.DrawString(text, font, New SolidBrush(Color.FromArgb(100, 100, 100)), New Rectangle(BaseRect.X + 1, BaseRect.Y + 1, BaseRect.Width, BaseRect.Height + 1), New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        e.Graphics.DrawString(text, font, New SolidBrush(Color.FromArgb(100, 100, 100)), New Rectangle(BaseRect.X - 1, BaseRect.Y - 1, BaseRect.Width, BaseRect.Height - 1), New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        e.Graphics.DrawString(text, font, New SolidBrush(Color.FromArgb(100, 100, 100)), BaseRect, New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter})
        e.Graphics.DrawString(text, font, New SolidBrush(forecolor), BaseRect, New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter})
    End Sub
End Class
