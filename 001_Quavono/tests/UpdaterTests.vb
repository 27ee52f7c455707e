' The updater QuavonoMàJ2 copies the files of its three staging folders into their parents,
' leaves at once when one is missing, and waits until the main program has ended.
Module UpdaterTests

    ''' <summary>
    ''' The name of the staging folder placed in each parent; the same name is used to check that
    ''' the updater removed it.
    ''' </summary>
    Const StagingId As String = "_new9418E56D"

    ' Lays out a copy of the installation (Zentadex2Core\app with the updater, Zentadex2Core\fwt,
    ' Zentadex2Data) in a temporary folder and returns the app folder.
    Private Function Layout(withStaging As String()) As String
        ' A GUID in N format makes a new root for each layout, so runs never share files.
        Dim root = Path.Combine(Path.GetTempPath(), "mj2_" & Guid.NewGuid().ToString("N"))
        Dim app = Path.Combine(root, "Zentadex2Core", "app")
        Directory.CreateDirectory(app)
        Directory.CreateDirectory(Path.Combine(root, "Zentadex2Core", "fwt"))
        Directory.CreateDirectory(Path.Combine(root, "Zentadex2Data"))
        ' The updater built next to the runner is the one under test.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuavonoMàJ2.exe"), Path.Combine(app, "QuavonoMàJ2.exe"))
        For Each parent In withStaging
            Dim staging = Path.Combine(root, parent, StagingId)
            Directory.CreateDirectory(staging)
            ' Each staged file holds its parent's relative path, so the copied file shows which
            ' staging folder it came from.
            File.WriteAllText(Path.Combine(staging, "new.txt"), parent)
        Next
        Return app
    End Function

    Private Function StartMono(exe As String, Optional arguments As String = "") As Process
        ' The exe path is quoted so the path is passed as a single argument even if it contains
        ' spaces.
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & arguments) With {.UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono resolve file paths without regard to case.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    Private Function RunUpdater(app As String) As Integer
        Dim p = StartMono(Path.Combine(app, "QuavonoMàJ2.exe"))
        Check(p.WaitForExit(60000), "updater ends")
        Return p.ExitCode
    End Function

    ''' <summary>
    ''' The three parents that each get a staging folder; leaving fwt out gives the missing-folder
    ''' case.
    ''' </summary>
    Private ReadOnly AllParents As String() = {Path.Combine("Zentadex2Core", "app"), "Zentadex2Data", Path.Combine("Zentadex2Core", "fwt")}

    Public Sub TestUpdaterCopiesStagedFiles()
        Dim app = Layout(AllParents)
        ' The root is two folders above app.
        Dim root = Path.GetFullPath(Path.Combine(app, "..", ".."))
        Check(RunUpdater(app) = 0, "exit code 0")
        For Each parent In AllParents
            Check(File.ReadAllText(Path.Combine(root, parent, "new.txt")) = parent, "file copied into " & parent)
            Check(Not Directory.Exists(Path.Combine(root, parent, StagingId)), "staging folder removed in " & parent)
        Next
    End Sub

    Public Sub TestUpdaterLeavesWhenAStagingFolderIsMissing()
        ' fwt has no staging folder, so the updater must copy nothing, even in the parents that do
        ' have one.
        Dim app = Layout({Path.Combine("Zentadex2Core", "app"), "Zentadex2Data"})
        Dim root = Path.GetFullPath(Path.Combine(app, "..", ".."))
        Check(RunUpdater(app) = 0, "exit code 0")
        Check(Not File.Exists(Path.Combine(app, "new.txt")), "nothing copied")
        Check(Directory.Exists(Path.Combine(app, StagingId)), "staging folder kept")
    End Sub

    Public Sub TestUpdaterWaitsForTheMainProgram()
        Dim app = Layout(AllParents)
        ' The main program's process as the start command runs it: a runtime named Quavono (here
        ' running this runner, kept alive 6 seconds).
        Dim fake = Path.Combine(app, "Quavono.exe")
        ' The test assembly itself is the fake main program, started with --sleep 6 to stay alive
        ' 6 seconds.
        File.Copy(GetType(UpdaterTests).Assembly.Location, fake)
        ' The Mono runtime is copied under the name Quavono, so the running process has the name
        ' the updater waits for.
        File.Copy("/usr/bin/mono-sgen", Path.Combine(app, "Quavono"))
        Dim main = Process.Start(New ProcessStartInfo(Path.Combine(app, "Quavono"), """" & fake & """ --sleep 6") With {.UseShellExecute = False})
        Try
            ' Gives the process time to appear before its name is looked up.
            Threading.Thread.Sleep(500)
            Check(Process.GetProcessesByName("Quavono").Length > 0, "the main program is seen running")
            Dim updater = StartMono(Path.Combine(app, "QuavonoMàJ2.exe"))
            ' Three seconds is well within the 6-second sleep, so a running updater at that point
            ' shows that it waits.
            Check(Not updater.WaitForExit(3000) AndAlso Not File.Exists(Path.Combine(app, "new.txt")), "the updater waits, nothing copied while the main program runs")
            Check(updater.WaitForExit(60000) AndAlso main.HasExited, "the updater ends after the main program")
            Check(File.ReadAllText(Path.Combine(app, "new.txt")) = Path.Combine("Zentadex2Core", "app") AndAlso Not Directory.Exists(Path.Combine(app, StagingId)), "then the staged file is copied")
        Finally
            ' Kills the fake main program if a check failed early, so it is not left running.
            If Not main.HasExited Then main.Kill()
        End Try
    End Sub

End Module
