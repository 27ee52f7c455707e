Partial Public Class FrmRELV
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load runs once per opening. It sets up the layout, restores the user's last record, category
    ''' and extraction option, and clears earlier marks. It then fills the combos and builds the
    ''' clauses a single time through SetupClauses.
    ''' </summary>
    Private Sub FrmRELV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim libel As String

        Try
            MouseWait()

            ' Les combos remplis pendant le chargement ne lancent pas SetupClauses : les clauses
            ' sont construites une fois, après le choix de la catégorie.
            blockedEvent = True
            optionPrefilter = False

            gEventQuidTag = "RELV"
            Stt.Font = gAppFont9

            With LziCommand
                .Visible = True
                .Text = "Commandes" & vbCrLf & "internes"
                .Top = 25
                .Left = 806
                .Width = 100
                .Height = 40
            End With

            With TziCommand
                .Visible = True
                .Top = 25
                .Left = 886
                .Width = 430
                .Height = 100
            End With

            LblPrep.Parent = PicPrep
            oldTrigger = "X"

            ' The form is placed at a tile slot and shifted right by twice that offset, so a Top
            ' of 30 gives a Left of 60.
            Top = TileWPosition(iWPosition)
            Left = Top * 2
            ' KeyPreview lets the form see F1, F10 and F12 in KeyDown before the focused control
            ' does.
            KeyPreview = True

            ' recycleBinID and anyCategID are the choice IDs that SetupClauses compares
            ' selectedCategID with to pick its category condition.
            tabRad = TableRadical(Me.Name)
            recycleBinID = ChoiID(tabRad, recycleBin)
            anyCategID = ChoiID(tabRad, allCategories)

            ' Le relevé est lu avec son propriétaire (SOURCES) ; Initialize renomme SRCE_* en PROP_*.
            colSeq = ColSeqAll(tabRad)
            colSeqSrce2 = ColSeqLists("MIN", "SRCE", "", "", "")
            ' The owner label joins company name and reference with a space in the database's own
            ' concatenation syntax, and trim removes that space when one side is empty.
            libel = "trim(" & FnSQLConcat(dbMain, "SRCE_COMPNOM_C,' ',SRCE_REFERENCE") & ")"
            selectClause = colSeq & "," & libel & " AS SRCE_LIBEL" & ACF(colSeqSrce2)
            fromClause = "OBVEVIO_RELV LEFT JOIN OBVEVIO_SRCE ON OBVEVIO_RELV.RELV_PROP_ID = OBVEVIO_SRCE.SRCE_ID"
            nameField = "RELV_NOM"

            ' Without a stored value, the record ID defaults to 1000.
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID", "1000"))
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", anyCategID.ToString))
            ' Val gives 0 for an empty or non-numeric stored value, which falls back to all
            ' categories.
            If selectedCategID = 0 Then selectedCategID = anyCategID
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Tous les relevés (TOUT)")

            TagSet(Fra0, 9, Fra0.Height)
            FraHide2.BringToFront()

            ' The view holds one row per described field of this form, ordered by D_FIELD.
            ' FormClosed walks these rows to save the criteria.
            dvDesc = New DataView(tAllDesc, "D_FORM IN ('RELV') ", "D_FIELD", DataViewRowState.CurrentRows)

            FraList.Parent = Me

            ' Marks left from an earlier session are deleted and the three counters restart, so
            ' the first new mark gets sequence 1.
            MarqDelete(myUserID, tabRad)
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            FillWithChoix(CboCateg, tabRad, "")

            With CboExtract
                .Items.Add("Tous les relevés (TOUT)")
                .Items.Add("Mes relevés du jour (MJOUR)")
                .Items.Add("Saisir critères puis extraire (CRIT)")
                .Items.Add("Saisir critères puis dernières mises à jour / créations (DERN)")
                .Items.Add("Extraire directement tous les relevés marqués (MARQ)")
                .Items.Add("Extraire directement par requête enregistrée (REQU)")
                .Text = extractSelected
            End With

            XLeftStrips(tabRad, Fra0)
            PrepareForLoad(Me, Fra0)
            ' 741 by 539 is the design size, and 741 is also the narrow width that CmdMinusClick
            ' restores.
            AutoScaleForm(Me, scaleF, 741, 539)

            ' If this changes the selection, CboCateg_Changed updates selectedCategID.
            ' blockedEvent stops that handler before SetupClauses, which is then called once,
            ' explicitly.
            CboCateg.Text = ChoiName(selectedCategID)
            SetupClauses()

            ' The form must be shown before CboCateg can take the focus.
            Me.Show()
            CboCateg.Focus()
            MDIMsg("", "")

            SaveI("Relv")

            gEventQuidTag = "RELV"
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmRELV RELVLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans RELVLoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmRELV_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled when ModuleCloseCancelled reports so for the current mode held in
        ' flag.
        e.Cancel = ModuleCloseCancelled(flag)
    End Sub

    Private Sub FrmRELV_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim cVal As String

        Try
            MouseWait()

            StoreParameter(myUserID, tabRad & "LatestID", currentID, "")
            StoreParameter(myUserID, tabRad & "LatestName", currentName, "")
            ' This value is read back as LatestCategID on the next load.
            StoreParameter(myUserID, tabRad & "LatestCategID", FormatID(currentCategID), "")

            ' Les critères ne sont gardés que si les dernières clauses étaient sans erreur.
            If Not clauseInError Then
                ' Each described control adds its tag slot 7 followed by foi, so three fields give
                ' the three values each trailed by foi.
                cVal = ""
                For iCtl As Integer = 0 To dvDesc.Count - 1
                    cVal = cVal & TagGet(Fra0.Controls.Item(dvDesc(iCtl)("D_CONTROL")), 7) & foi
                Next iCtl
                ' One trailing character is dropped, and an empty list is stored as it is.
                If Len(cVal) > 0 Then cVal = Mid(cVal, 1, Len(cVal) - 1)
                StoreParameter(myUserID, tabRad & "CriterList", cVal, "")
            End If

            ' This frees the tile slot taken at load so another window can use it.
            wPositionIsFree(iWPosition) = True

            tName.Clear()
            tName.Dispose()
            tName = Nothing

            fRELV = Nothing
            MDIMsg("", "")
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmRELV FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' F10 and F12 call the same routines as the add and next buttons. F12 skips the blockedEvent
    ''' wrapper that CmdNext_Click adds.
    ''' </summary>
    Private Sub FrmRELV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F10
                CmdAddNewClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged
        ' Une requête enregistrée apporte sa propre clause : le changement de catégorie est ignoré.
        If CboExtract.Text Like "*(REQU)*" Then Exit Sub

        TagSet(CboCateg, 0, "CATEG")
        If CboCateg.Text <> recycleBin Then
            ' The recycle bin is matched by its name and mapped to recycleBinID, while every other
            ' name is looked up among this table's choices.
            selectedCategID = ChoiID(tabRad, CboCateg.Text)
        Else
            selectedCategID = recycleBinID
        End If

        ' selectedCategID is kept current even while events are blocked, so Load and SetupClauses
        ' see the category now shown.
        If blockedEvent Then Exit Sub

        MouseWait()
        ' Blocking events while SetupClauses runs keeps combo changes made inside it from calling
        ' SetupClauses again.
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CboExtract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboExtract.SelectedIndexChanged
        If blockedEvent Then Exit Sub

        MouseWait()
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Clauses de la catégorie choisie puis de l'option d'extraction : les options directes
    ''' chargent aussitôt, CRIT et DERN préparent la saisie des critères validée par CmdNext.
    ''' </summary>
    Private Sub SetupClauses()
        Dim msg, myDate As String
        Dim horodate As DateTime
        Dim enreg As String = "", fullText As String = "", cCritList As String = "", withVar As String = ""
        Dim fromVar As String = "", whereVar As String = "", orderVar As String = ""
        Dim ttmpSeq As String = "", ttmpSort As String = "", swidths As String = "", docRef As String = ""

        ' flag is set to EXTRACT first, and FormClosing passes it to ModuleCloseCancelled.
        flag = "EXTRACT"

        ' The recycle bin is excluded unless it is the selected category. With selectedCategID 12
        ' and recycleBinID 5, the clause requires the category to differ from 5 and equal 12.
        If selectedCategID = anyCategID Then
            whereClause = tabRad & "_CATEG_CHOI_ID <> " & recycleBinID
            whereList = "Catégorie == ¤Toutes catégories"
        ElseIf selectedCategID = recycleBinID Then
            whereClause = tabRad & "_CATEG_CHOI_ID = " & recycleBinID
            whereList = "Catégorie == ¤¤¤Corbeille"
        Else
            whereClause = tabRad & "_CATEG_CHOI_ID <> " & recycleBinID & " AND " & tabRad & "_CATEG_CHOI_ID = " & selectedCategID
            whereList = "Catégorie == " & CboCateg.Text
        End If

        ' Records are sorted by name, and the ID orders records with equal names.
        orderClause = nameField & "," & tabRad & "_ID"

        ' The code inside the item's last parentheses selects the case, such as TOUT for the first
        ' item. A result starting with "[" stops here without loading anything.
        msg = LastBracketPair(CboExtract.Text)
        If Mid(msg, 1, 1) = "[" Then
            MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf &
                   "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")
            Exit Sub
        End If

        Select Case msg

            Case "TOUT"
                criterlist = ""
                extractClause = ""
                Initialize()
                ' An open table view for this table is closed and reopened so it shows the new
                ' extraction.
                If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()

            Case "MJOUR"
                ' Les relevés de l'utilisateur modifiés depuis minuit.
                criterlist = ""
                ' Date.Today has no time part, so the bound is midnight and only records this user
                ' modified today pass.
                horodate = Date.Today
                myDate = Format(horodate, "yyyy-MM-dd HH:mm:ss")
                whereClause = PlusClause(whereClause, tabRad & "_LMOD_USER_ID = " & SON(myUserID, False) & " AND " &
                                                      tabRad & "_LMOD_DATH > " & VON(myDate, "D", False, False))
                extractClause = ""
                Initialize()
                If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()

            Case "CRIT", "DERN"
                ' CRIT and DERN load nothing yet. The form switches to criteria input with an
                ' empty owner list on orange in place of TxtProp, and CmdNext runs the extraction.
                PrepareForExtract(Me, Fra0, flag, scaleF)
                PropInitialize()
                DbuProp.Text = ""
                DbuProp.EditorBackColor = niceOrange
                DbuProp.Visible = True
                TxtProp.Visible = False

            Case "MARQ"
                criterlist = ""
                whereClause = tabRad & "_CATEG_CHOI_ID = -1 "
                extractClause = ""
                Initialize()

            Case "REQU"
                ' The call fills enreg, cCritList, whereVar and the table view settings. An empty
                ' return means success, and any other return is the error text shown below.
                msg = OpenRecordedQuery(tabRad, enreg, fullText, cCritList, withVar, fromVar, whereVar, orderVar, ttmpSeq, ttmpSort, swidths, docRef)
                If msg = "" Then
                    ' The saved criteria use "<br>" for line breaks, which are turned into real
                    ' ones for display.
                    criterlist = "Requête enregistrée '" & enreg & "'" & vbCrLf & Replace(cCritList, "<br>", vbCrLf)
                    whereClause = whereVar
                    extractClause = ""
                    ' The saved columns, sort and widths become this user's table view settings
                    ' for this table.
                    StoreParameter(myUserID, tabRad & "TTMPSeq", ttmpSeq, "")
                    StoreParameter(myUserID, tabRad & "TTMPSort", ttmpSort, "")
                    StoreParameter(myUserID, tabRad & "TTMPWidths", swidths, "")
                    ' When the query names a document reference, its records are marked at once.
                    If docRef <> "" Then MarqAllFast(myUserID, tabRad, "", docRef)
                    ' Criteria slots 1 to 99 are emptied, since the saved where clause takes their
                    ' place.
                    For i As Integer = 1 To 99
                        yCriter(i) = ""
                    Next i
                    Initialize()
                Else
                    MsgBox(msg, MsgBoxStyle.Exclamation, "ERREUR")
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The button blocks change events around CmdNextClick and shows the wait cursor, unlike the
    ''' F12 key.
    ''' </summary>
    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        MouseWait()
        blockedEvent = True
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub

End Class
