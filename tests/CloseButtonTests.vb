Imports System.Reflection

Public Class CloseButtonTests
    Private ReadOnly DefaultShade As Color = Color.FromArgb(200, 200, 200)
    Private ReadOnly OverShade As Color = Color.FromArgb(150, 190, 230)
    Private ReadOnly DownShade As Color = Color.FromArgb(70, 110, 160)

    ' Raises a mouse event through the control's own On... method, as Windows Forms does.
    Private Shared Sub Raise(button As CloseButton, name As String, e As EventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, New Object() {e})
    End Sub

    Private Shared Sub Press(button As CloseButton, name As String)
        Raise(button, name, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
    End Sub

    ' The colour painted away from the edges, where the caption isn't drawn.
    Private Shared Function Shade(button As CloseButton) As Color
        Using b As New Bitmap(button.Width, button.Height)
            button.DrawToBitmap(b, New Rectangle(0, 0, button.Width, button.Height))
            Return Color.FromArgb(b.GetPixel(20, 20).ToArgb())
        End Using
    End Function

    <Fact>
    Public Sub NewButtonHasItsDesignedSize()
        Assert.Equal(New Size(166, 137), New CloseButton().Size)
    End Sub

    <Fact>
    Public Sub IdlePaintsDefaultWithCaptionCentredInForeColor()
        Using button As New CloseButton With {.Text = "Close", .ForeColor = Color.Red, .Font = New Font(FontFamily.GenericSansSerif, 20)}
            Assert.Equal(DefaultShade, Shade(button))
            Using b As New Bitmap(button.Width, button.Height)
                button.DrawToBitmap(b, New Rectangle(0, 0, button.Width, button.Height))
                Dim left = button.Width, right = 0, top = button.Height, bottom = 0
                For x = 0 To b.Width - 1
                    For y = 0 To b.Height - 1
                        Dim p = b.GetPixel(x, y)
                        If p.R > 200 AndAlso p.G < 60 AndAlso p.B < 60 Then
                            left = Math.Min(left, x) : right = Math.Max(right, x)
                            top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                        End If
                    Next
                Next
                Assert.True(right - left > 30, "caption not drawn in ForeColor")
                Assert.InRange((left + right) / 2, button.Width / 2 - 6, button.Width / 2 + 6)
                Assert.InRange((top + bottom) / 2, button.Height / 2 - 6, button.Height / 2 + 6)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub HoverPaintsOverThenDefault()
        Using button As New CloseButton()
            Raise(button, "OnMouseEnter", EventArgs.Empty)
            Assert.Equal(OverShade, Shade(button))
            Raise(button, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(DefaultShade, Shade(button))
        End Using
    End Sub

    <Fact>
    Public Sub ReleaseOverButtonPaintsOver()
        Using button As New CloseButton()
            Raise(button, "OnMouseEnter", EventArgs.Empty)
            Press(button, "OnMouseDown")
            Assert.Equal(DownShade, Shade(button))
            Press(button, "OnMouseUp")
            Assert.Equal(OverShade, Shade(button))
        End Using
    End Sub

    <Fact>
    Public Sub ReleaseAfterLeavingPaintsDefault()
        Using button As New CloseButton()
            Raise(button, "OnMouseEnter", EventArgs.Empty)
            Press(button, "OnMouseDown")
            Raise(button, "OnMouseLeave", EventArgs.Empty)
            Press(button, "OnMouseUp")
            Assert.Equal(DefaultShade, Shade(button))
        End Using
    End Sub

    <Fact>
    Public Sub ToolboxBitmapIsTheEmbeddedIcon()
        Dim attribute = CType(System.Attribute.GetCustomAttribute(GetType(CloseButton), GetType(ToolboxBitmapAttribute)), ToolboxBitmapAttribute)
        Dim icon = attribute.GetImage(GetType(CloseButton))
        Assert.NotNull(icon)
        Assert.Equal(New Size(16, 16), icon.Size)
    End Sub
End Class
