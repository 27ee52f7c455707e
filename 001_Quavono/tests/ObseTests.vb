' The observations window FrmOBSE, opened from the main window on the module's own copy
' of the example base: browse, extract, create, edit, geolocate, altitudes, validate, count, layout.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module ObseTests

    ' The window OBSERVATIONS as the user opens it (toolbar button of the main window), showing its
    ' extract, on the module's own copy of the example base (made at its first test, so that what
    ' other modules leave in the shared copy does not count here).
    Function Obse() As FrmOBSE
        If ModStart.fMDI Is Nothing OrElse ModStart.fMDI.IsDisposed OrElse Not ModStart.databasePath.EndsWith("Test_Obse.mdb") Then StartToMain(CopyOfExampleBase("Test_Obse.mdb"))
        ' A main window closed by an earlier test leaves its observations window behind.
        If ModStart.fOBSE IsNot Nothing AndAlso (ModStart.fOBSE.IsDisposed OrElse ModStart.fOBSE.MdiParent IsNot ModStart.fMDI) Then ModStart.fOBSE = Nothing
        ' A window left in creation or edit (a test stopped on a failed check) goes back to
        ' consultation as the user does it: the back arrow, then Yes.
        If ModStart.fOBSE IsNot Nothing AndAlso (ModStart.fOBSE.flag = "ADDNEW" OrElse ModStart.fOBSE.flag = "EDIT") Then Answering("AVERTISSEMENT", "Oui", Sub() UserClick(ModStart.fOBSE.CmdBack))
        If ModStart.fOBSE Is Nothing Then UserClick(ModStart.fMDI.TooObse)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.flag = "READY"), "OBSERVATIONS opened and ready")
        Return ModStart.fOBSE
    End Function

    ' One value of the base, read with the program's own data layer.
    Function Scalar(sql As String, ParamArray values() As Object) As String
        Return ModLib.ActionScalarP(ModStart.dbMain, sql, values)
    End Function

    ' Picks an extract option by its code, as the user does in the list.
    Sub PickExtract(f As FrmOBSE, code As String)
        For i = 0 To f.CboExtract.Items.Count - 1
            If CStr(f.CboExtract.Items(i)).EndsWith("(" & code & ")") Then f.CboExtract.SelectedIndex = i : Exit For
        Next
        Application.DoEvents()
    End Sub

    ' Chooses a row in one of the form's lists (C1Combo) by its displayed text.
    Sub PickRow(combo As C1.Win.C1List.C1Combo, text As String)
        Dim dv = CType(combo.DataSource, DataView)
        For i = 0 To dv.Count - 1
            If CStr(dv(i)(combo.DisplayMember)) = text Then combo.SelectedIndex = i : Exit Sub
        Next
        Throw New Exception("row not in list: " & text)
    End Sub

    ' Runs the action while a window titled title gets the user's answer: "Oui" or "Non" to a
    ' yes/no message, or the text typed in an input box or file dialog, then OK. The tests' watcher, which closes
    ' every message, waits meanwhile.
    Sub Answering(title As String, answer As String, action As Action)
        Dim watcher = CType(GetType(Runner).Assembly.GetType("QuavonoTests.Program").GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        Dim t As New Timer With {.Interval = 50}
        Dim seen As Date = Date.MaxValue, lastTry As Date = Date.MinValue
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If w.Text <> title Then
                                       ' Any other message is closed, as the watcher does.
                                       If w.GetType().Name = "MessageBoxForm" Then Messages.Add(w.Text) : w.Close()
                                       Continue For
                                   End If
                                   ' The window is answered once it is settled, again if it stays.
                                   If seen = Date.MaxValue Then seen = Date.Now
                                   If Date.Now - seen < TimeSpan.FromMilliseconds(400) OrElse Date.Now - lastTry < TimeSpan.FromSeconds(2) Then Continue For
                                   lastTry = Date.Now
                                   Messages.Add(title)
                                   If w.GetType().Name = "MessageBoxForm" Then
                                       For Each c As Control In w.Controls
                                           If c.Text = If(answer = "Oui", "Yes", "No") Then CType(c, Button).PerformClick() : Exit For
                                       Next
                                   Else
                                       For Each c As Control In Descendants(w)
                                           If TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList) Then c.Text = answer
                                       Next
                                       w.AcceptButton.PerformClick()
                                   End If
                               Next
                           End Sub
        watcher.Stop()
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            watcher.Start()
        End Try
    End Sub

    Function Descendants(c As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In c.Controls
            all.Add(child)
            all.AddRange(Descendants(child))
        Next
        Return all
    End Function

    Public Sub TestObseOpenFromMainWindowAndBrowse()
        Dim f = Obse()
        Check(f.LblCount.Text = "5", "the 5 observations of the example are extracted")
        Dim first = f.TxtID.Text
        UserClick(f.CmdMovNext)
        Check(f.LblNo.Text = "2" AndAlso f.TxtID.Text <> first, "next observation shown")
        UserClick(f.CmdMovLast)
        Check(f.LblNo.Text = "5", "last observation shown")
        Check(f.TxtTaxo.Text <> "" AndAlso f.TxtSite.Text <> "", "taxon and site of the observation shown")
        UserClick(f.CmdMovFirst)
        Check(f.TxtID.Text = first, "back to the first observation")
    End Sub

    ' Creation of an observation; the taxon chosen gives its common name when the list is left.
    Public Sub TestObseCreateObservation()
        Dim f = Obse()
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
        UserClick(f.CmdAddNew)
        Check(f.flag = "ADDNEW" AndAlso f.DbuTaxo.Visible, "creation mode, input lists shown")
        ' The taxon import asked for before TAXONS is opened is refused with the program's word,
        ' and the entry goes on.
        If ModStart.fTAXO IsNot Nothing Then ModStart.fTAXO.Close() : Application.DoEvents()
        Messages.Clear()
        UserClick(f.CmdFromTaxo)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("ouvrir le module TAXONS")), 5), "import refused: TAXONS not open")
        PickRow(f.DbuTaxo, "Vulpes vulpes")
        f.DbuTaxo.Focus() : Application.DoEvents()
        f.TxiNombre.Focus() : Application.DoEvents()
        Check(f.TxtVernacul.Text = "Renard roux", "common name of the chosen taxon")
        PickRow(f.DbuSite, "Bois de Montmaur")
        f.TxiDate.Text = "15/06/2024"
        f.TxiNombre.Text = "2"
        UserClick(f.CmdNext)
        Check(f.flag = "READY", "back to consultation")
        Dim id = f.TxtID.Text
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 1, "one observation written")
        Check(Scalar("SELECT OBSE_TAXO_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = "60585", "taxon stored")
        Check(Scalar("SELECT OBSE_DATE FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = "20240615", "date stored")
        Check(f.TxtTaxo.Text = "Vulpes vulpes" AndAlso f.TxiNombre.Text = "2", "new observation read back and shown")
    End Sub

    ' The harmless mistake: a mandatory field (here the date, made mandatory in the form's rules)
    ' left empty is refused with the program's message; filled in, the observation is saved.
    Public Sub TestObseMandatoryFieldLeftEmptyIsRefused()
        Dim f = Obse()
        ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO SYS_TRIG (T_FORM, T_CONTROL, T_MANDAT, T_TRIGVAL) VALUES ('OBSE', 'TxiDate', 'Date', '-1')")
        Try
            UserClick(f.CmdBack)
            Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
            UserClick(f.CmdAddNew)
            PickRow(f.DbuTaxo, "Bellis perennis")
            f.TxiDate.Text = ""
            Messages.Clear()
            UserClick(f.CmdNext)
            Check(Messages.Any(Function(m) m.Contains("Donnée obligatoire non renseignée : Date")), "the program's refusal message")
            Check(f.flag = "ADDNEW" AndAlso CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before, "nothing written, still in creation")
            f.TxiDate.Text = "01/05/2024"
            UserClick(f.CmdNext)
            Check(f.flag = "READY" AndAlso CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 1, "saved once the date is given")
        Finally
            ModLib.ActionNonQueryP(ModStart.dbMain, "DELETE FROM SYS_TRIG WHERE T_FORM = 'OBSE' AND T_CONTROL = 'TxiDate'")
            UserClick(f.CmdBack)
        End Try
    End Sub

    ' Edit and save the observation shown, then send it to the recycle bin.
    Public Sub TestObseEditSaveAndRecycle()
        Dim f = Obse()
        UserClick(f.CmdMovFirst)
        Dim id = f.TxtID.Text
        Dim count = CInt(f.LblCount.Text)
        Dim site = Scalar("SELECT OBSE_SITE_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id)
        Dim observer = Scalar("SELECT OBSE_OBSV_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id)
        UserClick(f.CmdEdit)
        Check(f.flag = "EDIT" AndAlso f.TxiComment.BackColor = ModStart.niceYellow, "edit mode, fields open for input")
        f.TxiComment.Text = "Vu au crépuscule"
        UserClick(f.CmdNext)
        Check(f.flag = "READY", "saved")
        Check(Scalar("SELECT OBSE_COMMENT FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = "Vu au crépuscule", "comment stored")
        Check(Scalar("SELECT OBSE_SITE_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = site AndAlso Scalar("SELECT OBSE_OBSV_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = observer, "site and observer kept")
        UserClick(f.CmdEdit)
        f.CbcValidat.Text = ModStart.recycleBin
        UserClick(f.CmdNext)
        Check(Scalar("SELECT OBSE_VALIDAT_CHOI_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = ModStart.recycleBinValidatID.ToString, "sent to the recycle bin")
        Check(CInt(f.LblCount.Text) = count - 1, "no longer in the extract")
        f.CboCateg.Text = ModStart.recycleBin
        Application.DoEvents()
        Check(f.LblCount.Text = "1" AndAlso f.TxtID.Text = id, "shown in the recycle bin category")
        UserClick(f.CmdEdit)
        f.CbcValidat.Text = "Validé"
        UserClick(f.CmdNext)
        f.CboCateg.Text = ModStart.allCategories
        Application.DoEvents()
        Check(CInt(f.LblCount.Text) = count, "taken out of the recycle bin")
    End Sub

    ' Extract by criteria, then the marked observations.
    Public Sub TestObseExtractByCriteriaAndMarks()
        Dim f = Obse()
        PickExtract(f, "TOUT")
        Dim all = f.LblCount.Text
        PickExtract(f, "CRIT")
        Check(f.flag = "EXTRACT" AndAlso f.TxiNombre.Text = "", "criteria mode, fields blank")
        f.TxiNombre.Text = "12"
        UserClick(f.CmdNext)
        Check(f.flag = "READY" AndAlso f.LblCount.Text = "1" AndAlso f.TxiNombre.Text = "12", "only the observation of 12 individuals")
        Dim id = f.TxtID.Text
        UserClick(f.CmdMarq)
        PickExtract(f, "MARQ")
        Check(f.LblCount.Text = "1" AndAlso f.TxtID.Text = id, "the marked observation extracted")
        UserClick(f.CmdDeleteMarq)
        Check(f.LblCount.Text = all, "marks cleared, all observations again")
    End Sub

    ' Coordinates of the observation converted to the Lambert 93 grid in the edit fields, saved.
    Public Sub TestObseGeolocationConversion()
        Dim f = Obse()
        UserClick(f.CmdMovFirst)
        Dim id = f.TxtID.Text
        UserClick(f.CmdEdit)
        UserClick(f.CmdConvert)
        Check(f.FraConvert.Visible, "converter shown")
        f.RadFromLLFld.Checked = True
        f.RadToCarFld.Checked = True
        f.CboCar.SelectedIndex = Array.IndexOf(ModStart.gGrid, "L93F") - 1
        UserClick(f.CmdOKConvert)
        Check(f.TxiCar.Text Like "L93F *", "Lambert 93 grid reference computed: " & f.TxiCar.Text)
        ' A position typed in the fields, copied to the clipboard (the file presse-papier.txt stands
        ' for it), then taken back from it into the emptied fields, is shown as it was.
        Dim clip = Path.Combine(ModStart.dataUserFolder, "presse-papier.txt")
        File.WriteAllText(clip, "")
        Dim lat = f.TxiLat.Text, lon = f.TxiLon.Text
        Try
            f.TxiLat.Text = "+43,6112" : f.TxiLon.Text = "+3,8771"
            f.RadToLLClip.Checked = True
            UserClick(f.CmdOKConvert)
            f.TxiLat.Text = "" : f.TxiLon.Text = ""
            f.RadFromLLClip.Checked = True
            f.RadToLLFld.Checked = True
            UserClick(f.CmdOKConvert)
            Check(f.TxiLat.Text Like "+43[.,]6112*" AndAlso f.TxiLon.Text Like "+3[.,]8771*", "position taken back from the clipboard: " & f.TxiLat.Text & " " & f.TxiLon.Text)
        Finally
            f.TxiLat.Text = lat : f.TxiLon.Text = lon
            File.Delete(clip)
        End Try
        UserClick(f.CmdCancelConvert)
        UserClick(f.CmdNext)
        Check(Scalar("SELECT OBSE_CAR FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) Like "L93F *", "grid reference stored")
    End Sub

    ' A new observation (not validated) extracted by criteria, then validated in a batch under
    ' the user's name.
    Public Sub TestObseBatchValidation()
        Dim f = Obse()
        UserClick(f.CmdAddNew)
        PickRow(f.DbuTaxo, "Papilio machaon")
        f.TxiDate.Text = "02/07/2024"
        f.TxiNombre.Text = "7"
        UserClick(f.CmdNext)
        Dim id = f.TxtID.Text
        Check(f.CbcValidat.Text = "Non validé", "created not validated")
        PickExtract(f, "CRIT")
        f.TxiNombre.Text = "7"
        UserClick(f.CmdNext)
        Check(f.LblCount.Text = "1", "extract of the new observation")
        Answering("VALIDATION EN LOT...", "Oui", Sub() PickExtract(f, "VALIDX"))
        Check(Scalar("SELECT OBSE_VALIDAT_CHOI_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = "100373", "validated")
        Check(Scalar("SELECT OBSE_DETM_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = ModStart.myUserSrceID.ToString, "under the user's name")
        PickExtract(f, "TOUT")
    End Sub

    ' An observation whose taxon is missing from the reference is found by its extract mode.
    Public Sub TestObseDataProblemTaxonMissing()
        Dim f = Obse()
        PickExtract(f, "TOUT")
        Dim taxon = Scalar("SELECT OBSE_TAXO_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = 1004")
        ModLib.ActionNonQueryP(ModStart.dbMain, "UPDATE OBVEVIO_OBSE SET OBSE_TAXO_ID = 999999 WHERE OBSE_ID = 1004")
        Try
            PickExtract(f, "TAXABS")
            Check(f.LblCount.Text = "1" AndAlso f.TxtID.Text = "1004", "the observation with an unknown taxon")
        Finally
            ModLib.ActionNonQueryP(ModStart.dbMain, "UPDATE OBVEVIO_OBSE SET OBSE_TAXO_ID = ? WHERE OBSE_ID = 1004", taxon)
            PickExtract(f, "TOUT")
        End Try
        Check(f.flag = "READY" AndAlso CInt(f.LblCount.Text) >= 5, "back to all observations")
    End Sub

    ' The duplicate check at creation: a new observation repeating the one shown is refused (the program's
    ' question answered by its default, No).
    Public Sub TestObseRepeatedObservationIsRefused()
        Dim f = Obse()
        UserClick(f.CmdMovFirst)
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
        f.ChkRepeatAll.Checked = True
        UserClick(f.CmdAddNew)
        Answering("ALERTE DOUBLON...", "Non", Sub() UserClick(f.CmdNext))
        Check(f.flag = "ADDNEW", "still in creation after the duplicate question")
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before, "nothing written")
        f.ChkRepeatAll.Checked = False
        Answering("AVERTISSEMENT", "Oui", Sub() UserClick(f.CmdBack))
        Check(f.flag = "READY", "creation abandoned")
    End Sub

    ' The species count of the base goes to the clipboard (the file presse-papier.txt stands for
    ' it when present).
    Public Sub TestObseSpeciesCount()
        Dim f = Obse()
        Dim clip = Path.Combine(ModStart.dataUserFolder, "presse-papier.txt")
        File.WriteAllText(clip, "")
        Try
            Messages.Clear()
            UserClick(f.CmdAllTaxa)
            Dim table = File.ReadAllText(clip)
            Check(table.StartsWith("TAXO_ID" & vbTab & "TAXO_LATIN_C"), "count table in the clipboard")
            Check(table.Contains("Bufo bufo" & vbTab & "Crapaud commun"), "one line per taxon")
            Check(Messages.Any(Function(m) m.StartsWith("TABLEAU DE COMPTAGE DES ESPECES")), "user told")
        Finally
            File.Delete(clip)
        End Try
    End Sub

    ' The web lookup of the taxon opens the search page of the program's server, which the
    ' settings place on this machine. Without a browser here, the program reports the failure and
    ' its error notice (tempd6789.txt) names the page asked for.
    Public Sub TestObseBioSearchOnLocalServer()
        Dim f = Obse()
        UserClick(f.CmdMovFirst)
        Dim page = ModStart.serverHttp & "/biosearch.htm?q=" & f.TxtTaxo.Text
        Dim notice = ModStart.appUserFolder & "tempd6789.txt"
        File.Delete(notice)
        Messages.Clear()
        UserClick(f.CmdBioSearch)
        Check(ModStart.serverHttp.StartsWith("http://127.0.0.1"), "server on this machine")
        Check(Messages.Any(Function(m) m.Contains("Erreur dans CmdBioSearch")), "no browser on this machine: reported")
        Check(File.ReadAllText(notice).Contains(page), "the page asked for: " & page)
    End Sub

    ' Presence zone: an observation linked to a zone shows the zone button, which opens the zone in
    ' SITES; the zone's observations are extracted.
    Public Sub TestObsePresenceZone()
        Dim f = Obse()
        ModLib.ActionNonQueryP(ModStart.dbMain, "UPDATE OBVEVIO_OBSE SET OBSE_ZP_ID = 1001 WHERE OBSE_ID = 1002")
        Try
            PickExtract(f, "TOUT")
            UserClick(f.CmdMovFirst)
            For i = 1 To CInt(f.LblCount.Text)
                If f.TxtID.Text = "1002" Then Exit For
                UserClick(f.CmdMovNext)
            Next
            Check(f.CmdZP.Visible, "zone button shown")
            PickExtract(f, "EXZP")
            Check(f.LblCount.Text = "1", "observations of the zone")
            UserClick(f.CmdZP)
            Check(PumpUntil(Function() ModStart.fSITE IsNot Nothing AndAlso ModStart.fSITE.currentID = 1001, 30), "zone opened in SITES")
            ModStart.fSITE.Close()
            Application.DoEvents()
        Finally
            ModLib.ActionNonQueryP(ModStart.dbMain, "UPDATE OBVEVIO_OBSE SET OBSE_ZP_ID = NULL WHERE OBSE_ID = 1002")
            PickExtract(f, "TOUT")
        End Try
    End Sub

    ' The administrator inserts a blank line above the count strip of the form and saves the
    ' layout (canvas) of the taxon's supergroup; the form is laid out again from it.
    Public Sub TestObseLayoutEditing()
        Dim f = Obse()
        UserClick(f.CmdMovFirst)
        Dim group = ModLib.ChoiAbbr(CInt(ModLib.ActionScalarP("JETMDBTAXO", "SELECT TAXO_CATEG_CHOI_ID FROM OBVEVIO_TAXO WHERE TAXO_ID = ?", ModLib.ActionScalarP(ModStart.dbMain, "SELECT OBSE_TAXO_ID FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", f.TxtID.Text))))
        Dim top = f.TxiNombre.Top
        UserClick(f.CmdDrag)
        Check(f.FraDragBoard.Visible AndAlso Not f.TxiNombre.Enabled, "layout board shown, fields locked")
        ' The user clicks the strip of the count.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.Fra0, {New MouseEventArgs(MouseButtons.Left, 1, 20, top + 4, 0)})
        UserClick(f.CmdInsLine)
        Check(f.TxiNombre.Top = top + 24, "strip moved one line down")
        Try
            UserClick(f.CmdSave)
            Check(Not f.FraDragBoard.Visible AndAlso f.flag = "READY", "board closed")
            Dim layout = ModLib.ActionScalarP(ModStart.dbMain, "SELECT T_LAYOUT FROM SYS_TRIG WHERE T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = ?", group)
            Check(layout.Contains("<br><br>3Effectif"), "canvas of the supergroup stored: " & layout)
            Check(f.TxiNombre.Top = top + 24 AndAlso f.TxiNombre.Enabled, "form laid out from it")
        Finally
            ModLib.ActionNonQueryP(ModStart.dbMain, "DELETE FROM SYS_TRIG WHERE T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = ?", group)
            UserClick(f.CmdBack)
        End Try
        Check(f.TxiNombre.Top = top, "default canvas back")
    End Sub

    ' The EXIF data of a photo (camera, date, position, altitude) fill the fields of a new
    ' observation, and the photo is registered as its document.
    Public Sub TestObseExifToFields()
        Dim f = Obse()
        Dim photo = Path.Combine(ModStart.dataUserFolder, "photo_test.jpg")
        Using bmp As New Drawing.Bitmap(32, 32)
            bmp.Save(photo, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Process.Start("exiftool", "-q -overwrite_original -Make=Nikon -Model=D90 ""-DateTimeOriginal=2024:06:15 08:30:00"" -GPSLatitude=43.6301 -GPSLatitudeRef=N -GPSLongitude=3.8912 -GPSLongitudeRef=E -GPSAltitude=20 """ & photo & """").WaitForExit()
        ' The file dialog opens in the current folder, which an earlier test may have removed
        ' (Linux lets the current folder go): the photo's folder is made current.
        Environment.CurrentDirectory = ModStart.dataUserFolder
        Try
            UserClick(f.CmdAddNew)
            PickRow(f.DbuTaxo, "Rana temporaria")
            Answering("Sélectionner le fichier du document à lier à la documentation", photo, Sub() UserClick(f.CmdExif))
            Check(f.TxiTaxoRef.Text = "Nikon D90", "camera: " & f.TxiTaxoRef.Text)
            Check(f.TxiDate.Text = "15/06/2024" AndAlso f.TxiTime.Text = "08:30:00", "date and time of the shot")
            Check(f.TxiLat.Text Like "+43,6301*" AndAlso f.TxiLon.Text Like "+3,8912*" AndAlso f.TxiAlt.Text = "20", "position and altitude: " & f.TxiLat.Text & " " & f.TxiLon.Text & " " & f.TxiAlt.Text)
            UserClick(f.CmdNext)
            Dim id = f.TxtID.Text
            Check(f.flag = "READY" AndAlso Scalar("SELECT OBSE_DATE FROM OBVEVIO_OBSE WHERE OBSE_ID = ?", id) = "20240615", "observation saved")
            Check(Scalar("SELECT DDAT_COMMENT FROM OBVEVIO_DDAT WHERE DDAT_TABRAD = 'OBSE' AND DDAT_TAB_ID = ? AND DDAT_NOM = 'photo_test.jpg'", id).StartsWith("App. Nikon D90<br>Dat. 15/06/2024 08:30:00<br>"), "photo registered as the observation's document, with its EXIF data")
        Finally
            If ModStart.fDOCU IsNot Nothing Then ModStart.fDOCU.Close()
            If f.flag = "ADDNEW" Then Answering("AVERTISSEMENT", "Oui", Sub() UserClick(f.CmdBack))
        End Try
    End Sub

    ' The lists of the entry follow their filters: taxon category and list (reference or local taxa),
    ' site category.
    Public Sub TestObseEntryListsFollowTheirFilters()
        Dim f = Obse()
        UserClick(f.CmdAddNew)
        Try
            f.CboTaxo.Text = "Oiseaux"
            Application.DoEvents()
            Dim taxa = CType(f.DbuTaxo.DataSource, DataView)
            Check(taxa.Count = 2 AndAlso taxa.Cast(Of DataRowView).All(Function(r) CInt(r("TAXO_CATEG_CHOI_ID")) = ModLib.ChoiID("TAXO", "Oiseaux")), "birds of the reference")
            f.CboTList.SelectedIndex = 1
            Application.DoEvents()
            Check(CType(f.DbuTaxo.DataSource, DataView).Table Is ModStart.tTaxoLoc, "list of the local taxa")
            f.CboSite.Text = "Communes et lieux-dits"
            Application.DoEvents()
            Dim sites = CType(f.DbuSite.DataSource, DataView)
            Check(sites.Count = 1 AndAlso CStr(sites(0)("SITE_NOM")) = "Montpellier", "sites of the category")
        Finally
            ' The filters go back to all taxa of the reference and all sites (the next entry keeps them).
            f.CboTList.SelectedIndex = 0
            f.CboTaxo.Text = ModStart.allCategories
            f.CboSite.Text = ModStart.allCategories
            Answering("AVERTISSEMENT", "Oui", Sub() UserClick(f.CmdBack))
        End Try
        Check(f.flag = "READY", "creation abandoned")
    End Sub

    ' The way back from layout editing: a strip taken off the layout is hidden, and cancelling gives
    ' back the form as it was, nothing stored.
    Public Sub TestObseLayoutEditingCancelled()
        Dim f = Obse()
        UserClick(f.CmdMovFirst)
        Dim rows = Scalar("SELECT COUNT(*) FROM SYS_TRIG WHERE T_CONTROL = '_Canevas'")
        UserClick(f.CmdDrag)
        Try
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.Fra0, {New MouseEventArgs(MouseButtons.Left, 1, 20, f.TxiNombre.Top + 4, 0)})
            UserClick(f.CmdDelStrip)
            Check(Not f.TxiNombre.Visible AndAlso Not f.LblNombre.Visible, "count strip taken off")
        Finally
            UserClick(f.CmdCancel)
        End Try
        Check(Not f.FraDragBoard.Visible AndAlso f.TxiNombre.Visible AndAlso f.LblNombre.Visible AndAlso f.TxiNombre.Enabled, "form as it was")
        Check(Scalar("SELECT COUNT(*) FROM SYS_TRIG WHERE T_CONTROL = '_Canevas'") = rows, "no layout stored")
    End Sub

    ' Closed by its close button just after it showed an observation, the window takes its timers
    ' with it: the pending display of the taxon's picture does not run on the closed window.
    Public Sub TestObseClosedWindowStopsItsTimers()
        Dim f = Obse()
        UserClick(f.CmdMovNext)
        UserClick(f.PicClose)
        Check(f.IsDisposed AndAlso ModStart.fOBSE Is Nothing, "window closed")
        Check(Not f.TimFra0.Enabled, "its picture timer stopped")
    End Sub

    ' An exact copy of an observation (every field but the ID) is found with its original by
    ' the extract of suspected duplicates (DOUBL) and by that of "true" duplicates (VDOUBL), which
    ' sort their dumps with the Windows command SORT: both are marked.
    Public Sub TestObseDuplicatesFoundAndMarked()
        Dim f = Obse()
        Dim cols = Mid(ModLib.ColSeqAll("OBSE"), Len("OBSE_ID,") + 1)
        ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO OBVEVIO_OBSE (OBSE_ID," & cols & ") SELECT 9003," & cols & " FROM OBVEVIO_OBSE WHERE OBSE_ID = 1002")
        Dim marked = Function() Scalar("SELECT MIN(M_ID) & ',' & MAX(M_ID) & ',' & COUNT(*) FROM SYS_MARQ WHERE M_TAB = 'OBSE'")
        Try
            For Each code In {"DOUBL", "VDOUBL"}
                UserClick(f.CmdDeleteMarq)
                ' The dumps and sorted files of an earlier run would stand for this run's.
                For Each old In Directory.GetFiles(ModStart.appUserFolder, "temp$obse*") : File.Delete(old) : Next
                PickExtract(f, code)
                Check(marked() = "1002,9003,2", code & ": the observation and its copy marked: " & marked())
            Next
            ' Both also carry the same pseudo-field: the "true" duplicates are found with it.
            ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO OBVEVIO_ODAT (ODAT_OBSE_ID, ODAT_C_LIST_ID, ODAT_CHOI_ID, ODAT_NOM) SELECT OBSE_ID, 'O¤DIVERS', 1, 'x' FROM OBVEVIO_OBSE WHERE OBSE_ID IN (1002, 9003)")
            UserClick(f.CmdDeleteMarq)
            For Each old In Directory.GetFiles(ModStart.appUserFolder, "temp$obse*") : File.Delete(old) : Next
            PickExtract(f, "VDOUBL")
            Check(marked() = "1002,9003,2", "VDOUBL with a pseudo-field: the observation and its copy marked: " & marked())
        Finally
            ModLib.ActionNonQueryP(ModStart.dbMain, "DELETE FROM OBVEVIO_ODAT WHERE ODAT_OBSE_ID IN (1002, 9003)")
            ModLib.ActionNonQueryP(ModStart.dbMain, "DELETE FROM OBVEVIO_OBSE WHERE OBSE_ID = 9003")
            UserClick(f.CmdDeleteMarq)
        End Try
    End Sub

    ' The altitude of each observation of the extract, asked for its coordinates of the
    ' elevation service at the program's server address (the stand-in on this machine, started
    ' as ServerTests starts it), is stored in the observation.
    Public Sub TestObseAltitudesOfTheExtract()
        Try
            ServerTests.ServerUp()
            Dim f = Obse()
            PickExtract(f, "TOUT")
            Answering("CALCUL D'ALTITUDES", "Oui", Sub() PickExtract(f, "ALTITUDES"))
            Check(Scalar("SELECT OBSE_ALT FROM OBVEVIO_OBSE WHERE OBSE_ID = 1000") = "43" AndAlso Scalar("SELECT OBSE_ALT FROM OBVEVIO_OBSE WHERE OBSE_ID = 1002") = "53", "altitudes of the Lez pond and of the Montmaur wood")
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE WHERE OBSE_ID BETWEEN 1000 AND 1004 AND OBSE_ALT IS NULL") = "0", "every observation of the example")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

    ' Two observations of the user's own, one with latitude and longitude swapped, one located
    ' neither itself nor by a site; after a restart (the geographic cache completed at load), INVCOOR
    ' then LOCABS find each, and an extract with no result leaves the window usable. On a fresh copy
    ' of the example base: a grid reference out of bounds left by the tests above stops the cache's
    ' completion, as the program says.
    Public Sub TestObseDataProblemCoordinates()
        StartToMain(CopyOfExampleBase("Test_Obse.mdb"))
        ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO OBVEVIO_OBSE (OBSE_ID, OBSE_TAXO_ID, OBSE_DATE, OBSE_VALIDAT_CHOI_ID, OBSE_LAT, OBSE_LON, OBSE_CAR) VALUES (9001, 212, '20240501', 100122, 'XD3.8689', 'XD43.6350', 'LATLON')")
        ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO OBVEVIO_OBSE (OBSE_ID, OBSE_TAXO_ID, OBSE_DATE, OBSE_VALIDAT_CHOI_ID) VALUES (9002, 212, '20240502', 100122)")
        StartToMain(ModStart.databasePath)
        Dim f = Obse()
        Dim ids = Function() String.Join(",", f.tName.Rows.Cast(Of DataRow).Select(Function(r) r("OBSE_ID")))
        PickExtract(f, "INVCOOR")
        Check(f.flag = "READY" AndAlso ids() = "9001", "the observation with swapped coordinates: " & ids())
        PickExtract(f, "LOCABS")
        Check(f.flag = "READY" AndAlso ids() = "9002", "the observation without coordinates: " & ids())
        ModLib.ActionNonQueryP(ModStart.dbMain, "DELETE FROM OBVEVIO_OBSE WHERE OBSE_ID = 9001")
        PickExtract(f, "INVCOOR")
        Check(f.flag = "READY" AndAlso f.LblCount.Text = "0", "no swapped coordinates left")
        PickExtract(f, "TOUT")
        Check(f.flag = "READY" AndAlso f.LblCount.Text = "6", "the window usable: all observations again")
    End Sub

End Module
