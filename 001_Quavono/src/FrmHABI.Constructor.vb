' Declares the form's state fields, builds its controls when constructed, and on disposal frees
' its component container before the base form's cleanup.
Imports Microsoft.VisualBasic.Devices
Partial Public Class FrmHABI
    Inherits System.Windows.Forms.Form

#Region "屬性/欄位"
    ''' <summary>
    ''' yCriter(99) holds 100 strings, indices 0 to 99.
    ''' </summary>
    Private yCriter(99) As String, newpoint As New Point
    Private fromwhereSQL0 As String = ""
    ''' <summary>
    ''' Copies gscaleFactor's value when the form is created, so later changes to gscaleFactor don't
    ''' reach this form.
    ''' </summary>
    Private scaleF As Single = gscaleFactor
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form超驅動 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is still disposed if freeing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項

End Class
