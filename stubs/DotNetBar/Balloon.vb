' Stand-in for the Balloon of the DevComponents DotNetBar control library, which no registry
' serves: only the members that ShutDownCommand calls, written from those callers.

Public Enum eBallonStyle
    Balloon
    Alert
End Enum

Public Enum eAlertAnimation
    None
    BottomToTop
End Enum

''' <summary>
''' A borderless window painted from BackColor to BackColor2, with a caption line and a close
''' button; an Alert with AlertAnimation BottomToTop slides up into its Location when shown.
''' </summary>
Public Class Balloon
    Inherits Form

    Public Event CloseButtonClick As EventHandler

    Public Property BackColor2 As Color = Color.White
    Public Property CaptionFont As Font
    Public Property CaptionImage As Image
    Public Property CaptionText As String = ""
    Public Property Style As eBallonStyle
    Public Property AlertAnimation As eAlertAnimation

    Private WithEvents tmrSlide As New Timer With {.Interval = 15}
    Private ptTarget As Point

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
    End Sub

    ' The close button, at the top right of the caption line.
    Private ReadOnly Property CloseBox As Rectangle
        Get
            Return New Rectangle(ClientSize.Width - 20, 6, 14, 14)
        End Get
    End Property

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If CloseBox.Contains(e.Location) Then RaiseEvent CloseButtonClick(Me, e)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        If Style = eBallonStyle.Alert AndAlso AlertAnimation = eAlertAnimation.BottomToTop Then
            ptTarget = Location
            Top = ptTarget.Y + Height
            tmrSlide.Start()
        End If
    End Sub

    Private Sub tmrSlide_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSlide.Tick
        Top = Math.Max(ptTarget.Y, Top - 8)
        If Top = ptTarget.Y Then tmrSlide.Stop()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Using br As New Drawing2D.LinearGradientBrush(ClientRectangle, BackColor, BackColor2, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(br, ClientRectangle)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim x As Integer = 6
        If CaptionImage IsNot Nothing Then
            e.Graphics.DrawImage(CaptionImage, x, 6, 16, 16)
            x += 20
        End If
        TextRenderer.DrawText(e.Graphics, CaptionText, If(CaptionFont, Font), New Rectangle(x, 6, CloseBox.Left - x, 16), ForeColor, TextFormatFlags.EndEllipsis)
        Using pen As New Pen(ForeColor, 2)
            e.Graphics.DrawLine(pen, CloseBox.Left + 3, CloseBox.Top + 3, CloseBox.Right - 3, CloseBox.Bottom - 3)
            e.Graphics.DrawLine(pen, CloseBox.Left + 3, CloseBox.Bottom - 3, CloseBox.Right - 3, CloseBox.Top + 3)
        End Using
        MyBase.OnPaint(e)
    End Sub

End Class
