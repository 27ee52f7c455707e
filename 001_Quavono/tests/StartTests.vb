' J01–J04, J10, J13: from the start to the main window, on an Access base and on a local PostgreSQL base
' (opened by "Ouvrir une autre base"); the login refusal, the unknown base, the v1 → v2 migration offer,
' quitting; the login window's other jobs J07, J08, J11, J12.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module StartTests

    Public Sub TestStartToMainWindowOnExampleBase()
        StartFresh(CopyOfExampleBase("Test_Start.mdb"))
        Check(ModStart.dbMain = "JETMDB", "Access base opened as JETMDB")
        Check(ModStart.myUserID = "admin", "logged in as admin")
        Check(ModStart.fMDI.Visible AndAlso ModStart.fMDI.TooMDI.Visible AndAlso ModStart.fMDI.TooObse.Enabled, "main window shown with its toolbar")
        Check(ModStart.nEsp33 = 9, "imposed 3+3 codes read from the data folder")
        Check(Not Messages.Any(Function(m) m.Contains("Erreur dans") OrElse m.Contains("GDI+") OrElse m.Contains("absent!") OrElse m.Contains("Nodebo") OrElse m.Contains("VALEUR(S) NULLE(S)")), "no error box from this machine")
        Check(PumpUntil(Function() ModStart.fMDI.LblMsg.Text = "Prêt.", 30), "TimReady says ready")
        CloseAll()
    End Sub

    Public Sub TestLoadAnotherBaseOpensPostgreSQLBase()
        Dim base = CopyOfExampleBase("Test_Start.mdb")
        Dim pgloc = Path.Combine(Path.GetDirectoryName(base), "Ma_Base_PostgreSQL.pgloc")
        Check(File.Exists(pgloc), "the PostgreSQL base of stubs/postgres/pg-start.sh is there")
        StartToLogin(base)
        ChooseFile(ModStart.fPASS.DiaLoadOpen, pgloc)
        UserClick(ModStart.fPASS.MnuLoadAnother)
        Check(PumpUntil(Function() ModStart.fPASS.LabEnter.Visible), "FrmPass ready to log in on the other base")
        Check(ModStart.dbMain = "PGSQLLOC" AndAlso ModStart.gPgSchema = "serenabase", "PostgreSQL base opened as PGSQLLOC")
        Check(ModStart.fPASS.LblBD.Text = pgloc, "base shown in the login window")
        ClearMainWindowLists()
        LogIn("admin", "")
        Check(PumpUntil(Function() ModStart.fMDI IsNot Nothing AndAlso ModStart.fPASS Is Nothing, 120), "FrmMDI loaded on the PostgreSQL base")
        Check(ModStart.fMDI.Text.Contains(pgloc), "main window names the PostgreSQL base")
        CloseAll()
    End Sub

    Public Sub TestWrongPasswordIsRefused()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        LogIn("admin", "pas le bon")
        Check(ModStart.fMDI Is Nothing, "no main window")
        Check(ModStart.fPASS.Label5.Visible, "the program's refusal message is shown")
        CloseAll()
    End Sub

    Public Sub TestUnknownBaseGivesProgramMessage()
        Dim unknown = Path.Combine(Path.GetDirectoryName(CopyOfExampleBase("Test_Start.mdb")), "Base_Disparue.mdb")
        Dim recent = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CoreZentadexDatabasePath.txt")
        Dim saved = If(File.Exists(recent), File.ReadAllText(recent), Nothing)
        CloseProgram()
        File.WriteAllText(recent, unknown)
        Messages.Clear()
        ShowFrmStart("")
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("base de données inconnue"))), "the program's unknown base message")
        Check(PumpUntil(Function() ModStart.fPASS IsNot Nothing AndAlso ModStart.fPASS.LblBD.Text = "Base inconnue ..."), "login window says the base is unknown")
        Check(Not ModStart.fPASS.LabEnter.Visible, "no login on an unknown base")
        CloseProgram()
        If saved Is Nothing Then File.Delete(recent) Else File.WriteAllText(recent, saved)
    End Sub

    Public Sub TestVersion1BaseIsMigrated()
        Dim old = CopyOfExampleBase("Test_Ancienne.mdb")
        Dim migrated = Path.Combine(Path.GetDirectoryName(old), "Test_Ancienne_V2.mdb")
        File.Delete(migrated)
        ' A base of the old major version: the copy's SYS_VERS made 1.x through the program.
        StartToLogin(old)
        ModLib.ActionNonQuery("JETMDB", "UPDATE SYS_VERS SET V_NOM = '1.9.0'", "", True)
        Messages.Clear()
        AnswerWhenShown("MIGRATION DE LA BASE VERS LA VERSION 2", DialogResult.Yes)
        StartToLogin(old)
        Check(Messages.Any(Function(m) m.Contains("n'est pas compatible avec la version de votre logiciel")), "the migration is offered")
        Check(File.Exists(migrated) AndAlso ModStart.databasePath = migrated, "the v2 base is made and opened")
        Check(ModLib.ActionScalar("JETMDB", "SELECT V_NOM FROM SYS_VERS", "", True).StartsWith("2"), "the v2 base has the program's version")
        CloseAll()
    End Sub

    Public Sub TestQuitFromLoginAndMainWindow()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        UserClick(ModStart.fPASS.MnuQuit)
        Check(PumpUntil(Function() ModStart.fPASS Is Nothing AndAlso Application.OpenForms.Count = 0), "MnuQuit closes the application")
        StartFresh(CopyOfExampleBase("Test_Start.mdb"))
        Dim main = ModStart.fMDI
        UserClick(main.CmdClose)
        Check(PumpUntil(Function() main.IsDisposed AndAlso Application.OpenForms.Count = 0), "CmdClose closes the main window and the application")
        CloseAll()
    End Sub

    Public Sub TestRemoteBaseRequestForm()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        Messages.Clear()
        UserClick(ModStart.fPASS.MnuDBRemote)
        Check(Messages.Any(Function(m) m.Contains("support@")), "the written request to the support is explained")
        Check(ModStart.gCreaMode = "REMOTE" AndAlso ModStart.fCrea IsNot Nothing AndAlso ModStart.fCrea.Visible, "the request form opens")
        ModStart.fCrea.OptPgwOBVEVIO.Checked = True
        Check(ModStart.fCrea.TxtNom.Enabled, "the request fields open once a base type is chosen")
        UserClick(ModStart.fCrea.CmdSubmit)
        Check(ModStart.fCrea.TxtMsg.Text = "Base contributeur de rattachement : champ obligatoire !", "the form checks its fields")
        UserClick(ModStart.fCrea.CmdCancel)
        Check(ModStart.fCrea Is Nothing, "the request form closes")
        CloseAll()
    End Sub

    Public Sub TestContributorRegistrationForm()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        UserClick(ModStart.fPASS.MnuContribCreate)
        Dim regi = ModStart.fRegi
        Check(regi IsNot Nothing AndAlso regi.Visible AndAlso regi.CboPartner.Items.Count = ModStart.gContribCount, "FrmRegi lists the partners")
        UserClick(regi.CmdSubmit)
        Check(regi.TxtMsg.Text = "Partenaire : champ obligatoire !", "the partner is required")
        regi.CboPartner.SelectedIndex = 0 : regi.TxtNom.Text = "Martin" : regi.TxtPrenom.Text = "Claire" : regi.TxtEmail.Text = "claire.martin@example.org"
        UserClick(regi.CmdSubmit)
        Check(regi.TxtMsg.Text.StartsWith("Pas de connexion internet active"), "offline, the registration waits for a connection")
        UserClick(regi.CmdCancel)
        Check(ModStart.fRegi Is Nothing AndAlso regi.IsDisposed, "FrmRegi closes")
        CloseAll()
    End Sub

    Public Sub TestSupportModeAsksItsPassword()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        Messages.Clear()
        AnswerWhenShown("FONCTIONNALITE SUPPORT", DialogResult.OK, "pas le mot de passe")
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
        Try
            UserClick(ModStart.fPASS.LblTaxRef)
        Catch ex As TargetInvocationException
            launch = ex.InnerException
        End Try
        Check(TypeOf launch Is System.ComponentModel.Win32Exception AndAlso CType(launch, System.ComponentModel.Win32Exception).NativeErrorCode = 2, "the click starts BlueStacks' HD-Player (absent here)")
        CloseAll()
    End Sub

    ' The main window fills the program's lists once per run of the program; in the tests' run they
    ' are emptied when the program is closed, for the next start.
    Private Sub ClearMainWindowLists()
        ModStart.htLIST.Clear()
        ModStart.htDerivInfo.Clear()
    End Sub

    Private Sub CloseAll()
        CloseProgram()
        ClearMainWindowLists()
    End Sub

    Private Sub StartFresh(basePath As String)
        CloseAll()
        StartToMain(basePath)
    End Sub

    ' My.Application's main form FrmStart, with databasePath as the base to open ("" : the last base).
    Private Sub ShowFrmStart(basePath As String)
        WatchMessages()
        ModStart.databasePath = basePath
        Dim myProject = GetType(FrmStart).Assembly.GetType("Quavono.My.MyProject")
        Dim forms = myProject.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        CType(forms.GetType().GetProperty("FrmStart").GetValue(forms), Form).Show()
    End Sub

    ' Answers as a user the next window titled title (message box or input box): types text if
    ' any, then presses the button giving result. The fixture's watcher is paused meanwhile.
    Private Sub AnswerWhenShown(title As String, result As DialogResult, Optional text As String = "")
        Dim watch = CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        Dim t As New Timer With {.Interval = 20}
        If watch IsNot Nothing Then watch.Stop()
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = title AndAlso x.Visible)
                               ' Meanwhile the other boxes (one an earlier test's main window shows late) are closed as the watcher does.
                               If f Is Nothing AndAlso watch IsNot Nothing Then GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(watch, {EventArgs.Empty})
                               If f Is Nothing Then Exit Sub
                               t.Stop()
                               If watch IsNot Nothing Then watch.Start()
                               If f.GetType().Name = "MessageBoxForm" Then Messages.Add(f.Text & ": " & String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f)))))
                               For Each c As Control In f.Controls
                                   If TypeOf c Is TextBox Then c.Text = text
                               Next
                               Dim names = If(result = DialogResult.Yes, {"Yes", "Oui"}, {"OK"})
                               f.Controls.OfType(Of Button).First(Function(b) names.Contains(b.Text)).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ' Picks file in the program's next file dialog as a user does: types its name, then "Open".
    Private Sub ChooseFile(dialog As FileDialog, file As String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.Text = dialog.Title AndAlso x.Visible) Then Exit Sub
                               t.Stop()
                               Dim name = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox)
                               name.Text = file
                               CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

End Module
