Namespace Global.SButton.Render
    ' Hover and Pressed are LiquidChromeXP's and SoftGlassXP's names for Over and Down.
    Public Enum States
        Normal
        Over
        Down
        Focus
        Hover = Over
        Pressed = Down
    End Enum
    Public Module RenderTools
        ' The opaque colour that is alpha / 255 of first and the rest of second, channel by channel.
        Public Function BlendColor(ByVal alpha As Integer, ByVal first As Color, ByVal second As Color) As Color
            Return Color.FromArgb((first.R * alpha + second.R * (255 - alpha)) \ 255, _
            (first.G * alpha + second.G * (255 - alpha)) \ 255, _
            (first.B * alpha + second.B * (255 - alpha)) \ 255)
        End Function
        ' Adds a line from the path's last point to p.
        <Runtime.CompilerServices.Extension()> _
        Public Sub AddLineTo(ByVal path As Drawing2D.GraphicsPath, ByVal p As Point)
            path.AddLine(path.GetLastPoint(), p)
        End Sub
    End Module
End Namespace
