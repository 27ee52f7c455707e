' Drives the observation (COBS) browser. Initialize builds the record list from the shared SQL
' clauses and can narrow it to points inside or outside the polygon held in gVertexChain. It then
' binds the result to the DboName list and reselects the current record. DatNameReposition loads
' the chosen row into the form and copies its keys and position into form-level and global fields
' that other forms read. The list, the four move buttons and Initialize all lead to
' DatNameReposition; each programmatic move sets blockedEvent so the list's SelectedValueChanged
' handler does not reposition a second time.
Imports System.Data.OleDb
Imports ConversApi3
Imports C1.Win.C1List

Partial Public Class FrmCOBS
    Inherits System.Windows.Forms.Form

    Public WithEvents TxtKey As System.Windows.Forms.TextBox
    Public WithEvents LblNo As System.Windows.Forms.Label
    Public WithEvents LblCount As System.Windows.Forms.Label
    Public WithEvents TxtTaxoCateg As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Rebuilds the record set and the list control. Any exception is reported in a message box
    ''' instead of being thrown, so callers carry on with whatever state was reached.
    ''' </summary>
    Private Sub Initialize()

        Dim itExpCut, itExpRep, iExpRep, nbrLines As Integer
        Dim ix, it, tx, txMin As Integer
        Dim rule, latTxt, lonTxt, clauseTemp, phY As String
        Dim predx As Double
        Dim okDebug As Boolean
        Dim notOutsideZone As Boolean
        Dim lonO, latO As Double
        Dim agLatmin, agLonmin, agLatmax, agLonmax As Double
        Dim ii, Vx(99) As Integer, Vy(99) As String, tailleTablo As Integer
        Dim tabX(9), tabY(9) As Double
        Dim msgHope As String, errMsg As String = ""
        Dim dtTemp As New DataTable
        Dim dv As DataView
        ' Converts a design-time pixel size to the current display scale by multiplying by scaleF,
        ' e.g. 880 becomes 1320 when scaleF is 1.5.
        Dim Mscale = Function(isc As Integer) As Integer
                         Return isc*scaleF
                     End Function
        Dim en As C1.Win.C1List.C1DisplayColumnCollection
        Dim eo As C1.Win.C1List.C1DisplayColumn

        Try
            ' When no category is shown, the category name is restored and the filter is reset to
            ' the current record alone; single quotes in the base ID are doubled so the SQL
            ' literal stays valid.
            If CboCateg.Text = "" Then
                CboCateg.Text = ChoiName(selectedCategID)
                whereClause = "COBS_BASEID = '" & currentBaseID.ToString.Replace("'", "''") & "' AND COBS_ID = " & currentID.ToString
            End If

            FraSpatial.Visible = False
            TxtKey.Visible = True
            CboTaxo.Enabled = True
            CboTList.Visible = True
            LblLatin.Visible = True
            LblVernacul.Visible = True

            ' okDebug is set twice: false hides the taxonomy combos and network controls, true
            ' shows the view frame and the taxonomy text boxes.
            okDebug = False
            CboTaxo.Visible = okDebug
            CboTList.Visible = okDebug
            ChkNetN.Visible = okDebug
            LblNetN.Visible = okDebug
            okDebug = True
            FraView.Visible = okDebug
            TxtTaxoCateg.Visible = okDebug
            TxtVernacul.Visible = okDebug

            ' Index 0 of CboSpatial means no spatial filter, 1 keeps points inside the zone and 2
            ' keeps points outside it.
            iExpRep = CboSpatial.SelectedIndex
            PrepareForInitialize(Me, Fra0, Stt, flag, whereList, criterlist, fromClause, whereClause,
                                              extractClause, fromSQL, whereSQL)
            rule = ""

            If iExpRep > 0 Then
                If gVertexChain = "" Then
                    MsgBox("La fonction spatiale ne peut pas se lancer car il n'y a pas de ligne en mémoire !", vbExclamation, _
                           "ERREUR")
                    iExpRep = 0
                Else
                    ' The arrays are sized from the comma count of the vertex chain plus a margin
                    ' of 99, so every vertex VertexLatlonMinMax writes has a slot.
                    tailleTablo = gVertexChain.Split(CChar(",")).Length + 99
                    ReDim tabX(tailleTablo), tabY(tailleTablo)
                    'Calculate the Area Envelope limits + a 2d frame
                    msgHope = VertexLatlonMinMax(nbrLines, Vx, Vy, tabX, tabY, agLatmin, agLatmax, agLonmin, agLonmax, 0)
                    ' The SQL only tests the rectangular envelope of all rings as a cheap first
                    ' cut; the exact polygon test is done row by row further down.
                    Select Case iExpRep
                        Case 1 'INSERSION
                            rule = FnSQLValDbl2(dbMain, "COBS_LAT") & " > " & EnsureDot(Format(agLatmin, "0.0000000")) &
                                   " AND " & FnSQLValDbl2(dbMain, "COBS_LAT") & " < " & EnsureDot(Format(agLatmax, "0.0000000")) &
                                   " AND " & FnSQLValDbl2(dbMain, "COBS_LON") & " > " & EnsureDot(Format(agLonmin, "0.0000000")) &
                                   " AND " & FnSQLValDbl2(dbMain, "COBS_LON") & " < " & EnsureDot(Format(agLonmax, "0.0000000"))
                        ' For "outside", a row is kept when any single coordinate lies beyond the
                        ' envelope, hence the OR chain in brackets so it combines safely with the
                        ' other AND clauses.
                        Case 2 'EXTERIEUR
                            rule = "(" & FnSQLValDbl2(dbMain, "COBS_LAT") & " < " & EnsureDot(Format(agLatmin, "0.0000000")) &
                                   " OR " & FnSQLValDbl2(dbMain, "COBS_LAT") & " > " & EnsureDot(Format(agLatmax, "0.0000000")) &
                                   " OR " & FnSQLValDbl2(dbMain, "COBS_LON") & " < " & EnsureDot(Format(agLonmin, "0.0000000")) &
                                   " OR " & FnSQLValDbl2(dbMain, "COBS_LON") & " > " & EnsureDot(Format(agLonmax, "0.0000000")) & ")"
                    End Select
                    ' Rows whose latitude or longitude holds the 'XD999' marker are excluded
                    ' before the envelope rule is added.
                    clauseTemp = PlusClause(whereSQL, "NOT (COBS_LAT = 'XD999' OR COBS_LON = 'XD999')")
                    whereSQL = PlusClause(clauseTemp, rule)
                End If
            End If

            msgHope = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, "", 0, False, True)
            ' A table with neither columns nor rows means no data was built; the form is blanked,
            ' add and edit are disabled and the rest of the method is skipped.
            If (tName.Columns.Count = 0 And tName.Rows.Count = 0) Then
                DboName.DataSource = Nothing
                SetFormToBlank(Me)
                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                Exit Sub
            End If
            selectSQL = selectClause
            orderSQL = orderClause

            dvName = tName.DefaultView

            ' The user's previous COBS marks are cleared before new ones are written, so only this
            ' run's selection stays marked.
            If iExpRep > 0 Then
                MarqDelete(myUserID, "COBS")
            End If
            If iExpRep > 0 Then

                ' The view is sorted by base ID and ID so marks are collected in key order.
                dv = New DataView(tName, "", "COBS_BASEID,COBS_ID", DataViewRowState.CurrentRows)
                Dim sba, sid As New Text.StringBuilder
                Dim sep As String = ""

                For ii = 0 To dv.Count - 1
                    latTxt = SnN(dv(ii)("COBS_LAT"))
                    lonTxt = SnN(dv(ii)("COBS_LON"))
                    ' The first two characters of the stored coordinate text are dropped before
                    ' Val reads the number.
                    latO = Val(Mid(latTxt, 3, 255))
                    lonO = Val(Mid(lonTxt, 3, 255))
                    itExpCut = 0
                    it = 0
                    ' Each ring ix has Vx(ix-1) vertices stored one after another in tabX/tabY,
                    ' and a type in Vy(ix-1): "O" rings count +1 and "H" rings count -1 when they
                    ' contain the point.
                    For ix = 1 To nbrLines
                        itExpRep = Vx(ix - 1)
                        phY = Vy(ix - 1)

                        txMin = 0
                        notOutsideZone = False
                        txMin = 0
                        ' Ray-casting test: each pair of consecutive vertices of this ring forms
                        ' an edge, and txMin counts the edges that lie below the point at its
                        ' longitude.
                        For tx = itExpCut To itExpCut + itExpRep - 2
                            ' The product is positive only when lonO lies strictly between the two
                            ' edge longitudes, in either direction; near-vertical edges are
                            ' skipped to avoid dividing by almost zero.
                            If (tabX(tx + 1) - lonO)*(lonO - tabX(tx)) > 0 And Math.Abs(tabX(tx + 1) - tabX(tx)) > 0.000001 Then
                                ' Linear interpolation of the edge's latitude at lonO. Example: an
                                ' edge from (lon 0, lat 0) to (lon 2, lat 0) gives predx 0 at lonO
                                ' 1, below a point at lat 1, so it counts.
                                predx = (tabY(tx + 1) - tabY(tx))/(tabX(tx + 1) - tabX(tx))*(lonO - tabX(tx)) + tabY(tx)
                                If predx < latO Then txMin += 1
                            End If
                        Next
                        ' itExpCut moves past this ring's vertices so the next ring starts at its
                        ' own first vertex.
                        itExpCut += itExpRep
                        ' An odd crossing count means the point is inside the ring; for a square
                        ' from 0 to 2 holding point (1,1), only the bottom edge counts, txMin is
                        ' 1, so it is inside.
                        If txMin = 1 Or txMin Mod 2 = 1 Then
                            notOutsideZone = True
                        End If

                        ' A point in one outer ring and none of its holes ends with it = 1; a
                        ' point in a hole of that ring ends with 0.
                        If notOutsideZone Then
                            If phY = "O" Then it += 1
                            If phY = "H" Then it -= 1
                        End If
                    Next ix
                    ' This uses the outer iExpRep (the user's choice), not itExpRep, which held
                    ' ring sizes inside the loop.
                    Select Case iExpRep
                        Case 1
                            'Insert only the points inside the zone
                            If it = 1 Then
                                sba.Append(sep & SnN(dv(ii)("COBS_BASEID")))
                                sid.Append(sep & SnN(dv(ii)("COBS_ID")))
                                sep = ","
                            End If
                        Case 2
                            'Insert only if the point outside the zone
                            If it = 0 Then
                                sba.Append(sep & SnN(dv(ii)("COBS_BASEID")))
                                sid.Append(sep & SnN(dv(ii)("COBS_ID")))
                                sep = ","
                            End If
                    End Select
                Next ii
                ' The collected keys are written as comma-separated lists; both lists share the
                ' same order, so the n-th base ID pairs with the n-th ID.
                MarqAllFast(myUserID, "COBS", sba.ToString, sid.ToString)
                sba.Clear()
                sid.Clear()

                ' The filter is replaced: "COBS_ID = -1" matches nothing by itself, so with the OR
                ' below only rows marked for this user in SYS_MARQ come back.
                criterlist = ""
                whereSQL = "COBS_ID = -1 "
                If InStr(errMsg, "JOIN SYS_MARQ") = 0 Then
                    ' The mark table is joined on base ID and ID, matching the pairs written by
                    ' MarqAllFast.
                    fromSQL = Bracketed(fromSQL) & " LEFT JOIN SYS_MARQ AS MCOBS ON " &
                              "OBVEVIO_COBS.COBS_BASEID = MCOBS.M_BID AND OBVEVIO_COBS.COBS_ID = MCOBS.M_ID"
                    whereSQL = OrClause(whereSQL, "MCOBS.M_USR = '" & Replace(myUserID, "'", "''") & "' AND MCOBS.M_TAB = 'COBS' ")
                End If

                msgHope = ActionMakeDataTable(dbMain, tName, selectSQL, fromSQL, whereSQL, orderSQL, 0, False, True)

                ' Marks pointing at observations that no longer exist are tagged with a fresh
                ' timestamp in M_NOM, then every SYS_MARQ row with that exact timestamp is
                ' deleted.
                If nbrCobs = "0" Then
                    clauseTemp = FullTimeStamp(Now)
                    msgHope = ActionNonQuery(dbMain, "UPDATE SYS_MARQ AS MCOBS LEFT JOIN OBVEVIO_COBS ON " &
                                                     "OBVEVIO_COBS.COBS_BASEID = MCOBS.M_BID AND OBVEVIO_COBS.COBS_ID = MCOBS.M_ID " &
                                                     "SET MCOBS.M_NOM = " & SON(clauseTemp, False), "MCOBS.M_USR = '" & Replace(myUserID, "'", "''") &
                                                     "' AND MCOBS.M_TAB = 'COBS' AND OBVEVIO_COBS.COBS_ID IS NULL", True)
                    msgHope = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", "M_NOM = " & SON(clauseTemp, False), True)
                End If

            End If

            ' The default view is taken again because the spatial branch may have refilled tName.
            dvName = tName.DefaultView
            maxRix = dvName.Count - 1
            ' orderClause is set by the footer-click handler, so a new sort takes effect here.
            dvName.Sort = orderClause

            DboName.RowDivider.Style = LineStyleEnum.Single
            DboName.DataSource = dvName
            With DboName
                .ValueMember = "COBS_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True
                .DropDownWidth = Mscale(880)
            End With

            en = DboName.Splits(0).DisplayColumns

            ' Only the five listed columns (separated by §) stay visible and get the shared style;
            ' all other columns remain bound but hidden.
            For Each eo In en
                If Not IsAmong(eo.Name, "TAXO_LATIN_C§TAXO_VERNACUL§COBS_DATE§COBS_BASEID§COBS_ID") Then
                    eo.Visible = False
                Else
                    eo.Visible = True
                    eo.Style.BackColor = Color.FromArgb(206, 253, 214)
                    eo.AllowSizing = False
                    eo.Style.HorizontalAlignment = AlignHorzEnum.Center
                End If
            Next eo

            ' These indexers take column names directly, so each of the five columns must exist in
            ' the select clause or an exception reaches the Catch.
            en("TAXO_LATIN_C").Width = Mscale(260)
            en("TAXO_VERNACUL").Width = Mscale(260)
            en("COBS_DATE").Width = Mscale(120)
            en("COBS_BASEID").Width = Mscale(120)
            en("COBS_ID").Width = Mscale(120)

            en("TAXO_LATIN_C").DataColumn.FooterText = "NOM LATIN COMPLET"
            en("TAXO_VERNACUL").DataColumn.FooterText = "NOM VERNACULAIRE"
            en("COBS_DATE").DataColumn.FooterText = "DATE OBSERV."
            en("COBS_BASEID").DataColumn.FooterText = "ID. BASE"
            en("COBS_ID").DataColumn.FooterText = "ID. OBSE."

            ' The column currently used for display and sorting is tinted differently from the
            ' other visible columns.
            en(nameField).Style.BackColor = Color.FromArgb(240, 230, 204)

            ' HoldFields keeps the column layout set above from being rebuilt by later data
            ' binding.
            DboName.HoldFields()

            ' The record whose base ID and ID match the saved current keys is reselected; if it is
            ' no longer in the set, the first row is used.
            If dvName.Count > 0 Then
                ii = 0
                For it = 0 To dvName.Count - 1
                    If SnN(dvName(it)("COBS_BASEID")) = currentBaseID And LnN(dvName(it)("COBS_ID")) = currentID Then
                        ii = it
                        Exit For
                    End If
                Next it
                DboName.SelectedIndex = ii
                DatNameReposition(ii)
            Else
                LblNo.Text = "0"
                DboName.Text = ""
                DatNameReposition(0)
            End If

            ' LblCount shows the number of table rows, while the "interior" message counts rows in
            ' the view.
            LblCount.Text = tName.Rows.Count
            If iExpRep = 1 Then
                ShowTxtMsg(Me, "Seules les " & CStr(dvName.Count) & " observations intérieures subsistent dans l'extrait, " &
                                       "les autres observations récupérées ont été supprimées", False, False)
            End If
            ' nbrCobs holds the total observation count; the next spatial run tests it to decide
            ' whether orphan marks are purged.
            nbrCobs = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_COBS", "", True)
            flag = "READY"

        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows row rowIndex of dvName, copies its keys to the current* fields and publishes its
    ''' position to other forms.
    ''' </summary>
    Public Sub DatNameReposition(ByVal rowIndex As Integer)

        Dim R As DataRow = Nothing
        Dim reposNR As DataView = Nothing
        Dim msgPop As String
        Dim latP, lonP As String

        ' currentRix is updated before the range check, so an out-of-range index still moves it
        ' even though nothing is displayed.
        currentRix = rowIndex

        Try
            If tName.Rows.Count > 0 Then
                ' When the table has no rows, R stays Nothing and GenerateReposition is still
                ' called, with no row.
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub
                R = dvName(rowIndex).Row
            End If

            GenerateReposition(Me, Fra0, Stt, R, reposNR)

            DbuTaxo.Visible = False
            TxtTaxo.Visible = True

            'Copy current DATxx variables
            If R IsNot Nothing Then

                ' Column names are built from tabRad, while later reads use fixed COBS_ names.
                currentBaseID = SnN(R(tabRad & "_BASEID"))
                currentID = LnN(R(tabRad & "_ID"))
                currentTaxoID = LnN(R(tabRad & "_TAXO_ID"))
                currentName = SnN(R(nameField))
                currentCategID = LnN(R("TAXO_CATEG_CHOI_ID"))
                currentTaxNorm = SnN(R("TAXO_TEMP2"))
                currentMNHN = SnN(R("TAXO_MNHN_ID"))

                TxtTaxo.Font = New Font(TxtTaxo.Font, FontStyle.Regular)
                TxtTaxo.ForeColor = Color.FromArgb(0, 130, 0)
                ' Validity code 81 shows the taxon in bold; any code other than 81 or 82 uses a
                ' lighter green, matching the row styling in the list.
                If LnN(R("TAXO_VALI_CHOI_ID")) = "81" Then
                    TxtTaxo.Font = New Font(TxtTaxo.Font, FontStyle.Bold)
                End If
                If Not (LnN(R("TAXO_VALI_CHOI_ID")) = 81 Or LnN(R("TAXO_VALI_CHOI_ID")) = 82) Then
                    TxtTaxo.ForeColor = Color.FromArgb(89, 155, 95)
                End If

                TxtTaxoCateg.Text = ChoiName(currentCategID)
                latP = SnN(R("COBS_LAT"))
                lonP = SnN(R("COBS_LON"))
                msgPop = ""
                'Copy actual position en mémoire available for all form
                gCurLat = latP
                gCurLon = lonP
                gCurCar = ""
                gCurAddress = ""
                gCurOrigin = "observation COBS en cours"
                msgPop = "L'observation COBS devient le point en cours ..."
                MDIMsg(msgPop, "")
            End If

            ' The position label is one-based; it is forced to 0 when the count label shows no
            ' records.
            LblNo.Text = (rowIndex + 1).ToString
            If LblCount.Text = "0" Then LblNo.Text = "0"
            ' Fra0's height is saved so the one-shot timer can restore it after GenerateReposition
            ' may have changed the layout.
            iFra0Height = Fra0.Height
            TimFra0.Enabled = True

            ' The map form and the table view form are told to follow the new record only when
            ' they are open; the table view must also be showing this module.
            If UCase(gOKGoomCobs) = "TRUE" And fGOOM IsNot Nothing Then fGOOM.CmdGeomeClick()
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then fTTMP.TTMPReposition()

            LblLatin.Text = "Nom latin"

        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " & exMsg, vbExclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' One-shot: the timer turns itself off before restoring the saved height.
    ''' </summary>
    Private Sub TimFra0_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimFra0.Tick
        TimFra0.Enabled = False
        Fra0.Height = iFra0Height

    End Sub

    Private Sub CmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBack.Click
        Try
            ' blockedEvent stops the list's selection-change handler from repositioning again
            ' while Initialize sets the selection.
            blockedEvent = True
            Initialize()
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub DboName_FetchRowStyle(ByVal sender As Object,
                                      ByVal e As C1.Win.C1List.FetchRowStyleEventArgs) _
            Handles DboName.FetchRowStyle

        ' Same rule as in DatNameReposition: 81 bold, anything but 81 or 82 lighter green.
        If DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Then e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
        If Not (DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Or DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 82) _
            Then e.CellStyle.ForeColor = Color.FromArgb(89, 155, 95)

    End Sub

    Private Sub DboName_ColFootClick(ByVal sender As Object, ByVal e As C1.Win.C1List.ColEventArgs) _
        Handles DboName.ColFootClick

        Dim colBefore As Integer
        Dim orderTemp As String

        ' A ColIndex of -1 does not point at a column, so the click is ignored.
        colBefore = e.ColIndex
        If colBefore = -1 Then Exit Sub
        nameField = DboName.Columns(colBefore).DataField
        orderTemp = nameField
        ' Columns whose names contain "DAT" sort newest first; base ID and ID are always appended
        ' as tie-breakers, so the order is fully defined.
        If orderTemp Like "*DAT*" Then orderTemp = orderTemp & " DESC"
        orderClause = orderTemp & "," & tabRad & "_BASEID," & tabRad & "_ID"
        nameField = DboName.Columns(colBefore).DataField
        ' The current row's keys are saved before rebuilding so Initialize can find and reselect
        ' the same record under the new sort.
        If dvName IsNot Nothing AndAlso currentRix >= 0 AndAlso currentRix < dvName.Count Then
            currentBaseID = dvName(currentRix)("COBS_BASEID")
            currentID = dvName(currentRix)("COBS_ID")
            currentName = SnN(dvName(currentRix)(nameField))
        End If
        Initialize()
        blockedEvent = False
    End Sub

    Private Sub DboName_FetchCellTips()

    End Sub

    Private Sub DboName_Changed(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles DboName.SelectedValueChanged

        ' Set during programmatic moves so those moves do not trigger a second reposition.
        If blockedEvent Then Exit Sub

        MouseWait()
        blockedEvent = True
        ' DatNameReposition runs before the flag is cleared, so selection changes it causes are
        ' ignored.
        If Not DboName.SelectedValue = Nothing Then DatNameReposition(DboName.SelectedIndex)
        blockedEvent = False
        MouseBack()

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

        currentRix -= 1
        ' Moving back from the first row stays on row 0.
        If currentRix < 0 Then currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovNextClick()
        MouseWait()
        blockedEvent = True

        currentRix += 1
        ' Moving forward from the last row stays on maxRix, set by Initialize from the view count.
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

    Private Sub CmdTtemp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdTtemp.Click

        ' An open table view is closed first, so only one is active and it is rebuilt for this
        ' module.
        If fTTMP IsNot Nothing Then
            fTTMP.Close()
            fTTMP = Nothing
        End If
        gTTMPRad = tabRad
        ' The selection passed to the table view is the last bracketed part of the extraction
        ' combo's text.
        gTTMPSel = LastBracketPair(CboExtract.Text)
        fTTMP = New FrmTTMP
        fTTMP.MdiParent = Me.MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE COBS"
        fTTMP.Show()
        fTTMP.BringToFront()
        fTTMP.TTMPReposition()

    End Sub

End Class
