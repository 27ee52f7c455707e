' Builds the taxon picker of the observation form and runs taxon-based reloads of the observation
' table, plus some small window commands. TaxoInitialize fills the shared view dvTaxo from one of
' three sources, chosen by the index of CboTList: the reference table, the local taxa, or a
' super-protocol list. It then binds that view to DbuTaxo and restores the previous selection.
' CmdOneTaxon gathers a taxon and, through the recursive Childrenwalk, its subordinate taxa into
' lIDs, then reloads observations through CobsTableRecup followed by Initialize. CmdAllTaxa keeps
' one observation per taxon by using a session-tagged temporary table. blockedEvent is raised
' while controls are rebuilt, and taxoViewKey0 with SQLTList0 remembers which view was built last.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Drawing.Bitmap
Imports System.Runtime.InteropServices

Partial Public Class FrmCOBS
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Base filter used by CmdAllTaxa, where every "*" is turned into the SQL wildcard "%" before it
  ''' is combined with ReceivClause.
  ''' </summary>
  Public Property whereClause As String
  ''' <summary>
  ''' Holds sChoiTList from the previous TaxoInitialize call. Together with SQLTList0, it is
  ''' compared with the current key to decide whether dvTaxo must be rebuilt.
  ''' </summary>
  Private taxoViewKey0 As String = ""

  ''' <summary>
  ''' blockedEvent stays True until the grid is bound and its columns are set up, so handlers that
  ''' watch these controls ignore the intermediate states.
  ''' </summary>
  Sub TaxoInitialize()

    blockedEvent = True

    Dim tT As New DataTable
    Dim ri, rx, nn As Integer
    Dim latin, rac, msg, proF, cJoin As String
    Dim sNNt As String
    Dim nChoiTList As Integer
    Dim sChoiTList As String
    Dim SQLTList As String
    Dim eSel As String
    Dim OKNetN As Boolean
    Dim myDisplayColumn As C1.Win.C1List.C1DisplayColumn
    Dim myDisplayColumns As C1.Win.C1List.C1DisplayColumnCollection
    ' Scales design pixel sizes by scaleF. For example, with scaleF = 1.5, ScaleForH(700) gives
    ' 1050.
    Dim ScaleForH As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)
    proF = "TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_CATEG_CHOI_ID,TAXO_RAN_CHOI_ID,TAXO_VALI_CHOI_ID"
    nChoiTList = CboTList.SelectedIndex
    sChoiTList = nChoiTList.ToString
    nn = Val(gNNTaxo)
    ' The NN selection mode applies only when the box is checked and the display field is the
    ' Latin name, because the NN keys are built from TAXO_LATIN_C.
    OKNetN = (ChkNetN.Checked And taxoField = "TAXO_LATIN_C")
    ' The view key joins the list index and the mode, for example "1|True". Toggling the mode
    ' therefore changes the key and forces a rebuild.
    sChoiTList += "|" + OKNetN.ToString

    Select Case nChoiTList
      Case -1, 0 'Non déterminés...
        SQLTList = ""
        If CboTaxo.Text <> allCategories And CboTaxo.Text <> "" Then
          SQLTList = "TAXO_CATEG_CHOI_ID = " + CStr(ChoiID("TAXO", CboTaxo.Text))
        End If
        ' In this case the category filter goes to the load itself. The DataViews built below for
        ' this case use an empty row filter, whereas cases 1 and Else apply SQLTList as the row
        ' filter.
        msg = ActionMakeDataTable("JETMDBTAXO", tTaxo, proF, "OBVEVIO_TAXO", SQLTList, "TAXO_ID", 0, False, True)
        tTaxo.Columns.Add("NN")
        nn = CInt(Val(gNNTaxo))
        If nn = 2 Then
          rac = "  "
        Else
          rac = "   "
        End If
        ' Builds each NN key from the first nn letters of the first word, then the first nn
        ' letters of the word after the first space (or nn blanks when there is none), then the
        ' validity id padded to three digits. For example, with nn = 3, "Parus major" and validity
        ' 1 give "Par" + "maj" + "001" = "Parmaj001".
        For ri = 0 To tTaxo.Rows.Count - 1
          latin = SnN(tTaxo.Rows(ri)("TAXO_LATIN_C"))
          sNNt = rac
          rx = InStr(latin, " ")
          If rx > 0 Then sNNt = Mid(latin, rx + 1, nn)
          tTaxo.Rows(ri)("NN") = Mid(latin, 1, nn) + sNNt + Format(LnN(tTaxo.Rows(ri)("TAXO_VALI_CHOI_ID")), "000")
        Next ri

        ' The view is rebuilt only when the list, the selection mode or the category filter
        ' differs from the previous call's, or when nothing is selected in the list. Otherwise
        ' dvTaxo keeps its earlier view.
        If sChoiTList + SQLTList <> taxoViewKey0 + SQLTList0 Or nChoiTList = -1 Then
          If Not OKNetN Then
            ' Sorting by the display field lets the list autocomplete on typed text, and TAXO_ID
            ' breaks ties between equal names.
            dvTaxo = New DataView(tTaxo, "", taxoField + ",TAXO_ID", DataViewRowState.CurrentRows)
            Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Autocomplétion " +
                                     "à partir du référentiel limité éventuellement " +
                                     "à la catégorie (liste à gauche)")
          Else
            ' Sorting by NN makes typed letter codes match the prefix of the key built above.
            dvTaxo = New DataView(tTaxo, "", "NN,TAXO_ID", DataViewRowState.CurrentRows)
            Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Sélection à partir du " +
                                     "référentiel en tapant les " + gNNTaxo + " premières " +
                                     "lettres du premier terme (genre etc.)<br>suivies " +
                                     "des " + gNNTaxo + " premières lettres du terme suivant (choix entre 2 " +
                                     "et 3 - voir Outils / Préférences)")
          End If
        End If
        ' The key is stored even when no rebuild happened, so the next call compares against the
        ' current state.
        SQLTList0 = SQLTList
        taxoViewKey0 = sChoiTList
      Case 1 'Dans le référentiel local...
        SQLTList = ""
        If CboTaxo.Text <> allCategories And CboTaxo.Text <> "" Then
          SQLTList = "TAXO_CATEG_CHOI_ID = " + CStr(ChoiID("TAXO", CboTaxo.Text))
        End If

        ' Unlike cases 0 and Else, this test has no "nothing selected" clause, so the view is
        ' rebuilt only on a key or filter change. The NN sort requires tTaxoLoc to already carry
        ' an NN column, which is not added here.
        If sChoiTList + SQLTList <> taxoViewKey0 + SQLTList0 Then
          If Not OKNetN Then
            dvTaxo = New DataView(tTaxoLoc, SQLTList, taxoField + ",TAXO_ID",
                                  DataViewRowState.CurrentRows)
            Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Autocomplétion " +
                                     "à partir des taxons locaux, c'est à dire ceux déjà " +
                                     "observés plus ceux listés<br>dans un fichier à part " +
                                     "(voir Outils / Préférences)<br>limités éventuellement " +
                                     "à la catégorie")
          Else
            dvTaxo = New DataView(tTaxoLoc, SQLTList, "NN,TAXO_ID",
                                  DataViewRowState.CurrentRows)
            Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Sélection à partir " +
                                     "des taxons locaux en tapant les " + gNNTaxo +
                                     " premières lettres du premier terme (genre etc.)<br>" +
                                     "suivies des " + gNNTaxo + " premières lettres du " +
                                     "terme suivant (choix entre 2 et 3 - voir Outils / " +
                                     "Préférences)")
          End If
        End If
        SQLTList0 = SQLTList
        taxoViewKey0 = sChoiTList
      Case Else 'dans un superprotocole local...
        ' Overwrites the global sPcole with "ZZZ" followed by the selected list entry.
        sPcole = "ZZZ" & CboTList.Items.Item(CboTList.SelectedIndex) 'Attention, j'ai héritage de la variable globale
        rac = ""
        cJoin = "MIN"
        ' ColSeqLists builds the column list. The join then keeps the taxa whose PCOL_FORMUL
        ' equals the selected entry, ordered by PCOL_SEQ and then by the display field.
        eSel = ColSeqLists(cJoin, "TAXO", rac, "", "")
        cJoin = gTaxoe + "OBVEVIO_TAXO LEFT JOIN OBVEVIO_PCOL ON OBVEVIO_TAXO.TAXO_ID = OBVEVIO_PCOL.PCOL_TAXO_ID"
        rac = "PCOL_FORMUL ='" & CboTList.Items.Item(CboTList.SelectedIndex) & "'"
        msg = ActionMakeDataTable(dbMain, tT,
                                  eSel, cJoin, rac,
                                  "PCOL_SEQ," + taxoField, 0, False, True)
        ' Setting -1 before 0 forces a real selection change even when index 0 was already
        ' selected. The category filter computed further down then reads the text of item 0.
        CboTaxo.SelectedIndex = -1
        CboTaxo.SelectedIndex = 0

        tT.Columns.Add("NN")
        nn = CInt(Val(gNNTaxo))
        If nn = 2 Then
          rac = "  "
        Else
          rac = "   "
        End If
        For ri = 0 To tT.Rows.Count - 1
          latin = SnN(tT.Rows(ri)("TAXO_LATIN_C"))
          sNNt = rac
          rx = InStr(latin, " ")
          If rx > 0 Then sNNt = Mid(latin, rx + 1, nn)
          tT.Rows(ri)("NN") = Mid(latin, 1, nn) + sNNt + Format(LnN(tT.Rows(ri)("TAXO_VALI_CHOI_ID")), "000")
        Next ri
        SQLTList = ""
        If CboTaxo.Text <> allCategories And CboTaxo.Text <> "" Then
          SQLTList = "TAXO_CATEG_CHOI_ID = " + CStr(ChoiID("TAXO", CboTaxo.Text))
        End If
        ' The list is reloaded on every call in this case, but the view is only rebuilt when the
        ' key changes or nothing is selected.
        If sChoiTList + SQLTList <> taxoViewKey0 + SQLTList0 Or nChoiTList = -1 Then
          If Not OKNetN Then
            dvTaxo = New DataView(tT, SQLTList, taxoField + ",TAXO_ID", DataViewRowState.CurrentRows)
            Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Autocomplétion " +
                                     "à partir des taxons du superprotocole limités " +
                                     "éventuellement à la catégorie (liste à gauche)")
          Else
            dvTaxo = New DataView(tT, SQLTList, "NN,TAXO_ID", DataViewRowState.CurrentRows)
            Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Sélection à partir " +
                                     "des taxons du superprotocole en tapant les " + gNNTaxo +
                                     " premières lettres du premier terme (genre etc.)<br>" +
                                     "suivies des " + gNNTaxo + " premières lettres du terme " +
                                     "suivant (choix entre 2 et 3 - voir Outils / Préférences)")
          End If
        End If
        SQLTList0 = SQLTList
        taxoViewKey0 = sChoiTList
    End Select

    'avant c'était un combo... et avec deux colonnes...
    'heureusement, LE C1 SIMPLE (PAS LISTE) EST QUASIMENT IDENTIQUE
    'AU CONTROLE WINFORMS; A L'EXCEPTION DE LENTRAINEMENT DE CELUI_CI
    'ET DE L'amCombo (toujours sous lui). Cf amCombo au fil du temps.
    DbuTaxo.RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single
    DbuTaxo.DataSource = dvTaxo
    With DbuTaxo
      .Visible = True
      .ValueMember = "TAXO_ID"
      .DisplayMember = taxoField

      .ColumnHeaders = False 'OK par ce truc
      .ColumnFooters = True 'OK par ce truc _ça_ marche...
      .FooterStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
      .FooterStyle.ForeColor = Color.White
      .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
      .FetchRowStyles = True 'pour avoir tout de suite les "focusRowStyle"

      .DropDownWidth = ScaleForH(700)
      .EditorBackColor = niceOrange
    End With

    ' Only the Latin and vernacular columns stay visible. Both get a fixed width and footer text,
    ' and the column named by taxoField gets a stronger highlight, so taxoField must name a column
    ' of dvTaxo.
    myDisplayColumns = DbuTaxo.Splits(0).DisplayColumns
    For Each myDisplayColumn In myDisplayColumns
      If Not IsAmong(myDisplayColumn.Name, "TAXO_LATIN_C§TAXO_VERNACUL") Then
        myDisplayColumn.Visible = False
      Else
        myDisplayColumn.Visible = True 'nécessaire???
        myDisplayColumn.AllowSizing = False
        myDisplayColumn.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
        myDisplayColumn.Style.BackColor = Color.FromArgb(255, 239, 193)
      End If
    Next myDisplayColumn

    myDisplayColumns("TAXO_LATIN_C").Width = ScaleForH(350)
    myDisplayColumns("TAXO_LATIN_C").DataColumn.FooterText = "NOM LATIN COMPLET"
    myDisplayColumns("TAXO_VERNACUL").Width = ScaleForH(350)
    myDisplayColumns("TAXO_VERNACUL").DataColumn.FooterText = "NOM VERNACULAIRE"
    myDisplayColumns(taxoField).Style.BackColor = Color.FromArgb(255, 205, 174)
    DbuTaxo.HoldFields() 'Indispensable (apparemment...)

    ' Events are unblocked before SelectedIndex is set, so the selection below reaches the normal
    ' handlers.
    blockedEvent = False
    rx = 0
    ' Looks for selectedTaxoID in the sorted view. If it is absent, rx stays 0 and the first row
    ' is selected. An empty view leaves SelectedIndex untouched, and a missing view clears the
    ' control. selectedTaxoRix receives rx in every case.
    If Not (dvTaxo Is Nothing) Then
      If dvTaxo.Count > 0 Then
        For ri = 0 To dvTaxo.Count - 1
          If LnN(dvTaxo.Item(ri)("TAXO_ID")) = selectedTaxoID Then
            rx = ri
            Exit For
          End If
        Next ri
        DbuTaxo.SelectedIndex = rx
      End If
    Else
      DbuTaxo.SelectedIndex = -1
      DbuTaxo.Text = ""
    End If
    selectedTaxoRix = rx

    MouseBack()
  End Sub

  ''' <summary>
  ''' Opens the taxon form for the current row of dvName, closing any instance already open, and
  ''' saves the taxon's id, name, name field and category as the user's latest taxon parameters.
  ''' </summary>
  Private Sub TxtTaxo_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TxtTaxo.DoubleClick
    MouseWait()
    If fTAXO IsNot Nothing Then fTAXO.Close()
    ' Lets the pending close be processed before a new FrmTAXO is created.
    Application.DoEvents() 'Pour fermer l'éventuel TAXO éventuellement ouvert ailleurs
    currentTaxoID = LnN(dvName.Item(currentRix)("TAXO_ID"))
    currentTaxoCatID = LnN(dvName.Item(currentRix)("TAXO_CATEG_CHOI_ID"))
    currentTaxoName = SnN(dvName.Item(currentRix)("TAXO_LATIN_C"))
    StoreParameter(myUserID, "TAXOLatestID", currentTaxoID, "") 'Ajoutée...
    StoreParameter(myUserID, "TAXOLatestName", currentTaxoName, "") 'Ajoutée...
    StoreParameter(myUserID, "TAXOLatestNamefield", "TAXO_LATIN_C", "")
    StoreParameter(myUserID, "TAXOLatestCategID", currentTaxoCatID, "") 'Ajoutée...

    fTAXO = New FrmTAXO
    fTAXO.MdiParent = fMDI
    fTAXO.Show()
    fTAXO.BringToFront()

    MouseBack()
  End Sub

  ''' <summary>
  ''' Keeps, for each taxon, the single observation with the greatest CONCAT(COBS_DATE, COBS_BASEID,
  ''' COBS_ID) among those matching the current filters. Because the id is part of the string, the
  ''' key picks one row per taxon. Note that MAX compares these values as text.
  ''' </summary>
  Private Sub CmdAllTaxa_Click(ByVal sender As Object, ByVal e As EventArgs)

    CboSpatial.Visible = False
    MouseWait()

    Dim sCom, motSessionTemp As String
    Dim tempTable As String
    Dim OK As Boolean
    Dim baseClause As String
    Dim sRan As String = ""

    ' The timestamp tags this run's rows in TEMP_LTAXO, so the join and the delete touch only
    ' them.
    motSessionTemp = FullTimeStamp(Now)

    'Ne pas oublier de lui rajouter le sélecteur générique
    baseClause = PlusClause(Replace(whereClause, "*", "%"), ReceivClause)

    '2) la table temporaire...
    tempTable = "MAX" 'Ou encore MIN et ainsi autant faire apparaître l'heure (et non seulement la date)
    'dans le dernier relevé pour un taxon donné

    sCom = "INSERT INTO TEMP_LTAXO SELECT " +
           tempTable +
           "(CONCAT(COBS_DATE,COBS_BASEID,COBS_ID)) AS MAXMINDATE, COBS_TAXO_ID AS TID, '" +
           motSessionTemp +
           "' AS TSESSION FROM WWW_COBS " +
           AddWhere(PlusClause(baseClause, Replace(extractClause, "*", "%"))) +
           " GROUP BY COBS_TAXO_ID; " + Chr(165)
    OK = WSvc.MultipleNonQuery(myCobsConn, sCom, sRan)

    ' Joining on both the concatenated key and the taxon id brings back the full row of each
    ' chosen observation.
    sCom = "SELECT " + ColSeqAll("COBS") +
           " FROM (WWW_COBS INNER JOIN TEMP_LTAXO ON" +
           " (CONCAT(WWW_COBS.COBS_DATE,WWW_COBS.COBS_BASEID,(WWW_COBS.COBS_ID))" +
           " = TEMP_LTAXO.MAXMINDATE) AND" +
           " (WWW_COBS.COBS_TAXO_ID = TEMP_LTAXO.TID)) WHERE" +
           " TSESSION = '" + motSessionTemp + "' "
    CobsTableRecup(sCom)

    ' Removes this session's helper rows once the observations have been fetched.
    sCom = "DELETE FROM TEMP_LTAXO WHERE TSESSION = '" + motSessionTemp + "';" +
           Chr(165)
    OK = WSvc.MultipleNonQuery(myCobsConn, sCom, sRan)

    CboCateg.Text = allCategories
    Initialize()
  End Sub

  ''' <summary>
  ''' Reloads all observations of the current taxon and of every taxon found below it, with the
  ''' category filter reset to all categories.
  ''' </summary>
  Private Sub CmdOneTaxon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOneTaxon.Click
    Dim i, ir, indexAll As Integer
    Dim sWhere, exTaxo As String
    Dim strA As Text.StringBuilder = New Text.StringBuilder

    Dim baseClause As String

    Dim ta As New DataTable
    Dim dateS As String

    Try
      MouseWait()
      blockedEvent = True
      lIDs = New List(Of Integer)
      indexAll = currentTaxoID
      ' BinarySearch requires lAllTaxoId to be sorted ascending, with lAllTaxoAsc parallel to it.
      ' If the id is absent, ir is negative, the indexing throws, and the Catch below reports the
      ' error.
      ir = lAllTaxoId.BinarySearch(indexAll) 'présent...
      exTaxo = lAllTaxoAsc(ir)
      ' An entry ending in "S" carries another taxon id in its first eight characters, and the
      ' walk then starts from that id. For example, "00001234S" gives 1234.
      If exTaxo Like "*S" Then 'on rajoute tous les inférieurs (ss-taxons) avec un S
        indexAll = Val(Mid(exTaxo, 1, 8)) 'on change l'id de base par celui du paraion de plus haut niveau
      End If
      lIDs.Add(indexAll)
      Childrenwalk(indexAll)

      ' Removes repeats that the walk can add when a taxon is reached through several paths.
      lIDs = lIDs.Distinct().ToList()

      For i = 0 To lIDs.Count - 1
        strA.Append(lIDs.Item(i).ToString & ",")
      Next

      ' LastCharOff drops the trailing comma. For example, ids 12 and 40 give "COBS_TAXO_ID IN
      ' (12,40)". The list always holds at least indexAll.
      sWhere = "COBS_TAXO_ID IN (" + LastCharOff(strA.ToString) + ")"
      strA.Clear()

      '1) Toutes les observations pour le TAXO choisi
      ' [même en présence des paraions "inférieurs"]
      'on "pivote" vers COBS car plus proche des serveur distant
      '(plutôt que de faire "n" allers-retours "conn" vers pg serve distant et "Obse")
      'ReceivClause contient les éventuelles restrictions de validité itou TAXO...

      '2) Ne pas oublier de lui rajouter le sélecteur générique
      CboSpatial.Visible = False
      MouseWait()
      baseClause = PlusClause(sWhere, ReceivClause)
      '3) L'extraction là où elle a lieu [ce qui la prive d'index
      'et devient un peu moins rapide que si elle se faisait directement sur les tables mysql d'origine]
      dateS = "SELECT " + ColSeqAll("COBS") + " FROM WWW_COBS " +
                AddWhere(baseClause)

      CobsTableRecup(dateS)

      CboCateg.Text = allCategories 'Pas de sélection de catégorie
      Initialize()
      SaveI("CmdOneTaxon")
      blockedEvent = False
      MouseBack()
    Catch excp As Exception
      exMsg = ErrExplain("FrmCOBS CmdOneTaxon", excp.Message, excp.StackTrace, "")
      If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & excp.StackTrace
      MsgBox("Erreur dans CmdOneTaxon : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
      blockedEvent = False
      MouseBack()
    End Try
  End Sub
  ''' <summary>
  ''' Depth-first walk that adds to lIDs every id FindIndexes reports for the parent key with suffix
  ''' "S" and then with suffix "P", recursing into each one. lAllTaxoAsc2 and lAllTaxoId2 must be
  ''' index-aligned. An exception is reported here, and the caller then continues with the ids
  ''' gathered so far.
  ''' </summary>
  Private Sub Childrenwalk(theID As Integer)
    Try
      Dim i, CPtaxID As Integer
      Dim ChaineOK As String
      Dim lIndexes As List(Of Integer)

      lIndexes = New List(Of Integer)
      ' The key is the parent id padded to eight digits plus the suffix. For example, id 1234
      ' gives "00001234S".
      ChaineOK = theID.ToString("00000000") + "S" 'string avec le en 00000000 et un S
      FindIndexes(lAllTaxoAsc2, ChaineOK, lIndexes)
      For i = 0 To lIndexes.Count - 1
        CPtaxID = lAllTaxoId2.Item(lIndexes.Item(i))
        lIDs.Add(CPtaxID)
        Childrenwalk(CPtaxID)
      Next i

      lIndexes = New List(Of Integer)
      ChaineOK = theID.ToString("00000000") + "P" 'string avec le en 00000000 et un P
      FindIndexes(lAllTaxoAsc2, ChaineOK, lIndexes)
      For i = 0 To lIndexes.Count - 1
        CPtaxID = lAllTaxoId2.Item(lIndexes.Item(i))
        lIDs.Add(CPtaxID)
        Childrenwalk(CPtaxID)
      Next i

    Catch excp As Exception
      exMsg = ErrExplain("FrmCOBS Childrenwalk", excp.Message, excp.StackTrace, "")
      If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & excp.StackTrace
      MsgBox("Erreur dans Childrenwalk : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
    End Try
  End Sub

  ''' <summary>
  ''' Records the cursor offset from the form's corner, so the drag in MouseMove keeps that offset.
  ''' </summary>
  Private Sub FrmMe_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
    X = MousePosition.X - Me.Location.X
    Y = MousePosition.Y - Me.Location.Y
  End Sub

  ''' <summary>
  ''' Moves the borderless form with the cursor while the left button is held.
  ''' </summary>
  Private Sub FrmMe_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
    If e.Button = MouseButtons.Left Then
      newpoint = MousePosition
      newpoint.X -= X
      newpoint.Y -= Y
      Me.Location = newpoint
    End If
  End Sub

  Private Sub PicClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicClose.Click
    Me.Close()
  End Sub

  Private Sub FrmCOBS_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    ' Draws a one-pixel border around the client area.
    ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
  End Sub

  Private Sub CmdDeleteMarq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdDeleteMarq.Click
    ' After the marks are deleted, the marking counters are reset to zero.
    MarqDelete(myUserID, tabRad)
    iMarking = 0
    iUnMarking = 0
    iMarked = 0
    MDIMsg("Les marques ont été effacées", "")
  End Sub

  ''' <summary>
  ''' Sets the map flags to show observations from this form, docks this form at the top left, and
  ''' places the map form to its right, creating it only when none exists and a connection is
  ''' active.
  ''' </summary>
  Private Sub CmdGoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdGoom.Click

    gOKGoomCobs = "True"
    gOKGoomObse = "False"
    gOKGoomSite = "False"
    Me.Left = 0
    Me.Top = 0
    If fGOOM Is Nothing Then
      If ConnectionIsActive Then
        fGOOM = New FrmGOOM
        If UCase(gOKGoomSep) = "FALSE" Then
          fGOOM.MdiParent = fMDI
        End If
        fGOOM.Show()
      Else
        MsgBox("Vous devez être connecté à Internet pour utiliser cette fonction !", MsgBoxStyle.Exclamation, "ERREUR")
        Exit Sub
      End If
    End If
    ' When the map is an MDI child (gOKGoomSep "FALSE"), it starts at the top with 64 pixels less
    ' height. Otherwise it starts 64 pixels lower. With an fMDI height of 1000, both cases give
    ' 916.
    If UCase(gOKGoomSep) = "FALSE" Then
      fGOOM.Left = fCOBS.Width + 4
      fGOOM.Top = 0
      fGOOM.Height = fMDI.Height - fGOOM.Top - 20 - 64
    Else
      fGOOM.Left = fCOBS.Width + 4
      fGOOM.Top = 64
      fGOOM.Height = fMDI.Height - fGOOM.Top - 20
    End If
    fGOOM.Width = fMDI.Width - fGOOM.Left - 20
    fGOOM.BringToFront()
  End Sub
  ''' <summary>
  ''' Lets other code suspend this form's event handlers, with DeblockEvent lifting the block.
  ''' </summary>
  Public Sub BlockEvent()
    blockedEvent = True
  End Sub
  Public Sub DeblockEvent()
    blockedEvent = False
  End Sub

  Private Sub ChkNetN_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    ' Stores the mode as a preference string, then rebuilds the list. The changed mode part of the
    ' key forces a new view.
    gOKTaxoNN = ConvertBooleanToString(ChkNetN.Checked)
    TaxoInitialize()
  End Sub

  Private Sub TEST()


  End Sub
  Private Sub FrmCOBS_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick
  End Sub
  Private Sub TziCommand_Click(sender As Object, e As EventArgs)
    ' Tags the event as internal through the global gEventQuidTag.
    gEventQuidTag = "INTERN"
  End Sub

  ''' <summary>
  ''' Normalizes the current taxon name by swapping marker characters and removing its description
  ''' through TaxWithoutDesc, then opens a search page on serverHttp. It also opens the public
  ''' species page when an MNHN code is known.
  ''' </summary>
  Private Sub CmdBioSearch_Click(sender As Object, e As EventArgs)

    Dim sTaxon As String
    sTaxon = Replace(currentTaxNorm, Chr(176), Chr(186))
    sTaxon = TaxWithoutDesc(sTaxon)
    sTaxon = Replace(sTaxon, Chr(186), " ")
    sTaxon = Replace(sTaxon, Chr(182), " ")
    System.Diagnostics.Process.Start(serverHttp & "/biosearch.htm?q=" & sTaxon)

    If currentMNHN <> "" Then
      Process.Start("https://inpn.mnhn.fr/espece/cd_nom/" + currentMNHN)
    End If

  End Sub
End Class
