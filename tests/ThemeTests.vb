Public Class ThemeTests
    Private Shared ReadOnly Face As New Rectangle(0, 0, 120, 40)
    Private Shared ReadOnly Caption As New Font(FontFamily.GenericSansSerif, 16, FontStyle.Bold)

    ' Paints as a control's paint handler does, into a bitmap of the face's size.
    Private Shared Function Paint(ByVal draw As Action(Of PaintEventArgs), Optional ByVal height As Integer = 40) As Bitmap
        Dim bmp As New Bitmap(Face.Width, height)
        Using g = Graphics.FromImage(bmp)
            draw(New PaintEventArgs(g, New Rectangle(0, 0, Face.Width, height)))
        End Using
        Return bmp
    End Function

    ' How many pixels of a pass the test against the same pixel of b.
    Private Shared Function Count(ByVal a As Bitmap, ByVal b As Bitmap, ByVal test As Func(Of Color, Color, Boolean)) As Integer
        Dim n = 0
        For y = 0 To a.Height - 1
            For x = 0 To a.Width - 1
                If test(a.GetPixel(x, y), b.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    Private Shared Function Lighter(ByVal a As Bitmap, ByVal b As Bitmap) As Integer
        Return Count(a, b, Function(p, q) p.GetBrightness() > q.GetBrightness())
    End Function

    ' Whether DrawText, painting alone, leaves pixels in the caption colour c.
    Private Shared Function Captioned(ByVal c As Color, ByVal draw As Action(Of PaintEventArgs)) As Boolean
        Dim bmp = Paint(draw)
        Return Count(bmp, bmp, Function(p, q) p.ToArgb() = c.ToArgb()) > 0
    End Function

    Private Shared Sub AssertColor(ByVal expected As Color, ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer)
        Assert.Equal(expected.ToArgb(), bmp.GetPixel(x, y).ToArgb())
    End Sub

    <Fact>
    Public Sub WindowsXPPaintsEachStateAndTheCaption()
        Dim t As New WindowsXP(Face)
        Dim normal = Paint(Sub(e) t.DrawTheme(e, States.Normal, False))
        Dim over = Paint(Sub(e) t.DrawTheme(e, States.Over, False))
        Dim down = Paint(Sub(e) t.DrawTheme(e, States.Down, False))
        Dim focus = Paint(Sub(e) t.DrawTheme(e, States.Focus, False))
        ' The SteelBlue border, the deep blue of Normal's bottom gradient, the gold Over face with
        ' no border, Down's white dot at (103, 3, 13, 13), and Focus on the light back alone.
        For Each b In {normal, down, focus}
            AssertColor(Color.SteelBlue, b, 0, 20)
        Next
        Assert.True(normal.GetPixel(60, 30).R < 180)
        Assert.Equal(0, over.GetPixel(0, 20).A)
        Assert.Equal(255, over.GetPixel(60, 20).R)
        Assert.True(over.GetPixel(60, 20).B < 160)
        AssertColor(Color.White, down, 109, 9)
        Assert.NotEqual(Color.White.ToArgb(), focus.GetPixel(109, 9).ToArgb())
        Assert.True(focus.GetPixel(60, 30).R > 185)
        Assert.True(Captioned(Color.Red, Sub(e) t.DrawText(e, States.Normal, "SButton", Caption, Color.Red)))
    End Sub

    <Fact>
    Public Sub MSNLoginButtonBorderFollowsTheBackColourAndTheCaptionIsWhite()
        Dim t As New MSNLoginButton(Face)
        ' The border, top, left and bottom, is BlendColor(128, backcolor, Black): half of each channel.
        Dim normal = Paint(Sub(e) t.DrawTheme(e, States.Normal, False, Color.Red))
        For Each p In {New Point(60, 0), New Point(0, 20), New Point(60, 39)}
            AssertColor(Color.FromArgb(128, 0, 0), normal, p.X, p.Y)
        Next
        Dim down = Paint(Sub(e) t.DrawTheme(e, States.Down, False, Color.FromArgb(0, 200, 100)))
        AssertColor(Color.FromArgb(0, 100, 50), down, 60, 0)
        Assert.True(Captioned(Color.White, Sub(e) t.DrawText(e, States.Down, "SButton", Caption)))
    End Sub

    <Fact>
    Public Sub MSNLoginButtonRefusesAHeightOfNine()
        Dim t As New MSNLoginButton(New Rectangle(0, 0, 120, 9))
        Assert.ThrowsAny(Of ArgumentException)(Sub() Paint(Sub(e) t.DrawTheme(e, States.Normal, False, Color.Red), 9))
    End Sub

    <Fact>
    Public Sub LiquidChromeXPPaintsEachStateAndTheCaption()
        Dim t As New LiquidChromeXP(Face)
        Dim normal = Paint(Sub(e) t.DrawTheme(e, States.Normal, False))
        ' Over and Down, the names WindowsXP's caller passes, paint the Hover and Pressed faces.
        Dim hover = Paint(Sub(e) t.DrawTheme(e, States.Over, False))
        Dim pressed = Paint(Sub(e) t.DrawTheme(e, States.Down, False))
        AssertColor(Color.FromArgb(186, 188, 186), normal, 0, 20)
        AssertColor(Color.FromArgb(240, 240, 240), normal, 60, 32)
        AssertColor(Color.FromArgb(252, 176, 3), hover, 0, 20)
        AssertColor(Color.FromArgb(253, 246, 227), hover, 60, 32)
        AssertColor(Color.FromArgb(226, 155, 2), pressed, 0, 20)
        AssertColor(Color.FromArgb(248, 236, 199), pressed, 60, 32)
        Assert.True(Captioned(Color.Red, Sub(e) t.DrawText(e, States.Normal, "SButton", Caption, Color.Red)))
    End Sub

    <Fact>
    Public Sub LiquidChromeXPShowsTheHoverWashAndThePressedGlow()
        Dim t As New LiquidChromeXP(Face)
        Dim plain = Paint(Sub(e) t.DrawTheme(e, States.Hover, False))
        Dim washed = Paint(Sub(e) t.DrawTheme(e, States.Hover, True))
        Assert.True(Lighter(washed, plain) > 0)
        Dim pressed = Paint(Sub(e) t.DrawTheme(e, States.Pressed, False))
        ' Row 10 is above Shine: the glow's orange over the background (blue 199) lowers the blue.
        Assert.True(pressed.GetPixel(60, 10).B < 190)
    End Sub

    <Fact>
    Public Sub SoftGlassXPPressedReusesTheHoverColour()
        Dim t As New SoftGlassXP(Face)
        AssertColor(Color.Navy, Paint(Sub(e) t.DrawTheme(e, States.Hover, Color.Navy, False)), 3, 0)
        ' Pressed layers Base at alpha 180 over the Base corner patch, which may round by one.
        Dim pressed = Paint(Sub(e) t.DrawTheme(e, States.Pressed, Color.Red, False)).GetPixel(3, 0)
        Assert.Equal(0, pressed.R + pressed.G)
        Assert.InRange(pressed.B, 127, 129)
        Assert.True(Captioned(Color.Red, Sub(e) t.DrawText(e, States.Normal, "SButton", Caption, Color.Red)))
    End Sub

    <Fact>
    Public Sub SoftGlassXPTextFxLightensADarkFace()
        Dim t As New SoftGlassXP(Face)
        Dim plain = Paint(Sub(e) t.DrawTheme(e, States.Hover, Color.Navy, False))
        Dim blurred = Paint(Sub(e) t.DrawTheme(e, States.Hover, Color.Navy, True))
        Assert.True(Lighter(blurred, plain) > 100)
    End Sub
End Class
