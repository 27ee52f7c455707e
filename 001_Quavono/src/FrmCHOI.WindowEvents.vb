Imports C1.Win.C1SuperTooltip
Imports System.Data.OleDb

Partial Public Class FrmCHOI
    Inherits System.Windows.Forms.Form

    Private Sub FrmMe_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Only a left-button drag moves the form; its new location is the cursor's screen position
        ' minus X and Y, so moving without the button held does nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Me.Location = newpoint
        End If
    End Sub
    Private Sub PicClose_Click(sender As System.Object, e As System.EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    Private Sub FrmCHOI_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' On every repaint, draws a solid ControlDark outline around the client area.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' BlockEvent sets blockedEvent to True, and DeblockEvent resets it to False.
    ''' </summary>
    Public Sub BlockEvent()
        blockedEvent = True
    End Sub
    Public Sub DeblockEvent()
        blockedEvent = False
    End Sub
    Private Sub FraPad_Click(sender As Object, e As EventArgs) Handles FraPad.Click
        ' Each click records its source in gEventQuidTag: "PAD" here, and "INTERN" for TziCommand.
        gEventQuidTag = "PAD"
    End Sub
    Private Sub TziCommand_Click(sender As Object, e As EventArgs) Handles TziCommand.Click
        gEventQuidTag = "INTERN"
    End Sub

End Class
