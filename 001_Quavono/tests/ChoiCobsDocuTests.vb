' Choice lists (FrmCHOI), the COBS window offline and its access key (FrmCOBS), documents
' (FrmDOCU), each opened from the main window's toolbar on the tests' copy of the example base.
Imports System.Windows.Forms
Imports Quavono

''' <summary>
''' Each public test reaches the windows through the shared ModStart fields (fMDI, fCHOI, fCOBS,
''' fDOCU). It checks what was written by querying dbMain directly, not by trusting what the form
''' shows.
''' </summary>
Module ChoiCobsDocuTests

    ' The choices module opened from the toolbar, on the list the user picks.
    Private Function OpenChoiOnList(list As String) As FrmCHOI
        ' EnsureMain comes first so that fMDI exists before its toolbar button is clicked.
        ' PumpUntil then waits until fCHOI is both set and visible.
        EnsureMain()
        UserClick(ModStart.fMDI.TooChoi)
        Check(PumpUntil(Function() ModStart.fCHOI IsNot Nothing AndAlso ModStart.fCHOI.Visible), "choices window open")
        ' Setting the list name and pumping events lets the form's handlers for the new text run
        ' before the caller reads its labels.
        ModStart.fCHOI.CboCateg.Text = list
        Application.DoEvents()
        Return ModStart.fCHOI
    End Function

    ''' <summary>
    ''' Every result comes back as a string, so counts are compared as text, such as "1".
    ''' </summary>
    Private Function Scalar(sql As String, where As String) As String
        Return ModLib.ActionScalar(ModStart.dbMain, sql, where, True)
    End Function

    Public Sub TestChoiListsAreBrowsedAndExtracted()
        Dim f = OpenChoiOnList("COMMUNE")
        Dim n = Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'COMMUNE'")
        ' Requiring at least two choices makes sure CmdMovNext below has a second record to move
        ' to.
        Check(f.LblCount.Text = n AndAlso Val(n) >= 2, "the COMMUNE list shows its " & n & " choices (" & f.LblCount.Text & ")")
        Check(f.TxtList.Text = "COMMUNE" AndAlso f.LblAbbr.Text = "Code INSEE", "a commune is shown with its INSEE code")
        UserClick(f.CmdMovNext)
        Check(f.LblNo.Text = "2", "the next choice is shown")
        ' Extraction by criteria: the name typed in the form, then Suite.
        f.CboExtract.SelectedIndex = 1
        f.TxiNom.Text = "Mont*"
        UserClick(f.CmdNext)
        Check(f.LblCount.Text = "1" AndAlso f.TxiNom.Text = "Montpellier", "the criteria extract keeps Montpellier only")
        f.Close()
        Check(ModStart.fCHOI Is Nothing, "choices window closed")
    End Sub

    Public Sub TestChoiIsCreatedThenEdited()
        Dim f = OpenChoiOnList("COMMUNE")
        UserClick(f.CmdAddNew)
        f.TxiNom.Text = "Nîmes"
        f.TxiAbbr.Text = "30189"
        UserClick(f.CmdNext)
        ' The new choice is read back from the table by its name, so the write is confirmed apart
        ' from the form.
        Check(Scalar("SELECT CHOI_ABBR FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'COMMUNE' AND CHOI_NOM = 'Nîmes'") = "30189", "the new choice is written in its list")
        Check(f.TxiNom.Text = "Nîmes" AndAlso f.CmdEdit.Enabled, "the new choice is shown and can be edited")
        UserClick(f.CmdEdit)
        f.TxiDetail.Text = "Gard"
        UserClick(f.CmdNext)
        Check(Scalar("SELECT CHOI_DETAIL FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'COMMUNE' AND CHOI_NOM = 'Nîmes'") = "Gard", "the edited choice is written")
        f.Close()
        ' A pseudo-field of a list whose prefix has two letters: its technical name "AB_SEC" is
        ' checked past "AB_".
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'O¤AB'", True)
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI (CHOI_ID, CHOI_NOM, CHOI_LIST_ID, CHOI_ABBR) VALUES (3000201, 'Premier champ :', 'O¤AB', 'AB_PREMIER')", "", True)
        ' ActionRestoreDataTable for CHOI is called after each direct SQL change to the list:
        ' before the window reopens on it, and again after the cleanup.
        ModLib.ActionRestoreDataTable("CHOI", ModLib.ColSeqAll("CHOI"))
        f = OpenChoiOnList("O¤AB")
        UserClick(f.CmdAddNew)
        f.TxiNom.Text = "Second champ :"
        f.TxiAbbr.Text = "AB_SEC"
        UserClick(f.CmdNext)
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'O¤AB' AND CHOI_ABBR = 'AB_SEC'") = "1", "the pseudo-field with a two-letter prefix is written")
        f.Close()
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'O¤AB'", True)
        ModLib.ActionRestoreDataTable("CHOI", ModLib.ColSeqAll("CHOI"))
    End Sub

    Public Sub TestChoiDuplicateIsRefused()
        Dim f = OpenChoiOnList("COMMUNE")
        UserClick(f.CmdAddNew)
        ' The lowercase name with a trailing space is expected to be caught as a duplicate of the
        ' existing "Lyon". Messages is cleared first so that only this attempt's message is found.
        f.TxiNom.Text = "lyon "
        Messages.Clear()
        UserClick(f.CmdNext)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("doublon")), 10), "a duplicate name in the list is refused")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'COMMUNE' AND CHOI_NOM = 'Lyon'") = "1", "no second Lyon")
        ' After the refusal the form is still in add mode, so a new name followed by CmdNext
        ' submits the same entry again.
        f.TxiNom.Text = "Lyon 2e"
        UserClick(f.CmdNext)
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'COMMUNE' AND CHOI_NOM = 'Lyon 2e'") = "1", "a distinct name is then accepted")
        f.Close()
    End Sub

    ' The COBS window: without the maker's services it shows the observations already fetched into
    ' the local table.
    Private Function OpenCobs() As FrmCOBS
        EnsureMain()
        UserClick(ModStart.fMDI.TooCobs)
        Check(PumpUntil(Function() ModStart.fCOBS IsNot Nothing AndAlso ModStart.fCOBS.Visible), "COBS window open")
        Return ModStart.fCOBS
    End Function

    Public Sub TestCobsListsLocalObservationsOffline()
        EnsureMain()
        ' The local table is emptied and given one row, so the window's count can be expected to
        ' be exactly "1".
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_COBS", "", True)
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_COBS (COBS_BASEID, COBS_ID, COBS_TAXO_ID, COBS_DATE, COBS_OBSVNOM, COBS_LAT, COBS_LON) " &
                              "VALUES ('AUTREBASE', 7, 212, '20240312', 'Martin Claire', 'XD43.6301', 'XD3.8912')", "", True)
        ' The category is read from taxon 212 through the "JETMDBTAXO" connection and turned into
        ' its choice name. That name is then typed into CboCateg, so the test does not hard-code
        ' the label.
        Dim categ = ModLib.ChoiName(CInt(Val(ModLib.ActionScalar("JETMDBTAXO", "SELECT TAXO_CATEG_CHOI_ID FROM OBVEVIO_TAXO", "TAXO_ID = 212", True))))
        Dim f = OpenCobs()
        f.CboCateg.Text = categ
        Application.DoEvents()
        Check(f.LblCount.Text = "1" AndAlso f.tName.Rows(0)("COBS_BASEID").ToString() = "AUTREBASE", "the fetched observation of category " & categ & " is listed (" & f.LblCount.Text & ")")
        ' Showing the record sets the globals gCurOrigin and gCurLat, and gCurLat keeps the stored
        ' text unchanged.
        Check(ModStart.gCurOrigin = "observation COBS en cours" AndAlso ModStart.gCurLat = "XD43.6301", "it becomes the current point")
        ' The stored date '20240312' must appear as 12/03/2024. The coordinates are matched with
        ' Like and "?", so either decimal separator passes.
        Check(f.TxiBaseId.Text = "AUTREBASE" AndAlso f.TxiId.Text = "7" AndAlso f.TxiObsvNom.Text = "Martin Claire" AndAlso f.TxiDate.Text.StartsWith("12/03/2024") AndAlso
              f.TxiLat.Text Like "*43?6301*" AndAlso f.TxiLon.Text Like "*3?8912*" AndAlso f.TxtTaxo.Text = "Bufo bufo", "its base, ID, observer, date, coordinates and taxon are shown: " & f.TxiDate.Text & " " & f.TxiLat.Text & " " & f.TxiLon.Text)
        f.Close()
        Check(ModStart.fCOBS Is Nothing, "COBS window closed")
    End Sub

    Public Sub TestCobsFetchNeedsTheMakersServices()
        Dim f = OpenCobs()
        Messages.Clear()
        ' The extraction is chosen by its exact label rather than by position in the list.
        f.CboExtract.SelectedIndex = f.CboExtract.Items.IndexOf("Saisir critères puis récupérer les observations de la COBS (CRITREC)")
        UserClick(f.CmdNext)
        ' The longer wait of 60 gives the call to the services time to fail before the error
        ' message is looked for.
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("Erreur dans CmdNextClick")), 60), "fetching from the COBS reports the unreachable services")
        f.Close()
    End Sub

    Public Sub TestCobsUnusableKeyIsRefused()
        Dim key = Path.Combine(Path.GetTempPath(), "fausse_cle.cobs")
        ' A temporary file whose content is plain text, not a COBS key, is what the key change
        ' must refuse.
        File.WriteAllText(key, "pas une clé COBS" & vbCrLf)
        Dim f = OpenCobs()
        Messages.Clear()
        ' The answer is armed before the click, because the click opens the dialog and the timer
        ' must fill it in while it is shown.
        PickFileWhenAsked(key, "COBS")
        UserClick(f.CmdChangeKey)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("CmdChangeKey")), 10), "an unusable COBS key file is refused")
        Check(Not f.TxtKey.Text.Contains("fausse_cle"), "no key is taken")
        ' The key path is reset so that later tests do not inherit a key file.
        ModStart.cobsKeyFile = ""
        f.Close()
    End Sub

    ' A file dialog whose title names what is asked: the user picks the file and confirms.
    Private Sub PickFileWhenAsked(file As String, title As String)
        ' With no folder remembered, Mono's file dialog opens the user's desktop folder.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        ' The 300 ms timer polls the open forms, since the dialog is shown by the click that
        ' follows and only the timer can act on it.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Only a form that has an AcceptButton and whose title contains
                                   ' the given text is answered; the main and module windows are
                                   ' skipped.
                                   If d.AcceptButton Is Nothing OrElse Not d.Text.Contains(title) Then Continue For
                                   ' The timer is stopped before the dialog is confirmed, so the
                                   ' same dialog is not answered twice.
                                   t.Stop()
                                   For Each c As Control In AllControls(d)
                                       ' Every visible combo box in the dialog gets the path,
                                       ' which covers the file-name box wherever it sits.
                                       If TypeOf c Is ComboBox AndAlso c.Visible Then c.Text = file
                                   Next
                                   CType(d.AcceptButton, Button).PerformClick()
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Function AllControls(c As Control) As IEnumerable(Of Control)
        ' Depth-first: each control is followed by all of its descendants. For example, a panel
        ' that holds a button yields the panel, then the button.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Public Sub TestDocumentIsAddedEditedOpenedAndDeleted()
        EnsureMain()
        ' The record to document: the source that SOURCES holds as its current record.
        Dim tSrce As New DataTable
        ' Source 1001 becomes FrmSRCE's current record, which is what the documents window links
        ' to (DDAT_TAB_ID = 1001 below).
        ModLib.ActionMakeDataTable(ModStart.dbMain, tSrce, "SRCE_ID,SRCE_NOM", "OBVEVIO_SRCE", "SRCE_ID = 1001", "", 0, False, True)
        ModStart.fSRCE = New FrmSRCE With {.currentRec = tSrce.Rows(0)}
        Dim srceID = 1001
        Dim picture = Path.Combine(Path.GetTempPath(), "grenouille_test.jpg")
        ' A real 200×100 JPEG is written, so that the file copy and its thumbnail can be made.
        Using b As New Drawing.Bitmap(200, 100)
            b.Save(picture, Drawing.Imaging.ImageFormat.Jpeg)
        End Using

        UserClick(ModStart.fMDI.TooDocu)
        Check(PumpUntil(Function() ModStart.fDOCU IsNot Nothing AndAlso ModStart.fDOCU.Visible), "documents window open")
        Dim f = ModStart.fDOCU
        f.CboCateg.Text = "SRCE"
        PickFileWhenAsked(picture, "document")
        UserClick(f.CmdAddNew)
        Check(f.TxiNom.Text = "grenouille_test.jpg", "the chosen file is named")
        f.TxiComment.Text = "Photo de terrain"
        UserClick(f.CmdNext)
        ' The same where clause identifies the link for the category, comment and deletion checks.
        Dim where = "DDAT_TABRAD = 'SRCE' AND DDAT_TAB_ID = " & srceID & " AND DDAT_NOM = 'grenouille_test.jpg'"
        Check(Scalar("SELECT DDAT_CATEG FROM OBVEVIO_DDAT", where) = "JPG", "the link is written with its category")
        Dim docFile = ModLib.BackSlashed(ModStart.gDocuFolder) & "grenouille_test.jpg"
        ' The thumbnail is expected in the Vignettes subfolder with the "thb_" prefix.
        Check(File.Exists(docFile) AndAlso File.Exists(ModLib.BackSlashed(ModStart.gDocuFolder) & "Vignettes\thb_grenouille_test.jpg"), "the file and its thumbnail are in the documents folder")
        Check(f.LblCount.Text = "1 document" AndAlso f.TxiTabID.Text = srceID.ToString, "the list shows the new document")

        UserClick(f.CmdEdit)
        Check(f.CmdOpen.Visible AndAlso f.CmdDelete.Visible, "editing offers to open or delete the document")
        f.TxiComment.Text = "Ponte"
        UserClick(f.CmdNext)
        Check(Scalar("SELECT DDAT_COMMENT FROM OBVEVIO_DDAT", where) = "Ponte", "the edited comment is written")

        ' The harmless mistake: the document's file has gone from the documents folder.
        File.Delete(docFile)
        ' Edit mode comes first because CmdOpen and CmdDelete are offered only while editing.
        UserClick(f.CmdEdit)
        Messages.Clear()
        UserClick(f.CmdOpen)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("introuvable")), 10), "a missing document file is reported")

        UserClick(f.CmdDelete)
        Check(PumpUntil(Function() Scalar("SELECT COUNT(*) FROM OBVEVIO_DDAT", where) = "0", 10), "the link is deleted")
        Check(f.LblCount.Text = "0 documents", "the list is empty again")
        f.Close()
        ' FrmSRCE was created by this test, so it is disposed and its ModStart field cleared.
        ModStart.fSRCE.Dispose()
        ModStart.fSRCE = Nothing
        Check(ModStart.fDOCU Is Nothing, "documents window closed")
    End Sub

    ' The line-break cleanup of a COBS file keeps every record after the header, the first one too.
    Public Sub TestCobsLineBreakCleanupKeepsEveryRecord()
        EnsureMain()
        Dim f = ModStart.foi
        Directory.CreateDirectory("C:/temp")
        ' The lines are joined with ModStart.foi, the separator the cleanup reads: a header
        ' followed by two records.
        File.WriteAllLines("C:/temp/cobs.txt", {"ID" & f & "NOM", "1" & f & "Pic", "2" & f & "Merle"})
        Try
            ' GetRidOfLineBreaks reads cobs.txt and produces cobs3.txt. The Finally block also
            ' deletes cobs2.txt.
            ModLib.GetRidOfLineBreaks()
            ' The output drops the header and joins fields with tabs. Finding "1" first proves the
            ' first record is kept.
            Check(String.Join("|", File.ReadAllLines("C:/temp/cobs3.txt")) = "1" & vbTab & "Pic|2" & vbTab & "Merle", "both records written")
        Finally
            For Each n In {"cobs", "cobs2", "cobs3"}
                File.Delete("C:/temp/" & n & ".txt")
            Next
        End Try
    End Sub

End Module
