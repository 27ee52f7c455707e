' On load, the form moves near the bottom-right of the screen and copies updated files from a
' staging subfolder, named by serfolderid, into each of three directories. The three directories
' are the startup folder, a data folder two levels up and a sibling folder one level up.
' CopyNewFile in Module1 shares the OKCopyFiles flag and the nfitot counter with this form. The
' staging folders are deleted only if every copy succeeded; otherwise they stay for a later run.
' Every path ends by queuing Application.Exit.
Imports System.IO

Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Top = My.Computer.Screen.Bounds.Height - 100
            Me.Left = My.Computer.Screen.Bounds.Width - Me.Width - 50
            OKCopyFiles = True
            serfolderid = "_new9418E56D"
            Dim Folder2_from = Application.StartupPath
            ' GetFullPath resolves the ".." segments: with a startup path of C:\A\B\bin, this
            ' gives C:\A\Zentadex2Data, and the next line gives C:\A\B\fwt.
            Dim Folder3_from = Path.GetFullPath(Path.Combine(Folder2_from, "..", "..", "Zentadex2Data"))
            Dim Folder4_from = Path.GetFullPath(Path.Combine(Folder2_from, "..", "fwt"))
            ' Reset so the count covers only the copies made in this run.
            nfitot = 0
            ' If any of the three staging folders is missing, nothing is copied; BeginInvoke
            ' queues the exit on the message loop instead of closing from inside Load.
            If Not Directory.Exists(Folder2_from & "\" & serfolderid) _
            Or Not Directory.Exists(Folder3_from & "\" & serfolderid) _
            Or Not Directory.Exists(Folder4_from & "\" & serfolderid) Then
                BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
                Exit Sub
            End If
            Threading.Thread.Sleep(1000)
            procDownload = Process.GetProcessesByName("Quavono")
            If procDownload.Length > 0 Then
                ' Only the first Quavono process found is waited for, for up to 240000 ms (4
                ' minutes). Copying then starts even if it is still running, and CopyNewFile
                ' refuses each file. Its end is polled: WaitForExit returns at once under Mono
                ' for a process that is not a child of the updater.
                Dim waitEnd As Date = Date.Now.AddMilliseconds(240000)
                Do Until procDownload(0).HasExited Or Date.Now > waitEnd
                    Threading.Thread.Sleep(500)
                Loop
            End If
            Dim sourceFiles2 As DirectoryInfo = New DirectoryInfo(Folder2_from & "\" & serfolderid)
            Dim AllFiles2 As FileInfo() = sourceFiles2.GetFiles("*.*")
            For Each theFile As FileInfo In AllFiles2
                fileName = theFile.Name
                fileNameTo = fileName
                ' One executable name is redirected to a different target name instead of being
                ' overwritten; all other files keep their names.
                If fileName = "QuavonoMàJ2.exe" Then fileNameTo = "QuavonoMàJ2new.exe"
                CopyNewFile(Folder2_from & "\" & serfolderid & "\" & fileName, Folder2_from & "\" & fileNameTo)
                ' The first loop checks the flag after each copy and the other two check it
                ' before, so after one failure no further file is copied in any loop.
                If Not OKCopyFiles Then Exit For
            Next
            Dim sourceFiles3 As DirectoryInfo = New DirectoryInfo(Folder3_from & "\" & serfolderid)
            Dim AllFiles3 As FileInfo() = sourceFiles3.GetFiles("*.*")
            For Each theFile2 As FileInfo In AllFiles3
                fileName = theFile2.Name
                fileNameTo = fileName
                If Not OKCopyFiles Then Exit For
                CopyNewFile(Folder3_from & "\" & serfolderid & "\" & fileName, Folder3_from & "\" & fileNameTo)
            Next
            Dim sourceFiles4 As DirectoryInfo = New DirectoryInfo(Folder4_from & "\" & serfolderid)
            Dim AllFiles4 As FileInfo() = sourceFiles4.GetFiles("*.*")
            For Each theFile4 As FileInfo In AllFiles4
                fileName = theFile4.Name
                If Not OKCopyFiles Then Exit For
                CopyNewFile(Folder4_from & "\" & serfolderid & "\" & fileName, Folder4_from & "\" & fileName)
            Next
            Dim sMulti As String
            If OKCopyFiles Then
                If nfitot > 0 Then
                    sMulti = ""
                    If nfitot > 1 Then sMulti = "s"
                End If
                ' Recursive deletes run only when all three loops finished without a failure, so a
                ' failed run leaves the staging files in place to be copied again.
                System.IO.Directory.Delete(Folder2_from & "\" & serfolderid, True)
                System.IO.Directory.Delete(Folder3_from & "\" & serfolderid, True)
                System.IO.Directory.Delete(Folder4_from & "\" & serfolderid, True)
            Else
                MsgBox("Problème ZentadexMàJ2 - copie reportée ...")
            End If
            BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
        Catch ex As Exception
            ' fileName is a module-level field set in every loop, so it names the last file
            ' attempted before the exception.
            MsgBox("Erreur ZentadexMàJ2 - " & fileName & " " & ex.Message)
            BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
        End Try
    End Sub

End Class
