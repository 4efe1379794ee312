''' <summary>
''' Draws a trapezoid button and raises OnLClick for left clicks. Each paint fills the trapezoid in
''' ButtonColor, or gray while isEnabled is false. It then draws Image at the left edge of the top
''' side and Description in the space to its right. Setting isEnabled repaints at once, but
''' ButtonColor, Image and Description are only read at the next paint.
''' </summary>
Public Class TrapezeImageButton
    Inherits UserControl

    Public Event OnLClick()

    Public Property ButtonColor As Color
    Public Property data As String
    Public Property Description As String
    Public Property Image As Image

    Private enabledValue As Boolean = True
    Public Property isEnabled As Boolean
        Get
            Return enabledValue
        End Get
        Set(ByVal value As Boolean)
            enabledValue = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button = MouseButtons.Left AndAlso isEnabled Then RaiseEvent OnLClick()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The top corners sit slant pixels in from each side while the bottom spans the full
        ' width. For example, a height of 40 gives a slant of 10.
        Dim slant As Integer = Height \ 4
        Dim fill As Color = If(isEnabled, ButtonColor, Color.Gray)
        Using brush As New SolidBrush(fill)
            e.Graphics.FillPolygon(brush, {New Point(0, Height), New Point(slant, 0), New Point(Width - slant, 0), New Point(Width, Height)})
        End Using
        Dim left As Integer = slant
        If Image IsNot Nothing Then
            e.Graphics.DrawImage(Image, left, (Height - Image.Height) \ 2, Image.Width, Image.Height)
            left += Image.Width
        End If
        ' The text box starts after the image and ends at the right slant. With width 200, slant
        ' 10 and a 32-pixel image, it starts at 42 and is 148 wide.
        TextRenderer.DrawText(e.Graphics, Description, Font, New Rectangle(left, 0, Width - slant - left, Height), Color.Black, TextFormatFlags.VerticalCenter)
    End Sub

End Class
