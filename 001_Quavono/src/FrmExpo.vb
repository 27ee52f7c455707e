Imports System.IO
Imports System.Text

''' <summary>
''' Fenêtre d'exportation de la vue en tableau (FrmTTMP) : le type d'export est choisi par les
''' options, OK écrit les lignes de la vue courante par les fonctions d'export de ModLib.
''' OptTyp4 (avec identifiants et coordonnées) est lu par FrmTTMP.TTMPMake, qui ajoute alors les
''' colonnes OBSE_ID, SITE_ID, OGLAT, OGLON... à l'extrait.
''' </summary>
Public Class FrmExpo

    Private Sub FrmExpo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblMsg.Text = ""
    End Sub

    Private Sub OptTyp4_CheckedChanged(sender As Object, e As EventArgs) Handles OptTyp4.CheckedChanged
        ' La vue en tableau est recalculée pour ajouter (ou retirer) les colonnes de coordonnées
        If fTTMP Is Nothing Then Exit Sub
        If gOKAutoExport Then Exit Sub
        Try
            MouseWait()
            fTTMP.TTMPMake(1)
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmExpo OptTyp4", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans OptTyp4 : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        Dim dv As DataView = Nothing
        Dim sFile As String
        Dim sErr As String
        Dim sSep As Char
        Dim theEncoding As Encoding
        Dim nRows As Integer

        Try
            ' La vue de tTTMP (la grille n'est pas remplie en mode AutoExport)
            If fTTMP IsNot Nothing AndAlso tTTMP IsNot Nothing Then dv = tTTMP.DefaultView
            If dv Is Nothing Then
                LblMsg.Text = "Aucune vue en tableau à exporter ..."
                Exit Sub
            End If

            ' Presse-papiers : lignes séparées par des tabulations, avec la ligne des en-têtes
            If OptTyp3.Checked Then
                Dim lst As New List(Of String)
                Dim sLine As New StringBuilder
                For Each col As DataColumn In dv.Table.Columns
                    If sLine.Length > 0 Then sLine.Append(vbTab)
                    sLine.Append(col.ColumnName)
                Next
                lst.Add(sLine.ToString)
                For Each drv As DataRowView In dv
                    sLine.Clear()
                    For i As Integer = 0 To dv.Table.Columns.Count - 1
                        If i > 0 Then sLine.Append(vbTab)
                        If IsDBNull(drv(i)) Then sLine.Append(gExportNull) Else sLine.Append(drv(i).ToString)
                    Next
                    lst.Add(sLine.ToString)
                Next
                sErr = ExportListToClipboard(lst)
                If sErr <> "" Then
                    MsgBox("Erreur dans l'exportation : " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
                Else
                    LblMsg.Text = dv.Count.ToString & " lignes copiées dans le presse-papiers"
                End If
                Exit Sub
            End If

            ' Fichier texte : séparateur et codage des préférences (options 1 et 4), ou tabulations et UTF-8 (option 2)
            If OptTyp2.Checked Then
                sSep = CChar(vbTab)
                theEncoding = utf8WithoutBom
            Else
                If gExportDelim = "" Or UCase(gExportDelim) = "TAB" Then sSep = CChar(vbTab) Else sSep = CChar(Mid(gExportDelim, 1, 1))
                If UCase(gExportEncod) Like "UTF*8*" Then theEncoding = utf8WithoutBom Else theEncoding = Encoding.GetEncoding("iso-8859-1")
            End If

            If gOKAutoExport Then
                ' AutoExport : l'extrait entier, sans dialogue, dans le dossier des données
                sFile = dataUserFolder & "autoexport.txt"
            Else
                Using dlg As New SaveFileDialog
                    dlg.Title = "Exporter la vue en tableau"
                    dlg.Filter = "Fichiers texte (*.txt)|*.txt|Tous les fichiers (*.*)|*.*"
                    If gExportFolder <> "" AndAlso Directory.Exists(gExportFolder) Then dlg.InitialDirectory = gExportFolder
                    dlg.FileName = "Export_" & gTTMPRad & "_" & Format(Now, "yyyyMMdd_HHmm") & ".txt"
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    sFile = dlg.FileName
                End Using
            End If

            MouseWait()
            ' ExportDataViewToFile ajoute au fichier : un fichier remplacé est d'abord effacé.
            If File.Exists(sFile) Then File.Delete(sFile)
            nRows = dv.Count
            sErr = ExportDataViewToFile(dv, sFile, sSep, theEncoding, gExportNull, gExportAdded, True)
            If gOKAutoExport Then
                For p As Integer = 2 To fTTMP.nPages
                    If sErr <> "" Then Exit For
                    fTTMP.TTMPMake(p)
                    nRows = nRows + tTTMP.Rows.Count
                    sErr = ExportDataViewToFile(tTTMP.DefaultView, sFile, sSep, theEncoding, gExportNull, gExportAdded, False)
                Next
            End If
            MouseBack()
            If sErr <> "" Then
                MsgBox("Une erreur est survenue dans l'écriture du fichier. Merci de transmettre ce message au support." & vbCrLf & "Détails : " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
            Else
                LblMsg.Text = nRows.ToString & " lignes exportées dans " & Path.GetFileName(sFile)
            End If

        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmExpo CmdOK", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans l'exportation : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub FrmExpo_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        fEXPO = Nothing
    End Sub

End Class
