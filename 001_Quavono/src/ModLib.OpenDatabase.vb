Imports System.IO
Imports System.Text

Partial Module ModLib

#Region "002 Ouverture base de données"

    ''' <summary>
    ''' Ouvre la base principale d'après l'extension du fichier : .mdb (Jet), .pgloc et .pgweb
    ''' (fichier de connexion PostgreSQL, en clair ou chiffré par PC1Crypt sous la forme
    ''' "CONNEC" + connexion). La référence taxonomique locale PPZentadex.mdb est ouverte dans
    ''' tous les cas.
    ''' </summary>
    Public Sub OpenDatabase(ByVal theDbPath As String, ByVal theOption As String)
        Dim sExt, sConn As String
        Dim iPos As Integer
        Try
            sExt = LCase(Path.GetExtension(theDbPath))
            Select Case sExt
                Case ".mdb"
                    dbMain = "JETMDB" : dbTaxo = "JETMDBTAXO" : dbMarq = "JETMDBTAXO"
                    ' Les tables de la référence sont jointes aux tables de la base par le préfixe Jet d'une base externe
                    gTaxoe = "[;DATABASE=" & dataUserFolder & "PPZentadex.mdb;PWD=" & itemdb & ";]."
                    odbj.Close()
                    odbj.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & theDbPath & ";Persist Security Info=False;Jet OLEDB:Database Password = " & MDBpassword
                    odbj.Open()
                Case ".pgloc", ".pgweb"
                    If sExt = ".pgloc" Then
                        dbMain = "PGSQLLOC" : dbTaxo = "PGSQLLOCTAXO"
                    Else
                        dbMain = "PGSQLWEB" : dbTaxo = "PGSQLWEBTAXO"
                    End If
                    ' Les marques de taxons restent dans la référence locale PPZentadex.mdb (comme
                    ' MarqAllFast), sauf pour une base web
                    dbMarq = "JETMDBTAXO" : If sExt = ".pgweb" Then dbMarq = dbMain
                    gTaxoe = "serenarefe."
                    sConn = Trim(My.Computer.FileSystem.ReadAllText(theDbPath, Encoding.UTF8))
                    sConn = Replace(Replace(sConn, vbCr, ""), vbLf, "")
                    ' Fichier chiffré (sans ";") : déchiffrement puis retrait du préfixe CONNEC
                    If InStr(sConn, ";") = 0 Then
                        sConn = PC1Decrypt(sConn, codeP2) : sConn = Mid(sConn, 7, Len(sConn) - 6)
                    End If
                    gPGDbConnect = sConn
                    gPgSchema = TagParsing(sConn, "Schema=", ";", 1, iPos, False, 0)
                    gPgDatabase = TagParsing(sConn, "Database=", ";", 1, iPos, False, 0)
                    ' Seule la partie avant le premier "§" est donnée à Npgsql
                    odbpg.Close()
                    odbpg.ConnectionString = Split(sConn, "§")(0)
                    ReOpenNpgsql(gPgSchema)
            End Select

            odbjTaxo.Close()
            odbjTaxo.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
            odbjTaxo.Open()

            If dbMain = "JETMDB" Then CheckAutoIncrement(theDbPath)

        Catch ex As Exception
            exMsg = ErrExplain("ModLib OpenDatabase", ex.Message, ex.StackTrace, theDbPath)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans OpenDatabase : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

#Region "Enregistrement des fiches"

    ''' <summary>
    ''' Vérifie que chaque boîte affichée et active dont le tag 2 (T_MANDAT) est renseigné n'est
    ''' pas vide. Le tag 2 porte le libellé de la donnée obligatoire, affiché dans le message.
    ''' </summary>
    Public Function CheckForMandatory(ByRef theForm As Form, ByVal theFra0 As Panel) As Boolean
        Dim sLibel As String
        Try
            For Each aBox As Control In theFra0.Controls
                If Not aBox.Name Like "Lbl*" Then
                    sLibel = TagGet(aBox, 2)
                    If sLibel <> "" And TagGet(aBox, 11) = "YES" And TagGet(aBox, 6) <> "X" And TagGet(aBox, 10) <> "X" Then
                        If Trim(aBox.Text) = "" Then
                            MsgBox("Donnée obligatoire non renseignée : " & Trim0000(sLibel), MsgBoxStyle.Exclamation, "DONNEE OBLIGATOIRE")
                            aBox.Focus()
                            Return False
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            exMsg = ErrExplain("ModLib CheckForMandatory", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CheckForMandatory : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enregistre la fiche du formulaire (ADDNEW ou EDIT) : champs modifiables de SYS_DESC
    ''' (D_UPDATE = "x") affichés dans theFra0, plus theAddFields / theAddValues (valeurs SQL
    ''' séparées par foi), puis les pseudo-champs (CboLD*, TxiLD*) dans la table xDAT. En
    ''' création theKeyValue vaut "-1" et revient avec le nouvel identifiant. theSQL reçoit
    ''' l'ordre SQL exécuté. Retourne "" ou le texte de l'erreur.
    ''' </summary>
    Public Function ExecuteUpdates(ByRef theForm As Form, ByVal theFra0 As Panel, ByVal theFlag As String, ByVal theKeyField As String,
                                   ByRef theKeyValue As String, ByVal theAddFields As String, ByVal theAddValues As String, ByRef theSQL As String) As String
        Dim sRad, sDbSys, sTab, sFields, sValues, sCol, sProc, sVal, sTyp, sErr, sNow As String
        Dim sTab1, sTabRad2, sTab2, sChoiName, sList As String
        Dim iSize, iChoi As Integer
        Dim bMaybeList As Boolean
        Dim aBox As Control
        Dim allData As DataView
        Try
            sRad = TableRadical(theForm.Name)
            sDbSys = dbMain
            If sRad = "TAXO" Then sDbSys = dbTaxo
            ' ActionInsertOld lit le radical dans un nom RNF_* (et les choix créés par l'application
            ' y prennent leurs identifiants à partir de 101000)
            sTab = "RNF_" & sRad
            bMaybeList = IsAmong(UCase(theForm.Name), "FRMCHOI,FRMCOBS,FRMHABI")

            sFields = Trim(theAddFields)
            sValues = theAddValues
            If sFields = "" Then sValues = ""

            ' Champs décrits dans SYS_DESC pour ce formulaire, modifiables et affichés
            allData = New DataView(tAllDesc, "D_FORM = '" & sRad & "' ", "D_CONTROL", DataViewRowState.CurrentRows)
            For i As Integer = 0 To allData.Count - 1
                aBox = theFra0.Controls.Item(SnN(allData.Item(i)("D_CONTROL")))
                If aBox Is Nothing Then Continue For
                If UCase(SnN(allData.Item(i)("D_UPDATE"))) <> "X" Then Continue For
                sCol = SubField(SnN(allData.Item(i)("D_FIELD")), 0)
                If sCol = "" Or Not sCol Like sRad & "_*" Or SubField(SnN(allData.Item(i)("D_FIELD")), 1) <> "" Then Continue For
                If Not (bMaybeList Or TagGet(aBox, 11) = "YES") Then Continue For
                If IsAmong(sCol, sFields) Then Continue For
                sProc = UCase(SnN(allData.Item(i)("D_PROCESS")))
                sTyp = TypeOfColumn(sCol, iSize, "System.String")
                If sTyp = "S" Then sTyp = "S" & iSize.ToString
                sVal = Trim(aBox.Text)
                Select Case sProc
                    Case "AN"
                        sVal = VON(Replace(aBox.Text, vbTab, Chr(172)), sTyp, IsAmong(sCol, gListOfNeverNulls))
                    Case "VAL", "NUM"
                        sVal = VON(EnsureDot(sVal), sTyp)
                    Case "CHOI"
                        iChoi = 0
                        If sVal <> "" Then iChoi = ChoiID(TagGet(aBox, 1), sVal)
                        sVal = "NULL"
                        If iChoi <> 0 Then sVal = iChoi.ToString
                    Case "MULT"
                        ' Les éléments cochés ("> x") sont stockés sous la forme "_x_y_"
                        sVal = ""
                        If TypeOf aBox Is ComboBox Then
                            For Each oItem As Object In CType(aBox, ComboBox).Items
                                If CStr(oItem) Like "> *" Then sVal = sVal & Mid(CStr(oItem), 3) & "_"
                            Next
                        End If
                        If sVal <> "" Then sVal = "_" & sVal
                        sVal = VON(sVal, sTyp)
                    Case "DATE"
                        sVal = VON(StoredDate(sVal), sTyp)
                    Case "COOR"
                        sVal = VON(StoredCoor(sVal), sTyp)
                    Case Else
                        Continue For
                End Select
                If sFields = "" Then
                    sFields = sCol : sValues = sVal
                Else
                    sFields = sFields & "," & sCol : sValues = sValues & foi & sVal
                End If
            Next

            ' Dates et utilisateurs de création / modification
            sNow = Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim sAll As String = ColSeqAll(sRad)
            If theFlag = "ADDNEW" Then
                If IsAmong(sRad & "_CREA_DATH", sAll) Then sFields = sFields & ACF(sRad & "_CREA_DATH") : sValues = sValues & AFF(VON(sNow, "D"))
                If IsAmong(sRad & "_CREA_USER_ID", sAll) Then sFields = sFields & ACF(sRad & "_CREA_USER_ID") : sValues = sValues & AFF(SON(myUserID))
            End If
            If IsAmong(sRad & "_LMOD_DATH", sAll) Then sFields = sFields & ACF(sRad & "_LMOD_DATH") : sValues = sValues & AFF(VON(sNow, "D"))
            If IsAmong(sRad & "_LMOD_USER_ID", sAll) Then
                sFields = sFields & ACF(sRad & "_LMOD_USER_ID")
                ' En création, pubGuid marque la ligne insérée pour en relire l'identifiant (ActionInsertOld)
                If theFlag = "ADDNEW" And theKeyValue = "-1" Then sValues = sValues & AFF(SON(pubGuid)) Else sValues = sValues & AFF(SON(myUserID))
            End If
            If Mid(sFields, 1, 1) = "," Then sFields = Mid(sFields, 2) : sValues = Mid(sValues, 2)

            sErr = ""
            Select Case theFlag
                Case "ADDNEW"
                    sErr = ActionInsertOld(sDbSys, sTab, theKeyField, theKeyValue, sFields, sValues, theSQL, True)
                Case "EDIT"
                    sErr = ActionUpdate(sDbSys, sTab, theKeyField, theKeyValue, sFields, sValues, "", theSQL, True)
            End Select
            If sErr <> "" Then Return sErr

            ' Pseudo-champs : une ligne xDAT par choix renseigné
            sTab1 = "" : sTabRad2 = "" : sTab2 = ""
            ColSeqLists("", sRad, sTab1, sTabRad2, sTab2)
            If sTabRad2 <> "" And Val(theKeyValue) > 0 Then
                For Each ctl As Control In theFra0.Controls
                    If Not (ctl.Name Like "CboLD*" Or ctl.Name Like "TxiLD*") Then Continue For
                    If TagGet(ctl, 11) <> "YES" Then Continue For
                    iChoi = CInt(Val(Mid(ctl.Name, 6, Len(ctl.Name) - 5)))
                    sChoiName = ChoiName(iChoi)
                    sVal = Trim(ctl.Text)
                    If sChoiName Like "* t>" Or sChoiName Like "* h>" Or sChoiName Like "* n>" Then
                        If sVal <> "" Then sVal = TagGet(ctl, 12)
                    ElseIf sChoiName Like "*++" And TypeOf ctl Is ComboBox Then
                        sVal = ""
                        For Each oItem As Object In CType(ctl, ComboBox).Items
                            If CStr(oItem) Like "> *" Then sVal = sVal & Mid(CStr(oItem), 3) & "_"
                        Next
                        If sVal <> "" Then sVal = "_" & sVal
                    ElseIf sChoiName Like "*[?]" Then
                        If InStr(sVal, "|") > 0 Then sVal = Trim(Mid(sVal, 1, InStr(sVal, "|") - 1))
                    End If
                    sList = ""
                    Dim dvChoi As New DataView(tAllChoi, "CHOI_ID = " & iChoi.ToString, "", DataViewRowState.CurrentRows)
                    If dvChoi.Count > 0 Then sList = SnN(dvChoi(0)("CHOI_LIST_ID"))
                    sErr = ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_" & sTabRad2 & " WHERE " & sTabRad2 & "_" & sRad & "_ID = ? AND " & sTabRad2 & "_CHOI_ID = ?", Val(theKeyValue), iChoi)
                    If sErr = "" And sVal <> "" Then
                        sErr = ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_" & sTabRad2 & " (" & sTabRad2 & "_" & sRad & "_ID," & sTabRad2 & "_C_LIST_ID," & sTabRad2 & "_CHOI_ID," & sTabRad2 & "_NOM) VALUES (?,?,?,?)",
                                               Val(theKeyValue), sList, iChoi, sVal)
                    End If
                    If sErr <> "" Then Return sErr
                Next
            End If

            Return ""

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExecuteUpdates", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            Return "Erreur dans ExecuteUpdates : " & exMsg
        End Try
    End Function

#End Region

#Region "Paramètres des pseudo-champs"

    ''' <summary>
    ''' Lit un paramètre de commentaire de choix : "#LISTE=a,b#" donne "a,b" pour la balise
    ''' "#LISTE=" (jusqu'au "#" suivant ou à la fin), et une balise drapeau comme "#DOUBL#"
    ''' donne "OK" si elle est présente. Sinon "".
    ''' </summary>
    Public Function LDParameter(ByVal theTag As String, ByVal theText As String) As String
        Dim iPos, iEnd As Integer
        LDParameter = ""
        iPos = InStr(theText, theTag)
        If iPos = 0 Or theTag = "" Then Exit Function
        If Right(theTag, 1) = "#" Then Return "OK"
        iPos = iPos + Len(theTag)
        iEnd = InStr(iPos, theText, "#")
        If iEnd = 0 Then iEnd = Len(theText) + 1
        LDParameter = Trim(Mid(theText, iPos, iEnd - iPos))
    End Function

    ''' <summary>
    ''' Migration d'un commentaire de pseudo-champ Zentadex 1 : la liste ajoutée après le
    ''' premier "#" (éléments séparés par "§") devient le paramètre "#LISTE=...#". Un
    ''' commentaire qui a déjà "#LISTE=" ou n'a pas de liste est rendu tel quel.
    ''' </summary>
    Public Sub LDParameterMigrate(ByVal theComment As String, ByRef theNewComment As String)
        Dim iPos As Integer
        theNewComment = theComment
        iPos = InStr(theComment, "#")
        If iPos > 0 And InStr(theComment, "#LISTE=") = 0 Then
            theNewComment = Mid(theComment, 1, iPos - 1) & "#LISTE=" & Mid(theComment, iPos + 1) & "#"
        End If
    End Sub

    ''' <summary>
    ''' Liste des valeurs de déclenchement (SYS_TRIG.T_TRIGVAL) : "-1" pour tout cas, les
    ''' supergroupes (abréviations de la liste TAXO) puis les superprotocoles (choix PCOLE_*
    ''' d'abréviation ZZZ...). guTrigvalLibel donne les libellés dans le même ordre, suivis
    ''' d'un élément vide.
    ''' </summary>
    Public Sub TrigvalIdentify()
        Dim dt As New DataTable
        Dim sRet, sCodes, sLibels As String
        Try
            sRet = ActionMakeDataTable(dbMain, dt, "CHOI_ABBR,CHOI_NOM,CHOI_LIST_ID,CHOI_SEQU_L", "OBVEVIO_CHOI",
                                       "(CHOI_LIST_ID = 'TAXO' OR (CHOI_LIST_ID LIKE 'PCOLE[_]%' AND CHOI_ABBR LIKE 'ZZZ%')) AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x') AND CHOI_ABBR IS NOT NULL",
                                       "CHOI_LIST_ID DESC,CHOI_SEQU_L,CHOI_NOM", 0, False, True)
            sCodes = "-1" : sLibels = "Tout supergroupe ou superprotocole"
            If sRet = "" Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    If SnN(dt.Rows(i)("CHOI_ABBR")) <> "" Then
                        sCodes = sCodes & foi & SnN(dt.Rows(i)("CHOI_ABBR"))
                        sLibels = sLibels & foi & SnN(dt.Rows(i)("CHOI_NOM"))
                    End If
                Next
            End If
            guTrigval = Split(sCodes, foi)
            guTrigvalLibel = Split(sLibels & foi, foi)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib TrigvalIdentify", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TrigvalIdentify : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

End Module
