' Stand-in for Essential Objects EO.WebBrowser.WinForm (the WinForms control that shows an EO web view),
' which no package registry serves; the view itself is the stand-in in EO.WebBrowser.

Namespace Global.EO.WinForm

    Public Class WebControl
        Inherits Control

        Private view As EO.WebBrowser.WebView

        Public Property WebView As EO.WebBrowser.WebView
            Get
                Return view
            End Get
            Set(ByVal value As EO.WebBrowser.WebView)
                If view IsNot Nothing Then view.Host = Nothing
                view = value
                If view IsNot Nothing Then view.Host = Me
            End Set
        End Property
    End Class

End Namespace
