' Paints two button looks with GDI+ onto the Graphics that a paint event hands over. Each class
' keeps a copy of the owner's rectangle from construction and draws in local coordinates from
' (0,0), using only its width and height, so a resized owner needs a new instance. A caller asks
' DrawTheme for the face in a given state and then DrawText for the caption. DrawTheme always lays
' down a background first and paints that state's layers over it, so later fills hide earlier
' ones.
Imports SButton.Render
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' Flat rectangular face with a steel-blue outline, built from gradient fills inset one or two
''' pixels and painted on top of one another.
''' </summary>
Public Class WindowsXP
    ''' <summary>
    ''' Rectangle is a structure, so this is a copy taken at construction, and later changes to the
    ''' owner's bounds are not seen here.
    ''' </summary>
    Private rect As Rectangle
    Private Focused As Boolean
    ''' <summary>
    ''' Centres the caption both ways and trims text that does not fit with an ellipsis character;
    ''' built once and reused by every DrawText call.
    ''' </summary>
    Private TextSF As StringFormat
    Sub New(ByVal Owner As Rectangle)
        rect = Owner
        TextSF = New StringFormat
        With TextSF
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
        End With
    End Sub
    ''' <summary>
    ''' Takes ownership of the brush and disposes it after the single fill, so callers pass a
    ''' freshly made brush and must not use it again. The brushes callers build span the full face,
    ''' so an inset fill starts slightly into the ramp.
    ''' </summary>
    Private Sub DrawBox(ByVal b As Brush, ByVal inset As Integer, ByVal bounds As Rectangle, ByVal e As PaintEventArgs)
        With e.Graphics
            ' Insets the fill by inset pixels on every side, so inset = 1 on a 100x30 face fills
            ' 98x28 at (1,1). Where inset * 2 exceeds a dimension, the size goes negative.
            .FillRectangle(b, inset, inset, bounds.Width - (inset * 2), bounds.Height - (inset * 2))
        End With
        b.Dispose()
    End Sub
    ''' <summary>
    ''' Outlines the outermost pixel ring: on a 100x30 face the rectangle is 99x29, and
    ''' DrawRectangle covers x 0 through 99 and y 0 through 29.
    ''' </summary>
    Private Sub DrawBorder(ByVal b As PaintEventArgs, ByVal e As States)
        With b.Graphics
            .DrawRectangle(Pens.SteelBlue, New Rectangle(0, 0, rect.Width - 1, rect.Height - 1))
        End With
    End Sub
    Private Sub DrawHeader(ByVal b As PaintEventArgs)
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Width, rect.Height), _
        Color.FromArgb(225, 239, 255), _
        Color.FromArgb(196, 224, 255), _
        LinearGradientMode.Vertical), 1, rect, b)
    End Sub
    ''' <summary>
    ''' Inset 2, so when painted after DrawHeader it hides all but a one-pixel band of the header:
    ''' on 100x30 the header fills (1,1,98,28) and this fills (2,2,96,26).
    ''' </summary>
    Private Sub DrawBottom(ByVal b As PaintEventArgs)
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Width, rect.Height), _
       Color.FromArgb(227, 243, 255), Color.FromArgb(138, 174, 239), Drawing2D.LinearGradientMode.Vertical), 2, rect, b)
    End Sub
    ''' <summary>
    ''' Two fills, the outer at inset 1 and the inner at inset 2, leave a one-pixel ring of the
    ''' first gradient around the second. No outline is drawn in this state.
    ''' </summary>
    Private Sub DrawOver(ByVal b As PaintEventArgs)
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Width, rect.Height), _
        Color.FromArgb(255, 240, 207), _
        Color.FromArgb(255, 212, 83), _
        LinearGradientMode.Vertical), 1, rect, b)
        DrawBox(New LinearGradientBrush(New Rectangle(0, 0, rect.Width, rect.Height), _
        Color.FromArgb(255, 243, 173), _
        Color.FromArgb(255, 209, 76), _
        LinearGradientMode.Vertical), 2, rect, b)
    End Sub
    Private Sub DrawDown(ByVal b As PaintEventArgs)
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Width, rect.Height), _
       Color.FromArgb(227, 243, 255), Color.FromArgb(138, 174, 239), Drawing2D.LinearGradientMode.Vertical), 1, rect, b)
        ' The brush rectangle is Height by Height, but with a vertical blend only its height sets
        ' the colour ramp, so the result matches a full-width brush.
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Height, rect.Height), _
        Color.FromArgb(193, 219, 255), _
        Color.FromArgb(191, 217, 255), _
        LinearGradientMode.Vertical), 2, rect, b)
        With b.Graphics
            ' Marks the pressed state with a 13-pixel white dot near the top right: on a face 100
            ' wide it spans x 83 to 95 and y 3 to 15.
            .FillEllipse(Brushes.White, New Rectangle(rect.Width - 17, 3, 13, 13))
        End With
    End Sub
    ''' <summary>
    ''' Base layer for every state: the same two fills that DrawDown begins with, without the dot.
    ''' </summary>
    Private Sub DrawBack(ByVal b As PaintEventArgs)
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Width, rect.Height), _
       Color.FromArgb(227, 243, 255), Color.FromArgb(138, 174, 239), Drawing2D.LinearGradientMode.Vertical), 1, rect, b)
        DrawBox(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, rect.Height, rect.Height), _
        Color.FromArgb(193, 219, 255), _
        Color.FromArgb(191, 217, 255), _
        LinearGradientMode.Vertical), 2, rect, b)
    End Sub
    ''' <summary>
    ''' Normal repaints the background with header, bottom and outline. Over covers it at the same
    ''' inset. Down adds the dot and the outline. Focus adds only the outline, and any other state
    ''' leaves the background as the face.
    ''' </summary>
    Public Sub DrawTheme(ByVal e As PaintEventArgs, ByVal state As States, ByVal TextFX As Boolean)
        DrawBack(e)
        Select Case state
            Case States.Normal
                DrawHeader(e)
                DrawBottom(e)
                DrawBorder(e, state)
            Case States.Over
                DrawOver(e)
            Case States.Down
                DrawDown(e)
                DrawBorder(e, state)
            Case States.Focus
                DrawBorder(e, state)
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Lays the caption over the full face rectangle, so TextSF centres it on top of whatever
    ''' DrawTheme painted; call it after DrawTheme or the fills would cover it.
    ''' </summary>
    Public Sub DrawText(ByVal e As PaintEventArgs, ByVal s As States, ByVal text As String, ByVal font As Font, ByVal forecolor As Color)
        With e.Graphics
            .DrawString(text, font, _
            New SolidBrush(forecolor), _
            New Rectangle(0, 0, rect.Width, rect.Height), _
            TextSF)
        End With
    End Sub
End Class
''' <summary>
''' Rounded, dark look made from stacked antialiased ellipses rather than rectangles, with an
''' outline of open-cornered lines.
''' </summary>
Public Class MSNLoginButton
    Private rect As Rectangle
    Private Focused As Boolean
    Private TextSF As StringFormat
    Sub New(ByVal Owner As Rectangle)
        rect = Owner
        TextSF = New StringFormat
        With TextSF
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
        End With
    End Sub
    ''' <summary>
    ''' Draws straight edges that stop 3 pixels short of each corner, leaving the corners open so
    ''' the ellipses beneath read as rounded. On 100x30 the top edge runs from (3,0) to (97,0) and
    ''' the left edge from (0,3) to (0,27). The pen is made from the caller's colour and disposed
    ''' here.
    ''' </summary>
    Private Sub DrawBorder(ByVal b As PaintEventArgs, ByVal e As States, ByVal g As Color)
        Dim BorderPen As New Pen(g)
        With b.Graphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .DrawLine(BorderPen, New Point(3, 0), New Point(rect.Width - 3, 0))
            .DrawLine(BorderPen, New Point(3, rect.Height - 1), New Point(rect.Width - 3, rect.Height - 1))
            .DrawLine(BorderPen, New Point(0, 3), New Point(0, rect.Height - 3))
            .DrawLine(BorderPen, New Point(rect.Width - 1, 3), New Point(rect.Width - 1, rect.Height - 3))
            .DrawLine(BorderPen, New Point(rect.Width - 1, 3), New Point(rect.Width - 1, rect.Height - 3))
        End With
        BorderPen.Dispose()
    End Sub
    ''' <summary>
    ''' White panel from y 3 down to the bottom edge: on 100x30 it spans x -1 to 97 and y 3 to 29,
    ''' hiding most of the background ellipses.
    ''' </summary>
    Private Sub DrawFacing(ByVal b As PaintEventArgs)
        With b.Graphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .FillRectangle(Brushes.White, New Rectangle(-1, 3, rect.Width - 1, rect.Height - 3))
        End With
    End Sub
    ''' <summary>
    ''' Four ellipses, each drawn over the last, build a dark rim with a lighter centre: on 100x30
    ''' they run from (1,1,97,27) down to (4,4,91,21). AntiAlias set here is a property of the
    ''' Graphics, so it stays on for the rest of this paint.
    ''' </summary>
    Private Sub DrawBack(ByVal b As PaintEventArgs)
        With b.Graphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
            New Rectangle(3, 3, rect.Width - 6, rect.Height - 6), _
            Color.Gray, _
            Color.Black, _
            LinearGradientMode.Vertical), _
                New Rectangle(1, 1, rect.Width - 3, rect.Height - 3))
            ' Same bounds as the first ellipse but with the ramp reversed, black on top; both
            ' colours are opaque, so it fully covers the first one.
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
           New Rectangle(1, 1, rect.Height - 3, rect.Height - 3), _
           Color.Black, _
           Color.Gray, _
           LinearGradientMode.Vertical), _
               New Rectangle(1, 1, rect.Width - 3, rect.Height - 3))
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
           New Rectangle(3, 3, rect.Height - 7, rect.Height - 7), _
           Color.DarkGray, _
           Color.LightGray, _
           LinearGradientMode.Vertical), _
               New Rectangle(3, 3, rect.Width - 7, rect.Height - 7))
            ' The innermost and smallest layer, light grey fading to grey, gives the face its
            ' lighter centre.
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
           New Rectangle(4, 4, rect.Height - 9, rect.Height - 9), _
           Color.LightGray, _
           Color.Gray, _
           LinearGradientMode.Vertical), _
               New Rectangle(4, 4, rect.Width - 9, rect.Height - 9))
        End With
    End Sub
    ''' <summary>
    ''' Hover variant of DrawBack: the same first two ellipses, then a Gray-to-Black inner ellipse
    ''' in place of the light centre, giving a darker face.
    ''' </summary>
    Private Sub DrawOver(ByVal b As PaintEventArgs)
        With b.Graphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
            New Rectangle(3, 3, rect.Width - 6, rect.Height - 6), _
            Color.Gray, _
            Color.Black, _
            LinearGradientMode.Vertical), _
                New Rectangle(1, 1, rect.Width - 3, rect.Height - 3))
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
           New Rectangle(1, 1, rect.Height - 3, rect.Height - 3), _
           Color.Black, _
           Color.Gray, _
           LinearGradientMode.Vertical), _
               New Rectangle(1, 1, rect.Width - 3, rect.Height - 3))
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
            New Rectangle(3, 3, rect.Height - 7, rect.Height - 7), _
            Color.Gray, _
            Color.Black, _
            LinearGradientMode.Vertical), _
                New Rectangle(3, 3, rect.Width - 7, rect.Height - 7))
        End With
    End Sub
    Private Sub DrawDown(ByVal b As PaintEventArgs)
        With b.Graphics
        End With
    End Sub
    ''' <summary>
    ''' Antialiased ellipse inset 2 on each side, with a blue-grey brush spanning the whole face; on
    ''' 100x30 it covers (2,2,96,26).
    ''' </summary>
    Private Sub DrawBottom(ByVal b As PaintEventArgs)
        With b.Graphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .FillEllipse(New Drawing2D.LinearGradientBrush( _
            New Rectangle(0, 0, rect.Width, rect.Height), _
            Color.FromArgb(81, 120, 135), _
            Color.FromArgb(150, 181, 196), _
            LinearGradientMode.Vertical), _
                New Rectangle(2, 2, rect.Width - 4, rect.Height - 4))
        End With
    End Sub
    ''' <summary>
    ''' The faces use fixed colours, and backcolor only feeds the outline. Normal and Down get the
    ''' outline, Over gets none, and Focus or any other state shows only DrawBack.
    ''' </summary>
    Public Sub DrawTheme(ByVal e As PaintEventArgs, ByVal state As States, ByVal textfx As Boolean, ByVal backcolor As Color)
        Dim back As Color
        ' BlendColor is called with 128 between the given back colour and black; the result
        ' colours the outline.
        back = BlendColor(128, backcolor, Color.Black)
        DrawBack(e)
        Select Case state
            Case States.Normal
                ' Order matters here: the white facing goes first, the border lies over its
                ' edges, and the bottom ellipse lands over the facing.
                DrawFacing(e)
                DrawBorder(e, States.Normal, back)
                DrawBottom(e)
            Case States.Over
                DrawOver(e)
            Case States.Down
                DrawDown(e)
                DrawBorder(e, States.Down, back)
            Case States.Focus
            Case Else


        End Select
    End Sub
    ''' <summary>
    ''' The caption is always white, whatever the button's colours, and TextSF centres it on the
    ''' whole face. Call this after DrawTheme so the text lands on top.
    ''' </summary>
    Public Function DrawText(ByVal e As PaintEventArgs, ByVal s As States, ByVal text As String, ByVal font As Font)
        With e.Graphics
            .DrawString(text, font, Brushes.White, New Rectangle(0, 0, rect.Width, rect.Height), TextSF)
        End With
    End Function
End Class
