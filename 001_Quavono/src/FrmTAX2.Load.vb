Partial Public Class FrmTAX2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reprend les paramètres enregistrés par l'utilisateur (par défaut : sans descripteur
    ''' auteur/date, 3 caractères exacts au début de chaque mot).
    ''' </summary>
    Private Sub FrmTAX2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OptLat2.Checked = (FetchParameter(myUserID, "TAX2OptLat", "1") = "2")
        OptLat1.Checked = Not OptLat2.Checked
        Txt1Begin.Text = FetchParameter(myUserID, "TAX2Txt1Begin", "3")
        Txt1End.Text = FetchParameter(myUserID, "TAX2Txt1End", "0")
        Txt2Begin.Text = FetchParameter(myUserID, "TAX2Txt2Begin", "3")
        Txt2End.Text = FetchParameter(myUserID, "TAX2Txt2End", "0")
    End Sub

    Private Sub StoreTAX2Parameters()
        StoreParameter(myUserID, "TAX2OptLat", If(OptLat2.Checked, "2", "1"), "")
        StoreParameter(myUserID, "TAX2Txt1Begin", Txt1Begin.Text, "")
        StoreParameter(myUserID, "TAX2Txt1End", Txt1End.Text, "")
        StoreParameter(myUserID, "TAX2Txt2Begin", Txt2Begin.Text, "")
        StoreParameter(myUserID, "TAX2Txt2End", Txt2End.Text, "")
    End Sub

    ''' <summary>
    ''' 3. Lancer la recherche : les paramètres sont enregistrés, puis la liste du presse-papier
    ''' passe au trouve-taxon avec le nombre de caractères tenus pour exacts au début des mots.
    ''' </summary>
    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        Dim sOut As String = ""
        Dim nCorrect As Integer = CInt(Val(Txt1Begin.Text))
        StoreTAX2Parameters()
        Close()
        fMDI.TaxaFinder(Clipboard_GetText(), sOut, nCorrect, 70, False)
    End Sub

    Private Sub CmdStore_Click(sender As Object, e As EventArgs) Handles CmdStore.Click
        StoreTAX2Parameters()
        Close()
    End Sub

    Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles CmdStop.Click
        Close()
    End Sub

    Private Sub FrmTAX2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        fTAX2 = Nothing
    End Sub

End Class
