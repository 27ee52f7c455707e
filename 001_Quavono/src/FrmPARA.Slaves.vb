Partial Public Class FrmPARA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Contrôle d'une base subordonnée (FraMissing) : la liste de ses bases subordonnées, lue au
    ''' registre des identifiants.
    ''' </summary>
    Private Sub SlavesList()
        Dim sDSet As String = "", sErr As String = ""
        CboSlave.Items.Clear()
        ' The parent identifier is the current baseID. If the query fails, the list stays empty
        ' and the reason replaces the result text.
        If Not WSvc.AnySelectQuery(orbitalDBConn, "SELECT BIDS_ID FROM BASEIDS WHERE BIDS_PARENT = " & SON(baseID, False) & " ORDER BY BIDS_ID", sDSet, sErr) Or sErr <> "" Then
            LblMissingResults.Text = "Le serveur n'a pas répondu : " & sErr
            Exit Sub
        End If
        ' The answer is one string split on Chr(165). Blank pieces, such as one after a trailing
        ' separator, are skipped.
        For Each sID As String In Split(sDSet, Chr(165))
            If Trim(sID) <> "" Then CboSlave.Items.Add(Trim(sID))
        Next
        ' The first subordinate base is preselected, so CmdMissing can run without a choice being
        ' made.
        If CboSlave.Items.Count > 0 Then CboSlave.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Observations de la base subordonnée choisie présentes dans la COBS mais pas dans cette base
    ''' (par leur origine de réplication "base¶id") : leur nombre et leurs identifiants.
    ''' </summary>
    Private Sub CmdMissing_Click(sender As Object, e As EventArgs) Handles CmdMissing.Click
        Dim sSlave As String = Trim(CboSlave.Text)
        Dim sDSet As String = "", sErr As String = "", sBid As String = "", sId As String = ""
        Dim lCobs As New List(Of Integer), lHere As New List(Of Integer), lMissing As List(Of Integer) = Nothing
        Dim dt As New DataTable
        If sSlave = "" Then Exit Sub
        MouseWait()
        If Not WSvc.AnySelectQuery(myCobsConn, "SELECT COBS_ID FROM WWW_COBS WHERE COBS_BASEID = " & SON(sSlave, False), sDSet, sErr) Or sErr <> "" Then
            MouseBack()
            LblMissingResults.Text = "Le serveur n'a pas répondu : " & sErr
            Exit Sub
        End If
        For Each sRow As String In Split(sDSet, Chr(165))
            ' Val reads the leading number of each piece, so a non-numeric piece gives 0.
            If Trim(sRow) <> "" Then lCobs.Add(CInt(Val(sRow)))
        Next
        ' The LIKE only narrows the rows by prefix. The exact comparison after DecomposeOrig keeps
        ' only origins whose base part equals the chosen base.
        ActionMakeDataTable(dbMain, dt, "OBSE_REPL_ORIG", "OBVEVIO_OBSE", "OBSE_REPL_ORIG LIKE " & SON(sSlave & "¶%", False), "", 0, False, True)
        For Each row As DataRow In dt.Rows
            DecomposeOrig(SnN(row(0)), sBid, sId)
            If sBid = sSlave Then lHere.Add(CInt(Val(sId)))
        Next
        lCobs.Sort()
        lHere.Sort()
        ' Both lists are sorted ascending before they are joined, and lHere ends with
        ' Integer.MaxValue, which is larger than any other identifier.
        lHere.Add(Integer.MaxValue)
        JoinMissing(lCobs, lHere, lMissing)
        MouseBack()
        ' The text reads lMissing.Count, so it relies on JoinMissing to assign lMissing, which
        ' starts as Nothing.
        LblMissingResults.Text = lMissing.Count.ToString & " observation(s) de " & sSlave & " (sur " & lCobs.Count.ToString & " dans la COBS) non transmise(s) à cette base" &
            If(lMissing.Count > 0, " : " & String.Join(", ", lMissing.ConvertAll(Function(i) i.ToString)), "")
    End Sub

End Class
