' Sets up and runs the sources form: loading, resizing, closing, keyboard shortcuts, and the three
' combos that drive what the list shows. Load reads the user's last record, category and extract
' mode from stored parameters, fills the combos, then calls SetupClauses once. SetupClauses turns
' the category into whereClause, then acts on the bracketed code at the end of the extract-mode
' text. The shared blockedEvent flag stops combo handlers from reacting while code changes the
' combos. The shared flag string gates keyboard navigation, closing and field colours. On close,
' the position and criteria tags are saved back for the next Load.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Text
Imports LidorSystems.IntegralUI
Imports LidorSystems.IntegralUI.Containers
Imports LidorSystems.IntegralUI.Lists
Imports LidorSystems.IntegralUI.TreeView

Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs almost all setup with blockedEvent set, so the Text assignments to CboCateg and
    ''' CboExtract do not each rebuild the clauses; SetupClauses is then called once, explicitly,
    ''' after the controls are ready. Any exception is turned into a message box rather than
    ''' aborting the form.
    ''' </summary>
    Private Sub FrmSRCE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            MouseWait()

            ' Stays True until just before the name list is built; CboCateg_Changed still records
            ' the category while blocked but skips SetupClauses.
            blockedEvent = True

            optionPrefilter = False

            gEventQuidTag = "SRCE"

            Stt.Font = gAppFont9

            With LziCommand
                .Visible = True
                .Text = "Commandes" & vbNewLine & "internes"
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

            ' tetes de listes (essentiel pour conserver ces controles lors des Hide et des Show)
            LblPrep.Parent = PicPrep

            oldTrigger = "X"

            ' The window is placed from its tile slot, with Left twice Top (Top 30 gives Left 60);
            ' the slot is released again in FormClosed.
            Top = TileWPosition(iWPosition)
            Left = Top * 2

            ' pour pouvoir utiliser les touches de fonction :
            KeyPreview = True

            ' radical de la table en cours
            tabRad = TableRadical(Me.Name)

            ' ID de la corbeille pour la table en cours :
            recycleBinID = ChoiID(tabRad, recycleBin)

            ' ID de l'enregistrement "UNCATEGORIZED"de la table en cours :
            anyCategID = ChoiID(tabRad, allCategories)

            FraTeam.Visible = False

            colSeq = ColSeqAll(tabRad)
            ' SRCE_LIBEL is the trimmed company name and reference joined by a space; nameField
            ' below names this alias, and orderClause sorts on it.
            selectClause = "trim(" & FnSQLConcat(dbMain, "SRCE_COMPNOM_C,' ',SRCE_REFERENCE") & ") AS SRCE_LIBEL" & ACF(colSeq)

            fromClause = "OBVEVIO_SRCE"

            '' dernier ID FICHE utilise par l'utilisateur en cours :
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID", "1001"))
            '' dernier Nom FICHE utilisé par l'utilisateur en cours :
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")

            ' nom du champ affiche en Item par la ListBox :
            nameField = "SRCE_LIBEL"

            ' catSelect is the lowest CHOI_ID in the SRCE choice list whose CHOI_PROG is null,
            ' used only as the default when no category was stored for this user.
            Dim catSelect = ActionScalar(dbMain, "SELECT MIN(CHOI_ID) FROM RNF_CHOI", "CHOI_LIST_ID = 'SRCE' AND CHOI_PROG IS NULL", True)
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", catSelect))
            ' Val returns 0 for an empty or non-numeric stored value, which would match no
            ' category.
            If selectedCategID = 0 Then selectedCategID = 254 ' maxi safe (toutes categories)

            ' The default text equals the first CboExtract item, so the Text assignment further
            ' down selects that entry.
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Toutes les sources (TOUT)")

            ' bas edition ficheMEDI avec bouton centrés 
            TagSet(Fra0, 9, Fra0.Height)

            FraHide2.BringToFront()

            LstSrces.RowsDefaultCellStyle.SelectionBackColor = lightBlue
            LstSrces.RowsDefaultCellStyle.SelectionForeColor = Color.Black

            LstTeam.RowsDefaultCellStyle.SelectionBackColor = lightBlue
            LstTeam.RowsDefaultCellStyle.SelectionForeColor = Color.Black

            ' Keeps only description rows of this form, sorted by field name.
            dvDesc = New DataView(tAllDesc, "D_FORM IN ('SRCE') ", "D_FIELD", DataViewRowState.CurrentRows)

            ' ----  Parentage (apres Fra0.visible = true et seulement pour objets sur le form lui-meme et pas placés sur Fra0
            '       ni Fra2). Obligatoirement APRES le Load, sinon errerurs multiples (chargement en cascade ?) 

            ' Parentage fra Utilisation
            FraList.Parent = Me

            ' Clears this user's marks on the table, so a new session starts with nothing marked
            ' and zero counters.
            MarqDelete(myUserID, tabRad)
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            ' Item order is significant: CboType_Changed switches on SelectedIndex 0, 1 and 2 in
            ' this order.
            With CboType.Items
                .Add("Individuel/Société")
                .Add("Collectif/Equipe")
                .Add("Référence bibliographique")
            End With

            FillWithChoix(CboCateg, tabRad, "")

            ' Each item ends with a bracketed code that SetupClauses extracts and matches in its
            ' Select Case, so a new mode needs both a new item and a new Case.
            With CboExtract
                .Items.Add("Toutes les sources (TOUT)")
                .Items.Add("Mes sources du jour (MJOUR)")
                .Items.Add("Saisir critères puis extraire (CRIT)")
                .Items.Add("Saisir critères puis dernières mises à jour / créations (DERN)")
                .Items.Add("Extraire directement toutes les sources marquées (MARQ)")
                .Items.Add("Extraire directement par requête enregistrée (REQU)")
                .Text = extractSelected
            End With

            ' Adds ComboReadonly as a second handler alongside CboType_Changed.
            AddHandler CboType.SelectionChangeCommitted, AddressOf ComboReadonly

            XLeftStrips(tabRad, Fra0)
            PrepareForLoad(Me, Fra0)
            AutoScaleForm(Me, scaleF, 741, 539)

            ' Fires CboCateg_Changed, which converts the name back into selectedCategID but
            ' returns before SetupClauses because blockedEvent is still True.
            CboCateg.Text = ChoiName(selectedCategID)
            SetupClauses()

            Me.Show()
            CboCateg.Focus()
            MDIMsg("", "")

            SaveI("Srce")

            gEventQuidTag = "SRCE"

            blockedEvent = False
            MouseBack()

            ' Builds lstNom from SRCE_NOM in name order. Each name is upper-cased and cut at its
            ' first space, and commas are removed. It is kept only if it is not an integer and is
            ' longer than four characters. "DUPONT, Jean" gives "DUPONT" and is added; "LE BRUN"
            ' gives "LE" and is skipped.
            Dim tNom As DataTable = New DataTable

            Dim str = ActionMakeDataTable(dbMain,
                                          tNom,
                                          "SRCE_NOM",
                                          "RNF_SRCE",
                                          "",
                                          "SRCE_NOM",
                                          0, False, True)

            Dim A As Integer, s As String
            Dim b As Integer
            Dim sLast As String = ""
            For A = 0 To tNom.Rows.Count - 1
                s = UCase(SnN(tNom.Rows(A).Item(0)))
                b = InStr(s, " ")
                If b > 0 Then
                    s = Mid(s, 1, b - 1)
                End If
                s = Replace(s, ",", "")
                If Not IsInteger(s) And Len(s) > 4 Then
                    ' Only a word equal to the previous kept word is dropped, so repeats separated
                    ' by another kept word would both be added.
                    If s <> sLast Then
                        lstNom.Add(s)
                    End If
                    sLast = s
                End If
            Next

            ' Users other than "admin" see a heading that flags limited access.
            If myUserID <> "admin" Then
                Label1.Text = "SOURCES (accès limité - voir aide [?])"
            End If

        Catch ex As System.Exception

            ' Adds the stack trace only in debug mode.
            exMsg = ErrExplain("FrmSRCE SRCELoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SRCELoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try

    End Sub

    ''' <summary>
    ''' Brings FraTeam to the front and sizes it to the form's height less 12 pixels on every
    ''' resize.
    ''' </summary>
    Private Sub FrmSRCE_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' bas edition ficheSRCE (recherche). 
        FraTeam.BringToFront()
        FraTeam.Height = Me.Height - 12

    End Sub

    ''' <summary>
    ''' Closing is refused outright while quitIsAllowed is False. In EDIT or ADDNEW mode the user
    ''' must confirm losing the input; the dialog defaults to No. A Yes returns flag to READY so the
    ''' form can close.
    ''' </summary>
    Private Sub FrmSRCE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim answer As DialogResult
        Dim Style As MessageBoxButtons
        Dim Icon As MessageBoxIcon
        Dim myMsg As String

        Style = MessageBoxButtons.YesNo
        Icon = MessageBoxIcon.Exclamation

        e.Cancel = False
        If Not quitIsAllowed Then
            MessageBox.Show("Le module ne peut pas être fermé à ce stade!", "AVERTISSEMENT", MessageBoxButtons.OK)
            e.Cancel = True
        ElseIf flag = "EDIT" Or flag = "ADDNEW" Then
            myMsg = "Attention: fermer ce module maintenant va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
            answer = MessageBox.Show(myMsg, "AVERTISSEMENT", MessageBoxButtons.YesNo, Icon, MessageBoxDefaultButton.Button2)
            If answer = DialogResult.Yes Then
                flag = "READY"
                MouseBack()
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the values Load reads back: last ID, name and category. The category saved is
    ''' currentCategID, formatted by FormatID.
    ''' </summary>
    Private Sub FrmSRCE_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            MouseWait()

            StoreParameter(myUserID, tabRad & "LatestID", currentID, "")
            StoreParameter(myUserID, tabRad & "LatestName", currentName, "")
            StoreParameter(myUserID, tabRad & "LatestCategID", FormatID(currentCategID), "")

            ' Criteria are saved only when the last clause build did not fail.
            If Not clauseInError Then

                Dim dvParam As New DataView(tAllDesc, "D_FORM = '" & tabRad & "' ", "D_CONTROL", DataViewRowState.CurrentRows)

                Dim cVal As String = ""

                ' Joins tag 7 of each Fra0 control named in this table's description rows, in
                ' D_CONTROL order, with foi after each value.
                For iCtl As Integer = 0 To dvParam.Count - 1
                    cVal = cVal & TagGet(Fra0.Controls.Item(dvParam.Item(iCtl)("D_CONTROL")), 7) & foi
                Next iCtl

                If Len(cVal) > 0 Then
                    ' Removes one trailing character, the separator left after the last value.
                    cVal = Mid(cVal, 1, Len(cVal) - 1)
                End If

                StoreParameter(myUserID, tabRad & "CriterList", cVal, "")

            End If

            ' Frees the tile slot used for positioning in Load.
            wPositionIsFree(iWPosition) = True

            ' tName is cleared and disposed before the reference is dropped.
            tName.Clear()
            tName.Dispose()
            tName = Nothing

            ' Clears the global form reference so the form is seen as closed.
            fSRCE = Nothing
            MDIMsg("", "")
            MouseBack()

        Catch ex As System.Exception

            exMsg = ErrExplain("FrmSRCE FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try

    End Sub

    ''' <summary>
    ''' Only in READY mode do the arrow keys move through records: Up and Down give previous and
    ''' next, Left and Right give first and last. Returning True consumes the key so the focused
    ''' control never receives it. In other modes, such as EDIT, arrows reach the controls normally.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        If flag = "READY" Then

            Select Case keyData

                Case Keys.Up
                    CmdMovPrevClick()
                    Return True

                Case Keys.Down
                    CmdMovNextClick()
                    Return True

                Case Keys.Left
                    CmdMovFirstClick()
                    Return True

                Case Keys.Right
                    CmdMovLastClick()
                    Return True

            End Select

        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' Receives keys before the child controls because KeyPreview is set in Load: F1 opens help,
    ''' F10 starts a new record, F12 runs CmdNextClick.
    ''' </summary>
    Private Sub FrmSRCE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F10
                CmdAddNewClick()
            Case Keys.F12
                CmdNextClick()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Ignored completely in recorded-query (REQU) mode, so the loaded query's where clause is not
    ''' overwritten by a category.
    ''' </summary>
    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged
        If CboExtract.Text Like "*(REQU)*" Then
            Return
        End If

        TagSet(CboCateg, 0, "CATEG")

        ' The recycle bin entry is matched by its display text and uses the ID looked up in Load,
        ' not a name lookup.
        If CboCateg.Text <> "¤¤¤ Corbeille" Then
            selectedCategID = ChoiID(tabRad, CboCateg.Text)
        Else
            selectedCategID = recycleBinID
        End If

        ' The category is recorded before this test, so blocked changes still update
        ' selectedCategID without rebuilding the clauses.
        If blockedEvent = True Then Exit Sub

        MouseWait()
        blockedEvent = True

        SetupClauses()

        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Enables and colours the entry fields according to the source type. Enabled fields are yellow
    ''' in ADDNEW or EDIT and white otherwise; disabled fields are light gray (240,240,240).
    ''' </summary>
    Private Sub CboType_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboType.SelectedIndexChanged

        If blockedEvent = True Then Exit Sub

        MouseWait()

        blockedEvent = True

        Dim myGray As Color = Color.FromArgb(240, 240, 240)
        Dim myWhite As Color

        If flag = "ADDNEW" Or flag = "EDIT" Then
            myWhite = niceYellow
        Else
            myWhite = Color.White
        End If

        ' Keeps the type combo enabled and orange when creating a record, or when editing with the
        ' combo already enabled.
        If flag = "ADDNEW" Or (flag = "EDIT" And CboType.Enabled) Then CboType.Enabled = True : CboType.BackColor = niceOrange

        Select Case CboType.SelectedIndex

            Case 0 ' Individuel / Entreprise
                TxiNom.Enabled = True
                TxiNom.BackColor = myWhite
                TxiPrenom.Enabled = True
                TxiPrenom.BackColor = myWhite
                TxiInit.Enabled = True
                TxiInit.BackColor = myWhite
                TxiCompID.Enabled = False
                TxiCompID.BackColor = myGray
                TxiReference.Enabled = False
                TxiReference.BackColor = myGray
                CmdTeam.Visible = False
                DbuOrga.Enabled = True

            Case 1 ' Collectivité ou Groupe (équipe)
                TxiNom.Enabled = False
                TxiNom.BackColor = myGray
                TxiPrenom.Enabled = False
                TxiPrenom.BackColor = myGray
                TxiInit.Enabled = False
                TxiInit.BackColor = myGray
                TxiCompID.Enabled = True
                TxiCompID.BackColor = myWhite
                TxiReference.Enabled = False
                TxiReference.BackColor = myGray
                CmdTeam.Visible = False
                ' The team button appears for a collective only while creating or editing.
                If flag = "ADDNEW" Or flag = "EDIT" Then CmdTeam.Visible = True
                DbuOrga.Enabled = False

            Case 2  ' Source bibliographique
                TxiNom.Enabled = False
                TxiNom.BackColor = myGray
                TxiPrenom.Enabled = False
                TxiPrenom.BackColor = myGray
                TxiInit.Enabled = False
                TxiInit.BackColor = myGray
                TxiCompID.Enabled = True
                TxiCompID.BackColor = myWhite
                TxiReference.Enabled = True
                TxiReference.BackColor = myWhite
                CmdTeam.Visible = False
                ' In ADDNEW or EDIT, a bibliographic reference also shows the team button and
                ' fills TxiCompID with "998".
                If flag = "ADDNEW" Or flag = "EDIT" Then CmdTeam.Visible = True : TxiCompID.Text = "998"
                DbuOrga.Enabled = False

        End Select

        blockedEvent = False

        MouseBack()

    End Sub

    ''' <summary>
    ''' Any extract-mode choice switches flag to EXTRACT and rebuilds the clauses for the new mode.
    ''' </summary>
    Private Sub CboExtract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboExtract.SelectedIndexChanged

        If blockedEvent = True Then Exit Sub

        MouseWait()

        blockedEvent = True

        flag = "EXTRACT"

        SetupClauses()

        blockedEvent = False
        MouseBack()

    End Sub

    ''' <summary>
    ''' Builds the category filter first, then acts on the extract mode. With bin ID 3 and category
    ''' 12, the clause is "SRCE_CATEG_CHOI_ID &lt;&gt; 3 AND SRCE_CATEG_CHOI_ID = 12". The "all
    ''' categories" case keeps only "&lt;&gt; 3"; the recycle bin case keeps only "= 3". The mode
    ''' cases then add to this clause, replace it, or leave it for later criteria entry.
    ''' </summary>
    Private Sub SetupClauses()

        Dim X As Integer
        Dim iSp As Integer

        Dim currentString As String
        Dim whereVar As String = ""
        Dim withVar As String = ""
        Dim orderVar As String = ""
        Dim fromVar As String = ""
        Dim cCritList As String = ""
        Dim treatCrit As String
        Dim fullText As String = ""
        Dim enreg As String = ""
        Dim msg As String
        Dim swidths As String = ""
        Dim ttmpSeq As String = ""
        Dim ttmpSort As String = ""
        Dim docRef As String = ""

        flag = "EXTRACT"

        If selectedCategID = anyCategID Then
            whereClause = tabRad & "_CATEG_CHOI_ID <> " & recycleBinID
            whereList = "Catégorie == ¤Toutes catégories"
        Else
            If selectedCategID = recycleBinID Then
                whereClause = tabRad & "_CATEG_CHOI_ID = " & recycleBinID
                whereList = "Catégorie == ¤¤¤Corbeille"
            Else
                whereClause = tabRad & "_CATEG_CHOI_ID <> " & recycleBinID & " AND " & tabRad & "_CATEG_CHOI_ID = " & selectedCategID
                whereList = "Catégorie == " & CboCateg.Text
            End If
        End If

        ' Same alias as built in selectClause, with the ID as a tie-breaker for equal labels.
        orderClause = "SRCE_LIBEL,SRCE_ID"

        currentString = CboExtract.Text
        msg = LastBracketPair(currentString)

        ' A code starting with "[" is treated as a disabled option: a message is shown and nothing
        ' is extracted, though whereClause has already been updated above.
        If Mid(msg, 1, 1) = "[" Then
            MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbNewLine &
                   "Pour accélérer cette mise en service, s'adresser au support ...",
                   MsgBoxStyle.Information, "INFO")
            Exit Sub
        End If

        Select Case msg

            ' Drops all criteria and reloads with the category filter alone, refreshing the
            ' temporary table view if it is open for this table.
            Case "TOUT"

                OrgaInitialize()
                criterlist = ""
                extractClause = ""
                Initialize()

                If fTTMP IsNot Nothing And gTTMPRad = tabRad Then
                    CmdTtempClick()
                End If

            Case "MJOUR"

                criterlist = ""

                ' Subtracting the hour, minute and second gives today at 00:00:00 (14:37:05
                ' becomes 00:00:00 of the same day). The format string drops any leftover
                ' milliseconds.
                Dim horodate As DateTime = Date.Now
                horodate = horodate.AddHours(-horodate.Hour)
                horodate = horodate.AddMinutes(-horodate.Minute)
                horodate = horodate.AddSeconds(-horodate.Second)
                Dim myDate = Format(horodate, "yyyy-MM-dd HH:mm:ss")

                ' Narrows the category filter to records last modified by the current user since
                ' midnight.
                whereClause = PlusClause(whereClause, tabRad & "_LMOD_USER_ID = " & SON(myUserID, False) & " AND " &
                                                      tabRad & "_LMOD_DATH > " & VON(myDate, "D", False, False))

                extractClause = ""

                Initialize()
                If fTTMP IsNot Nothing And gTTMPRad = tabRad Then
                    CmdTtempClick()
                End If

            ' Does not query yet: the form is switched to criteria entry, with the organisation
            ' picker shown empty in orange.
            Case "CRIT", "DERN"

                ' mode pre-requete normal
                PrepareForExtract(Me, Fra0, flag, scaleF)

                OrgaInitialize()

                DbuOrga.Text = ""
                DbuOrga.EditorBackColor = niceOrange
                DbuOrga.Visible = True
                TxtOrga.Visible = False

            Case "MARQ"

                criterlist = ""
                ' Replaces the category filter entirely instead of adding to it.
                whereClause = tabRad & "_CATEG_CHOI_ID = -1 "
                extractClause = ""

                Initialize()

            Case "REQU" ' mode requetePre-enregistree

                ' An empty return means the recorded query opened. The variables passed in are
                ' then read for its name, criteria text, where clause and temporary table
                ' settings.
                treatCrit = OpenRecordedQuery(tabRad, enreg, fullText, cCritList, withVar, fromVar, whereVar, orderVar, ttmpSeq, ttmpSort, swidths, docRef)

                If treatCrit = "" Then

                    criterlist = "Requête enregistrée '" & enreg & "'" & vbNewLine & Replace(cCritList, "<br>", vbNewLine)

                    whereClause = whereVar
                    extractClause = ""
                    ' Stores the query's column order, sort and widths so the temporary table view
                    ' can reuse them.
                    StoreParameter(myUserID, tabRad & "TTMPSeq", ttmpSeq, "")
                    StoreParameter(myUserID, tabRad & "TTMPSort", ttmpSort, "")
                    StoreParameter(myUserID, tabRad & "TTMPWidths", swidths, "")

                    If docRef <> "" Then
                        MarqAllFast(myUserID, "SRCE", "", docRef)
                    End If

                    ' Clears criteria slots 1 to 99 so they do not mix with the recorded query's
                    ' where clause.
                    For X = 1 To 99
                        yCriter(X) = ""
                    Next X

                    Initialize()

                Else
                    MsgBox(treatCrit, MsgBoxStyle.Exclamation, "ERREUR")
                End If

            ' recherche par document lié
            Case "DOCU"

                ' Runs only when dvName has rows. The IDs of sources with a document link that
                ' pass the current filters are collected and marked. The list is then reloaded
                ' with the same filter as MARQ.
                If dvName.Count > 0 Then

                    MarqDelete(myUserID, tabRad)

                    Dim dSLink As New DataTable

                    Dim linkWhere As String = "RNF_DDAT LEFT JOIN RNF_SRCE ON RNF_DDAT.DDAT_TAB_ID = RNF_SRCE.SRCE_ID"
                    Dim filterWhere As String = PlusClause(whereClause, extractClause)
                    filterWhere = PlusClause(filterWhere, "DDAT_TABRAD = 'SRCE'")
                    ' The join puts DDAT_TAB_ID in the first column, which the loop below reads.
                    Dim ReturnMsg = ActionMakeDataTable(dbMain,
                                              dSLink,
                                              "DDAT_TAB_ID",
                                              linkWhere,
                                              filterWhere,
                                              "", 0, False, True)
                    ' On a query error the Select is left without reloading the list.
                    If ReturnMsg <> "" Then
                        MsgBox(ReturnMsg, MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Select
                    End If

                    Dim sb = New StringBuilder

                    X = 0
                    Dim idn As Integer
                    Dim sep As String = ""
                    If dSLink.Rows.Count > 0 Then
                        ' Builds a comma list of the linked IDs, so IDs 5 and 9 give "5,9" for
                        ' MarqAllFast.
                        For iSp = 0 To dSLink.Rows.Count - 1
                            idn = dSLink.Rows.Item(iSp).Item(0)
                            sb.Append(sep + idn.ToString)
                            sep = ","
                            X = X + 1
                        Next

                        MarqAllFast(myUserID, "SRCE", "", sb.ToString)
                        sb.Clear()
                    Else
                        MsgBox("Aucun lien documentaire n'a été trouvé !", MsgBoxStyle.Information, "PAS DE DOCUMENT")
                    End If

                    criterlist = ""
                    whereClause = "SRCE_CATEG_CHOI_ID = -1 "
                    extractClause = ""

                    Initialize()

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Kept apart from CmdAddNewClick so F10 in FrmSRCE_KeyDown can run the same code.
    ''' </summary>
    Private Sub CmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddNewClick()
    End Sub
    Private Sub CmdAddNewClick()

        Try

            MouseWait()

            blockedEvent = True

            LblBaseId.Visible = False

            DbuOrga.EditorBackColor = niceOrange
            DbuOrga.Visible = True
            TxtOrga.Visible = False
            DbuOrga.Text = ""

            ' ADDNEW must be set before PrepareForAddNew and before the type combo is reset, since
            ' CboType_Changed picks colours from it.
            flag = "ADDNEW"
            PrepareForAddNew(Me, Fra0, flag, False, False, scaleF)

            OrgaInitialize()

            blockedEvent = False
            ' blockedEvent is cleared first, then the index goes to -1 and back to 0. This forces
            ' CboType_Changed to run even if the index was already 0, which applies the
            ' individual-type layout in ADDNEW colours.
            CboType.SelectedIndex = -1
            CboType.SelectedIndex = 0
            TxtLibel.Text = ""

            MouseBack()

        Catch ex As System.Exception

            exMsg = ErrExplain("FrmSRCE CmdAddNew", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try

    End Sub

    ''' <summary>
    ''' Forwards to CmdEditClick, the shared edit routine.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        CmdEditClick()
    End Sub

End Class
