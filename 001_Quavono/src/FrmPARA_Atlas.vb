Imports MySql.Data.MySqlClient

Partial Public Class FrmPARA
    Inherits System.Windows.Forms.Form

    Private Sub ChkAtlasActiv_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAtlasActiv.CheckedChanged

        MouseWait()

        ' Runs only for admin, with a base open that has no master base.
        If myUserID = "admin" And Trim(baseID) <> "" And Trim(baseMasterID) = "" Then

            If ChkAtlasActiv.Checked Then

                ' UCase makes any casing of "false" trigger the remote lookup.
                If UCase(gOKAtlas) = "FALSE" Then

                    Dim Result As String
                    Dim gMessage As String
                    Dim sql As String

                    Dim AtlasConnection As New MySqlConnection
                    AtlasConnection.ConnectionString = myAtlasConn
                    AtlasConnection.Open()

                    sql = "SELECT PARA_BASEID FROM WWW_PARA WHERE PARA_BASEID = @baseid ;"
                    Dim cmd0 As New MySqlCommand(sql, AtlasConnection)
                    cmd0.Parameters.AddWithValue("@baseid", baseID)

                    Result = SnN(cmd0.ExecuteScalar())

                    ' An empty result means no WWW_PARA row exists for this base, so gOKAtlas
                    ' stays "False" until the parameters are entered and saved.
                    If Result = "" Then
                        gMessage = " après saisie complète et enregistrement des paramètres"
                        MsgBox("SerenAtlas sera activé" & gMessage, MsgBoxStyle.Information, "AVERTISSEMENT")

                    Else
                        gMessage = " - des paramètres existent déjà pour cet atlas"
                        MsgBox("SerenAtlas a été activé" & gMessage, MsgBoxStyle.Information, "AVERTISSEMENT")
                        gOKAtlas = "True"
                        DisplayAtlasPara()

                        Threading.Thread.Sleep(2000)
                        Close()

                    End If
                End If
            Else
                If gOKAtlas = "True" Then
                    MsgBox("SerenAtlas a été désactivé - les paramètres ont été sauvegardés", MsgBoxStyle.Information, "AVERTISSEMENT")
                End If

                ' Unchecking always clears the flag and closes the form.
                gOKAtlas = "False"
                Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' SerenAtlas activé : la fenêtre principale affiche les entrées de l'atlas (adresse, clé, mise
    ''' à jour), masquées à son chargement tant que l'atlas n'est pas actif.
    ''' </summary>
    Private Sub DisplayAtlasPara()
        fMDI.MnuAtlasURL.Visible = True
        fMDI.MnuAtlasKey.Visible = True
        fMDI.MnuAtlasUpdate.Visible = True
    End Sub

End Class
