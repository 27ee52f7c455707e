Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

#Region "Variables Form/Module OBSE"

#End Region

    Private Sub DboName_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1List.FetchRowStyleEventArgs) Handles DboName.FetchRowStyle
        'COULEUR DU TEXTE SELON STATUT DE LA TAXON

        'On regarde si la grille a des lignes (pour eviter une erreur de traitement dans le cas ou aucune ligne dans extrait)
        If DboName.Columns.Count = 1 Then Exit Sub

        'Opposition à la norme TAX
        Try
            ' Code 81 is drawn in bold, and any code other than 81 or 82 is drawn in green. A
            ' failed lookup is swallowed so that painting a row never raises.
            Select Case LnN(DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row))
                Case 81
                    e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
            End Select

            If Not (LnN(DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row)) = 81 Or LnN(DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row)) = 82) Then
                e.CellStyle.ForeColor = Color.FromArgb(89, 155, 95)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DboName_ColFootClick(ByVal sender As Object, ByVal e As C1.Win.C1List.ColEventArgs) Handles DboName.ColFootClick
        'CHANGEMENT DE COLONNE POUR LE TRI

        Dim sampleColIx As Integer
        Dim sampleColFieldName As String
        Dim sampleQueryStrings As String

        Try
            sampleColIx = e.ColIndex
            If sampleColIx = -1 Then Exit Sub

            'Define NameField to be used to sort the DboName
            nameField = DboName.Columns(sampleColIx).DataField

            'Creating the orderClause 
            sampleColFieldName = nameField
            ' The sort is the clicked column, then the record ID as a tie-break, so rows with
            ' equal values keep a stable order. For example, clicking OBSE_LMOD_DATH gives
            ' "OBSE_LMOD_DATH DESC,<tabRad>_ID".
            sampleQueryStrings = sampleColFieldName

            'Ajout du DESC pour les colonnes avec DAT dans le champ
            If sampleColFieldName Like "*DAT*" Then
                sampleQueryStrings = sampleQueryStrings & " DESC"
            End If

            orderClause = sampleQueryStrings & "," & tabRad & "_ID"
            orderSQL = orderClause

            nameField = DboName.Columns(sampleColIx).DataField

            ' The current record's ID, sort value and change date are captured before Initialize()
            ' rebuilds the list. If currentRix is outside dvName, the catch leaves orderClause and
            ' orderSQL already changed.
            currentID = CInt(dvName(currentRix)("OBSE_ID"))
            currentName = SnN(dvName(currentRix)(nameField))
            currentLmodDath = DnN(dvName(currentRix)("OBSE_LMOD_DATH"))
            Initialize()

            blockedEvent = False

            sampleColIx = 0
        Catch ex As Exception
            sampleColIx = 0
        End Try

    End Sub

    Private Sub DboName_FetchCellTips()
    End Sub

    Private Sub DboName_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DboName.SelectedValueChanged
        'AFFICHAGE D'UNE ZONE AU CLIC SUR GRILLE

        If blockedEvent = True Then
            Exit Sub
        End If

        MouseWait()

        ' DatNameReposition may move the selection again, and the flag stops that from re-entering
        ' this handler.
        blockedEvent = True

        If Not DboName.SelectedValue = Nothing Then
            DatNameReposition(DboName.SelectedIndex)
        End If

        blockedEvent = False

        MouseBack()

    End Sub

    Private Sub CmdMovFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovFirst.Click
        'BOUTONS DE DEPLACEMENT

        CmdMovFirstClick()
    End Sub

    Private Sub CmdMovPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovPrev.Click
        'BOUTONS DE DEPLACEMENT

        CmdMovPrevClick()
    End Sub

    Private Sub CmdMovNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovNext.Click
        'BOUTONS DE DEPLACEMENT

        CmdMovNextClick()
    End Sub

    Private Sub CmdMovLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovLast.Click
        'BOUTONS DE DEPLACEMENT

        CmdMovLastClick()
    End Sub

    Private Sub CmdMovFirstClick()
        'BOUTONS DE DEPLACEMENT

        MouseWait()

        ' SelectedIndex is set below only after the flag is raised, so the grid's change event
        ' does not reposition a second time. The same order is kept in every Mov*Click method.
        blockedEvent = True

        currentRix = 0

        DatNameReposition(currentRix)

        DboName.SelectedIndex = currentRix

        blockedEvent = False

        MouseBack()
    End Sub

    Private Sub CmdMovPrevClick()
        'BOUTONS DE DEPLACEMENT

        MouseWait()

        blockedEvent = True

        ' Going back from the first row stays on row 0.
        currentRix -= 1

        If currentRix < 0 Then
            currentRix = 0
        End If

        DatNameReposition(currentRix)

        DboName.SelectedIndex = currentRix

        blockedEvent = False

        MouseBack()
    End Sub

    Private Sub CmdMovNextClick()
        'BOUTONS DE DEPLACEMENT

        MouseWait()

        blockedEvent = True

        ' Going forward from the last row stays on maxRix.
        currentRix += 1

        If currentRix > maxRix Then
            currentRix = maxRix
        End If

        DatNameReposition(currentRix)

        DboName.SelectedIndex = currentRix

        blockedEvent = False

        MouseBack()
    End Sub

    Private Sub CmdMovLastClick()
        'BOUTONS DE DEPLACEMENT

        MouseWait()

        blockedEvent = True

        currentRix = maxRix

        DatNameReposition(currentRix)

        DboName.SelectedIndex = currentRix

        blockedEvent = False

        MouseBack()
    End Sub

    Private Sub CmdTtemp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdTtemp.MouseDown
        'LA VUE EN TABLEAU DOIT ETRE DESACTIVE POUR L'EXPORTATION :
        'seul le formulaire de choix de colonne pour l'exportation doit s'ouvrir/affichee

        gOKAutoExport = False
        ' The timer tells a short click from a long press. If it is still enabled at MouseUp, the
        ' click was short and the normal table view opens. If it has ticked first, MouseUp
        ' switches to AutoExport.
        TimTtemp.Enabled = True
        ' Sleep blocks the UI thread, so the timer cannot tick during these 500 ms. The press has
        ' to last beyond the sleep plus the timer interval to count as long.
        Threading.Thread.Sleep(500) '(millisecondes) : cette temporisation est necessaire car l'affichage du bouton reste enfonce pendant l'exécution !!
        MDIMsg("Vue en tableau : Mode 'AutoExport' enclenché", "")
    End Sub

    Private Sub TimTtemp_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimTtemp.Tick
        'LA VUE EN TABLEAU DOIT ETRE DESACTIVE POUR L'EXPORTATION :
        'seul le formulaire de choix de colonne pour l'exportation doit s'ouvrir/affichee

        TimTtemp.Enabled = False
    End Sub

    Private Sub CmdTtemp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdTtemp.MouseUp
        Call CmdTtempMouseUp()
    End Sub

    Private Sub CmdTtempMouseUp()
        'BOUTON DEFINISSANT LA VUE EN TABLEAU : Programme Spécifique            
        'LA VUE EN TABLEAU DOIT ETRE DESACTIVE POUR L'EXPORTATION :
        'seul le formulaire de choix de colonne pour l'exportation doit s'ouvrir/affichee

        Dim iKList As DialogResult

        'Sav du Dialog resultat du banc combo CboExtract
        iKList = DialogResult

        'AutoExport Mode
        If Not TimTtemp.Enabled = True Then
            ' Set only on a long press; each MouseDown resets it to False first.
            gOKAutoExport = True

            'Prevenir l'utilisateur car il pourrait avoir oublié que c'est pour re-cliquer sur flèche disquette necessairement et passer en mode EXPORTATION
            MsgBox("Vous êtes maintenant en mode 'AUTOEXPORT' : la vue en tableau ne s'affichera pas mais le formulaire d'export sera visible pour exporter la totalité de l'extrait " & _
                   "directement dans des fichiers 'C:\Zentadex2Data\autoexport.* (.txt, .shp, .geojson, .gpkg suivant le cas)." & vbCrLf _
                   & "Il sera possible de modifier le jeu de colonnes avant de lancer l'exportation.", MsgBoxStyle.Information, "MODE AUTOEXPORT")
        Else
            MDIMsg("", "")
        End If

        CmdTtempClick()
    End Sub

    Private Sub CmdTtempClick()
        'BOUTON DEFINISSANT LA VUE EN TABLEAU : Programme Spécifique            

        'Quand le gestionnaire de fenetres enfant perd le lien, on vide la variable (on sait que l'enfant est fermé !)
        If Not fTTMP Is Nothing Then
            ' Any earlier table view is closed first, so this module has at most one open at a
            ' time.
            fTTMP.Close()
            fTTMP = Nothing
        End If

        'Setting up rad/sel
        gTTMPRad = tabRad
        ' These globals are assigned before FrmTTMP is created. They hold this module's tabRad and
        ' the last bracket pair taken from the current extract text.
        gTTMPSel = LastBracketPair(CboExtract.Text)

        'Creating the popup window
        fTTMP = New FrmTTMP

        fTTMP.MdiParent = Me.MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE OBSERVATIONS"

        'AutoExport Mode change title bar
        If gOKAutoExport Then
            fTTMP.Text = "VUE EN TABLEAU - AUTOEXPORT (EXPORTATION DIRECTE)"
        End If

        fTTMP.Show()

        'Reste devant forcement (car derriere une fentre enfant de MDIChildren on a les autres MDIChildren apres un ShowDialog par exemple [FrmExpo])
        fTTMP.BringToFront()

        'oK 1 AUTOMATIQUEMENT
        fTTMP.TTMPReposition()

        'Et on redefinit l'active child window
        If Not fEXPO Is Nothing Then
            ' The export form, if open, is brought back in front of the new table view.
            fEXPO.BringToFront()
        End If

    End Sub

    Private Sub CmdMarq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMarq.Click
        'MARQUAGE - DEMARQUAGE

        iMarking = iMarked
        ' The count restarts from iMarked. Marq raises iMarking for a new mark or iUnMarking for a
        ' removed one. For example, with iMarked = 3, marking gives M_SEQ 4 and iMarked 4, while
        ' unmarking leaves iMarked 3, the last sequence number in use.
        iUnMarking = 0
        Marq(currentID, False, True)
        iMarked = iMarking
    End Sub

    Private Sub CmdDeleteMarq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDeleteMarq.Click
        'EFFACER LES MARQUES

        MarqDelete(myUserID, tabRad)

        ' Reset to zero so that the next mark after a full delete is numbered 1 again.
        iMarking = 0
        iUnMarking = 0
        iMarked = 0

        MDIMsg("Les marques ont été effacées", "")

        ' Goes back to the first extract entry and rebuilds the clauses. The flag is cleared last
        ' so that grid selection events run again.
        CboExtract.SelectedIndex = 0

        SetupClauses()
        blockedEvent = False
    End Sub

    Private Sub DboName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DboName.DoubleClick
        'DOUBLE-CLIC POUR MARQUAGE

        iMarking = iMarked
        iUnMarking = 0
        Marq(currentID, False, True)
        iMarked = iMarking
    End Sub

    Private Sub Marq(ByVal sID As Integer, Optional ByVal silentMode As Boolean = False, Optional ByVal unmarking As Boolean = True)
        'MARQUAGE - DEMARQUAGE

        Dim sKEY As String                              'KEY indication son/aff (true condition return)
        Dim sCount As String                            'Count of existing items
        Dim aSErrorMSg As String

        Dim sCOLS As String                             'Champs so
        Dim sVALS As String                             '...leurs valeurs so

        MouseWait()

        sKEY = "M_USR = '" & myUserID & "' AND M_TAB = '" & tabRad & "' AND M_ID = " & sID & " "
        ' COUNT(*) comes back as text. Only exactly "0" counts as unmarked; any other result takes
        ' the unmark path.
        sCount = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", sKEY, True)

        If sCount = "0" Then
            iMarking = iMarking + 1

            sCOLS = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            sVALS = _
                SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON("><", False)) & AFF(SON(sID, False)) & AFF(SON(iMarking.ToString, False))

            aSErrorMSg = ActionInsert(dbMain, "SYS_MARQ", "", "", sCOLS, sVALS, sKEY, True)

            If Not silentMode Then
                MDIMsg("Marquage '" & iMarking & "' effectué pour cet élément ...", "")
            End If
        Else
            ' Both callers pass True, so clicking a record that is already marked removes its
            ' mark.
            If unmarking = True Then
                sKEY = "M_USR = '" & myUserID & "' AND M_TAB = '" & tabRad & "' AND M_ID = " & sID & " "
                aSErrorMSg = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", sKEY, True)
                iUnMarking = iUnMarking + 1

                If Not silentMode Then
                    MDIMsg("Marquage effacé pour cet élément ...", "")
                End If
            End If
        End If

        MouseBack()
    End Sub

    Private Sub CmdPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPlus.Click
        CmdPlusClick()
    End Sub

    Private Sub CmdPlusClick()
        'GROSSISSEMENT

        Dim iSc As Func(Of Integer, Integer) = Function(ByVal iValue As Integer) CInt(iValue * scaleF)

        Me.Width = iSc(1328)

        Fra0.Width = Me.Width - iSc(12)

        CmdPlus.Visible = False
        CmdMinus.Parent = Me
        CmdMinus.Left = iSc(754)
        CmdMinus.Top = iSc(50)
        CmdMinus.Visible = True

        FraHide.Width = iSc(2)
        FraHide.Left = iSc(661)
        FraHide.BackColor = Me.BackColor
        FraHide.BringToFront()

        ' FraHide2 follows whether Fra0 currently shows a horizontal scroll bar.
        If Fra0.HorizontalScroll.Visible = True Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub

    Private Sub CmdMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMinus.Click
        CmdMinusClick()
    End Sub

    Private Sub CmdMinusClick()
        'GROSSISSEMENT

        Dim iSc As Func(Of Integer, Integer) = Function(ByVal iValue As Integer) CInt(iValue * scaleF)

        Me.Width = iSc(741)
        Fra0.Width = iSc(655)

        CmdPlus.Visible = True
        CmdMinus.Visible = False

        FraHide.Width = iSc(74)
        FraHide.Left = iSc(661)
        FraHide.BackColor = Fra0.BackColor

        If Fra0.HorizontalScroll.Visible = True Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub

    Private Sub TxiNombre_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxiNombre.KeyPress
        'TXTNOMBRE
        'CONTROLE SAISIE

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        ' Only digits, "-", "x", "," and Backspace get through.
        If InStr("0123456789-x," & vbBack, e.KeyChar) = 0 Then e.Handled = True        'Empeche de taper un caractere different de numerique et - et x , suppr

        If InStr(TxiNombre.Text, "-") > 0 And e.KeyChar = "-" Then e.Handled = True         'Empeche de taper un - suplementaire

        If Len(TxiNombre.Text) > 0 Then
            '(situation 1 : on saisit un - à la suite d'un x, on supprime le x et on accepte le signe - d'ou la condition : et TxiNombre.SelectionLegnth < len(Len)
            '(situation 2 : on saisit un x par dessus un - sans le suprimer, on ne peut pas le remplacer par la lettre x (sauf à le saisir apres !!)
            If (e.KeyChar = "x" Or InStr(TxiNombre.Text, "x") > 0) And TxiNombre.SelectionLength < Len(TxiNombre.Text) Then
                e.Handled = True      'Empeche de taper une lettre dans le champ et que l'on 'remplace' le x existant par une saisie de champ -
            End If
        End If
    End Sub

    Private Sub TxiNombre_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxiNombre.Leave
        'CONTROLE SAISIE

        Dim a_Nombre As String
        Dim aErrorMsg As String

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        a_Nombre = TxiNombre.Text
        aErrorMsg = ""

        ModLib.Check_Nombre_LostF(a_Nombre, aErrorMsg)
        ' Focus() from within Leave keeps the user in the field until the value passes.
        If Not aErrorMsg = "" Then          'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg)

            'Traite ici pour rappeler avec le message
            TxiNombre.Focus()
        End If
    End Sub

    Private Sub TxiDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxiDate.KeyPress
        'CONTROLE SAISIE

        Dim sampleText As String

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        Try
            ' With the caret at position 0, Mid below is called with start 0 and raises, so the
            ' catch lets the key through unchanged.
            sampleText = Mid(TxiDate.Text, 1, TxiDate.SelectionStart)

            'Si touche<enter>alors validation avec obligation contrôle à vue : ferme date> .closeMonthCalendar
            If e.KeyChar = Chr(13) Then
                Call CmdCalendarClick()
                CalDate.Focus()
            End If

            ' Space stands for the next separator. For example, with "/" as separator, "12"
            ' followed by Space gives "12/". If the character before the caret is already the
            ' separator, it is replaced by a space and any text after the caret is dropped.
            If e.KeyChar = Chr(32) Then        'Si touche espace alors avancer
                If Microsoft.VisualBasic.Mid(sampleText, Len(sampleText), 1) = dateSeparator Then
                    TxiDate.Text = LastCharOff(sampleText) & " "
                    e.KeyChar = Chr(0)                  'si dernier char est - alors on supprime et on ajoute à la première place dispo
                    ' The caret is put just after the inserted space; the new text has the same
                    ' length as sampleText.
                    TxiDate.SelectionStart = Len(sampleText)
                Else
                    If InStr(LastCharOff(sampleText), " ") = 0 Then               ': for ISO date format
                        e.KeyChar = dateSeparator
                    End If
                End If
            End If
        Catch ex As Exception
            'Ne pas traiter l'erreur : cherche a depasser le selectionstart <> erreur
        End Try
    End Sub

    Private Sub TxiDate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxiDate.Leave
        'CONTROLE SAISIE

        Dim a_DateN As String
        Dim aErrorMsg As String
        Dim a_DateJ As String

        aErrorMsg = ""
        a_DateJ = ""

        'Cleansing
        a_DateN = Trim(TxiDate.Text)            'Et repositionnement dans le txti Sinon erreur si 1 blanc
        ' An empty date leaves without any check, so a blank date is accepted.
        If a_DateN = "" Then Exit Sub               'Qui empeche quitte

        'Controle
        ModLib.Check_Datt_LostF(a_DateN, flag, aErrorMsg)

        'Reaffichage avec les controles
        TxiDate.Text = a_DateN

        If Not aErrorMsg = "" Then          'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR SAISIE OU CRITERE DATE")

            'Traite ici pour rappeler avec le message
            TxiDate.Focus()
        End If
    End Sub

    Private Sub TxtLModDatH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLModDatH.Leave
        'CONTROLE SAISIE

        Dim a_DateN As String
        Dim aErrorMsg As String
        Dim a_DateJ As String

        ' Change and creation dates can be typed only as extract criteria, so they are checked in
        ' that mode alone.
        If flag <> "EXTRACT" Then Exit Sub

        aErrorMsg = ""
        a_DateJ = ""

        'Cleansing
        a_DateN = Trim(TxtLModDatH.Text)            'Et repositionnement dans le txti Sinon erreur si 1 blanc
        If a_DateN = "" Then Exit Sub               'Qui empeche quitte

        'Controle
        ModLib.Check_Dath_LostF(a_DateN, flag, aErrorMsg)

        'Reaffichage avec les controles
        TxtLModDatH.Text = a_DateN

        If Not aErrorMsg = "" Then          'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR CRITERE DATE")

            'Traite ici pour rappeler avec le message
            TxtLModDatH.Focus()
        End If
    End Sub

    Private Sub TxtCreaDatH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCreaDatH.Leave
        'CONTROLE SAISIE

        Dim a_DateN As String
        Dim aErrorMsg As String
        Dim a_DateJ As String

        If flag <> "EXTRACT" Then Exit Sub

        aErrorMsg = ""
        a_DateJ = ""

        'Cleansing
        a_DateN = Trim(TxtCreaDatH.Text)            'Et repositionnement dans le txti Sinon erreur si 1 blanc
        If a_DateN = "" Then Exit Sub               'Qui empeche quitte

        'Controle
        ModLib.Check_Dath_LostF(a_DateN, flag, aErrorMsg)

        'Reaffichage avec les controles
        TxtCreaDatH.Text = a_DateN

        If Not aErrorMsg = "" Then          'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR CRITERE DATE")

            'Traite ici pour rappeler avec le message
            TxtCreaDatH.Focus()
        End If
    End Sub

    Private Sub TxiTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxiTime.KeyPress
        'CONTROLE SAISIE

        Dim sampleText As String

        ' Unlike TxiDate_KeyPress, this runs in every mode.
        Try
            sampleText = Mid(TxiTime.Text, 1, TxiTime.SelectionStart)

            ' Same Space-to-separator rule as for dates, using timeSeparator.
            If e.KeyChar = Chr(32) Then        'Si touche espace alors avancer
                If Microsoft.VisualBasic.Mid(sampleText, Len(sampleText), 1) = timeSeparator Then
                    TxiTime.Text = LastCharOff(sampleText) & " "
                    e.KeyChar = Chr(0)                  'si dernier char est - alors on supprime et on ajoute à la première place dispo
                    TxiTime.SelectionStart = Len(sampleText)
                Else
                    If InStr(LastCharOff(sampleText), " ") = 0 Then           'Si i = 0 alors pas de separateur encore present
                        e.KeyChar = timeSeparator
                    End If
                End If
            End If
        Catch ex As Exception
            'Ne pas traiter l'erreur : cherche a depasser le selectionstart <> erreur
        End Try
    End Sub

    Private Sub TxiTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxiTime.Leave
        'CONTROLE SAISIE

        Dim a_Time As String
        Dim aErrorMsg As String

        aErrorMsg = ""

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        a_Time = TxiTime.Text

        'MODIF 100107 : Trim deplace dans le Check_Time_LostF puisqu'il est preferable / conversion adhoc de , en .

        'Do not return message is case of empty time
        ModLib.Check_Time_LostF(a_Time, aErrorMsg)          'Date valeur Data// Date actuelle (toujours renvoyee ici donc = "") Lost
        TxiTime.Text = a_Time

        If Not aErrorMsg = "" Then           'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR SAISIE HEURE")

            'Traite ici pour rappeler avec le message
            TxiTime.Focus()
        End If
    End Sub

    Private Sub TxiLat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxiLat.Leave
        'CONTROLE SAISIE

        'VERSION DECIMALE UNIQUEMENT

        Dim aCoor As String                 'Lat_DEG ow Lon_DEG
        Dim aErrorMsg As String
        Dim aGeoRef As Double

        aErrorMsg = ""

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        'VERSION DECIMALE UNIQUEMENT
        aCoor = TxiLat.Text
        ' 90 and 180 are the largest absolute latitude and longitude in decimal degrees. The
        ' shared check routine gets the bound that fits the field.
        aGeoRef = 90.0       : 'LatD
        Check_Coor_LostF(aGeoRef, aCoor, aErrorMsg)        '(Doit etre retravaillee apres une saisie degre => decimal pour affichage complet)
        TxiLat.Text = aCoor

        If Not aErrorMsg = "" Then        'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR SAISIE COORDONNEES")

            'Traite ici pour rappeler avec le message
            TxiLat.Focus()
        End If
    End Sub

    Private Sub TxiLon_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxiLon.Leave
        'CONTROLE SAISIE

        'VERSION DECIMALE UNIQUEMENT

        Dim aCoor As String                 'Lat_DEG ow Lon_DEG
        Dim aErrorMsg As String
        Dim aGeoRef As Double

        aErrorMsg = ""

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        'VERSION DECIMALE UNIQUEMENT
        aCoor = TxiLon.Text
        aGeoRef = 180.0       : 'LonD
        Check_Coor_LostF(aGeoRef, aCoor, aErrorMsg)        '(Doit etre retravaillee apres une saisie degre => decimal pour affichage complet)
        TxiLon.Text = aCoor

        If Not aErrorMsg = "" Then          'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR SAISIE COORDONNEES")

            'Traite ici pour rappeler avec le message
            TxiLon.Focus()
        End If
    End Sub

    Private Sub TxiCar_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxiCar.Leave
        'VERIF SAISIE CARROYAGE
        'Lat+Lon+TLGRID

        'FONCTION DECODANT LES COORDONNEES CARROYAGE EN ENTREE TXT CAR
        '(ici propriete TxiCar, ceci afin de reassigner une fois corrige/nettoye  : a_code)

        Dim a_code As String            'Coordonnees CARROYAGE

        Dim aErrorMsg As String

        Dim a_TLGrid As String      'Type de grid
        Dim a_LatLB As Double          'Lat bottom limit
        Dim a_LonLB As Double          'Lon bottom limit
        Dim a_Error As String
        Dim a_Format As String

        If flag = "EXTRACT" Or flag = "READY" Then Exit Sub

        aErrorMsg = ""
        a_TLGrid = ""           'Init
        a_LatLB = 0.0
        a_LonLB = 0.0
        a_Error = ""
        a_Format = ""

        a_code = TxiCar.Text

        'Traitement et verif conversion
        aErrorMsg = DecodeGrid(a_code, a_TLGrid, a_Format, a_LatLB, a_LonLB, a_Error)
        ' Only the cleaned grid code is written back here. The decoded grid type, format and lower
        ' limits stay in local variables.
        TxiCar.Text = a_code

        'Retour avec les champs sous leur forme numerique avec eviter les cumul/appropriations / rangement
        If Not aErrorMsg = "" Then          'Les messages d'erreur sont repris par le &Close de l'appelant

            MsgBox(aErrorMsg, MsgBoxStyle.Exclamation, Title:="ERREUR SAISIE CARROYAGE")

            'Traite ici pour rappeler avec le message
            TxiCar.Focus()
        End If

    End Sub

    Private Sub ChkRepeatAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRepeatAll.CheckedChanged
        'REPETITION COMPLETE DES CHAMPS AU PROCHAIN AJOUT

        If ChkRepeatAll.Checked = True Then
            MDIMsg("La répétition totale des champs pour la prochaine création vient d'être activée", "")

            ' The option is read when the next record is created, not by the creation already
            ' under way.
            If flag = "ADDNEW" Then MsgBox("ATTENTION : cette activation n'aura pas d'effet sur la création en cours, mais sur les créations suivantes.", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
        Else
            MDIMsg("La répétition totale des champs pour la prochaine création vient d'être désactivée", "")
        End If
    End Sub

    Private Sub ChkAllBlank_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAllBlank.CheckedChanged
        'MISE A BLANK DES CHAMPS AVANT CREATION

        If ChkRepeatAll.Checked = True Then
            MsgBox("La répétition totale est activée : la mise à blanc est impossible dans ce cas! ", MsgBoxStyle.Information, "IMPOSSIBLE")
        Else
            If ChkAllBlank.Checked = True Then
                MDIMsg("Tous les champs seront mis à blanc lors de la prochaine création", "")

                If flag = "ADDNEW" Then MsgBox("ATTENTION : cette activation n'aura pas d'effet sur la création en cours, mais sur les créations suivantes.", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            Else
                MDIMsg("La mise à blanc des champs en mode création vient d'être désactivée", "")
            End If
        End If
    End Sub

    Private Sub ChkCreateAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkCreateAuto.CheckedChanged
        'RETOUR AU MODE CREATION AUTOMATIQUE

        If ChkCreateAuto.Checked = True Then
            MDIMsg("Retour automatique en mode création activé pour la prochaine création", "")
        Else
            MDIMsg("Le retour automatique en mode création vient d'être désactivé", "")
        End If
    End Sub

    Private Sub ChkNetN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkNetN.CheckedChanged
        'RENOMBLEMENT TAXONOMIQUE

        If blockedEvent = True Then
            Exit Sub
        End If

        ' The global keeps the option as text, from ConvertBooleanToString.
        gOKObseNN = ConvertBooleanToString(ChkNetN.Checked)

        ' vselSQLTList0 is overwritten so that it cannot equal a previously stored taxon query
        ' when TaxoInitialize() runs.
        vselSQLTList0 = "$$$"
        TaxoInitialize()
    End Sub

    Private Sub ChkAlreadyObs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAlreadyObs.CheckedChanged
        'DEJA OBSERVE SUR LA PLACETTE?

        If blockedEvent = True Then
            Exit Sub
        End If

        gOKAlreadyObs = ConvertBooleanToString(ChkAlreadyObs.Checked)

        vselSQLTList0 = "$$$"
        TaxoInitialize()
    End Sub

    Private Sub CmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddNewClick()
    End Sub

End Class
