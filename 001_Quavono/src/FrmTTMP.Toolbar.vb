' Event handlers and helpers for a tabular view form, covering field picking, toolbar actions and
' an import template. Fields are picked by moving rows from LstAllF into LstMyF by drag-and-drop,
' the add and delete buttons, or text search. Most toolbar handlers first set the form-wide
' wTTMPSeq (column sequence), wTTMPWidths (column widths) or wTTMPSort (sort), then call
' TTMPMake(1) to rebuild the view from them, so those fields must be set before that call. The
' import-template action swaps these fields out temporarily and restores them with a second
' rebuild.
Imports System.Drawing.Drawing2D
Imports System.IO
Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses where SetProgressBarText draws the percentage: a fixed 5-pixel left margin or
    ''' horizontally centred.
    ''' </summary>
    Public Enum ProgressBarTextLocation
        Left
        Centered
    End Enum


    '====================
    ' DRAG AND DROP LIGNES 
    '====================
    Private Sub LstMyF_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstMyF.DragDrop
        ' Converts the screen drop point to grid coordinates; HitTest returns -1 when the drop
        ' lands below the last row.
        Dim p As Point = LstMyF.PointToClient(New Point(e.X, e.Y))
        dragIndex = LstMyF.HitTest(p.X, p.Y).RowIndex
        ' vdrag names the grid the drag started from; a drag within LstMyF reorders rows, while
        ' any other source adds a row.
        If vdrag = "LstMyF" Then
            If e.Effect = DragDropEffects.Move Then
                dragRow = e.Data.GetData(GetType(DataGridViewRow))
                ' Dropping past the rows targets the last index; because one row is removed before
                ' inserting, that index equals the new count, so with 5 rows the row goes to index
                ' 4, the end.
                If dragIndex < 0 Then
                    dragIndex = LstMyF.RowCount - 1
                End If
                ' fromIndex is the row recorded when the drag began; it is removed before
                ' inserting so the row is not duplicated.
                LstMyF.Rows.RemoveAt(fromIndex)
                LstMyF.Rows.Insert(dragIndex, dragRow)
                LstMyF.ClearSelection()
                LstMyF.Rows(dragIndex).Selected = True
            End If
        Else
            If e.Effect = DragDropEffects.Move Then
                ' For a new row, RowCount (not RowCount - 1) appends after the current last row.
                If dragIndex < 0 Then
                    dragIndex = LstMyF.RowCount
                End If
                Dim nomC As String = dragRow.Cells(0).Value
                ' Names shown with the five-character "ΔEE  " prefix are compared and stored
                ' without it.
                If nomC Like "ΔEE  *" Then nomC = Mid(nomC, 6, Len(nomC) - 5)
                ' Walks backwards so RemoveAt does not shift rows still to be checked; any
                ' existing row with the same name is dropped, keeping names unique in LstMyF.
                For i = LstMyF.Rows.Count - 1 To 0 Step -1
                    If LstMyF.Rows(i).Cells(0).Value = nomC Then
                        LstMyF.Rows.RemoveAt(i)
                    End If
                Next
                nomC = dragRow.Cells(0).Value
                If nomC Like "ΔEE  *" Then nomC = Mid(nomC, 6, Len(nomC) - 5)
                LstMyF.Rows.Insert(dragIndex, New Object() {nomC, dragRow.Cells(1).Value})
                LstAllF.ClearSelection()
                LstMyF.ClearSelection()
                LstMyF.Rows(dragIndex).Selected = True
            End If
        End If
    End Sub


    '=================================
    ' Déplacement manuel vers Choisies
    '=================================
    Private Sub CmdAddF_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdAddF.Click
        Dim i, j As Integer
        Dim rcd As DataGridViewRow
        Dim rcd2 As DataGridViewRow
        Dim wF As String
        Dim wChain As String = ""

        ' Builds a comma list of the selected names with the prefix removed, e.g. "A,B" after
        ' LastCharOff trims the trailing comma.
        If LstAllF.SelectedRows.Count = 0 Then Exit Sub

        For i = LstAllF.SelectedRows.Count - 1 To 0 Step -1
            rcd = LstAllF.SelectedRows(i)
            wF = rcd.Cells(0).Value
            If wF Like "ΔEE *" Then wF = Mid(wF, 6, Len(wF) - 5)
            wChain = wChain & wF & ","
        Next i

        wChain = LastCharOff(wChain)

        ' Removes rows already holding any of those names, so re-adding a field moves it instead
        ' of duplicating it.
        For i = LstMyF.Rows.Count - 1 To 0 Step -1
            rcd2 = LstMyF.Rows(i)
            If IsAmong(rcd2.Cells(0).Value, wChain) Then LstMyF.Rows.RemoveAt(i)
        Next i
        LstMyF.Refresh()

        j = 0
        ' Inserts at the first selected row of LstMyF, or at the top if nothing is selected; j
        ' increases after each insert, so two picks starting at index 2 land at 2 and 3.
        If LstMyF.SelectedRows.Count > 0 Then j = LstMyF.SelectedRows(0).Index
        For i = LstAllF.SelectedRows.Count - 1 To 0 Step -1
            rcd = LstAllF.SelectedRows(i)
            wF = rcd.Cells(0).Value
            If wF Like "ΔEE *" Then wF = Mid(wF, 6, Len(wF) - 5)
            LstMyF.Rows.Insert(j, New String() {wF, rcd.Cells(1).Value})
            j = j + 1
        Next i

        LblMyFCount.Text = LstMyF.Rows.Count

    End Sub
    Private Sub CmdDeleteF_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdDeleteF.Click
        Dim rcd As DataGridViewRow
        Dim x As Integer = -1


        If LstMyF.SelectedRows.Count = 0 Then Exit Sub

        ' Removes every selected row from LstMyF, then refreshes the count label from what
        ' remains.
        For Each rcd In LstMyF.SelectedRows
            LstMyF.Rows.Remove(rcd)
        Next

        LstMyF.ClearSelection()

        LblMyFCount.Text = LstMyF.Rows.Count

    End Sub

    Private Sub DgvTTMP_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
    Handles DgvTTMP.ColumnHeaderMouseClick

        Dim x As Integer
        x = e.ColumnIndex

        ' Keeps the sort expression of the data view in wTTMPSort so later rebuilds can reuse the
        ' user's header sort.
        wTTMPSort = dvTTMP.Sort

        MDIMsg("Tri manuel : la sélection des lignes à chaque changement de fiche est désactivée ...  ", "")

    End Sub

    Private Sub TooOpen_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles TooOpen.Click
        Dim tabT, tabF, tabC As String
        Dim ok As String
        Dim noRub As String = ""

        tabT = ""
        tabF = ""
        tabC = ""
        ' The call receives separate variables for tabT, tabF and tabC, while noRub is shared by
        ' every other slot.
        ok = OpenRecordedQuery(tabRad, tabT, noRub, noRub, noRub, noRub, noRub, noRub, tabF, noRub, tabC, noRub)
        ' The query is applied only when tabT is non-empty: its field sequence and widths replace
        ' the current ones before the rebuild.
        If tabT <> "" Then
            wTTMPSeq = tabF
            wTTMPWidths = tabC
            TTMPMake(1)
        End If

    End Sub

    Private Sub TooExport_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles TooExport.Click

        ' Keeps a single export window as an MDI child, creating it on first use and bringing it
        ' forward afterwards.
        If fEXPO Is Nothing Then
            fEXPO = New FrmExpo
            fEXPO.MdiParent = fMDI
            fEXPO.Show()
        Else
            fEXPO.BringToFront()
        End If


    End Sub

    Private Sub TooDefault_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles TooDefault.Click

        Dim wID As Integer
        Dim wC As String

        ' Starts from the standard column sequence for the current table.
        wTTMPSeq = ColSeqLists("TSTD", tabRad, "", "", "")
        wC = ""
        ' For OBSE with an open observation form, if the current record's choice abbreviation
        ' starts with "ZZZ", that choice's CHOI_COMMENT overrides the sequence; an empty comment
        ' keeps the standard one.
        If fOBSE IsNot Nothing Then
            If tabRad = "OBSE" Then
                wID = fOBSE.currentRec("OBSE_PCOLE_CHOI_ID")
                If ChoiAbbr(wID) Like "ZZZ*" Then
                    wC = ActionScalar(dbMain, "SELECT CHOI_COMMENT FROM OBVEVIO_CHOI", "CHOI_ID = " & wID.ToString, True)
                End If
            End If
        End If
        If wC <> "" Then
            wTTMPSeq = wC
        End If
        TTMPMake(1)

    End Sub
    Private Sub TooDefSort_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles TooDefSort.Click

        ' Clears the sort and stores the empty value as the user's parameter under the table name
        ' plus "TTMPSort" before rebuilding.
        wTTMPSort = ""
        StoreParameter(myUserID, tabRad & "TTMPSort", wTTMPSort, "")
        TTMPMake(1)

    End Sub

    Private Sub TooImpatt_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles TooImpatt.Click
        Dim v2 As String
        Dim v, wT, wC, wF As String
        Dim tabV() As String
        Dim wI As String
        Dim i, j As Integer
        Dim x As String
        Dim wA, wB, wD As String
        Dim tttmp2 As DataTable

        ' Only OBSE builds a template; every other table jumps to L1 and shows the not-available
        ' message.
        Select Case tabRad
            Case "OBSE"
                Dim ep2 As MsgBoxResult
                ep2 = MsgBox("Voulez-vous un modèle d'importation pour CRÉER des observations (Oui) ou pour en MODIFIER (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "OBJET DU MODELE")
                If ep2 = MsgBoxResult.Yes Then
                    MsgBox("Vous devez dans ce cas vider la colonne des identifiants OBSE_ID, et conserver toutes les colonnes de données nécessaires (voir aide de Zentadex).", MsgBoxStyle.Information, "IMPORTANT")
                Else
                    MsgBox("Vous devez dans ce cas renseigner la colonne des identifiants OBSE_ID, MAIS NE CONSERVER QUE LES COLONNES DES DONNEES A MODIFIER (supprimer celles qui ne changent pas) !", MsgBoxStyle.Information, "TRES IMPORTANT")
                End If
            Case "SITE"
                GoTo L1
            Case Else
                GoTo L1
        End Select


        ' Saves the current sequence and widths so the view can be restored after the template is
        ' produced.
        wA = wTTMPSeq
        wB = wTTMPWidths

        tttmp2 = New DataTable
        tttmp2 = tTTMP.Copy

        x = ""
        v2 = ""
        For i = 0 To tttmp2.Columns.Count - 1
            x = x & v2 & tttmp2.Columns(i).ColumnName
            v2 = ","
        Next

        'NAOPRET TAXO CODE RELV_CODE SITE_CODE HABI_CODE OBSV_ID DETM_ID
        wT = "OBSE_ID,OBSE_NOM,TAXO_LATIN_C,RELV_NOM,SITE_NOM,OBSE_IMPORTHABI,OBSV_LIBEL,DETM_LIBEL,OBSE_IMPORTDATE,OBSE_NOMBRE,OBSE_PCOLE_CHOI,OBSE_CONFID_CHOI,OBSE_VALIDAT_CHOI"
        ' Puts the required import columns first, followed by the current view's columns, with
        ' repeats removed by DeduplicatedCsChain.
        wF = DeduplicatedCsChain(wT & "," & x)

        wC = ""
        ' Gathers names matching these patterns into wC, leaving out the one display column kept
        ' for each lookup (TAXO_LATIN_C, RELV_NOM, SITE_NOM, OBSV_LIBEL, DETM_LIBEL).
        For y = 0 To tttmp2.Columns.Count - 1
            wI = tttmp2.Columns(y).ColumnName
            If wI Like "TAXO_*" And wI <> "TAXO_LATIN_C" Then wC = wC & wI & ","
            If wI Like "HABI_*" Then wC = wC & wI & ","
            If wI Like "RELV_*" And wI <> "RELV_NOM" Then wC = wC & wI & ","
            If wI Like "SITE_*" And wI <> "SITE_NOM" Then wC = wC & wI & ","
            If wI Like "OBSV_*" And wI <> "OBSV_LIBEL" Then wC = wC & wI & ","
            If wI Like "DETM_*" And wI <> "DETM_LIBEL" Then wC = wC & wI & ","
            If wI Like "OBSE_DAT*" Then wC = wC & wI & ","
            wT = "OBSE_NBRMAXI,OBSE_NBRMINI,OBSE_NBRMOY,OBSE_TIME2,OBSE_X,OBSE_Y,OBSE_ZP,OBSE_MGRS1,OBSE_MGRS2,OBSE_L93F1,OBSE_L93F5,OBSE_L93F10,OBSE_CREA_USER,OBSE_LMOD_USER"
            If IsAmong(wI, wT) Then wC = wC & wI & ","
            ' Names containing "¤" are gathered too, unless they contain "O¤".
            If InStr(wI, "¤") > 0 And InStr(wI, "O¤") = 0 Then wC = wC & wI & ","
        Next y
        wC = LastCharOff(wC)
        ' ReducedCsChain combines the full list with the gathered names; OBSE_DATE is then
        ' appended so the view still carries it.
        wC = ReducedCsChain(wF, wC)
        wC = wC & ",OBSE_DATE"
        wTTMPSeq = wC
        tabV = Split(wC, ",")
        wD = ""
        ' Builds one width of 100 per column, e.g. three columns give "100,100,100".
        For y = 0 To tabV.Length - 1
            wD = wD & "100,"
        Next y
        wTTMPWidths = LastCharOff(wD)

        ' Rebuilds the view with the template columns, then copies the resulting table so it can
        ' be written out.
        TTMPMake(1)
        tttmp2 = Nothing

        tttmp2 = tTTMP.Copy

        ' Overwrites the template file in the user folder, written tab-separated in ISO-8859-1.
        Dim y2 As StreamWriter = New StreamWriter(BackSlashed(appUserFolder) & "Zentadex_Modèle_Import.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))
        y2.WriteLine("ZENTADEX_SHEET_IMPORT")
        y2.WriteLine("OBSE")
        y2.WriteLine("Ce tableau est SIMPLEMENT un modèle d'importation de données d'observations produit à partir de la vue en tableau")

        v = ""
        v2 = ""
        For i = 0 To tttmp2.Columns.Count - 1
            x = tttmp2.Columns(i).ColumnName
            ' OBSE_DATE, HABI_CATEG_CHOI_ID and HABI_CODE are left out; OBSE_IMPORTDATE is renamed
            ' to OBSE_DATE, so excluding the real OBSE_DATE avoids two columns with that header.
            If x <> "OBSE_DATE" And x <> "HABI_CATEG_CHOI_ID" And x <> "HABI_CODE" Then
                ' Display columns are renamed to the OBSE identifier fields they stand for in an
                ' import.
                If x = "TAXO_LATIN_C" Then x = "OBSE_TAXO_ID"
                If x = "RELV_NOM" Then x = "OBSE_RELV_ID"
                If x = "SITE_NOM" Then x = "OBSE_SITE_ID"
                If x = "OBSE_IMPORTHABI" Then x = "OBSE_HABI_ID"
                If x = "OBSV_LIBEL" Then x = "OBSE_OBSV_ID"
                If x = "DETM_LIBEL" Then x = "OBSE_DETM_ID"
                If x = "OBSE_IMPORTDATE" Then x = "OBSE_DATE"
                v = v & v2 & x
                v2 = vbTab
            End If
        Next
        y2.WriteLine(v)

        v = ""
        v2 = ""
        For i = 0 To tttmp2.Columns.Count - 1
            x = tttmp2.Columns(i).ColumnName
            If x <> "OBSE_DATE" And x <> "HABI_CATEG_CHOI_ID" And x <> "HABI_CODE" Then
                ' The second line takes ydefi by the table's original column index, so ydefi must
                ' follow the same column order as tttmp2.
                v = v & v2 & ydefi(i)
                v2 = vbTab
            End If
        Next
        y2.WriteLine(v)

        ' The same three columns are dropped from the table so each data row lines up with the two
        ' header lines above.
        If tttmp2.Columns("OBSE_DATE") IsNot Nothing Then tttmp2.Columns.Remove("OBSE_DATE")
        If tttmp2.Columns("HABI_CATEG_CHOI_ID") IsNot Nothing Then tttmp2.Columns.Remove("HABI_CATEG_CHOI_ID")
        If tttmp2.Columns("HABI_CODE") IsNot Nothing Then tttmp2.Columns.Remove("HABI_CODE")
        For j = 0 To tttmp2.Rows.Count - 1
            v = ""
            v2 = ""
            For i = 0 To tttmp2.Columns.Count - 1
                ' Each value passes through SnN and then OddCharOff before it is joined with tabs.
                x = SnN(tttmp2.Rows(j)(tttmp2.Columns(i).ColumnName))
                x = OddCharOff(x)
                v = v & v2 & x
                v2 = vbTab
            Next
            y2.WriteLine(v)
        Next
        y2.Close()

        ' Restores the saved sequence and widths and rebuilds, returning the view to how it was
        ' before.
        wTTMPSeq = wA
        wTTMPWidths = wB
        TTMPMake(1)

        ' Reads back the whole file so the clipboard gets exactly what was written.
        v = System.IO.File.ReadAllText(BackSlashed(appUserFolder) & "Zentadex_Modèle_Import.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
        Clipboard_SetText(v)

        MsgBox("Un modèle général de tableau à importer (création ou modification) a été bâti à partir de cette vue en tableau, en assurant la présence des champs nécessaires et en ôtant les champs non pertinents. Il se trouve dans le presse-papier, prêt à être collé dans un tableau Excel ou LibreOffice." & vbCrLf & "ATTENTION aux différences entre création et modification !", MsgBoxStyle.Information, "MODELE D'IMPORTATION")
        Exit Sub
L1:
        MsgBox("Fonction d'assistance pour la sélection des champs à importer : non encore disponible", MsgBoxStyle.Information, "EN COURS DE DEVELOPPEMENT")

    End Sub

    Private Sub CmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSearch.Click

        Dim wTxt As String
        Dim v As String
        Dim r, c As Integer
        Dim tr As Boolean

        wTxt = UCase(TxtSearch.Text)


        ' Resumes after the previous hit and wraps to row 0 past the end; with 10 rows a previous
        ' hit at 9 restarts at 0, and -1 (no hit) becomes 0.
        If rowIndex0 + 1 > LstAllF.RowCount - 1 Then
            rowIndex0 = 0
        Else
            rowIndex0 = rowIndex0 + 1
        End If
        tr = False
        ' Scans up to the second-to-last row, matching the trimmed upper-case text anywhere in a
        ' cell; the first hit becomes the current cell and is remembered for the next click.
        For r = rowIndex0 To LstAllF.RowCount - 2
            For c = 0 To LstAllF.ColumnCount - 1
                v = UCase(LstAllF.Rows(r).Cells(c).Value.ToString())
                If v Like "ΔEE  *" Then v = Mid(v, 6, Len(v) - 5)
                If InStr(v, Trim(wTxt)) > 0 Then
                    LstAllF.CurrentCell = LstAllF.Rows(r).Cells(c)
                    rowIndex0 = r
                    tr = True
                    Exit For
                End If
            Next
            If tr Then
                Exit For
            End If
        Next
        ' On no match the position becomes -1 so the next search restarts from the top.
        If tr = False Then
            rowIndex0 = -1
            LstAllF.ClearSelection()
        End If

    End Sub

    Private Sub TxtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Dim wTxt As String
        Dim tv As String
        Dim tr, tc As Integer
        Dim tt As Boolean

        ' Clearing the box resets the search to the first row.
        If TxtSearch.Text = "" Then
            rowIndex0 = 0
            colIndex0 = 0
        End If
        wTxt = UCase(TxtSearch.Text)

        If rowIndex0 < 0 Or rowIndex0 > LstAllF.RowCount - 1 Then
            rowIndex0 = 0
        End If

        tt = False
        ' Searches from the last hit onward, so typing more characters refines at the same row or
        ' moves forward; a cell matches when it starts with the typed text, and an empty text
        ' matches the first cell.
        For tr = rowIndex0 To LstAllF.RowCount - 1
            For tc = 0 To LstAllF.ColumnCount - 1
                tv = UCase(LstAllF.Rows(tr).Cells(tc).Value.ToString())
                If tv Like "ΔEE  *" Then tv = Mid(tv, 6, Len(tv) - 5)
                If Mid(tv, 1, Len(wTxt)) = wTxt Then
                    LstAllF.CurrentCell = LstAllF.Rows(tr).Cells(tc)
                    rowIndex0 = tr
                    tt = True
                    Exit For
                End If
            Next
            If tt Then
                Exit For
            End If
        Next

        If tt = False Then
            rowIndex0 = -1
            LstAllF.ClearSelection()
        End If


    End Sub
    Private Sub SetProgressBarText(ByVal Location As ProgressBarTextLocation)
        ' Draws directly on the main window's progress bar in white 10-point text using the form's
        ' font.
        Using g As Graphics = fMDI.ProPCent.CreateGraphics() ' Create the text to draw.
            Dim MyText As String = fMDI.ProPCent.Value & "%"
            Using f As New Font(Me.Font.Name, 10, FontStyle.Regular), b As New SolidBrush(Color.White)
                ' The y position centres the text vertically; for Centered, x is half the bar
                ' width minus half the measured width of the value.
                g.DrawString(MyText, f, b, New PointF(If(Location = ProgressBarTextLocation.Left, 5, fMDI.ProPCent.Width / 2 - (g.MeasureString(fMDI.ProPCent.Value, f).Width / 2.0)), fMDI.ProPCent.Height / 2 - (g.MeasureString(fMDI.ProPCent.Value, f).Height / 2.0))) ' Determine the location of the start of the text string to draw. This will center the text string.
            End Using
        End Using
    End Sub

End Class
