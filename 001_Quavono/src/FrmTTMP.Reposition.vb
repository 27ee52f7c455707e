Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sélectionne dans le tableau la ligne de la fiche affichée par le module associé (tabRad),
    ''' inverse de DgvTTMP_SelectionChanged : la position du module (LblNo) est lue dans son extrait
    ''' trié par orderSQL, puis sa clé est cherchée dans les colonnes du tableau.
    ''' </summary>
    Public Sub TTMPReposition()
        Dim frm As Object = Nothing
        Dim ffDV As DataView
        Dim wTTMPcolSeq() As String
        Dim keyCols() As String
        Dim ix, r, rg As Integer
        Dim ok As Boolean

        Select Case tabRad
            Case "OBSE" : frm = fOBSE
            Case "RELV" : frm = fRELV
            Case "SITE" : frm = fSITE
            Case "SRCE" : frm = fSRCE
            Case "TAXO" : frm = fTAXO
            Case "CHOI" : frm = fCHOI
            Case "COBS" : frm = fCOBS
            Case "HABI" : frm = fHABI
        End Select
        If frm Is Nothing Then Exit Sub

        ix = CInt(Val(frm.LblNo.Text)) - 1
        If ix < 0 Then Exit Sub
        ffDV = New DataView(frm.tName, "", frm.orderSQL, DataViewRowState.CurrentRows)
        If ix > ffDV.Count - 1 Then Exit Sub

        ' COBS est identifié par la base et l'identifiant, les autres modules par leur identifiant.
        If tabRad = "COBS" Then
            keyCols = Split("COBS_BASEID,COBS_ID", ",")
        Else
            keyCols = Split(tabRad & "_ID", ",")
        End If
        wTTMPcolSeq = Split(wTTMPSeq, ",")

        For rg = 0 To DgvTTMP.Rows.Count - 1
            ok = True
            For Each sKey As String In keyCols
                r = Array.IndexOf(wTTMPcolSeq, sKey)
                If r = -1 Then Exit Sub
                If SnN(DgvTTMP.Rows(rg).Cells(r).Value) <> SnN(ffDV(ix)(sKey)) Then
                    ok = False
                    Exit For
                End If
            Next
            If ok Then
                ' blockedEvent empêche DgvTTMP_SelectionChanged de repositionner le module en retour.
                blockedEvent = True
                DgvTTMP.ClearSelection()
                DgvTTMP.Rows(rg).Selected = True
                DgvTTMP.FirstDisplayedScrollingRowIndex = rg
                blockedEvent = False
                Exit For
            End If
        Next
    End Sub

End Class
