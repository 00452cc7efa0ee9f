''' <summary>
''' Panel that paints its background as a gradient from BackColor to BackColor2. Used for the title
''' bar of the wizard pages. GradientMode None paints the plain BackColor.
''' </summary>
Public Class CustomPanel
    Inherits System.Windows.Forms.Panel

    Private _backColor2 As Color = Color.White
    Private _gradientMode As LinearGradientMode = LinearGradientMode.Horizontal

    Public Property BackColor2 As Color
        Get
            Return _backColor2
        End Get
        Set(ByVal value As Color)
            _backColor2 = value
            Invalidate()
        End Set
    End Property

    Public Property GradientMode As LinearGradientMode
        Get
            Return _gradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            _gradientMode = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' The first four values of LinearGradientMode match System.Drawing's own enumeration.
        If _gradientMode = LinearGradientMode.None OrElse ClientRectangle.Width = 0 OrElse ClientRectangle.Height = 0 Then
            MyBase.OnPaintBackground(e)
            Exit Sub
        End If
        Using oBrush As New Drawing2D.LinearGradientBrush(ClientRectangle, BackColor, _backColor2, CType(_gradientMode, Drawing2D.LinearGradientMode))
            e.Graphics.FillRectangle(oBrush, ClientRectangle)
        End Using
    End Sub

    Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
        MyBase.OnResize(eventargs)
        Invalidate()
    End Sub

End Class
