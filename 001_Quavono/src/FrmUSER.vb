Imports System.Data.SqlClient
Imports C1.Win.C1List
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Form for browsing and maintaining application user accounts. Each record carries a linked source
''' (person name), an encrypted password and per-module authorization codes. The `flag` field moves
''' between READY, ADDNEW and EDIT, and most handlers branch on it. `blockedEvent` stops the two
''' combos' change handlers from reacting while code itself moves the selection.
''' </summary>
Public Class FrmUSER

#Region "Declarations"

    ''' <summary>
    ''' Slot index in the window tile, used to compute the form's position at load and marked free
    ''' again when the form closes.
    ''' </summary>
    Private iWPosition As Integer             'position of window in tile
    Private tabRad As String                  'label de table
    ''' <summary>
    ''' Re-entrancy guard: while True, `DboName_Changed` and `DbuUtil_Changed` return at once, so
    ''' selection changes made by code do not trigger a reposition.
    ''' </summary>
    Private blockedEvent As Boolean           'True si évènement bloqué
    Private nrecords As Integer               'nbre d'enregistrements
    ''' <summary>
    ''' Zero-based index into `dvName` of the displayed record; the navigation methods clamp it to
    ''' 0..`maxRix`.
    ''' </summary>
    Private currentRix As Integer             'rang ligne courante
    ''' <summary>
    ''' Last valid index, set as the row count minus one. With 5 users it is 4; with an empty table
    ''' it is -1.
    ''' </summary>
    Private maxRix As Integer                 'rang maximum
    Private nameField As String               'nom du champ "nom"
    ''' <summary>
    ''' Holds READY after `Initialize`, and ADDNEW or EDIT while a record is being typed; arrow-key
    ''' navigation, close confirmation and the save branch all depend on it.
    ''' </summary>
    Private flag As String                    'Flag d'ajout ou de modif (ADDNEW, EDIT)
    ''' <summary>
    ''' `USER_ID` of the shown record; `CmdEdit` uses it as the key of the row to update, and for
    ''' the admin `Initialize` reselects it after a reload.
    ''' </summary>
    Private currentID As String               'valeur ID en cours
    Private colSeq As String                  'Sequence des colonnes pour tables de travail
    Private selectClause As String            'Clause SELECT principale
    Private fromClause As String              'Clause FROM principale
    Private whereClause As String             'Clause WHERE optionnelle
    Private extractClause As String           'Clause SELECT BROWSE WHERE 
    ''' <summary>
    ''' Offset of the mouse from the form's top-left corner, captured on mouse down so dragging
    ''' keeps the same grab point.
    ''' </summary>
    Private X As Integer                      'pour MDF
    Private Y As Integer                      'pour MDF
    Private newpoint As New Point
    Private tUtil As New DataTable            'table utilisateurs (combo)
    Private dvUtil As DataView                'ligne de données (product)
    ''' <summary>
    ''' Source linked to the displayed record as read from the database; copied into
    ''' `selectedUtilID` when an edit or add starts.
    ''' </summary>
    Private currentUtilID As Integer          'SRCE_ID en cours (non modifiée dans la combo)
    Private currentUtilName As String         'SRCE_COMPNOM_C en cours (non modifiée dans la combo)
    ''' <summary>
    ''' Source chosen in the combo or imported from the sources form; this value, not
    ''' `currentUtilID`, is written to `USER_SRCE_ID` on save.
    ''' </summary>
    Private selectedUtilID As String          'SRCE_ID en cours (modifiée dans la combo)
    Private colSeqSrce2 As String             'Sequence des colonnes pour une sous-table
    ''' <summary>
    ''' Users joined with their source name, filled by `Initialize` and disposed when the form
    ''' closes.
    ''' </summary>
    Private tName As DataTable                'Table de travail
    Private dvName As DataView                'Vue de tName
    ''' <summary>
    ''' Read once when the form is constructed; every pixel size given to `AutoScaleForm` and to the
    ''' combo widths is multiplied by it.
    ''' </summary>
    Private scaleF As Single = ModStart.gscaleFactor

#End Region

    Private Sub FrmUSER_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call ModLib.MouseWait()
        blockedEvent = True
        Stt.Font = ModStart.gAppFont9
        Me.Top = ModLib.TileWPosition(iWPosition)
        ' Cascades windows diagonally: a tile position giving `Top` = 30 puts `Left` at 60.
        Me.Left = Me.Top * 2
        If baseMasterID <> "" Then
            TxiOK_Taxo.Visible = False
            TxiOK_Choi.Visible = False
        End If
        ' Needed so `FrmUSER_KeyDown` sees F1/F10/F12 even when a child control has focus.
        Me.KeyPreview = True
        tabRad = ModLib.TableRadical(Me.Name)
        Call AutoScaleForm(Me, scaleF, 741, 539)
        colSeq = ColSeqAll(tabRad)
        colSeqSrce2 = "SRCE_ID,SRCE_COMPNOM_C"
        ' Appends the two source columns to the user columns, so each row of `tName` also carries
        ' the linked person's display name from the left join.
        selectClause = colSeq & ACF(colSeqSrce2)
        fromClause = "OBVEVIO_USER LEFT JOIN OBVEVIO_SRCE ON OBVEVIO_USER.USER_SRCE_ID = OBVEVIO_SRCE.SRCE_ID"
        ' Restores the last user identifier stored for this login; `Initialize` uses it only when
        ' the admin is logged in.
        currentID = FetchParameter(myUserID, tabRad & "LatestID", "")
        nameField = "USER_ID"
        TagSet(Fra0, 0, "USER")
        ' The source combo must be filled before `Initialize`, because `DatNameReposition` writes
        ' its text.
        Call UtilInitialize()
        Call Initialize()
        gEventQuidTag = "USER"
        SaveI("User")
        blockedEvent = False
        Call MouseBack()
    End Sub


    ''' <summary>
    ''' Cancels closing when `quitIsAllowed` is False. In ADDNEW or EDIT mode it asks before
    ''' discarding the typed data, with No as the default button; answering Yes resets `flag` to
    ''' READY and lets the form close.
    ''' </summary>
    Private Sub FrmUSER_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim intRetour As DialogResult
        Dim sMess As String
        Dim sButtons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim sIcon As MessageBoxIcon = MessageBoxIcon.Exclamation
        Call MouseWait()
        gEventQuidTag = "USER"
        e.Cancel = False
        If quitIsAllowed = False Then
            MessageBox.Show("Le module ne peut pas être fermé à ce stade!", "AVERTISSEMENT", MessageBoxButtons.OK)
            e.Cancel = True
        ElseIf flag = "EDIT" Or flag = "ADDNEW" Then
            sMess = "Attention: fermer ce module maintenant va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
            intRetour = MessageBox.Show(sMess, "AVERTISSEMENT", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
            If intRetour = vbYes Then
                flag = "READY"
                Call MouseBack()
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releases the tile slot and the working table, and clears the global `fUSER` reference, so
    ''' the next request creates a fresh form.
    ''' </summary>
    Private Sub FrmMe_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call MouseWait()
        wPositionIsFree(iWPosition) = True
        tName.Clear()
        tName.Dispose()
        tName = Nothing
        fUSER = Nothing
        Call MouseBack()
    End Sub

    ''' <summary>
    ''' Arrow keys navigate records only in READY mode, and returning True consumes the key. In
    ''' ADDNEW/EDIT the keys fall through to the base handler, so text boxes still get cursor
    ''' movement.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case flag
            Case "READY"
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
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub FrmUSER_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' F10 and F12 are handled whatever the mode; F12 in READY runs the validations but
            ' saves nothing, since the save branch matches only ADDNEW or EDIT.
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F10
                CmdAddnewClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CmdAddnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddnewClick()
    End Sub

    ''' <summary>
    ''' Switches the form into creation mode; `flag` is set last, so an exception in the setup
    ''' leaves the previous mode in place.
    ''' </summary>
    Private Sub CmdAddnewClick()
        Try
            Call MouseWait()
            blockedEvent = True
            TxtMsg.Text = ""
            ' Preselects the currently linked source in the combo that `UtilInitialize` rebuilds
            ' just below.
            selectedUtilID = currentUtilID
            Call PrepareForAddNew(Me, Fra0, flag, False, False, scaleF)
            Call UtilInitialize()
            DbuUtil.EditorBackColor = niceOrange
            DbuUtil.Visible = True
            TxtUtil.Visible = False
            CmdFromUtil.Visible = True
            blockedEvent = False
            Call MouseBack()
            ' Password boxes are shown only to the admin, and only when the admin login itself has
            ' a non-empty password.
            If myUserID = "admin" And myUserPass <> "" Then
                TxiCurrent.Visible = True
                TxiNew.Visible = True
                TxiRetype.Visible = True
            End If
            flag = "ADDNEW"
        Catch ex As Exception
            exMsg = ErrExplain("FrmUSER CmdAddNewUser", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans CmdAddNewUser : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Enables every editable field, lets `PrepareForEdit` style the form, then locks the
    ''' identifier, comment, source and authorization codes again for anyone but the admin. A
    ''' non-admin can therefore change only their own password.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        Try
            Call MouseWait()
            blockedEvent = True
            TxtMsg.Text = ""
            selectedUtilID = currentUtilID
            TxiID.Enabled = True
            TxiComment.Enabled = True
            DbuUtil.Enabled = True
            TxiOK_Taxo.Enabled = True
            TxiOK_Srce.Enabled = True
            TxiOK_Site.Enabled = True
            TxiOK_Relv.Enabled = True
            TxiOK_Obse.Enabled = True
            TxiOK_Choi.Enabled = True
            TxiOK_Cart.Enabled = True
            TxiOK_Conf.Enabled = True
            Call PrepareForEdit(Me, Fra0, flag, scaleF)
            If myUserID <> "admin" Then
                TxiID.Enabled = False
                TxiID.BackColor = Color.White
                TxiComment.Enabled = False
                TxiComment.BackColor = Color.White
                DbuUtil.Enabled = False
                TxiOK_Taxo.Enabled = False
                TxiOK_Taxo.BackColor = Color.White
                TxiOK_Srce.Enabled = False
                TxiOK_Srce.BackColor = Color.White
                TxiOK_Site.Enabled = False
                TxiOK_Site.BackColor = Color.White
                TxiOK_Relv.Enabled = False
                TxiOK_Relv.BackColor = Color.White
                TxiOK_Obse.Enabled = False
                TxiOK_Obse.BackColor = Color.White
                TxiOK_Choi.Enabled = False
                TxiOK_Choi.BackColor = Color.White
                TxiOK_Cart.Enabled = False
                TxiOK_Cart.BackColor = Color.White
                TxiOK_Conf.Enabled = False
                TxiOK_Conf.BackColor = Color.White
            End If
            Call UtilInitialize()
            DbuUtil.EditorBackColor = niceOrange
            DbuUtil.Visible = True
            TxtUtil.Visible = False
            CmdFromUtil.Visible = True
            blockedEvent = False
            Call MouseBack()
            ' `And` binds tighter than `Or`, so the boxes show for the record's own user, or for
            ' an admin with a non-empty password.
            If currentID = myUserID Or myUserID = "admin" And myUserPass <> "" Then
                TxiCurrent.Visible = True
                TxiNew.Visible = True
                TxiRetype.Visible = True
            End If
            flag = "EDIT"
        Catch ex As Exception
            exMsg = ErrExplain("FrmUSER CmdEditUser", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans CmdEditUser : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the identifier "admin" reserved. While editing the admin record the text is forced
    ''' back to "admin". Creating a new user while the admin record is current clears a typed
    ''' "admin", and so does typing "admin" on any other record.
    ''' </summary>
    Private Sub TxiID_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxiID.Leave
        If currentID = "admin" Then
            If flag = "EDIT" Then
                TxiID.Text = "admin"
            End If
            If flag = "ADDNEW" And TxiID.Text = "admin" Then
                TxiID.Text = ""
            End If
        Else
            If TxiID.Text = "admin" Then
                TxiID.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the chosen combo row back to its `SRCE_ID`; with no selection (-1) it falls back to row
    ''' 0 of the sorted view.
    ''' </summary>
    Private Sub DbuUtil_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuUtil.SelectedValueChanged
        Dim i As Integer
        If blockedEvent = True Then
            Exit Sub
        End If
        Call MouseWait()
        blockedEvent = True
        i = DbuUtil.SelectedIndex
        If i = -1 Then
            i = 0
        End If
        selectedUtilID = LnN(dvUtil(i).Item("SRCE_ID"))
        blockedEvent = False
        Call MouseBack()
    End Sub

    ''' <summary>
    ''' Rebuilds the source combo from a copy of `tAllSrce0`, so the extra blank row added here
    ''' never reaches the shared table. Afterwards it selects the row whose `SRCE_ID` equals
    ''' `selectedUtilID`, or index 0 when none matches.
    ''' </summary>
    Public Sub UtilInitialize()
        ' Scales a design-time pixel width, e.g. 440 at a factor of 1.25 gives 550.
        Dim isc = Function(ByVal u As Integer) CInt(u * scaleF)
        tUtil = tAllSrce0.Copy                     'Get all the SRCE table data
        Dim MyRow As DataRow
        MyRow = tUtil.NewRow
        MyRow.Item("SRCE_COMPNOM_C") = ""
        tUtil.Rows.Add(MyRow)                      'A.1 Add a "dummy" record at end of this utillity table
        dvUtil = tUtil.DefaultView
        ' An empty name sorts before any non-empty one, so the blank row comes first and is what
        ' index 0 selects when no source matches.
        dvUtil.Sort = "SRCE_COMPNOM_C,SRCE_ID"
        DbuUtil.DataSource = dvUtil                'B.1 Set C1Combo static properties
        With DbuUtil
            .ValueMember = "SRCE_ID"
            .DisplayMember = "SRCE_COMPNOM_C"
            .ColumnHeaders = False
            .ColumnFooters = True
            .RowDivider.Style = LineStyleEnum.Single
            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = isc(440)
            .DropdownPosition = DropdownPositionEnum.RightCustom
        End With
        Dim dc = DbuUtil.Splits(0).DisplayColumns
        ' Hides every column except the person's name, which is the only one the user sees in the
        ' drop-down.
        For Each c1dc As C1DisplayColumn In dc     ' Set visible fields and their individual properties - use the column name (not it's caption or header)
            With c1dc
                If .Name <> "SRCE_COMPNOM_C" Then
                    .Visible = False
                Else
                    .Visible = True
                    .Style.BackColor = Color.FromArgb(206, 253, 214)
                    .AllowSizing = False
                    .Style.HorizontalAlignment = AlignHorzEnum.Near
                End If
            End With
        Next
        dc("SRCE_COMPNOM_C").Width = isc(440)
        dc("SRCE_COMPNOM_C").DataColumn.FooterText = "NOM UTILISATEUR"
        ' Keeps the column layout set above when the data source is reassigned later.
        DbuUtil.HoldFields()
        Dim i As Integer = 0
        If dvUtil IsNot Nothing Then               'The DataView exists
            If dvUtil.Count > 0 Then               'Rows are found
                For ix As Integer = 0 To dvUtil.Count - 1
                    If LnN(dvUtil(ix).Item("SRCE_ID")) = selectedUtilID Then
                        i = ix
                        Exit For
                    End If
                Next
                DbuUtil.SelectedIndex = i          'Reset to current record
            Else
                DbuUtil.SelectedIndex = -1         'No record (empty table)
                DbuUtil.Text = ""                  'Clear the text box
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports the source currently shown in the sources form; that form must already be open.
    ''' </summary>
    Private Sub CmdFromutil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFromUtil.Click
        If fSRCE Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module SOURCES et sélectionner l'élément à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
        Else
            selectedUtilID = fSRCE.currentID
            Call UtilInitialize()
        End If
    End Sub

    ''' <summary>
    ''' Opens the sources form on the linked person. Any open instance is closed first, and
    ''' `DoEvents` lets that close finish before the per-user parameters are stored. The new
    ''' instance is created after they are written.
    ''' </summary>
    Private Sub TxtUtil_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtUtil.DoubleClick
        Call MouseWait()
        If fSRCE IsNot Nothing Then
            fSRCE.Close()
        End If
        Windows.Forms.Application.DoEvents()
        StoreParameter(myUserID, "SRCELatestID", currentUtilID, "")
        StoreParameter(myUserID, "SRCELatestName", currentUtilName, "")
        StoreParameter(myUserID, "SRCELatestCategID", "", "")
        fSRCE = New FrmSRCE
        fSRCE.MdiParent = fMDI
        fSRCE.Show()
        fSRCE.BringToFront()
        Call MouseBack()
    End Sub

    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        CmdNextClick()
    End Sub

    ''' <summary>
    ''' Validates then saves. The checks run in a fixed order and stop at the first failure, which
    ''' blinks the faulty control and, for spelling or password mismatches, clears it. Only when all
    ''' checks pass does the ADDNEW or EDIT branch write to `OBVEVIO_USER`.
    ''' </summary>
    Private Sub CmdNextClick()
        Dim sResult As String
        Dim sParts(49) As String
        Try
            Call MouseWait()
            blockedEvent = True
            Dim sError As String = ""
            sError = CheckCodeSpelling(TxiID.Text, "USERID")
            If sError <> "" Then
                Call MakeItBlink(Me, TxiID, sError)
                TxiID.Text = ""
            Else
                sError = ModLib.CheckCodeSpelling(TxiNew.Text, "PASSW")
                If sError <> "" Then
                    Call MakeItBlink(Me, TxiNew, sError)
                    TxiNew.Text = ""
                ElseIf Trim(DbuUtil.Text) = "" Then
                    Call MakeItBlink(Me, DbuUtil, "Introduire ici vos nom / prénom en tant que " & Chr(34) & "source" & Chr(34) & "!")
                ElseIf TxiCurrent.Text <> ModStart.myUserPass Then
                    Call MakeItBlink(Me, TxiCurrent, "Ceci n'est pas le mot de passe avec lequel vous êtes entré!")
                    TxiCurrent.Text = ""
                ElseIf Trim(TxiNew.Text) = "" And TxiID.Text = "admin" Then
                    Call MakeItBlink(Me, TxiNew, "Le mot de passe de l'administrateur ne peut pas être vide s'il a modifié son profil initial ou créé d'autres profils!")
                ElseIf Trim(TxiNew.Text) = "" And TxiID.Text <> "admin" Then
                    Call MakeItBlink(Me, TxiNew, "Le mot de passe ne peut pas être vide !")
                ElseIf TxiRetype.Text <> TxiNew.Text Then
                    Call MakeItBlink(Me, TxiRetype, "Vous n'avez pas introduit le même mot de passe!")
                    TxiRetype.Text = ""
                Else
                    ' Vérifier la confimité avec les règles de validité:
                    If baseMasterID <> "" Then ' DB subalterne
                        ' On a subordinate database the configuration code is limited: the warning
                        ' does not abort the save. Any text containing R becomes "R" and anything
                        ' else becomes empty, e.g. "RW" gives "R" and "W" gives "".
                        sError = Trim(TxiOK_Conf.Text)
                        If sError <> "R" And sError <> "" Then
                            MsgBox("Seule l'option R (ou vide) est permise dans la boîte 'autorisations CONFIGURATION' dans le cas des bases subordonnées !", MsgBoxStyle.Exclamation, "ERREUR")
                        End If
                        If sError Like "*R*" Then
                            TxiOK_Conf.Text = "R"
                        Else
                            TxiOK_Conf.Text = ""
                        End If
                    End If
                    Select Case flag
                        Case "ADDNEW"
                            Dim colList As String = "USER_SRCE_ID,USER_PASS,USER_AUTH_CART,USER_AUTH_CHOI,USER_AUTH_OBSE,USER_AUTH_RELV,USER_AUTH_SITE,USER_AUTH_SRCE,USER_AUTH_TAXO,USER_AUTH_CONF,USER_COMMENT,USER_CREA_DATH,USER_CREA_USER_ID,USER_LMOD_DATH,USER_LMOD_USER_ID"
                            ' Values must stay in the same order as `colList`; `USER_ID` is passed
                            ' separately as the key. The password is stored encrypted, and
                            ' creation and last-change stamps both get the current time and the
                            ' logged-in user.
                            Dim valList As String = Format(selectedUtilID) _
                                    & AFF(SON(CypherPC1("CRYPT", TxiNew.Text), False)) _
                                    & AFF(SON(TxiOK_Cart.Text, False)) _
                                    & AFF(SON(TxiOK_Choi.Text, False)) _
                                    & AFF(SON(TxiOK_Obse.Text, False)) _
                                    & AFF(SON(TxiOK_Relv.Text, False)) _
                                    & AFF(SON(TxiOK_Site.Text, False)) _
                                    & AFF(SON(TxiOK_Srce.Text, False)) _
                                    & AFF(SON(TxiOK_Taxo.Text, False)) _
                                    & AFF(SON(TxiOK_Conf.Text, False)) _
                                    & AFF(SON(TxiComment.Text, False)) _
                                    & AFF(VON(Now, "D", False, False)) _
                                    & AFF(SON(myUserID, False)) _
                                    & AFF(VON(Now, "D", False, False)) _
                                    & AFF(SON(myUserID, False))
                            sResult = ActionInsertOld(dbMain, "OBVEVIO_USER", "USER_ID", SON(TxiID.Text, False), colList, valList, sError, True)
                            ' A non-empty result means the insert failed; the guard and cursor are
                            ' restored before leaving, since the common exit below is skipped.
                            If sResult <> "" Then
                                MsgBox("L'opération a échoué !", MsgBoxStyle.Exclamation, "ERREUR")
                                blockedEvent = False
                                Call MouseBack()
                                Exit Sub
                            End If
                            MsgBox("Les changements apportés ne deviendront effectifs qu'après le redémarrage de Zentadex...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
                            ' Points `currentID` at the new user so that, for the admin, the
                            ' reload in `Initialize` lands on the record just created.
                            currentID = TxiID.Text
                            DBHasChanged()
                            Call Initialize()
                        Case "EDIT"
                            ' Unlike the insert, `USER_ID` is in the column list, so an identifier
                            ' can be renamed; the row is located by the old `currentID`, and
                            ' creation stamps are left untouched.
                            Dim colList As String = "USER_ID,USER_SRCE_ID,USER_PASS,USER_AUTH_CART,USER_AUTH_CHOI,USER_AUTH_OBSE,USER_AUTH_RELV,USER_AUTH_SITE,USER_AUTH_SRCE,USER_AUTH_TAXO,USER_AUTH_CONF,USER_COMMENT,USER_LMOD_DATH,USER_LMOD_USER_ID"
                            Dim valList As String = SON(Trim(TxiID.Text), False) _
                                    & AFF(VB.Format(selectedUtilID)) _
                                    & AFF(SON(CypherPC1("CRYPT", TxiNew.Text), False)) _
                                    & AFF(SON(TxiOK_Cart.Text, False)) _
                                    & AFF(SON(TxiOK_Choi.Text, False)) _
                                    & AFF(SON(TxiOK_Obse.Text, False)) _
                                    & AFF(SON(TxiOK_Relv.Text, False)) _
                                    & AFF(SON(TxiOK_Site.Text, False)) _
                                    & AFF(SON(TxiOK_Srce.Text, False)) _
                                    & AFF(SON(TxiOK_Taxo.Text, False)) _
                                    & AFF(SON(TxiOK_Conf.Text, False)) _
                                    & AFF(SON(TxiComment.Text, False)) _
                                    & AFF(VON(Now, "D", False, False)) _
                                    & AFF(SON(myUserID, False))
                            sResult = ActionUpdate(dbMain, "OBVEVIO_USER", "USER_ID", SON(currentID, False), colList, valList, "", sError, True)
                            If sResult <> "" Then
                                MsgBox("L'opération a échoué !", MsgBoxStyle.Exclamation, "ERREUR")
                                blockedEvent = False
                                Call MouseBack()
                                Exit Sub
                            End If
                            MsgBox("Les changements apportés ne deviendront effectifs qu'après le redémarrage de Zentadex...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
                            ' Follows a possible rename so the reload reselects the same user
                            ' under the new identifier.
                            currentID = Trim(TxiID.Text)
                            DBHasChanged()
                            Call Initialize()
                    End Select
                End If
            End If
            blockedEvent = False
            Call MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmUSER CmdNext", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdNext : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            blockedEvent = False
            Call MouseBack()
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to READY and reloads all users. When the query yields neither columns nor
    ''' rows, it blanks the form and disables add, edit and navigation. Otherwise it rebinds the
    ''' name combo and positions on a chosen record.
    ''' </summary>
    Private Sub Initialize()
        Try
            Call PrepareForInitialize(Me, Fra0, Stt, flag, "", "", fromClause, whereClause, extractClause, "", "")
            ' Password boxes and the import button belong to ADDNEW/EDIT only, so they are hidden
            ' on every reload.
            TxiCurrent.Visible = False
            TxiNew.Visible = False
            TxiRetype.Visible = False
            DbuUtil.EditorBackColor = Color.White
            CmdFromUtil.Visible = False
            Dim datOK As String = ActionMakeDataTable(dbMain, tName, selectClause, fromClause, "", "", 0, False, True)
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing
                Call SetFormToBlank(Me)
                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            End If
            nrecords = tName.Rows.Count
            dvName = tName.DefaultView
            ' Computed before sorting; sorting does not change the row count, so the bound stays
            ' valid.
            maxRix = dvName.Count - 1
            ' `Find` below searches this sort key, so it must remain `USER_ID`.
            dvName.Sort = "USER_ID"
            DboName.DataSource = dvName
            PicPrep.Visible = False
            CmdAddNew.Enabled = True
            CmdEdit.Enabled = True
            With DboName
                .ValueMember = "USER_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .RowDivider.Style = LineStyleEnum.Single
                .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True
                .DropDownWidth = .Width
            End With
            Dim dc = DboName.Splits(0).DisplayColumns
            For Each c1dc As C1DisplayColumn In dc     ' Set visible fields and their individual properties - use the column name (not its caption or header)
                With c1dc
                    If IsAmong(.Name, "USER_ID§") = False Then
                        .Visible = False
                    Else
                        .Visible = True
                        .Style.BackColor = Color.FromArgb(206, 253, 214)
                        .AllowSizing = False
                        .Style.HorizontalAlignment = AlignHorzEnum.Near
                    End If
                End With
            Next
            dc("USER_ID").Width = DboName.DropDownWidth
            dc("USER_ID").DataColumn.FooterText = "IDENTIFIANT UTILISATEUR"
            DboName.HoldFields()
            If dvName.Count > 0 Then
                ' A normal user opens on their own record. The admin opens on the remembered
                ' `currentID`, e.g. after saving "bob" the admin lands on "bob". An identifier not
                ' found gives -1 and falls back to the first row.
                Dim liste As String = myUserID
                If myUserID = "admin" And currentID <> "" Then
                    liste = currentID
                End If
                Dim i As Integer = dvName.Find(liste)
                If i < 0 Then
                    i = 0
                End If
                DboName.SelectedIndex = i
                DatNameReposition(i)
            Else
                LblNo.Text = "0"
                DboName.Text = ""
                DatNameReposition(0)
            End If
            LblCount.Text = nrecords.ToString
            ' Set only at the end, so arrow-key navigation becomes active only after a successful
            ' reload.
            flag = "READY"
            Call ModLib.CheckSizeExceeded()
        Catch ex As Exception
            exMsg = ErrExplain("FrmUSER Initialize", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the record at `rowIndex` of the sorted view and sets which buttons apply to it. An
    ''' index beyond the last row returns before any field or `LblNo` changes. It leaves
    ''' `blockedEvent` True; every caller in this form clears it afterwards.
    ''' </summary>
    Public Sub DatNameReposition(ByVal rowIndex As Integer)
        Dim i As Integer
        Dim sTemp As String
        Dim curModulo As String
        Dim dr As DataRow = Nothing
        Dim dv As DataView = Nothing
        currentRix = rowIndex
        Try
            If tName.Rows.Count > 0 Then
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub
                dr = dvName(rowIndex).Row
                DbuUtil.Visible = False
                TxtUtil.Visible = True
            End If
            If dr IsNot Nothing Then
                selectedUtilID = LnN(dr.Item("SRCE_ID"))
                ' Both buttons start disabled. Edit is re-enabled for the user's own record or for
                ' an admin with a password, and add only for such an admin. On a demo database
                ' (`baseType` "D") both stay disabled.
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
                If SnN(dr.Item("USER_ID")) = myUserID Or myUserID = "admin" And myUserPass <> "" Then
                    CmdEdit.Enabled = True
                End If
                If myUserID = "admin" And myUserPass <> "" Then
                    CmdAddNew.Enabled = True
                End If
                If baseType = "D" Then 'DB de DEMO
                    CmdEdit.Enabled = False
                    CmdAddNew.Enabled = False
                End If
                blockedEvent = True
                DboName.Text = SnN(dr.Item(nameField))
                TxiID.Text = SnN(dr.Item("USER_ID"))
                TxtUtil.Text = SnN(dr.Item("SRCE_COMPNOM_C"))
                DbuUtil.Text = TxtUtil.Text
                ' The stored password is put in the form only where this user may edit the record.
                TxiNew.Text = If(SnN(dr.Item("USER_ID")) = myUserID Or myUserID = "admin" And myUserPass <> "", CypherPC1("DECRYPT", SnN(dr.Item("USER_PASS"))), "")
                TxiRetype.Text = TxiNew.Text
                TxiOK_Taxo.Text = SnN(dr.Item("USER_AUTH_TAXO"))
                TxiOK_Srce.Text = SnN(dr.Item("USER_AUTH_SRCE"))
                TxiOK_Site.Text = SnN(dr.Item("USER_AUTH_SITE"))
                TxiOK_Relv.Text = SnN(dr.Item("USER_AUTH_RELV"))
                TxiOK_Obse.Text = SnN(dr.Item("USER_AUTH_OBSE"))
                TxiOK_Choi.Text = SnN(dr.Item("USER_AUTH_CHOI"))
                TxiOK_Cart.Text = SnN(dr.Item("USER_AUTH_CART"))
                TxiOK_Conf.Text = SnN(dr.Item("USER_AUTH_CONF"))
                sTemp = SnN(dr.Item("USER_COMMENT"))
                ' For users other than the admin, the part of the comment from "<§>SQLVISIB:" to
                ' the next "<§>" is replaced by a notice. For "abc<§>SQLVISIB:x<§>def", `idx1` is
                ' 4 and `idx2` is 17, so the text becomes "abc", then the notice, then "def". The
                ' result keeps at most 255 characters after the tag.
                curModulo = Trim(ModLib.TagParsing(sTemp, "<§>SQLVISIB:", "<§>", 1, i, False, 0))
                TxiComment.Text = sTemp
                If curModulo <> "" And myUserID <> "admin" Then
                    Dim idx1 = InStr(sTemp, "<§>SQLVISIB:", vbBinaryCompare)
                    Dim idx2 = InStr(idx1 + 1, sTemp, "<§>", vbBinaryCompare)
                    TxiComment.Text = Mid(sTemp, 1, idx1 - 1) & "(restrictions d’accès)" & Mid(sTemp, idx2 + 3, 255)
                End If
                TxtCreaDatH.Text = SnN(dr.Item("USER_CREA_DATH"))
                TxtCreaUser.Text = SnN(dr.Item("USER_CREA_USER_ID"))
                TxtLModDatH.Text = SnN(dr.Item("USER_LMOD_DATH"))
                TxtLModUser.Text = SnN(dr.Item("USER_LMOD_USER_ID"))
                ' Refreshing these from the row means a later save or edit always targets the
                ' record on screen.
                currentID = SnN(dr.Item("USER_ID"))
                currentUtilID = LnN(dr.Item("USER_SRCE_ID"))
                currentUtilName = SnN(dr.Item("SRCE_COMPNOM_C"))
            End If
            ' Shows a 1-based position; forced to "0" when the count label says there are no
            ' records.
            LblNo.Text = (rowIndex + 1).ToString
            If LblCount.Text = "0" Then LblNo.Text = "0"
        Catch ex As Exception
            exMsg = ErrExplain("FrmUSER DatNameReposition", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans DatNameReposition : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Abandons the current entry after confirmation (No is the default) by reloading from the
    ''' database. In READY mode it simply reloads.
    ''' </summary>
    Private Sub CmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBack.Click
        Dim intRetour As DialogResult
        Dim sMess As String
        Dim sButtons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim sIcon As MessageBoxIcon = MessageBoxIcon.Exclamation
        Try
            Call MouseWait()
            blockedEvent = True
            If flag = "EDIT" Or flag = "ADDNEW" Then
                sMess = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
                intRetour = MessageBox.Show(sMess, "AVERTISSEMENT", sButtons, sIcon, MessageBoxDefaultButton.Button2)
                If intRetour = vbYes Then
                    Initialize()
                End If
            Else
                Initialize()
            End If
            blockedEvent = False
            Call MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmUSER CmdBack", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to selections made by the user; navigation methods set `SelectedIndex` with the
    ''' guard raised, so their changes are ignored here.
    ''' </summary>
    Private Sub DboName_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DboName.SelectedValueChanged
        If blockedEvent = True Then
            Exit Sub
        End If
        Call MouseWait()
        blockedEvent = True
        If Not DboName.SelectedValue = Nothing Then
            DatNameReposition(DboName.SelectedIndex)
        End If
        blockedEvent = False
        Call MouseBack()
    End Sub

    Private Sub CmdMovFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovFirst.Click
        CmdMovFirstClick()
    End Sub

    Private Sub CmdMovPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovPrev.Click
        CmdMovPrevClick()
    End Sub

    Private Sub CmdMovNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovNext.Click
        CmdMovNextClick()
    End Sub

    Private Sub CmdMovLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovLast.Click
        CmdMovLastClick()
    End Sub

    ''' <summary>
    ''' Each navigation method repositions first and then syncs the combo index, both under the
    ''' guard so the combo change does not reposition a second time.
    ''' </summary>
    Private Sub CmdMovFirstClick()
        Call MouseWait()
        blockedEvent = True
        currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        Call MouseBack()
    End Sub

    Private Sub CmdMovPrevClick()
        Call MouseWait()
        blockedEvent = True
        ' Clamped at 0, so Up on the first record stays on it.
        currentRix = currentRix - 1
        If currentRix < 0 Then
            currentRix = 0
        End If
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        Call MouseBack()
    End Sub

    Private Sub CmdMovNextClick()
        Call MouseWait()
        blockedEvent = True
        currentRix = currentRix + 1
        ' Clamped at `maxRix`, so Down on the last record stays on it.
        If currentRix > maxRix Then
            currentRix = maxRix
        End If
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        Call MouseBack()
    End Sub

    Private Sub CmdMovLastClick()
        Call MouseWait()
        blockedEvent = True
        currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        Call MouseBack()
    End Sub

    Private Sub PicClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    Private Sub FrmMe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        X = MousePosition.X - Me.Location.X
        Y = MousePosition.Y - Me.Location.Y
    End Sub

    ''' <summary>
    ''' Drags the form while the left button is held: new location = mouse position minus the grab
    ''' offset. Grabbing at (20, 10) with the mouse at (500, 300) puts the form at (480, 290).
    ''' </summary>
    Private Sub FrmMe_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Me.Location = newpoint
        End If
    End Sub

    Private Sub FrmUSER_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Draws a one-pixel solid border around the client area on every repaint.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

    Private Sub CmdMovPrev_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMovPrev.Click

    End Sub
End Class
