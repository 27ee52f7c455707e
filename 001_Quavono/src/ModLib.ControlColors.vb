' Supplies edit-state colours and event handlers for form controls, plus a routine that resets a
' stored form layout. The handlers treat a non-white BackColor, as set by ControlColor, as the
' sign that a control is editable. BackToDefaultCanvas reads a default layout file and writes it
' into SYS_TRIG, then reinitializes the matching open form.
Partial Module ModLib

    ''' <summary>
    ''' Only ADDNEW and EDIT yield a colour, niceOrange for "CB" and niceYellow for other types; any
    ''' other flag, empty included, falls through to white.
    ''' </summary>
    Public Function ControlColor(sTyp As String, sFlag As String) As Color
        Select Case sFlag
            Case "ADDNEW", "EDIT"
                If sTyp = "CB" Then Return niceOrange Else Return niceYellow
            Case Else
        End Select
        Return Color.White
    End Function

    Public Sub ComboReadonly(sender As Object, e As EventArgs) 'CB en readonly
        Dim theCB As ComboBox = sender
        Dim LAbel As String
        ' A white combo counts as read-only, so its selection is reset to the item matching
        ' TagGet's slot 9; FindStringExact returns -1 on no match, which clears the selection.
        If theCB.BackColor = Color.White Then
            LAbel = TagGet(theCB, 9)
            theCB.SelectedIndex = theCB.FindStringExact(LAbel)
        End If
    End Sub


    Public Sub TxiLDDoubleClick(sender As Object, e As EventArgs)
        Dim theTB As TextBox = sender
        Dim theTag As Integer
        If theTB.BackColor <> Color.White Then
            ' The index is the name from its sixth character on: a seven-character name ending in
            ' "12" gives Mid(...,6,2) = "12", so Val yields 12, and a non-numeric tail gives 0.
            theTag = Val(Mid(theTB.Name, 6, Len(theTB.Name) - 5))
            ' The suffix tests are independent, so a name matching several runs each branch; the
            ' ID comes from the open form, otherwise the user is told to open that module first.
            If IsSuffix(ChoiName(theTag), "t>") Then
                If fTAXO IsNot Nothing Then theTB.Text = Format(fTAXO.currentID, "")
                If fTAXO Is Nothing Then MsgBox("Il faut d'abord ouvrir TAXONS sur le taxon voulu", MsgBoxStyle.Information, "OUVRIR D'ABORD LE MODULE")
            End If
            If IsSuffix(ChoiName(theTag), "h>") Then
                If fHABI IsNot Nothing Then theTB.Text = Format(fHABI.currentID, "")
                If fHABI Is Nothing Then MsgBox("Il faut d'abord ouvrir HABITATS / SYNTAXONS sur l'élément voulu", MsgBoxStyle.Information, "OUVRIR D'ABORD LE MODULE")
            End If
            If IsSuffix(ChoiName(theTag), "n>") Then
                If fSRCE IsNot Nothing Then theTB.Text = Format(fSRCE.currentID, "")
                If fSRCE Is Nothing Then MsgBox("Il faut d'abord ouvrir SOURCES sur la source voulue", MsgBoxStyle.Information, "OUVRIR D'ABORD LE MODULE")
            End If
        End If
    End Sub

    Public Sub TxiLDSimpleClick(sender As Object, e As EventArgs)
        Dim theTB As TextBox = sender
        Dim theTag, iPos As Integer
        Dim cParams, cChamp, categID As String
        If theTB.BackColor <> Color.White Then
            theTag = Val(Mid(theTB.Name, 6, Len(theTB.Name) - 5))
            If IsSuffix(ChoiName(theTag), "t>") Then
                ' Acts only while the taxon form is closed, storing a category for the current
                ' user under TAXOLatestCategID.
                If fTAXO Is Nothing Then

                    cParams = ChoiParams(theTag)
                    cChamp = TagParsing(cParams, "#TAXGR=", "#", 1, iPos, False, 0)
                    iPos = InStr(cChamp, ",", CompareMethod.Binary)
                    ' Keeps the first comma-separated entry, so "PLA,MAM" becomes "PLA", which the
                    ' table below maps to "100161".
                    If iPos > 0 Then cChamp = Mid(cChamp, 1, iPos - 1)
                    ' Values already starting with "100" pass through unchanged; an unlisted code
                    ' leaves categID empty and nothing is stored.
                    If cChamp Like "100*" Then
                        categID = cChamp
                    Else
                        Select Case cChamp
                            Case "AMP"
                                categID = "100188"
                            Case "CHA"
                                categID = "100160"
                            Case "MAM"
                                categID = "100192"
                            Case "OIS"
                                categID = "100190"
                            Case "PLA"
                                categID = "100161"
                            Case "POI"
                                categID = "100187"
                            Case "REP"
                                categID = "100189"
                            Case Else
                                categID = ""
                        End Select
                    End If
                    If categID <> "" Then StoreParameter(myUserID, "TAXOLatestCategID", categID, "")
                End If
            End If
        End If
    End Sub

    Public Sub BackToDefaultCanvas(theTabrad As String, theTrigVal As String, Optional OKMsg As Boolean = True)
        Dim chainSQL, chainCols, chainValues, chainLay As String
        Dim layoutTrig As String
        Dim layoutDefault As String = ""
        Dim theReq As Integer
        Dim theResult As String
        Dim ReponseYN As DialogResult
        layoutTrig = ""
        If OKMsg Then
            MsgBox("Un problème de canevas est survenu et vous devez revenir au canevas par défaut ('réglages d'usine').", vbInformation, "PROBLEME DE CANEVAS")
            If theTabrad = "OBSE" Then
                ReponseYN = MsgBox("Choisissez-vous le canevas par défaut standard complet (recommandé) (Oui) ou simplifié (Non)", vbYesNo + vbQuestion + vbDefaultButton2, "PROBLEME DE CANEVAS")
                If ReponseYN = DialogResult.Yes Then
                    layoutDefault = theTabrad & "Stand.txt"
                Else
                    layoutDefault = theTabrad & "Simpl.txt"
                End If
            Else
                layoutDefault = theTabrad & "Stand.txt"
            End If
        Else
            layoutDefault = theTabrad & "Stand.txt"
            If theTabrad = "OBSS" Then
                theTabrad = "OBSE"
                layoutDefault = "OBSESimpl.txt"
            End If
        End If

        layoutTrig = My.Computer.FileSystem.ReadAllText(appUserFolder & "CoreZentadexCanv" & layoutDefault, Text.Encoding.UTF8)
        ' Tabs and CRLF breaks become <tab> and <br> markers before storage; a lone LF stays as
        ' is.
        layoutTrig = Replace(layoutTrig, vbTab, "<tab>")
        layoutTrig = Replace(layoutTrig, vbCrLf, "<br>")

        chainSQL = "SELECT COUNT(*) FROM SYS_TRIG "
        chainLay = "T_FORM = '" & Replace(theTabrad, "'", "''") & "' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = '" & Replace(theTrigVal, "'", "''") & "';"
        ' Counting rows for this form and trigger value picks insert or update, so no second row
        ' is added when one exists.
        theReq = Val(ActionScalar(dbMain, chainSQL, chainLay, True))

        If theReq = 0 Then
            chainCols = "T_FORM,T_CONTROL,T_TRIGVAL"
            chainValues = SON(theTabrad, False) & AFF(SON("_Canevas", False)) & AFF(SON(theTrigVal, False))
            theResult = ActionInsertOld(dbMain, "SYS_TRIG", chainCols, chainValues, "T_LAYOUT", VON(layoutTrig, "M", False, True), layoutDefault, True)

        Else
            chainCols = "T_FORM,T_CONTROL,T_TRIGVAL"
            chainValues = SON(theTabrad, False) & AFF(SON("_Canevas", False)) & AFF(SON(theTrigVal, False))
            theResult = ActionUpdate(dbMain, "SYS_TRIG", chainCols, chainValues, "T_LAYOUT", VON(layoutTrig, "M", False, True), "", layoutDefault, True)
        End If
        If OKMsg Then MsgBox("Canevas remplacé par le canevas par défaut ...", vbInformation, "ENREGISTREMENT DES DONNEES")

        ' An open form is reinitialized to pick up the new layout; RELV, SRCE and others are left
        ' alone.
        Select Case theTabrad
            Case "OBSE"
                If fOBSE IsNot Nothing Then fOBSE.Initialize()
            Case "RELV"

            Case "SITE"
                If fSITE IsNot Nothing Then fSITE.Initialize()
            Case "SRCE"

            Case "TAXO"
                If fTAXO IsNot Nothing Then fTAXO.Initialize()
            Case Else

        End Select

    End Sub

End Module
