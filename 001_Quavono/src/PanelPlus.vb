''' <summary>
''' Panel avec une bordure de couleur et d'épaisseur choisies.
''' </summary>
Public Class PanelPlus
    Inherits System.Windows.Forms.Panel

    Private _borderColor As Color = Color.Black
    Private _borderWidth As Integer = 1

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints the whole panel on resize, so the border is redrawn at the new
        ' edges instead of leaving stale lines.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property BorderWidth As Integer
        Get
            Return _borderWidth
        End Get
        Set(value As Integer)
            _borderWidth = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' A width of zero or less draws no border.
        If _borderWidth > 0 Then
            Using p As New Pen(_borderColor, _borderWidth)
                ' Inset keeps the full pen width inside the rectangle. The -1 puts the right and
                ' bottom edges on the last visible pixel column and row.
                p.Alignment = Drawing2D.PenAlignment.Inset
                e.Graphics.DrawRectangle(p, 0, 0, Me.ClientSize.Width - 1, Me.ClientSize.Height - 1)
            End Using
        End If
    End Sub

End Class
