' Runs the program as its start command does, for the tests: My.Application's main form FrmStart,
' then FrmPass on a copy of the example base, the login, and the main window FrmMDI. Message boxes
' that the program shows meanwhile are closed and kept in Messages, so that a test can read them.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module Program

    Public Messages As New List(Of String)
    Private watch As Timer
    Private closing As Boolean

    ' Lets the program's own message loop run until the condition holds (or the time is over).
    Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim limit = Date.Now.AddSeconds(seconds)
        While Date.Now < limit
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ' Closes every message box of the program (answering its default button) and keeps its text.
    Sub WatchMessages()
        If watch IsNot Nothing Then Exit Sub
        watch = New Timer With {.Interval = 200}
        AddHandler watch.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name <> "MessageBoxForm" Then Continue For
                                       Dim text = ""
                                       For Each fi In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                           If fi.FieldType Is GetType(String) Then text &= CStr(fi.GetValue(f)) & " "
                                       Next
                                       Messages.Add(f.Text & ": " & text.Trim())
                                       Console.WriteLine("  [message] " & f.Text & ": " & text.Trim())
                                       ' While the program is closed, a module left in creation, edit or layout editing gives
                                       ' up its changes as the user does it (Yes), else it stays open with the main window.
                                       If closing AndAlso text.Contains("fermer ce module maintenant va vous faire perdre") Then
                                           f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes" OrElse b.Text = "Oui").PerformClick()
                                           Continue For
                                       End If
                                       f.Close()
                                   Next
                               End Sub
        watch.Start()
    End Sub

    ' A fresh copy of the example base made by the build, under a name of its own.
    Function CopyOfExampleBase(name As String) As String
        Dim dataFolder = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Zentadex2Data"))
        Dim target = Path.Combine(dataFolder, name)
        File.Copy(Path.Combine(dataFolder, "Mon_Exemple.mdb"), target, True)
        Return target
    End Function

    ' FrmStart → FrmPass with the base at basePath opened.
    Sub StartToLogin(basePath As String)
        WatchMessages()
        CloseProgram()
        ModStart.databasePath = basePath
        ' My.Application's main form: the default instance of FrmStart, which FrmPass closes.
        Dim myProject = GetType(FrmStart).Assembly.GetType("Quavono.My.MyProject")
        Dim forms = myProject.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim start = CType(forms.GetType().GetProperty("FrmStart").GetValue(forms), Form)
        start.Show()
        Check(PumpUntil(Function() ModStart.fPASS IsNot Nothing AndAlso ModStart.fPASS.LabEnter.Visible), "FrmPass ready to log in")
    End Sub

    ' Types the user and password in FrmPass and presses Enter, as a user does.
    Sub LogIn(user As String, password As String)
        ModStart.fPASS.TxtID.Text = user
        ModStart.fPASS.TxtPass.Text = password
        Dim enter = GetType(FrmPass).GetMethod("CmdEnterOrLabEnter", BindingFlags.NonPublic Or BindingFlags.Instance)
        enter.Invoke(ModStart.fPASS, Nothing)
    End Sub

    ' The whole start to the main window, logged in as the base's administrator.
    Sub StartToMain(basePath As String)
        StartToLogin(basePath)
        LogIn("admin", "")
        Check(PumpUntil(Function() ModStart.fMDI IsNot Nothing AndAlso ModStart.fPASS Is Nothing, 120), "FrmMDI loaded and FrmPass closed")
        ' TimReady's last word (a box of its own on a base without identifier) before the test's jobs.
        PumpUntil(Function() Not ModStart.fMDI.TimReady.Enabled, 30)
    End Sub

    ' The main window on the tests' own copy of the example base, started once and kept for the
    ' following tests (a test that needs a fresh start calls StartToMain itself).
    Sub EnsureMain()
        If ModStart.fMDI IsNot Nothing AndAlso Not ModStart.fMDI.IsDisposed AndAlso ModStart.databasePath.EndsWith("Test_Jobs.mdb") Then Exit Sub
        StartToMain(CopyOfExampleBase("Test_Jobs.mdb"))
    End Sub

    ' Clicks a button, menu item, label or other control as a user does, and lets the program run.
    Sub UserClick(target As Object)
        If TypeOf target Is ToolStripItem Then
            CType(target, ToolStripItem).PerformClick()
        Else
            target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
        End If
        Application.DoEvents()
    End Sub

    Sub CloseProgram()
        closing = True
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        closing = False
        ModStart.fMDI = Nothing
        ModStart.fPASS = Nothing
        ' The lists that FrmMDI's load fills once a process (a new load would add their keys again).
        ModStart.htLIST.Clear()
        ModStart.htDerivInfo.Clear()
        Application.DoEvents()
    End Sub

End Module
