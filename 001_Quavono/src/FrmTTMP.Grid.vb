' Handles the events of the presentation grid form: saving the current query context to a text
' file, copying grid cells to the clipboard, moving the owning module's record to the row picked
' in DgvTTMP, and dragging field rows between LstAllF and LstMyF. tabRad chooses which module form
' (fCHOI, fCOBS, fHABI, fOBSE, fRELV, fSITE, fSRCE, fTAXO) supplies SQL text, ordering and the
' DataTable to search. wTTMPSeq, a comma-separated list of column names, is shared: TooSave writes
' it, and SelectionChanged uses it to turn a column name into a cell index. blockedEvent lets Tmu1
' select every cell without SelectionChanged reacting. fromIndex, dragRect, vdrag and bitmapCursor
' are set on mouse down and then read by MouseMove and GiveFeedback during a drag.
#Region "Imports"
Imports System.IO
Imports System.Windows.Forms

#End Region

Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    'DESCRIPTION
    '		Gestion du tableau modulable de présentation

    '		Déclaration des variables de la page.

    ' MY variables


    Private Sub TooSave_Click(sender As System.Object, e As System.EventArgs) Handles TooSave.Click

        '		Enregistrement de la sortie TTP sur la base de données

        Dim mComs As String
        Dim tRes As String
        Dim wID As String
        ' Receives the SYS_MARQ rows read below; each of its M_ID values becomes one entry of the
        ' marked-ID line in the saved file.
        Dim dtMarq As New DataTable

        Dim wselectSQL As String
        Dim wOrderSQL As String
        Dim wCriteria As String
        Dim wOrdre As String
        Dim wWhere As String

        ' Runs first so that wTTMPSeq holds the grid's current column order before it is written
        ' to the file.
        Try
            'Mise à jour de l'ordre des colonnes -----------------------------
            TTMPColSeqMemorize()

            'Récupération des variables relatives aux tableaux---------------------------------------------------------------------
            wselectSQL = ""
            wOrderSQL = ""
            wWhere = ""
            wOrdre = ""
            wCriteria = ""

            'Mémorisation des requêtes de contexte----------------------------------
            Select Case tabRad
                ' Every branch copies the same five members from the module form that matches
                ' tabRad. If tabRad matches no case, all five strings stay empty, and the file
                ' then gets blank criteria and WHERE lines.
                Case "CHOI"
                    wselectSQL = fCHOI.selectSQL
                    wOrderSQL = fCHOI.fromSQL
                    wWhere = fCHOI.whereSQL
                    wOrdre = fCHOI.orderSQL
                    wCriteria = fCHOI.wCriteria

                Case "COBS"
                    wselectSQL = fCOBS.selectSQL
                    wOrderSQL = fCOBS.fromSQL
                    wWhere = fCOBS.whereSQL
                    wOrdre = fCOBS.orderSQL
                    wCriteria = fCOBS.wCriteria

                Case "HABI"
                    wselectSQL = fHABI.selectSQL
                    wOrderSQL = fHABI.fromSQL
                    wWhere = fHABI.whereSQL
                    wOrdre = fHABI.orderSQL
                    wCriteria = fHABI.wCriteria

                Case "OBSE"
                    wselectSQL = fOBSE.selectSQL
                    wOrderSQL = fOBSE.fromSQL
                    wWhere = fOBSE.whereSQL
                    wOrdre = fOBSE.orderSQL
                    wCriteria = fOBSE.wCriteria

                Case "RELV"
                    wselectSQL = fRELV.selectSQL
                    wOrderSQL = fRELV.fromSQL
                    wWhere = fRELV.whereSQL
                    wOrdre = fRELV.orderSQL
                    wCriteria = fRELV.wCriteria

                Case "SITE"
                    wselectSQL = fSITE.selectSQL
                    wOrderSQL = fSITE.fromSQL
                    wWhere = fSITE.whereSQL
                    wOrdre = fSITE.orderSQL
                    wCriteria = fSITE.wCriteria

                Case "SRCE"
                    wselectSQL = fSRCE.selectSQL
                    wOrderSQL = fSRCE.fromSQL
                    wWhere = fSRCE.whereSQL
                    wOrdre = fSRCE.orderSQL
                    wCriteria = fSRCE.wCriteria

                Case "TAXO"
                    wselectSQL = fTAXO.selectSQL
                    wOrderSQL = fTAXO.fromSQL
                    wWhere = fTAXO.whereSQL
                    wOrdre = fTAXO.orderSQL
                    wCriteria = fTAXO.wCriteria

            End Select

            'Identifiants de marquage
            wID = ""

            ' Reads the M_ID rows for this user and this table. Single quotes are doubled in both
            ' values, so a user ID such as ab'c becomes ab''c and the WHERE text stays valid.
            tRes = ActionMakeDataTable(dbMain, dtMarq, "M_ID", "SYS_MARQ", "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "'", "M_ID", 0, False, True)
            wID = ""
            Dim rg As Integer
            ' Builds a comma-separated list. For example, rows with M_ID 4, 9 and 12 give
            ' "4,9,12," before the next call is applied.
            For rg = 0 To dtMarq.Rows.Count - 1
                wID = wID & dtMarq.Rows(rg)("M_ID") & ","
            Next
            wID = LastCharOff(wID)
            ' When no rows are marked, "0" is stored, so the ID line in the file is never blank.
            If wID = "" Then
                wID = "0"
            End If

            'Création du fichier de mémorisation de la requête ---------------------------------------------------------------------
            With fMDI.DiaSave
                ' Changes the process-wide current directory to gReqFolder so the dialog opens in
                ' the last folder used; the change outlives this method.
                System.Environment.CurrentDirectory = gReqFolder
                .InitialDirectory = System.Environment.CurrentDirectory
                .FileName = ""
                .Title = "Enregistrer la requête"
                .DefaultExt = ".txt"
                .Filter = "Fichiers texte (*.txt)|*.txt"
                .FilterIndex = 1
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Remembers the chosen folder so the next save starts there.
                    gReqFolder = Path.GetDirectoryName(.FileName)
                    ' Opens the file for overwrite (append is False) in ISO-8859-1. Any reader of
                    ' the file must use the same encoding to get accented characters back.
                    Using myStream As StreamWriter = New StreamWriter(.FileName, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        ' Asked only after a file has been chosen. If the box is cancelled,
                        ' InputBox returns an empty string, which is written as a blank comment
                        ' line.
                        mComs = InputBox("Description ou commentaire facultatif")
                        With myStream
                            ' The file layout depends on position: 12 lines in a fixed order
                            ' starting with the "SQL2" marker. Inserting or removing a line shifts
                            ' every later field.
                            .WriteLine("SQL2")                     'Identification de la version de sauvegarde
                            .WriteLine(tabRad)                     'Table
                            .WriteLine(mComs)                      'Commentaire
                            .WriteLine(wCriteria)                       'critères WHERE
                            ' These empty lines keep their slots so the later lines stay at their
                            ' expected positions.
                            .WriteLine("")                         '
                            .WriteLine("")                         '
                            .WriteLine(wWhere)                     'critères WHERE
                            .WriteLine("")                         '
                            .WriteLine(wTTMPSeq)                   'Ordre des champs - Spécifique TTMP
                            .WriteLine(wTTMPSort)                  'Colonnes rangées (issu de wOrdre) - Spécifique TTMP
                            .WriteLine(wTTMPWidths)                'Largeur des colonnes - Spécifique TTMP. Attention ce paramètre doit TOUJOURS être positionné dernier car il est nécessairement conditionnel vu que sa valeur pourrait contenir certains caractères réservés (vbcr, ...)
                            .WriteLine(wID)                        'Liste des identifiants 'bookmarqués'
                            .Close()
                        End With
                    End Using
                End If
            End With
        Catch ex As Exception
            ' The error text is built by ErrExplain; in debug mode the stack trace is added so the
            ' message box shows where the failure happened.
            exMsg = ErrExplain("FrmTTMP TooSave", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TooSave : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub


    ''' <summary>
    ''' Copies the whole grid, column headers included, but only when OKExport allows exporting.
    ''' </summary>
    Private Sub Tmu1_Click(sender As System.Object, e As System.EventArgs) Handles Tmu1.Click

        '		LE SYSTEME COPIE TOUTES LES CELLULES.

        If OKExport = False Then
            MsgBox("Votre profil utilisateur ne permet pas cette opération", MsgBoxStyle.Information, "NON AUTORISÉ")
        Else
            ' The clipboard is cleared before the copy, so if the copy fails the clipboard is left
            ' empty rather than holding old data.
            Clipboard.Clear()
            Try
                ' SelectAll raises SelectionChanged. The flag makes that handler exit early, so
                ' selecting every cell does not move the linked module's record.
                blockedEvent = True
                DgvTTMP.SelectAll()
                ' Adds header text to the copied block, so the first pasted line holds the column
                ' titles.
                DgvTTMP.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                Clipboard.SetDataObject(DgvTTMP.GetClipboardContent)
                blockedEvent = False

            Catch ex As Exception
                ' The flag is reset on the error path too; otherwise SelectionChanged would stay
                ' disabled for the rest of the session.
                blockedEvent = False
                exMsg = ErrExplain("FrmTTMP Tmu1", ex.Message, ex.StackTrace, "")
                MsgBox("Erreur dans Tmu1 : " & ex.Message, MsgBoxStyle.Exclamation, "ERREUR")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Copies only the selected cells, then rewrites the copied text before putting it back on the
    ''' clipboard.
    ''' </summary>
    Private Sub Tmu2_Click(sender As System.Object, e As System.EventArgs) Handles Tmu2.Click

        '		LE SYSTEME COPIE LES LIGNES SELECTIONNEES (empêche le tab ascii qui ne passe pas dans excell)

        If OKExport = False Then
            MsgBox("Votre profil utilisateur ne permet pas cette opération", MsgBoxStyle.Information, "NON AUTORISÉ")
        Else
            ' With no selection, GetClipboardContent returns Nothing, and the method leaves
            ' without touching the clipboard.
            If DgvTTMP.GetClipboardContent Is Nothing Then Exit Sub
            Clipboard.SetDataObject(DgvTTMP.GetClipboardContent)

            Dim mstr As String
            mstr = Clipboard.GetText
            ' Character code 172 in the copied text is turned into a tab, and "<br>" markers
            ' become line breaks, so a paste splits cells and lines as shown in the grid.
            mstr = Replace(mstr, Chr(172), vbTab)
            mstr = Replace(mstr, "<br>", vbCrLf)
            ' SetText replaces the clipboard contents with plain text only, so the formats
            ' GetClipboardContent put there (such as HTML) are dropped.
            Clipboard.SetText(mstr)
        End If
    End Sub
    ''' <summary>
    ''' Runs each time a cell is formatted for display. The tooltip is looked up in ydefi by column
    ''' index, so ydefi needs an entry for every column index of DgvTTMP.
    ''' </summary>
    Private Sub DgvTtmp_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DgvTTMP.CellFormatting

        '		Ajout du tootip de cellule

        DgvTTMP.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = ydefi(e.ColumnIndex)

    End Sub


    ''' <summary>
    ''' Finds, in the module form that matches tabRad, the record shown in the selected grid row,
    ''' moves that module's own view to it and brings the module to the front.
    ''' </summary>
    Private Sub DgvTTMP_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DgvTTMP.SelectionChanged

        '		Sélection de la ligne et positionnement de la donnée dans le datGrid principal

        Dim mDgv As DataGridView = sender
        Dim dRow As DataGridViewRow
        Dim mIndex As Integer
        Dim r As Integer
        Dim wOrdre As String
        Dim sNum As Object = Nothing
        Dim sN1 As Object = Nothing
        Dim sN2 As Object = Nothing
        Dim ffDT As New DataTable
        Dim ffDV As DataView
        Dim ffName As String
        Dim ffOrder As String
        Dim ffKey As String
        Dim wTTMPcolSeq() As String

        'Evite les boucles de récursivité
        If blockedEvent = True Then
            Exit Sub
        End If

        'Repositionnement de la donnée dans le module associé : mémorisation de la colonne --------------
        ffName = ""
        ffKey = ""
        ' The position of a name in wTTMPSeq is used directly as the cell index in the row. This
        ' only works if wTTMPSeq matches the grid's column order, which is why TooSave refreshes
        ' it.
        wTTMPcolSeq = Split(wTTMPSeq, ",")
        If mDgv.SelectedRows.Count > 0 Then
            ' Only the first selected row is used.
            dRow = mDgv.SelectedRows(0) 'Toujours la première ligne puisque pas de multiselect
            If dRow Is Nothing = False Then
                'Positionnement de l'index de travail
                mIndex = -1

                'Mémorisation de l'ordre de tri
                Select Case tabRad

                    ' The DataView uses the module's own orderSQL, so a position in it matches the
                    ' row position the module uses. The ID cell is then compared with each view
                    ' row in turn. For example, with wTTMPSeq "NAME,DATE,OBSE_ID", r is 2 and
                    ' Cells(2) holds the ID. If the ID is found more than once, the last match
                    ' wins; if it is not found, nothing moves.
                    Case "OBSE"
                        If fOBSE Is Nothing = False Then
                            wOrdre = fOBSE.orderSQL
                            ffDV = New DataView(fOBSE.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "OBSE_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("OBSE_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    ' Moves the module to the found position, calls its
                                    ' DeblockEvent, then brings it to the front; this same
                                    ' sequence is used in every branch.
                                    fOBSE.DatNameReposition(mIndex)
                                    fOBSE.DeblockEvent()
                                    fOBSE.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne OBSE_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            ' Shown when the matching module form is not open, because there is no
                            ' table to search.
                            MDIMsg("L'observation ne peut s'afficher que si le module OBSERVATIONS est ouvert ...", "")
                        End If

                    ' Same lookup as OBSE, using RELV_ID and the fRELV module.
                    Case "RELV"
                        If fRELV Is Nothing = False Then
                            wOrdre = fRELV.orderSQL
                            ffDV = New DataView(fRELV.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "RELV_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("RELV_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    fRELV.DatNameReposition(mIndex)
                                    fRELV.DeblockEvent()
                                    fRELV.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne RELV_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            MDIMsg("Le relevé ne peut s'afficher que si le module RELEVES est ouvert ...", "")
                        End If

                    ' Same lookup as OBSE, using SITE_ID and the fSITE module.
                    Case "SITE"
                        If fSITE Is Nothing = False Then
                            wOrdre = fSITE.orderSQL
                            ffDV = New DataView(fSITE.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "SITE_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("SITE_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    fSITE.DatNameReposition(mIndex)
                                    fSITE.DeblockEvent()
                                    fSITE.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne SITE_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            MDIMsg("Le site ne peut s'afficher que si le module SITES est ouvert ...", "")
                        End If

                    ' Same lookup as OBSE, using SRCE_ID and the fSRCE module.
                    Case "SRCE"
                        If fSRCE Is Nothing = False Then
                            wOrdre = fSRCE.orderSQL
                            ffDV = New DataView(fSRCE.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "SRCE_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("SRCE_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    fSRCE.DatNameReposition(mIndex)
                                    fSRCE.DeblockEvent()
                                    fSRCE.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne SRCE_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            MDIMsg("La source ne peut s'afficher que si le module SOURCES est ouvert ...", "")
                        End If

                    ' Same lookup as OBSE, using TAXO_ID and the fTAXO module.
                    Case "TAXO"
                        If fTAXO Is Nothing = False Then
                            wOrdre = fTAXO.orderSQL
                            ffDV = New DataView(fTAXO.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "TAXO_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("TAXO_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    fTAXO.DatNameReposition(mIndex)
                                    fTAXO.DeblockEvent()
                                    fTAXO.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne TAXO_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            MDIMsg("Le taxon ne peut s'afficher que si le module TAXONS est ouvert ...", "")
                        End If
                        wOrdre = wOrdre

                    ' Same lookup as OBSE, using CHOI_ID and the fCHOI module.
                    Case "CHOI"
                        If fCHOI Is Nothing = False Then
                            wOrdre = fCHOI.orderSQL
                            ffDV = New DataView(fCHOI.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "CHOI_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("CHOI_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    fCHOI.DatNameReposition(mIndex)
                                    fCHOI.DeblockEvent()
                                    fCHOI.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne CHOI_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            MDIMsg("Le choix ne peut s'afficher que si le module CHOIX est ouvert ...", "")
                        End If

                    ' COBS rows are found by their sort-key values instead of a single ID column.
                    Case "COBS"
                        If fCOBS Is Nothing = False Then
                            ' The grid row index is the starting value. It is used unchanged when
                            ' wTTMPSort is empty, which assumes the grid and the module list rows
                            ' in the same order.
                            mIndex = dRow.Index
                            If wTTMPSort <> "" Then
                                wOrdre = fCOBS.orderSQL

                                'Mémorisation de l'ordre des datas
                                ffDV = New DataView(fCOBS.tName, "", wOrdre, DataViewRowState.CurrentRows)
                                ffOrder = ""
                                ' Takes column names from wOrdre and returns them in ffKey, ffName
                                ' and ffOrder. These names are then looked up in wTTMPSeq to find
                                ' which cells to read.
                                DecodeSort(wOrdre, ffKey, ffName, ffOrder)

                                r = Array.IndexOf(wTTMPcolSeq, ffKey)
                                If r > -1 Then
                                    sNum = dRow.Cells(r).Value.ToString
                                    ' A cell value is converted to Integer when TypeOfColumn
                                    ' reports "I". Find compares typed values, so the key's type
                                    ' must match the column's.
                                    If TypeOfColumn(ffKey, 50, "System.String") = "I" Then
                                        sNum = CInt(dRow.Cells(r).Value.ToString)
                                    End If
                                End If

                                If ffOrder = "" Then
                                    r = Array.IndexOf(wTTMPcolSeq, ffName)
                                    If r > -1 Then
                                        sN1 = dRow.Cells(r).Value.ToString
                                        If TypeOfColumn(ffName, 50, "System.String") = "I" Then
                                            sN1 = CInt(dRow.Cells(r).Value.ToString)
                                        End If
                                    End If

                                    ' DataView.Find needs exactly one value per sort column of
                                    ' wOrdre. The two-value form is for a two-column sort, and the
                                    ' three-value form below is for a third column. Find returns
                                    ' -1 when no row matches, and the reposition block is then
                                    ' skipped.
                                    mIndex = ffDV.Find(New Object() {sNum, sN1})
                                Else
                                    r = Array.IndexOf(wTTMPcolSeq, ffName)
                                    If r > -1 Then
                                        sN1 = dRow.Cells(r).Value.ToString
                                        If TypeOfColumn(ffName, 50, "System.String") = "I" Then
                                            sN1 = CInt(dRow.Cells(r).Value.ToString)
                                        End If
                                    End If

                                    r = Array.IndexOf(wTTMPcolSeq, ffOrder)
                                    If r > -1 Then
                                        sN2 = dRow.Cells(r).Value.ToString
                                        If TypeOfColumn(ffOrder, 50, "System.String") = "I" Then
                                            sN2 = CInt(dRow.Cells(r).Value.ToString)
                                        End If
                                    End If

                                    ' For example, a sort whose columns decode to key, name and
                                    ' order, with cells holding 12, "X" and 3, searches for {12,
                                    ' "X", 3}, with 12 and 3 as Integers if those columns are
                                    ' typed "I".
                                    mIndex = ffDV.Find(New Object() {sNum, sN1, sN2})
                                End If
                            End If
                            If mIndex > -1 Then
                                fCOBS.DatNameReposition(mIndex)
                                fCOBS.DeblockEvent()
                                fCOBS.BringToFront()
                            End If

                        Else
                            MDIMsg("L'observation ne peut s'afficher que si le module OBSERVATIONS est ouvert ...", "")
                        End If

                    ' Same lookup as OBSE, using HABI_ID and the fHABI module.
                    Case "HABI"
                        If fHABI Is Nothing = False Then
                            wOrdre = fHABI.orderSQL
                            ffDV = New DataView(fHABI.tName, "", wOrdre, DataViewRowState.CurrentRows)

                            r = Array.IndexOf(wTTMPcolSeq, "HABI_ID")
                            If r > -1 Then
                                'Retrouve le rowIndex
                                For rg As Integer = 0 To ffDV.Count - 1
                                    If LnN(ffDV(rg)("HABI_ID")) = dRow.Cells(r).Value Then
                                        mIndex = rg
                                    End If
                                Next
                                If mIndex > -1 Then
                                    fHABI.DatNameReposition(mIndex)
                                    fHABI.DeblockEvent()
                                    fHABI.BringToFront()
                                End If
                            Else
                                MDIMsg("La colonne HABI_ID doit exister dans le tableau pour coupler le module et le tableau", "")
                            End If
                        Else
                            MDIMsg("L'HABIrvation ne peut s'afficher que si le module HABIRVATIONS est ouvert ...", "")
                        End If

                End Select
            End If
        End If

    End Sub


    'DRAG & DROP---------------------------------------------------------------------------------------------

    ' gestion drag and drop depuis la liste de gauche vers la liste de droite (formulation du TTP)

    Private Sub LstAllF_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles LstAllF.CellMouseDown

        '		POSITIONNEMENT DE LA ROW SIMULACRE

        'si on clique sur une entete de colonne e.RowInex vaut -1
        If e.RowIndex = -1 Then Exit Sub

        ' Create the drag row.
        Dim cell_Name As DataGridViewTextBoxCell = LstAllF.Rows(e.RowIndex).Cells(0)
        ' The field name in column 0 and the order value in column 1 together form the label shown
        ' as the drag cursor.
        Dim cell_Order As DataGridViewTextBoxCell = LstAllF.Rows(e.RowIndex).Cells(1)

        ' Remembers which row was pressed; MouseMove drags that row.
        fromIndex = e.RowIndex

        ' TxtAllF only holds the text that MouseMove draws into the cursor bitmap.
        TxtAllF.Text = SnN(cell_Name.Value) & "   " & SnN(cell_Order.Value)

        If fromIndex > -1 Then
            Dim sz As Size = SystemInformation.DragSize
            ' A small box, the system drag size, centred on the click. A drag starts only once the
            ' mouse leaves it. For example, with a 4x4 size and a click at (50,20), the box spans
            ' 48 to 52 and 18 to 22.
            dragRect = New Rectangle(New Point(CInt((e.X - sz.Width / 2)), CInt((e.Y - sz.Height / 2))), sz)

            dragRow = LstAllF.Rows(fromIndex)

            ' Records which list started the drag.
            vdrag = "LstAllF"
        Else

            dragRect = Rectangle.Empty
            LstAllF.ClearSelection()
        End If

    End Sub

    ''' <summary>
    ''' Starts a drag only while the left button is held and the pointer has left the box set on
    ''' mouse down.
    ''' </summary>
    Private Sub LstAllF_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LstAllF.MouseMove

        '		DRAG SENSITIVE

        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            If dragRect <> Rectangle.Empty AndAlso Not dragRect.Contains(e.X, e.Y) Then

                ' créer une bitmap contenant le texte de la ligne
                TxtAllF.DrawToBitmap(obitmap, New Rectangle(200, 0, 500, 20))
                ' The text box image drawn into obitmap is turned into an icon handle and then
                ' into the custom cursor that GiveFeedback shows.
                Dim hIcon As IntPtr = obitmap.GetHicon
                bitmapCursor = New Cursor(hIcon)

                ' DoDragDrop does not return until the drop or cancel is finished, so the cursor
                ' is disposed and the icon destroyed only after the drag is over.
                LstAllF.DoDragDrop(LstAllF.Rows(fromIndex), DragDropEffects.Move)
                bitmapCursor.Dispose()
                DestroyDragIcon(hIcon)
                ' Clearing the box stops further mouse moves from starting a second drag until the
                ' next mouse down.
                dragRect = Rectangle.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the default drag cursors with the bitmap cursor for the whole drag.
    ''' </summary>
    Private Sub LstAllF_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles LstAllF.GiveFeedback

        ' Definition du curseur Drag
        e.UseDefaultCursors = False
        Cursor.Current = bitmapCursor

    End Sub

    ''' <summary>
    ''' Same drag setup as LstAllF, but for the LstMyF list; dragRow is not updated here.
    ''' </summary>
    Private Sub LstMyF_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles LstMyF.CellMouseDown

        '		POSITIONNEMENT DE LA ROW SIMULACRE

        'si on clique sur une entete de colonne e.RowInex vaut -1
        If e.RowIndex = -1 Then Exit Sub

        ' Create the drag row.
        Dim cell_Name As DataGridViewTextBoxCell = LstMyF.Rows(e.RowIndex).Cells(0)
        Dim cell_Order As DataGridViewTextBoxCell = LstMyF.Rows(e.RowIndex).Cells(1)

        fromIndex = e.RowIndex

        ' Writes into TxtAllF as well, so both lists use the same text box as the source of the
        ' cursor image.
        TxtAllF.Text = cell_Name.Value.ToString & "   " & cell_Order.Value.ToString

        If fromIndex > -1 Then
            Dim sz As Size = SystemInformation.DragSize
            dragRect = New Rectangle(New Point(CInt((e.X - sz.Width / 2)), CInt((e.Y - sz.Height / 2))), sz)

            ' Marks LstMyF as the source of the drag.
            vdrag = "LstMyF"
        Else
            dragRect = Rectangle.Empty
        End If

    End Sub

    ''' <summary>
    ''' Same drag start as LstAllF, but it drags the LstMyF row at fromIndex.
    ''' </summary>
    Private Sub LstMyF_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LstMyF.MouseMove

        '		DRAG SENSITIVE

        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            If dragRect <> Rectangle.Empty AndAlso Not dragRect.Contains(e.X, e.Y) Then

                ' créer une bitmap contenant le texte de la ligne
                TxtAllF.DrawToBitmap(obitmap, New Rectangle(200, 0, 500, 20))
                Dim hIcon As IntPtr = obitmap.GetHicon
                bitmapCursor = New Cursor(hIcon)

                LstMyF.DoDragDrop(LstMyF.Rows(fromIndex), DragDropEffects.Move)
                bitmapCursor.Dispose()
                DestroyDragIcon(hIcon)
                dragRect = Rectangle.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the same bitmap cursor while a drag from LstMyF is under way.
    ''' </summary>
    Private Sub LstMyF_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles LstMyF.GiveFeedback

        ' Definition du curseur Drag
        e.UseDefaultCursors = False
        Cursor.Current = bitmapCursor

    End Sub

    ''' <summary>
    ''' Sets Copy as the effect when a drag enters LstMyF.
    ''' </summary>
    Private Sub LstMyF_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstMyF.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' DragOver fires again and again after DragEnter, so Move is the effect in force while the
    ''' pointer is over LstMyF; this matches the Move effect that DoDragDrop allows.
    ''' </summary>
    Private Sub LstMyF_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstMyF.DragOver
        e.Effect = DragDropEffects.Move
    End Sub


End Class
