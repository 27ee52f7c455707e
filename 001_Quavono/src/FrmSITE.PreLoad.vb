Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appelée avant Show quand un autre module ouvre SITES sur un site précis (SITELatestID) :
    ''' autorise le chargement direct d'une seule fiche pour une catégorie volumineuse.
    ''' </summary>
    Public Sub PreLoad()
        directLoad = True
    End Sub

    ''' <summary>
    ''' Reprend dans le site le point en cours (gCurLat, gCurLon, gCurCar) et la méthode de
    ''' localisation qui correspond à son origine.
    ''' </summary>
    Private Sub CmdImportCoorClick()
        Dim curLat, curLon, curCar, beginning, sCode As String

        curLat = gCurLat
        curLon = gCurLon
        curCar = gCurCar
        TxiLat.Text = DisplayedCoor(curLat, "T", gLatLonFormat)
        TxiLon.Text = DisplayedCoor(curLon, "G", gLatLonFormat)
        TxiDatum.Text = ""
        TxiCar.Text = curCar
        ShowTxtMsg(Me, "Origine coordonnées : " & gCurOrigin & "...", False, False)

        beginning = ""
        Select Case gCurOrigin
            Case "ClickCart"
                beginning = gCurChoiRaster
            Case "ClickGoom"
                beginning = gCurChoiGoom
            Case "ClickPerti"
                beginning = gCurChoiPerti
            Case "ExSiteCoord"
                beginning = gCurChoiImps
        End Select
        CbcMethloc.Text = beginning

        ' Des coordonnées cartographiques sont converties en latitude / longitude.
        If Trim(curCar) <> "" And gOKLatLonCar Then
            sCode = MapDirectConvert(TxiCar.Text, "TO", curLat, curLon)
            If sCode = "" Then
                TxiLat.Text = DisplayedCoor(curLat, "T", gLatLonFormat)
                TxiLon.Text = DisplayedCoor(curLon, "G", gLatLonFormat)
            Else
                MsgBox(sCode, MsgBoxStyle.Exclamation, "ERREUR")
            End If
        End If
    End Sub

End Class
