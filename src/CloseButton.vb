' Draws a button whose face is one of three resource images, stretched to fill the control, with
' its text centred on top. The mouse enter, leave, down and up handlers set state_ and call
' Invalidate, and OnPaint then picks the image from state_. isonme records whether the pointer is
' inside, so releasing the button returns to the hover image or the normal one.
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Drawing


<System.Drawing.ToolboxBitmap(GetType(CloseButton), "tbm.png")> Public Class CloseButton
    Inherits Button
    Private Enum State As Integer
        MouseOnMe = 0
        MouseAway = 1
        MouseDown = 2
    End Enum
    Private text_ As String = ""
    Public Sub New()
        Me.DoubleBuffered = True
        InitializeComponent()
    End Sub

    Private state_ As State = State.MouseAway
    Private Sub InitializeComponent()
        SuspendLayout()
        Name = "Button"
        Size = New System.Drawing.Size(166, 137)
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Hover is kept apart from state_ because a press overwrites state_, and MUp needs to know
    ''' which image to restore.
    ''' </summary>
    Private isonme As Boolean = False
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.Clear(BackColor)

        With e.Graphics
            Select Case state_
                Case State.MouseAway : .DrawImage(My.Resources._Default, 0, 0, Width, Height)
                Case State.MouseOnMe : .DrawImage(My.Resources.Over, 0, 0, Width, Height)
                Case State.MouseDown : .DrawImage(My.Resources.Down, 0, 0, Width, Height)
            End Select
            Using B As New SolidBrush(ForeColor)
                ' Text is centred from its measured size: width 166 and a text width of 40 give x
                ' = 83 - 20 = 63.
                .DrawString(Text, Font, B, CSng(Width / 2 - GetStringSize(Text, Font).Width / 2), CSng(Height / 2 - GetStringSize(Text, Font).Height / 2))
            End Using
        End With
    End Sub

    Private Sub MEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseEnter
        state_ = State.MouseOnMe
        isonme = True
        Invalidate()
    End Sub

    Private Sub MLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
        state_ = State.MouseAway
        isonme = False
        Invalidate()
    End Sub

    Private Sub Mdown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        state_ = State.MouseDown
        Invalidate()
    End Sub
    Private Sub MUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
        ' If the pointer left while the button was held, MLeave has cleared isonme, so the release
        ' shows the default image.
        If isonme Then
            state_ = State.MouseOnMe
        Else
            state_ = State.MouseAway
        End If
        Invalidate()
    End Sub

    Private Function GetStringSize(ByVal Text As String, ByVal Font As Font) As SizeF
        ' A 1x1 bitmap supplies a Graphics used only for measuring, and both are disposed
        ' afterwards.
        Using B As New Bitmap(1, 1)
            Using G As Graphics = Graphics.FromImage(B)
                Return G.MeasureString(Text, Font)
            End Using
        End Using
    End Function
End Class
