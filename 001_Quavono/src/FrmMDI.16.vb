Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    Private Sub AddContextMenu()
    End Sub

    Private Sub OpenObse()
    End Sub

    Public Sub OpenGoom()
    End Sub

    Private Sub TooFieldClick()
    End Sub

    Public Sub TooQuidClick()
    End Sub

    Public Sub TooSiteClick()
    End Sub

End Class
