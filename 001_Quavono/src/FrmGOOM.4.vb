Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Début de la chaîne transmise à la carte : le point en cours (enregistrement #CU, longitude
    ''' puis latitude comme pour #OB) et, s'il y en a une, la légende des jeux d'observations
    ''' (enregistrement #LG).
    ''' </summary>
    Private Function ChainToWebCur0(ByVal sLegend As String) As String
        Dim s As String = ""
        Dim sLabel As String

        If Trim(gCurLat & gCurLon) <> "" Then
            ' '#' commence un enregistrement et '§' sépare ses champs : ils sont retirés du libellé.
            sLabel = Replace(Replace(EnsureOKForHtml(gCurOrigin), "#", ""), "§", "")
            s = "#CU§" & sLabel & "§" & "§" & "§§" & "LATLON§" & EnsureDot(Format(Val(Mid(gCurLon, 3, 255)), "0.0000000000")) & " " & EnsureDot(Format(Val(Mid(gCurLat, 3, 255)), "0.0000000000"))
        End If
        If sLegend <> "" Then s = s & "#LG§" & sLegend
        Return s
    End Function

    ''' <summary>
    ''' Recentre la carte sur le point en cours (gCurLat, gCurLon) en gardant les jeux
    ''' d'observations déjà affichés.
    ''' </summary>
    Public Sub CmdGeomeClick()
        chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") & obseToWeb & lastobseToWeb
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
    End Sub

    ''' <summary>
    ''' Affiche sur la carte la ligne en mémoire (gVertexChain) avec la couleur et l'épaisseur des
    ''' lignes (enregistrement #ML), en plus du point en cours et des jeux d'observations.
    ''' </summary>
    Public Sub CmdVertexToMapClick()
        If gVertexChain = "" Then
            MsgBox("Aucune ligne en mémoire", MsgBoxStyle.Information, "SANS OBJET")
            Exit Sub
        End If
        chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") & obseToWeb & lastobseToWeb _
                     & "#ML§" & Replace(Replace(gVertexOrigin, "#", ""), "§", "") & "§" & gLineColor.ToString & "§" & gLineThickness.ToString & "§§" & gVertexChain
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
    End Sub

End Class
