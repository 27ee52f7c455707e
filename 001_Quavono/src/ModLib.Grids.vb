' Handles coordinate strings of the form "GRID ZONE X Y DATUM": it parses and validates them,
' writes them back out, and converts them to and from latitude/longitude. It also stores an
' automatically created site and offers small string helpers. DecodeGrid splits and checks a
' string against the gGrid, gGridDatum and gGridX/Ymin/max tables, and EncodeGrid builds the
' matching string from the parts. MapDirectConvert chains DecodeGrid or EncodeGrid with MapConvert
' and shows any error in a message box. MakeCurPoint and StoreAutoPolygon fill and read shared
' globals such as gCurLat/gCurLon and gOKStoreVertex.
Imports System.Data.OleDb
Imports ADOX
Imports Microsoft.VisualBasic.FileIO
Imports System.Web.Mail
Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Imports NpgsqlTypes
Imports Npgsql
Imports System.Web
Imports System.Math
Imports System.Drawing.Imaging
Imports System.DBNull
Imports LidorSystems.IntegralUI
Imports LidorSystems.IntegralUI.Lists.TreeView
Imports C1.Win.C1Excel
Imports System.Security.Cryptography
Imports ImageMagick
Imports ConversApi3

Partial Module ModLib

    ''' <summary>
    ''' Creates one OBVEVIO_SITE row only while gOKStoreVertex is set, and clears the flag at the
    ''' end. It inserts a row named with a fresh GUID, then renames it "ZP¤" plus the site id. The
    ''' ByRef outputs are assigned only when VertexToSITE does not report "ERREUR".
    ''' </summary>
    Public Sub StoreAutoPolygon(ByRef theZPSiteID As Integer, ByRef curc1 As String, ByRef curc2 As String, ByRef curc4 As String)
        Dim xRes As String
        Dim szThisDate As String
        Dim szFilter As String
        Dim iFormCurID As String
        Dim sZPSiteID As String
        Dim iZPSiteID As Integer
        Dim xRisque As Double
        Dim xAltitude As Double
        Dim szComment As String
        Dim theCurLat As String
        Dim theCurLon As String
        Dim theCurCar As String
        Dim theGrid As String

        iFormCurID = ""
        szComment = ""

        theCurLat = ""
        theCurLon = ""
        theCurCar = ""
        theGrid = ""

        If gOKStoreVertex = True Then

            Dim sFields As String
            Dim sValues As String
            ' Vertex type "" gives form 93, "O" gives 95 and "L" gives 94. Any other value leaves
            ' the form id as the empty string.
            Select Case gVertexTyp
                Case ""
                    iFormCurID = "93"
                Case "O"
                    iFormCurID = "95"
                Case "L"
                    iFormCurID = "94"
            End Select

            ' Starts at "-1" and is parsed into iZPSiteID after ActionInsert, so the id used below
            ' is whatever the string holds at that point.
            sZPSiteID = "-1"
            szThisDate = VON(Now.ToString("yyyy-MM-dd HH:mm:ss"), "D", False, False)

            ' The GUID is a unique temporary SITE_NOM, because the real "ZP¤<id>" name needs the
            ' id, which only exists after the insert.
            pubGuid = System.Guid.NewGuid.ToString

            sFields = "SITE_NOM," & _
                      "SITE_TYPE_CHOI_ID," & _
                      "SITE_CATEG_CHOI_ID," & _
                      "SITE_RNFCODE_CHOI_ID," & _
                      "SITE_CREA_DATH," & _
                      "SITE_CREA_USER_ID," & _
                      "SITE_LMOD_DATH," & _
                      "SITE_LMOD_USER_ID"

            sValues = SON(pubGuid, False) & _
                      AFF(iFormCurID) & _
                      AFF("1508") & _
                      AFF("100572") & _
                      AFF(szThisDate) & _
                      AFF(SON(myUserID, False)) & _
                      AFF(szThisDate) & _
                      AFF(SON(myUserID, False))

            xRes = ActionInsert(dbMain, "OBVEVIO_SITE", "SITE_ID", sZPSiteID, sFields, sValues, iFormCurID, True)
            iZPSiteID = Val(sZPSiteID)

            ' theCurLat and theCurLon go in empty and are copied to curc1/curc2 below. theCurCar
            ' is not passed, so curc4 receives "".
            VertexToSITE(iZPSiteID, theCurLat, theCurLon, 0, 0, xAltitude, xRisque, szComment)

            If szComment = "ERREUR" Then
                MsgBox("Importation ligne annulée", MsgBoxStyle.Exclamation, "POLYGONE / POLYLIGNE")
            Else
                theZPSiteID = iZPSiteID
                curc1 = theCurLat
                curc2 = theCurLon
                curc4 = theCurCar

                szFilter = "ZP¤" & iZPSiteID.ToString
                ' Reuses iFormCurID as the value list for the two updated columns, the new name
                ' and the modifying user.
                iFormCurID = SON(szFilter, False) & AFF(SON(myUserID, False))

                xRes = ActionUpdate(dbMain, "OBVEVIO_SITE", "SITE_ID", iZPSiteID.ToString, "SITE_NOM,SITE_LMOD_USER_ID", iFormCurID, "", szThisDate, True)
            End If

            gOKStoreVertex = False

            SaveI("ObseStoreAutoPolygon")

        End If

    End Sub

    ''' <summary>
    ''' Returns True only if every comma-separated word occurs somewhere in sVar, ignoring case. For
    ''' example, "Grand Lac" with "lac,grand" gives True, while "lac,mer" stops at "mer" and gives
    ''' False.
    ''' </summary>
    Public Function ContainsWords(ByVal sVar As String, ByVal sWords As String) As Boolean
        Dim sValues As String()
        ContainsWords = True
        sValues = Split(sWords, ",")
        For i = 0 To sValues.Length - 1
            If InStr(UCase(sVar), UCase(sValues(i))) = 0 Then
                ContainsWords = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Splits "lat,lon" at the first comma into gCurLat with a "TD" prefix and gCurLon with a "GD"
    ''' prefix, and clears gCurCar. For example, "45.5,6.2" gives "TD45.5" and "GD6.2". If there is
    ''' no comma, c is 0 and Mid gets length -1; the resulting exception is caught and passed to
    ''' ErrExplain.
    ''' </summary>
    Public Sub MakeCurPoint(ByVal slatlon As String)

        Dim c As Integer
        Try
            If slatlon = "" Then Exit Sub
            c = InStr(Trim(slatlon), ",")
            gCurLat = "TD" & EnsureDot(Mid(Trim(slatlon), 1, c - 1))
            gCurLon = "GD" & EnsureDot(Mid(Trim(slatlon), c + 1, 255))
            gCurCar = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib MakeCurPoint", ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" on success or a French error text. The last check to fail decides the message.
    ''' Outputs are reset first, with 999 as the "no value" marker for xGrid/yGrid, and an empty
    ''' string returns at once with those resets. On success for the first seven table grids,
    ''' sGridString is rewritten in place to its normalized form.
    ''' </summary>
    Public Function DecodeGrid(ByRef sGridString As String, ByRef sGrid As String, ByRef sZone As String, ByRef xGrid As Double, ByRef yGrid As Double, ByRef sDatum As String) As String
        Dim Index As Integer
        Dim szError As String
        Dim sx As String
        Dim sy As String

        szError = ""
        sx = ""
        sy = ""

        sGrid = ""
        sZone = ""
        xGrid = 999
        yGrid = 999
        sDatum = ""

        If Trim(sGridString) = "" Then
            Return szError
        End If

        sGridString = TrimAllSpaces(sGridString)

        Dim split = sGridString.Split(" ")
        Dim Howmany = split.Length
        Dim theError = "Erreur carroyage : "

        If Howmany > 5 Then theError += "trop d'éléments placés à la suite"
        If InStr(sGridString, vbCrLf) > 0 Then theError += "présence d'au moins un saut de ligne (?)"

        ' More than five tokens, or an embedded CRLF, rejects the string before any token is read.
        If split.Length > 5 Or InStr(sGridString, vbCrLf) > 0 Then
            szError = theError + " pour " + sGridString
            Return szError
        End If

        sGrid = split(0)
        Index = Array.IndexOf(gGrid, split(0))

        ' A known grid name takes its datum from the parallel gGridDatum table at the same index.
        If Index > -1 Then
            sDatum = gGridDatum(Index)
        Else
            ' An unknown first token that starts with two digits and has exactly two tokens is
            ' treated as a bare coordinate pair. The type is guessed from its magnitude: small
            ' values are WGS84 lat/lon, and y between 5900 and 8000 is Lambert 93 in km. For
            ' example, "650000 6860000" is read as metres and becomes x=650, y=6860.
            If IsNumerical(Mid(split(0), 1, 2)) And split.Length = 2 Then
                Dim x As Double
                Dim y As Double
                x = Val(EnsureDot(split(0)))
                y = Val(EnsureDot(split(1)))
                Select Case True
                    Case Abs(x) < 90 And Abs(y) < 180
                        sGrid = "LATLON"
                        sZone = ""
                        xGrid = x
                        yGrid = y
                        sDatum = "WGS84"
                        szError = ""
                        Return szError
                    Case Abs(y) > 5900 And Abs(y) < 8000
                        sGrid = "L93F"
                        sZone = ""
                        xGrid = x
                        yGrid = y
                        sDatum = "RGF93"
                        szError = ""
                        Return szError
                    Case Abs(y) > 5900000 And Abs(y) < 8000000
                        sGrid = "L93F"
                        sZone = ""
                        xGrid = x / 1000
                        yGrid = y / 1000
                        sDatum = "RGF93"
                        szError = ""
                        Return szError
                End Select
            Else
                szError = theError + "Inconnu : " + split(0) + " pour " + sGridString
                Return szError
            End If
        End If

        Select Case split(0)

            ' UTM-style grids need 4 or 5 tokens: grid, zone, x, y and an optional datum. A fifth
            ' token "ED50" switches the grid to UTMED50.
            Case "UTM", "UTMED50", "MGRS"
                If Not (split.Length = 5 Or split.Length = 4) Then
                    szError = theError + "nombre de paramètres incorrect pour " + sGridString
                Else
                    sZone = split(1)
                    sx = EnsureDot(split(2))
                    sy = EnsureDot(split(3))
                    If split.Length = 5 Then
                        If split(4) = "ED50" Then
                            sGrid = "UTMED50"
                        End If
                    End If
                End If

            Case "LIF", "LIIF", "LIIEF", "LIIIF", "LIVF", "L93F", "G2972", "L72B", "R2975"
                ' A fifth token shifts the values one place left and records the "superfluous
                ' value" error. Only 3 or 4 tokens fill sx/sy.
                If split.Length = 5 Then
                    split(1) = split(2)
                    split(2) = split(3)
                    split(3) = split(4)
                    szError = theError + "donnée superflue (4 valeurs attendues) pour " + sGridString
                End If
                If split.Length = 4 Or split.Length = 3 Then
                    sx = EnsureDot(split(1))
                    sy = EnsureDot(split(2))
                End If

            Case "LATLON"
                If split.Length = 5 Then
                    split(1) = split(2)
                    split(2) = split(3)
                    split(3) = split(4)
                    szError = theError + "donnée superflue (4 valeurs attendues) pour " + sGridString
                End If
                If split.Length = 4 Or split.Length = 3 Then
                    sx = EnsureDot(split(1))
                    sy = EnsureDot(split(2))
                End If

            Case Else
                If Not (split.Length = 1) Then
                    szError = theError + "grille non valide pour " + sGridString
                End If

        End Select

        ' Only grids at indexes 0–6 of gGrid are range-checked. Their limit tables hold values
        ' 1000 times larger than the parsed coordinates, hence the division. Grids at later
        ' indexes take Val of sx/sy unchecked, so an empty part becomes 0.
        If Index < 7 Then
            If Not IsNumerical(sx) Then
                szError = theError + "valeur numérique incorrecte  pour " + sGridString
            Else
                xGrid = Val(sx)
                If xGrid < gGridXmin(Index) / 1000 Or xGrid > gGridXmax(Index) / 1000 Then
                    szError = theError + "valeur de X hors limites pour " + sGridString
                End If
            End If
            If Not IsNumerical(sy) Then
                szError = theError + " valeur numérique incorrecte  pour " + sGridString
            Else
                yGrid = Val(sy)
                If yGrid < gGridYmin(Index) / 1000 Or yGrid > gGridYmax(Index) / 1000 Then
                    szError = theError + "valeur de Y hors limites pour " + sGridString
                End If
            End If

            If szError = "" Then
                ' Normalizes to five decimals with a comma separator, e.g. 652.1 becomes
                ' "652,10000".
                sx = Replace(Format(xGrid, "#.00000"), ".", ",")
                sy = Replace(Format(yGrid, "#.00000"), ".", ",")
                sGridString = TrimAllSpaces(sGrid & " " & sZone & " " & sx & " " & sy & " " & sDatum)
            End If
        Else
            xGrid = Val(sx)
            yGrid = Val(sy)
        End If

        DecodeGrid = szError

    End Function

    ''' <summary>
    ''' Builds "GRID ZONE X Y DATUM" from parts, the reverse of DecodeGrid. MGRS values are written
    ''' as five-digit integers. A zero coordinate is left blank, and an empty grid name gives an
    ''' empty result.
    ''' </summary>
    Public Function EncodeGrid(ByRef sGrid As String,
                               ByRef sZone As String,
                               ByRef xGrid As Double,
                               ByRef yGrid As Double,
                               ByRef sDatum As String) As String
        Dim sx As String
        Dim sy As String
        Dim res As String
        Dim vnti As Integer
        Dim vntm As Integer
        Dim vntd As Integer
        Dim rd As Double


        If sGrid = "MGRS" Then
            sx = Format(xGrid, "00000")
        Else
            ' Uses 3 decimals when the fraction has nothing beyond thousandths, otherwise 5. For
            ' 652.125, rd*1000000 = 125000 and (rd*1000)*1000 = 125000, so "652.125" is used. For
            ' 652.12345, 123450 differs from 123000, so five decimals are kept.
            vnti = Int(xGrid)
            rd = xGrid - vnti
            vntm = rd * 1000000
            vntd = rd * 1000
            vntd = vntd * 1000
            If vntd = vntm Then
                sx = EnsureComma(Format(xGrid, "0.000"))
            Else
                sx = EnsureComma(Format(xGrid, "0.00000"))
            End If
        End If

        If xGrid = 0 Then
            sx = ""
        End If

        If sGrid = "MGRS" Then
            sy = Format(yGrid, "00000")
        Else
            vnti = Int(yGrid)
            rd = yGrid - vnti
            vntm = rd * 1000000
            vntd = rd * 1000
            vntd = vntd * 1000
            If vntd = vntm Then
                sy = EnsureComma(Format(yGrid, "0.000"))
            Else
                sy = EnsureComma(Format(yGrid, "0.00000"))
            End If
        End If

        If yGrid = 0 Then
            sy = ""
        End If

        res = sGrid & " " & sZone & " " & sx & " " & sy & " " & sDatum

        If sGrid = "" Then
            res = ""
        End If

        EncodeGrid = TrimAllSpaces(res)

    End Function

    ''' <summary>
    ''' In "FROM" mode, converts the prefixed sLat/sLon to a grid string in sCar. In any other mode,
    ''' decodes sCar and writes "XD"-prefixed lat/lon with 10 decimals. Errors are shown in a
    ''' message box and also returned.
    ''' </summary>
    Public Function MapDirectConvert(ByRef sCar As String,
                                     ByVal FROMorTO As String,
                                     ByRef sLat As String,
                                     ByRef sLon As String) As String

        ' Locals follow argument position, not name: xCar carries the grid name and sGrid the
        ' zone, matching the slots of DecodeGrid, MapConvert and EncodeGrid.
        Dim xCar As String
        Dim sGrid As String
        Dim szDatum As String
        Dim xGrid As Double
        Dim yGrid As Double
        Dim xLat As Double
        Dim xLon As Double
        Dim szError As String
        Dim ByRefAltitude As String

        szError = ""

        xCar = sCar

        sGrid = ""
        szDatum = ""

        If FROMorTO = "FROM" Then
            ' Drops the two-character prefix such as "TD"/"GD" from MakeCurPoint, so "TD45.5"
            ' becomes 45.5.
            xLat = Val(Mid(sLat, 3, 255))
            xLon = Val(Mid(sLon, 3, 255))
            ByRefAltitude = ""
            szError = MapConvert(xCar, sGrid, xGrid, yGrid, szDatum, "FROM", xLat, xLon, ByRefAltitude)
            If szError = "" Then
                sCar = EncodeGrid(xCar, sGrid, xGrid, yGrid, szDatum)
            Else
                MsgBox(szError, MsgBoxStyle.Exclamation, "ERREUR")
            End If
        Else
            ' DecodeGrid also rewrites sCar in place to its normalized form when it succeeds.
            szError = DecodeGrid(sCar, xCar, sGrid, xGrid, yGrid, szDatum)
            If szError = "" Then
                ByRefAltitude = ""
                szError = MapConvert(xCar, sGrid, xGrid, yGrid, szDatum, FROMorTO, xLat, xLon, ByRefAltitude)
                If szError = "" Then
                    sLat = "XD" & EnsureDot(Format(xLat, "0.0000000000"))
                    sLon = "XD" & EnsureDot(Format(xLon, "0.0000000000"))
                Else
                    MsgBox(szError, MsgBoxStyle.Exclamation, "ERREUR")
                End If
            Else
                MsgBox(szError, MsgBoxStyle.Exclamation, "ERREUR")
            End If
        End If

        MapDirectConvert = szError

    End Function

End Module
