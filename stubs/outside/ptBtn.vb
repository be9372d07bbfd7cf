' Stand-in for the outside ptBtn library, which no registry serves: a button drawn in one of
' two themes, in its ThemeColor or, where that is empty, in the system's button colour.
Namespace ptBtn
    Public Class ptBtn
        Inherits Button

        Public Enum Themes
            Panther
            ClassicStyle
        End Enum

        Private _theme As Themes = Themes.Panther
        Private _color As Color = Color.Empty

        Public Property ButtonTheme() As Themes
            Get
                Return _theme
            End Get
            Set(ByVal value As Themes)
                _theme = value
                Invalidate()
            End Set
        End Property

        Public Property ThemeColor() As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                _color = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim face As Color = If(_color.IsEmpty, SystemColors.Control, _color)
            Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
            If _theme = Themes.Panther And r.Height > 0 Then
                ' Panther: a glossy face, light at the top and darker at the bottom.
                Using b As New Drawing2D.LinearGradientBrush(r, ControlPaint.LightLight(face), ControlPaint.Dark(face), Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(b, r)
                End Using
            Else
                e.Graphics.Clear(face)
            End If
            e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, r)
            TextRenderer.DrawText(e.Graphics, Text, Font, r, If(Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
