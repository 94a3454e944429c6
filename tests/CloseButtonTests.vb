Imports System.Reflection

Public Class CloseButtonTests
    ''' <summary>
    ''' Expected idle, hover and pressed shades; the tests compare exact pixel colours, so a palette
    ''' change in the control must be repeated here.
    ''' </summary>
    Private ReadOnly DefaultShade As Color = Color.FromArgb(200, 200, 200)
    Private ReadOnly OverShade As Color = Color.FromArgb(150, 190, 230)
    Private ReadOnly DownShade As Color = Color.FromArgb(70, 110, 160)

    ' Raises a mouse event through the control's own On... method, as Windows Forms does.
    Private Shared Sub Raise(button As CloseButton, name As String)
        Dim e As EventArgs = New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)
        ' Invokes the protected handler declared on Control; reflection still dispatches
        ' virtually, so CloseButton's overrides run.
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {e})
    End Sub

    Private Shared Function Paint(button As CloseButton) As Bitmap
        ' Assigning to the function name sets the return value; sizing the bitmap to the control
        ' lets DrawToBitmap capture the whole client area.
        Paint = New Bitmap(button.Width, button.Height)
        button.DrawToBitmap(Paint, button.ClientRectangle)
    End Function

    ' The colour painted away from the edges, where the caption isn't drawn.
    Private Shared Function Shade(button As CloseButton) As Color
        ' Point (20,20) is near the top-left corner, far from the caption centred near (83,68).
        Return Paint(button).GetPixel(20, 20)
    End Function

    <Fact>
    Public Sub NewButtonHasItsDesignedSize()
        Assert.Equal(New Size(166, 137), New CloseButton().Size)
    End Sub

    <Fact>
    Public Sub IdlePaintsDefaultWithCaptionCentredInForeColor()
        Dim button As New CloseButton With {.Text = "Close", .ForeColor = Color.Red, .Font = New Font(FontFamily.GenericSansSerif, 20)}
        Assert.Equal(DefaultShade, Shade(button))
        ' Bounds start inverted, so the first red pixel sets all four; with no red pixel, right -
        ' left stays negative and the next assertion fails.
        Dim b = Paint(button), left = b.Width, right = 0, top = b.Height, bottom = 0
        For x = 0 To b.Width - 1
            For y = 0 To b.Height - 1
                Dim p = b.GetPixel(x, y)
                ' Only the caption drawn in Color.Red passes; none of the three shades has R above
                ' 200 with G under 60.
                If p.R > 200 AndAlso p.G < 60 Then
                    left = Math.Min(left, x) : right = Math.Max(right, x)
                    top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        Assert.True(right - left > 30, "caption not drawn in ForeColor")
        ' Half of 166 by 137 is 83 by 68.5; for example, left 60 and right 106 give a centre of
        ' 83.
        Assert.InRange((left + right) / 2, 83 - 6, 83 + 6)
        Assert.InRange((top + bottom) / 2, 68 - 6, 68 + 6)
    End Sub

    <Fact>
    Public Sub HoverPaintsOverThenDefault()
        Dim button As New CloseButton()
        Raise(button, "OnMouseEnter")
        Assert.Equal(OverShade, Shade(button))
        Raise(button, "OnMouseLeave")
        Assert.Equal(DefaultShade, Shade(button))
    End Sub

    <Fact>
    Public Sub ReleaseOverButtonPaintsOver()
        Dim button As New CloseButton()
        Raise(button, "OnMouseEnter")
        Raise(button, "OnMouseDown")
        Assert.Equal(DownShade, Shade(button))
        Raise(button, "OnMouseUp")
        ' Releasing while still over the button returns to hover, not idle.
        Assert.Equal(OverShade, Shade(button))
    End Sub

    <Fact>
    Public Sub ReleaseAfterLeavingPaintsDefault()
        Dim button As New CloseButton()
        Raise(button, "OnMouseEnter")
        Raise(button, "OnMouseDown")
        Raise(button, "OnMouseLeave")
        ' Releasing after leaving while pressed must end idle, not hover.
        Raise(button, "OnMouseUp")
        Assert.Equal(DefaultShade, Shade(button))
    End Sub

    <Fact>
    Public Sub ToolboxBitmapIsTheEmbeddedIcon()
        Dim attribute = CType(System.Attribute.GetCustomAttribute(GetType(CloseButton), GetType(ToolboxBitmapAttribute)), ToolboxBitmapAttribute)
        Dim icon = attribute.GetImage(GetType(CloseButton))
        Assert.NotNull(icon)
        Assert.Equal(New Size(16, 16), icon.Size)
    End Sub
End Class
