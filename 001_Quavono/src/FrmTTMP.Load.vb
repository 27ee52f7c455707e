Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Vue en tableau du module gTTMPRad sur son extrait en cours (clauses FROM / WHERE / ORDER du
    ''' module) : colonnes, largeurs et tri mémorisés par l'utilisateur (colonnes standard sinon),
    ''' colonnes dérivées calculables pour ce module, disposition de la fenêtre, puis page 1.
    ''' </summary>
    Private Sub FrmTTMP_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' frm stays Nothing for ATLAS and for any tabRad not listed, so the copy of FROM, WHERE
        ' and ORDER below is skipped. ATLAS sets its own FROM and WHERE inline, and an unlisted
        ' value keeps the clauses left by the previous build.
        Dim frm As Object = Nothing
        ' Only one thing is read from sRights below: whether it contains "E". That test decides
        ' whether the grid may be copied.
        Dim sRights As String = ""
        Dim tl() As String
        Try
            MouseWait()
            ' tabRad picks the branch below and is read again throughout TTMPMake. An unlisted
            ' value also leaves wDerivTSeq as the previous build set it, because no branch assigns
            ' it.
            tabRad = gTTMPRad
            extractSel = gTTMPSel
            ' vert is reset first, so HABI, CHOI, ATLAS and COBS, which set no prefix, leave it
            ' empty. TTMPMake compares vert with the first letter of each list ID.
            vert = ""
            Select Case tabRad
                Case "OBSE"
                    frm = fOBSE : vert = "O" : sRights = OK_Obse
                    ' Each name in wDerivTSeq is a derived column that TTMPMake can compute for
                    ' this module. A selected column found here gets code 3 there, unless a later
                    ' rule gives it another code.
                    wDerivTSeq = "TAXO_PARENT,RPROP_LIBEL,TAXO_LATIN_NODESC,TAXO_REF,TAXO_REF_NODESC,TAXFAM_REF,TAXORD_REF,TAXO_REFESP,TAXO_REFESP_ID," &
                        "SITE_PARENT,OBSE_ZP,HABI_PARENT,HABI_SYNONYM,SITE_COMMUNE_INSEE,SITE_COMMUNE_SEULE,SITE_DEPTMT,SITE_REGION,STATUTS_LIST," &
                        "OGLAT,OGLON,SGLAT,SGLON,OGORIG,OGCOMMUNE,OGINSEE,OGL93F_X,OGL93F_Y,OBSE_MGRS1,OBSE_MGRS2,OBSE_L93F1,OBSE_L93F5,OBSE_L93F10," &
                        "SITE_MGRS1,SITE_MGRS2,OBSV_LISTORG,DETM_LISTORG,OBSV_PPORG,TRIDOUBL,SITE_NO_EPS,SITE_HABI_!STOC,TAXO_CODE_!STOC," &
                        "OBSE_NBRMOY,OBSE_NBRMINI,OBSE_NBRMAXI,SITE_X,SITE_Y,OBSE_TIME2,OBSE_X,OBSE_Y,OBSE_CREA_USER,OBSE_LMOD_USER," &
                        "OBSE_DATE_J,OBSE_DATE_I,OBSE_DATE_C,OBSE_IMPORTDATE,OBSE_IMPORTID,OBSE_IMPORTHABI,COMPTE_OBSE,OBSV_LISTE,DETM_LISTE,OBSV_PPAL," &
                        "PROTECT_LIST,BASEID,BASEDATH,REPLORIG"
                Case "RELV"
                    frm = fRELV : vert = "R" : sRights = OK_Relv
                    wDerivTSeq = "RPROP_LIBEL,REPLORIG"
                Case "SITE"
                    frm = fSITE : vert = "S" : sRights = OK_Site
                    wDerivTSeq = "SITE_PARENT,SITE_COMMUNE_INSEE,SITE_COMMUNE_SEULE,SITE_DEPTMT,SITE_REGION,SGLAT,SGLON,SITE_MGRS1,SITE_MGRS2," &
                        "SITE_NO_EPS,SITE_HABI_!STOC,SITE_X,SITE_Y,REPLORIG"
                Case "SRCE"
                    frm = fSRCE : vert = "G" : sRights = OK_Srce
                    wDerivTSeq = "SRCE_ORGA,REPLORIG"
                Case "TAXO"
                    frm = fTAXO : vert = "T" : sRights = OK_Taxo
                    wDerivTSeq = "TAXO_PARENT,TAXO_LATIN_NODESC,TAXO_REF,TAXO_REF_NODESC,TAXFAM_REF,TAXORD_REF,TAXO_REFESP,TAXO_REFESP_ID," &
                        "TAXO_CODE_!STOC,STATUTS_LIST,PROTECT_LIST"
                Case "HABI"
                    ' HABI takes its rights from OK_Taxo and sets no vert prefix.
                    frm = fHABI : sRights = OK_Taxo
                    wDerivTSeq = "HABI_PARENT,HABI_SYNONYM"
                Case "CHOI"
                    frm = fCHOI : sRights = OK_Choi
                    wDerivTSeq = ""
                Case "ATLAS"
                    ' SerenAtlas : toutes les observations de la base hors corbeille, le module
                    ' OBSERVATIONS étant fermé (MnuAtlasUpdate) ; TTMPMake ôte les jointures
                    ' dont la vue n'a pas l'usage.
                    vFromSQL = "((((((RNF_OBSE LEFT JOIN " & gTaxoe & "RNF_TAXO ON RNF_OBSE.OBSE_TAXO_ID = RNF_TAXO.TAXO_ID) " &
                        "LEFT JOIN RNF_SITE ON RNF_OBSE.OBSE_SITE_ID = RNF_SITE.SITE_ID) " &
                        "LEFT JOIN RNF_RELV ON RNF_OBSE.OBSE_RELV_ID = RNF_RELV.RELV_ID) " &
                        "LEFT JOIN RNF_SRCE AS OBSV ON RNF_OBSE.OBSE_OBSV_ID = OBSV.SRCE_ID) " &
                        "LEFT JOIN RNF_SRCE AS DETM ON RNF_OBSE.OBSE_DETM_ID = DETM.SRCE_ID) " &
                        "LEFT JOIN RNF_HABI ON RNF_OBSE.OBSE_HABI_ID = RNF_HABI.HABI_ID)"
                    ' NULL is tested separately because a SQL comparison with NULL is never true.
                    ' Without that test, observations with no validation value would be left out.
                    vWhereSQL = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL)"
                    ' ATLAS offers only these derived columns: reference IDs, coordinates,
                    ' communes, grid squares and the base identifier.
                    wDerivTSeq = "TAXO_REFESP_ID,OGLAT,OGLON,OGINSEE,OGCOMMUNE,OBSE_L93F1,OBSE_L93F5,OBSE_L93F10,BASEID"
                Case "COBS"
                    ' COBS takes its rights from OK_Obse.
                    frm = fCOBS : sRights = OK_Obse
                    wDerivTSeq = "COBS_MGRS1,COBS_MGRS2,COBS_ESPROT_NOM,COBS_COMMUNE_NOM,COBS_DATE_J,COBS_DATE_C,TAXO_REF,TAXFAM_REF,TAXORD_REF,TAXO_REFESP,TAXO_REFESP_ID,BASEID"
            End Select
            If frm IsNot Nothing Then
                ' frm is typed Object, so fromSQL, whereSQL and orderSQL are resolved at run time.
                ' A form without one of these members raises an error, which the Catch below
                ' reports.
                vFromSQL = frm.fromSQL
                vWhereSQL = frm.whereSQL
                vOrderSQL = frm.orderSQL
                ' optPrefilter is copied only for these four modules. For the others it keeps
                ' whatever value it already had.
                If IsAmong(tabRad, "OBSE,RELV,SITE,SRCE") Then optPrefilter = frm.optionPrefilter
            End If
            ' DEE columns apply only to OBSE. Every other module gets an empty wDEESeq, so no
            ' column can receive code 6.
            wDEESeq = If(tabRad = "OBSE", gDEESeq, "")
            ' Clé des lignes du tableau (colonne ID).
            vcolkey = If(tabRad = "ATLAS", "OBSE_ID", tabRad & "_ID")
            ' La copie du tableau (menu contextuel) suit le droit de modification du module.
            OKExport = (InStr(sRights, "E") > 0)

            ' The parameter keys are built from tabRad, for example "OBSETTMPSeq",
            ' "OBSETTMPWidths" and "OBSETTMPSort". Each user therefore keeps one layout per
            ' module.
            wTTMPSeq = FetchParameter(myUserID, tabRad & "TTMPSeq", "")
            ' An empty saved sequence falls back to the module's standard column list.
            If wTTMPSeq = "" Then wTTMPSeq = ColSeqLists("TSTD", tabRad, "", "", "")
            wTTMPWidths = FetchParameter(myUserID, tabRad & "TTMPWidths", "")
            wTTMPSort = FetchParameter(myUserID, tabRad & "TTMPSort", "")

            ' Disposition "largeur,hauteur,gauche,haut" enregistrée à la fermeture.
            vLayout = FetchParameter(myUserID, "TTMPLayout", "")
            ' Split of an empty vLayout gives one element, so the size and position are left alone
            ' unless exactly four parts were saved.
            tl = Split(vLayout, ",")
            If tl.Length = 4 Then
                ' Val turns a non-numeric part into 0 rather than raising an error.
                Me.Width = CInt(Val(tl(0))) : Me.Height = CInt(Val(tl(1)))
                Me.Left = CInt(Val(tl(2))) : Me.Top = CInt(Val(tl(3)))
            End If
            OKTTMP = True
            gEventQuidTag = "TTMP"
            MouseBack()
            ' TTMPMake sets its own wait cursor, which is why MouseBack runs first. Page 1 must be
            ' built first, because it computes the page boundaries that later pages read.
            TTMPMake(1)
        Catch ex As Exception
            MouseBack()
            ' On error the form stays open with whatever state was set before the failure.
            exMsg = ErrExplain("FrmTTMP TTMPLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TTMPLoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Modèle d'importation (bouton de la barre), appelé aussi par le menu de la fenêtre
    ''' principale.
    ''' </summary>
    Friend Sub ImportTemplate()
        ' PerformClick runs the button's Click handler, so the toolbar and the main-window menu
        ' share one code path.
        TooImpatt.PerformClick()
    End Sub

End Class
