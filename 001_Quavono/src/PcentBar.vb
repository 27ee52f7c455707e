''' <summary>
''' Barre de progression en pourcentage : Value de 0 à 100, dessinée en ForeColor sur BackColor.
''' </summary>
Public Class PcentBar
    Inherits System.Windows.Forms.Control

    Private _value As Integer

    Public Sub New()
        MyBase.New()
        ' The control paints everything itself, double-buffered, and repaints on resize so the
        ' filled width follows the new size.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            ' Clamps to 0..100, e.g. 150 becomes 100 and -5 becomes 0. An unchanged value skips
            ' the repaint.
            value = Math.Max(0, Math.Min(100, value))
            If value <> _value Then
                _value = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The fill width is proportional: / divides in floating point and CInt rounds, e.g. a
        ' 200-pixel bar at Value 37 gives 74 pixels.
        Dim w As Integer = CInt(Me.ClientSize.Width * _value / 100)
        Using b As New SolidBrush(Me.BackColor)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        End Using
        If w > 0 Then
            Using b As New SolidBrush(Me.ForeColor)
                e.Graphics.FillRectangle(b, 0, 0, w, Me.ClientSize.Height)
            End Using
        End If
        If Not String.IsNullOrEmpty(Me.Text) Then
            ' The caption is centred and always drawn in black, regardless of ForeColor.
            TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, Me.ClientRectangle, Color.Black, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
        MyBase.OnPaint(e)
    End Sub

End Class
