Imports System.IO
Imports System.Data.OleDb

''' <summary>
''' Enregistrement comme contributeur d'un partenaire (menu "Modes spéciaux" de l'accueil) : le
''' contributeur choisit le partenaire (liste gContribOrga déclarée au chargement de FrmPass) et
''' donne son identité ; la base contributeur embryon publiée par la base maîtresse du partenaire
''' (MnuContribZip : contribzip/contrib$762931-MAITRE.zip) est récupérée, ses valeurs d'attente
''' (XXX, YYY, X@Y, ZZZZZ) de la source du contributeur sont remplacées par son identité, et elle
''' est déposée sous le nom BASE_CONTRIBUTEUR_POUR_MAITRE.mdb dans le dossier des données.
''' </summary>
Public Class FrmRegi

    ''' <summary>
    ''' Fills the partner list in the order of gContribOrga, from index 0 to gContribCount - 1, so
    ''' the selected index in CmdSubmit_Click also picks the matching entry of gContribMaster.
    ''' </summary>
    Private Sub FrmRegi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToScreen()
        CboPartner.Items.Clear()
        For i As Integer = 0 To gContribCount - 1
            CboPartner.Items.Add(gContribOrga(i))
        Next
        TxtMsg.Text = "Choisir le partenaire auquel vos observations seront transmises, puis indiquer vos nom, prénom et adresse E-mail."
    End Sub

    ''' <summary>
    ''' Refresh repaints the box at once, so a message such as the download notice is visible before
    ''' the long step that follows it starts.
    ''' </summary>
    Private Sub RegiMsg(ByVal TheMsg As String)
        TxtMsg.Text = TheMsg
        TxtMsg.Refresh()
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub FrmRegi_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        fRegi = Nothing
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: field checks, connection check, target check, download,
    ''' unzip, identity update, then move. Any failing step shows its message and returns, leaving
    ''' later steps undone.
    ''' </summary>
    Private Sub CmdSubmit_Click(sender As Object, e As EventArgs) Handles CmdSubmit.Click
        Dim sMaster, sSeed, sSeedZip, sSeedMdb, sTarget, sErr As String
        Dim dt As New DataTable

        Try
            ' Only the first missing or invalid field is reported. TxtOrga is never checked, so
            ' the organisation may stay empty.
            If CboPartner.SelectedIndex < 0 Then
                RegiMsg("Partenaire : champ obligatoire !")
                Exit Sub
            End If
            If Trim(TxtNom.Text) = "" Then
                RegiMsg("Nom : champ obligatoire !")
                Exit Sub
            End If
            If Trim(TxtPrenom.Text) = "" Then
                RegiMsg("Prénom : champ obligatoire !")
                Exit Sub
            End If
            If Trim(TxtEmail.Text) = "" Then
                RegiMsg("Adresse E-mail : champ obligatoire !")
                Exit Sub
            End If
            If Not ValidateEmail(Trim(TxtEmail.Text)) Then
                RegiMsg("Adresse E-mail non valide !")
                Exit Sub
            End If
            If Not ConnectionIsActive Then
                RegiMsg("Pas de connexion internet active : l'enregistrement est impossible pour le moment.")
                Exit Sub
            End If

            sMaster = gContribMaster(CboPartner.SelectedIndex)
            ' For a master named MAITRE this gives dataUserFolder &
            ' "BASE_CONTRIBUTEUR_POUR_MAITRE.mdb". An existing file stops the registration before
            ' any download, so a previous contributor base is never replaced.
            sTarget = dataUserFolder & "BASE_CONTRIBUTEUR_POUR_" & sMaster & ".mdb"
            If File.Exists(sTarget) Then
                RegiMsg("La base contributeur '" & sTarget & "' existe déjà : l'ouvrir par 'Ouvrir une autre base'.")
                Exit Sub
            End If

            ' Récupération de la base embryon publiée par la base maîtresse du partenaire
            MouseWait()
            RegiMsg("Récupération de la base contributeur embryon ... attendre ...")
            sSeed = "contrib$762931-" & sMaster
            sSeedZip = appUserFolder & sSeed & ".zip"
            sSeedMdb = appUserFolder & sSeed & ".mdb"
            ' Files left by an earlier attempt, including one that failed after unzipping, are
            ' removed first. The existence checks below then only see files from this download.
            TryToKill(sSeedZip) : TryToKill(sSeedMdb)
            sErr = SSHDownloadFile(myVPSConn, sSeedZip, "contribzip")
            ' A non-empty error text or a missing zip both count as failure. The error text shown
            ' in brackets may be empty when only the file is missing.
            If sErr <> "" Or Not File.Exists(sSeedZip) Then
                MouseBack()
                RegiMsg("La base contributeur embryon du partenaire n'est pas disponible (" & sErr & ")")
                Exit Sub
            End If
            UnZip(sSeedZip, appUserFolder)
            ' The zip is deleted right after extraction. The archive must hold a file named sSeed
            ' & ".mdb", or the next check stops the registration.
            TryToKill(sSeedZip)
            If Not File.Exists(sSeedMdb) Then
                MouseBack()
                RegiMsg("Archive de la base contributeur embryon non valide ...")
                Exit Sub
            End If

            ' Identité du contributeur à la place des valeurs d'attente de sa source
            Using Myconnection As New OleDbConnection("Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sSeedMdb & ";Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb)
                Myconnection.Open()
                Using da As New OleDbDataAdapter("SELECT * FROM OBVEVIO_SRCE WHERE SRCE_ID = 1001", Myconnection)
                    da.Fill(dt)
                End Using
                ' Each column of source row 1001 is compared with the placeholder values. A column
                ' holding "XXX YYY" becomes the name, a space, then the first name. Columns with
                ' any other value are skipped by Continue For. Without a row 1001 nothing is
                ' changed, yet the file is still moved.
                If dt.Rows.Count > 0 Then
                    For Each col As DataColumn In dt.Columns
                        Dim sNew As String = ""
                        Select Case SnN(dt.Rows(0)(col))
                            Case "XXX" : sNew = Trim(TxtNom.Text)
                            Case "YYY" : sNew = Trim(TxtPrenom.Text)
                            Case "XXX YYY" : sNew = Trim(TxtNom.Text) & " " & Trim(TxtPrenom.Text)
                            Case "X@Y" : sNew = Trim(TxtEmail.Text)
                            Case "ZZZZZ" : sNew = Trim(TxtOrga.Text)
                            Case Else : Continue For
                        End Select
                        ' Each matching column gets its own UPDATE. The value goes in as a
                        ' parameter, while the column name comes from the table read above.
                        Using command As New OleDbCommand("UPDATE OBVEVIO_SRCE SET " & col.ColumnName & " = ? WHERE SRCE_ID = 1001", Myconnection)
                            command.Parameters.AddWithValue("@v", sNew)
                            command.ExecuteNonQuery()
                        End Using
                    Next
                End If
                Myconnection.Close()
            End Using

            ' The Using block has already closed the connection, so the database file is no longer
            ' open when it is moved to its target name.
            File.Move(sSeedMdb, sTarget)
            MouseBack()
            RegiMsg("Base contributeur créée : " & sTarget)
            MsgBox("Votre base contributeur a été créée :" & vbCrLf & sTarget & vbCrLf & "Ouvrez-la par 'Ouvrir une autre base' ...", MsgBoxStyle.Information, "ENREGISTREMENT CONTRIBUTEUR")

        Catch ex As Exception
            ' The cursor is restored on every failure. ErrExplain builds the message, and in debug
            ' mode the stack trace is appended a second time.
            MouseBack()
            exMsg = ErrExplain("FrmRegi CmdSubmit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans l'enregistrement : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
