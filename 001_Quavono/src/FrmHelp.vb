Public Class FrmHelp

    Public Sub FindTopic(ByRef topic As String)
    End Sub

End Class
