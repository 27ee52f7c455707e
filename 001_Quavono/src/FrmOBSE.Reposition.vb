' Shows one observation row on the form and keeps the form's shared state in step with it.
' DatNameReposition reloads the row by ID, sets button rights, re-runs the group layout only when
' the group key changes, and fills the current-record fields, the current map point, the duplicate
' key and the document globals. It then stores Fra0's height and starts TimFra0, so the slower
' taxon lookup runs on a later tick. That tick scans a local text file for the taxon and fetches
' the picture and page. A click on the picture writes that page to disk, and the length of the
' press picks where it opens. CmdBack drops the current entry, asking first when an edit is under
' way.
Imports System.IO

Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ' Display the record at the given index
    Public Sub DatNameReposition(ByRef rowIndex As Integer)
        ' Record ID of the list row at rowIndex; the full row is read back from the database by
        ' this ID.
        Dim iRecid As Integer

        Dim sSql As String, sRequest As String, sName As String
        Dim sLat As String, sLon As String, sCar As String

        Dim bCanEdit As Boolean, bCanDelete As Boolean
        Dim iPos As Integer

        Dim tRepo As DataTable = Nothing
        Dim rowI As DataRow = Nothing
        Dim dvNdat As DataView = Nothing
        ' Stored before any check, so currentRix changes even when the index is out of range and
        ' the method returns early.
        currentRix = rowIndex

        Try

            TestRecord("Reposition")

            ' ZP 30/7/21
            If TxiPlace.Visible Then
                LblWaypoint.Visible = True
                TxiWaypoint.Visible = True
            End If

            LblBaseId.Visible = False

            ' Both buttons start disabled and are re-enabled only at the end. An early exit or an
            ' exception therefore leaves them off.
            CmdAddNew.Enabled = False
            CmdEdit.Enabled = False

            bCanEdit = True
            bCanDelete = True

            ' Rights come from letters in OK_Obse: without "E", deletion is off; without "A",
            ' editing is off. Either is also off when tooMany is set, and deletion is off when
            ' nrecords is zero.
            If InStr(OK_Obse, "E") = 0 Or nrecords = 0 Or tooMany Then
                bCanDelete = False
            End If
            If InStr(OK_Obse, "A") = 0 Or tooMany Then
                bCanEdit = False
            End If

            If tName.Rows.Count > 0 Then

                'read datatable on current record index
                If rowIndex > tName.Rows.Count - 1 Then
                    ' An index past the last row leaves the form unchanged apart from the buttons
                    ' disabled above.
                    Exit Sub
                End If
                iRecid = LnN(dvName(rowIndex)(tabRad & "_ID"))

                sSql = tabRad & "_ID = " & iRecid.ToString

                ' Reads exactly the selected row through fromClause and colSeqRepo. If the query
                ' returns no row, Rows(0) throws and control goes to the Catch below.
                sRequest = ActionMakeDataTable(dbMain, tRepo, colSeqRepo, fromClause, sSql, "", 0, False, True)

                rowI = tRepo.Rows(0)

                ' For base types "M" and "S", the label shows the origin text only up to the first
                ' "¶". For example, "A12¶B" shows "A12".
                If SnN(rowI("OBSE_REPL_ORIG")) <> "" And (baseType = "M" Or baseType = "S") Then

                    sSql = SnN(rowI("OBSE_REPL_ORIG"))
                    LblBaseId.Text = sSql
                    iPos = InStr(sSql, "¶")
                    If iPos > 0 Then
                        LblBaseId.Text = Mid(sSql, 1, iPos - 1)
                    End If
                    LblBaseId.Visible = True
                End If

                TxtReplDatH.Text = SnN(rowI("OBSE_REPL_DATH"))
                TxtReplOrig.Text = SnN(rowI("OBSE_REPL_ORIG"))

                ' With "R" in OK_Conf, only the user who last modified the row, or admin, keeps
                ' the delete right.
                If InStr(OK_Conf, "R") > 0 And tName.Rows.Count > 0 Then
                    sSql = SnN(rowI("OBSE_LMOD_USER_ID"))
                    If sSql <> myUserID And myUserID <> "admin" Then
                        bCanDelete = False
                    End If
                End If

                currentRec = rowI
                ' Loads this observation's ODAT values into tNdat. GenerateReposition then reads
                ' them through the sorted default view.
                sRequest = ActionMakeDataTable(dbMain, tNdat, "ODAT_CHOI_ID,ODAT_NOM", "OBVEVIO_ODAT", "ODAT_OBSE_ID = " & rowI("OBSE_ID").ToString, "ODAT_CHOI_ID", 0, False, True)
                'only one record per taxon !!!!

                dvNdat = New DataView
                dvNdat = tNdat.DefaultView
                If dvNdat.Count > 0 Then
                    dvNdat.Sort = "ODAT_CHOI_ID"
                End If
                sGroup = ChoiAbbr(LnN(rowI("TAXO_CATEG_CHOI_ID")))

                sPcole = ""
                sSql = ChoiAbbr(LnN(rowI("OBSE_PCOLE_CHOI_ID")))
                ' A collection choice whose abbreviation starts with "ZZZ" becomes part of the
                ' group key and turns CbcPcole light green.
                If Mid(sSql, 1, 3) = "ZZZ" Then
                    sPcole = sSql
                    CbcPcole.BackColor = Drawing.Color.FromArgb(132, 255, 132)
                Else
                    CbcPcole.BackColor = Color.White
                End If

            End If

            ' Group change
            If sGroup = "" Then
                ' An empty group falls back to "AMP", so the layout key is never built from an
                ' empty group. This also covers an empty tName, where rowI stays Nothing.
                sGroup = "AMP"
            End If
            ' The control layout is rebuilt only when group plus collection changes. For example,
            ' going from "AMP" to "AMP" keeps the layout, while adding a "ZZZ…" collection
            ' rebuilds it and bumps kontTrigger.
            If oldTrigger <> sGroup & sPcole Then
                kontTrigger += 1
                TriggerChanges(Me, Fra0, Stt, sGroup, sPcole, tTrigger, kontTrigger, flag, scaleF)
                AddMultiClick()
            End If
            oldTrigger = sGroup & sPcole

            ' May be optim ?
            GenerateReposition(Me, Fra0, Stt, rowI, dvNdat)

            ' 18/5/2015
            DboWaypoint.Visible = False
            DbuTaxo.Visible = False
            DbuRelv.Visible = False
            DbuObsv.Visible = False
            DbuSite.Visible = False
            DbuHabi.Visible = False
            DbuDetm.Visible = False
            TxtTaxo.Visible = True
            TxtSite.Visible = True
            TxtRelv.Visible = True
            TxtObsv.Visible = True
            TxtDetm.Visible = True
            ' The tag slots for Detm, NomHabi and CodHabi can hide these boxes again right after
            ' they are shown: "X" in slot 6 or "NO" in slot 11 hides the box.
            If TagGet(TxtDetm, 6) = "X" Or TagGet(TxtDetm, 11) = "NO" Then ' 22/9/2015
                TxtDetm.Visible = False
            End If
            TxtNomHabi.Visible = True
            If TagGet(TxtNomHabi, 6) = "X" Or TagGet(TxtNomHabi, 11) = "NO" Then
                TxtNomHabi.Visible = False
            End If
            TxtCodHabi.Visible = True
            If TagGet(TxtCodHabi, 6) = "X" Or TagGet(TxtCodHabi, 11) = "NO" Then
                TxtCodHabi.Visible = False
            End If

            If rowI IsNot Nothing Then

                ' Copies the row into the current* fields that the rest of the form reads. Each
                ' value is run through LnN, SnN or DnN first.
                currentID = LnN(rowI("OBSE_ID"))
                currentName = SnN(rowI(nameField))

                currentTaxoID = LnN(rowI("OBSE_TAXO_ID"))
                currentTaxoName = SnN(rowI(taxoField))

                currentRelvID = LnN(rowI("OBSE_RELV_ID"))
                currentRelvName = SnN(rowI("RELV_NOM"))

                currentSiteID = LnN(rowI("OBSE_SITE_ID"))
                currentSiteName = SnN(rowI("SITE_NOM"))

                currentHabiID = LnN(rowI("OBSE_HABI_ID"))
                currentHabiName = SnN(rowI(habiField))

                currentObsvID = LnN(rowI("OBSE_OBSV_ID"))
                currentObsvName = SnN(rowI("OBSV_LIBEL"))

                currentDetmID = LnN(rowI("OBSE_DETM_ID"))
                currentDetmName = SnN(rowI("DETM_LIBEL"))

                currentTaxoCatID = LnN(rowI("TAXO_CATEG_CHOI_ID"))
                currentLmodDath = DnN(rowI("OBSE_LMOD_DATH"))

                currentVali = Format(LnN(rowI("TAXO_VALI_CHOI_ID")), "")
                currentSPcole = ChoiAbbr(LnN(rowI("OBSE_PCOLE_CHOI_ID")))

                ' 14/1/2016
                currentTaxNorm = SnN(rowI("TAXO_TEMP2"))

                ' 6/6/2017 Saturn
                currentMNHN = SnN(rowI("TAXO_MNHN_ID"))

                ' 16/6/2016
                TxtTaxo.Font = New Font(TxtTaxo.Font, FontStyle.Regular)
                TxtTaxo.ForeColor = Color.FromArgb(0, 130, 0)
                ' Value 81 makes the taxon text bold. Any value other than 81 and 82 also switches
                ' it to the lighter green set below.
                If LnN(rowI("TAXO_VALI_CHOI_ID")) = "81" Then
                    TxtTaxo.Font = New Font(TxtTaxo.Font, FontStyle.Bold)
                End If
                ' 25/6/2017
                If LnN(rowI("TAXO_VALI_CHOI_ID")) <> 81 And LnN(rowI("TAXO_VALI_CHOI_ID")) <> 82 Then
                    TxtTaxo.ForeColor = Color.FromArgb(89, 155, 95)
                End If


                ' 7/10/2018
                If InStr(OK_Obse, "P") > 0 Then
                    If SnN(rowI("OBSE_CREA_USER_ID")) <> myUserID Then
                        bCanDelete = False
                    Else
                        bCanDelete = True
                    End If
                End If
                If InStr(OK_Obse, "G") > 0 Then
                    If Not Colleague(SnN(rowI("OBSE_CREA_USER_ID")), myUserID) Then
                        bCanDelete = False
                    Else
                        bCanDelete = True
                    End If
                End If

                ' ZP 29/7/21
                CmdZP.Visible = False
                TxtZP.Visible = False
                currentZPID = LnN(rowI("OBSE_ZP_ID"))
                ' Shows the ZP button only for a linked zone, with a tooltip naming it "ZP¤" plus
                ' the ID.
                If currentZPID > 0 Then
                    TxtZP.Text = currentZPID.ToString
                    CmdZP.Visible = True
                    sName = "ZP¤" & currentZPID.ToString
                    Stt.SetToolTip(CmdZP, "Cette observation est liée à une zone de présence (" & sName & "), cliquer pour l'ouvrir.")
                Else
                    TxtZP.Text = ""
                    CmdZP.Visible = False
                    sName = ""
                End If

                ' 29/8/2016 Priority: 1- OBSE / 2- SITE
                sLat = SnN(rowI("OBSE_LAT"))
                sLon = SnN(rowI("OBSE_LON"))
                sCar = SnN(rowI("OBSE_CAR"))
                sSql = ""
                If sCar <> "" Or sLat & sLon <> "" Then
                    gCurLat = sLat
                    gCurLon = sLon
                    gCurCar = sCar
                    gCurAddress = ""
                    gCurOrigin = "Observation en cours"
                    sSql = "L'observation devient le point en cours ..."
                Else
                    sLat = SnN(rowI("SITE_LAT"))
                    sLon = SnN(rowI("SITE_LON"))
                    sCar = SnN(rowI("SITE_CAR"))
                    sSql = ""
                    If sCar <> "" Or sLat & sLon <> "" Then
                        gCurLat = sLat
                        gCurLon = sLon
                        gCurCar = sCar
                        gCurAddress = ""
                        gCurOrigin = "Site en cours"
                        gCurSiteID = currentSiteID
                        sSql = "Le site devient le point en cours ..."
                    End If
                End If
                MDIMsg(sSql, "SCROLL")
            End If

            ' The shown position is one-based (index 4 displays "5") but is forced to "0" when the
            ' count label reads "0".
            LblNo.Text = (rowIndex + 1).ToString

            If LblCount.Text = "0" Then

                LblNo.Text = "0"

            End If

            ' PIC DOCS
            iFra0Height = Fra0.Height
            TimFra0.Enabled = True

            ' Check same situation
            dupString = ""
            If dvName.Count > 0 Then
                ' Builds the duplicate-check key by joining fields with "_", for example
                ' "12_34_2_…" for taxon 12, site 34 and count 2. Date is cut to 15 characters,
                ' time to 12 and place to 6; latitude and longitude use 10 characters from the
                ' third. The key is capped at 192 characters.
                sSql = Format(currentTaxoID, "") & "_" & Format(currentSiteID, "") & "_" & Trim(SnN(rowI("OBSE_NOMBRE"))) & "_" & Trim(Mid(SnN(rowI("OBSE_DATE")), 1, 15)) & "_"
                sSql = sSql & Trim(Mid(SnN(rowI("OBSE_TIME")), 1, 12)) & "_" & Format(currentObsvID, "") & "_" & Trim(Mid(SnN(rowI("OBSE_PLACE")), 1, 6)) & "_"
                sSql = sSql & Trim(Mid(SnN(rowI("OBSE_LAT")), 3, 10)) & "_" & Trim(Mid(SnN(rowI("OBSE_LON")), 3, 10)) & "_" & Trim(SnN(rowI("OBSE_CAR"))) & "_"
                sSql = sSql & Format(LnN(rowI("OBSE_PCOLE_CHOI_ID")), "") & "_" & Format(LnN(rowI("OBSE_COMP_CHOI_ID")), "") & "_"
                sSql = sSql & Format(currentHabiID, "") & "_" & Format(LnN(rowI("OBSE_STADE_CHOI_ID")), "") & "_" & Format(LnN(rowI("OBSE_CONTACT_CHOI_ID")), "") & "_"
                sSql = sSql & Format(LnN(rowI("OBSE_ABOND_CHOI_ID")), "")
                sSql = Mid(sSql, 1, 192)
                dupString = sSql
            End If

            ' These globals set the scope for DocuRecordcount. The document icon appears only when
            ' that count is positive, and an open document window refreshes its clauses.
            gDocuTaxoID = currentTaxoID
            gDocuHabiID = currentHabiID
            gDocuSiteID = currentSiteID
            gDocuRelvID = currentRelvID
            gDocuSrceID = currentObsvID
            gDocuObseID = currentID

            PicDocu.Visible = False 'ajout
            If DocuRecordcount() > 0 Then
                PicDocu.Visible = True
            End If

            If PicDocu.Visible And Not fDOCU Is Nothing Then
                fDOCU.BringToFront()
                fDOCU.SetupClauses()
            End If

            If rowI IsNot Nothing Then

                ' May be optim ?
                ' 23/9/2025 Optim
                blockedEvent = True

                DboName.Text = SnN(rowI(nameField))

                ' 23/9/2025 Réaffichage Commune
                TxtCommune.Text = ChoiName(LnN(rowI("SITE_COMMUNE_CHOI_ID")))

                LblID2.Left = 4
                LblID2.Top = FraHide.Height - 40
                LblID2.Text = "ID " & currentID.ToString
                LblSGroup2.Text = sGroup

            End If

            ' For monitoring and log:
            If UCase(gOKGoomObse) = "TRUE" And Not fGOOM Is Nothing Then
                fGOOM.CmdGeomeClick()
            End If

            ' TTMP 6/10/2020 (window may be already opened)
            If Not fTTMP Is Nothing And gTTMPRad = tabRad Then
                fTTMP.TTMPReposition()
            End If

            LblLatin.Text = "Nom latin"

            ' bCanEdit drives CmdAddNew and bCanDelete drives CmdEdit.
            If bCanEdit Then
                CmdAddNew.Enabled = True
            End If

            If bCanDelete Then
                CmdEdit.Enabled = True
            End If

            CmdNext.Enabled = False

            If gOBSEOKUnidp = "True" Then
                Label1.Text = "AZERTY"
            End If

        Catch ex As Exception
            ' Reports any failure in a message box. In debug mode the stack trace is appended.
            exMsg = ErrExplain("FrmOBSE DatnameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans DatnameReposition : " & exMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ERREUR")
        End Try

    End Sub

    Private Sub TimFra0_Tick(sender As Object, e As EventArgs) Handles TimFra0.Tick

        ' 10/9/2017 Font optim - testing ...
        Dim ScaleDim As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)

        Dim sRec As String, sCdref As String, sRefespCdnom As String, sCdrefWeb As String
        Dim sReg As String, sCdnom As String

        Dim bmCanvas As Bitmap

        Dim ioFontS As Font = New Font("Arial", ScaleDim(9))

        ' Disabled first so the tick runs only once per reposition.
        TimFra0.Enabled = False

        ' Reinit
        Fra0.Height = iFra0Height

        ' 26/2/2018 Too long !!!!
        ' Read file to find request from ID:
        Dim s As System.IO.StreamReader
        s = New System.IO.StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)

        ' Each record in the file is 12 lines: ID (1), skipped (2–3), cdnom (4), skipped (5–7),
        ' refesp cdnom (8), skipped (9–10), cdref (11), skipped (12). The reads must stay in this
        ' order, or every later record is misaligned.
        Do While s.Peek() > -1

            sRec = s.ReadLine

            sReg = s.ReadLine
            sReg = s.ReadLine

            sCdnom = s.ReadLine

            For iLine As Integer = 1 To 3
                sReg = s.ReadLine
            Next

            sRefespCdnom = s.ReadLine

            sReg = s.ReadLine
            sReg = s.ReadLine

            sCdref = s.ReadLine

            sReg = s.ReadLine

            ' Compare:
            If sRec = currentTaxoID.ToString Then
                sCdrefWeb = sCdref
                currentRefespCdnom = sRefespCdnom
                Exit Do
            End If
        Loop
        s.Close()

        ' To be sure !
        If sCdrefWeb <> sRec Then
            s = New System.IO.StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)

            Do While s.Peek() > -1

                sRec = s.ReadLine

                sReg = s.ReadLine
                sReg = s.ReadLine

                sCdnom = s.ReadLine

                For iLine As Integer = 1 To 3
                    sReg = s.ReadLine
                Next

                sRefespCdnom = s.ReadLine

                sReg = s.ReadLine
                sReg = s.ReadLine

                sCdref = s.ReadLine

                sReg = s.ReadLine

                ' Compare:
                If sRec = sCdrefWeb Then
                    currentRefespCdnom = sRefespCdnom
                    Exit Do
                End If
            Loop
            s.Close()
        End If

        ' If no bitmap comes back, the "AucuneImage" resource is shown instead. dochtm is the text
        ' that PicTaxo_MouseDown writes to disk.
        GetWebDocs(currentRefespCdnom, sCdrefWeb, sCdnom, bmCanvas, dochtm)
        If bmCanvas Is Nothing Then
            Me.PicTaxo.Image = ImageResource("AucuneImage")
        Else
            Me.PicTaxo.Image = bmCanvas
        End If

    End Sub

    Private Sub PicTaxo_MouseDown(sender As Object, e As MouseEventArgs) Handles PicTaxo.MouseDown

        ' File writing
        Dim sFile As String = appUserFolder & "tempWebDocspage.htm"
        Dim sw As StreamWriter

        ' Starts the timer whose first tick marks the press as long. The 500 ms sleep blocks the
        ' UI thread, so the tick cannot run inside this handler.
        TimWebDocs.Enabled = True

        System.Threading.Thread.Sleep(500)

        ' The old page is deleted first, so an empty dochtm leaves no file and MouseUp opens
        ' nothing.
        If File.Exists(sFile) = True Then
            File.Delete(sFile)
        End If

        If dochtm <> "" Then
            sw = New StreamWriter(sFile, False, System.Text.Encoding.UTF8)
            sw.Write(dochtm)
            sw.Close()
        End If

    End Sub

    Private Sub TimWebDocs_Tick(sender As Object, e As EventArgs) Handles TimWebDocs.Tick

        ' Hides and reshows the picture as a visible cue, then stops itself. MouseUp reads the
        ' stopped timer as a long press.
        PicTaxo.Visible = False
        System.Threading.Thread.Sleep(250)
        PicTaxo.Visible = True

        TimWebDocs.Enabled = False

    End Sub

    Private Sub PicTaxo_MouseUp(sender As Object, e As MouseEventArgs) Handles PicTaxo.MouseUp

        Dim iL As Integer, iT As Integer, iW As Integer, iH As Integer

        Dim sFile As String = appUserFolder & "tempWebDocspage.htm"

        ' Waiting that the WEBBROWSER_DOM build the page htm ...
        ' Avoid "BINGO_WEBDOCS = True"

        If TimWebDocs.Enabled Then

            If File.Exists(sFile) = True Then
                ' 10/12/ 2020

                fMDI.CboWebDocs.Width = 400

                fMDI.CboWebDocs.Text = "Autres sources de documentation (GBIF etc.)"
                fMDI.FraWebDocs.Left = fOBSE.Width + 4
                fMDI.FraWebDocs.Top = 42

                iL = 25
                ' Fixed offsets for the MDI bars: 24+24+1+36+1 = 86. With an MDI height of 800,
                ' the pane height is 800 − 86 − 42 + 36 = 708.
                iT = 24 + 24 + 1 + 36 + 1 'FraMenu + FraColor + FraComboTitle + FraCombos
                iW = fMDI.Width - iL - fMDI.FraWebDocs.Left
                iH = fMDI.Height - iT - fMDI.FraWebDocs.Top + 36

                fMDI.FraWebDocs.Width = iW
                fMDI.FraWebDocs.Height = iH

                fMDI.CmdWebDocs.Left = fMDI.FraWebDocs.Width - 40
                fMDI.CmdWebDocs.BringToFront()

                fMDI.WebDocs.Width = fMDI.FraWebDocs.Width
                fMDI.WebDocs.Height = fMDI.FraWebDocs.Height - 24
                fMDI.WebDocs.Left = 0
                fMDI.WebDocs.Top = 24

                EO.WebEngine.Engine.Default.Options.AllowProprietaryMediaFormats()

                fMDI.WebDocs.WebView.LoadUrl(appUserFolder & "tempWebDocspage.htm")

                fMDI.FraWebDocs.Visible = True

            End If

        Else
            If File.Exists(sFile) = True Then
                Process.Start(appUserFolder & "tempWebDocspage.htm", "width=400")
            End If

        End If

        ' Stopped here too, so the next click starts from a disabled timer.
        TimWebDocs.Enabled = False

    End Sub


    Private Sub CmdBack_Click(sender As Object, e As EventArgs) Handles CmdBack.Click

        Dim sMsg As String
        Dim BoutonsAffiches As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim IconeAffichee As MessageBoxIcon = MessageBoxIcon.Warning
        Dim reponse As DialogResult

        Try

            Call MouseWait()

            blockedEvent = True

            CboTaxo.Text = ""

            '30/4/2015
            If (flag = "EDIT" Or flag = "ADDNEW") And Not ChkCreateAuto.Checked Then
                sMsg = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée " &
                    "depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"

                reponse = MessageBox.Show(sMsg,
                            "AVERTISSEMENT", BoutonsAffiches, IconeAffichee, MessageBoxDefaultButton.Button2)

                If reponse = DialogResult.Yes Then
                    ' Setting oldTrigger to "X" changes the stored key, so the next reposition
                    ' runs TriggerChanges and rebuilds the layout.
                    oldTrigger = "X" ' Force refresh
                    Initialize()
                    flag = "READY"
                End If
            Else
                oldTrigger = "X" ' Force refresh ' 17/4/2017 BINGO
                Initialize()
            End If

            ChkCreateAuto.Checked = False
            FraRepeat.Visible = False

            blockedEvent = False

            Call MouseBack()

        Catch ex As Exception
            ' On failure the event block and mouse cursor are restored before the message, so the
            ' form is not left blocked.
            blockedEvent = False
            Call MouseBack()
            exMsg = ErrExplain("FrmOBSE CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ERREUR")
        End Try

    End Sub

End Class
