' Manages a form that lists document links (rows of OBVEVIO_DDAT), each attached to a TAXO, SITE,
' OBSE or HABI record. Initialize reloads the table, adds a readable label and an optional key for
' filtering against lAllDid, sorts and binds the view to DboName, sets up the custom scrollbar and
' selects the row of the current parent record. DatNameReposition copies one view row into the
' detail fields and recomputes the edit and add permissions. The navigation buttons, the list
' change event and the knob drag all act on that view through currentRix. blockedEvent is raised
' around each programmatic selection so DboName_Changed does not reposition a second time.
Imports System.IO
Imports C1.Win

Partial Public Class FrmDOCU
    Inherits System.Windows.Forms.Form

    ' all Forms
    ' spec

    Private Sub CmdNextClickHttp(ByVal sNom As String)
        ' Saves a web link (category "WWW") named sNom for the current parent record. The ten
        ' values are built in colHD order, any row with the same parent type, parent id and name
        ' is deleted, and a new row is inserted, so saving the same name twice replaces the link
        ' rather than duplicating it.
        Dim SQLWhere As String, sPath As String = "", sComment As String = "", okSql As String
        Dim sT As String
        Dim args(0 To 9) As String

        Dim colHD As String

        ' The order of these columns must match args(0) to args(9); any other column of the table
        ' gets no value from this insert.
        colHD = "DDAT_TABRAD,DDAT_TAB_ID,DDAT_NOM,DDAT_CATEG,DDAT_PATH,DDAT_COMMENT,DDAT_CREA_DATH,DDAT_CREA_USER_ID,DDAT_LMOD_DATH,DDAT_LMOD_USER_ID"

        MouseWait()
        sPath = TxiPath.Text
        sComment = TxiComment.Text

        ' Only args(0) is not passed through AFF; in the INSERT below, each foi in the joined
        ' string becomes a comma to form the VALUES list.
        args(0) = SON(currentTabRad, False)
        args(1) = AFF(currentTabRec(vkeyID).ToString)
        args(2) = AFF(SON(sNom, False))
        args(3) = AFF(SON("WWW", False))
        args(4) = AFF(SON(sPath, False))
        args(5) = AFF(VON(TxiComment.Text, "M", False, False))
        ' Creation and last-modification stamps are both set to now and the current user, because
        ' the row is always new after the delete.
        args(6) = AFF(VON(Now, "D", False, False))
        args(7) = AFF(SON(myUserID, False))
        args(8) = AFF(VON(Now, "D", False, False))
        args(9) = AFF(SON(myUserID, False))
        sT = String.Concat(args)

        ' SQL command

        SQLWhere = "DDAT_TABRAD = " & SON(currentTabRad, False) & " AND DDAT_TAB_ID = " & currentTabRec(vkeyID).ToString & " AND DDAT_NOM = " & SON(sNom, False)

        ' The delete key (type, id, name) matches what the insert writes, which is what makes this
        ' a replace.
        okSql = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_DDAT", SQLWhere, True)
        okSql = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_DDAT (" & colHD & ") VALUES (" & Replace(sT, foi, ",") & ")", "", True)

        ' currentID is set before Initialize so the reload reselects a row of this same parent
        ' record.
        currentID = CInt(currentTabRec(vkeyID))
        Initialize()
        MouseBack()

        ' refresh parent
        If fTAXO IsNot Nothing Then fTAXO.Initialize()
        ' Each open parent form is reinitialized so it reloads with the changed link table.
        If fOBSE IsNot Nothing Then fOBSE.Initialize()
        If fSITE IsNot Nothing Then fSITE.Initialize()
        If fHABI IsNot Nothing Then fHABI.Initialize()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the database; errors are caught and shown in a message box rather
    ''' than raised.
    ''' </summary>
    Private Sub Initialize()
        Try
            Dim str As String = ""
            Dim dat As String
            Dim i, j, k As Integer
            Dim BLim As Boolean
            Dim tempDir As String
            Dim DDAT_TAB_ID As Integer

            TxtMsg.Text = ""
            ' An empty category box falls back to selectedCateg.
            If CboCateg.Text = "" Then CboCateg.Text = selectedCateg
            str = PlusClause(whereClause, extractClause)
            ' tName is filled from the select, from and merged where clauses built by PlusClause.
            dat = ActionMakeDataTable(dbMain, tName, selectClause, fromClause, str, "", 0, False, True)
            ' A table with neither columns nor rows means the query produced no table at all (an
            ' empty result would still have columns), so the form is blanked and editing is turned
            ' off.
            If (tName.Columns.Count = 0 And tName.Rows.Count = 0) Then
                DboName.DataSource = Nothing
                SetFormToBlank(Me)
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            End If

            blockedEvent = False

            tempDir = tempFolder
            ' Temporary files named tempdocu_* in the top level of tempFolder are removed on every
            ' reload.
            For Each tempFile As String In Directory.GetFiles(tempDir, "tempdocu_*.*", SearchOption.TopDirectoryOnly)
                File.Delete(tempFile)
            Next

            tName.Columns.Add("LIBEL", GetType(String))
            tName.Columns.Add("PATH", GetType(String))
            BLim = False
            ' SID is filled only when lAllDid has entries; it joins type and id, so "TAXO" with id
            ' 42 gives "TAXO42", the key matched against lAllDid further down.
            If lAllDid.Count > 0 Then BLim = True     ' nécessité de effectuer un JoinList
            tName.Columns.Add("SID", GetType(String))
            tName.Columns.Add("SID2", GetType(String))

            For i = 0 To tName.Rows.Count - 1
                If BLim Then tName.Rows(i).Item("SID") = SnN(tName.Rows(i).Item("DDAT_TABRAD")) & SnN(tName.Rows(i).Item("DDAT_TAB_ID"))
                DDAT_TAB_ID = LnN(tName.Rows(i).Item("DDAT_TAB_ID"))
                str = ""
                Select Case SnN(tName.Rows(i).Item("DDAT_TABRAD"))
                    Case "TAXO"
                        ' BinarySearch needs lAllTaxoId sorted ascending and returns a negative
                        ' value when the id is absent, leaving the label empty; lAllTaxoLatin and
                        ' lAllTaxoVernacul are read at the same index j.
                        j = lAllTaxoId.BinarySearch(DDAT_TAB_ID)
                        If j > -1 Then
                            str = lAllTaxoLatin(j) & " {" & lAllTaxoVernacul(j) & "}"
                        End If
                        ' With no vernacular name, "Quercus robur {}" loses the braces and Trim
                        ' drops the trailing space, giving "Quercus robur".
                        str = Replace(str, "{}", String.Empty)
                        str = Trim(str)
                    Case "SITE"
                        ' dv.Find works on the sort key, so the sort on SITE_ID must be set before
                        ' the search; -1 means no such site.
                        dv = tAllSite.DefaultView
                        dv.Sort = "SITE_ID"
                        j = dv.Find(DDAT_TAB_ID)
                        If j > -1 Then
                            str = SnN((dv(j).Item("SITE_NOM")))
                        End If
                        str = Trim(str)
                    Case "OBSE"
                        ' An observation label needs one query per row to fetch its taxon id; Val
                        ' turns an empty result into 0, which normally finds no taxon.
                        str = ActionScalar(dbMain, "SELECT OBSE_TAXO_ID FROM OBVEVIO_OBSE", "OBSE_ID = " & DDAT_TAB_ID.ToString, True)
                        j = lAllTaxoId.BinarySearch(CInt(Val(str)))
                        If j > -1 Then
                            str = lAllTaxoLatin(j) & " {" & lAllTaxoVernacul(j) & "}"
                        End If
                        str = Replace(str, "{}", String.Empty)
                        str = Trim(str)
                    Case "HABI"
                        dv = tAllHabi.DefaultView
                        dv.Sort = "HABI_ID"
                        j = dv.Find(DDAT_TAB_ID)
                        If j > -1 Then
                            ' Habitat labels read "code {name}", and the braces are removed when
                            ' the name is empty.
                            str = SnN(dv(j).Item("HABI_CODE")) & " {" & SnN(dv(j).Item("HABI_NOM")) & "}"
                        End If
                        str = Replace(str, "{}", "")
                        str = Trim(str)
                End Select
                tName.Rows(i).Item("LIBEL") = str
            Next i
            ' nrecords is the count before any lAllDid filtering.
            nrecords = tName.Rows.Count
            PicPrep.Visible = False
            CmdNext.Enabled = False
            CmdEdit.Enabled = True
            CmdAddNew.Enabled = True

            If baseType = "D" Then
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
            End If

            ' For a non-admin user, if the admin's configuration contains "D" and the user's
            ' OK_Conf does not, both edit and add are disabled.
            If myUserID <> "admin" Then
                str = ActionScalar(dbMain, "SELECT USER_AUTH_CONF FROM OBVEVIO_USER", "USER_ID = 'admin'", True)
                If InStr(str, "D") > 0 And InStr(OK_Conf, "D") = 0 Then
                    CmdEdit.Enabled = False
                    CmdAddNew.Enabled = False
                End If
            End If

            ' The comparison is case-insensitive: any database path containing the example
            ' database name makes the form read-only.
            If UCase(databasePath) Like "*" & UCase(gExampleDB) & "*" Then
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
            End If
            TxiTabRad.BackColor = Color.White
            TxiTabID.BackColor = Color.White
            TxiNom.BackColor = Color.White
            TxiPath.BackColor = Color.White
            TxiComment.BackColor = Color.White

            TxiTabRad.Enabled = True
            TxiTabID.Enabled = True
            TxiNom.Enabled = True
            TxiLibel.Enabled = True
            TxtCreaDatH.Enabled = True
            TxtCreaUser.Enabled = True
            TxtLModDatH.Enabled = True
            TxtLModUser.Enabled = True
            TxtReplDatH.Enabled = True
            TxtReplOrig.Enabled = True

            PicList.Visible = True
            CmdOpen.Visible = False
            CmdDelete.Visible = False

            dvName = tName.DefaultView
            maxRix = dvName.Count - 1
            ' After the join, rows left with an empty SID2 (no match in lAllDid) are deleted from
            ' the view.
            If lAllDid.Count > 0 Then
                dvName.Sort = "SID"
                dat = JoinViewListLeftStrStr(dvName, "SID", lAllDid, "SID2", lAllDid)
                For Each rview As Data.DataRowView In dvName
                    If SnN(rview("SID2")) = "" Then
                        rview.Delete()
                    End If
                Next
                ' AcceptChanges removes the deleted rows from tName itself, so tName.Rows.Count
                ' equals the view count that DatNameReposition checks indices against.
                dvName.Table.AcceptChanges() ' essentiel!
            End If

            ' This sort fixes the row order that every index (currentRix, maxRix, SelectedIndex)
            ' refers to.
            dvName.Sort = "DDAT_NOM,DDAT_TABRAD,DDAT_TAB_ID"
            DboName.DataSource = dvName

            imax = dvName.Count - 1
            maxRix = dvName.Count - 1
            vscfactor = 0
            ' vscfactor is knob travel per pixel of list height: a 300 px bar, a 20 px knob, imax
            ' 9 and dalH 16 give 280 / 144 ≈ 1.94; the imax > 0 test avoids dividing by zero.
            If imax > 0 Then vscfactor = (FraVscBar.Height - FraVscKnob.Height) / (imax * dalH)

            ' configure note Paging
            k = nlines - ((imax + 1) Mod nlines)
            ' k pads the row count up to the next multiple of nlines: with nlines 10 and 23 rows,
            ' k = 7 and itopmax = (23 - 10 + 7) * dalH = 20 * dalH; with exactly 20 rows, k = 10
            ' and itopmax = 20 * dalH.
            itopmax = ((imax + 1) - nlines + k) * dalH

            With DboName
                .ColumnHeaders = False
                .ColumnFooters = True
                .RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single
                .FooterStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)    ' L3VERT
                .FetchRowStyles = True
                .DropDownWidth = .Width
            End With
            For Each co As C1.Win.C1List.C1DisplayColumn In DboName.Splits(0).DisplayColumns
                ' Only the type, id and name columns are shown in the list; every other column
                ' stays hidden.
                If Not IsAmong(co.Name, "DDAT_TABRAD§DDAT_TAB_ID§DDAT_NOM") Then
                    co.Visible = False
                Else
                    co.Visible = True
                    co.Style.BackColor = Color.FromArgb(206, 253, 214)
                    co.AllowSizing = False
                    co.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                End If
            Next

            DboName.HoldFields()

            dv = dvName
            imax = dv.Count - 1
            Str = " documents"
            If dv.Count = 1 Then Str = " document"
            LblCount.Text = dv.Count.ToString & Str
            ' Selects the first row whose type and id match the current parent record, or row 0 if
            ' none matches.
            If dv.Count > 0 Then
                i = 0
                For j = 0 To dvName.Count - 1
                    If SnN(dvName(j).Item("DDAT_TABRAD")) = currentTabRad And LnN(dvName(j).Item("DDAT_TAB_ID")) = currentID Then
                        i = j
                        Exit For
                    End If
                Next
                DboName.SelectedIndex = i
                DatNameReposition(i)    ' debug 02/01/2022 il manquait ce repositionnement, ce qui fait que DoCurrent ne travaillait pas sur le bon enregistrement ! 
            Else
                DboName.SelectedIndex = -1
                DboName.Text = ""
            End If

            ' DoCurrent runs with events blocked so selection changes it causes do not call
            ' DatNameReposition again.
            blockedEvent = True   'ajouté le 04/06/2019
            DoCurrent()
            blockedEvent = False

            ' With no rows left, every detail field is cleared and the list shows no selection.
            If tName.Rows.Count = 0 Then
                PicList.Image = Nothing
                blockedEvent = True
                TxiTabRad.Text = ""
                TxiTabID.Text = ""
                TxiNom.Text = ""
                TxiPath.Text = ""
                TxiComment.Text = ""
                TxiLibel.Text = ""
                TxtCreaDatH.Text = ""
                TxtCreaUser.Text = ""
                TxtLModDatH.Text = ""
                TxtLModUser.Text = ""
                TxtReplDatH.Text = ""
                TxtReplOrig.Text = ""
                DboName.SelectedIndex = -1
                DboName.Text = ""
            End If
            ' CmdBack reads flag; READY means no edit or add is in progress, so going back asks no
            ' question.
            flag = "READY"

            CheckSizeExceeded()
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' rowIndex indexes dvName, the sorted and filtered view, not tName; currentRix is set even
    ''' when the index is out of range and the method returns early.
    ''' </summary>
    Sub DatNameReposition(ByRef rowIndex As Integer)
        Dim dro As DataRow = Nothing, str As String
        Dim userIdCreator As String
        Dim dv As DataView = Nothing

        currentRix = rowIndex
        Try
            If tName.Rows.Count > 0 Then
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub
                dro = dvName(rowIndex).Row
            End If
            If Not dro Is Nothing Then
                blockedEvent = True
                DboName.Text = SnN(dro(nameField))
                TxiTabRad.Text = SnN(dro("DDAT_TABRAD"))
                TxiTabID.Text = SnN(dro("DDAT_TAB_ID"))
                TxiNom.Text = SnN(dro("DDAT_NOM"))
                str = SnN(dro("DDAT_PATH"))
                ' Line breaks are stored as "<br>" and shown as CRLF in the text boxes.
                TxiPath.Text = Replace(str, "<br>", vbCrLf)
                str = SnN(dro("DDAT_COMMENT"))
                TxiComment.Text = Replace(str, "<br>", vbCrLf)
                TxtCreaDatH.Text = SnN(dro("DDAT_CREA_DATH"))
                TxtCreaUser.Text = SnN(dro("DDAT_CREA_USER_ID"))
                TxtLModDatH.Text = SnN(dro("DDAT_LMOD_DATH"))
                TxtLModUser.Text = SnN(dro("DDAT_LMOD_USER_ID"))
                TxtReplDatH.Text = SnN(dro("DDAT_REPL_DATH"))
                TxtReplOrig.Text = SnN(dro("DDAT_REPL_ORIG"))
                TxiLibel.Text = SnN(dro("LIBEL"))
            End If

            ' Permissions are recomputed for each row: a "D" base type, a missing "D" right or the
            ' example database each disable buttons.
            CmdEdit.Enabled = True
            CmdAddNew.Enabled = True
            If baseType = "D" Then
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
            End If

            userIdCreator = myUserID
            If dro Is Nothing Then
                userIdCreator = myUserID
            Else
                userIdCreator = SnN(dro("DDAT_CREA_USER_ID"))
            End If
            ' A non-admin user without "D" rights, looking at a row created by someone else,
            ' cannot edit it, and the message appears on every reposition to such a row.
            If InStr(OK_Conf, "D") = 0 And myUserID <> "admin" And myUserID <> userIdCreator Then
                CmdEdit.Enabled = False
                MDIMsg("Vous n'êtes pas autorisé à modifier un lien documentaire non créé par vous-même. Voyez votre administrateur.", "")
            End If
            If InStr(OK_Conf, "D") = 0 And myUserID <> "admin" Then
                CmdAddNew.Enabled = False
                MDIMsg("Vous n'êtes pas autorisé à ajouter des liens documentaires. Voyez votre administrateur.", "")
            End If

            If UCase(databasePath) Like "*" & UCase(gExampleDB) & "*" Then
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the list by reloading it; during an edit or add the user must confirm first, and
    ''' No is the default button.
    ''' </summary>
    Private Sub CmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdBack.Click
        Dim mBtn As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim mIcon As MessageBoxIcon = MessageBoxIcon.Exclamation
        Dim Msg As String, response As DialogResult

        MouseWait()
        blockedEvent = True
        Try
            If flag = "EDIT" Or flag = "ADDNEW" Then
                Msg = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
                response = MessageBox.Show(Msg, "AVERTISSEMENT", mBtn, mIcon, MessageBoxDefaultButton.Button2)
                If response = DialogResult.Yes Then
                    Initialize()
                End If
            Else
                Initialize()
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
        ' blockedEvent is released even after an error, since the catch does not rethrow.
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub DboName_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles DboName.SelectedValueChanged
        ' Selections made by code set blockedEvent, so only user changes reach DatNameReposition.
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        ' SelectedValue is Nothing when no row is selected, and the detail fields are then left
        ' unchanged.
        If Not DboName.SelectedValue = Nothing Then DatNameReposition(DboName.SelectedIndex)
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMovFirst.Click

        CmdMovFirstClick()
    End Sub

    Private Sub CmdMovPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMovPrev.Click

        CmdMovPrevClick()
    End Sub

    Private Sub CmdMovNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMovNext.Click

        CmdMovNextClick()
    End Sub
    Private Sub CmdMovLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMovLast.Click

        CmdMovLastClick()
    End Sub

    ''' <summary>
    ''' Each move shows the row first, then sets SelectedIndex while events are blocked, so the list
    ''' follows without a second reposition.
    ''' </summary>
    Private Sub CmdMovFirstClick()
        MouseWait()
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
        currentRix = currentRix - 1
        ' Clamped at 0, so Previous on the first row stays there.
        If currentRix < 0 Then currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovNextClick()
        MouseWait()
        blockedEvent = True
        currentRix = currentRix + 1
        ' Clamped at maxRix; with an empty view maxRix is -1, and DatNameReposition then finds no
        ' row to show.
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

    ''' <summary>
    ''' Stores where the knob was pressed and shows the letter preview while dragging.
    ''' </summary>
    Private Sub PicVscKnob_MouseDown(sender As Object, e As MouseEventArgs) Handles PicVscKnob.MouseDown
        If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
            loc = CType(e.Location, Point)
            FraAlpha.Visible = True
            FraAlpha.BringToFront()

        End If

    End Sub

    ''' <summary>
    ''' On release the preview is hidden and DoCurrent applies the position reached by the drag.
    ''' </summary>
    Private Sub PicVscKnob_MouseUp(sender As Object, e As MouseEventArgs) Handles PicVscKnob.MouseUp
        If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
            FraAlpha.Visible = False
            DoCurrent()
            FreeMemory()
        End If
    End Sub

    ''' <summary>
    ''' Maps the knob position to a row: with a 280 px travel, the knob at 140 and 101 rows give
    ''' dimY 50, itop 50 * dalH and index 50; the preview shows the first two characters of row
    ''' index + 2 when it exists. Errors are ignored so the drag continues.
    ''' </summary>
    Private Sub PicVscKnob_MouseMove(sender As Object, e As MouseEventArgs) Handles PicVscKnob.MouseMove
        Dim index As Integer
        Dim dimY As Double
        Try
            If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
                ' is any mouse button down?
                FraVscKnob.Top += (e.Y - loc.Y)
                If FraVscKnob.Top < 0 Then FraVscKnob.Top = 0
                If FraVscKnob.Top > FraVscBar.Height - FraVscKnob.Height Then FraVscKnob.Top = FraVscBar.Height - FraVscKnob.Height
                ' always non nul
                dimY = CDbl(FraVscKnob.Top * (dv.Count - 1)) / CDbl(FraVscBar.Height - FraVscKnob.Height)

                itop = CInt(dimY * dalH)
                itop0 = itop
                index = Int((itop) / dalH)
                LblAlpha.Text = Mid(SnN(dv(index).Item(nameField)), 1, 2)
                If index + 2 < dv.Count Then LblAlpha.Text = Mid(SnN(dv(index + 2).Item(nameField)), 1, 2)
                LblAlpha.BringToFront()
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
