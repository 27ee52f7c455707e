' Uploads observations from the local database into the WWW_COBS table on a remote server reached
' through WSvc. In "UPDATES" mode it takes the rows changed since the newest COBS_LMOD_DATH
' already stored for this base; in "CLBIDS" mode it takes the IDs pasted from the clipboard.
' CobsTableUpdate builds one DataTable with a joined query and cancels the whole run if any grid
' code fails DecodeGrid. It then sends the rows in batches of up to 1000 DELETE-then-INSERT pairs,
' with progress, a time estimate and an Escape check between batches. The user parameters
' COBSfirstmisseddate and COBSuploadperminute carry a resume date and a measured throughput from
' one run to the next.
Imports System.IO

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only "UPDATES" and "CLBIDS" fill tSel. Any other value leaves it empty, so the method
    ''' returns at the row-count check without contacting the server.
    ''' </summary>
    Public Sub CobsTableUpdate(ByVal sCobsMode As String)
        ' PURPOSE: charge les observations modifiées après la date de dernière mise à jour (IN "UPDATES" mode) ou non téléchargées (IN "CLBIDS") 
        ' depuis la présente base dans la table WWW_COBS de la COBS 

        Try
            Dim sLine, sNonCarroye, sCobsNonCarroye, IDs, sLastCobsUpdate, sValMin As String
            Dim dCx, dCy, dAdate2, dErrCx, dNow As Double
            Dim dTickMax, dRate, dTotal, dRemain, dPerRec, dMinT, dMinL, dMin As Double
            Dim mSelectQuery, mCriteria, lastCobsUpdateThisBase As String
            Dim tSel As New DataTable
            Dim nSelectedIDs, i, j, k, m, iTick, iMinP, iMin As Integer
            Dim sMessagesCobs, sLastCobsCompleteUpdate, sMsg, sDateFmt As String
            Dim dTemp As Date
            Dim bRes As Boolean
            Dim dlgAnswer As DialogResult
            Dim sSitePublicFields, sTablesAll, sCriteriaAll, sTablesTemp, sCriteriaTemp As String
            Dim sTMPd As String
            Dim sOBSE_ID, sLATo, sLONo, sCARo, sLAT, sLON, sCAR, sTEMP, sOBSV_ID, sCOMMUNE_ID, sRNFCODE_CHOI_ID, sLATLONGo As String
            Dim sOBSE_PCOLE_CHOI_ID, sReplaceOrig, sReplaceMasterID, sPLACE, sCOMMENT2, sConfid, sOBSE_LMOD_DATH, sOBSE_REPL_DATH, sECHUid, sTMP As String
            Dim sSQLa, sSQLc, sSQLe, SQLi, SQLv As String
            Dim iOBSE_COMMUNE_CHOI_ID, iOBSE_ID, iSITE_ID, iBatchFirst As Integer
            Dim dOBSE_LMOD_DATH As String

            ' These are initialised so that later tests such as sLastCobsUpdate = "" and sECHUid
            ' <> "" behave correctly when the server query is skipped.
            lastCobsUpdateThisBase = "" : sReplaceOrig = "" : sLATLONGo = "" : sSQLc = "" : sLastCobsUpdate = "" : sECHUid = "" : sMsg = ""

            If cobsCommStopped Then
                MsgBox("La communication COBS a été temporairement interrompue par le support " & cobsCommStoppedMsg, MsgBoxStyle.Information, "COMMUNICATION COBS INTERROMPUE") : Return
            End If

            sMessagesCobs = dataUserFolder & "MessagesCOBS.txt"
            ' Both modes share this column list. The per-row code below reads each of these names
            ' from tSel, so dropping one here makes the first row throw into the Catch.
            sSitePublicFields = "OBSE_ID,OBSE_PCOLE_CHOI_ID,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_PLACE,SITE_LAT,SITE_LON,SITE_CAR,SITE_TEMP4,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE,OBSE_COMMENT,SRCE_COMPNOM_C,RELV_NOM,SITE_COMMUNE_CHOI_ID,SITE_RNFCODE_CHOI_ID,OBSE_VALIDAT_CHOI_ID,OBSE_CONFID_CHOI_ID,OBSE_LMOD_DATH,OBSE_REPL_DATH,OBSE_REPL_ORIG"
            ' The LEFT JOINs keep an observation even when it has no site, relevé, source or taxon
            ' row; the SITE_* and other joined values are then null. The taxonomy table name is
            ' prefixed with gTaxoe.
            sTablesAll = "((((OBVEVIO_OBSE LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID) LEFT JOIN OBVEVIO_RELV ON OBVEVIO_OBSE.OBSE_RELV_ID = OBVEVIO_RELV.RELV_ID) LEFT JOIN OBVEVIO_SRCE ON OBVEVIO_OBSE.OBSE_OBSV_ID = OBVEVIO_SRCE.SRCE_ID) LEFT JOIN " & _
            gTaxoe & "OBVEVIO_TAXO ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_TAXO.TAXO_ID) "
            ' Rows in the recycle-bin validation state are excluded. A NULL validation is kept
            ' explicitly, because the <> test alone would drop NULL rows in SQL.
            sCriteriaAll = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) "
            sTMP = cobsRestrictSendClause
            ' The optional extra filter is wrapped in parentheses so that any OR inside it cannot
            ' escape the surrounding AND.
            If sTMP <> "" Then sTMP = " AND (" & sTMP & ") "
            sCriteriaAll = sCriteriaAll & sTMP
            Select Case sCobsMode
                Case "UPDATES"
                    bRes = True
                    ' With "YES", the threshold is the newest COBS_LMOD_DATH on the server among
                    ' rows sent from or originating in this base. Otherwise sLastCobsUpdate stays
                    ' empty and everything is selected again.
                    If toCobsOnlyNewerUpdates = "YES" Then
                        lastCobsUpdateThisBase = "DATE_FORMAT(MAX(COBS_LMOD_DATH),'%Y-%m-%d %H:%i:%s')"
                        mSelectQuery = "SELECT " & lastCobsUpdateThisBase & " FROM WWW_COBS WHERE COBS_BASEID = " & SON(baseID, False) & " OR COBS_ORIGID = " & SON(baseID, False) & " "
                        bRes = WSvc.AnySelectQuery(myCobsConn, mSelectQuery, sLastCobsUpdate, sECHUid)
                    End If
                    If Not bRes Then
                        MsgBox("Echec de la collecte des données à envoyer vers la COBS. A signaler au support.", MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                    End If
                    ' An empty server result falls back to a very early date, so every row
                    ' qualifies. The same trailing "z" is added to a user-entered date below, and
                    ' LastCharOff is applied before parsing.
                    If sLastCobsUpdate = "" Then
                        sLastCobsUpdate = "1500-01-01 00:00:00z"
                    Else
                        ' A non-empty COBSfirstmisseddate means an earlier run stopped early. The
                        ' stored date is moved back one hour and offered as the resume point, so a
                        ' stored 14:00:00 is proposed as 13:00:00 on the same day.
                        sMsg = FetchParameter(myUserID, "COBSfirstmisseddate", "")
                        If sMsg <> "" Then
                            sTMP = ConvertToDate(sMsg, dTemp)
                            sMsg = Format(DateAdd("h", -1, dTemp), "yyyy-MM-dd HH:mm:ss")
                            For j = 1 To 99
                                sLastCobsCompleteUpdate = Trim(InputBox("Le précédent transfert COBS a été interrompu à partir de la dernière date de mise à jour '" & sMsg & "'. Conservez cette date ci-dessous comme date de reprise du transfert, ou videz le champ pour tout recharger. Pour renoncer au téléchargement : 'Annuler'", "Reprise du téléchargement COBS interrompu", sMsg))
                                ' The ? wildcard matches any single character, so these patterns
                                ' check shape and length only, not digits. A malformed value that
                                ' passes them makes Date.Parse throw into the Catch.
                                If sLastCobsCompleteUpdate Like "????-??-?? ??:??:??" Or sLastCobsCompleteUpdate Like "????-??-??" Or Trim(sLastCobsCompleteUpdate) = "" Then
                                    Exit For
                                Else : MsgBox("Réponse incorrecte (doit être au format aaaa-mm-jj)!", MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                            Next j
                            ' Cancel makes InputBox return an empty string, so both Cancel and a
                            ' cleared field reach this branch and end the upload for this session.
                            If sLastCobsCompleteUpdate = "" Then
                                MsgBox("Téléchargement COBS annulé pour cette session. Vous pouvez également (Outils / Support) déterminer les observations qui manquent dans la COBS, l'administrateur pourra ensuite les télécharger vers la COBS pour la compléter.", MsgBoxStyle.Information, "INFO") : Exit Sub
                            Else
                                ' The user's date replaces the server date and gets the same
                                ' trailing marker.
                                sLastCobsUpdate = sLastCobsCompleteUpdate & "z"
                            End If
                        End If
                    End If
                    sTMPd = LastCharOff(sLastCobsUpdate)
                    ' sValMin holds the same instant as a 14-digit text, because SITE_TEMP4 is
                    ' compared with it as a string. An instant at 13:05:09 ends in 130509.
                    sValMin = Date.Parse(sTMPd).ToString("yyyyMMddHHmmss")
                    ' A row qualifies if the observation was modified, its replication date is
                    ' later, or its site's SITE_TEMP4 stamp is later. A site change alone
                    ' therefore resends every observation of that site.
                    mCriteria = "OBSE_LMOD_DATH > " & VON(sTMPd, "D", False, False) & " OR (OBSE_REPL_DATH IS NOT NULL AND OBSE_REPL_DATH > " & VON(sTMPd, "D", False, False) & ") OR (SITE_TEMP4 IS NOT NULL AND SITE_TEMP4 > '" & sValMin & "') "
                    ' Ordering by OBSE_LMOD_DATH then OBSE_ID fixes the order in which batches are
                    ' built and the resume point advances.
                    sTMP = ActionMakeDataTable(dbMain, tSel, sSitePublicFields, sTablesAll, sCriteriaAll & " AND (" & mCriteria & ")", "OBSE_LMOD_DATH,OBSE_ID", 0, False, True)
                Case "CLBIDS"
                    ' SYS_MARQ rows for this user tagged 'CLBIDS' act as a temporary ID list.
                    ' Earlier ones are deleted first so that IDs from a previous paste do not
                    ' enter this selection.
                    mCriteria = "CLBIDS.M_USR = " & SON(myUserID, False) & " AND CLBIDS.M_TAB = 'CLBIDS'"
                    sTMP = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ AS CLBIDS", mCriteria, True)
                    Using swClipBoard As StringReader = New StringReader(Clipboard_GetText())
                        Do While swClipBoard.Peek > -1
                            sLine = swClipBoard.ReadLine
                            ' Val reads the leading number only. A non-numeric line becomes 0, and
                            ' "123 abc" keeps 123.
                            sLine = Format(Val(sLine), "")
                            sTMP = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & _
                            SON(myUserID, False) & _
                            ACF("'CLBIDS'") & _
                            ACF("'><'") & _
                            ACF(sLine) & _
                            ACF("0") & _
                            ACF("'-'") & ")", "", True)
                        Loop
                    End Using
                    ' The LEFT JOIN combined with the criteria on M_USR and M_TAB keeps only
                    ' pasted IDs. An ID pasted twice yields two rows, and the DELETE before each
                    ' INSERT still leaves one server copy.
                    sTablesTemp = PlusJoinClause(sTablesAll, " LEFT JOIN SYS_MARQ AS CLBIDS ON OBVEVIO_OBSE.OBSE_ID = CLBIDS.M_ID ")
                    sCriteriaTemp = PlusClause(sCriteriaAll, mCriteria)
                    sTMP = ActionMakeDataTable(dbMain, tSel, sSitePublicFields, sTablesTemp, sCriteriaTemp, "OBSE_ID", 0, False, True)

            End Select
            nSelectedIDs = tSel.Rows.Count
            If nSelectedIDs <= 0 Then
                Exit Sub
            End If
            bRes = True
            IDs = ""
            ' The grid pre-check runs over all rows before anything is sent. A non-empty
            ' DecodeGrid result for the observation or the site code counts as an error and is
            ' logged with a timestamp to MessagesCOBS.txt.
            For i = 0 To tSel.Rows.Count - 1
                sCobsNonCarroye = DecodeGrid(SnN(tSel.Rows.Item(i).Item("OBSE_CAR")), IDs, IDs, dErrCx, dErrCx, IDs)
                sNonCarroye = DecodeGrid(SnN(tSel.Rows.Item(i).Item("SITE_CAR")), IDs, IDs, dErrCx, dErrCx, IDs)
                sCobsNonCarroye = sCobsNonCarroye & sNonCarroye
                If sCobsNonCarroye <> "" Then
                    sTMP = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & baseID & " L'observation " & LnN(tSel.Rows.Item(i).Item("OBSE_ID")) & " ou son site possède un carroyage erroné : " & sCobsNonCarroye
                    LogToFileReverse(sTMP, sMessagesCobs) : bRes = False
                End If
            Next i
            ' A single bad grid code cancels the entire upload, so nothing partial reaches the
            ' server.
            If Not bRes Then
                MsgBox("L'envoi des enregistrements vers la COBS a été annulé en raison des erreurs de carroyage constatées." & vbCrLf & "Voir le fichier '" & dataFolder & "MessagesCOBS.txt' ...", MsgBoxStyle.Exclamation, "OPERATION ANNULEE") : Exit Sub
            End If

            ' The records-per-minute rate stored by previous runs drives the estimate, and a
            ' missing value or one below 1 falls back to 1900. For 5700 rows at 1900 per minute,
            ' iMin is 3.
            iMinP = 0 : sTEMP = FetchParameter(myUserID, "COBSuploadperminute", "1900") : dRate = Val(sTEMP)
            If dRate < 1 Then dRate = 1900
            iMin = CInt(nSelectedIDs / dRate)
            ' Confirmation is asked only above 2000 rows, and No is the default button.
            If nSelectedIDs > 2000 Then
                dlgAnswer = MsgBox("Vous allez mettre en ligne sur la COBS " & nSelectedIDs & " enregistrements, et le temps estimé pour cela est d'environ " & iMin & " minutes. Voulez-vous effectuer cette opération maintenant (Oui) ou préférez-vous la reporter à un moment plus opportun (Non) ? ", MsgBoxStyle.Information + vbYesNo + MsgBoxStyle.DefaultButton2, "MISE EN LIGNE DE TOUTE LA BASE")
                If dlgAnswer = DialogResult.No Then
                    Exit Sub
                End If
            End If

            MDIMsg("Mise à jour de la COBS à partir des observations créées ou modifiées ...", "")
            ' m counts rows placed into batches. The elapsed MVT difference is treated as seconds
            ' by the per-minute formula below.
            m = 0 : dNow = MVT() : Me.ProPCent.Value = 0 : Me.ProPCent.Visible = True
            i = 0
            gEscapeKeyPressed = False
            For iTick = 1 To 999
                ' Each pass builds and sends one batch. i is the shared cursor into tSel, and
                ' iBatchFirst records where this batch began.
                sSQLe = "" : sSQLc = "" : iBatchFirst = i
                ' The inner loop appends up to 1000 statement pairs. It leaves at the last row
                ' without advancing i, and the outer loop tests that same condition to stop.
                For k = 1 To 1000
                    sLATo = SnN(tSel.Rows.Item(i).Item("OBSE_LAT"))
                    sLONo = SnN(tSel.Rows.Item(i).Item("OBSE_LON"))
                    sCARo = SnN(tSel.Rows.Item(i).Item("OBSE_CAR"))
                    sLAT = SnN(tSel.Rows.Item(i).Item("SITE_LAT"))
                    sLON = SnN(tSel.Rows.Item(i).Item("SITE_LON"))
                    sCAR = SnN(tSel.Rows.Item(i).Item("SITE_CAR"))
                    iSITE_ID = LnN(tSel.Rows.Item(i).Item("SITE_RNFCODE_CHOI_ID"))
                    iOBSE_COMMUNE_CHOI_ID = LnN(tSel.Rows.Item(i).Item("SITE_COMMUNE_CHOI_ID"))

                    ' EstimLatLon receives the observation and site coordinates, grid codes, the
                    ' site and commune IDs and cobsBlurringSend. It fills dCx, dCy and sLATLONGo.
                    ' A result containing DEFAUT is logged and counted in iMinP, but the row is
                    ' still sent.
                    EstimLatLon(cobsBlurringSend, cobsCoorDefault, sLATo, sLONo, sCARo, sLAT, sLON, sCAR, iSITE_ID, iOBSE_COMMUNE_CHOI_ID, dCx, dCy, sLATLONGo)
                    If sLATLONGo Like "*DEFAUT*" Then
                        sTMP = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & baseID & " L'observation " & LnN(tSel.Rows.Item(i).Item("OBSE_ID")) & " n'a pas pu être géolocalisée."
                        LogToFileReverse(sTMP, sMessagesCobs)
                        iMinP = iMinP + 1
                    End If
                    sOBSV_ID = Mid(SnN(tSel.Rows.Item(i).Item("SRCE_COMPNOM_C")), 1, 255)
                    sCOMMUNE_ID = Mid(ChoiAbbr(LnN(tSel.Rows.Item(i).Item("SITE_COMMUNE_CHOI_ID"))), 1, 50)
                    sRNFCODE_CHOI_ID = Mid(ChoiAbbr(LnN(tSel.Rows.Item(i).Item("SITE_RNFCODE_CHOI_ID"))), 1, 50)
                    ' iOBSE_COMMUNE_CHOI_ID is reused as a scratch ID for the collection,
                    ' confidentiality and validation choices in turn.
                    iOBSE_COMMUNE_CHOI_ID = LnN(tSel.Rows.Item(i).Item("OBSE_PCOLE_CHOI_ID"))
                    sOBSE_PCOLE_CHOI_ID = Mid(ChoiName(iOBSE_COMMUNE_CHOI_ID), 1, 50)
                    sPLACE = Mid(SnN(tSel.Rows.Item(i).Item("OBSE_PLACE")), 1, 255)
                    sConfid = ""
                    iOBSE_COMMUNE_CHOI_ID = LnN(tSel.Rows.Item(i).Item("OBSE_CONFID_CHOI_ID"))
                    sTMP = ChoiName(iOBSE_COMMUNE_CHOI_ID)
                    ' sConfid becomes two letters: R, P or L from the confidentiality name, then
                    ' V, N, E or A from the validation name. A public, validated row gives PV, and
                    ' an unrecognised confidentiality with any other validation gives RA.
                    sConfid = "R"
                    If UCase(sTMP) Like "PUB*" Then sConfid = "P"
                    If UCase(sTMP) Like "LIBRE*" Then sConfid = "L"
                    iOBSE_COMMUNE_CHOI_ID = LnN(tSel.Rows.Item(i).Item("OBSE_VALIDAT_CHOI_ID"))
                    sTMP = ChoiName(iOBSE_COMMUNE_CHOI_ID)
                    If sTMP Like "Validé*" Then sConfid = sConfid & "V" Else If sTMP Like "Non val*" Then sConfid = sConfid & "N" Else If sTMP Like "En cours*" Then sConfid = sConfid & "E" Else sConfid = sConfid & "A"
                    sOBSE_LMOD_DATH = DnN(tSel.Rows.Item(i).Item("OBSE_LMOD_DATH"))
                    sOBSE_ID = Format(LnN(tSel.Rows.Item(i).Item("OBSE_ID")), "")
                    'Fix if no info no replace originating base and newer date (but not older date) :
                    sTMP = SnN(tSel.Rows.Item(i).Item("OBSE_REPL_ORIG"))
                    ' Without OBSE_REPL_ORIG, the row belongs to this base and is keyed by baseID
                    ' and its master, which is the base itself when baseType is "M". With it,
                    ' DecomposeOrig sets the originating base and its ID, so the server row is
                    ' keyed as the origin sent it, and a later replication date replaces
                    ' OBSE_LMOD_DATH.
                    If sTMP = "" Then
                        sReplaceOrig = baseID
                        If baseType = "M" Then sReplaceMasterID = baseID Else sReplaceMasterID = baseMasterID
                    Else
                        DecomposeOrig(sTMP, sReplaceOrig, sOBSE_ID)
                        sOBSE_ID = Format(Val(sOBSE_ID), "")
                        sReplaceMasterID = MasterOfThisBase(sReplaceOrig)
                        sOBSE_REPL_DATH = DnN(tSel.Rows.Item(i).Item("OBSE_REPL_DATH"))
                        If sOBSE_REPL_DATH > sOBSE_LMOD_DATH Then sOBSE_LMOD_DATH = sOBSE_REPL_DATH
                    End If
                    sTEMP = SnN(tSel.Rows.Item(i).Item("SITE_TEMP4"))
                    If sTEMP <> "" Then
                        ' The yyyyMMddHHmmss stamp is rebuilt as yyyy-MM-dd HH:mm:ss so it can be
                        ' compared as text with the other dates; ...093000 becomes 09:30:00. The
                        ' newest of the three stamps is stored as COBS_LMOD_DATH, and the next
                        ' UPDATES run reads that value back as its threshold.
                        sTEMP = Mid(sTEMP, 1, 4) & "-" & Mid(sTEMP, 5, 2) & "-" & Mid(sTEMP, 7, 2) & " " & Mid(sTEMP, 9, 2) & ":" & Mid(sTEMP, 11, 2) & ":" & Mid(sTEMP, 13, 2)
                        If sTEMP > sOBSE_LMOD_DATH Then sOBSE_LMOD_DATH = sTEMP
                    End If
                    ' dbMain is switched to "MYSQLWEB" only for this VON call, so the date literal
                    ' is built for the server, and is then restored.
                    sTEMP = dbMain : dbMain = "MYSQLWEB" : sDateFmt = VON(sOBSE_LMOD_DATH, "D", False, False) : dbMain = sTEMP
                    sCOMMENT2 = Mid(SnN(tSel.Rows.Item(i).Item("OBSE_COMMENT")), 1, 255)
                    ' The comment is quoted by SON and passed through OddCharOff here, so the
                    ' VALUES list uses it without another SON.
                    sCOMMENT2 = SON(sCOMMENT2, False) : sCOMMENT2 = OddCharOff(sCOMMENT2)
                    ' iOBSE_ID and dOBSE_LMOD_DATH hold the record most recently placed in a
                    ' batch. They are what gets logged and stored as the resume point on
                    ' interruption; on failure they are reset to the first record of that batch.
                    m = m + 1 : iOBSE_ID = LnN(tSel.Rows.Item(i).Item("OBSE_ID")) : dOBSE_LMOD_DATH = DnN(tSel.Rows.Item(i).Item("OBSE_LMOD_DATH"))
                    ' Columns and the values in SQLv are positional, 20 of each, with COBS_DATE2
                    ' and COBS_TEMP sent as NULL. COBS_ESPROT takes the site code, COBS_PROCLOC
                    ' takes sLATLONGo, COBS_RESTRICT takes sConfid and COBS_DIVDON takes the
                    ' comment. A new column needs a value at the same position.
                    SQLi = "COBS_BASEID, COBS_ID, COBS_ORIGID, COBS_TAXO_ID, COBS_DATE, COBS_DATE2, COBS_OBSVNOM, COBS_PCOLE, " & _
                    "COBS_RELVNOM, COBS_NOMBRE, COBS_PLACE, COBS_LAT, COBS_LON, COBS_ESPROT, COBS_COMMUNE, COBS_PROCLOC, COBS_RESTRICT, COBS_DIVDON, COBS_TEMP, COBS_LMOD_DATH"
                    ' Coordinates carry seven decimals, pass through EnsureDot and are prefixed
                    ' with XD, so 2.35 is written as 'XD2.3500000'.
                    SQLv = "" & _
                    SON(sReplaceOrig, False) & "," & _
                    sOBSE_ID & "," & _
                    SON(sReplaceMasterID, False) & "," & _
                    LnN(tSel.Rows.Item(i).Item("OBSE_TAXO_ID")) & "," & _
                    SON(SnN(tSel.Rows.Item(i).Item("OBSE_DATE")), False) & ",NULL," & _
                    SON(sOBSV_ID, False) & "," & _
                    SON(sOBSE_PCOLE_CHOI_ID, False) & "," & _
                    SON(Mid(SnN(tSel.Rows.Item(i).Item("RELV_NOM")), 1, 50), False) & "," & _
                    SON(SnN(tSel.Rows.Item(i).Item("OBSE_NOMBRE")), False) & "," & SON(sPLACE, False) & "," & _
                    "'XD" & EnsureDot(Format(dCx, "0.0000000")) & "','XD" & EnsureDot(Format(dCy, "0.0000000")) & "'," & SON(sRNFCODE_CHOI_ID, False) & "," & SON(sCOMMUNE_ID, False) & "," & SON(sLATLONGo, False) & "," & _
                    SON(sConfid, False) & "," & sCOMMENT2 & ",NULL," & sDateFmt & " "
                    ' Each row deletes any server row with the same base and ID and then inserts
                    ' itself, so resending replaces instead of duplicating. Each statement ends
                    ' with ";" and Chr(165) before being appended to the batch.
                    sSQLa = "DELETE FROM WWW_COBS WHERE COBS_BASEID = " & SON(sReplaceOrig, False) & " AND COBS_ID = " & sOBSE_ID & ";" & Chr(165) & "INSERT INTO WWW_COBS (" & SQLi & ") VALUES (" & SQLv & ");" & Chr(165)
                    sSQLc = sSQLc & sSQLa
                    If i = nSelectedIDs - 1 Then Exit For
                    i = i + 1
                Next k
                sECHUid = ""
                ' The whole batch goes in one call. A False return or a non-empty sECHUid both
                ' count as failure and stop all further batches.
                bRes = WSvc.MultipleNonQuery(myCobsConn, sSQLc, sECHUid)
                If Not bRes Or sECHUid <> "" Then
                    iOBSE_ID = LnN(tSel.Rows.Item(iBatchFirst).Item("OBSE_ID")) : dOBSE_LMOD_DATH = DnN(tSel.Rows.Item(iBatchFirst).Item("OBSE_LMOD_DATH"))
                    Exit For
                End If
                ' The first figure comes from measured time per record, the second from the rate;
                ' before half the rows are sent they are blended by progress. For 1000 of 10000 in
                ' 30 s, the rate is 2000 per minute, dPerRec is 0.03, and both figures are 4.5, so
                ' dMin is 4.5.
                dTickMax = m : dAdate2 = MVT() - dNow : dRate = dTickMax / dAdate2 * 60 : dTotal = nSelectedIDs : dRemain = dTotal - dTickMax : dPerRec = dAdate2 / dTickMax
                dMinT = dPerRec * dRemain / 60 : dMinL = dRemain / dRate
                If dTickMax < dTotal / 2 Then
                    dMin = (dMinT * (2 * dTickMax) + dMinL * (dTotal - 2 * dTickMax)) / dTotal
                Else : dMin = dMinT
                End If
                ' dPerRec is reused to hold the total row count for the percentage.
                dPerRec = nSelectedIDs : Me.ProPCent.Value = CInt(dTickMax / dPerRec * 100) : Me.ProPCent.Refresh()
                sLine = "" : sMsg = Format(dMin, "0") : If sMsg <> "0" Then sLine = "(" & sMsg & " minutes restantes)"
                sMsg = " enregistrements envoyés " & sLine & "... (presser Échap pour interrompre, reprise possible)"
                If m = 1 Then sMsg = " enregistrement envoyé " & sLine & "... (presser Échap pour interrompre, reprise possible)"
                MDIMsg(m & sMsg, "") : SaveI("CobsTableUpdate" & m.ToString)
                ' This check is repeated here because the inner loop's exit at the last row only
                ' leaves that loop.
                If i = nSelectedIDs - 1 Then Exit For
                System.Windows.Forms.Application.DoEvents()
                ' Escape is seen only between batches, after DoEvents has let key handling run.
                ' The next UPDATES run offers the stored date minus one hour. The rate is stored
                ' only after more than 2000 rows, with the elapsed time floored at 0.1 to avoid
                ' dividing by zero.
                If gEscapeKeyPressed Then
                    MDIMsg("Mise à jour interrompue par l'utilisateur", "") : Threading.Thread.Sleep(2000)
                    sTMP = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & baseID & "Téléchargement interrompu volontairement à partir de l'observation " & iOBSE_ID & " et de la date '" & dOBSE_LMOD_DATH & "' (première observation manquée) ! "
                    LogToFileReverse(sTMP, sMessagesCobs)
                    StoreParameter(myUserID, "COBSfirstmisseddate", dOBSE_LMOD_DATH, "")
                    If dAdate2 < 0.1 Then dAdate2 = 0.1
                    If dTickMax > 2000 Then StoreParameter(myUserID, "COBSuploadperminute", Format(Int(dTickMax / dAdate2 * 60), ""), "")
                    Exit Sub
                End If
                System.Windows.Forms.Application.DoEvents()
            Next iTick
            ' After a complete run, the rate measured over all rows becomes COBSuploadperminute
            ' for the next estimate.
            If bRes And sECHUid = "" Then StoreParameter(myUserID, "COBSuploadperminute", Format(Int(dTotal / dAdate2 * 60), ""), "")
            Me.ProPCent.Visible = False
            ' Success switches later calls to incremental mode and clears the resume date. Failure
            ' logs the batch SQL with the server details and stores the resume date for the next
            ' run.
            If bRes And sECHUid = "" Then
                toCobsOnlyNewerUpdates = "YES"
                If iMinP > 0 Then MsgBox("Pour " & iMinP & " enregistrement(s) la géolocalisation a été impossible." & vbCrLf & "Voir détails dans le fichier '" & dataFolder & "MessagesCOBS.txt' ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")

                StoreParameter(myUserID, "COBSfirstmisseddate", "", "")
            Else
                MsgBox("La centrale d'observations N'A PAS PU ETRE mise à jour à partir des observations de la base en cours. Voir détails dans le fichier '" & dataFolder & "MessagesCOBS.txt' ...", MsgBoxStyle.Critical, "ERREUR")
                sTMP = Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & baseID & " Téléchargement interrompu suite à un dysfonctionnement à partir de l'observation " & iOBSE_ID & " et de la date '" & dOBSE_LMOD_DATH & "' (première observation manquée) ! - SQL :" & _
        sSQLc & "DETAILS - " & sECHUid
                LogToFileReverse(sTMP, sMessagesCobs)
                StoreParameter(myUserID, "COBSfirstmisseddate", dOBSE_LMOD_DATH, "")
            End If
        Catch ex As Exception
            ' Any exception lands here, including an unparsable resume date. The stack trace is
            ' added only in debug mode.
            exMsg = ErrExplain("FrmMDI CobsTableUpdate", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CobsTableUpdate : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
