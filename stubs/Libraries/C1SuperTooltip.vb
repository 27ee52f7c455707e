' Stand-in for ComponentOne C1.Win.C1SuperTooltip (C1SuperTooltip): tooltips of the forms' controls and
' tool strip items, handed on to a System.Windows.Forms.ToolTip. The texts may hold the light HTML the
' forms write (<b>, <br>): shown as plain text, line breaks kept; GetToolTip gives back the text as set.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Global.C1.Win.C1SuperTooltip

    Public Enum BackgroundGradient
        None
        [Default]
        Backward
    End Enum

    Public Class ImageEntry
        Public Sub New(name As String, image As Image)
            Me.Name = name
            Me.Image = image
        End Sub
        Public Property Name As String
        Public Property Image As Image
    End Class

    Public Class C1SuperTooltip
        Inherits Component

        Private ReadOnly tip As New ToolTip()
        Private ReadOnly texts As New Dictionary(Of Control, String)

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Images As New List(Of ImageEntry)
        ''' <summary>
        ''' Font, RoundedCorners, BorderColor and BackgroundGradient are only stored in this stub
        ''' and never reach the shown ToolTip, unlike ComponentOne's control, which draws with them.
        ''' </summary>
        Public Property Font As Font
        Public Property RoundedCorners As Boolean
        Public Property BorderColor As Color
        Public Property BackgroundGradient As BackgroundGradient

        Public Property ForeColor As Color
            Get
                Return tip.ForeColor
            End Get
            Set(value As Color)
                tip.ForeColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return tip.BackColor
            End Get
            Set(value As Color)
                tip.BackColor = value
            End Set
        End Property

        Public Property AutoPopDelay As Integer
            Get
                Return tip.AutoPopDelay
            End Get
            Set(value As Integer)
                tip.AutoPopDelay = value
            End Set
        End Property

        Public Property IsBalloon As Boolean
            Get
                Return tip.IsBalloon
            End Get
            Set(value As Boolean)
                tip.IsBalloon = value
            End Set
        End Property

        Public Property Active As Boolean
            Get
                Return tip.Active
            End Get
            Set(value As Boolean)
                tip.Active = value
            End Set
        End Property

        Public Sub SetToolTip(ctl As Control, text As String)
            texts(ctl) = text
            ' This stub strips the markup to plain text, keeping only line breaks, where
            ' ComponentOne's control renders the HTML itself.
            tip.SetToolTip(ctl, PlainText(text))
        End Sub

        Public Sub SetToolTip(item As ToolStripItem, text As String)
            item.ToolTipText = PlainText(text)
        End Sub

        Public Function GetToolTip(ctl As Control) As String
            Dim text As String = Nothing
            If texts.TryGetValue(ctl, text) Then Return text
            Return ""
        End Function

        ' <br> et <p> deviennent des sauts de ligne, les autres balises disparaissent.
        Private Shared Function PlainText(text As String) As String
            If text Is Nothing Then Return Nothing
            Dim s As String = Regex.Replace(text, "<\s*(br|/?p)\s*/?\s*>", vbCrLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            Return System.Net.WebUtility.HtmlDecode(s)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
