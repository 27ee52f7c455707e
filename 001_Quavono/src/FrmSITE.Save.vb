' Saves or filters site records for the site form, depending on the mode held in flag. EXTRACT
' builds selection criteria, an ordering and a row limit, then reinitialises the form;
' CascadingExtract adds joins when the selection comes from the choice-list form. ADDNEW and EDIT
' share one sequence: validate the parent and required fields, refuse a duplicate name, write
' through ExecuteUpdates, store any pending vertices, then rebuild the ancestor chains in
' SITE_ASCEND_C. Both end by reloading the cached SITE table and refreshing the parent list and
' any open map, observation or temporary forms. Shared form state such as currentID, currentName,
' dvIDSite, fromClause and extractClause connects these steps.
Imports ConversApi3
Imports LidorSystems.IntegralUI.Lists
Imports LidorSystems.IntegralUI.Lists.Events
Imports LidorSystems.IntegralUI.Lists.ListStyles
Imports LidorSystems.IntegralUI.Lists.UI
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Npgsql
Imports System.Math
Imports System.Data.OleDb
Imports Renci.SshNet
Imports Renci.SshNet.Sftp


Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything runs inside one Try, so a failing database call in any branch stops the rest of
    ''' that branch and ends in the error message box.
    ''' </summary>
    Private Sub CmdNextClick()
        Dim fellow As Integer
        Dim iID As Integer
        Dim w1 As String
        Dim w2 As String
        Dim wName As String, wStoredValue As String
        Dim uL(49) As String
        Dim fieldlist As String
        Dim strResult As String
        Dim wResult As String
        Dim okStore As Boolean
        Dim pointX As String = ""
        Dim pointY As String = ""
        Dim pointDatum As String = ""
        Dim pointCar As String = ""
        Dim prevOuter As String = ""
        Dim shapePath As String = ""
        Dim wID As Integer
        Dim ascendantList As String = ""
        Dim lgr As Double = 0.0
        Dim sfc As Double = 0.0
        Dim prevMorph As String = ""
        Dim prevAscendant As String = ""
        Try
            wResult = ""
            Select Case flag
                Case "EXTRACT"
                    ' Find searches on the view's sort key, so the sort must be set first. If the
                    ' typed parent name is found, DbuParent is given that site's SITE_ID for the
                    ' criteria; if Find returns -1, the text is left as typed.
                    dvIDSite.Sort = "SITE_NOM"
                    wID = dvIDSite.Find(Trim(DbuParent.Text))
                    If wID > -1 Then DbuParent.Text = LnN(dvIDSite(wID).Item("SITE_ID"))
                    gInternalCommand = TziCommand.Text
                    wStoredValue = ""
                    okStore = GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, wStoredValue)
                    ' The criteria produced by GenerateClauses are added to the end of whereList
                    ' to form wCriteria.
                    wCriteria = whereList & criterlist
                    w1 = CboExtract.Text
                    w2 = LastBracketPair(w1)
                    ' An option whose last bracket pair starts with "[" is not active yet, so the
                    ' method leaves before Initialize and nothing is extracted.
                    If Mid(w2, 1, 1) = "[" Then
                        MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")
                        Exit Sub
                    End If
                    ' TOUT and CRIT need no extra setup. DERN sorts by last change, newest first,
                    ' with the ID breaking ties, and stops at 500 rows; for tabRad "SITE" the
                    ' order is "SITE_LMOD_DATH DESC, SITE_ID". CHOI adds the cascading joins.
                    Select Case w2
                        Case "TOUT", "CRIT"
                        Case "DERN"
                            orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"
                            iLimit = 500
                        Case "CHOI"
                            CascadingExtract()
                    End Select
                    Call Initialize()
                Case "ADDNEW"
                    MDIMsg("", "")
                    ' CheckNames is called a second time only to get the message it returns.
                    If CheckNames() <> "" Then MsgBox(CheckNames()) : Exit Sub
                    If CheckForMandatory(Me, Fra0) = False Then Exit Sub
                    ' The chosen parent category is saved for this user under the key tabRad &
                    ' "ParentCategID".
                    StoreParameter(myUserID, tabRad & "ParentCategID", FormatID(selectedParentCategID), "")
                    ' The duplicate test compares the trimmed, upper-cased name with SITE_NOM
                    ' after FnSQLUCase. Any count other than "0" stops the creation.
                    w1 = FnSQLUCase(dbMain, "SITE_NOM") & " = " & SON(UCase(Trim(TxiNom.Text)), False)
                    strResult = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_SITE", w1, True)
                    If strResult <> "0" Then MsgBox("Ce site existe déjà ! ", MsgBoxStyle.Critical, "ALERTE DOUBLON...") : Exit Sub
                    ' fieldlist and wStoredValue are parallel lists joined by FOI. Their positions
                    ' must stay matched: parent ID, habitat ID, then the literal type 93, which
                    ' EDIT also writes when the type is empty.
                    fieldlist = "SITE_PARENT_ID,SITE_HABI_ID,SITE_TYPE_CHOI_ID"
                    wStoredValue = selectedParentID.ToString & FOI & selectedHabiID.ToString & FOI & "93"
                    ' uL(0) starts at "-1", and the new record's ID is then read from it with Val.
                    uL(0) = "-1"
                    pubGuid = Guid.NewGuid().ToString
                    strResult = ExecuteUpdates(Me, Fra0, flag, "SITE_ID", uL(0), fieldlist, wStoredValue, wResult)
                    If strResult <> "" Then MsgBox("Erreur création : " & strResult, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                    addedID = Val(uL(0))
                    ' The name and last-change timestamp are read back from the table so that the
                    ' form state matches what was stored.
                    Me.currentName = ActionScalar(dbMain, "SELECT " & tabRad & "_NOM FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & addedID.ToString, True)
                    currentID = addedID
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & currentID.ToString, True)
                    ' VertexToSITE fills pointX, pointY, lgr, sfc and shapePath; shapePath
                    ' "ERREUR" means the import was cancelled. The Refresh calls paint the
                    ' "......" placeholders before the blocking two-second Sleep; without them the
                    ' placeholders would never show. Length is shown to one decimal and area to
                    ' four, so 1234.567 becomes "1234.6".
                    If gOKStoreVertex Then
                        VertexToSITE(addedID, pointX, pointY, lineColor, lineThickness, lgr, sfc, shapePath)
                        If shapePath = "ERREUR" Then
                            MsgBox("Importation polygone annulée", MsgBoxStyle.Exclamation, "POLYGONE / POLYLIGNE")
                        Else
                            TxiLat.Text = "......"
                            TxiLon.Text = "......"
                            TxiCar.Text = "......"
                            TxiLat.Refresh()
                            TxiLon.Refresh()
                            TxiCar.Refresh()
                            System.Threading.Thread.Sleep(2000)
                            TxiLat.Text = DisplayedCoor(pointX, "T", gLatLonFormat)
                            TxiLon.Text = DisplayedCoor(pointY, "G", gLatLonFormat)
                            TxiDatum.Text = pointDatum
                            TxiCar.Text = pointCar
                            TxtLong.Text = Format(lgr, "0.0")
                            TxtAire.Text = Format(sfc, "0.0000")
                            MsgBox(shapePath, MsgBoxStyle.Exclamation, "ENREGISTREMENT DE LA LIGNE")
                            gCurLat = pointX : gCurLon = pointY : gCurCar = pointCar
                        End If
                    End If
                    ' The new site's ancestor chain is computed with TreeAscend and stored,
                    ' because descendant lookups during EDIT search these chains.
                    ascendantList = TreeAscend(addedID, 0, prevOuter)
                    strResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE SET SITE_ASCEND_C = " & SON(ascendantList, False), "SITE_ID = " & addedID.ToString, True)
                    DBHasChanged()
                    Call Initialize()
                    w1 = ""
                    If justOneRecord Then w1 = vbCrLf & "(en monofiche pour création rapide - si nécessaire sélectionner 'TOUT' ou une autre option)"
                    ShowTxtMsg(Me, "Nouveau site créé avec l'identifiant " & CStr(addedID) & "..." & w1, False, False)
                    TxtID.Text = Format(addedID)
                    ' Reloading the SITE cache and pointing dvIDSite at dAllSite lets later parent
                    ' lookups find the site just created.
                    strResult = ActionRestoreDataTable("SITE", "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_TYPE_CHOI_ID,SITE_PARENT_ID,SITE_LMOD_DATH")
                    RefreshSGLL()
                    gVertexChain = ""
                    Call ParentInitialize()
                    dvIDSite = dAllSite
                    ' The vertex flag is cleared so the same vertices are not stored again on the
                    ' next save. The map and observation forms are refreshed only when they are
                    ' open.
                    If gOKStoreVertex Then gOKStoreVertex = False
                    If fGOOM IsNot Nothing Then fGOOM.BringToFront() : fGOOM.CmdGeomeClick()
                    needForGeoLLRefresh = True
                    If fOBSE IsNot Nothing Then fOBSE.SiteInitialize()
                Case "EDIT"
                    MDIMsg("", "")
                    If CheckNames() <> "" Then MsgBox(CheckNames()) : Exit Sub
                    If CheckForMandatory(Me, Fra0) = False Then Exit Sub
                    StoreParameter(myUserID, tabRad & "ParentCategID", FormatID(selectedParentCategID), "")
                    ' A site whose category is the recycle bin must have an empty parent box.
                    If ChoiID("SITE", CbcCateg.Text) = recycleBinID And DbuParent.Text <> "" Then MsgBox("Un site mis à la corbeille ne peut pas avoir de parent ! (voir aide [?])", MsgBoxStyle.Critical, "ERREUR") : Exit Sub
                    ' This only compares the site name with the typed parent name; ancestors
                    ' further up the chain are not checked here.
                    If TxiNom.Text = DbuParent.Text Then MsgBox("Un site ne peut pas être son propre ascendant !", MsgBoxStyle.Critical, "ERREUR") : Exit Sub
                    w1 = FnSQLUCase(dbMain, "SITE_NOM") & " = " & SON(UCase(Trim(TxiNom.Text)), False)
                    ' The current record is excluded, so saving a site under its own unchanged
                    ' name is not seen as a duplicate.
                    strResult = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_SITE", w1 & " AND SITE_ID <> " & currentID.ToString, True)
                    If strResult <> "0" Then MsgBox("Ce site existe déjà ! ", MsgBoxStyle.Critical, "ALERTE DOUBLON...") : Exit Sub
                    fieldlist = "SITE_PARENT_ID,SITE_HABI_ID"
                    wStoredValue = selectedParentID.ToString & FOI & selectedHabiID.ToString
                    strResult = ExecuteUpdates(Me, Fra0, flag, "SITE_ID", currentID.ToString, fieldlist, wStoredValue, wResult)
                    If strResult <> "" Then MsgBox("Erreur modification : " & strResult, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                    Me.currentName = ActionScalar(dbMain, "SELECT " & tabRad & "_NOM FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & currentID.ToString, True)
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & currentID.ToString, True)
                    ' These two values are read after ExecuteUpdates. They decide below whether
                    ' the type is set to its default and whether the site's own chain is rebuilt.
                    prevMorph = ActionScalar(dbMain, "SELECT SITE_TYPE_CHOI_ID FROM OBVEVIO_SITE", "SITE_ID = " & currentID.ToString, True)
                    prevAscendant = ActionScalar(dbMain, "SELECT SITE_ASCEND_C FROM OBVEVIO_SITE", "SITE_ID = " & currentID.ToString, True)
                    If gOKStoreVertex Then
                        VertexToSITE(currentID, pointX, pointY, lineColor, lineThickness, lgr, sfc, shapePath)
                        If shapePath = "ERREUR" Then
                            MsgBox("Importation polygone annulée", MsgBoxStyle.Exclamation, "POLYGONE / POLYLIGNE")
                        Else
                            TxiLat.Text = "......"
                            TxiLon.Text = "......"
                            TxiCar.Text = "......"
                            TxiLat.Refresh()
                            TxiLon.Refresh()
                            TxiCar.Refresh()
                            System.Threading.Thread.Sleep(2000)
                            TxiLat.Text = DisplayedCoor(pointX, "T", gLatLonFormat)
                            TxiLon.Text = DisplayedCoor(pointY, "G", gLatLonFormat)
                            TxiDatum.Text = pointDatum
                            TxiCar.Text = pointCar
                            TxtLong.Text = Format(lgr, "0.0")
                            TxtAire.Text = Format(sfc, "0.0000")
                            MsgBox(shapePath, MsgBoxStyle.Exclamation, "ENREGISTREMENT DE LA LIGNE")
                            gCurLat = pointX : gCurLon = pointY : gCurCar = pointCar
                        End If
                    Else
                        ' With no new vertices, a site that already has a polygon (SITE_POLY not
                        ' empty) only gets its line colour and thickness updated.
                        uL(0) = ActionScalar(dbMain, "SELECT SITE_POLY FROM OBVEVIO_SITE", "SITE_ID = " & currentID.ToString, True)
                        If uL(0) <> "" Then
                            strResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE SET SITE_COULEUR = " & lineColor.ToString & ", SITE_EPAISSEUR = " & lineThickness.ToString, "SITE_ID = " & currentID.ToString, True)
                        End If
                    End If
                    ' When the parent has changed, every site whose stored chain contains this ID
                    ' gets its chain rebuilt. "[_]" matches a literal underscore, so for ID 42
                    ' "_42_" matches but "_142_" does not.
                    If TxtParent.Text <> selectedParentName Then
                        Dim marmotL As DataTable = Nothing
                        wName = "SITE_ASCEND_C Like '%[_]" & currentID.ToString & "[_]%' "
                        strResult = ActionMakeDataTable(dbMain, marmotL, "SITE_ID, SITE_ASCEND_C", "OBVEVIO_SITE", wName, "", 0, False, True)
                        If marmotL.Rows.Count > 0 Then
                            For fellow = 0 To marmotL.Rows.Count - 1
                                iID = LnN(marmotL.Rows(fellow).Item("SITE_ID"))
                                wName = TreeAscend(iID, 0, prevOuter)
                                strResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE SET SITE_ASCEND_C = " & SON(wName, False), "SITE_ID = " & iID.ToString, True)
                            Next
                        End If
                    End If
                    ' The site's own chain is rebuilt when it has none yet, or when
                    ' currentParentID is 0.
                    If (prevAscendant = "") Or (prevAscendant <> "" And currentParentID = 0) Then
                        wName = TreeAscend(currentID, 0, prevOuter)
                        strResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE SET SITE_ASCEND_C = " & SON(wName, False), "SITE_ID = " & currentID.ToString, True)
                    End If
                    If prevMorph = "" Then
                        strResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE SET SITE_TYPE_CHOI_ID = 93", "SITE_ID = " & currentID.ToString, True)
                    End If
                    ' Only for a site whose current name equals "ZP¤" followed by its ID, the
                    ' site's coordinates are copied into every observation linked by OBSE_ZP_ID.
                    ' The datum is set to NULL there, and prevOuter is emptied so nothing is put
                    ' in front of the SET list.
                    wName = "ZP¤" & currentID.ToString
                    If currentName = wName Then
                        prevOuter = ""
                        strResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_OBSE SET " & prevOuter & "OBSE_LAT = '" & Replace(currentSiteLat, "'", "''") & "', OBSE_LON = '" & Replace(currentSiteLon, "'", "''") & "', OBSE_DUM = NULL, OBSE_CAR = '" & Replace(currentSiteCar, "'", "''") & "' ", "OBSE_ZP_ID = " & currentID.ToString, True)
                    End If
                    ' currentLocation is compared with the joined latitude, longitude and
                    ' location-code text. A difference removes this site's TMP_SGLL rows and marks
                    ' the geographic list for refresh; the value is then cleared for the next
                    ' load.
                    If currentLocation <> TxiLat.Text & TxiLon.Text & TxiCar.Text Then
                        strResult = ActionNonQuery(dbMain, "DELETE FROM TMP_SGLL", "SGLL_SITE_ID = " & currentID.ToString, True)
                        needForGeoLLRefresh = True
                    End If
                    currentLocation = ""
                    DBHasChanged()
                    Call Initialize()
                    ShowTxtMsg(Me, "Site modifié...", False, False)
                    strResult = ActionRestoreDataTable("SITE", "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_TYPE_CHOI_ID,SITE_PARENT_ID,SITE_LMOD_DATH")
                    dvIDSite = dAllSite
                    RefreshSGLL()
                    gVertexChain = ""
                    Call ParentInitialize()
                    If gOKStoreVertex Then gOKStoreVertex = False
                    If fGOOM IsNot Nothing Then fGOOM.BringToFront() : fGOOM.CmdGeomeClick()
                    needForGeoLLRefresh = True
                    If fOBSE IsNot Nothing Then fOBSE.SiteInitialize()
            End Select
            ' This runs after every mode: the temporary form is refreshed when it is open and
            ' shows the same table prefix.
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()
        Catch ex As Exception
            ' The stack trace is added to the message only in debug mode.
            exMsg = ErrExplain("FrmSITE CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when the parent box is empty or matches the parent chosen from the list;
    ''' otherwise returns the message that blocks the save.
    ''' </summary>
    Private Function CheckNames() As String
        CheckNames = ""
        If Trim(DbuParent.Text) <> "" And selectedParentName <> DbuParent.Text Then CheckNames = DbuParent.Text & " n'appartient pas à la liste des sites !" : Exit Function
    End Function

    ''' <summary>
    ''' Does nothing unless the choice form is open and a single list is selected there. The list's
    ''' CHOI_LIST_ID chooses which site column joins OBVEVIO_CHOI, and any other list stops before
    ''' fromClause or extractClause is changed.
    ''' </summary>
    Public Sub CascadingExtract()
        Dim pureSQL As String
        Dim wWhere As String
        Dim idListSource As String

        If fCHOI Is Nothing Then Exit Sub
        ' A category starting with "¤" is the all-lists entry, which cannot drive a cascade.
        If fCHOI.CboCateg.Text Like "¤*" Then
            MsgBox("'¤ Toutes les listes' n'est pas valable en cascade, il faut sélectionner une liste (protection, commune ou espace protégé) !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        idListSource = fCHOI.currentRec.Item("CHOI_LIST_ID")
        pureSQL = fCHOI.fromSQL
        wWhere = fCHOI.whereSQL
        Select Case idListSource
            Case "COMMUNE"
                fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ID = OBVEVIO_SITE.SITE_COMMUNE_CHOI_ID "
            Case "RNFCODE"
                fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ID = OBVEVIO_SITE.SITE_RNFCODE_CHOI_ID "
            Case Else
                MsgBox("Cas non prévu ...", MsgBoxStyle.Information, "IMPOSSIBLE")
                Exit Sub
        End Select
        ' If the choice form's filter refers to marks on CHOI rows, SYS_MARQ is joined as MCHOI so
        ' that the filter can be resolved. The filter is then merged into extractClause.
        If InStr(wWhere, "M_TAB = 'CHOI") > 0 Then fromClause = Bracketed(fromClause) & " LEFT JOIN SYS_MARQ AS MCHOI ON OBVEVIO_CHOI.CHOI_ID = MCHOI.M_ID "
        extractClause = PlusClause(extractClause, wWhere)
    End Sub
End Class
