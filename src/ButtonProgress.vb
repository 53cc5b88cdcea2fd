''' <summary>
''' The progress bar laid over a row of the download list.
''' </summary>
Public Class ButtonProgress
    Inherits Control

    ''' <summary>
    ''' Percent that OnPaint draws; the Value setter keeps it within 0 to 100, so the fill never
    ''' goes past the control's width.
    ''' </summary>
    Private barValue As Integer
    Private color As Color = Color.LimeGreen

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.White
    End Sub

    Public Property Value As Integer
        Get
            Return barValue
        End Get
        Set(ByVal v As Integer)
            ' Clamps before storing, e.g. 130 becomes 100 and -5 becomes 0. Invalidate then queues
            ' a repaint so the new width shows.
            barValue = Math.Max(0, Math.Min(100, v))
            Invalidate()
        End Set
    End Property

    Public Property BarColor As Color
        Get
            Return color
        End Get
        Set(ByVal v As Color)
            color = v
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property CurrentColor As Color
        Get
            Return color
        End Get
    End Property

    Public Sub setStatus(ByVal percent As Integer)
        Value = percent
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Using brush As New SolidBrush(color)
            ' The fill width is proportional to the value, e.g. a Width of 200 at 37 percent gives
            ' 200 * 37 / 100 = 74 pixels. CInt rounds any fractional result.
            e.Graphics.FillRectangle(brush, 0, 0, CInt(Width * barValue / 100), Height)
        End Using
        TextRenderer.DrawText(e.Graphics, barValue.ToString() & " %", Font, ClientRectangle, Color.Black)
    End Sub

End Class
