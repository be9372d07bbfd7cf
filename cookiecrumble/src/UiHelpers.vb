Imports System.Drawing.Drawing2D

Module UiHelpers
    ''' <summary>
    ''' Returns a new bitmap of the given size, filled with a gradient that runs from the top-left
    ''' corner to the bottom-right. Callers set it as BackgroundImage after adjustforDPI, so it
    ''' matches the scaled size.
    ''' </summary>
    Public Function frmBackground(ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim map As New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(map)

        Dim r As New RectangleF(0, 0, width, height)
        Dim brush As New LinearGradientBrush(r, ColorTranslator.FromHtml("#bdbdbd"), ColorTranslator.FromHtml("#f1f1f1"), LinearGradientMode.ForwardDiagonal)

        ' An InvalidOperationException from the fill is swallowed, and the bitmap is then returned
        ' unfilled.
        Try
            g.FillRectangle(brush, New RectangleF(0, 0, width, height))
        Catch ex As InvalidOperationException
        End Try
        brush.Dispose()
        g.Dispose()

        Return map
    End Function

    ''' <summary>
    ''' Draws a horizontal gradient that is dark at both ends and lighter in the middle. It then
    ''' draws the "cap" image at the top-left and two one-pixel lines on the last two rows.
    ''' </summary>
    Public Function captionBar(ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim map As New Bitmap(width, height)
        Dim g As Graphics = Graphics.FromImage(map)

        Dim r As New RectangleF(0, 0, width, height)
        Dim brush As New LinearGradientBrush(r, ColorTranslator.FromHtml("#525252"), ColorTranslator.FromHtml("#a0a0a0"), LinearGradientMode.Horizontal)
        Dim blend As New ColorBlend()

        Dim colors(2) As Color
        Dim colorPos(2) As Single

        colors(0) = ColorTranslator.FromHtml("#525252")
        colors(1) = ColorTranslator.FromHtml("#a0a0a0")
        colors(2) = ColorTranslator.FromHtml("#525252")

        ' Blend positions must start at 0 and end at 1, and the stop at 0.5 puts the lighter
        ' colour at mid-width.
        colorPos(0) = 0.0F
        colorPos(1) = 0.5F
        colorPos(2) = 1.0F

        blend.Colors = colors
        blend.Positions = colorPos
        brush.InterpolationColors = blend

        Try
            g.FillRectangle(brush, New RectangleF(0, 0, width, height))
        Catch ex As InvalidOperationException
        End Try

        g.DrawImage(globals.Resources.GetImage("cap"), 0, 0)
        g.DrawLine(New Pen(ColorTranslator.FromHtml("#8e8e8e"), 1), 0, height - 2, width, height - 2)
        g.DrawLine(New Pen(ColorTranslator.FromHtml("#c6c6c6"), 1), 0, height - 1, width, height - 1)

        g.Dispose()

        Return map
    End Function

    ''' <summary>
    ''' Scales the position and size of each direct child of the form, then the form itself: its
    ''' current size when x is 0, otherwise x by y. CInt rounds, so a width of 200 at scaleX 1.5
    ''' becomes 300.
    ''' </summary>
    Public Sub adjustforDPI(ByRef frm As Form, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0)
        For Each ctl As Control In frm.Controls
            ctl.Size = New Size(CInt(ctl.Size.Width * globals.scaleX), CInt(ctl.Size.Height * globals.scaleY))
            ctl.Location = New Point(CInt(ctl.Left * globals.scaleX), CInt(ctl.Top * globals.scaleY))
        Next
        If x = 0 Then
            frm.Width = CInt(frm.Width * globals.scaleX)
            frm.Height = CInt(frm.Height * globals.scaleY)
        Else
            frm.Width = CInt(x * globals.scaleX)
            frm.Height = CInt(y * globals.scaleY)
        End If
    End Sub
End Module
