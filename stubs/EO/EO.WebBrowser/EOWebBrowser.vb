' Stand-in for Essential Objects EO.WebBrowser / EO.WinForm / EO.WebEngine (an embedded web renderer),
' which no package registry serves. It renders nothing: the WebView keeps the URL it was given and
' the scripts run on it, and Capture returns the control's area as a blank bitmap of its BackColor.

Namespace Global.EO.WebBrowser

    Public Class WebView
        ' The WebControl that shows this view (set by WebControl.WebView).
        Friend Host As Control

        Public Property Url As String = ""
        Private ReadOnly scripts As New List(Of String)

        ' Raised by a renderer when a page opens a new window; this stand-in loads no page.
        Public Event NewWindow(ByVal sender As Object, ByVal e As NewWindowEventArgs)

        Public Sub LoadUrl(ByVal url As String)
            Me.Url = url
        End Sub

        Public Function EvalScript(ByVal script As String) As Object
            scripts.Add(script)
            Return Nothing
        End Function

        Public Function Capture() As Bitmap
            If Host Is Nothing Then Return New Bitmap(1, 1)
            Return Capture(New Rectangle(0, 0, Host.Width, Host.Height))
        End Function

        Public Function Capture(ByVal area As Rectangle) As Bitmap
            Dim bm As New Bitmap(Math.Max(area.Width, 1), Math.Max(area.Height, 1))
            Using g As Graphics = Graphics.FromImage(bm)
                g.Clear(If(Host Is Nothing, Color.White, Host.BackColor))
            End Using
            Return bm
        End Function
    End Class

    Public Class NewWindowEventArgs
        Inherits EventArgs

        Public ReadOnly Property TargetUrl As String

        Public Sub New(ByVal targetUrl As String)
            Me.TargetUrl = targetUrl
        End Sub
    End Class

    Public Class Runtime
        Private Shared licenceKey As String

        ' The key licenses the renderer, which this stand-in does not have: it is only kept.
        Public Shared Sub AddLicense(ByVal key As String)
            licenceKey = key
        End Sub
    End Class

End Namespace
