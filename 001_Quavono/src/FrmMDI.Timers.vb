Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ' PicBook : point saisi sous le doigt, livre en cours de déplacement (appui long).
    Private bookPoint As Point
    Private bookDrag As Boolean

    ''' <summary>
    ''' Aide facile : le fichier d'aide est chargé une fois, après l'ouverture du plan de travail.
    ''' </summary>
    Private Sub TimLoadHelp_Tick(sender As Object, e As EventArgs) Handles TimLoadHelp.Tick
        TimLoadHelp.Enabled = False
        Try
            RtfBuffer.LoadFile(appUserFolder & "CoreQuavonoQuidFR.rtf", RichTextBoxStreamType.RichText)
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI TimLoadHelp", ex.Message, ex.StackTrace, "")
            MDIMsg("Aide indisponible : " & exMsg, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clignotement demandé par MakeItBlink : le contrôle cBlink de fBlink apparaît et disparaît
    ''' cinq fois, puis reste visible et reçoit le focus.
    ''' </summary>
    Private Sub TimBlink_Tick(sender As Object, e As EventArgs) Handles TimBlink.Tick
        Dim bq As Integer = 5
        Try
            iBlink = iBlink + 1
            If Not (cBlink Is Nothing) Then
                cBlink.Visible = Not cBlink.Visible
                If iBlink > bq Then cBlink.Visible = True
            End If
            If iBlink > bq Then TimBlink.Enabled = False : cBlink.Focus()
        Catch ex As Exception
            TimBlink.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Mémoire utilisée (Mo) : un clic la met à jour.
    ''' </summary>
    Private Sub LblMem_Click(sender As Object, e As EventArgs) Handles LblMem.Click
        MemUsage()
    End Sub

    ''' <summary>
    ''' Lance un programme ou ouvre un document choisi, comme l'explorateur de Windows.
    ''' </summary>
    Private Sub MnuCommand_Click(sender As Object, e As EventArgs) Handles MnuCommand.Click
        With DiaOpen
            .FileName = ""
            .Title = "Lancer une commande externe"
            .Filter = "Tous fichiers (*.*)|*.*"
            .FilterIndex = 1
            If .ShowDialog() = DialogResult.OK Then
                Shell_Execute(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Action de FraPGAction choisie (voir CmdPGAction_Click) : 0 à 3 selon le bouton coché.
    ''' </summary>
    Private Sub OptAction_CheckedChanged(sender As Object, e As EventArgs) Handles OptAction0.CheckedChanged, OptAction1.CheckedChanged, OptAction2.CheckedChanged, OptAction3.CheckedChanged
        If sender.Checked Then iAction = Val(Strings.Right(sender.Name, 1))
    End Sub

    ''' <summary>
    ''' Autres sources de documentation sur le taxon documenté (gDocuTaxoID), dans WebDocs.
    ''' </summary>
    Private Sub CboWebDocs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboWebDocs.SelectedIndexChanged
        Dim j As Integer
        Dim sLatin As String = ""
        j = lAllTaxoId.BinarySearch(gDocuTaxoID)
        If j >= 0 Then sLatin = lAllTaxoLatin(j)
        Select Case CboWebDocs.Text
            Case "Documentation GBIF"
                WebDocs.WebView.LoadUrl(serverHttp & "/biosearch.htm?q=" & Uri.EscapeDataString(sLatin))
            Case "Freshwater biology - Edmonson"
                WebDocs.WebView.LoadUrl(serverHttp & "/biosearch.htm?q=" & Uri.EscapeDataString("Freshwater biology Edmondson " & sLatin))
        End Select
    End Sub

    ''' <summary>
    ''' Ferme le cadre de documentation web.
    ''' </summary>
    Private Sub CmdWebDocs_Click(sender As Object, e As EventArgs) Handles CmdWebDocs.Click
        FraWebDocs.Visible = False
    End Sub

    Private Sub PicClose_Click(sender As Object, e As EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Livre de la saisie terrain (écran tactile) : un appui bref ouvre la saisie, un appui tenu
    ''' (TimClick) permet de déplacer le livre.
    ''' </summary>
    Private Sub PicBook_MouseDown(sender As Object, e As MouseEventArgs) Handles PicBook.MouseDown
        bookPoint = e.Location
        bookDrag = False
        TimClick.Enabled = True
    End Sub

    Private Sub TimClick_Tick(sender As Object, e As EventArgs) Handles TimClick.Tick
        TimClick.Enabled = False
        bookDrag = True
    End Sub

    Private Sub PicBook_MouseMove(sender As Object, e As MouseEventArgs) Handles PicBook.MouseMove
        If bookDrag Then
            PicBook.Left = PicBook.Left + e.X - bookPoint.X
            PicBook.Top = PicBook.Top + e.Y - bookPoint.Y
        End If
    End Sub

    ''' <summary>
    ''' Un appui bref est pris au bout de Tim2Click : la saisie s'ouvre une fois le toucher fini.
    ''' </summary>
    Private Sub PicBook_MouseUp(sender As Object, e As MouseEventArgs) Handles PicBook.MouseUp
        If TimClick.Enabled Then
            TimClick.Enabled = False
            Tim2Click.Enabled = True
        End If
        bookDrag = False
    End Sub

    Private Sub Tim2Click_Tick(sender As Object, e As EventArgs) Handles Tim2Click.Tick
        Tim2Click.Enabled = False
        TooFieldClick()
    End Sub

    ''' <summary>
    ''' Plan de travail : un cadre est tracé autour de la zone des fenêtres des modules.
    ''' </summary>
    Private Sub client_Paint(sender As Object, e As PaintEventArgs) Handles client.Paint
        ControlPaint.DrawBorder(e.Graphics, client.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

End Class
