' The main window's toolbar and its own controls: the observations window and the field
' entry opened from the toolbar, the help at the topic of the open module, the help loaded with the
' workspace, the book of the field entry (tap and hold), the external command, the workstation ID,
' the action options of FraPGAction, the web documents panel, the blinking of a control, the memory
' label, and the closing of the main window by PicClose.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module MdiToolbarTests

    ''' <summary>
    ''' Closes the observations window if one is open, then waits until ModStart.fOBSE is back to
    ''' Nothing, since the window's closing clears that shared reference. Each test calls it first,
    ''' so a window left open by an earlier test cannot satisfy its "opened" check.
    ''' </summary>
    Private Sub CloseObse()
        If ModStart.fOBSE IsNot Nothing Then ModStart.fOBSE.Close()
        Check(PumpUntil(Function() ModStart.fOBSE Is Nothing, 10), "observations window closed")
    End Sub

    Public Sub TestMdiToolbarOpensObservations()
        EnsureMain()
        CloseObse()
        UserClick(ModStart.fMDI.TooObse)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.Visible, 30), "TooObse opens the observations window")
        Check(ModStart.fOBSE.MdiParent Is ModStart.fMDI, "as a window of the workspace")
        CloseObse()
    End Sub

    Public Sub TestMdiFieldButtonOpensEntry()
        EnsureMain()
        CloseObse()
        UserClick(ModStart.fMDI.TooField)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.Visible, 30), "TooField opens the observations window for the entry")
        CloseObse()
    End Sub

    Private Sub Mouse(book As PictureBox, what As String, x As Integer, y As Integer)
        ' Calls the protected OnMouseDown, OnMouseUp or OnMouseMove of the picture box by
        ' reflection. Its handlers then run as for a real left press at (x, y), and the real
        ' pointer is left alone. DoEvents lets the messages queued by those handlers run before
        ' the next step.
        GetType(Control).GetMethod("OnMouse" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(book, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        Application.DoEvents()
    End Sub

    Public Sub TestMdiBookTapOpensEntryAndHoldMovesIt()
        EnsureMain()
        CloseObse()
        Dim book = ModStart.fMDI.PicBook
        Mouse(book, "Down", 50, 50)
        Mouse(book, "Up", 50, 50)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.Visible, 30), "a tap on the book opens the entry")
        CloseObse()
        ' Held longer than TimClick: the book follows the finger and the entry does not open.
        Dim start = book.Location
        Mouse(book, "Down", 50, 50)
        ' The condition is never true, so PumpUntil pumps for its whole limit and the press lasts
        ' past the tap delay.
        PumpUntil(Function() False, 1)
        Mouse(book, "Move", 80, 70)
        Mouse(book, "Up", 80, 70)
        ' The pointer went from (50, 50) to (80, 70), so the book must have moved by exactly 30
        ' right and 20 down.
        Check(book.Left = start.X + 30 AndAlso book.Top = start.Y + 20, "the held book is moved")
        PumpUntil(Function() False, 1)
        Check(ModStart.fOBSE Is Nothing, "no entry opened by a hold")
        ' Puts the book back so later tests find it where the window placed it.
        book.Location = start
    End Sub

    Public Sub TestMdiHelpOpensAtTopicOfOpenModule()
        EnsureMain()
        UserClick(ModStart.fMDI.TooSite)
        Check(PumpUntil(Function() ModStart.fSITE IsNot Nothing AndAlso ModStart.fSITE.Visible, 30), "sites window open")
        UserClick(ModStart.fMDI.TooQuid)
        Check(PumpUntil(Function() ModStart.fHELP IsNot Nothing AndAlso ModStart.fHELP.Visible, 10), "TooQuid opens the help")
        ' With the sites window open, the help is expected to select the marker of that topic. The
        ' selected text is added to the message so a wrong topic can be seen.
        Check(ModStart.fHELP.RtfBuffer.SelectedText = "<<SITE>>", "help shown at the sites topic (" & ModStart.fHELP.RtfBuffer.SelectedText & ")")
        ModStart.fHELP.Close()
        ModStart.fSITE.Close()
        Check(PumpUntil(Function() ModStart.fHELP Is Nothing AndAlso ModStart.fSITE Is Nothing, 10), "help and sites closed")
    End Sub

    Public Sub TestMdiHelpIsLoadedWithWorkspace()
        EnsureMain()
        ' The timer turns itself off once it has loaded the help, so its disabled state is the
        ' sign that loading has finished.
        Check(PumpUntil(Function() Not ModStart.fMDI.TimLoadHelp.Enabled, 5), "TimLoadHelp has run")
        Check(ModStart.fMDI.RtfBuffer.Text.Contains("<<CONTENTS>>") AndAlso ModStart.fMDI.RtfBuffer.Text.Contains("<<OBSE>>"), "help file loaded in the workspace")
    End Sub

    Public Sub TestMdiMissingHelpIsReported()
        EnsureMain()
        Dim help = ModStart.appUserFolder & "CoreQuavonoQuidFR.rtf"
        ' Moving the help file aside makes the next load fail. The Finally block moves it back
        ' even when a check throws, so later tests still find the help.
        File.Move(help, help & ".cache")
        Try
            ' Enabling the timer again makes the workspace retry loading, this time without the
            ' file.
            ModStart.fMDI.TimLoadHelp.Enabled = True
            Check(PumpUntil(Function() Not ModStart.fMDI.TimLoadHelp.Enabled, 5), "TimLoadHelp has run")
            Check(ModStart.fMDI.LblMsg.Text.StartsWith("Aide indisponible"), "the workspace says the help is unavailable")
        Finally
            File.Move(help & ".cache", help)
        End Try
    End Sub

    ' Answers the next file dialog titled as dialog with file.
    Private Sub ChooseFile(dialog As FileDialog, file As String)
        ' The timer must be started before the dialog opens, because showing the dialog blocks the
        ' caller. A Forms timer ticks inside the dialog's own message loop, polling every 50 ms
        ' for a visible form with the dialog's title. It then writes the file name into the
        ' dialog's private combo box and clicks its private open button, both reached by
        ' reflection.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.Text = dialog.Title AndAlso x.Visible) Then Exit Sub
                               t.Stop()
                               CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = file
                               CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    Public Sub TestMdiExternalCommandIsRun()
        EnsureMain()
        Dim folder = Path.Combine(Path.GetTempPath(), "QuavonoCommande")
        Directory.CreateDirectory(folder)
        Dim script = Path.Combine(folder, "commande.sh")
        Dim done = Path.Combine(folder, "fait.txt")
        ' An earlier run's result file would make the check pass without the command running, so
        ' it is deleted first.
        File.Delete(done)
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ok > '" & done & "'" & vbLf)
        ' The script must be executable before the menu runs it, hence WaitForExit on chmod.
        Process.Start("chmod", "+x '" & script & "'").WaitForExit()
        ' The dialog opens in the script's folder (Mono's dialog can lock up while making
        ' thumbnails of the images of another folder).
        ModStart.fMDI.DiaOpen.InitialDirectory = folder
        ModStart.fMDI.DiaOpen.Title = "Lancer une commande externe"
        ChooseFile(ModStart.fMDI.DiaOpen, script)
        UserClick(ModStart.fMDI.MnuCommand)
        Check(PumpUntil(Function() File.Exists(done), 20), "the chosen command has run")
    End Sub

    Public Sub TestMdiWorkstationIdIsCopied()
        EnsureMain()
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuPCId)
        ' The non-empty test keeps an empty clipboard from matching an empty workstation ID.
        Check(Clipboard.GetText() = ModStart.winIdentity AndAlso ModStart.winIdentity <> "", "workstation ID in the clipboard")
        Check(PumpUntil(Function() Messages.Any(Function(m) m.StartsWith("IDENTIFICATION3")), 10), "the program says so")
    End Sub

    Public Sub TestMdiActionOptionChoosesPGAction()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuPGAction)
        Check(ModStart.fMDI.FraPGAction.Visible, "PostgreSQL actions panel shown")
        ' Option 3 with a command prefixed by a number must be refused on the PIN before anything
        ' runs.
        ModStart.fMDI.OptAction3.Checked = True
        ModStart.fMDI.TxtPGAction.Text = "1234 ls"
        Messages.Clear()
        UserClick(ModStart.fMDI.CmdPGAction)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("PIN erroné")), 10), "the command action checks its PIN")
        ModStart.fMDI.OptAction0.Checked = True
        ModStart.fMDI.TxtPGAction.Text = "OBVEVIO_OBSE"
        Messages.Clear()
        UserClick(ModStart.fMDI.CmdPGAction)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("Non prévu")), 10), "the table creation takes TOUT or REF only")
        UserClick(ModStart.fMDI.CmdCancelPGAction)
        Check(Not ModStart.fMDI.FraPGAction.Visible, "panel closed")
    End Sub

    Public Sub TestMdiWebDocsShowsOtherSourceThenCloses()
        EnsureMain()
        ' Picks a taxon from the middle of the list; the URL must end with that same taxon's
        ' escaped Latin name.
        Dim i = ModStart.lAllTaxoId.Count \ 2
        ModStart.gDocuTaxoID = ModStart.lAllTaxoId(i)
        ModStart.fMDI.FraWebDocs.Visible = True
        ModStart.fMDI.CboWebDocs.SelectedIndex = ModStart.fMDI.CboWebDocs.Items.IndexOf("Documentation GBIF")
        ' Lets the selection handler load the chosen source into the web view before its URL is
        ' read.
        Application.DoEvents()
        Dim url = ModStart.fMDI.WebDocs.WebView.Url
        Check(url.StartsWith(ModStart.serverHttp & "/") AndAlso url.EndsWith(Uri.EscapeDataString(ModStart.lAllTaxoLatin(i))), "documentation page of the documented taxon (" & url & ")")
        UserClick(ModStart.fMDI.CmdWebDocs)
        Check(Not ModStart.fMDI.FraWebDocs.Visible, "web documents panel closed")
    End Sub

    Public Sub TestMdiBlinkingControlEndsVisible()
        EnsureMain()
        UserClick(ModStart.fMDI.TooSite)
        Check(PumpUntil(Function() ModStart.fSITE IsNot Nothing AndAlso ModStart.fSITE.Visible, 30), "sites window open")
        Dim target As Control = ModStart.fSITE.TxiNom
        ' Blinking toggles Visible, so the hidden state is recorded inside the polling condition
        ' on every pass. A check made only at the end would miss it.
        Dim hidden = False
        ModLib.MakeItBlink(ModStart.fSITE, target, "Saisir le nom")
        Check(PumpUntil(Function()
                            If Not target.Visible Then hidden = True
                            Return Not ModStart.fMDI.TimBlink.Enabled
                        End Function, 10), "blinking ends")
        Check(hidden AndAlso target.Visible AndAlso ModStart.fSITE.TxtMsg.Text = "Saisir le nom", "the control blinked and stays shown with its message")
        ModStart.fSITE.Close()
    End Sub

    Public Sub TestMdiMemoryLabelIsRefreshed()
        EnsureMain()
        ' Val("") is 0, so a positive value proves the click rewrote the label.
        ModStart.fMDI.LblMem.Text = ""
        UserClick(ModStart.fMDI.LblMem)
        Check(Val(ModStart.fMDI.LblMem.Text) > 0, "memory in use shown (" & ModStart.fMDI.LblMem.Text & ")")
    End Sub

    Public Sub TestMdiZZPicCloseClosesMainWindow()
        EnsureMain()
        ' The reference is kept because closing the window may clear ModStart.fMDI.
        Dim main = ModStart.fMDI
        UserClick(main.PicClose)
        Check(PumpUntil(Function() main.IsDisposed, 10), "PicClose closes the main window")
        ' With the main window gone, CloseProgram ends the program run that the earlier tests
        ' shared.
        CloseProgram()
    End Sub

End Module
