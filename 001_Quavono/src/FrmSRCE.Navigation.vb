' This code builds and browses the list of sources in the form. Initialize rebuilds the RNF_SRCE
' list from the current criteria, optionally keeping only sources that match every GDAT criterion,
' binds it to the DboName combo and selects a row. DatNameReposition then loads that row into the
' form, infers the type, hides other users' contact details and decides which buttons are enabled.
' The combo and the four move buttons all reach DatNameReposition through currentRix, with
' blockedEvent set around each call so the combo's SelectedValueChanged handler does not run it a
' second time. CheckForBadTeam warns when a name typed as an individual looks like a team, and the
' marker handlers carry the marking sequence between calls through iMarking and iMarked.
Imports System.Data.SqlClient
Imports C1.Win.C1List
Imports VB = Microsoft.VisualBasic
Imports System.Web.Mail
Imports C1.C1Excel

Imports System.Management
Imports System.Data.OleDb

Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports System.Xml.XPath
Imports MySql.Data.MySqlClient
Imports System.DirectoryServices.AccountManagement

Partial Public Class FrmSRCE
    Inherits Form

    ''' <summary>
    ''' Returns "ALERT" and shows the warning only when TxiInit and TxiPrenom are both blank and the
    ''' upper-cased TxiNom either holds a separator token or contains more than one name from
    ''' lstNom; otherwise it returns an empty string. For example, "DUPONT ET MARTIN" has the token
    ''' "ET", so i becomes 1 and the alert fires.
    ''' </summary>
    Private Function CheckForBadTeam() As String
        CheckForBadTeam = ""

        Dim locToken As String
        Dim tames As String = Trim(TxiInit.Text)
        Dim Libel As String
        If tames = "" Then
            Libel = UCase(TxiNom.Text)
            Dim i, tokMax, kontBuzz As Integer
            Dim toks() As String = Split(Libel, " ")
            Dim buzzTake As Integer
            i = 0 : kontBuzz = 0
            If toks.Length > 0 Then
                For buzzTake = 0 To toks.Length - 1
                    locToken = toks(buzzTake)
                    ' A word ending in a comma, the word "ET" or a lone "&" each count as one
                    ' separator, so "DUPONT, MARTIN" also gives i = 1.
                    If locToken Like "*," Or locToken = "ET" Or locToken = "&" Then i = i + 1
                Next
            End If
            tokMax = lstNom.Count - 1
            For j As Integer = 0 To tokMax
                ' Padding both strings with spaces makes this a whole-word match: " LEROY " does
                ' not contain " ROY ", while a multi-word name still matches as a phrase.
                If InStr(" " & Libel & " ", " " & lstNom(j) & " ") > 0 Then kontBuzz += 1
            Next
            ' One separator is enough to trigger the warning, but names need at least two matches,
            ' so a single known name alone never triggers it.
            If Trim(TxiPrenom.Text) = "" And (i > 0 Or kontBuzz > 1) Then
                MsgBox("Il semble que vous soyez en train de créer ou de modifier une équipe ou peut-être une source bibliographique sous le type 'Individuel/Société'. Ceci est toléré pour une équipe, mais la procédure normale consiste à sélectionner le type 'Collectif/Equipe' et composer l'équipe à partir des membres déjà créés individuellement au préalable (voir aide de Zentadex)." & vbCrLf & _
                       "S'il s'agit d'une référence bibliographique, il est imposé de sélectionner le type 'Référence bibliographique'. Pour simplifier et éviter d'avoir à composer une équipe d'auteurs, laisser la source par défaut (id 998), et saisir en texte libre le ou les auteur(s) et le titre dans le champ 'Référence'.", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
                CheckForBadTeam = "ALERT"
            End If
        End If
    End Function

    Private Sub Initialize()

        ' The clauses are cleared so that each Initialize builds them from empty instead of adding
        ' to the previous call's joins and filters.
        fromSQL = "" : whereSQL = ""

        Dim tCritSrce As New DataTable

        Try
            If CboCateg.Text = "" Then CboCateg.Text = ChoiName(selectedCategID)
            LblBaseId.Visible = True
            CboType.Enabled = True : CboType.BackColor = Color.White

            TxtLibel.Visible = True
            LblCompID.Visible = True : TxiCompID.Visible = True
            TxtLibel.ReadOnly = True : TxiCompID.ReadOnly = True
            CmdTeam.Visible = False

            Call PrepareForInitialize(Me, Fra0, Stt, flag, whereList, criterlist, fromClause, whereClause, extractClause, fromSQL, whereSQL)

            ' -- si recherche par diffusion, préparer la jointure sur la table GDAT
            Dim x, y, s, temp, extractSel As String
            Dim thisRix As Integer

            x = CboExtract.Text : extractSel = LastBracketPair(x)
            ' The RNF_GDAT join and its filter are added only when the global criterion refers to
            ' GDAT_ columns.
            If InStr(gPscaClause, "GDAT_") > 0 Then
                fromSQL = PlusJoinClause(fromSQL, "INNER JOIN RNF_GDAT ON RNF_SRCE.SRCE_ID = RNF_GDAT.GDAT_SRCE_ID")
                whereSQL = PlusClause(whereSQL, gPscaClause)
                temp = ActionMakeDataTable(dbMain, tCritSrce, "SRCE_ID", fromSQL, whereSQL, "", 0, False, True)

                ' 161203 on prépare un tableau qui compte le nombre de critères par SRCE_ID et permet de sélectionner les entrées qui les ont tous.
                Dim dvCritSRCE As New DataView(tCritSrce, "", "SRCE_ID", DataViewRowState.CurrentRows)
                Dim lastID, kont, thisID As Integer
                Dim ctrlOK As String = "SRCE_ID"

                lastID = 0 : kont = 1

                ' The view is sorted by SRCE_ID, so rows for one source are adjacent and kont
                ' counts the length of each run. An ID is added when its run reaches
                ' gPscaCritCount. With IDs 1001, 1001, 1002 and a count of 2, 1001 reaches 2 and
                ' is kept, while 1002 stops at 1. A longer run passes the target only once, so no
                ' ID is added twice.
                For i As Integer = 0 To dvCritSRCE.Count - 1
                    thisID = CInt(dvCritSRCE(i)("SRCE_ID"))
                    If thisID = lastID Then
                        kont = kont + 1
                    Else
                        kont = 1
                    End If
                    lastID = thisID
                    If kont = Val(gPscaCritCount) Then
                        ctrlOK = ctrlOK & vbCrLf & thisID.ToString
                    End If
                Next
                ' The list, a "SRCE_ID" header followed by one ID per line, goes through the
                ' clipboard and is read back into gClipboard just before the prefiltered query.
                Clipboard_SetText(ctrlOK)

                ' gPscaClause is cleared so the GDAT join is applied only once. DISTINCT is added
                ' because the join can return a source once for each of its matching GDAT rows.
                optionPrefilter = True : gPscaClause = ""
                selectClause = "DISTINCT " & selectClause
            End If

            If optionPrefilter Then gClipboard = Clipboard_GetText()
            temp = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, "", 0, optionPrefilter, True)

            ' With no columns and no rows, the form is blanked, the counters show zero and Add,
            ' Edit and the view frame are disabled. The method returns before flag is set to
            ' "READY".
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing

                Call SetFormToBlank(Me)
                LblNo.Text = "0" : LblCount.Text = "0"
                CmdAddNew.Enabled = False : CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            End If

            fromwhereSQL0 = fromSQL & whereSQL

            selectSQL = selectClause
            orderSQL = orderClause

            nrecords = tName.Rows.Count
            dvName = tName.DefaultView
            ' maxRix is the last valid index in the view and is the upper bound used by the Next
            ' and Last buttons; it is -1 when the list is empty.
            maxRix = dvName.Count - 1

            ' The sort does not change the row count, but every index used by the combo and by
            ' DatNameReposition is a position in this sorted view.
            dvName.Sort = orderClause
            DboName.RowDivider.Style = LineStyleEnum.Single
            DboName.DataSource = dvName
            With DboName
                .ValueMember = "SRCE_ID" : .DisplayMember = "SRCE_LIBEL"
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White : .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True : .DropDownWidth = .Width
            End With

            Dim c1dd As C1DisplayColumnCollection = DboName.Splits(0).DisplayColumns

            For Each column As C1DisplayColumn In c1dd
                If Not IsAmong(column.Name, "SRCE_LIBEL§") Then
                    column.Visible = False
                Else
                    column.Visible = True
                    column.Style.BackColor = Color.FromArgb(206, 253, 214)
                    column.AllowSizing = False : column.Style.HorizontalAlignment = AlignHorzEnum.Near
                End If
            Next

            c1dd("SRCE_LIBEL").Width = DboName.DropDownWidth
            c1dd("SRCE_LIBEL").DataColumn.FooterText = "LIBELLE DE LA SOURCE"
            DboName.HoldFields()

            ' In demo mode, sources with IDs above 990 are counted, and reaching demoLimit sets
            ' tooMany, which later disables Edit and Add. This method only ever sets tooMany; it
            ' never clears it.
            If demoMode Then
                temp = ActionScalar(dbMain, "SELECT COUNT(*) AS KONT FROM RNF_SRCE ", "SRCE_ID > 990", True)
                If CInt(Val(temp)) >= demoLimit Then tooMany = True
            End If

            LblCount.Text = nrecords.ToString
            If dvName.Count > 0 Then
                ' Both branches start at row 0. For the "DERN" selection the first row is kept.
                ' Otherwise the row whose SRCE_ID equals currentID is selected again, falling back
                ' to row 0 if that source is no longer in the list.
                If extractSel = "DERN" Then
                    thisRix = 0
                Else
                    thisRix = 0
                    For i As Integer = 0 To dvName.Count - 1
                        If LnN(dvName(i)("SRCE_ID")) = currentID Then
                            thisRix = i : Exit For
                        End If
                    Next
                End If
                DboName.SelectedIndex = thisRix
                Call DatNameReposition(thisRix)
            Else
                LblNo.Text = "0"
                DboName.Text = ""
                Call DatNameReposition(0)
            End If

            tAllSrce0 = New DataTable
            ' tAllSrce0 keeps sources above ID 990 that are outside the recycle-bin category, have
            ' an empty reference and give 0 for the FnSQLInstr test of SRCE_COMPID against a
            ' space. tAllSrce keeps every source outside the recycle bin. Both tables are rebuilt
            ' on each Initialize.
            s = FnSQLInstr(dbMain, "SRCE_COMPID", "' '")
            temp = ActionMakeDataTable(dbMain, tAllSrce0, "SRCE_COMPNOM_C,SRCE_ID,SRCE_COMPID", "RNF_SRCE", s & " = 0 AND SRCE_REFERENCE = '' AND SRCE_CATEG_CHOI_ID <> " & ChoiID("SRCE", recycleBin) & " " & _
                                                                                                " AND SRCE_ID > 990 ", "SRCE_ID", 0, False, True)
            tAllSrce = New DataTable
            temp = ActionMakeDataTable(dbMain, tAllSrce, "SRCE_COMPNOM_C,SRCE_ID,SRCE_COMPID", "RNF_SRCE", "SRCE_CATEG_CHOI_ID <> " & ChoiID("SRCE", recycleBin) & " ", "", 0, False, True)

            DbuOrga.Visible = False : TxtOrga.Visible = True

            ' "READY" is reached only after a successful rebuild; CmdBack compares flag with
            ' "EDIT" and "ADDNEW" to decide whether to ask for confirmation.
            flag = "READY" : gMemUsage = MemUsage()
            CheckSizeExceeded()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSRCE Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' currentRix is stored first, so it keeps the requested index even when an out-of-range index
    ''' makes the method return early.
    ''' </summary>
    Public Sub DatNameReposition(rowIndex As Integer)
        currentRix = rowIndex

        Try
            LblBaseId.Visible = False : sGroup = "" : sPcole = ""

            ' All colours are reset to black because the masking branch below turns the fields
            ' gray, and the next row may not be masked.
            TxiEmail.ForeColor = Color.Black : TxiAdresse.ForeColor = Color.Black
            TxiTel.ForeColor = Color.Black : TxiGSM.ForeColor = Color.Black
            TxiFax.ForeColor = Color.Black : TxiComment.ForeColor = Color.Black

            Dim thisRow As DataRow
            Dim thisRowGDAT As DataView
            Dim nameDate, nameID, ID As Integer
            Dim replDate As String

            If tName.Rows.Count > 0 Then
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub
                If SnN(dvName(rowIndex)("SRCE_REPL_ORIG")) = "" Then
                    LblBaseId.Visible = False
                Else
                    replDate = SnN(dvName(rowIndex)("SRCE_REPL_ORIG"))
                    LblBaseId.Text = replDate
                    ' Only the text before the first "¶" is shown, so "ABC¶xyz" gives "ABC";
                    ' without a "¶" the whole value is shown. A replicated entry disables Edit
                    ' here.
                    nameDate = InStr(replDate, "¶")
                    If nameDate > 0 Then LblBaseId.Text = Mid(replDate, 1, nameDate - 1)
                    LblBaseId.Visible = True : CmdEdit.Enabled = False
                End If
                TxtReplDatH.Text = SnN(dvName(rowIndex)("SRCE_REPL_DATH"))
                TxtReplOrig.Text = SnN(dvName(rowIndex)("SRCE_REPL_ORIG"))
                thisRow = dvName(rowIndex).Row : currentRec = thisRow
                Dim temp As String
                ' This source's GDAT rows are loaded into tNdat, sorted by GDAT_CHOI_ID and passed
                ' to GenerateReposition along with the row.
                temp = ActionMakeDataTable(dbMain, tNdat, "GDAT_CHOI_ID,GDAT_NOM", "RNF_GDAT", "GDAT_SRCE_ID = " & thisRow("SRCE_ID").ToString, "GDAT_CHOI_ID", 0, False, True)
                thisRowGDAT = New DataView
                thisRowGDAT = tNdat.DefaultView
                If thisRowGDAT.Count > 0 Then thisRowGDAT.Sort = "GDAT_CHOI_ID"
                sGroup = ChoiAbbr(LnN(thisRow("SRCE_CATEG_CHOI_ID")))
            End If

            ' TriggerChanges runs only when the category abbreviation changes. CmdBack sets
            ' oldTrigger to "X" so that the next reposition always runs it.
            If oldTrigger <> sGroup & sPcole Then
                kontTrigger += 1
                TriggerChanges(Me, Fra0, Stt, sGroup, sPcole, tTrigger, kontTrigger, flag, scaleF)
                oldTrigger = sGroup & sPcole
            End If

            Call GenerateReposition(Me, Fra0, Stt, thisRow, thisRowGDAT)

            If Not thisRow Is Nothing Then
                currentID = LnN(thisRow("SRCE_ID")) : currentName = SnN(thisRow("SRCE_LIBEL"))
                currentCategID = LnN(thisRow(tabRad & "_CATEG_CHOI_ID"))
                currentOrgaID = LnN(thisRow("SRCE_ORGA_ID"))
                currentLmodDath = DnN(thisRow(tabRad & "_LMOD_DATH"))

                Dim uid, uSrceID As String
                replDate = SnN(thisRow("SRCE_CREA_USER_ID"))
                uSrceID = ActionScalar(dbMain, "SELECT USER_SRCE_ID FROM RNF_USER", "USER_ID = '" & Replace(myUserID, "'", "''") & "'", True)

                ' Contact fields are masked unless the ID is below 1000, the source is the current
                ' user's own source, the user is "admin", or the user created the entry (replDate
                ' now holds the creator's ID). This must come after GenerateReposition, which it
                ' overwrites.
                If Not (currentID < 1000 Or currentID.ToString = uSrceID Or myUserID = "admin" Or myUserID = replDate) Then ' On masque les coordonnées de l'utilisateur
                    TxiEmail.Text = "(non disponible)" : TxiAdresse.Text = "(non disponible)"
                    TxiTel.Text = "(non disp.)" : TxiGSM.Text = "(non disp.)"
                    TxiFax.Text = "(non disp.)" : TxiComment.Text = "(non disponible)"
                    TxiEmail.ForeColor = Color.Gray : TxiAdresse.ForeColor = Color.Gray
                    TxiTel.ForeColor = Color.Gray : TxiGSM.ForeColor = Color.Gray
                    TxiFax.ForeColor = Color.Gray : TxiComment.ForeColor = Color.Gray
                End If

                Dim dvOrga As New DataView(tOrga, "", "SRCE_ID", DataViewRowState.CurrentRows)
                ' Find relies on the view being sorted by SRCE_ID. It returns -1 when the
                ' organisation is absent, which leaves the name empty.
                nameID = dvOrga.Find(currentOrgaID)
                If nameID <> -1 Then
                    currentOrgaName = dvOrga(nameID)("SRCE_COMPNOM_C")
                Else
                    currentOrgaName = ""
                End If

                ' The type is inferred from the loaded fields: a non-blank reference gives index
                ' 2, a CompID containing a space gives 1, and anything else gives 0.
                CboType.SelectedIndex = -1
                If Trim(TxiReference.Text) <> "" Then
                    CboType.SelectedIndex = 2
                Else
                    If InStr(Trim(TxiCompID.Text), " ") > 0 Then
                        CboType.SelectedIndex = 1
                    Else
                        CboType.SelectedIndex = 0
                    End If
                End If
                TagSet(CboType, 9, CboType.Text)

            End If
            LblNo.Text = (rowIndex + 1).ToString
            If LblCount.Text = "0" Then LblNo.Text = "0"

            ' The height is captured here, and the next timer tick sets Fra0 back to it.
            iFra0Height = Fra0.Height : TimFra0.Enabled = True

            TxtOrga.Text = currentOrgaName

            ' Both buttons are enabled first and then only restricted, so each later test can
            ' switch a button off but not back on, except the P and G rules below.
            CmdEdit.Enabled = True : CmdAddNew.Enabled = True

            If InStr(OK_Srce, "E") = 0 Or nrecords = 0 Or tooMany Then CmdEdit.Enabled = False
            If InStr(OK_Srce, "A") = 0 Or tooMany Then CmdAddNew.Enabled = False

            If thisRow IsNot Nothing Then
                ' -- en mode PRIVÉ : le bouton modifier n'est autorisé qu'à l'utilisateur du domaine public de création de cette entrée - en GROUPE - l'utilisateur connecté est dans sa liste de collèges 
                blockedEvent = True : DboName.Text = SnN(dvName(rowIndex)(nameField))
                ' The "P" and "G" rights replace the earlier Edit decision: with "P" only the
                ' creator may edit, and with "G" only a colleague of the creator may. If both
                ' letters are present, "G" is tested last and decides.
                If InStr(OK_Srce, "P") > 0 Then
                    If SnN(thisRow("SRCE_CREA_USER_ID")) = myUserID And nrecords > 0 And Not tooMany Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                If InStr(OK_Srce, "G") > 0 Then
                    If Colleague(SnN(thisRow("SRCE_CREA_USER_ID")), myUserID) And nrecords > 0 And Not tooMany Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                ' A replicated entry is never editable, whatever the rights tested above decided.
                If SnN(thisRow("SRCE_REPL_ORIG")) <> "" Then CmdEdit.Enabled = False
            End If

            ' An open table view is refreshed only when it was opened for this module's prefix.
            If Not fTTMP Is Nothing And gTTMPRad = tabRad Then fTTMP.TTMPReposition()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSRCE DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub TimFra0_Tick(sender As Object, e As System.EventArgs) Handles TimFra0.Tick
        ' The timer fires once: it disables itself before restoring the height.
        TimFra0.Enabled = False : Fra0.Height = iFra0Height
    End Sub

    Private Sub CmdBack_Click(sender As Object, e As System.EventArgs) Handles CmdBack.Click
        Dim response As DialogResult
        Dim msg As String = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
        Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim icone As MessageBoxIcon = MessageBoxIcon.Exclamation

        Try
            Call MouseWait() : blockedEvent = True

            ' During an edit or an addition, a rebuild discards the input, so it needs a Yes
            ' answer, and No is the default button. Otherwise oldTrigger is reset to force
            ' TriggerChanges, and the form is rebuilt.
            If flag = "EDIT" Or flag = "ADDNEW" Then
                response = MessageBox.Show(msg, "AVERTISSEMENT", buttons, icone, MessageBoxDefaultButton.Button2)
                If response = DialogResult.Yes Then Call Initialize()
            Else
                oldTrigger = "X" : Call Initialize()
            End If
            blockedEvent = False : MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSRCE CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub DboName_Changed(sender As Object, e As System.EventArgs) Handles DboName.SelectedValueChanged
        ' This guard lets the navigation code change the selection without running
        ' DatNameReposition a second time.
        If blockedEvent Then Exit Sub

        Call MouseWait() : blockedEvent = True
        If Not DboName.SelectedValue = Nothing Then Call DatNameReposition(DboName.SelectedIndex)
        blockedEvent = False : MouseBack()
    End Sub

    Private Sub CmdMovFirst_Click(sender As Object, e As EventArgs) Handles CmdMovFirst.Click
        Call CmdMovFirstClick()
    End Sub
    Private Sub CmdMovPrev_Click(sender As Object, e As System.EventArgs) Handles CmdMovPrev.Click
        Call CmdMovPrevClick()
    End Sub
    Private Sub CmdMovNext_Click(sender As Object, e As System.EventArgs) Handles CmdMovNext.Click
        Call CmdMovNextClick()
    End Sub
    Private Sub CmdMovLast_Click(sender As Object, e As System.EventArgs) Handles CmdMovLast.Click
        Call CmdMovLastClick()
    End Sub
    ''' <summary>
    ''' The row is loaded before the combo index is set, and blockedEvent keeps the resulting change
    ''' event from loading it again.
    ''' </summary>
    Private Sub CmdMovFirstClick()
        Call MouseWait() : blockedEvent = True
        currentRix = 0 : Call DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False : MouseBack()
    End Sub
    Private Sub CmdMovPrevClick()
        Call MouseWait() : blockedEvent = True
        ' Index 0 is the lower bound, so Prev on the first row stays on it.
        currentRix -= 1 : If currentRix < 0 Then currentRix = 0
        Call DatNameReposition(currentRix) : DboName.SelectedIndex = currentRix
        blockedEvent = False : MouseBack()
    End Sub
    Private Sub CmdMovNextClick()
        Call MouseWait() : blockedEvent = True
        ' maxRix is the upper bound, so Next on the last row stays on it.
        currentRix += 1 : If currentRix > maxRix Then currentRix = maxRix
        Call DatNameReposition(currentRix) : DboName.SelectedIndex = currentRix
        blockedEvent = False : MouseBack()
    End Sub
    Private Sub CmdMovLastClick()
        Call MouseWait() : blockedEvent = True
        currentRix = maxRix : Call DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False : MouseBack()
    End Sub

    Private Sub CmdTtemp_Click(sender As Object, e As EventArgs) Handles CmdTtemp.Click
        CmdTtempClick()
    End Sub

    ''' <summary>
    ''' Any open table view is closed and replaced. gTTMPRad and gTTMPSel are set before the new
    ''' window is created and repositioned.
    ''' </summary>
    Private Sub CmdTtempClick()

        If Not (fTTMP Is Nothing) Then
            fTTMP.Close() : fTTMP = Nothing
        End If

        gTTMPRad = tabRad : gTTMPSel = LastBracketPair(CboExtract.Text)

        fTTMP = New FrmTTMP

        fTTMP.MdiParent = MdiParent : fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE SOURCES" : fTTMP.Show()

        fTTMP.BringToFront() : fTTMP.TTMPReposition()

    End Sub

    ' ============================================================
    ' -- marqueurs

    Private Sub CmdMarq_Click(sender As Object, e As EventArgs) Handles CmdMarq.Click

        ' iMarking starts from the last sequence number in use, which iMarked takes back after
        ' Marq.
        iMarking = iMarked
        ' The mark applies to the row currently loaded by DatNameReposition.
        iUnMarking = 0 : Marq(currentID, False, True)
        iMarked = iMarking
    End Sub

    Private Sub CmdDeleteMarq_Click(sender As Object, e As EventArgs) Handles CmdDeleteMarq.Click

        ' After the deletion all three sequence counters go back to zero, so the next mark starts
        ' again from the beginning.
        Call MarqDelete(myUserID, tabRad)
        iMarking = 0 : iUnMarking = 0 : iMarked = 0
        Call MDIMsg("Les marques ont été effacées", "")
    End Sub

    Private Sub DboName_DoubleClick(sender As Object, e As EventArgs) Handles DboName.DoubleClick
        ' Double-clicking the list marks the current row the same way as CmdMarq, carrying the
        ' sequence across calls in the same manner.
        iMarking = iMarked
        iUnMarking = 0 : Marq(currentID, False, True)
        iMarked = iMarking

    End Sub
End Class
