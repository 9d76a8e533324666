' An owner-drawn button painted by one theme, its state following the mouse.
Public Class ThemeButton
    Inherits Control
    ''' <summary>
    ''' Factory that builds a theme for a given rectangle; OnPaint calls it with ClientRectangle.
    ''' </summary>
    Private MakeTheme As Func(Of Rectangle, Object)
    ''' <summary>
    ''' Built lazily in OnPaint and cleared by OnResize. Its members are called late-bound on
    ''' Object, so each branch's argument list must match that theme's own DrawTheme and DrawText.
    ''' </summary>
    Private Theme As Object
    Private State As States = States.Normal

    Sub New(ByVal MakeTheme As Func(Of Rectangle, Object))
        Me.MakeTheme = MakeTheme
        ' With UserPaint and AllPaintingInWmPaint, OnPaint alone draws the face, into a double
        ' buffer.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
    Private Sub SetState(ByVal s As States)
        State = s
        ' The new state shows only after the repaint this requests.
        Invalidate()
    End Sub
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' The themes copy the rectangle, so a new size needs a new theme.
        Theme = Nothing
        Invalidate()
        MyBase.OnResize(e)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        SetState(States.Over)
        MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        SetState(States.Normal)
        MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Only the left button presses the face; other buttons leave the state as it is.
        If e.Button = MouseButtons.Left Then SetState(States.Down)
        MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then SetState(States.Over)
        MyBase.OnMouseUp(e)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' After a resize, this builds a theme with the new client size. For example, 140 by 40
        ' gives Rectangle(0, 0, 140, 40).
        If Theme Is Nothing Then Theme = MakeTheme(ClientRectangle)
        If TypeOf Theme Is MSNLoginButton Then
            ' MSNLoginButton takes the back colour, and its DrawText takes no fore colour.
            Theme.DrawTheme(e, State, True, BackColor)
            Theme.DrawText(e, State, Text, Font)
        ElseIf TypeOf Theme Is SoftGlassXP Then
            ' A dark tint, so that TextFx's white blur shows.
            Theme.DrawTheme(e, State, Color.Navy, True)
            Theme.DrawText(e, State, Text, Font, ForeColor)
        Else
            Theme.DrawTheme(e, State, True)
            Theme.DrawText(e, State, Text, Font, ForeColor)
        End If
    End Sub
End Class

Public Class ThemeDemoForm
    Inherits Form
    Sub New()
        Text = "SButton.Theme"
        ClientSize = New Size(180, 220)
        AddButton("WindowsXP", Function(r) New WindowsXP(r))
        AddButton("MSNLoginButton", Function(r) New MSNLoginButton(r))
        AddButton("LiquidChromeXP", Function(r) New LiquidChromeXP(r))
        AddButton("SoftGlassXP", Function(r) New SoftGlassXP(r))
    End Sub
    Private Sub AddButton(ByVal name As String, ByVal MakeTheme As Func(Of Rectangle, Object))
        ' Buttons stack by count: the fourth gets y = 20 + 3 * 50 = 170 and ends at 210, inside
        ' the 220 client height.
        Controls.Add(New ThemeButton(MakeTheme) With {.Text = name, .Bounds = New Rectangle(20, 20 + Controls.Count * 50, 140, 40)})
    End Sub
    Shared Sub Main()
        Application.Run(New ThemeDemoForm)
    End Sub
End Class
