Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

Partial Module ModLib

#Region "Analyse de texte"

    '********************************************************************
    ' Retourne le texte situé entre sStartTag et le sEndTag suivant, en cherchant sStartTag à partir
    ' de la position iStart (1 = début du texte).
    ' iEnd reçoit la position qui suit sEndTag (point de départ d'une recherche suivante),
    ' iTagPos la position où sStartTag a été trouvé.
    ' Echec : retourne "" avec iEnd = 0 si sStartTag est absent, iEnd = -1 si sEndTag manque.
    ' bIgnoreCase : recherche sans distinction de casse.
    '********************************************************************
    Public Function TagParsing(ByVal sText As String, ByVal sStartTag As String, ByVal sEndTag As String, ByVal iStart As Integer,
                               ByRef iEnd As Integer, Optional ByVal bIgnoreCase As Boolean = False, Optional ByRef iTagPos As Integer = 0) As String
        Dim iCompare As CompareMethod = CompareMethod.Binary
        Dim iDeb As Integer
        Dim iFin As Integer

        If bIgnoreCase Then iCompare = CompareMethod.Text
        iEnd = 0
        iTagPos = InStr(iStart, sText, sStartTag, iCompare)
        If iTagPos = 0 Then Return ""

        iDeb = iTagPos + Len(sStartTag)
        iFin = InStr(iDeb, sText, sEndTag, iCompare)
        If iFin = 0 Then
            iEnd = -1
            Return ""
        End If

        iEnd = iFin + Len(sEndTag)
        Return Mid(sText, iDeb, iFin - iDeb)
    End Function

    '********************************************************************
    ' Retourne les deux premières valeurs d'une ligne "x y z" (sortie de gdaltransform)
    '********************************************************************
    Public Sub First2of3(ByVal sLine As String, ByRef sPart1 As String, ByRef sPart2 As String)
        Dim sParts() As String = Split(Trim(sLine), " ")
        sPart1 = sParts(0)
        sPart2 = ""
        If sParts.Length > 1 Then sPart2 = sParts(1)
    End Sub

    '********************************************************************
    ' Liste sans doublons (l'ordre et la première écriture de chaque élément sont conservés)
    '********************************************************************
    Public Function StringDistinct(ByVal sList As String, ByVal sSepar As String) As String
        Dim lSeen As New List(Of String)
        Dim sOut As String = ""
        For Each sItem As String In Split(sList, sSepar)
            If Not lSeen.Contains(Trim(sItem)) Then
                lSeen.Add(Trim(sItem))
                If lSeen.Count > 1 Then sOut &= sSepar
                sOut &= sItem
            End If
        Next
        Return sOut
    End Function

    '********************************************************************
    ' Opérateur Like de VB avec le mode de comparaison choisi
    '********************************************************************
    Public Function LikeString(ByVal sText As String, ByVal sPattern As String, ByVal compare As CompareMethod) As Boolean
        Return Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(sText, sPattern, compare)
    End Function

    '********************************************************************
    ' Rang d'un caractère dans le jeu complet des caractères (code Unicode)
    '********************************************************************
    Public Function RankAll(ByVal sChar As String) As Double
        Return AscW(sChar)
    End Function

#End Region

#Region "Divers UI"

    '********************************************************************
    ' Valeur en pixels mise à l'échelle de l'affichage
    '********************************************************************
    Public Function RScaled(ByVal theScaleF As Single, ByVal theValue As Integer) As Integer
        Return CInt(theValue * theScaleF)
    End Function

#End Region

#Region "Conversions SIG"

    '********************************************************************
    ' Coin nord-ouest (latitude, longitude) de la tuile de carte iTileX, iTileY au niveau de zoom
    ' iLevel (tuiles web Mercator). "FROM" : de la tuile vers dLat, dLon.
    '********************************************************************
    Public Function ConvertTileLLXY(ByVal iLevel As Integer, ByRef dLat As Double, ByRef dLon As Double, ByVal sDirection As String,
                                    ByVal iTileX As Integer, ByVal iTileY As Integer) As String
        ConvertTileLLXY = ""
        Try
            Dim nTiles As Double = 2 ^ iLevel
            If sDirection = "FROM" Then
                dLon = iTileX / nTiles * 360.0 - 180.0
                dLat = Math.Atan(Math.Sinh(Math.PI * (1 - 2 * iTileY / nTiles))) * 180.0 / Math.PI
            End If
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ConvertTileLLXY", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            ConvertTileLLXY = "Erreur dans ConvertTileLLXY : " & exMsg
        End Try
    End Function

    '********************************************************************
    ' Lance un outil GDAL en ligne de commande : sInput est envoyé sur son entrée, sa sortie revient
    ' dans sOutput. L'outil est pris dans la bibliothèque SIG choisie (gGDALExe, voir GDALSIGLibInit),
    ' ou à défaut parmi les programmes installés sur le système.
    ' Retourne "" si l'outil a réussi, sinon son message d'erreur.
    '********************************************************************
    Private Function GDALRun(ByVal sTool As String, ByVal sArgs As String, ByVal sInput As String, ByRef sOutput As String) As String
        Dim cmd As New Process
        sOutput = ""
        If Directory.Exists(gGDALExe) Then
            cmd.StartInfo.FileName = BackSlashed(gGDALExe) & sTool & ".exe"
            cmd.StartInfo.EnvironmentVariables("GDAL_DATA") = gGDAL_DATA
            cmd.StartInfo.EnvironmentVariables("GDAL_DRIVER_PATH") = gGDAL_DRIVER_PATH
        Else
            cmd.StartInfo.FileName = sTool
        End If
        cmd.StartInfo.Arguments = sArgs
        cmd.StartInfo.UseShellExecute = False
        cmd.StartInfo.RedirectStandardInput = True
        cmd.StartInfo.RedirectStandardOutput = True
        cmd.StartInfo.RedirectStandardError = True
        cmd.StartInfo.CreateNoWindow = True
        cmd.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        cmd.Start()
        ' Les sorties sont lues pendant l'écriture de l'entrée, sinon un tube plein bloque l'outil.
        Dim tOut = cmd.StandardOutput.ReadToEndAsync()
        Dim tErr = cmd.StandardError.ReadToEndAsync()
        cmd.StandardInput.Write(sInput)
        cmd.StandardInput.Close()
        cmd.WaitForExit()
        sOutput = tOut.Result
        If cmd.ExitCode <> 0 Then Return sTool & " : " & Trim(tErr.Result)
        Return ""
    End Function

    '********************************************************************
    ' Convertit les paires de coordonnées de temp$pairs_in.txt (une paire "x y" par ligne, longitude
    ' d'abord en LATLON) du système EPSG sEPSGFrom vers sEPSGTo, et écrit temp$pairs_out.txt avec
    ' une ligne "x y z" par ligne d'entrée, dans le même ordre.
    '********************************************************************
    Public Function GDALConvertCoorPairs(ByVal sEPSGFrom As String, ByVal sEPSGTo As String) As String
        GDALConvertCoorPairs = ""
        Try
            Dim sPathIn As String = appUserFolder & "temp$pairs_in.txt"
            Dim sPathOut As String = appUserFolder & "temp$pairs_out.txt"
            Dim sPairs As String = ""
            TryToKill(sPathOut)
            GDALConvertCoorPairs = GDALRun("gdaltransform", "-s_srs EPSG:" & sEPSGFrom & " -t_srs EPSG:" & sEPSGTo,
                                           File.ReadAllText(sPathIn, Encoding.GetEncoding("iso-8859-1")), sPairs)
            File.WriteAllText(sPathOut, sPairs, Encoding.GetEncoding("iso-8859-1"))
        Catch ex As Exception
            exMsg = ErrExplain("ModLib GDALConvertCoorPairs", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            GDALConvertCoorPairs = "Erreur dans GDALConvertCoorPairs : " & exMsg
        End Try
    End Function

    '********************************************************************
    ' Convertit le fichier SIG sPath (format sFormatFrom) au format sFormatTo (GML, SHP, GEOJSON,
    ' GPKG) par ogr2ogr, dans le même dossier et sous le même nom avec l'extension sFormatTo
    ' ("_1" ajouté au nom quand le format ne change pas). sGrid : code EPSG de la source si elle
    ' est à reprojeter, sEPSG : code EPSG du résultat.
    ' Retourne "" si la conversion a réussi.
    '********************************************************************
    Public Function GDALConvertSIGToSIG(ByVal sPath As String, ByVal sFormatFrom As String, ByVal sFormatTo As String,
                                        Optional ByVal sGrid As String = "", Optional ByVal sEPSG As String = "") As String
        GDALConvertSIGToSIG = ""
        Try
            Dim sOut As String = PathRadical(sPath) & "." & sFormatTo
            Dim sArgs As String
            Dim sDriver As String = sFormatTo
            Dim sMsg As String = ""

            If sFormatFrom = sFormatTo Then
                ' Même format sans reprojection : le fichier est déjà le résultat.
                If sEPSG = "" Then Exit Function
                sOut = PathRadical(sPath) & "_1." & sFormatTo
            End If
            Select Case sFormatTo
                Case "SHP"
                    sDriver = "ESRI Shapefile"
                Case "GEOJSON"
                    sDriver = "GeoJSON"
            End Select
            sArgs = "-f """ & sDriver & """ """ & sOut & """ """ & sPath & """"
            If sGrid <> "" Then sArgs &= " -s_srs EPSG:" & sGrid
            If sEPSG <> "" Then sArgs &= " -t_srs EPSG:" & sEPSG
            GDALConvertSIGToSIG = GDALRun("ogr2ogr", sArgs, "", sMsg)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib GDALConvertSIGToSIG", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            GDALConvertSIGToSIG = "Erreur dans GDALConvertSIGToSIG : " & exMsg
        End Try
    End Function

    '********************************************************************
    ' Vérifie que les outils GDAL répondent : conversion d'un point connu de WGS84 vers Lambert 93.
    ' Retourne "" si GDAL fonctionne, sinon le message à afficher.
    '********************************************************************
    Public Function GDALTest() As String
        GDALTest = ""
        Try
            Dim sPair As String = ""
            Dim sX As String = ""
            Dim sY As String = ""
            Dim sMsg As String = GDALRun("gdaltransform", "-s_srs EPSG:4326 -t_srs EPSG:2154", "2.35 48.85" & vbLf, sPair)
            If sMsg = "" Then
                First2of3(sPair, sX, sY)
                If Val(sX) = 0 Or Val(sY) = 0 Then sMsg = "réponse inattendue : " & Trim(sPair)
            End If
            If sMsg <> "" Then GDALTest = "La bibliothèque SIG (GDAL) ne fonctionne pas : " & sMsg
        Catch ex As Exception
            exMsg = ErrExplain("ModLib GDALTest", ex.Message, ex.StackTrace, "")
            GDALTest = "La bibliothèque SIG (GDAL) ne fonctionne pas : " & exMsg
        End Try
    End Function

    '********************************************************************
    ' Convertit par GeoConvert les coordonnées de temp$649227.txt (une par ligne, "lat lon" ou
    ' référence MGRS : GeoConvert reconnaît l'entrée) vers sGridTo ("MGRS" ou "LATLON") dans
    ' temp$649228.txt, une ligne par ligne d'entrée.
    '********************************************************************
    Public Sub GeoConvertCoorPairs(ByVal sGridFrom As String, ByVal sGridTo As String)
        Dim callProcess As New Process
        Try
            Dim sPathIn As String = appUserFolder & "temp$649227.txt"
            Dim sPathOut As String = appUserFolder & "temp$649228.txt"
            Dim sPrg As String = appUserFolder & "Geoconvert.exe"
            Dim sMode As String = "-g"
            If sGridTo = "MGRS" Then sMode = "-m"
            If Not File.Exists(sPrg) Then sPrg = "GeoConvert"
            TryToKill(sPathOut)
            callProcess.StartInfo.FileName = sPrg
            callProcess.StartInfo.Arguments = sMode & " --input-file """ & sPathIn & """ --output-file """ & sPathOut & """"
            callProcess.StartInfo.UseShellExecute = False
            callProcess.StartInfo.CreateNoWindow = True
            callProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            callProcess.Start()
            callProcess.WaitForExit()
        Catch ex As Exception
            exMsg = ErrExplain("ModLib GeoConvertCoorPairs", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans GeoConvertCoorPairs : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

End Module
