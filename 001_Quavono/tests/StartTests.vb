' From the start to the main window, on an Access base and on a local PostgreSQL base
' (opened by "Ouvrir une autre base"); the login refusal, the unknown base, the v1 → v2 migration offer,
' quitting; the login window's other jobs.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

''' <summary>
''' Each test starts from its own copy of an example base and ends with CloseAll, so the program's
''' shared state in ModStart and the main window's lists never carry into the next test.
''' </summary>
Module StartTests

    ''' <summary>
    ''' Goes from a fresh copy of the example Access base through the login to the main window, then
    ''' checks what ModStart holds once the start is over.
    ''' </summary>
    Public Sub TestStartToMainWindowOnExampleBase()
        StartFresh(CopyOfExampleBase("Test_Start.mdb"))
        ' "JETMDB" is the base kind that every ModLib call in this module passes for the Access
        ' bases; it is checked first because the other checks read through it.
        Check(ModStart.dbMain = "JETMDB", "Access base opened as JETMDB")
        Check(ModStart.myUserID = "admin", "logged in as admin")
        Check(ModStart.fMDI.Visible AndAlso ModStart.fMDI.TooMDI.Visible AndAlso ModStart.fMDI.TooObse.Enabled, "main window shown with its toolbar")
        Check(ModStart.nEsp33 = 9, "imposed 3+3 codes read from the data folder")
        ' Messages holds the text of each box collected during the start; a single entry
        ' containing any one of these fragments fails the check.
        Check(Not Messages.Any(Function(m) m.Contains("Erreur dans") OrElse m.Contains("GDI+") OrElse m.Contains("absent!") OrElse m.Contains("Nodebo") OrElse m.Contains("VALEUR(S) NULLE(S)")), "no error box from this machine")
        ' The label is polled with a limit of 30 rather than read once, so a ready text set by
        ' TimReady after the window appears still passes.
        Check(PumpUntil(Function() ModStart.fMDI.LblMsg.Text = "Prêt.", 30), "TimReady says ready")
        ' CloseAll rather than CloseProgram alone: the main window's lists are emptied too, so the
        ' next start fills them again.
        CloseAll()
    End Sub

    ''' <summary>
    ''' Opens the login window on an Access copy, then switches to the local PostgreSQL base through
    ''' the login window's menu before logging in.
    ''' </summary>
    Public Sub TestLoadAnotherBaseOpensPostgreSQLBase()
        Dim base = CopyOfExampleBase("Test_Start.mdb")
        Dim pgloc = Path.Combine(Path.GetDirectoryName(base), "Ma_Base_PostgreSQL.pgloc")
        ' Checked before anything else, so a missing .pgloc fails with this message instead of
        ' leaving the file dialog waiting.
        Check(File.Exists(pgloc), "the PostgreSQL base of stubs/postgres/pg-start.sh is there")
        StartToLogin(base)
        ' ChooseFile only arms a timer, so it must come before the menu click: the dialog opened
        ' by the click is answered by that timer while it is shown.
        ChooseFile(ModStart.fPASS.DiaLoadOpen, pgloc)
        UserClick(ModStart.fPASS.MnuLoadAnother)
        Check(PumpUntil(Function() ModStart.fPASS.LabEnter.Visible), "FrmPass ready to log in on the other base")
        ' Both the base kind and the schema are checked, since the PostgreSQL base is read through
        ' the "serenabase" schema.
        Check(ModStart.dbMain = "PGSQLLOC" AndAlso ModStart.gPgSchema = "serenabase", "PostgreSQL base opened as PGSQLLOC")
        Check(ModStart.fPASS.LblBD.Text = pgloc, "base shown in the login window")
        ' Lists left from an earlier main window would otherwise be kept instead of being read
        ' from the PostgreSQL base.
        ClearMainWindowLists()
        LogIn("admin", "")
        ' Success needs both the main window loaded and the login window gone; the limit of 120
        ' allows the longer load from PostgreSQL.
        Check(PumpUntil(Function() ModStart.fMDI IsNot Nothing AndAlso ModStart.fPASS Is Nothing, 120), "FrmMDI loaded on the PostgreSQL base")
        Check(ModStart.fMDI.Text.Contains(pgloc), "main window names the PostgreSQL base")
        CloseAll()
    End Sub

    ' Configuration rights holding R (or C) lose E and A at the login.
    Public Sub TestRestrictedConfigurationRightsLoseEditAtLogin()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        ' The password is bound to the "?" parameter as ModLib.CypherPC1 encrypts it, so the login
        ' compares it exactly as the program does. The user is given the rights "REA".
        ModLib.ActionNonQueryP("JETMDB", "INSERT INTO OBVEVIO_USER (USER_ID, USER_SRCE_ID, USER_PASS, USER_AUTH_CONF) VALUES ('paul', 1001, ?, 'REA')", ModLib.CypherPC1("CRYPT", "secret"))
        LogIn("paul", "secret")
        Check(PumpUntil(Function() ModStart.fMDI IsNot Nothing AndAlso ModStart.fPASS Is Nothing, 120), "logged in as paul")
        ' Of "REA", only "R" is expected to survive the login: E and A are dropped.
        Check(ModStart.OK_Conf = "R", "configuration rights kept: " & ModStart.OK_Conf)
        CloseAll()
    End Sub

    Public Sub TestWrongPasswordIsRefused()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        LogIn("admin", "pas le bon")
        ' Read right after LogIn with no waiting, so a main window opened later would not be seen
        ' here.
        Check(ModStart.fMDI Is Nothing, "no main window")
        Check(ModStart.fPASS.Label5.Visible, "the program's refusal message is shown")
        CloseAll()
    End Sub

    Public Sub TestUnknownBaseGivesProgramMessage()
        Dim unknown = Path.Combine(Path.GetDirectoryName(CopyOfExampleBase("Test_Start.mdb")), "Base_Disparue.mdb")
        ' The last base opened is kept in this text file beside the program; FrmStart opens it
        ' when it is given "" as the base.
        Dim recent = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CoreZentadexDatabasePath.txt")
        ' The file's content is saved, or Nothing when there is no file, so that the end of the
        ' test can put back exactly what was there.
        Dim saved = If(File.Exists(recent), File.ReadAllText(recent), Nothing)
        ' The program is closed before the file is rewritten, so the next start reads the unknown
        ' path.
        CloseProgram()
        File.WriteAllText(recent, unknown)
        Messages.Clear()
        ShowFrmStart("")
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("base de données inconnue"))), "the program's unknown base message")
        Check(PumpUntil(Function() ModStart.fPASS IsNot Nothing AndAlso ModStart.fPASS.LblBD.Text = "Base inconnue ..."), "login window says the base is unknown")
        ' With an unknown base, the login prompt stays hidden, so no login can be tried.
        Check(Not ModStart.fPASS.LabEnter.Visible, "no login on an unknown base")
        CloseProgram()
        ' Restores the recent-base file, or deletes it when there was none before, so later tests
        ' start on the same last base.
        If saved Is Nothing Then File.Delete(recent) Else File.WriteAllText(recent, saved)
    End Sub

    ' A base of the old major version, with its observations, sources, sites, relevés and two
    ' users, migrated to a new v2 base that holds them all and opens for its second user.
    Public Sub TestVersion1BaseIsMigrated()
        Dim old = CopyOfExampleBase("Test_Ancienne.mdb")
        Dim migrated = Path.Combine(Path.GetDirectoryName(old), "Test_Ancienne_V2.mdb")
        ' Any migrated base from an earlier run is deleted, so its existence at the check below
        ' shows that this run made it.
        File.Delete(migrated)
        ' The copy made a v1 base through the program: SYS_VERS 1.x, the v1 columns that the
        ' migration reads (the outline of site 1001 as SDAT points), a user with a v1 password.
        StartToLogin(old)
        ' These statements turn the v2 copy back into a v1 base: version 1.9.0, the v1 columns
        ' added and the v2 columns dropped. OBSE_TEMP5 gets "uuid-" followed by the ID and
        ' OBSE_TEMP4 gets "7", which the migration must move to OBSE_UUID and OBSE_ZP_ID. The six
        ' SDAT points form two rings for site 1001: points 1–3 return to 43.61/3.87 and points 4–6
        ' return to 43.63/3.89.
        For Each statement In {"UPDATE SYS_VERS SET V_NOM = '1.9.0'",
                         "ALTER TABLE OBVEVIO_SRCE ADD COLUMN SRCE_TYPE_CHOI_ID LONG", "ALTER TABLE OBVEVIO_SRCE DROP COLUMN SRCE_ORGA_ID",
                         "ALTER TABLE OBVEVIO_OBSE ADD COLUMN OBSE_TEMP5 TEXT(255)", "ALTER TABLE OBVEVIO_OBSE ADD COLUMN OBSE_TEMP6 TEXT(255)",
                         "ALTER TABLE OBVEVIO_OBSE ADD COLUMN OBSE_MARQ_L LONG", "ALTER TABLE OBVEVIO_OBSE DROP COLUMN OBSE_UUID",
                         "ALTER TABLE OBVEVIO_OBSE DROP COLUMN OBSE_SINP", "ALTER TABLE OBVEVIO_OBSE DROP COLUMN OBSE_ZP_ID",
                         "UPDATE OBVEVIO_OBSE SET OBSE_TEMP5 = 'uuid-' & OBSE_ID, OBSE_TEMP4 = '7'",
                         "ALTER TABLE OBVEVIO_SITE ADD COLUMN SITE_TEMP1 MEMO", "ALTER TABLE OBVEVIO_SDAT ADD COLUMN SDAT_POL_SEQ LONG",
                         "ALTER TABLE OBVEVIO_SDAT ADD COLUMN SDAT_POL_LAT TEXT(255)", "ALTER TABLE OBVEVIO_SDAT ADD COLUMN SDAT_POL_LON TEXT(255)",
                         "ALTER TABLE OBVEVIO_SDAT ADD COLUMN SDAT_POL_DUM TEXT(255)", "ALTER TABLE OBVEVIO_SDAT ADD COLUMN SDAT_POL_CAR TEXT(255)",
                         "INSERT INTO OBVEVIO_SDAT (SDAT_SITE_ID, SDAT_CHOI_ID, SDAT_POL_SEQ, SDAT_POL_LAT, SDAT_POL_LON) VALUES (1001, 1, 1, 'XD43.61', 'XD3.87')",
                         "INSERT INTO OBVEVIO_SDAT (SDAT_SITE_ID, SDAT_CHOI_ID, SDAT_POL_SEQ, SDAT_POL_LAT, SDAT_POL_LON) VALUES (1001, 2, 2, 'XD43.62', 'XD3.88')",
                         "INSERT INTO OBVEVIO_SDAT (SDAT_SITE_ID, SDAT_CHOI_ID, SDAT_POL_SEQ, SDAT_POL_LAT, SDAT_POL_LON) VALUES (1001, 3, 3, 'XD43.61', 'XD3.87')",
                         "INSERT INTO OBVEVIO_SDAT (SDAT_SITE_ID, SDAT_CHOI_ID, SDAT_POL_SEQ, SDAT_POL_LAT, SDAT_POL_LON) VALUES (1001, 4, 4, 'XD43.63', 'XD3.89')",
                         "INSERT INTO OBVEVIO_SDAT (SDAT_SITE_ID, SDAT_CHOI_ID, SDAT_POL_SEQ, SDAT_POL_LAT, SDAT_POL_LON) VALUES (1001, 5, 5, 'XD43.64', 'XD3.9')",
                         "INSERT INTO OBVEVIO_SDAT (SDAT_SITE_ID, SDAT_CHOI_ID, SDAT_POL_SEQ, SDAT_POL_LAT, SDAT_POL_LON) VALUES (1001, 6, 6, 'XD43.63', 'XD3.89')"}
            ' Each statement must return "" from ActionNonQuery; the statement itself is the
            ' label, so a failing one is named in the report.
            Check(ModLib.ActionNonQuery("JETMDB", statement, "", True) = "", statement)
        Next
        ' The user's password is stored with ModLib.Cypher instead of CypherPC1, which gives her
        ' the v1 form of password.
        ModLib.ActionNonQueryP("JETMDB", "INSERT INTO OBVEVIO_USER (USER_ID, USER_SRCE_ID, USER_PASS, USER_AUTH_OBSE) VALUES ('marie', 1001, ?, 'EAV')", ModLib.Cypher("password", "secret"))
        Messages.Clear()
        ' Armed before StartToLogin, so its timer presses Yes while the start shows the migration
        ' question.
        AnswerWhenShown("MIGRATION DE LA BASE VERS LA VERSION 2", DialogResult.Yes)
        StartToLogin(old)
        Check(Messages.Any(Function(m) m.Contains("n'est pas compatible avec la version de votre logiciel")), "the migration is offered")
        Check(File.Exists(migrated) AndAlso ModStart.databasePath = migrated, "the v2 base is made and opened")
        Check(ModLib.ActionScalar("JETMDB", "SELECT V_NOM FROM SYS_VERS", "", True).StartsWith("2"), "the v2 base has the program's version")
        ' Each entry is split on its space: "OBSE 5" requires OBVEVIO_OBSE to count "5" in the
        ' migrated base. This covers the rows of the old base and the user added above.
        For Each t In {"OBSE 5", "SRCE 5", "USER 2", "SITE 3", "RELV 2"}
            Check(ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM OBVEVIO_" & t.Split(" "c)(0), "", True) = t.Split(" "c)(1), "all rows of " & t)
        Next
        Check(ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_UUID = 'uuid-' & OBSE_ID AND OBSE_ZP_ID = 7", True) = "5", "v1 observation fields moved to their v2 columns")
        Dim outline = ModLib.ActionScalar("JETMDB", "SELECT SITE_POLY FROM OBVEVIO_SITE", "SITE_ID = 1001", True)
        ' Two "§O," parts and no "§L," show that the six points became two closed rings and not an
        ' open line.
        Check(outline Like "LATLON§O,*§O,*" AndAlso Not outline Like "*§L,*", "site outline rebuilt from its v1 points, both rings closed: " & outline)
        LogIn("marie", "secret")
        Check(PumpUntil(Function() ModStart.fMDI IsNot Nothing AndAlso ModStart.fPASS Is Nothing, 120), "the v2 base opens for the user with her v1 password")
        ' The test waits for TimReady to stop, so any box raised while it runs is in Messages
        ' before the next check.
        PumpUntil(Function() Not ModStart.fMDI.TimReady.Enabled, 30)
        Check(Not Messages.Any(Function(m) m.Contains("Erreur dans")), "no error box from the migration or the start")
        CloseAll()
    End Sub

    ' The day's and the week's tasks run at the first start of the day and of the week only.
    Public Sub TestFirstStartOfTheDayAndWeek()
        Dim base = CopyOfExampleBase("Test_Jour.mdb")
        ' The day is read before the login, for the user that a new process holds until then.
        ModStart.myUserID = "admin"
        StartFresh(base)
        Check(ModStart.firstTimeToday AndAlso ModStart.firstTimeThisWeek, "the first start of the day and week")
        ' A second start on the same base and day must see none of the first-time flags, the
        ' month's included.
        StartFresh(base)
        Check(Not ModStart.firstTimeToday AndAlso Not ModStart.firstTimeThisWeek AndAlso Not ModStart.firstTimeThisMonth, "the next start is not")
        CloseAll()
    End Sub

    Public Sub TestQuitFromLoginAndMainWindow()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        UserClick(ModStart.fPASS.MnuQuit)
        ' Passes only when no form of the application remains open.
        Check(PumpUntil(Function() ModStart.fPASS Is Nothing AndAlso Application.OpenForms.Count = 0), "MnuQuit closes the application")
        StartFresh(CopyOfExampleBase("Test_Start.mdb"))
        ' The window is kept in a local variable, so the closed window itself can still be checked
        ' for IsDisposed.
        Dim main = ModStart.fMDI
        UserClick(main.CmdClose)
        Check(PumpUntil(Function() main.IsDisposed AndAlso Application.OpenForms.Count = 0), "CmdClose closes the main window and the application")
        CloseAll()
    End Sub

    Public Sub TestRemoteBaseRequestForm()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        Messages.Clear()
        UserClick(ModStart.fPASS.MnuDBRemote)
        ' The menu first shows a box explaining the written request to the support; the check
        ' looks for that box among the collected messages.
        Check(Messages.Any(Function(m) m.Contains("support@")), "the written request to the support is explained")
        Check(ModStart.gCreaMode = "REMOTE" AndAlso ModStart.fCrea IsNot Nothing AndAlso ModStart.fCrea.Visible, "the request form opens")
        ' The request fields stay disabled until a base type option is checked.
        ModStart.fCrea.OptPgwOBVEVIO.Checked = True
        Check(ModStart.fCrea.TxtNom.Enabled, "the request fields open once a base type is chosen")
        ' Submitting with the parent base field empty must leave the form open, with the program's
        ' message in TxtMsg.
        UserClick(ModStart.fCrea.CmdSubmit)
        Check(ModStart.fCrea.TxtMsg.Text = "Base contributeur de rattachement : champ obligatoire !", "the form checks its fields")
        UserClick(ModStart.fCrea.CmdCancel)
        Check(ModStart.fCrea Is Nothing, "the request form closes")
        CloseAll()
    End Sub

    ' A request whose parent base is a replicated partner is refused when that base is no master base.
    Public Sub TestRemoteBaseRequestNeedsMasterParent()
        ' Finally resets contribMaster and stops the test server even when a check throws, so
        ' later tests start offline and without a parent.
        Try
            ServerTests.StartOnline("Test_Start.mdb")
            Dim confirm As String = "", err As String = ""
            ' Registers this ID with the registry, then names it as the parent, so the refusal
            ' comes from the kind of base and not from an unknown ID.
            ModStart.WSvc.BaseIDRegister("LOPARVI_MAITªCª", "test", "KLOPARVI", "", confirm, err)
            ModStart.contribMaster = "LOPARVI_MAIT"
            ' The form is built directly rather than opened through the login menu, so it starts
            ' with the parent set above.
            ModStart.fCrea = New FrmCrea : ModStart.fCrea.Show()
            UserClick(ModStart.fCrea.CmdSubmit)
            Check(ModStart.fCrea.TxtMsg.Text = "L'identifiant LOPARVI_MAIT ne correspond à aucune base maîtresse !", "refused: " & ModStart.fCrea.TxtMsg.Text)
            UserClick(ModStart.fCrea.CmdCancel)
        Finally
            ModStart.contribMaster = ""
            ServerTests.ServerDone()
        End Try
    End Sub

    Public Sub TestContributorRegistrationForm()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        UserClick(ModStart.fPASS.MnuContribCreate)
        Dim regi = ModStart.fRegi
        ' The partner list must hold exactly gContribCount entries.
        Check(regi IsNot Nothing AndAlso regi.Visible AndAlso regi.CboPartner.Items.Count = ModStart.gContribCount, "FrmRegi lists the partners")
        UserClick(regi.CmdSubmit)
        Check(regi.TxtMsg.Text = "Partenaire : champ obligatoire !", "the partner is required")
        regi.CboPartner.SelectedIndex = 0 : regi.TxtNom.Text = "Martin" : regi.TxtPrenom.Text = "Claire" : regi.TxtEmail.Text = "claire.martin@example.org"
        UserClick(regi.CmdSubmit)
        ' The form is filled correctly here; without a connection, it stops at the internet check.
        Check(regi.TxtMsg.Text.StartsWith("Pas de connexion internet active"), "offline, the registration waits for a connection")
        UserClick(regi.CmdCancel)
        Check(ModStart.fRegi Is Nothing AndAlso regi.IsDisposed, "FrmRegi closes")
        CloseAll()
    End Sub

    ' The master base MELVOTRO (the first partner of FrmRegi) publishes its contributor embryo
    ' (MnuContribZip); the registration as its contributor makes the contributor base in the data
    ' folder, which opens in contributor mode.
    Public Sub TestServerContributorBaseFromMasterEmbryo()
        ' Uses its own base copy, so the SYS_BASE row inserted below stays out of the other tests'
        ' bases.
        Dim base = CopyOfExampleBase("Test_Contrib.mdb")
        Dim target = Path.Combine(Path.GetDirectoryName(base), "BASE_CONTRIBUTEUR_POUR_MELVOTRO.mdb")
        ' Deleted first, so that the File.Exists check below shows that this run made the
        ' contributor base.
        File.Delete(target)
        Try
            ServerTests.StartOnline("Test_Contrib.mdb")
            ' The central registry knows the master and the contributor ID its embryo carries.
            Dim confirm As String = "", err As String = ""
            For Each info In {"MELVOTROªMª", "#MELVOTRO-XXXªCªMELVOTRO"}
                ModStart.WSvc.BaseIDRegister(info, "test", "K" & info, "", confirm, err)
                ' "EXISTING" is accepted too, so a registry that still holds these IDs from an
                ' earlier run does not fail the test.
                Check(confirm = "CREATED" OrElse confirm = "EXISTING", "registered " & info)
            Next
            ' This SYS_BASE row gives the copy its base ID, which the next check expects to be
            ' seen as a master base ("M").
            ModLib.ActionNonQuery("JETMDB", "INSERT INTO SYS_BASE (B_ID) VALUES ('MELVOTRO')", "", True)
            StartToMain(base)
            Check(ModStart.baseType = "M", "the master base is identified")
            Messages.Clear()
            UserClick(ModStart.fMDI.MnuContribZip)
            Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("La base contributeur embryon a été mise en place sur le serveur"))), "embryo published")
            ' Goes back to the login window on the same master base, where the contributor menu is
            ' offered.
            StartToLogin(base)
            UserClick(ModStart.fPASS.MnuContribCreate)
            Dim regi = ModStart.fRegi
            regi.CboPartner.SelectedIndex = 0 : regi.TxtNom.Text = "Martin" : regi.TxtPrenom.Text = "Claire" : regi.TxtEmail.Text = "claire.martin@example.org"
            UserClick(regi.CmdSubmit)
            ' The message must name the exact path beside the master base, and the file must exist
            ' there.
            Check(regi.TxtMsg.Text = "Base contributeur créée : " & target AndAlso File.Exists(target), "the contributor base is made in the data folder")
            UserClick(regi.CmdCancel)
            StartToMain(target)
            ' In contributor mode, the SITES button of the toolbar is hidden.
            Check(ModStart.contribMode AndAlso Not ModStart.fMDI.TooSite.Visible, "the contributor base opens in contributor mode")
        Finally
            ServerTests.ServerDone()
            File.Delete(target)
        End Try
    End Sub

    Public Sub TestSiteNameDuplicateIgnoresCaseOfAccentedLetters()
        ' "Étang Vérif" is in the base; creating "étang vérif" in SITES is refused as its duplicate.
        StartFresh(CopyOfExampleBase("Test_Start.mdb"))
        ' The stored name has an accented capital, so the duplicate check must ignore case on
        ' accented letters too.
        ModLib.ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_SITE (SITE_NOM, SITE_CATEG_CHOI_ID) VALUES ('Étang Vérif', 100007)", "", True)
        UserClick(ModStart.fMDI.TooSite)
        Check(PumpUntil(Function() ModStart.fSITE IsNot Nothing AndAlso ModStart.fSITE.tName IsNot Nothing, 30), "SITES opens")
        Dim s = ModStart.fSITE
        UserClick(s.CmdAddNew)
        s.TxiNom.Text = "étang vérif"
        s.CbcCateg.Text = "Sites d'étude"
        Messages.Clear()
        UserClick(s.CmdNext)
        ' After the refusal, the window stays in creation mode.
        Check(Messages.Any(Function(m) m.StartsWith("ALERTE DOUBLON")) AndAlso s.flag = "ADDNEW", "refused as a duplicate")
        ' 4 counts the example's sites plus the one inserted above, so no fifth site was written.
        Check(ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM OBVEVIO_SITE", "", True) = "4", "no site added")
        ' The flag is set to READY, so closing does not ask about the creation still in progress.
        s.flag = "READY"
        CloseAll()
    End Sub

    Public Sub TestSupportModeAsksItsPassword()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        Messages.Clear()
        ' Armed before the double click, so the support password box is answered with a wrong
        ' password and OK.
        AnswerWhenShown("FONCTIONNALITE SUPPORT", DialogResult.OK, "pas le mot de passe")
        ' OnDoubleClick is protected, so it is called through reflection; it raises the picture's
        ' DoubleClick as a user's double click would.
        ModStart.fPASS.ImaBase.GetType().GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ModStart.fPASS.ImaBase, {EventArgs.Empty})
        Check(Messages.Any(Function(m) m.Contains("Mot de passe incorrect !")), "a wrong support password is refused")
        Check(Not ModStart.supportFunctionality, "support mode stays off")
        CloseAll()
    End Sub

    Public Sub TestTaxRefLabelLaunchesSerenomad()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        Check(ModStart.fPASS.LblTaxRef.Text = ModStart.gTAXREFVersion AndAlso ModStart.gTAXREFVersion = "TAXREF 18", "the label shows the reference's TAXREF version")
        ' BlueStacks (the Android emulator that runs Serenomad) is a Windows program absent here:
        ' the click starts its HD-Player, which the system does not find.
        Dim launch As Exception = Nothing
        ' UserClick reaches the handler through reflection, so what the handler throws arrives
        ' wrapped in a TargetInvocationException.
        Try
            UserClick(ModStart.fPASS.LblTaxRef)
        Catch ex As TargetInvocationException
            launch = ex.InnerException
        End Try
        ' Native error code 2 is the system's "file not found", raised when the program to start
        ' cannot be found.
        Check(TypeOf launch Is System.ComponentModel.Win32Exception AndAlso CType(launch, System.ComponentModel.Win32Exception).NativeErrorCode = 2, "the click starts BlueStacks' HD-Player (absent here)")
        CloseAll()
    End Sub

    ' The main window fills the program's lists once per run of the program; in the tests' run they
    ' are emptied when the program is closed, for the next start.
    Private Sub ClearMainWindowLists()
        ' Both tables are filled once per run by the main window; emptying them makes the next
        ' start build them again.
        ModStart.htLIST.Clear()
        ModStart.htDerivInfo.Clear()
    End Sub

    Private Sub CloseAll()
        ' The program is closed before the lists are emptied, so no open window refills them in
        ' between.
        CloseProgram()
        ClearMainWindowLists()
    End Sub

    Private Sub StartFresh(basePath As String)
        CloseAll()
        StartToMain(basePath)
    End Sub

    ' My.Application's main form FrmStart, with databasePath as the base to open ("" : the last base).
    Private Sub ShowFrmStart(basePath As String)
        ' The watcher starts before the form is shown, so boxes raised during the start are
        ' collected as well.
        WatchMessages()
        ' "" makes FrmStart open the base named in the recent-base file.
        ModStart.databasePath = basePath
        ' My.Forms is a Friend member of the program's assembly, so it is reached through
        ' reflection; its FrmStart property gives the default instance, created when needed.
        Dim myProject = GetType(FrmStart).Assembly.GetType("Quavono.My.MyProject")
        Dim forms = myProject.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        CType(forms.GetType().GetProperty("FrmStart").GetValue(forms), Form).Show()
    End Sub

    ' Answers as a user the next window titled title (message box or input box): types text if
    ' any, then presses the button giving result. The fixture's watcher is paused meanwhile.
    Private Sub AnswerWhenShown(title As String, result As DialogResult, Optional text As String = "")
        ' The fixture's watcher timer is read from a private static field of Program; it is
        ' Nothing when no watcher runs.
        Dim watch = CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        Dim t As New Timer With {.Interval = 20}
        ' Stopped so it cannot close the awaited box before this timer answers it.
        If watch IsNot Nothing Then watch.Stop()
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = title AndAlso x.Visible)
                               ' Meanwhile the other boxes (one an earlier test's main window shows late) are closed as the watcher does.
                               If f Is Nothing AndAlso watch IsNot Nothing Then GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(watch, {EventArgs.Empty})
                               If f Is Nothing Then Exit Sub
                               ' Stopped before answering, so a box still shown at the next tick
                               ' is not answered twice.
                               t.Stop()
                               If watch IsNot Nothing Then watch.Start()
                               ' A message box's strings are read from its private fields into
                               ' Messages, so the tests can check its text.
                               If f.GetType().Name = "MessageBoxForm" Then Messages.Add(f.Text & ": " & String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f)))))
                               For Each c As Control In f.Controls
                                   If TypeOf c Is TextBox Then c.Text = text
                               Next
                               ' Yes matches an English or French button; any other result presses
                               ' OK.
                               Dim names = If(result = DialogResult.Yes, {"Yes", "Oui"}, {"OK"})
                               f.Controls.OfType(Of Button).First(Function(b) names.Contains(b.Text)).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ' Picks file in the program's next file dialog as a user does: types its name, then "Open".
    Private Sub ChooseFile(dialog As FileDialog, file As String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' Polls every 50 ms until a visible form carries the dialog's
                               ' title.
                               If Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.Text = dialog.Title AndAlso x.Visible) Then Exit Sub
                               t.Stop()
                               ' The name box and the Open button are private fields of
                               ' FileDialog, reached through reflection, so the file is typed and
                               ' confirmed as a user would.
                               Dim name = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox)
                               name.Text = file
                               CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

End Module
