Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Début de la chaîne transmise à la carte, comme SetTileForCapt l'écrit :
    ''' "TOWEB#zoom#type de carte#couleur#épaisseur des lignes#légende#longitude latitude" du point
    ''' en cours (centre de la carte) ; les enregistrements (#OB§..., #ML§...) suivent.
    ''' </summary>
    Private Function ChainToWebCur0(ByVal sLegend As String) As String
        Dim dLat As Double
        Dim dLon As Double
        Dim sCoor As String = ""

        ConvertLatLonCar("LATLON", gCurLat, gCurLon, gCurCar, dLat, dLon, sCoor)
        Return "TOWEB#" & gCurZoomf & "#" & gCurGoomMapTyp & "#" & gLineColor.ToString & "#" & gLineThickness.ToString & "#" &
            sLegend & "#" & EnsureDot(Format(dLon, "0.0000000000")) & " " & EnsureDot(Format(dLat, "0.0000000000"))
    End Function

    ''' <summary>
    ''' Recentre la carte sur le point en cours (gCurLat, gCurLon ou gCurCar) en gardant les jeux
    ''' d'observations déjà affichés ; sans coordonnées, la carte reste où elle est.
    ''' </summary>
    Public Sub CmdGeomeClick()
        If Trim(gCurLat & gCurLon & gCurCar) = "" Then
            MsgBox("Pas de coordonnées pour le point en cours : la carte ne peut pas être centrée", MsgBoxStyle.Information, "SANS OBJET")
            Exit Sub
        End If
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
