Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        MouseWait()
        ' Handlers that test blockedEvent, such as DbuOrga_Changed, return early while
        ' CmdNextClick reloads the form's controls.
        blockedEvent = True
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub

End Class
