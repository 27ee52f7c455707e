''' <summary>
''' Lets the user choose how a new database will be stored, fill in contact details and submit a
''' creation request. Each of the three storage options stores a type code in vbasetyp, shows its
''' own help text and unlocks the contact fields through EnableInfo. Input is checked as it is typed
''' or left, and any rejection is flashed by Warning. On submit, the form copies the fields, asks
''' the web service about the parent base id kept in ModStart, and then checks the required contact
''' fields, reporting each failure in TxtMsg.
''' </summary>
Public Class FrmCrea

    ''' <summary>
    ''' vnom to vtel are filled from the text boxes only when the user submits, so they hold the
    ''' values as they were at that moment.
    ''' </summary>
    Dim vnom As String
    Dim vprenom As String
    Dim vemail As String
    Dim vadresse As String
    Dim vtel As String

    ''' <summary>
    ''' Holds the type code of the chosen storage option. Load resets it to empty, and only the
    ''' option handlers set it.
    ''' </summary>
    Dim vbasetyp As String

    Dim nParsed As Integer
    Dim Parsed(9) As String
    ''' <summary>
    ''' Set when the form object is created, before Load runs, so a change to ModStart.gscaleFactor
    ''' after that point has no effect on this form.
    ''' </summary>
    Dim scaleF As Single = ModStart.gscaleFactor

    Private Sub FrmCrea_Load(sender As Object, e As EventArgs) Handles Me.Load
        CenterToScreen()
        Show()

        vbasetyp = ""

        TxtMsg.Text = "Une base opérationnelle est une base de données destinée à durer, elle est mise en oeuvre dans un contexte professionnel de travail en équipe. Son contenu a vocation à être transmis au SINP, elle doit donc être dotée d'un identifiant mnémonique unique, destiné à permettre un enregistrement pérenne de ses observations naturalistes."

        ModLib.AutoScaleForm(Me, scaleF, 741, 539)

        ' The size is assigned after AutoScaleForm, so this fixed outer size replaces any size
        ' that the scaling set.
        Size = New Size(643, 532)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when an option is unchecked as well as when it is checked, and this
    ''' handler does not test Checked. The code and text therefore come from whichever option
    ''' handler ran last.
    ''' </summary>
    Private Sub OptPgwOBVEVIO_CheckedChanged(sender As Object, e As EventArgs) Handles OptPgwOBVEVIO.CheckedChanged
        vbasetyp = "PGWEBRNF"
        TxtMsg.Text = "La base Zentadex Web placée sur le serveur de Zentadex est recommandée, car elle permet à tous ses utilisateurs, sans compétences informatiques particulières, d'accéder aux données de partout, et en particulier de pratiquer le télétravail. Les données sont toujours accessibles et sauvegardées automatiquement et quotidiennement."
        EnableInfo()
    End Sub

    Private Sub OptPgwPRV_CheckedChanged(sender As Object, e As EventArgs) Handles OptPgwPRV.CheckedChanged
        vbasetyp = "PGWEBPRV"
        TxtMsg.Text = "La base Zentadex Web sur serveur privé s'adresse aux utilisateurs qui bénéficient autour d'eux de solides compétences informatiques (SQL, PostgreSQL, etc.), elle n'est intéressante que pour développer en interne des outils complémentaires avancés (SIG, PostGIS etc.)."
        EnableInfo()
    End Sub

    Private Sub OptMdb_CheckedChanged(sender As Object, e As EventArgs) Handles OptMdb.CheckedChanged
        vbasetyp = "JETMDB"
        TxtMsg.Text = "La base Zentadex locale (MS Access) est maintenant surtout destinée aux bases de données d'utilisation individuelle (un seul utilisateur) et locale (PC de l'utilisateur), compte tenu des performances médiocres et de certains risques de corruption qui affectent le fonctionnement de MS Access à plusieurs utilisateurs sur un réseau local"
        EnableInfo()
    End Sub

    ''' <summary>
    ''' The option handlers are the only callers shown, and nothing here disables the fields again,
    ''' so they stay open once any option has been touched.
    ''' </summary>
    Private Sub EnableInfo()
        TxtOrgaNom.Enabled = True
        TxtOrgaAdresse.Enabled = True

        TxtNom.Enabled = True
        TxtPrenom.Enabled = True
        TxtEmail.Enabled = True
        TxtTel.Enabled = True
        TxtComment.Enabled = True

        TxtOrgaNom.BackColor = Color.White
        TxtOrgaAdresse.BackColor = Color.White

        TxtNom.BackColor = Color.White
        TxtPrenom.BackColor = Color.White
        TxtEmail.BackColor = Color.White
        TxtTel.BackColor = Color.White
        TxtComment.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Sets the same code and text as OptMdb_CheckedChanged but does not call EnableInfo.
    ''' </summary>
    Private Sub EnableCrea()
        vbasetyp = "JETMDB"
        TxtMsg.Text = "La base Zentadex locale (MS Access) est maintenant surtout destinée aux bases de données d'utilisation individuelle (un seul utilisateur) et locale (PC de l'utilisateur), compte tenu des performances médiocres et de certains risques de corruption qui affectent le fonctionnement de MS Access à plusieurs utilisateurs sur un réseau local"
    End Sub

    ''' <summary>
    ''' An empty id returns without any message. CheckCodeSpelling returns "" when the id is
    ''' acceptable and otherwise returns the text to warn with. Any non-empty errM ends the check
    ''' with a generic error. Any avail value other than "AVAILABLE" is reported as unavailable.
    ''' </summary>
    Private Sub CmdAvailable_Click(sender As Object, e As EventArgs)

        Dim vbid As String
        Dim vres As String = ""
        Dim avail As String = ""

        vbid = TxtBaseId.Text
        If vbid = "" Then Exit Sub
        vres = ModLib.CheckCodeSpelling(vbid, "BASEID")
        If vres <> "" Then
            Warning(vres)
            Exit Sub
        End If
        Dim errM As String = ""
        Dim nret = ModStart.WSvc.BaseIDAvailability(vbid, avail, errM)
        If errM <> "" Then
            MsgBox("Une erreur s'est produite dans le processus de recherche !", vbExclamation, "ERREUR")
            Exit Sub
        Else
            If avail = "AVAILABLE" Then
                MsgBox("L'identifiant est disponible...", vbInformation, "INFO")
            Else
                MsgBox("L'identifiant N'EST PAS disponible...", vbInformation, "INFO")
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty address is let through here. If the address fails ValidateEmail, focus goes back to
    ''' the box so the user stays on it.
    ''' </summary>
    Private Sub TxtEmail_LostFocus(sender As Object, e As EventArgs) Handles TxtEmail.LostFocus
        If TxtEmail.Text = "" Then Exit Sub
        If ModLib.ValidateEmail(TxtEmail.Text) Then
        Else
            Warning("Adresse E-mail non valide !")
            TxtEmail.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Shows the id format rules when the box is clicked.
    ''' </summary>
    Private Sub TxtBaseId_Click(sender As Object, e As EventArgs) Handles TxtBaseId.Click
        TxtMsg.Text = "Uniquement lettres majuscules ou chiffres ou caractère de soulignement, pas de tiret ni d'espace, limité à 12 caractères. Une lettre comme premier caractère. Eviter de commencer inutilement par 'BD', 'BDD', 'BASE' etc., utiliser des caractères significatifs."
    End Sub

    ''' <summary>
    ''' Sleep blocks the UI thread for one second, and no paint messages are handled during that
    ''' time. The Refresh calls make the warning actually appear and then disappear. Every call
    ''' freezes the form for that second.
    ''' </summary>
    Private Sub Warning(ByVal sVar As String)
        TxtWarning.Text = sVar
        TxtWarning.Visible = True
        TxtWarning.Refresh()
        System.Threading.Thread.Sleep(1000)
        TxtWarning.Visible = False
        TxtWarning.Refresh()
    End Sub

    ''' <summary>
    ''' An uppercase A–Z key is required when the box is empty, when all its text is selected, or
    ''' when its last character passes ModLib.IsAmong against the separator list. Any other key in
    ''' those cases is rejected. Elsewhere only uppercase keys are rejected. Example: in an empty
    ''' box "d" is blocked, "D" passes, then "U" is blocked and "u" passes.
    ''' </summary>
    Private Sub TxtNom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtNom.KeyPress
        Dim lastChar As String = ""

        ' The guard is needed because Mid with a start of 0 throws. The rule looks at the last
        ' character of the text, not at the caret position.
        If TxtNom.Text <> "" Then lastChar = Mid(TxtNom.Text, (Len(TxtNom.Text)), 1)

        If TxtNom.Text = "" Or TxtNom.SelectedText = TxtNom.Text Or ModLib.IsAmong(lastChar, "-§ §'") Then
            If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", e.KeyChar) = 0 Then
                e.Handled = True
                Warning("majuscule!")
            End If
        Else
            If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", e.KeyChar) > 0 Then
                e.Handled = True
                Warning("minuscule!")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same capitalisation rule as TxtNom_KeyPress.
    ''' </summary>
    Private Sub TxtPrenom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtPrenom.KeyPress
        Dim lastChar As String = ""

        If TxtPrenom.Text <> "" Then lastChar = Mid(TxtPrenom.Text, (Len(TxtPrenom.Text)), 1)

        If TxtPrenom.Text = "" Or TxtPrenom.SelectedText = TxtPrenom.Text Or ModLib.IsAmong(lastChar, "-§ §'") Then
            If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", e.KeyChar) = 0 Then
                e.Handled = True
                Warning("majuscule!")
            End If
        Else
            If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", e.KeyChar) > 0 Then
                e.Handled = True
                Warning("minuscule!")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Submit reports its failures through this method, in the help box rather than in a dialog.
    ''' </summary>
    Private Sub CreaMsg(ByVal TheMsg As String)
        TxtMsg.Text = TheMsg
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
        ' Clearing the module reference stops ModStart from keeping hold of the closed form.
        ModStart.fCrea = Nothing
    End Sub

    Private Sub CmdSubmit_Click(sender As Object, e As EventArgs) Handles CmdSubmit.Click
        Dim sql As String
        Dim vtitle As String
        Dim tables(24) As String

        tables = {"A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

        Dim cmaster As String = ""
        Dim nomNew As String
        Dim pathOrig As String = ""
        Dim pathDest As String = ""

        Dim nomMeta As String = ""

        Dim Reponse As DialogResult

        Try
        Catch ex As Exception
        End Try

        vnom = TxtNom.Text
        vprenom = TxtPrenom.Text
        vemail = TxtEmail.Text
        vadresse = TxtOrgaAdresse.Text
        vtel = TxtTel.Text

        ' Trim makes a blank-only parent id count as missing.
        If Trim(ModStart.contribMaster) = "" Then
            CreaMsg("Base contributeur de rattachement : champ obligatoire !")
            Exit Sub
        Else
            ' Doubling quotes keeps an apostrophe from closing the SQL literal: O'X becomes
            ' 'O''X'.
            sql = "SELECT BIDS_TYPE FROM BASEIDS WHERE BIDS_ID = '" & Replace(ModStart.contribMaster, "'", "''") & "'"

            cmaster = ""
            nomNew = ""

            ' The query goes on only when the call returns True and cmaster is still empty.
            ' Anything else is reported as a server error.
            Dim rep As Boolean = ModStart.WSvc.AnySelectQuery(ModStart.orbitalDBConn, sql, nomMeta, cmaster)

            If rep = True And cmaster = "" Then
                ' nomNew is derived from nomMeta by LastCharOff and is tested below against "M"
                ' and "".
                nomNew = ModLib.LastCharOff(nomMeta)
                ' The partners' list gives the parent base's type: a "REP" partner must be a master base.
                Dim k As Integer = Array.IndexOf(ModStart.gContribMaster, ModStart.contribMaster)
                ' gContribMaster and gContribType are indexed together, so position k in one
                ' matches position k in the other.
                If k >= 0 Then vtitle = ModStart.gContribType(k)
                ' A "REP" parent passes only when nomNew is "M". Any other type passes with any
                ' non-empty nomNew.
                If vtitle = "REP" Then
                    If nomNew <> "M" Then
                        CreaMsg("L'identifiant " & ModStart.contribMaster & " ne correspond à aucune base maîtresse !")
                        Exit Sub
                    End If
                Else
                    If nomNew = "" Then
                        CreaMsg("L'identifiant " & ModStart.contribMaster & " ne correspond à aucune base existante !")
                        Exit Sub
                    End If
                End If
            Else
                CreaMsg("Erreur de serveur, opération interrompue ...")
                Exit Sub
            End If

            ' The fields are checked in a fixed order (name, first name, email), and only the
            ' first missing one is reported.
            If Trim(vnom) = "" Then
                CreaMsg("Nom : champ obligatoire !")
                Exit Sub
            Else
                If Trim(vprenom) = "" Then
                    CreaMsg("Prenom : champ obligatoire !")
                    Exit Sub
                Else
                    If Trim(vemail) = "" Then
                        CreaMsg("Adresse E-mail : champ obligatoire !")
                        Exit Sub
                    End If
                    Exit Sub
                End If
            End If

        End If
    End Sub
End Class
