Imports System.IO

''' <summary>
''' Fenêtre d'aide : affiche le fichier d'aide RTF de l'application (CoreQuavonoQuidFR.rtf, extrait
''' de help.zip dans le dossier de l'application) et se place sur un sujet.
''' </summary>
Public Class FrmHelp

    ''' <summary>
    ''' Le fichier est chargé à la création : s'il manque, l'exception remonte à l'appelant, qui
    ''' signale l'aide indisponible.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        RtfBuffer.LoadFile(appUserFolder & "CoreQuavonoQuidFR.rtf", RichTextBoxStreamType.RichText)
    End Sub

    ''' <summary>
    ''' Sélectionne la première occurrence du sujet (par ex. "&lt;&lt;CONTENTS&gt;&gt;") à partir de la
    ''' position courante, puis au début du texte, et la fait défiler en haut de la fenêtre.
    ''' </summary>
    Public Sub FindTopic(ByVal topic As String)
        Dim pos As Integer
        If topic = "" Then Exit Sub
        pos = RtfBuffer.Find(topic, RtfBuffer.SelectionStart, RichTextBoxFinds.None)
        If pos < 0 Then pos = RtfBuffer.Find(topic, 0, RichTextBoxFinds.None)
        If pos < 0 Then Exit Sub
        LastTopic = topic
        SelStartSearch = pos.ToString
        SelLengthSearch = Len(topic)
        RtfBuffer.Select(pos, Len(topic))
        RtfBuffer.ScrollToCaret()
        RtfBuffer.Focus()
    End Sub

    Private Sub FrmHelp_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        fHELP = Nothing
    End Sub

End Class
