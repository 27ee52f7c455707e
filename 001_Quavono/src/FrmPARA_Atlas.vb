' Turns the atlas feature on or off from the parameters form, backed by the WWW_PARA table on the
' atlas MySQL connection. The checkbox handler looks for an existing row for the current base. If
' none is found, it tells the admin to fill in and save the parameters; otherwise it activates at
' once. The OK button upserts that row and then activates. Activation stores gOKAtlas as the
' string "True" or "False" through StoreParameter, and DisplayAtlasPara then reveals the atlas
' menus in the main window.
Imports MySql.Data.MySqlClient

Partial Public Class FrmPARA
    Inherits System.Windows.Forms.Form

    Private Sub ChkAtlasActiv_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAtlasActiv.CheckedChanged

        MouseWait()

        ' Nothing changes unless the user is admin, a base is selected, and baseMasterID is blank.
        If myUserID = "admin" And Trim(baseID) <> "" And Trim(baseMasterID) = "" Then

            If ChkAtlasActiv.Checked Then

                ' The case-insensitive test means any spelling of "false" counts as inactive;
                ' ticking the box while already active does nothing here.
                If UCase(gOKAtlas) = "FALSE" Then

                    Dim Result As String
                    Dim gMessage As String
                    Dim sql As String

                    Using AtlasConnection As New MySqlConnection
                        AtlasConnection.ConnectionString = myAtlasConn
                        AtlasConnection.Open()

                        sql = "SELECT PARA_BASEID FROM WWW_PARA WHERE PARA_BASEID = @baseid ;"
                        Dim cmd0 As New MySqlCommand(sql, AtlasConnection)
                        cmd0.Parameters.AddWithValue("@baseid", baseID)

                        Result = SnN(cmd0.ExecuteScalar())
                    End Using

                    ' An empty result is taken to mean no parameters row exists yet for this base,
                    ' so activation waits for CmdOKAtlas.
                    If Result = "" Then
                        gMessage = " après saisie complète et enregistrement des paramètres"
                        MsgBox("SerenAtlas sera activé" & gMessage, MsgBoxStyle.Information, "AVERTISSEMENT")

                    Else
                        gMessage = " - des paramètres existent déjà pour cet atlas"
                        MsgBox("SerenAtlas a été activé" & gMessage, MsgBoxStyle.Information, "AVERTISSEMENT")
                        gOKAtlas = "True"
                        StoreParameter("admin", "ALLOKAtlas", gOKAtlas, "")
                        DisplayAtlasPara()

                        ' The pause runs on the UI thread, so the form stays frozen for two
                        ' seconds before it closes.
                        Threading.Thread.Sleep(2000)
                        Close()

                    End If
                End If
            Else
                ' The warning appears only when the atlas was active, but the flag is reset and
                ' stored on every untick.
                If gOKAtlas = "True" Then
                    MsgBox("SerenAtlas a été désactivé - les paramètres ont été sauvegardés", MsgBoxStyle.Information, "AVERTISSEMENT")
                End If

                gOKAtlas = "False"
                StoreParameter("admin", "ALLOKAtlas", gOKAtlas, "")
                Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Paramètres de l'atlas de la base (hors image, que CmdAtlasImage garde) dans WWW_PARA, puis
    ''' activation de SerenAtlas.
    ''' </summary>
    Private Sub CmdOKAtlas_Click(sender As Object, e As EventArgs) Handles CmdOKAtlas.Click
        Dim sql As String
        Try
            MouseWait()
            Using AtlasConnection As New MySqlConnection(myAtlasConn)
                AtlasConnection.Open()
                ' Repeated saves update one row per base only if PARA_BASEID is a primary or
                ' unique key. The image column is absent from both lists, so its stored value is
                ' left untouched.
                sql = "INSERT INTO WWW_PARA (PARA_BASEID, PARA_TITLE, PARA_PRESENT, PARA_COORDEFAULT, PARA_SPDISCOV, PARA_SPSENSI, PARA_OKPOINTS, PARA_SQUARESENSI, PARA_CONSTRAINTS) " &
                    "VALUES (@baseid, @title, @present, @coor, @discov, @sensi, @points, @square, @constraints) ON DUPLICATE KEY UPDATE " &
                    "PARA_TITLE = @title, PARA_PRESENT = @present, PARA_COORDEFAULT = @coor, PARA_SPDISCOV = @discov, PARA_SPSENSI = @sensi, " &
                    "PARA_OKPOINTS = @points, PARA_SQUARESENSI = @square, PARA_CONSTRAINTS = @constraints;"
                Dim cmd As New MySqlCommand(sql, AtlasConnection)
                cmd.Parameters.AddWithValue("@baseid", baseID)
                cmd.Parameters.AddWithValue("@title", TxiAtlasTitle.Text)
                cmd.Parameters.AddWithValue("@present", TxiAtlasPresent.Text)
                cmd.Parameters.AddWithValue("@coor", TxiAtlasCoorDefault.Text)
                cmd.Parameters.AddWithValue("@discov", TxiAtlasSpDiscov.Text)
                cmd.Parameters.AddWithValue("@sensi", TxiAtlasSpSensi.Text)
                ' Boolean.ToString stores the text "True" or "False" rather than a number.
                cmd.Parameters.AddWithValue("@points", ChkAtlasOKPoints.Checked.ToString)
                cmd.Parameters.AddWithValue("@square", TxiAtlasSquareSensi.Text)
                cmd.Parameters.AddWithValue("@constraints", TxiAtlasConstraints.Text)
                cmd.ExecuteNonQuery()
            End Using
            ' The flag is set only after the upsert succeeds; if it throws, the catch reports the
            ' error and activation does not happen.
            gOKAtlas = "True"
            StoreParameter("admin", "ALLOKAtlas", gOKAtlas, "")
            DisplayAtlasPara()
            MouseBack()
            MsgBox("Paramètres SerenAtlas enregistrés, SerenAtlas est activé", MsgBoxStyle.Information, "SERENATLAS")
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmPARA CmdOKAtlas", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdOKAtlas : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' SerenAtlas activé : la fenêtre principale affiche les entrées de l'atlas (adresse, clé, mise
    ''' à jour), masquées à son chargement tant que l'atlas n'est pas actif.
    ''' </summary>
    Private Sub DisplayAtlasPara()
        ' These entries only become visible here; the deactivation path in this file does not hide
        ' them again.
        fMDI.MnuAtlasURL.Visible = True
        fMDI.MnuAtlasKey.Visible = True
        fMDI.MnuAtlasUpdate.Visible = True
    End Sub

End Class
