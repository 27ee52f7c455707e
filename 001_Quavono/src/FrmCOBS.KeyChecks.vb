Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.Win.C1List


Partial Public Class FrmCOBS
    Inherits System.Windows.Forms.Form

    Public WithEvents TxtNObs As System.Windows.Forms.TextBox
    Public WithEvents TxtBlurringReceiv As System.Windows.Forms.TextBox
    Public WithEvents TxtCobsRestrictReceivClause As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Pulls the observations matching SQL from the remote observation service in pages of 2000,
    ''' writes the raw pages to a UTF-8 text file in the user folder, then reads that file back and
    ''' replaces each record in the local OBVEVIO_COBS table. The column order in ColSeqAll("COBS")
    ''' must match the field order of each returned record, since values are paired with column
    ''' names by position. SQL is passed ByRef, so the caller gets back the string with non-breaking
    ''' spaces removed.
    ''' </summary>
    Sub CobsTableRecup(ByRef SQL As String)
        Dim sHeadings As String
        Dim errmsg As String
        Dim sValue As String
        Dim sField As String = ""
        Dim sType As String
        Dim aflieldS() As String
        Dim cPcDec As Integer
        Dim nLen As Integer
        Dim xx As Integer
        Dim xr As Integer
        Dim sDSetLine As String
        Dim sQryResult As String = ""
        Dim sReply As String = ""
        Dim ok As Boolean
        Dim fieldsCount() As String
        Dim xF As Integer
        Dim iFDB As Integer
        Dim sS As String
        Dim iFrom As Integer
        Dim q As String
        Dim sCobsID As String
        Dim sBaseID As String
        Dim t1 As Integer
        Dim t3 As Integer
        Dim ty As System.Windows.Forms.DialogResult
        Dim itotalRec As Integer
        Dim sDSetFile As String
        Dim myStreamR As System.IO.StreamReader
        Dim myStreamW As System.IO.StreamWriter

        ' This one column list is used both to split each returned record into named fields and as
        ' the column list of the INSERT, so the two always agree in order.
        Dim sColSeq As String = ColSeqAll("COBS")
        ' Nothing is queried or written while COBS communication is stopped.
        If cobsCommStopped Then
            MsgBox("La communication COBS a été temporairement interrompue par le support " + cobsCommStoppedMsg, vbInformation, "COMMUNICATION COBS INTERROMPUE")
            Exit Sub
        End If
        SQL = Replace(SQL, "'", "§§§")
        SQL = Replace(SQL, "§§§", "'")
        SQL = Replace(SQL, Chr(160), "")
        '17/06/17 récupèrer tous les enregistrements associés aux clauses-séléctions et les ranger dans un dataset, afin de les insérer dans OBVEVIO_COBS (si vide) en local par lot
        iFrom = InStr(SQL, "FROM ")
        sS = ""
        ' The row count reuses everything from the first "FROM " onward, so it counts exactly the
        ' rows the paged query will return.
        q = "SELECT COUNT(*) " + Mid(SQL, iFrom, Len(SQL))
        ok = WSvc.AnySelectQuery(myCobsConn, q, sS, sReply)
        ' LastCharOff drops the reply's last character before Val reads the number.
        itotalRec = Val(LastCharOff(sS))  ' le nbre total des enregistrements à récupérer
        If itotalRec = 0 Then
            ShowTxtMsg(Me, "La récupération n'a retourné aucun enregistrement ...", False, False)
            System.Threading.Thread.Sleep(3000)
            Exit Sub
        End If
        ShowTxtMsg(Me, "Récupération de " + itotalRec.ToString + " enregistrements de la centrale d'observations ...", False, False)
        ' Above 2000 rows the user must confirm. No is the default button, so pressing Enter
        ' abandons the retrieval.
        If itotalRec > 2000 Then
            ty = MsgBox("Voulez-vous télécharger ces " + itotalRec.ToString + " (> 2000) enregistrements (Oui), ce qui peut prendre du temps, ou préférez-vous interrompre et réduire ce nombre en modifiant vos critères de récupération (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "CONFIRMATION")
            If ty = DialogResult.No Then
                ShowTxtMsg(Me, "Récupération abandonnée ...", False, False)
                System.Threading.Thread.Sleep(3000)
                Exit Sub
            End If
        End If
        sDSetFile = appUserFolder + "CoreDSet.txt"  '30/07/17
        ' The second argument False overwrites any previous file rather than appending to it.
        myStreamW = New System.IO.StreamWriter(sDSetFile, False, System.Text.Encoding.UTF8)
        MouseWait()
        ' Starting at -2000 makes the first page "LIMIT 0, 2000", then 2000, 4000 and so on.
        t1 = -2000
        ' 500 pages of 2000 rows caps one retrieval at 1,000,000 rows.
        For t3 = 1 To 500  ' arrêt de sécurité pour dépasser 1 million d'enreg... !
            t1 = t1 + 2000
            sS = ""
            sReply = ""
            q = SQL + " LIMIT " + t1.ToString + ", 2000"  '30/07/17
            ok = WSvc.AnySelectQuery(myCobsConn, q, sS, sReply)
            If Not ok Then Exit For
            ' Line breaks inside values become spaces, then each Chr(165) becomes a line break, so
            ' the file holds exactly one record per line.
            sQryResult = Replace(sS, vbCrLf, " ")
            sQryResult = Replace(sQryResult, vbCr, " ")
            sQryResult = Replace(sQryResult, vbLf, " ")
            sQryResult = Replace(sQryResult, Chr(165), vbCrLf)
            myStreamW.WriteLine(sQryResult)
            ' For example, with 4500 rows the pages start at 0, 2000 and 4000. At 4000, 6000
            ' exceeds 4500 and the loop stops.
            If t1 + 2000 > itotalRec Then
                ShowTxtMsg(Me, itotalRec.ToString + " enregistrements ont été récupérés et vont être insérés en local ...", False, False)
                Exit For
            Else
                ShowTxtMsg(Me, t1 + 2000 & " enregistrements ont été récupérés ...", False, False)
            End If
        Next
        ' A failed page leaves the partial file on disk but inserts nothing locally.
        If Not ok Then
            myStreamW.Close()
            MouseBack()
            ShowTxtMsg(Me, "Erreur dans CobsTableRecup, récupération interrompue ...", False, False)
            System.Threading.Thread.Sleep(3000)
            Exit Sub
        End If
        myStreamW.Close()
        myStreamR = New System.IO.StreamReader(sDSetFile, System.Text.Encoding.UTF8)
        aflieldS = sColSeq.Split(","c)
        iFDB = aflieldS.Length
        xx = 0
        fMDI.ProPCent.Value = 0
        fMDI.ProPCent.Visible = True
        fMDI.Refresh()
        MouseWait()
        While myStreamR.Peek() > -1
            sS = myStreamR.ReadLine()
            xx = xx + 1
            ' Blank lines are skipped, but they still count in xx for the progress bar.
            If Trim(sS) <> "" Then
                ' Chr(162) separates the fields of one record. Field xF belongs to column
                ' aflieldS(xF).
                fieldsCount = sS.Split(Chr(162))
                sDSetLine = ""
                For xF = 0 To iFDB - 1
                    sValue = fieldsCount(xF)
                    sField = aflieldS(xF)
                    ' Coordinates are cut, not rounded. With ncoordecimals = 2, "45.12345" has its
                    ' point at 3 and keeps Mid(1, 5), giving "45.12".
                    If (sField = "COBS_LAT" Or sField = "COBS_LON") And ncoordecimals > 0 Then
                        cPcDec = InStr(sValue, ".")
                        If cPcDec > 0 Then sValue = Mid(sValue, 1, cPcDec + ncoordecimals)
                    End If
                    ' String columns get their length appended, so a 50-character column gives the
                    ' type "S50" for VON.
                    sType = TypeOfColumn(sField, nLen, "System.String")
                    If sType = "S" Then sType = "S" + Format(nLen, "")
                    sDSetLine = sDSetLine + ACF(VON(sValue, sType, False, False))
                Next
                ' The first character is dropped from the joined values before they go into
                ' VALUES.
                sDSetLine = Mid(sDSetLine, 2, Len(sDSetLine) - 1)
                xr = System.Array.IndexOf(aflieldS, "COBS_BASEID")
                sBaseID = fieldsCount(xr)
                xr = System.Array.IndexOf(aflieldS, "COBS_ID")
                sCobsID = fieldsCount(xr)
                ' Deleting any row with the same COBS_BASEID and COBS_ID first means a repeated
                ' retrieval replaces records instead of duplicating them.
                errmsg = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_COBS", "COBS_BASEID = '" & Replace(sBaseID, "'", "''") & "' AND COBS_ID = " & Val(sCobsID) & " ", True)
                sHeadings = "INSERT INTO OBVEVIO_COBS (" + sColSeq + ") VALUES (" + sDSetLine + ") "
                errmsg = ActionNonQuery(dbMain, sHeadings, "", True)
            End If
            If xx > itotalRec Then xx = itotalRec
            fMDI.ProPCent.Value = (xx * 100) / itotalRec
        End While
        fMDI.ProPCent.Visible = False
        myStreamR.Close()
        ShowTxtMsg(Me, itotalRec.ToString + " enregistrements ont été insérés dans la table locale COBS ...", False, False)
        System.Threading.Thread.Sleep(3000)
        SaveI("CobsTableRecup" & itotalRec.ToString)
        MouseBack()
    End Sub

    ''' <summary>
    ''' Validates the current key file, builds ReceivClause (the filter on remote observations the
    ''' key allows), and shows the admitted count, blurring setting and clause on the form. Any
    ''' problem is returned as text in sError. An empty sError means the key passed.
    ''' </summary>
    Sub COBSKeyChecks(ByRef sError As String)
        Dim k1, k2 As String
        Dim sS As String = ""
        Dim q As String
        Dim ok As Boolean
        Dim iTotal As Double
        Dim iReceiv As Double
        Dim iCtrl As Double
        If cobsCommStopped Then
            MsgBox("La communication COBS a été temporairement interrompue par le support " + cobsCommStoppedMsg, vbInformation, "COMMUNICATION COBS INTERROMPUE")
            Exit Sub
        End If
        sError = ""
        ReceivClause = ""
        Dim cRestrictReceivClause As String = ""
        CobsObsCount = 0
        ' A missing key file only adds to sError. ReceivClause then stays empty.
        If DirPlus(cobsKeyFile) = "" Then
            sError = sError + "Clé " + cobsKeyFile + " non trouvée... "
        Else
            ' A ".cobs" file is a single key. A ".mcobs" file lists key paths, one per line.
            If cobsKeyFile Like "*.cobs" Then sError = DecodeCobs(cobsKeyFile, ReceivClause)
            If cobsKeyFile Like "*.mcobs" Then
                Dim sR As System.IO.StreamReader = New System.IO.StreamReader(cobsKeyFile, System.Text.Encoding.UTF8)
                Do While sR.Peek() > -1
                    k2 = sR.ReadLine()
                    ' Each listed key's clause is wrapped and ORed, so two keys give "(c1) OR
                    ' (c2)". Errors from every key are concatenated.
                    If k2 Like "*.cobs" Then
                        sError = sError + DecodeCobs(k2, sS)
                        If sS <> "" Then
                            If cRestrictReceivClause = "" Then
                                cRestrictReceivClause = "(" & sS & ")"
                            Else
                                cRestrictReceivClause = cRestrictReceivClause + " OR (" & sS & ")"
                            End If
                        End If
                    End If
                Loop
                ' Keys that gave no clause add nothing. When none gave one, ReceivClause keeps the
                ' value left by the last DecodeCobs call.
                If cRestrictReceivClause <> "" Then ReceivClause = cRestrictReceivClause
            End If
        End If
        cobsRestrictReceivClause = ReceivClause
        TxtCobsRestrictReceivClause.Text = cobsRestrictReceivClause
        If sError <> "" Then
            MsgBox(sError, vbCritical, "ERREUR")
            CobsObsCount = 0
        Else
            '12/11/16 pour voir si la SI Cobs est accessible
            k1 = "" : k2 = ""
            ' The total count of remote observations is compared below with the count this key
            ' admits.
            q = "SELECT COUNT(*) FROM WWW_COBS "
            ok = WSvc.AnySelectQuery(myCobsConn, q, k1, k2)
            iTotal = Val(LastCharOff(k1))
            k1 = "" : k2 = ""
            q = "SELECT COUNT(*) FROM WWW_COBS LEFT JOIN OBVEVIO_TAXO ON WWW_COBS.COBS_TAXO_ID = OBVEVIO_TAXO.TAXO_ID " + AddWhere(ReceivClause)
            ok = WSvc.AnySelectQuery(myCobsConn, q, k1, k2)
            CobsObsCount = Val(LastCharOff(k1))
            iReceiv = CobsObsCount
            ' For example, a key admitting 900 of 1000 observations gives 0.9, which is above 0.8,
            ' so the key is disabled.
            iCtrl = iReceiv / iTotal
            If iCtrl > 0.8 Then
                MsgBox("Les droits élevés de votre clé COBS posent un problème de sécurité et la clé a été désactivée." + vbCrLf + "Contacter le support pour résoudre ce problème.", vbExclamation, "PROBLEME DE SECURITE")
                sError = "Problème de sécurité"
                CobsObsCount = 0
                ' "2 = 3" is always false, so later queries filtered by ReceivClause return no
                ' rows.
                ReceivClause = "2 = 3"
            End If
        End If
        '12/11/16 initialisation du nbre de décimales à récupérer des coord selon cobsBlurringReceiv
        Dim sD As String = ""
        ncoordecimals = 0
        ' A setting such as "DECIM3" gives 3 decimals. Only the single character after "DECIM" is
        ' read. Any other setting leaves 0, meaning no truncation in CobsTableRecup.
        If cobsBlurringReceiv Like "DECIM*" Then
            sD = Mid(cobsBlurringReceiv, 6, 1)
            ncoordecimals = Val(sD)
        End If
        TxtBlurringReceiv.Text = cobsBlurringReceiv
        TxtNObs.Text = CobsObsCount
        TxtKey.Text = "Clé : " + cobsKeyFile
    End Sub

    ''' <summary>
    ''' Reads and decrypts the first line of a key file. It returns the accumulated error text,
    ''' empty when valid, and fills sReceivClause with the SQL filter. As a side effect it sets
    ''' cobsBlurringReceiv and cobsRestrictReceivClause. With several keys, the values from the last
    ''' one decoded remain.
    ''' </summary>
    Function DecodeCobs(ByRef sCobsKeyFile As String, ByRef sReceivClause As String) As String
        Dim k1 As String
        Dim i As Integer
        Dim decodedKey As String
        Dim sName As String
        Dim sDateStart As String
        Dim sDateEnd As String
        Dim sDateToday As String
        Dim sKeyClause As String = ""
        Dim sDecodeCobs As String = ""
        sReceivClause = ""
        If DirPlus(sCobsKeyFile) = "" Then
            DecodeCobs = "Clé " + sCobsKeyFile + " non trouvée !"
            sReceivClause = ""
        Else
            Dim sR As System.IO.StreamReader = New System.IO.StreamReader(sCobsKeyFile, System.Text.Encoding.UTF8)
            decodedKey = sR.ReadLine()
            sR.Close()
            decodedKey = PC1Decrypt(decodedKey, codeP2)
            ' Parts are separated by Chr(182). A first part matching "??Z" (three characters
            ' ending in Z) marks the layout with start and end dates at indexes 2 and 3. Otherwise
            ' the key has no dates and is valid from 19000101 to 21001231.
            Dim CleP() As String = decodedKey.Split(Chr(182))
            If CleP(0) Like "??Z" Then
                sName = CleP(1)
                cobsBlurringReceiv = CleP(4)
                sKeyClause = Trim(CleP(5))
                sDateStart = CleP(2)
                sDateEnd = CleP(3)
            Else
                sName = CleP(0)
                cobsBlurringReceiv = CleP(1)
                sKeyClause = Trim(CleP(2))
                sDateStart = "19000101"
                sDateEnd = "21001231"
            End If
            ' With name and clause both "MYSTUFF2" and a base ID set, the key is limited to rows
            ' of that COBS_BASEID. Its name becomes "titanic", which the PC check below accepts.
            If sName = "MYSTUFF2" And sKeyClause = "MYSTUFF2" And baseID <> "" Then
                sName = "titanic"
                sKeyClause = "COBS_BASEID = '" + Replace(baseID, "'", "''") + "' "
            End If
            ' The "MYSLAVES2" variant applies only when baseType is "M", and it filters on
            ' COBS_ORIGID instead.
            If sName = "MYSTUFF2" And sKeyClause = "MYSLAVES2" And baseID <> "" And baseType = "M" Then
                sName = "titanic"
                sKeyClause = "COBS_ORIGID = '" + Replace(baseID, "'", "''") + "' "
            End If
            ' Any other name must equal winIdentity, or the key is refused for this PC.
            If sName <> winIdentity And sName <> "titanic" Then
                sDecodeCobs = sDecodeCobs + "Clé " + sCobsKeyFile + " non utilisable par le présent PC ... "
            End If
            ' Dates are compared as yyyyMMdd strings, whose text order matches date order.
            sDateToday = Format(Now, "yyyyMMdd")
            If sDateToday < sDateStart Then
                sDecodeCobs = sDecodeCobs + "Clé " + sCobsKeyFile + " valable uniquement à partir du " + DisplayedDate(sDateStart) + " ... "
            End If
            If sDateToday > sDateEnd Then
                sDecodeCobs = sDecodeCobs + "Clé " + sCobsKeyFile + " non valable depuis le " + DisplayedDate(sDateEnd) + " ... "
            End If
            cobsRestrictReceivClause = sKeyClause
            ' A clause with no quote is read as a comma list of base IDs. For example, "A,B"
            ' builds "('A','B','", then the last two characters are cut and ")" is added, giving
            ' "COBS_BASEID IN ('A','B')".
            If InStr(sKeyClause, "'") = 0 And sKeyClause <> "" Then
                ' rélecture de la clause sélection dans la clé
                Dim aBaseIDs() As String = sKeyClause.Split(","c)
                k1 = "('"
                For i = 0 To aBaseIDs.Length - 1
                    k1 = k1 & aBaseIDs(i) & "','"
                Next i
                k1 = Mid(k1, 1, Len(k1) - 2) + ")"
                sReceivClause = "COBS_BASEID IN " + k1
            Else
                If cobsRestrictReceivClause = "" Then
                    ' An empty clause admits nothing unless supportFunctionality is set.
                    If Not supportFunctionality Then cobsRestrictReceivClause = "'ATTENTION' = 'NON ACCESSIBLE'"
                End If
                sReceivClause = cobsRestrictReceivClause
            End If
            DecodeCobs = sDecodeCobs
            ' "*" becomes the SQL LIKE wildcard "%".
            sReceivClause = Replace(sReceivClause, "*", "%")
        End If
    End Function

    Private Sub CmdChangeKey_Click(sender As Object, e As EventArgs) Handles CmdChangeKey.Click
        Dim sError As String = ""
        Try
            With DiaKey
                ' This changes the process-wide current directory, not only the dialog's starting
                ' folder.
                Environment.CurrentDirectory = gCobsFolder
                .InitialDirectory = Environment.CurrentDirectory
                .FileName = ""
                .Filter = "Fichiers cobs *.cobs/Fichiers multiples cobs *.mcobs|*cobs;*.mcobs"
                .FilterIndex = 1
                .Title = "Ouvrir une clé COBS"
                If .ShowDialog() = DialogResult.OK Then
                    ' The chosen folder is remembered in gCobsFolder, so the next dialog opens
                    ' there.
                    cobsKeyFile = .FileName
                    gCobsFolder = PathFolder(.FileName)
                    COBSKeyChecks(sError)
                End If
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS CmdChangeKey", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdChangeKey : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub


    Private Sub DboName_DoubleClick(sender As Object, e As EventArgs) Handles DboName.DoubleClick
        ' iMarking is seeded from iMarked and written back afterwards, so the M_SEQ numbers keep
        ' rising across double-clicks.
        iMarking = iMarked
        iUnMarking = 0
        Marq(currentBaseID, currentID, False, True)
        iMarked = iMarking
    End Sub

    ''' <summary>
    ''' Toggles this user's mark on one record of the current table in SYS_MARQ. An unmarked record
    ''' is inserted with the next sequence number. A marked one is deleted only when unmarking is
    ''' True.
    ''' </summary>
    Private Sub Marq(sBID As String, sID As Integer, Optional silentMode As Boolean = False, Optional unmarking As Boolean = True)
        Dim q As String
        Dim qT As String
        Dim qV As String
        Dim sCount As String
        Dim errmsg As String
        MouseWait()
        ' The mark's identity is the user, table radical, base ID and record ID together.
        q = "M_USR = '" + Replace(myUserID, "'", "''") + "' AND M_TAB = '" + tabRad + "' AND M_BID = '" + Replace(sBID, "'", "''") + "' AND M_ID = " + sID.ToString + " "
        sCount = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", q, True)
        If sCount = "0" Then
            iMarking = iMarking + 1
            qT = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            ' M_SEQ stores the running iMarking count, so marks keep the order in which they were
            ' made.
            qV = SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON(sBID, False)) & AFF(SON(sID.ToString, False)) & AFF(SON(iMarking.ToString, False))
            errmsg = ActionInsert(dbMain, "SYS_MARQ", "", "", qT, qV, q, True)
            If Not silentMode Then MDIMsg("Marquage '" & iMarking & "' effectué pour cet élément ...", "")
        Else
            If unmarking Then
                q = "M_USR = '" + Replace(myUserID, "'", "''") + "' AND M_TAB = '" + tabRad + "' AND M_BID = '" + Replace(sBID, "'", "''") + "' AND M_ID = " + sID.ToString + " "
                errmsg = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", q, True)
                iUnMarking = iUnMarking + 1
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
            End If
        End If
        MouseBack()
    End Sub

    Private Sub CmdPlus_Click(sender As Object, e As EventArgs) Handles CmdPlus.Click
        CmdPlusClick()
    End Sub

    Private Sub CmdPlusClick()
        ' Sizes are given for a scale of 1 and multiplied by scaleF. The result is converted to
        ' Integer.
        Dim iscW = Function(isc As Integer) As Integer
                       Return isc * scaleF
                   End Function
        ' The wide layout shows CmdMinus in place of CmdPlus. CmdMinusClick restores the narrow
        ' sizes.
        Me.Width = iscW(1328)
        Fra0.Width = Me.Width - iscW(12)
        CmdPlus.Visible = False
        CmdMinus.Parent = Me
        CmdMinus.Left = iscW(752)
        CmdMinus.Top = iscW(50)
        CmdMinus.Visible = True
        FraHide.Width = iscW(2)
        FraHide.Left = iscW(661)
        FraHide.BackColor = Me.BackColor
        FraHide.BringToFront()
        ' FraHide2 is shown only while Fra0 has a horizontal scroll bar.
        If Fra0.HorizontalScroll.Visible Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub

    Private Sub CmdMinus_Click(sender As Object, e As EventArgs) Handles CmdMinus.Click
        CmdMinusClick()
    End Sub

    Private Sub CmdMinusClick()
        Dim iscW = Function(isc As Integer) As Integer
                       Return isc * scaleF
                   End Function
        Me.Width = iscW(741)
        Fra0.Width = iscW(655)
        CmdPlus.Visible = True
        CmdMinus.Visible = False
        FraHide.Width = iscW(74)
        FraHide.Left = iscW(661)
        FraHide.BackColor = Fra0.BackColor
        If Fra0.HorizontalScroll.Visible Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the taxon-selection controls and hides the read-only taxon display and FraView.
    ''' </summary>
    Private Sub ControlsAddNewEditExtract()
        Try
            CboTaxo.Visible = True
            CboTList.Visible = True
            ChkNetN.Visible = True
            LblNetN.Visible = True
            DbuTaxo.Visible = True
            FraView.Visible = False
            TxtTaxoCateg.Visible = False
            TxtTaxo.Visible = False
            LblLatin.Visible = False
            LblVernacul.Visible = False
        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS ControlsAddNewEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans ControlsAddNewEdit : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub DbuTaxo_FetchRowStyle(sender As Object, e As FetchRowStyleEventArgs) Handles DbuTaxo.FetchRowStyle
        ' Rows whose TAXO_VALI_CHOI_ID is 81 are drawn bold. Rows with any value other than 81 or
        ' 82 are drawn green.
        If DbuTaxo.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Then e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
        If Not (DbuTaxo.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Or DbuTaxo.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 82) Then e.CellStyle.ForeColor = Color.FromArgb(89, 155, 95)
    End Sub

    Private Sub DbuTaxo_Changed(sender As Object, e As EventArgs) Handles DbuTaxo.SelectedValueChanged
        If blockedEvent Then Exit Sub
        MouseWait()
        Dim iROWIX As Integer = DbuTaxo.SelectedIndex
        If iROWIX > -1 Then
            ' Index -1 means nothing is selected, so the ID becomes -1 and the name empty.
            selectedTaxoID = LnN(dvTaxo.Item(iROWIX)("TAXO_ID"))
            selectedTaxoName = SnN(dvTaxo.Item(iROWIX)(taxoField))
            ' The edit box uses bold for value 81, matching the bold rows in the drop-down.
            If LnN(dvTaxo.Item(iROWIX)("TAXO_VALI_CHOI_ID")) = 81 Then
                DbuTaxo.EditorFont = New Font(DbuTaxo.Font.Name, DbuTaxo.Font.Size, FontStyle.Bold)
            Else
                DbuTaxo.EditorFont = New Font(DbuTaxo.Font.Name, DbuTaxo.Font.Size, FontStyle.Regular)
            End If
        Else
            selectedTaxoID = -1
            selectedTaxoName = ""
        End If
        selectedTaxoRix = iROWIX
        MouseBack()
    End Sub

    Private Sub CboTaxo_Changed(sender As Object, e As EventArgs) Handles CboTaxo.SelectedIndexChanged
        ' Handling stops for no selection, the recycle-bin entry or blocked events.
        If CboTaxo.SelectedIndex = -1 Or CboTaxo.Text = recycleBin Or blockedEvent Then Exit Sub
        MouseWait()
        TaxoInitialize()
        ' In EXTRACT mode the taxon choice is cleared and highlighted, so it starts empty as a
        ' criterion.
        If flag = "EXTRACT" Then
            DbuTaxo.SelectedIndex = -1
            DbuTaxo.EditorBackColor = niceYellow
        End If
        MouseBack()
    End Sub

    Private Sub CboTList_Changed(sender As Object, e As EventArgs) Handles CboTList.SelectedIndexChanged
        If blockedEvent Then Exit Sub
        MouseWait()
        Dim iSelect As Integer = CboTaxo.SelectedIndex
        iCobsTList = CboTList.SelectedIndex
        ' Going through -1 makes SelectedIndexChanged fire even when the index does not change, so
        ' TaxoInitialize reruns with the new list. The handler ignores the -1 step itself.
        CboTaxo.SelectedIndex = -1
        CboTaxo.SelectedIndex = iSelect
        MouseBack()
    End Sub


End Class
