Imports System.Data.OleDb
Imports System.Text
Imports C1.C1Excel
Imports C1.Win.C1SuperTooltip
Imports JR.Utils.GUI.Forms
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.IO
Imports EO.WebBrowser
Imports MySql.Data.MySqlClient
Imports System.Web
Imports ConversApi3
Imports C1.Win.C1Input
Imports ImageMagick
Imports System.DirectoryServices.AccountManagement

Partial Module ModLib
#Region "Tenure"


    ''' <summary>
    ''' Stored coordinates carry two prefix letters (kind, then D/M/S mode) before the number.
    ''' Anything shorter than three characters gives "".
    ''' </summary>
    Function DecimalDegrees(theFieldString As String) As String
        Dim theRESU As Object

        theRESU = SnN(theFieldString)
        If theRESU = "" Or Len(theRESU) < 3 Then
            Return ""
        End If
        ' The 255 limit keeps at most 255 characters after the prefix.
        Return Trim(Mid(theRESU, 3, 255))
    End Function

    Function DisplayedCoor(ByRef Stored As String, ByRef latOrlon As String, ByRef frmat As String) As String
        '-------------------------------------------------------
        'RETOUR : Chaine de coordo decimales  formatee 
        '           avec simplification, dans l'ordre lat long pour la latitude, long lat pour la longitude
        '         Dans le cas de coordo stockees sans format, renvoie la meme chaine, trimmee à gauche
        'RQES : Si la conversion est remontée de la chaine créée par Google Maps Locator
        '       alors le format défini par la table RNF_GENERIC_PARA.GEN_LATLON_FORMAT 
        '       (qui est ici mis dans la global gcoo_format) est ignoré
        ' et on utilise à la place le format présent dans la chaine de la colonne réceptrice
        '30/12/2015 : Description
        'Sauf si mode texte impose

        'Modif de la syntaxe des chaines coordonnees : avec les X, T et G (la voir a la fonction stored_coor)

        Dim returnValue As String = ""
        Dim theD, theM, theS As Integer
        Dim thesec, thevirg As String
        'on va d'abord dessiner (affichage) la coo dans ses coordo "stockees" sous forme numerique
        'ie, avec un signe - aux endroits adequats et une chaine retournee finale avec separateurs
        Dim theDDD As Double
        Dim chemiseSign, longLatS, latLongS, la1 As String
        longLatS = ""
        latLongS = ""
        Dim thesep As String = ""
        Dim secLat, deg, min As Double
        Dim longLatSigne As String = ""
        Dim forr As Object
        Dim theSpheroL, theSpheroLatG, theSpheroN, theSpheroLonG As String

        Try
            theSpheroLatG = Mid(Stored, 1, 1)
            theSpheroN = Mid(Stored, 2, 1)

            ' A non-empty format replaces the stored letters only when gLatLonInput is "NON". With
            ' an X format the value stays signed; otherwise latOrlon "T" gives a latitude and any
            ' other value gives a longitude, whatever the stored letter was.
            If frmat <> "" And gLatLonInput = "NON" Then
                'ici, on remappe le type de coordo (WGS ou X) ainsi que le format
                la1 = Mid(frmat, 1, 1)
                If la1 = "X" Then
                    'presentation brasse
                    theSpheroLatG = "X"
                Else
                    If latOrlon = "T" Then
                        theSpheroLatG = "T"
                    Else
                        'on impose G meme si la chaine ancienne est T ou X
                        theSpheroLatG = "G"
                    End If
                End If
                theSpheroN = Mid(frmat, 2, 1)
            End If

            ' This is tested after the remapping, so an empty or prefix-only stored string gives
            ' "" whatever the format.
            If Len(Stored) <= 2 Then
                Return ""
            End If
            theDDD = Val(DecimalDegrees(Stored))
            Dim theSigne As String
            Dim thevalAbs As Double
            thevalAbs = Math.Abs(theDDD)
            theSigne = "+"
            If theDDD < 0 Then theSigne = "-"
            ' Worked example for 45.5125: theD = 45, theM = Int(30.75) = 30, secLat = 30.75
            ' minutes, deg = 1845 - 1800 = 45 seconds.
            theD = Int(thevalAbs)
            theM = Int(((thevalAbs - theD) * 60))
            secLat = (((thevalAbs - theD) * 60 * 1000) / 1000)
            theS = Int(((thevalAbs - theD) * 3600 - theM * 60) * 100) / 100
            deg = ((thevalAbs - theD) * 3600 - theM * 60) * 100 / 100

            ' With the example, S gives 45°30'45", M gives 45°30.75', D gives 45.5125°. Any other
            ' mode letter leaves the number empty.
            Select Case theSpheroN
                Case "S"
                    'degres, minutes, secondes
                    thesec = Format(Math.Abs(deg), "0.####")
                    thevirg = decimalSeparator
                    ' A trailing decimal separator is cut so a whole number never ends in a bare
                    ' separator.
                    If Mid(thesec, Len(thesec), 1) = thevirg Then
                        thesec = Mid(thesec, 1, Len(thesec) - 1)
                    End If
                    ' Zero seconds are dropped but minutes are always written, so 45.5 in S mode
                    ' gives 45°30'.
                    If thesec = "0" Then thesec = ""
                    If thesec <> "" Then
                        thesec = thesec & Chr(34)
                    End If
                    longLatS = Format(theD, "") & "°" & Format(Math.Abs(theM), "") & "'" & thesec

                Case "M"
                    'degres et minutes
                    thesec = Format(Math.Abs(secLat), "0.#####")
                    thevirg = decimalSeparator
                    If Mid(thesec, Len(thesec), 1) = thevirg Then
                        thesec = Mid(thesec, 1, Len(thesec) - 1)
                    End If
                    ' Zero minutes are dropped entirely, so 45.0 in M mode gives only 45°.
                    If thesec = "0" Then thesec = ""
                    If thesec <> "" Then
                        thesec = thesec & "'"
                    End If
                    longLatS = Format(theD, "") & "°" & thesec

                Case "D"
                    'degres décimaux
                    thesec = Format(thevalAbs, "0.#######")
                    thevirg = decimalSeparator
                    If Mid(thesec, Len(thesec), 1) = thevirg Then
                        thesec = Mid(thesec, 1, Len(thesec) - 1)
                    End If
                    longLatS = thesec & "°"

            End Select

            'phase 2
            'on veut les deux premieres lettres
            Select Case theSpheroLatG

                Case "X"

                    longLatS = theSigne & longLatS

                Case "T"

                    If theSigne = "+" Then longLatS = longLatS & "N" Else longLatS = longLatS & "S"

                Case "G"

                    If theSigne = "+" Then longLatS = longLatS & "E" Else longLatS = longLatS & "W"

            End Select
            ' On an exception this line is never reached and the function returns "".
            returnValue = longLatS

        Catch ex As Exception
            exMsg = ErrExplain("ModLib DisplayedCoor", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DisplayedCoor : " & exMsg, vbExclamation, "ERREUR")
        End Try
        Return returnValue
    End Function

    Function StoredCoor(Displayed As String) As String
        '-------------------------------------------------------
        'RETOUR : Chaine de coordo decimales , existant dans la forme stockée
        '30/12/2015 : Description
        'Les coordos stockees sont en coordo décimales (e.g. 40.051352 -20.531583)
        'Les coordos affichees peuvent varier en affichage, dans la présentation 
        '-------------------------------------------------------
        'Cela se produit lors d'un import d'une chaine très ancienne de liste de coordonnees decimales  
        'Les anciennes coordonnees dec pouvaient comporter des symboles arbitraires (minutes, secondes)
        'Desormais (avril 2017) on utilise une syntaxe de conservation des coordos replacant des symboles normalises
        'le symbole du signe (X), de la latitude (T) ou longitude (G) 
        'et le mode (D, M,S)

        Dim theRESU As String
        'Coor stockees , avec toujours le point decimal separateur de decimales
        ' Les coordonnees originale sont dans un format incertain (pouvant contenir minutes, secondes ...)
        ' Dans le format d'affichage, différencie si les coordonnees sont un X, une latitude ou une longitude (lettres TGX placees au début de la chaine)
        ' Peut cohabiter avec un format de coordos exotique type brasse
        Dim latOrLong As String
        Dim ddd, mmm, sss As String
        If Displayed = "" Then
            Return ""
        End If

        Dim b1 As String = Mid(Displayed, Len(Displayed), 1)

        Dim latAbs, longDec, longSpheric, latAbsDec, latAbsSpheric, latDec, latSpheric As Double
        Dim posDeg As Integer = InStr(Displayed, "°")
        Dim posMin As Integer = InStr(Displayed, Chr(39))
        Dim posSec As Integer = InStr(Displayed, Chr(34))

        'on va decortiquer , et ensuite reconstituer une coordo avec la bonne presentation
        If posDeg + posMin + posSec = 0 Then

            'FORME STOCKEE LA PLUS SIMPLE (decimale)
            ddd = EnsureDot(Displayed)
            longDec = Val(ddd)
            theRESU = "XD" & EnsureDot(Format(longDec, "0.0000000000"))

        Else
            'contruire les coor Dec standards
            latAbsDec = 0
            If posDeg <> 0 Then
                ddd = EnsureDot(Mid(Displayed, 1, posDeg))
                latAbsDec = Val(ddd)
            End If
            latAbsSpheric = 0
            If posMin <> 0 Then
                mmm = EnsureDot(Mid(Displayed, posDeg + 1, posMin - posDeg - 1))
                latAbsSpheric = Val(mmm)
            End If
            longDec = 0
            If posSec <> 0 Then
                sss = EnsureDot(Mid(Displayed, posMin + 1, posSec - posMin - 1))
                longDec = Val(sss)
            End If
            ' The degrees are taken as a magnitude and the sign is put back afterwards, so
            ' "-45°30'" gives -45.5, not -44.5. Example: "45°30'N" gives 45 + 30/60 = 45.5.
            latAbs = Math.Abs(latAbsDec) + (latAbsSpheric / 60) + (longDec / 3600)

            ' A hemisphere is recognised only as the very last character; S and W make the value
            ' negative, and so does a minus on the degrees.
            If latAbsDec < 0 _
                    Or InStr(Mid(Displayed, 1, posDeg), "-") > 0 _
                    Or b1 = "S" _
                    Or b1 = "W" Then
                latAbs = -latAbs
            End If
            ' Format canonique pour les chaine coordonnees stockees par GMaps : on a des coordonnees décimales, avec un séparateur point
            ddd = EnsureDot(Format(latAbs, "0.0000000000"))

            ' The later tests win, so a string with no minute mark is always D, even when it has a
            ' second mark. "45°30'N" ends as "TM45.5000000000".
            theRESU = "S" & ddd
            If posSec = 0 Then theRESU = "M" & ddd
            If posMin = 0 Then theRESU = "D" & ddd

            ' The first letter records the kind of value: T for N/S, G for E/W, X when there is no
            ' hemisphere letter. DisplayedCoor reads these two prefix letters back.
            latOrLong = "X"
            If b1 = "N" _
                        Or b1 = "S" Then latOrLong = "T"
            If b1 = "E" _
                        Or b1 = "W" Then latOrLong = "G"
            theRESU = latOrLong & theRESU

        End If

        Return theRESU
    End Function

    ''' <summary>
    ''' Checks a number or range field. Every failed rule appends its own text to msg, so several
    ''' messages can come back together; an empty msg means the field passed. chain is read, never
    ''' changed.
    ''' </summary>
    Sub Check_Nombre_LostF(ByRef chain As String, ByRef msg As String)
        'on passe la chaine, et si problemme, retourne une chaine msg
        ' message à agréger à d'autres et présenté. 
        Dim toBeControled, x As String

        Dim lastsep As Integer = 0
        Dim danslavirgule As Boolean = False
        Dim likehyphen, badchar As String
        badchar = ""
        toBeControled = chain
        Dim premierT_ As Integer
        Dim dernierT_ As Integer
        Dim nbT_ As Integer
        likehyphen = ""
        msg = ""
        ' A blank string of spaces also fails the character check below, since a space is not
        ' allowed.
        If Trim(toBeControled) = "" Then msg = msg & "Ce champ ne peut pas être laissé vide ! "
        For i = 1 To toBeControled.Length
            x = Mid(toBeControled, i, 1)
            If InStr("0123456789-x,.", x) = 0 Then
                badchar = badchar & x & ","
            End If
        Next i

        If badchar <> "" Then
            badchar = LastCharOff(badchar)
            msg = msg & "Caractère(s) interdit(s) " & badchar & " ! "
        End If
        'la chaine est saine. Continuons avec la chaine controled
        For i = 2 To Len(toBeControled)
            x = Mid(toBeControled, i, 1)
            If InStr(Mid(toBeControled, 1, i - 1), "-") > 0 And Mid(toBeControled, i, 1) = "-" Then
                msg = msg & "Un seul signe 'moins' autorisé ! "

            End If

        Next

        If Len(toBeControled) > 0 Then
            If InStr(toBeControled, "x") > 0 And Trim(toBeControled) <> "x" Then
                msg = msg & "Un seul 'x' isolé autorisé ! "
            End If
        End If

        ' les chaines SNSS sont ici gérées
        ' si '-'
        'si ',' et Y a les deux (fourchette de ... à décimale) interdit
        If InStr(toBeControled, "-") > 0 And InStr(toBeControled, ",") > 0 Then
            msg = msg & "Une fourchette de nombres ne peut concerner que des nombres entiers !"
        End If

        ' The first character must be 1-9 or x; "0" alone or a leading "0," is accepted. A leading
        ' minus fails here too. For an empty string InStr with an empty search returns 1, so this
        ' message is not added.
        If InStr("123456789x", Mid(toBeControled, 1, 1)) = 0 And Not ((toBeControled = "0" Or Mid(toBeControled, 1, 2) = "0,")) Then
            msg = msg & "Le premier nombre ne peut pas être 0 !"
        End If

        Dim NumLine As Integer
        Dim posnum1, posnum2 As Integer

        'on commence simple : un seul trait d'union , ni "-" ni ","
        '            
        'Supposons que le - soit au milieu, ce qui est intial (avant saisies GPV)
        'Mais en vrai, faut que les deux soient chiffres. 
        'Ici, on n'a pas besoin de verifier qu'ils sont chiffres, car il n'y a pas d'autres séparateurs
        NumLine = InStr(toBeControled, "-")
        If NumLine > 0 Then
            posnum1 = Val(Mid(toBeControled, 1, NumLine - 1))
            posnum2 = Val(Mid(toBeControled, NumLine + 1, Len(toBeControled) - NumLine))
            ' The range must rise strictly: "12-191" passes, "12-12" and "20-3" fail. Val stops at
            ' the first non-numeric character, so "3-12x" compares 3 with 12.
            If posnum1 >= posnum2 Then
                msg = msg & "Ordre des nombres incorrect !"
            End If
        End If
        ' chjaine doit ete soit 12-191 12A211 3-12A45
        ' mais comment empêcher un 3A13-12

    End Sub
#End Region


#Region "Parametres"
    Function FetchParameter(theUserID As String, theParamID As String, theDefault As String) As String
        Dim thenom As String
        Try
            thenom = ActionScalar(dbMain, "SELECT P_NOM FROM SYS_PARA", "P_USER_ID = '" & Replace(theUserID, "'", "''") & "' AND P_PARAM_ID = '" & Replace(theParamID, "'", "''") & "' ", True)
            If thenom = "" Then thenom = theDefault
            Return thenom
        Catch ex As Exception
            exMsg = ErrExplain("ModLib FetchParameter", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FetchParameter : " & exMsg, vbExclamation, "ERREUR")
            ' On error this returns "", not the default, unlike FetchSystemParameter.
            Return ""
        End Try

    End Function

    Function FetchParameter2(theUserID As String, theParamID As String, theDefault As String) As String
        Dim thenom As String
        Dim finded As Integer
        Try
            thenom = ""
            finded = dAllPara.Find(New Object() {theUserID, theParamID})
            If finded > -1 Then
                thenom = SnN(dAllPara(finded)("P_NOM"))
            End If
            ' Unlike FetchParameter, a stored "0" also counts as missing and gives the default.
            If thenom = "" Or thenom = "0" Then thenom = theDefault
            Return thenom
        Catch ex As Exception
            exMsg = ErrExplain("ModLib FetchParameter2", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FetchParameter : " & exMsg, vbExclamation, "ERREUR")
            Return ""
        End Try

    End Function

    Function FetchSystemParameter(theParamID As String, theDefault As String) As String
        Dim oneParam As String
        Dim paramFile As String
        Try
            oneParam = ""
            ' The name is joined directly, so appUserFolder must already end with a path
            ' separator. StoreSystemParameter builds the same path.
            paramFile = appUserFolder & theParamID & ".txt"

            If File.Exists(paramFile) Then
                oneParam = My.Computer.FileSystem.ReadAllText(paramFile, Encoding.UTF8)
            End If
            ' A missing or empty file gives the default, and so does any read error below.
            If oneParam = "" Then oneParam = theDefault
            Return oneParam
        Catch ex As Exception
            exMsg = ErrExplain("ModLib FetchSystemParameter", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FetchSystemParameter : " & exMsg, vbExclamation, "ERREUR")
            Return theDefault
        End Try

    End Function


    ' Module globale parameters : caractéristiques générales de l'utilisateur
    ' AUCUN LIEN AVEC LA DB : purement pour stocker un fichier de prameters dans le 
    ' repertoire de l'utilisateur
    ' usage : faire appel au modèle de base du fichier global  JsonExternalrecords au lieu de le modifier
    Sub StoreParameter(theUserID As String, theParamID As String, theNom As String, Optional sMode As String = "")
        'the theParamID is a string totally arbitrary. 
        'le code source de l'appelant doit construire une nomenclature autorisant
        'une codification et un décodage immpérativement cohérents.
        Dim champs As String
        Dim valeurs As String
        Dim strReturn As String
        Dim theNomVal As String

        Try
            theNomVal = ""
            ' The PostgreSQL connection is reopened only when no mode is passed; any non-empty
            ' sMode skips it.
            If dbMain Like "PGSQLW*" And sMode = "" Then
                ReOpenNpgsql(gPgSchema)
            End If
            ' Deleting first keeps at most one row per user and parameter, which the single-value
            ' reads rely on. The two statements are separate, so if the insert fails the parameter
            ' is absent and reads fall back to their default.
            strReturn = ActionNonQuery(dbMain, "DELETE FROM SYS_PARA", "P_USER_ID = '" & Replace(theUserID, "'", "''") & "' AND P_PARAM_ID = '" & Replace(theParamID, "'", "''") & "'", True)

            champs = "P_USER_ID,P_PARAM_ID,P_NOM"
            valeurs = VON(theUserID, "S", False, False) &
                ACF(VON(theParamID, "S", False, False)) & ACF(VON(theNom, "M", False, True))
            strReturn = ActionNonQuery(dbMain, "INSERT INTO SYS_PARA (" & champs & ") VALUES (" & valeurs & ")", "", False)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib StoreParameter", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans StoreParameter : " & exMsg, vbExclamation, "ERREUR")

        End Try

    End Sub

    Sub StoreSystemParameter(theParamID As String, theNom As String)
        ' Stocke un parametre
        'change toute un fichier Param system
        ' If it exists it is overwritten
        Dim paramFile As String
        Try
            paramFile = appUserFolder & theParamID & ".txt"
            ' The whole file is replaced, never appended. Writing "" makes FetchSystemParameter
            ' return its default.
            My.Computer.FileSystem.WriteAllText(paramFile, theNom, False, Encoding.UTF8)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib StoreSystemParameter", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans StoreSystemParameter : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub
#End Region


#Region "Choix"

    'XXX Attention c'est une table reliquat qui date de l'origine, les champs ont changés de noms !
    ' on doit modifier completement ChoiID (uniquement) pour matcher la nouvelle structure
    Function ChoiID(ByRef theChoiList As String, ByRef theChoiName As String) As Integer
        '-------------------------------------------------------
        'REMARQ : generé à partir de la fonction pascal déclinée en vb.net
        '30/12/2015 : Description
        '-------------------------------------------------------
        Dim theRESU As Integer
        Dim finded As Integer
        Try
            '0 - On regarde si la ligne existe ou pas

            theRESU = 0
            Dim vwRefList As DataView
            ' Find only works on the view's sort keys, so the key array must stay in the order
            ' list id, name. The view is rebuilt on every call.
            vwRefList = New DataView(tAllChoi, "", "CHOI_LIST_ID,CHOI_NOM", DataViewRowState.CurrentRows)
            finded = vwRefList.Find(New Object() {theChoiList, theChoiName})
            ' 0 means "not found", so callers cannot tell a missing choice from a choice whose id
            ' is 0. The warning is skipped while muteChoiID is set.
            If finded < 0 Then
                theRESU = 0
                If Not muteChoiID Then MsgBox("Choix non valide pour liste de Choix " & theChoiList & " (" & theChoiName & ") !", vbExclamation, "ERREUR SAISIE CHOIX")
            Else
                theRESU = vwRefList(finded)("CHOI_ID")

            End If

            ' resu=0 et valeur selectionnée  data = n/a 
            Return theRESU

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiID", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ChoiID : " & exMsg, vbExclamation, "ERREUR")
            Return theRESU
        End Try


    End Function
    Function ChoiIDAbbr(ByRef theChoiList As String, ByRef theChoiAbbr As String) As Integer
        '-------------------------------------------------------
        'FUNC : On cherche le Id d'un choix par son abbr
        'PARAMS : la liste et l'abbr
        'RETOUR : ID ou 0
        'REMARQ : données par dAllCHOI
        '24/02/2017 : Description
        '-------------------------------------------------------
        Dim theRESU As Integer
        Dim finded As Integer
        Try
            '0 - On regarde si la ligne existe ou pas

            theRESU = 0
            Dim vwRefList As DataView
            ' Same rule as ChoiID, keyed on list id and abbreviation.
            vwRefList = New DataView(tAllChoi, "", "CHOI_LIST_ID,CHOI_ABBR", DataViewRowState.CurrentRows)
            finded = vwRefList.Find(New Object() {theChoiList, theChoiAbbr})
            If finded < 0 Then
                theRESU = 0
                If Not muteChoiID Then MsgBox("Choix non valide pour liste de Choix " & theChoiList & " (" & theChoiAbbr & ") !", vbExclamation, "ERREUR SAISIE CHOIX")
            Else
                theRESU = vwRefList(finded)("CHOI_ID")
            End If

            ' resu=0 et valeur selectionnée  data = n/a 
            Return theRESU

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiIDAbbr", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ChoiIDAbbr : " & exMsg, vbExclamation, "ERREUR")
            Return theRESU
        End Try


    End Function

    Function ChoiName(ByRef theChoiID As Integer) As String
        Dim theRESU As String
        Dim finded As Integer
        Try
            '0 - On regarde si la ligne existe ou pas

            theRESU = ""
            finded = dAllChoi.Find(theChoiID)
            ' Unlike ChoiList and ChoiAbbr, a missing id here gives "" without any warning.
            If finded < 0 Then
                theRESU = ""
            Else
                theRESU = dAllChoi(finded)("CHOI_NOM")
            End If
            Return theRESU

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiName", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ChoiName : " & exMsg, vbExclamation, "ERREUR")
            Return ""
        End Try


    End Function
    Function ChoiList(ByRef theChoiID As Integer) As String
        'Pour un choixID, renvoie la liste
        Dim theRESU As String
        Dim finded As Integer
        Try
            '0 - On regarde si la ligne existe ou pas

            theRESU = ""
            finded = dAllChoi.Find(theChoiID)
            If finded < 0 Then
                theRESU = ""
                If Not muteChoiID Then MsgBox("Choix non valide pour " & theChoiID & " !", vbExclamation, "ERREUR SAISIE CHOIX")
            Else
                theRESU = dAllChoi(finded)("CHOI_LIST_ID")
            End If
            Return theRESU

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiList", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ChoiList : " & exMsg, vbExclamation, "ERREUR")
            Return ""
        End Try


    End Function
    Function ChoiAbbr(TheChoiID As Integer) As String
        'Pour un choixID, renvoie l'abbr
        Dim theRESU As String
        Dim finded As Integer
        Try
            '0 - On regarde si la ligne existe ou pas

            theRESU = ""
            finded = dAllChoi.Find(TheChoiID)
            If finded < 0 Then
                theRESU = ""
                If Not muteChoiID Then MsgBox("Choix non valide pour " & TheChoiID & " !", vbExclamation, "ERREUR SAISIE CHOIX")
            Else
                theRESU = SnN(dAllChoi(finded)("CHOI_ABBR"))
            End If
            Return theRESU

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiAbbr", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ChoiAbbr : " & exMsg, vbExclamation, "ERREUR")
            Return ""
        End Try


    End Function
    Function ChoiIDLD(TheChoiAbbr As String, ByRef TheDefi As String, ByRef TheList As String) As Integer
        'passage par valeur
        Dim nlig As Integer
        Dim strReturn As String
        Dim dtChoi As DataTable
        Dim strWhere As String

        Dim theRESU As Integer
        Try
            theRESU = 0
            dtChoi = Nothing
            ' Only lists whose second character is ¤ are searched; the quote doubling keeps the
            ' abbreviation inside the SQL literal.
            strWhere = "CHOI_LIST_ID LIKE '_¤%' AND CHOI_ABBR = '" & Replace(TheChoiAbbr, "'", "''") & "' "
            strReturn = ActionMakeDataTable(dbMain, dtChoi, "CHOI_ID,CHOI_NOM,CHOI_LIST_ID,CHOI_ABBR ", "RNF_CHOI", strWhere, "CHOI_ID", 0, False, True)
            nlig = dtChoi.Rows.Count()

            ' When nothing matches, TheDefi and TheList keep the caller's values and 0 is
            ' returned. When several rows share the abbreviation only the first row returned is
            ' used.
            If nlig = 0 Then
                GoTo bexo
            End If
            theRESU = dtChoi.Rows(0)("CHOI_ID")
            TheDefi = dtChoi.Rows(0)("CHOI_NOM")
            TheList = dtChoi.Rows(0)("CHOI_LIST_ID")
bexo:
            Return theRESU

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiIDLD", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf &
                                             "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ChoiIDLD : " & exMsg, vbExclamation, "ERREUR")
            Return theRESU
        End Try

    End Function
#End Region
End Module
