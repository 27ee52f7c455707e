' Handles choosing and ordering the columns of the DgvTTMP grid through the FraF panel, and maps
' derived column names to the source columns they need. wTTMPSeq and wTTMPWidths are shared
' comma-separated lists whose items match by position. TooSelect captures the grid's current order
' and widths into them and into LstMyF before showing the panel. OK rebuilds both lists from
' LstMyF and redraws through TTMPMake(1). Cancel only restores the view.
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports MySql.Data.MySqlClient
Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    Private Sub CmdDispExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDispExp.Click
        ' Builds one line per LstAllF row, with the first two cells separated by a tab, so the
        ' clipboard text pastes as two spreadsheet columns.
        Dim w As String = ""
        For i = 0 To LstAllF.Rows.Count - 1
            w &= LstAllF.Item(0, i).Value & vbTab & LstAllF.Item(1, i).Value & vbCrLf
        Next
        ModLib.Clipboard_SetText(w)
        MsgBox("Le résultat est disponible dans le presse-papier", vbInformation, "RESULTAT")
    End Sub
    Private Sub CmdOKF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOKF.Click
        If LstMyF.Rows.Count = 0 Then MsgBox("ERREURiiii") : Exit Sub
        Dim ipos As Integer
        Dim i As Integer
        Dim wvar As String
        Dim wseq As String
        Dim wwidth As String
        ' The old sequence and widths are split so each chosen column can keep its earlier width,
        ' found by its position in the old sequence.
        Dim wseq1() As String = Split(wTTMPSeq, ",")
        Dim wwidth1() As String = Split(wTTMPWidths, ",")
        wseq = ""
        wwidth = ""
        ' Names and widths are appended in the same pass, which keeps the two lists aligned. For
        ' example, with old lists "A,B" and "80,120" and rows B then C, the widths become 120 for
        ' B and 100 for C, since C is new.
        For i = 0 To LstMyF.Rows.Count - 1
            wvar = LstMyF.Item(0, i).Value
            ipos = Array.IndexOf(wseq1, wvar)
            If ipos = -1 Then
                wwidth &= ModLib.ACF("100")
            Else
                wwidth &= ModLib.ACF(CStr(wwidth1(ipos)))
            End If
            wseq &= ModLib.ACF(LstMyF.Item(0, i).Value)
        Next
        ' Drops the first character of each built string before the strings replace the shared
        ' lists.
        wseq = Mid(wseq, 2, Len(wseq) - 1)
        wwidth = Mid(wwidth, 2, Len(wwidth) - 1)
        wTTMPSeq = wseq
        wTTMPWidths = wwidth
        FraF.Visible = False
        LblHelp1.Visible = True
        LblHelp2.Visible = True
        LblLinCol.Visible = True
        ' Redraws the grid from the updated lists; the panel is hidden first.
        TTMPMake(1)
    End Sub
    Private Sub CmdCancelF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancelF.Click
        FraF.Visible = False
        LblHelp1.Visible = True
        LblHelp2.Visible = True
        LblLinCol.Visible = True
        DgvTTMP.Visible = True
        ' The page selector is shown again only when paging is active, that is, when nperpage is
        ' above zero.
        If nperpage > 0 Then CboPages.Visible = True
    End Sub
    Private Function ColForDEEFillCol(ByVal sVar As String) As String
        Dim w As String = ""
        ' A missing key gives Nothing, which CStr turns into an empty string, and the marker "X"
        ' is also mapped to empty.
        w = CStr(ModStart.htDEEInfo.Item(sVar))
        If w = "X" Then w = ""
        Return w
    End Function
    ''' <summary>
    ''' Returns the comma-separated source columns a derived column is computed from, or an empty
    ''' string when it needs none or is unknown.
    ''' </summary>
    Private Function ColForCalcDeriv(ByVal sVar As String) As String
        Dim w As String = ""
        Select Case sVar
            Case "TAXO_PARENT" : w = "TAXO_PARENT_ID"
            Case "TAXO_SYNONYM" : w = "TAXO_SYNONYM_ID"
            Case "RPROP_LIBEL" : w = "RELV_PROP_ID"
            Case "SITE_PARENT" : w = "SITE_PARENT_ID"
            Case "SRCE_ORGA" : w = "SRCE_ORGA_ID"
            Case "HABI_PARENT" : w = "HABI_PARENT_ID"
            Case "HABI_SYNONYM" : w = "HABI_SYNONYM_ID"
            Case "SITE_NO_EPS" : w = "SITE_NOM"
            Case "SITE_HABI_!STOC" : w = "SITE_REF_EXT"
            Case "TAXO_CODE_!STOC" : w = "TAXO_LATIN_C,TAXO_ID"
            Case "OBSE_NBRMOY", "OBSE_NBRMINI", "OBSE_NBRMAXI" : w = "OBSE_NOMBRE"
            Case "SITE_X", "SITE_Y" : w = "SITE_CAR"
            Case "SITE_MGRS1", "SITE_MGRS2" : w = "SITE_LAT,SITE_LON,SITE_CAR"
            Case "SITE_COMMUNE_INSEE", "SITE_COMMUNE_SEULE", "SITE_DEPTMT" : w = "SITE_COMMUNE_CHOI_ID"
            Case "OBSE_TIME2" : w = "OBSE_TIME,OBSE_DUR"
            Case "OBSE_X", "OBSE_Y" : w = "OBSE_CAR"
            Case "OBSE_CREA_USER" : w = "OBSE_CREA_USER_ID"
            Case "OBSE_LMOD_USER" : w = "OBSE_LMOD_USER_ID"
            Case "OBSE_MGRS1", "OBSE_MGRS2", "OBSE_L93F1", "OBSE_L93F5", "OBSE_L93F10" : w = "OBSE_LAT,OBSE_LON,OBSE_CAR"
            Case "OGLAT", "OGLON", "OGCOMMUNE", "OGINSEE", "OGORIG", "OGL93F_X", "OGL93F_Y" : w = "OBSE_ID"
            Case "SGLAT", "SGLON" : w = "SITE_ID"
            Case "OBSE_DATE_C", "OBSE_DATE_I" : w = "OBSE_DATE"
            ' The second assignment replaces the first, so the result is "OBSE_DATE".
            Case "OBSE_DATE_J" : w = "OBSE_DATE,OBSE_DATE_C,OBSE_IMPORTDATE" : w = "OBSE_DATE"
            Case "OBSE_IMPORTID" : w = "OBSE_ID"
            Case "OBSE_IMPORTHABI" : w = "HABI_CATEG_CHOI_ID,HABI_CODE"
            Case "TAXO_REF" : w = "TAXO_LATIN_C,TAXO_SYNONYM_ID"
            Case "TAXFAM_REF" : w = "TAXO_LATIN_C,TAXO_SYNONYM_ID,TAXO_FAM_C"
            Case "TAXORD_REF" : w = "TAXO_LATIN_C,TAXO_SYNONYM_ID,TAXO_ORD_C"
            Case "TAXO_REFESP" : w = "TAXO_LATIN_C,TAXO_SYNONYM_ID,TAXO_PARENT_ID,TAXO_RAN_CHOI_ID"
            Case "TAXO_REFESP_ID" : w = "TAXO_ID,TAXO_LATIN_C,TAXO_SYNONYM_ID,TAXO_PARENT_ID,TAXO_RAN_CHOI_ID"
            Case "PROTECT_LIST" : w = "TAXO_ID"
            Case "COMPTE_OBSE"
            Case "TAXO_VERNACUL"
            Case "DETM_LISTE" : w = "DETM_LIBEL"
            Case "DETM_LISTORG" : w = "OBSE_DETM_ID"
            Case "OBSV_LISTE" : w = "OBSV_LIBEL"
            Case "OBSV_LISTORG" : w = "OBSE_OBSV_ID"
            Case "OBSV_PPAL" : w = "OBSV_LIBEL"
            Case "OBSV_PPORG" : w = "OBSE_OBSV_ID"
            Case "BASEID"
            Case "BASEDATH"
            Case "COBS_DATE_J", "COBS_DATE_C" : w = "COBS_DATE"
            Case "COBS_MGRS1", "COBS_MGRS2" : w = "COBS_LAT,COBS_LON"
            Case "COBS_ESPROT_NOM" : w = "COBS_ESPROT"
            Case "COBS_COMMUNE_NOM" : w = "COBS_COMMUNE"
            Case "OBSE_ZP" : w = "OBSE_ZP_ID"
            Case Else : w = ""
        End Select
        ' This check runs after the Select and overrides it: a name ending in "/C" or "/G" maps to
        ' itself minus the suffix, so "OBSE_NOMBRE/C" gives "OBSE_NOMBRE".
        If sVar Like "*/C" Or sVar Like "*/G" Then w = Mid(sVar, 1, Len(sVar) - 2)
        Return w
    End Function
    Private Sub TTMPColSeqMemorize()
        Dim Dern_Col As Integer = DgvTTMP.Columns.Count - 1
        ' With no column or a single column, nothing is captured and the lists keep their values.
        If Dern_Col < 1 Then Exit Sub
        Dim numCol(Dern_Col) As String
        Dim nomcol(Dern_Col) As String
        Dim width(Dern_Col) As String
        For c As Integer = 0 To Dern_Col
            nomcol(c) = DgvTTMP.Columns(c).Name
            ' Display indexes are zero-padded so that a string sort follows numeric order ("002"
            ' sorts before "010", while "2" would sort after "10").
            numCol(c) = Format(DgvTTMP.Columns(c).DisplayIndex, "000")
        Next
        ' Sorts the names by display index. The keys are refilled below because this sort reorders
        ' numCol.
        Array.Sort(numCol, nomcol)
        For c As Integer = 0 To Dern_Col
            width(c) = Format(DgvTTMP.Columns(c).Width)
            numCol(c) = Format(DgvTTMP.Columns(c).DisplayIndex, "000")
        Next
        ' Sorts the widths by the same keys, so width(c) lines up with nomcol(c).
        Array.Sort(numCol, width)
        wTTMPSeq = ""
        wTTMPWidths = ""
        For c As Integer = 0 To Dern_Col
            ' Helper columns are left out of the saved sequence and widths.
            If Not IsAmong(nomcol(c), "GID,OLAT,OLON,OCAR,SLAT,SLON,SCAR") Then
                wTTMPSeq &= ModLib.ACF(nomcol(c))
                wTTMPWidths &= ModLib.ACF(width(c))
            End If
        Next
        wTTMPSeq = Mid(wTTMPSeq, 2, Len(wTTMPSeq) - 1)
        wTTMPWidths = Mid(wTTMPWidths, 2, Len(wTTMPWidths) - 1)
        Dim xchaine As String
        xchaine = wTTMPSeq
        ycol = Nothing
        ycol = xchaine.Split(",")
        ' LstMyF is emptied and then refilled with one row per kept column, in display order, with
        ' each column's htColInfo entry beside it.
        For i As Integer = LstMyF.Rows.Count - 1 To 0 Step -1
            LstMyF.Rows.RemoveAt(i)
        Next
        For i As Integer = 0 To ycol.Length - 1
            LstMyF.Rows.Add()
        Next
        For j As Integer = 0 To ycol.Length - 1
            xchaine = ycol(j)
            LstMyF.Item(0, j).Value = xchaine
            LstMyF.Item(1, j).Value = htColInfo(xchaine)
        Next j
        LstMyF.ClearSelection()
    End Sub
    Private Sub TooSelect_Click(ByVal sender As System.Object, e As System.EventArgs) Handles TooSelect.Click
        ' The capture must run before the panel is shown so that LstMyF reflects the grid's
        ' current state.
        TTMPColSeqMemorize()
        FraF.Visible = True
        DgvTTMP.Visible = False
        LblHelp1.Visible = False
        LblHelp2.Visible = False
        LblLinCol.Visible = False
        CboPages.Visible = False
    End Sub

End Class
