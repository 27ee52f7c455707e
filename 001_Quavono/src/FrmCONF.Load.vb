' Load handler for the configuration form: it positions the window, centres the preparation banner
' and fills the form-code combo, then restores the saved form, control and trigger value or falls
' back to defaults before calling Initialize. It then sets the advanced-configuration word lists,
' fills the super-protocol action, group and trigger-label combos, scales the form and loads the
' seed table into dtseed. blockedEvent is True from positioning until Initialize returns, and any
' exception is reported in a message box.
Partial Public Class FrmCONF
    Inherits System.Windows.Forms.Form

    Public WithEvents LblSPcole As System.Windows.Forms.Label
    Public WithEvents TxtSPcole As System.Windows.Forms.TextBox
    Public WithEvents LblSPcoleCreate As System.Windows.Forms.Label
    Public WithEvents TxtSPcoleDesc As System.Windows.Forms.TextBox
    Public WithEvents TxtDesc As System.Windows.Forms.TextBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents TxiTrigobj As System.Windows.Forms.TextBox
    Public WithEvents TxiEvent As System.Windows.Forms.TextBox
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents Label43 As System.Windows.Forms.Label
    Public WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents LblLayout As System.Windows.Forms.Label

    Private Sub FrmCONF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim t As Integer

            MouseWait()
            gEventQuidTag = "CONF"

            'Parameters
            '================================================================================================================
            Stt.Font = gAppFont9

            ' While this flag is True, handlers that test it can tell that the control changes
            ' below come from code, not from the user.
            blockedEvent = True
            Me.Top = TileWPosition(iWPosition)
            ' Left is twice Top, so a Top of 30 gives a Left of 60.
            Me.Left = Me.Top * 2

            '---Preparation
            With FraPrep
                .Left = 0
                .Top = 25
                .Width = 660
                .Height = 26
                .BackColor = lightGrey
            End With
            ' Centres the label in the banner: with a width of 660 and a label width of 100, Left
            ' = 330 - 50 = 280.
            LblPrep.Left = FraPrep.Width / 2 - LblPrep.Width / 2
            LblPrep.Top = FraPrep.Height / 2 - LblPrep.Height / 2
            ' KeyPreview lets the form see key events before the focused control does.
            Me.KeyPreview = True
            Dim sdata As String
            Dim mess As String
            Dim tdata As String() = {}
            Dim i As Integer
            sdata = "OBSE,RELV,SITE,SRCE,TAXO"
            ' Split turns the comma list into five codes, one combo item each.
            tdata = Split(sdata, ",")
            For i = 0 To tdata.Length - 1
                CbcForm.Items.Add(tdata(i))
            Next i
            CbcForm.Text = gcurrentTabRad
            CbcControl.Text = gcurrentBoxName
            ' Kept in a local so the default branch below can replace it before it reaches
            ' Initialize.
            currentTrigval = gcurrentTrigval

            ' Trim also treats a tab name of only spaces as empty, and then all three values set
            ' above are replaced together.
            If Trim(gcurrentTabRad) = "" Then
                CbcForm.Text = "OBSE"
                CbcControl.Text = "_Canevas"
                currentTrigval = "OIS"
            End If

            Call Initialize(currentTrigval)
            blockedEvent = False
            MouseBack()
            'CONF ADV
            '================================================================================================================
            reservedWords = "STOC,EPS,STOCEPS,LIMIC,ROZO,LEPIDO,FORET,PNOIR,STERF"
            customizable = "ABOND,CARACT,COMP,COMPDIR,CONTACT,CONTACT2,DERANGI,DERANGO,EAU,EAUDIR,ETAT,METHLOC,MULTICR,NEBUL,PRECIP,PRECIS,SOCI,SOL,STADE,STATUB,TPTAIR,VENT,VENTDIR,VISIB"
            nocustom = "AGEUNIT_$$$S$$$,CONFID_$$$S$$$,PCOLE_$$$S$$$,VALIDAT_$$$S$$$"

            'CONFCrea
            '================================================================================================================
            Call SPcoleRefresh()
            With CboSPcoleAction
                .Items.Add("Créer un nouveau superprotocole (CREA)")
                .Items.Add("Modifier un superprotocole (MODI)")
                .Items.Add("Supprimer (éradiquer) un superprotocole (SUPP)")
                .Items.Add("Importer un superprotocole (IMPO)")
                .Items.Add("Exporter un superprotocole (EXPO)")
                .Items.Add("Exporter un superprotocole sous un nouveau nom (CLON)")
                .Text = ""
            End With
            With CboSGroup
                .Items.Clear()
                ' Every group is added, and the first one is selected, so guTrigval must hold at
                ' least one entry.
                For t = 0 To guTrigval.Length - 1
                    .Items.Add(guTrigval(t))
                Next t
                .Text = guTrigval(0)
            End With
            With CboTrigVal
                .Items.Clear()
                ' The loop stops at Length - 2, so with five labels only indices 0 to 3 are
                ' listed.
                For t = 0 To guTrigvalLibel.Length - 2
                    .Items.Add(guTrigvalLibel(t))
                Next t
                .Text = guTrigvalLibel(0)
            End With


            ' Scaling comes after the combos are filled and the banner is placed.
            AutoScaleForm(Me, scaleF, 741, 539)
            ' Reads the seed file from the user folder into dtseed, passing foi and True through
            ' to the importer.
            mess = ImportDataTableFromFile(appUserFolder & "CoreZentadexSeed.txt", foi, True, dtseed)

            SaveI("Conf")
            ' The tag is set again after SaveI, so it reads CONF when the handler finishes.
            gEventQuidTag = "CONF"
        Catch ex As Exception
            exMsg = ErrExplain("FrmCONF CONFLoad", ex.Message, ex.StackTrace, "")
            ' In debug mode the stack trace is appended to whatever ErrExplain returned.
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CONFLoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
End Class
