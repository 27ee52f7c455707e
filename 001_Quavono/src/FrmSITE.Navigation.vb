' Loads the list of sites into this form and keeps every on-screen field in step with one selected
' site. Initialize builds and runs the list query, optionally narrowing it first to site IDs
' passed through the clipboard. It binds the result to the DboName combo, then picks a starting
' row and hands it to DatNameReposition. DatNameReposition re-reads that site's full record and
' updates the form state, the globals, the layout triggers, the edit permissions and any linked
' windows. The back button, the four move buttons and the combo's selection event all lead into
' those two methods, sharing tName, dvName, currentRix, maxRix, flag, oldTrigger and the
' blockedEvent guard.
Imports C1.Win.C1List

Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows "ID n" for the current site; DatNameReposition places it near the bottom edge of
    ''' FraHide each time a row is shown.
    ''' </summary>
    Public WithEvents LblID2 As System.Windows.Forms.Label

    'SQL *****************************

    'TTMP

    Public Sub Initialize()
        ' Reloads the site list from the database and resets the form; the back button calls it
        ' again, and it ends by selecting a row through DatNameReposition.
        Dim tempDat As New DataTable
        Dim dvDat As DataView
        Dim sw As New Stopwatch
        Dim elapTime As Double
        Dim dispCols As C1DisplayColumnCollection
        Dim col As C1DisplayColumn
        Dim str, str2 As String
        Dim sMma As String
        Dim sIN As String
        Dim lastSiteID As Integer
        Dim currentSiteID As Integer
        Dim kont As Integer
        Dim k As Integer
        Dim kount As Integer
        Dim myCombo As C1Combo

        Try

            sw.Start()

            ' With no category text, the category is filled from selectedCategID and whereClause
            ' is narrowed to the single current site, so the load falls back to that one site.
            If CboCateg.Text = "" Then 'Correction 05/12/2008
                CboCateg.Text = ChoiName(selectedCategID)
                whereClause = "SITE_ID = " + currentID.ToString
            End If

            ' Display mode: the habitat combo and its button are hidden and the plain text boxes
            ' shown; tooMany is cleared so the demo check below decides it afresh.
            tooMany = False
            CboHabi.Visible = False
            CmdFromHabi.Visible = False
            TxtCodHabi.Visible = True
            TxtHabiCateg.Visible = True

            PrepareForInitialize(Me, Fra0, Stt, flag,
                  whereList, criterlist, fromClause, whereClause, extractClause,
                  fromSQL, whereSQL)
            ' str2 keeps the last bracketed token of the extract choice; when it is "DERN", the
            ' first row is selected below instead of searching for currentID.
            str = CboExtract.Text
            str2 = LastBracketPair(str)
            If FraTree.Visible Then
                TxtMsg.SendToBack()
            End If
            ' A pre-selection clause that refers to SDAT_ columns needs the OBVEVIO_SDAT join.
            If InStr(gPscaClause, "SDAT_") > 0 Then
                fromSQL = PlusJoinClause(fromSQL, "INNER JOIN OBVEVIO_SDAT ON OBVEVIO_SITE.SITE_ID = OBVEVIO_SDAT.SDAT_SITE_ID")
                whereSQL = PlusClause(whereSQL, gPscaClause)
                ' After the join, a site comes back once per matching SDAT row, so the number of
                ' times a SITE_ID repeats is the number of criteria it meets.
                sMma = ActionMakeDataTable(dbMain, tempDat, "SITE_ID", fromSQL, whereSQL, "", 0, False, True)
                dvDat = New DataView(tempDat, "", "SITE_ID", DataViewRowState.CurrentRows)
                'compute sIN and kount
                lastSiteID = 0
                kount = 1 'current count
                sIN = "SITE_ID"
                ' The view is sorted by SITE_ID, so repeats are adjacent and kount is the length
                ' of the current run. A site is appended at the moment its run reaches
                ' gPscaCritCount, so it is listed at most once. For example, IDs 4,4,7 with a
                ' count of 2 give "SITE_ID" then "4". A count that Val reads as 0 lists nothing,
                ' because kount is never below 1.
                For k = 0 To dvDat.Count - 1
                    currentSiteID = CInt(dvDat(k)("SITE_ID"))
                    If currentSiteID = lastSiteID Then
                        kount += 1
                    Else
                        kount = 1
                    End If
                    lastSiteID = currentSiteID
                    If kount = Val(gPscaCritCount) Then
                        sIN += vbCrLf + currentSiteID.ToString
                    End If
                Next k
                ' The header line plus one ID per line goes to the clipboard for the prefiltered
                ' load. gPscaClause is emptied so the pre-selection runs only once. DISTINCT is
                ' added because the SDAT join stays in fromSQL and would otherwise repeat site
                ' rows.
                Clipboard_SetText(sIN)
                optionPrefilter = True
                gPscaClause = ""
                selectClause = "DISTINCT " & selectClause
            End If
            If optionPrefilter Then gClipboard = Clipboard_GetText() 'must be before ACTION

            ' Main load into tName, using the clauses built above; iLimit is passed through here
            ' and reset to 0 once the load is done.
            str = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, orderClause, iLimit,
                                      optionPrefilter, True) 'optionPrefilter -> INSIDE, 'True' = cascade pwaChoice

            ' Both counts must be zero to count as a failed load. The form is then blanked and
            ' add, edit and view are disabled before anything is bound. A table with columns but
            ' no rows goes on to the normal path.
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing
                SetFormToBlank(Me)
                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            End If

            ' The final query parts are kept in the form fields so the same query can be rebuilt
            ' later.
            fromwhereSQL0 = fromSQL + whereSQL
            selectSQL = selectClause
            orderSQL = orderClause
            CboCategParent.BackColor = Color.White
            ' maxRix is the last valid index of the sorted view; the Next and Last buttons clamp
            ' against it.
            nrecords = tName.Rows.Count
            dvName = tName.DefaultView
            maxRix = dvName.Count - 1
            dvName.Sort = orderClause

            ' ValueMember is SITE_ID, so SelectedValue is the site ID and SelectedIndex is the
            ' position in dvName.
            myCombo = DboName

            myCombo.ValueMember = "SITE_ID"
            myCombo.DisplayMember = nameField
            myCombo.ColumnHeaders = False
            myCombo.ColumnFooters = True
            myCombo.FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            myCombo.FooterStyle.ForeColor = Color.White
            myCombo.FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            myCombo.FetchRowStyles = True
            myCombo.DropDownWidth = myCombo.Width
            myCombo.RowDivider.Style = LineStyleEnum.Single
            myCombo.SelectedStyle.BackColor = Color.Red
            myCombo = Nothing

            DboName.DataSource = dvName

            ' Each display column is checked against the list "SITE_NOM§" with IsAmong. Matching
            ' columns are shown in green, left-aligned and not resizable; every other column is
            ' hidden.
            dispCols = DboName.Splits(0).DisplayColumns
            For Each col In dispCols
                With col
                    If Not IsAmong(col.Name, "SITE_NOM§") Then
                        col.Visible = False
                    Else
                        col.Visible = True
                        col.Style.BackColor = Color.FromArgb(206, 253, 214) 'LightGreen
                        col.AllowSizing = False
                        col.Style.HorizontalAlignment = AlignHorzEnum.Near
                    End If
                End With
            Next

            ' The name column takes the whole drop-down width, and its footer carries the label
            ' shown under the list.
            dispCols("SITE_NOM").Width = DboName.DropDownWidth
            dispCols("SITE_NOM").DataColumn.FooterText = "NOM DU SITE"

            ' HoldFields keeps the column layout set above instead of letting the combo rebuild it
            ' from the data source.
            DboName.HoldFields()

            If demoMode Then
                ' The demo limit counts every row in OBVEVIO_SITE, not just the loaded ones. At or
                ' over demoLimit, tooMany makes DatNameReposition disable the edit and add
                ' buttons.
                kont = Val(ActionScalar(dbMain, "SELECT COUNT(*) AS KONT FROM OBVEVIO_SITE", "", True))
                If kont >= demoLimit Then tooMany = True
            End If

            LblCount.Text = nrecords.ToString
            'Update 2008/10/24
            If dvName.Count > 0 Then
                If str2 = "DERN" Then
                    k = 0
                Else
                    ' The view is searched for currentID; if it is not found, k stays 0. For
                    ' example, with currentID 57 at sorted position 3, k becomes 3. kount is
                    ' reused here only as a loop index.
                    k = 0
                    For kount = 0 To dvName.Count - 1
                        If LnN(dvName(kount)("SITE_ID")) = currentID Then
                            k = kount
                            Exit For
                        End If
                    Next kount
                End If
                DboName.SelectedIndex = k
                DatNameReposition(k)

            Else
                ' With an empty view, DatNameReposition(0) still runs to reset the display and
                ' buttons. Its record lookup is skipped because tName has no rows.
                LblNo.Text = "0"
                DboName.Text = ""
                DatNameReposition(0) 'TEMPORAIRE
            End If

            ' These two entries are taken out of the parent-category list whenever the list is
            ' reloaded.
            CboCategParent.Items.Remove(recycleBin)
            CboCategParent.Items.Remove("Zone de présence")
            'Parent
            DbuParent.Visible = False
            TxtParent.Visible = True
            ' iLimit goes back to 0 so the value passed to this load is not reused by the next
            ' one; flag READY is what CmdBack tests to tell browsing from editing.
            iLimit = 0
            flag = "READY"
            gMemUsage = MemUsage()
            CheckSizeExceeded()
            blockedEvent = False
            ' The time is taken before Show and Refresh, so it measures only the query and binding
            ' work.
            sw.Stop()
            elapTime = sw.Elapsed.TotalMilliseconds
            Me.Show()
            Me.Refresh()
            System.Windows.Forms.Application.DoEvents()

            str = LastBracketPair(CboExtract.Text)
            ' The slow-load warning appears only on the first load after opening, for the "TOUT"
            ' extract, and only past 10000 ms.
            If justLoaded And str = "TOUT" And elapTime > 10000 Then 'more than 10 s !
                MsgBox("Le temps de chargement de votre module a semblé excessif. Il semble que votre paramétrage 'chargement rapide' " +
                    "dans 'Outils / Préférences' soit en cause (valeur conseillée SITES : 20000). N'oubliez pas en effet que charger tous les sites " +
                    "dans le module est consommateur de temps et SURTOUT TOTALEMENT INUTILE avant d'effectuer un extrait par critères ou autre. " +
                    "Le chargement rapide (1 seul site) suffit tout à fait avant de poursuivre.",
                    MsgBoxStyle.Information, "ET LE CHARGEMENT RAPIDE ???")
            End If

        Catch ex As Exception
            ' Errors are reported in a message box and not rethrown, so the form may be left
            ' partly set up.
            exMsg = ErrExplain("FrmSITE Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub 'Initialize()

    ''' <summary>
    ''' Shows the site at rowIndex of dvName. It re-queries the full record by ID, fills the
    ''' current* fields and globals, and rebuilds the trigger-dependent layout only when the
    ''' category group changes. It also sets the edit and add buttons from OK_Site letters, creator
    ''' and replication. Callers set blockedEvent around it.
    ''' </summary>
    Public Sub DatNameReposition(rowIndex As Integer)
        Dim iK As Integer
        Dim [iS] As Integer
        Dim chain As String
        Dim chain2 As String
        Dim sIN As String
        Dim sSIN As String
        Dim sMma As String
        Dim tempDat As DataTable = Nothing
        Dim dr As DataRow = Nothing
        Dim dvDat As DataView = Nothing

        ' currentRix is set before any check, so the move buttons continue from the requested
        ' index even when the method returns early.
        currentRix = rowIndex
        Try
            LblBaseId.Visible = False
            sGroup = ""
            sPcole = ""
            If tName.Rows.Count > 0 Then
                ' An index past the end of tName returns quietly, before any control is updated.
                If rowIndex > tName.Rows.Count - 1 Then
                    Exit Sub
                End If

                iK = LnN(dvName(rowIndex)(tabRad + "_ID"))
                chain = tabRad + "_ID = " + iK.ToString
                ' The full record is read by its ID with colSeqRepo over fromClause, not the list
                ' query, so fields absent from the list are available; only the first row returned
                ' is used.
                chain2 = ActionMakeDataTable(dbMain, tempDat, colSeqRepo, fromClause, chain, "", 0, False, True)
                dr = tempDat.Rows(0)

                ' A replicated record shows its origin up to the first ¶ (for example "A¶B" shows
                ' "A") and cannot be edited.
                If SnN(dr("SITE_REPL_ORIG")) <> "" Then
                    chain = SnN(dr("SITE_REPL_ORIG")) ' SITE8¶20110630.02:24:29.330¶25 Août 2011 02:24:29
                    LblBaseId.Text = chain
                    [iS] = InStr(chain, "¶")
                    If [iS] > 0 Then LblBaseId.Text = Mid(chain, 1, [iS] - 1)
                    LblBaseId.Visible = True
                    CmdEdit.Enabled = False
                End If

                TxtReplDatH.Text = SnN(dr("SITE_REPL_DATH"))
                TxtReplOrig.Text = SnN(dr("SITE_REPL_ORIG"))
                currentRec = dr

                ' The site's SDAT rows are loaded into tNdat, sorted by SDAT_CHOI_ID, and handed
                ' to GenerateReposition below.
                chain2 = ActionMakeDataTable(dbMain, tNdat, "SDAT_CHOI_ID,SDAT_NOM", "OBVEVIO_SDAT",
                    "SDAT_SITE_ID = " + dr("SITE_ID").ToString, "SDAT_CHOI_ID", 0, False, True)

                dvDat = New DataView
                dvDat = tNdat.DefaultView
                If dvDat.Count > 0 Then
                    dvDat.Sort = "SDAT_CHOI_ID"
                End If
                ' The category abbreviation goes to sGroup, unless it equals an entry of
                ' guTrigval; it is then moved to sPcole and sGroup is emptied. At most one of the
                ' two is non-empty, and their concatenation is the trigger key.
                sGroup = ChoiAbbr(LnN(dr(tabRad + "_CATEG_CHOI_ID"))) 'IS TYPACQ?
                sPcole = ""
                For [iS] = 0 To guTrigval.Length - 1
                    chain = guTrigval([iS])
                    If chain = sGroup Then
                        sGroup = ""
                        sPcole = chain
                        Exit For
                    End If
                Next [iS]

            End If


            ' Lookup controls are hidden and their text counterparts shown, as in Initialize,
            ' whether or not a row was found.
            DbuParent.Visible = False
            DbuHabi.Visible = False
            DboWaypoint.Visible = False
            TxtParent.Visible = True
            TxtNomHabi.Visible = True
            TxiWaypoint.Visible = True
            ' TriggerChanges runs only when the key differs from the one last shown. CmdBack sets
            ' oldTrigger to "X" to force a rebuild, and kontTrigger counts the rebuilds.
            If oldTrigger <> sGroup & sPcole Then
                kontTrigger += 1
                TriggerChanges(Me, Fra0, Stt, sGroup, sPcole, tTrigger, kontTrigger, flag, scaleF)
            End If

            oldTrigger = sGroup & sPcole

            ' Called even when dr is Nothing, which happens when tName is empty.
            GenerateReposition(Me, Fra0, Stt, dr, dvDat)

            If Not dr Is Nothing Then

                currentID = LnN(dr(tabRad + "_ID"))
                currentName = SnN(dr(nameField)) ' Update 10 Nov 2008
                currentCategID = LnN(dr(tabRad + "_CATEG_CHOI_ID"))
                currentParentID = LnN(dr("SITE_PARENT_ID"))
                currentHabiID = LnN(dr("SITE_HABI_ID"))
                currentHabiName = SnN(dr(habiField))
                currentSiteLat = SnN(dr("SITE_LAT"))
                currentSiteLon = SnN(dr("SITE_LON"))
                currentSiteCar = SnN(dr("SITE_CAR"))

                currentTreeID = currentID ' Category
                currentLmodDath = DnN(dr(tabRad + "_LMOD_DATH"))
                ' TTMP
                lineColor = LnN(dr("SITE_COULEUR"))
                lineThickness = LnN(dr("SITE_EPAISSEUR"))
                ' If either the colour or the thickness is 0, both fall back to the global
                ' defaults rather than mixing stored and default values.
                If lineColor = 0 Or lineThickness = 0 Then
                    TxtColor.BackColor = Color.FromArgb(gLineColor)
                    TxtThickness.Text = gLineThickness.ToString
                Else
                    TxtColor.BackColor = Color.FromArgb(lineColor)
                    TxtThickness.Text = lineThickness.ToString
                End If
                FraLine.Enabled = False
                ' Find returns -1 when the parent ID is absent from dAllSite; the parent name and
                ' category are then blanked.
                iK = dAllSite.Find(currentParentID)
                If iK <> -1 Then
                    currentParentName = dAllSite(iK)("SITE_NOM")
                    currentParentCategID = dAllSite(iK)("SITE_CATEG_CHOI_ID")
                Else
                    'Happens after a moria...recyle bin emptied
                    currentParentName = ""
                    currentParentCategID = 0
                End If


                'PicType
                Select Case LnN(dr("SITE_TYPE_CHOI_ID"))
                    Case 93
                        PicTyp.Image = PicGeneral.Image
                    Case 94
                        PicTyp.Image = PicParcours.Image
                    Case 95
                        PicTyp.Image = PicContour.Image
                End Select
                'Update current coordinates
                sIN = SnN(dr("SITE_LAT"))
                sSIN = SnN(dr("SITE_LON"))
                sMma = SnN(dr("SITE_CAR"))
                chain = ""
                ' The global current point moves to this site only if it has a latitude, a
                ' longitude or SITE_CAR; otherwise MDIMsg gets an empty message.
                If sMma <> "" Or sIN + sSIN <> "" Then
                    gCurLat = sIN
                    gCurLon = sSIN
                    gCurCar = sMma
                    gCurAddress = ""
                    gCurOrigin = "Site en cours"
                    gCurSiteID = currentID
                    chain = "Le site devient le point en cours ..."
                End If
                MDIMsg(chain, "")
            End If
            TxtParent.Text = currentParentName
            ' The position is shown 1-based, but forced to 0 when the list count label reads 0.
            LblNo.Text = (rowIndex + 1).ToString
            If LblCount.Text = "0" Then
                LblNo.Text = "0"
            End If
            'AUTOEXPAND the Fra0 pnlPlus
            iFra0Height = Fra0.Height
            TimFra0.Enabled = True
            '
            'HABITAT
            '
            CboHabi.Text = TxtHabiCateg.Text
            CboCategParent.Text = ChoiName(currentParentCategID)
            '
            'PREPARE DOCUMENTATION
            '
            gDocuTaxoID = 0
            gDocuHabiID = currentHabiID
            gDocuSiteID = currentID
            gDocuRelvID = 0
            gDocuSrceID = 0
            gDocuObseID = 0
            PicDocu.Visible = False
            If DocuRecordcount() > 0 Then
                PicDocu.Visible = True
            End If
            If PicDocu.Visible And Not fDOCU Is Nothing Then
                fDOCU.BringToFront()
                fDOCU.SetupClauses()
            End If

            ' Buttons start enabled and each later test can only override the earlier ones. E and
            ' A in OK_Site gate edit and add, tooMany blocks both, and an empty list blocks edit.
            CmdEdit.Enabled = True
            CmdAddNew.Enabled = True
            If InStr(OK_Site, "E") = 0 Or nrecords = 0 Or tooMany Then
                CmdEdit.Enabled = False
            End If
            If InStr(OK_Site, "A") = 0 Or tooMany Then
                CmdAddNew.Enabled = False
            End If

            If Not dr Is Nothing Then
                ' blockedEvent is left True on return; the move buttons, DboName_Changed and
                ' Initialize clear it afterwards.
                blockedEvent = True
                DboName.Text = SnN(dvName(rowIndex)(nameField)) '<-- 25 OCT 2010 MODIFIE POU HOMOGENEITE ADS
                LblID2.Left = 4
                LblID2.Top = FraHide.Height - 40
                LblID2.Text = "ID " + currentID.ToString
                ' PERMISSIONS.
                If InStr(OK_Site, "P") > 0 Then
                    sIN = SnN(dr("SITE_CREA_USER_ID"))
                    If sIN = myUserID And nrecords > 0 And Not tooMany Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If

                If InStr(OK_Site, "G") > 0 Then
                    sIN = SnN(dr("SITE_CREA_USER_ID"))
                    If Colleague(sIN, myUserID) And nrecords > 0 And Not tooMany Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                ' A replicated record is never editable, whatever the permission letters allow.
                If SnN(dr("SITE_REPL_ORIG")) <> "" Then CmdEdit.Enabled = False
            End If

            ' The map window is refreshed only when gOKGoomSite reads "TRUE" in any letter case.
            If UCase(gOKGoomSite) = "TRUE" And fGOOM IsNot Nothing Then
                fGOOM.CmdGeomeClick()
            End If
            '
            If Not fTTMP Is Nothing And gTTMPRad = tabRad Then
                fTTMP.TTMPReposition()
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DatNameReposition :    " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub 'DatNameReposition

    Private Sub TimFra0_Tick(sender As Object, e As EventArgs) Handles TimFra0.Tick
        ' One-shot: the timer turns itself off before restoring the height saved by
        ' DatNameReposition.
        TimFra0.Enabled = False
        Fra0.Height = iFra0Height
    End Sub

    Private Sub CmdBack_Click(sender As Object, e As EventArgs) Handles CmdBack.Click
        Dim str As String
        Dim Ans As DialogResult
        Dim Btns As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim Icon As MessageBoxIcon = MessageBoxIcon.Exclamation

        Try
            ' While adding or editing, the reload needs confirmation, with No as the default
            ' button. Otherwise oldTrigger is set to "X" so the reload rebuilds the trigger
            ' layout.
            If flag = "EDIT" Or flag = "ADDNEW" Then
                str = _
           "Attention: actionner cette flèche rouge va vous faire perdre la saisie " +
           "effectuée depuis que vous êtes passé en mode création/modification. " +
           "Voulez-vous réellement renoncer à votre saisie?"
                Ans = MessageBox.Show(str, "AVERTISSEMENT", Btns, Icon, MessageBoxDefaultButton.Button2)
                If Ans = System.Windows.Forms.DialogResult.Yes Then
                    Initialize()
                End If
            Else
                oldTrigger = "X"
                Initialize()
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub DboName_Changed(sender As Object, e As EventArgs) Handles DboName.SelectedValueChanged
        ' blockedEvent stops this handler while code itself sets SelectedIndex; a SelectedValue of
        ' Nothing means no row is selected.
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        If Not DboName.SelectedValue = Nothing Then
            DatNameReposition(DboName.SelectedIndex)
        End If
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovFirst_Click(sender As Object, e As EventArgs) Handles CmdMovFirst.Click
        CmdMovFirstClick()
    End Sub

    Private Sub CmdMovPrev_Click(sender As Object, e As EventArgs) Handles CmdMovPrev.Click
        CmdMovPrevClick()
    End Sub

    Private Sub CmdMovNext_Click(sender As Object, e As EventArgs) Handles CmdMovNext.Click
        CmdMovNextClick()
    End Sub

    Private Sub CmdMovLast_Click(sender As Object, e As EventArgs) Handles CmdMovLast.Click
        CmdMovLastClick()
    End Sub

    Private Sub CmdMovFirstClick()
        MouseWait()
        ' Each move sets blockedEvent before changing SelectedIndex, so the combo's change event
        ' does not reposition a second time.
        blockedEvent = True
        currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovPrevClick()
        MouseWait()
        blockedEvent = True
        ' The index is clamped at 0, so Prev on the first row stays there.
        currentRix -= 1
        If currentRix < 0 Then currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovNextClick()
        MouseWait()
        blockedEvent = True
        ' The index is clamped at maxRix. For example, with maxRix 4 and currentRix 4, Next gives
        ' 5, which is clamped back to 4.
        currentRix += 1
        If currentRix > maxRix Then currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovLastClick()
        MouseWait()
        blockedEvent = True
        currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdSHP_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub CmdTtemp_Click(sender As Object, e As EventArgs) Handles CmdTtemp.Click
        CmdTtempClick()
    End Sub

    Private Sub CmdTtempClick()

        ' Any open table view is closed and replaced, so only one instance exists. gTTMPRad and
        ' gTTMPSel are set before the new form is created, and TTMPReposition runs after it is
        ' shown.
        If fTTMP IsNot Nothing Then
            fTTMP.Close()
            fTTMP = Nothing
        End If
        gTTMPRad = tabRad
        gTTMPSel = LastBracketPair(CboExtract.Text)

        fTTMP = New FrmTTMP

        fTTMP.MdiParent = Me.MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE SITES"
        fTTMP.Show()
        fTTMP.BringToFront()
        fTTMP.TTMPReposition()
    End Sub

End Class
