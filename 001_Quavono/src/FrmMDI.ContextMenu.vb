Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Menu contextuel du plan de travail (fond de la fenêtre principale) pour disposer les
    ''' fenêtres des modules ouverts.
    ''' </summary>
    Private Sub AddContextMenu()
        Dim cms As New ContextMenuStrip
        cms.Items.Add("Fenêtres en cascade", Nothing, Sub() LayoutMdi(MdiLayout.Cascade))
        cms.Items.Add("Fenêtres en mosaïque horizontale", Nothing, Sub() LayoutMdi(MdiLayout.TileHorizontal))
        cms.Items.Add("Fenêtres en mosaïque verticale", Nothing, Sub() LayoutMdi(MdiLayout.TileVertical))
        cms.Items.Add("Réorganiser les icônes", Nothing, Sub() LayoutMdi(MdiLayout.ArrangeIcons))
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is MdiClient Then ctl.ContextMenuStrip = cms
        Next
    End Sub

    ''' <summary>
    ''' Ouvre le module OBSERVATIONS (ou le ramène au premier plan).
    ''' </summary>
    Private Sub OpenObse()
        If fOBSE Is Nothing Then
            fOBSE = New FrmOBSE
            fOBSE.MdiParent = Me
            fOBSE.Show()
        End If
        fOBSE.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre le module de cartographie GOOM (connexion requise) ou le ramène au premier plan ; il
    ''' n'est fenêtre fille que si gOKGoomSep vaut "FALSE".
    ''' </summary>
    Public Sub OpenGoom()
        If fGOOM Is Nothing Then
            If ConnectionIsActive Then
                fGOOM = New FrmGOOM
                If UCase(gOKGoomSep) = "FALSE" Then
                    fGOOM.MdiParent = Me
                End If
                fGOOM.Show()
            Else
                MsgBox("Vous devez être connecté à Internet pour utiliser ce module !", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
        End If
        fGOOM.BringToFront()
    End Sub

    ''' <summary>
    ''' Mode saisie terrain : le chargement n'ouvre pas OBSERVATIONS d'office, c'est ce bouton qui
    ''' l'ouvre pour la saisie.
    ''' </summary>
    Private Sub TooFieldClick() Handles TooField.Click
        OpenObse()
    End Sub

    ''' <summary>
    ''' Aide (F1) : ouvre l'aide à la rubrique du dernier contexte (gEventQuidTag), au sommaire
    ''' sans contexte.
    ''' </summary>
    Public Sub TooQuidClick() Handles TooQuid.Click
        Dim argSearch As String

        If fHELP Is Nothing Then
            fHELP = New FrmHelp
            fHELP.Show()
        Else
            fHELP.BringToFront()
        End If
        argSearch = "<<CONTENTS>>"
        If gEventQuidTag <> "" Then argSearch = "<<" & gEventQuidTag & ">>"
        fHELP.RtfBuffer.SelectionStart = 0
        fHELP.FindTopic(argSearch)
    End Sub

    ''' <summary>
    ''' Ouvre le module SITES (ou le ramène au premier plan).
    ''' </summary>
    Public Sub TooSiteClick()
        If fSITE Is Nothing Then
            fSITE = New FrmSITE
            fSITE.MdiParent = Me
            fSITE.Show()
        End If
        fSITE.BringToFront()
    End Sub

End Class
