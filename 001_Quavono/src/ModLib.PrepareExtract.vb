' Prepares a data-entry form either for building extraction criteria or for showing one record.
' Both form routines are driven by the tAllDesc description rows whose D_FORM matches the form's
' table radical and whose D_CONTROL names a control inside the given panel. PrepareForExtract
' turns the matching text boxes and combo boxes into yellow or orange criteria fields and sets the
' caller's flag to "EXTRACT". GenerateReposition fills the same controls from a DataRow according
' to each row's D_PROCESS code, then fills list-data controls from dvLDat. SubField splits the
' comma-separated D_FIELD value for both routines, and MarqDelete and MarqDeleteT clear rows from
' SYS_MARQ.
Option Strict Off
Option Explicit On

Imports Npgsql
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports C1.Win.C1List
Imports System.Web
Imports System.Linq

Partial Module ModLib

    '''''''''''''''''''''''''''''''''''''''''
    'PrepareForExtract
    '   
    '
    '''''''''''''''''''''''''''''''''''''''''
    Public Sub PrepareForExtract(ByRef theForm As Form, _
                    theFra0 As Panel, _
                    ByRef theFlag As String, _
                    Optional ByRef theScaleF As Single = 1)

        ' The scale factor is copied to a local so the dc lambda below can capture it, because a
        ' ByRef parameter cannot be used inside a lambda.
        Dim sScaleF As Single = theScaleF
        Dim sResu As String
        Dim sMsg1 As String
        Dim myCtl As Control
        Dim myPan As Control
        Dim myPic As Control
        Dim S As String
        Dim I As Integer
        Dim varExtract As String
        Dim varProc As String
        Dim varDefi As String
        Dim sField As String
        Dim sChoiName As String
        Dim ctlName As String
        Dim ctlCb As ComboBox

        Dim oTextBox As System.Windows.Forms.TextBox

        ' dc converts a layout size to pixels, and CInt rounds half to even; with a factor of 1.5
        ' the width 662 becomes 993 and the height 108 becomes 162.
        Dim dc As Func(Of Integer, Integer) = Function(x As Integer) CInt(sScaleF * x)

        Try

            ' The form must contain a FraPad panel holding CmdNext, CmdAddNew and CmdEdit, and a
            ' PicPrep container holding LblPrep. If one is missing, the lookup returns Nothing and
            ' the next member access throws into the Catch below.
            myPan = theForm.Controls("FraPad")
            myPan.Controls("CmdNext").Enabled = True
            myPan.Controls("CmdAddNew").Enabled = False
            myPan.Controls("CmdEdit").Enabled = False
            myPic = theForm.Controls("PicPrep")
            With myPic
                .Left = dc(6)
                .Top = dc(25)
                .Width = dc(662)
                ' Forms named FrmDOCU get a narrower banner, 500 units instead of 662.
                If theForm.Name = "FrmDOCU" Then
                    .Width = dc(500)
                End If
                .Height = dc(108)
                .Visible = True
                .BringToFront()
            End With
            With myPic.Controls("LblPrep")
                .Left = dc(280)
                .Top = dc(8)
                .Text = "Préparation d'un extrait ..."
            End With
            theForm.Controls("TxtMsg").BringToFront()
            theForm.Controls("FraView").Visible = False
            theForm.Controls("FraEdit").Visible = False

            ' The category already chosen is echoed in parentheses, so with CboCateg showing X the
            ' message begins "Catégorie déjà pré-sélectionnée (X)". An empty category leaves out
            ' the parentheses entirely.
            S = theForm.Controls("CboCateg").Text
            sResu = ""
            If S <> "" Then
                sResu = " (" & S & ")"
            End If
            sMsg1 = "Saisir (champs jaunes) ou sélectionner (listes orange) des critères, suivant les besoins, puis cliquer sur Suite..."
            theForm.Controls("TxtMsg").Text = "Catégorie déjà pré-sélectionnée" & sResu & vbCrLf & sMsg1

            ' This view reflects the rows of the TABL_DESC that actually exist in the form being processed.
            Dim vDVDesc = New DataView(tAllDesc, "D_FORM = '" & TableRadical(theForm.Name) & "' ", "D_CONTROL", DataViewRowState.CurrentRows)

            ' Description rows whose D_CONTROL names no control in theFra0 are skipped silently.
            For I = 0 To vDVDesc.Count - 1

                myCtl = theFra0.Controls.Item(vDVDesc.Item(I)("D_CONTROL"))
                If myCtl IsNot Nothing Then

                    ' An empty D_EXTRACT after trimming means the field takes no part in
                    ' extraction, and that decides below whether each control is enabled or
                    ' emptied.
                    varExtract = Trim(SnN(vDVDesc.Item(I)("D_EXTRACT")))
                    sField = SubField(SnN(vDVDesc.Item(I)("D_FIELD")), 1)
                    varProc = SnN(vDVDesc.Item(I)("D_PROCESS"))
                    ' Tag slot 7 of the control supplies the value first shown in the criteria
                    ' field. For CHOI rows that value is read as a number and replaced by the
                    ' matching choice name.
                    varDefi = TagGet(myCtl, 7)

                    sChoiName = varDefi

                    If varProc = "CHOI" Then
                        sChoiName = ChoiName(CInt(Val(varDefi)))
                    End If

                    'Textbox et C1Date sont traités différemment des comboboxes et C1Combos:
                    '   Si rien à extraire, les TextBox sont désactivées mais NON CACHEES, 
                    '      ce qui permet de néanmoins éditer l'étiquette
                    '   Si du texte doit être extrait, elles seront réactivées dans la boucle de Scan ultérieur
                    '   C'est la raison de ce filtre ci-dessous.
                    If TypeOf myCtl Is TextBox Then
                        oTextBox = myCtl
                        With oTextBox
                            If varExtract <> "" Then
                                .Text = sChoiName
                                .ReadOnly = False
                                .BackColor = ModStart.niceYellow
                            Else
                                .Enabled = False
                                .Text = ""
                            End If
                        End With
                    End If

                    ' ctlComb ou ctlC1Combo : effacer la séléction si varExtract est vide,
                    '   sinon mettre provisoirement le nom du seul choix possible,
                    '   qui sera réinitialisé dans la boucle de Scan ultérieure
                    '   Ce second filtrage est ainsi essentiel pour le cas où l'utilisateur
                    '   ferait de nombreux tours d'"extrait" dans la même session !
                    If TypeOf myCtl Is ComboBox Then
                        If varExtract <> "" Then
                            myCtl.Enabled = True
                            myCtl.BackColor = ModStart.niceOrange
                            myCtl.Text = sChoiName
                        Else
                            myCtl.Enabled = False
                            myCtl.Text = ""
                        End If
                    End If

                    ' C1Combo controls only receive text, prefixed with a space, when they take
                    ' part; they are neither disabled nor cleared here.
                    If TypeOf myCtl Is C1.Win.C1List.C1Combo Then
                        If varExtract <> "" Then
                            myCtl.Text = " " & sChoiName
                        End If
                    End If

                    ' Whatever the current description row, every list-data control in the panel
                    ' (names starting TxiLD or CboLD) is emptied and painted yellow. The CboLD
                    ' ones become editable drop-downs so a criterion can be typed.
                    For Each ctlCtrl As Control In theFra0.Controls
                        ctlName = ctlCtrl.Name
                        If (ctlName Like "TxiLD*") Or (ctlName Like "CboLD*") Then
                            ctlCtrl.Text = ""
                            ctlCtrl.BackColor = ModStart.niceYellow
                        End If

                        If ctlName Like "CboLD*" Then
                            ctlCb = ctlCtrl
                            ctlCb.DropDownStyle = ComboBoxStyle.DropDown
                        End If
                    Next

                    ' LblPrep is shown and theFlag becomes "EXTRACT" only when at least one
                    ' description row matched a control; otherwise the flag keeps the value the
                    ' caller passed in.
                    myPic.Controls("LblPrep").Visible = True

                    'Marquer ce formulaire en état extraction pour prévenir
                    '    le re-déclenchement du chrono 1/4 h :
                    theFlag = "EXTRACT"

                End If

            Next

        Catch ex As Exception

            ' A failure is reported in a message box rather than rethrown, so the caller cannot
            ' tell that preparation stopped part-way. The stack trace is appended only in debug
            ' mode.
            exMsg = ErrExplain("ModLib PrepareForExtract", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans PrepareForExtract : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed text before the first comma for iSeq 0, or everything after that comma
    ''' for iSeq 1; "A_ID, B, C" gives "A_ID" and "B, C". Without a comma, iSeq 0 returns the whole
    ''' trimmed string and iSeq 1 returns an empty string, as does any other iSeq.
    ''' </summary>
    Public Function SubField(ByRef sVar As String, ByRef iSeq As Integer) As String

        Dim I As Integer

        I = InStr(sVar, ",")
        SubField = ""

        If I = 0 Then
            If iSeq = 0 Then
                SubField = Trim(sVar)
            End If
            Exit Function
        End If

        If iSeq = 0 Then
            SubField = Trim(Mid(sVar, 1, I - 1))
        End If

        If iSeq = 1 Then
            SubField = Trim(Mid(sVar, I + 1, Len(sVar) - I))
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Deletes one user's SYS_MARQ rows for one table radical on the dbMain connection. Single
    ''' quotes are doubled in both values before they go into the WHERE clause, and the string
    ''' returned by ActionNonQuery is not examined.
    ''' </summary>
    Public Sub MarqDelete(ByRef sUserID As String, ByRef sTabRad As String)

        Dim vWhere As String = "M_USR = '" & Replace(sUserID, "'", "''") & "' AND M_TAB = '" & Replace(sTabRad, "'", "''") & "'"
        Dim sResu As String = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", vWhere, True)

    End Sub

    ''' <summary>
    ''' Unlike MarqDelete, this removes every SYS_MARQ row of the user whatever the table, runs on
    ''' the dbMarq connection, and leaves sTabRad unused.
    ''' </summary>
    Public Sub MarqDeleteT(ByRef sUserID As String, ByRef sTabRad As String)

        Dim vWhere As String = "M_USR = '" & Replace(sUserID, "'", "''") & "' "
        Dim sResu As String = ActionNonQuery(dbMarq, "DELETE FROM SYS_MARQ", vWhere, True)

    End Sub

    ''' <summary>
    ''' Shows one record in the panel. With theRow Nothing it blanks the bound controls. Otherwise
    ''' it formats each bound column by its D_PROCESS code, fills list-data controls when dvLDat is
    ''' given, and finally stores each combo box's text in tag slot 9.
    ''' </summary>
    Public Sub GenerateReposition(ByRef theForm As Form, ByRef theFra0 As Panel, ByRef theStt As C1.Win.C1SuperTooltip.C1SuperTooltip, ByRef theRow As DataRow, ByRef dvLDat As DataView)

        Dim I As Integer
        Dim sColName, sTabRad As String
        Dim myctl As Control
        Dim ctlCb As ComboBox
        Dim fld As String
        Dim vProc As String
        Dim vDefi As String
        Dim sTooltip As String
        Dim sChoiParamDefault As String = ""
        Dim iChoix As Integer
        Dim lColonnesGen As String
        Dim varSep As String
        Dim iNb As Integer
        Dim sChain As String
        Dim sChain0 As String
        Dim sChoiCodeName As String
        Dim iChoilist As Integer
        Dim sValeur As String
        Dim sTypeDefi As String
        Dim ctlName As String
        Dim sChoiAbbr As String = ""
        Dim iChoiId As Integer
        Dim iPosi As Integer
        Dim iInd As Integer
        Dim bDispo As Boolean
        Dim iSrceId As Integer
        Dim sSrceUserID As String
        Dim sResp As String
        Dim sVar() As String
        Dim bMaybeList As Boolean
        Dim ctlCbMult As ComboBox
        Dim s, ss As String

        Try

            bMaybeList = False
            sTabRad = TableRadical(theForm.Name)
            ' Forms FrmCHOI, FrmCOBS and FrmHABI, compared in upper case, fill every bound
            ' control; other forms fill only controls whose tag slot 11 is "YES".
            If IsAmong(UCase(theForm.Name), "FRMCHOI,FRMCOBS,FRMHABI") Then
                bMaybeList = True
            End If

            ' This view reflects the rows of the TABL_DESC that actually exist in the form being processed.
            Dim vDVDesc = New DataView(tAllDesc, "D_FORM = '" & sTabRad & "' ", "D_CONTROL", DataViewRowState.CurrentRows)

            ' Without a record, only controls whose name starts with Tx, Rt, Cb, Cp or Db are
            ' blanked. The routine exits here, so the list-data step and the final tag-9 pass are
            ' skipped.
            If theRow Is Nothing Then

                'Sauf exception, ici théoriquement Nothing.

                For I = 0 To vDVDesc.Count - 1
                    myctl = theFra0.Controls.Item(vDVDesc.Item(I)("D_CONTROL"))
                    If myctl IsNot Nothing Then
                        If IsAmong(Mid(myctl.Name, 1, 2), "Tx§Rt§Cb§Cp§Db") Then
                            myctl.Text = ""
                        End If
                    End If
                Next

                Exit Sub

            End If

            ' The row's column names are joined into one comma list, such as "A,B,C". Each D_FIELD
            ' column is checked against it before theRow.Item is read, since reading a column the
            ' row lacks would throw.
            lColonnesGen = ""
            varSep = ""

            For I = 0 To theRow.Table.Columns.Count - 1
                lColonnesGen = lColonnesGen & varSep & theRow.Table.Columns(I).ColumnName
                varSep = ","
            Next

            For I = 0 To vDVDesc.Count - 1
                myctl = theFra0.Controls.Item(vDVDesc.Item(I)("D_CONTROL"))
                If myctl IsNot Nothing Then

                    ' Here the part of D_FIELD before any comma is the column to display, whereas
                    ' PrepareForExtract reads the part after the comma.
                    sColName = SubField(SnN(vDVDesc.Item(I)("D_FIELD")), 0)
                    vProc = SnN(vDVDesc.Item(I)("D_PROCESS"))
                    vDefi = Trim0000(SnN(vDVDesc.Item(I)("D_DEFI")))

                    sChain = ""

                    With myctl
                        If sColName <> "" And (bMaybeList Or TagGet(myctl, 11) = "YES") Then
                            ' When D_PROCESS is empty or the column is absent from the row, Tx and
                            ' Cb controls show "#???#" on a greyish pink background instead of a
                            ' value.
                            If (vProc <> "") And IsAmong(sColName, UCase(lColonnesGen)) Then

                                sValeur = SnN(theRow.Item(sColName))
                                sTypeDefi = TypeOfColumn(sColName, 50, "System.String")

                                Select Case vProc

                                    Case "AN"
                                        ' Stored text uses "<br>" for line breaks and character
                                        ' code 172 for tabs; both are turned back into CRLF and
                                        ' tab for display.
                                        sValeur = Replace(sValeur, "<br>", vbCrLf)
                                        sValeur = Replace(sValeur, Chr(172), vbTab)
                                        .Text = sValeur

                                    Case "VAL", "NUM"
                                        ' String-typed columns are normalised through EnsureDot
                                        ' and Val. Val would turn an empty string into 0, which
                                        ' Format shows as "0", so an empty value is set back to
                                        ' empty explicitly.
                                        If sTypeDefi = "S" Then
                                            .Text = Format(Val(EnsureDot(sValeur)), "")
                                            If sValeur = "" Then
                                                .Text = ""
                                            End If
                                        Else
                                            .Text = sValeur
                                        End If

                                    ' The column holds a choice id, shown by its choice name.
                                    ' sChain keeps the column name without its last three
                                    ' characters, so "ABC_ID" gives "ABC", and that prefix is
                                    ' added to the tooltip below.
                                    Case "CHOI"
                                        .Text = ChoiName(LnN(theRow.Item(sColName)))
                                        sChain = ""
                                        If Len(sColName) > 3 Then
                                            sChain = Mid(sColName, 1, Len(sColName) - 3)
                                        End If

                                    Case "MULT"

                                        ' Each list item is expected to start with a two-character
                                        ' marker, which is replaced by "> " when the stored value
                                        ' contains the item between underscores, and by two spaces
                                        ' otherwise. With value "_A_C_" and items "  A", "> B", "
                                        ' C", A and C are marked, B is unmarked, and the text
                                        ' reports 2 criteria.
                                        ctlCbMult = myctl
                                        iNb = 0
                                        For iInd = 0 To ctlCbMult.Items.Count - 1
                                            sChain0 = ctlCbMult.Items(iInd)
                                            ctlCbMult.Items.Item(iInd) = Mid(ctlCbMult.Items.Item(iInd), 3, Len(ctlCbMult.Items.Item(iInd)) - 2)
                                            sChain0 = ctlCbMult.Items(iInd)
                                            ctlCbMult.Items.Item(iInd) = "  " & sChain0
                                            If InStr(sValeur, "_" & sChain0 & "_") > 0 Then
                                                ctlCbMult.Items.Item(iInd) = "> " & sChain0
                                                iNb = iNb + 1
                                            End If
                                        Next
                                        .Text = iNb & " critère(s) inscrit(s) dans cette liste"

                                    Case "DATE"
                                        .Text = DisplayedDate(sValeur)

                                    Case "COOR"
                                        ' Columns ending in _LAT are formatted with mode "T" and
                                        ' all other coordinate columns with mode "G", both using
                                        ' the global gLatLonFormat.
                                        If sColName Like "*_LAT" Then
                                            .Text = DisplayedCoor(sValeur, "T", gLatLonFormat)
                                        Else
                                            .Text = DisplayedCoor(sValeur, "G", gLatLonFormat)
                                        End If

                                    ' These four codes show the stored text unchanged.
                                    Case "CDAT", "CUSR", "DDAT", "DUSR"
                                        .Text = sValeur

                                End Select 'Proc

                                ' An existing tooltip is never overwritten, so the first
                                ' definition set on a control stays across later records. For CHOI
                                ' columns the tooltip adds the sChain prefix after a "<br>".
                                sTooltip = theStt.GetToolTip(myctl)

                                If vDefi <> "" Then
                                    s = vDefi
                                    If sChain <> "" Then
                                        s = vDefi & "<br> [vue en tableau : " & sChain & "]"
                                    End If
                                    If Trim(sTooltip) = "" Then
                                        theStt.SetToolTip(myctl, s)
                                    End If
                                End If

                            Else

                                If (myctl.Name Like "Tx*") Or (myctl.Name Like "Cb*") Then
                                    .Text = "#???#"
                                    .BackColor = Color.FromArgb(219, 203, 203)
                                End If

                            End If 'NON VIDE
                        Else

                            If (myctl.Name Like "Tx*") Or (myctl.Name Like "Cb*") Then
                                .Text = ""
                            End If

                        End If
                    End With
                End If 'PAS NULL

            Next I 'vDvDesc

            bDispo = True
            ' For the SRCE form, list-data values are withheld unless one of these holds: the
            ' source id is below 1000, it equals the current user's USER_SRCE_ID, the user is
            ' "admin", or the user created the source. Id 1500 viewed by a non-admin whose source
            ' id is 1200 and who is not the creator gives "(non disp.)".
            If sTabRad = "SRCE" Then
                iSrceId = LnN(theRow.Item("SRCE_ID"))
                sSrceUserID = SnN(theRow.Item("SRCE_CREA_USER_ID"))
                sResp = ActionScalar(dbMain, "SELECT USER_SRCE_ID FROM OBVEVIO_USER", "USER_ID = '" & Replace(myUserID, "'", "''") & "'", True)
                'La création d'une Source peut (?) être privée de Pre-Publication en renseignant sa ScreenName (SRCE_CREA_USER_ID)
                If Not (iSrceId < 1000 Or iSrceId.ToString = sResp Or myUserID = "admin" Or myUserID = sSrceUserID) Then
                    bDispo = False
                End If
            End If

            ' DEPOSER LES CHOIX sous LISTE DE DONNEES
            ' !!! Cf FrmSP_LD.asp, procedure Dep1Ctrl() ... !!!
            ' ---------------------------------------------
            ' dvLDat contient le résultat de SELECT UDAT_CHOI_ID, UDAT_TEXT ... (sans jointure avec la table des Choix)

            If dvLDat IsNot Nothing Then

                ' Only list-data controls with tag slot 11 "YES" are refilled. The number after
                ' the five-character name prefix is the choice id, so "CboLD42" gives 42.
                For Each ctlCtrl As Control In theFra0.Controls
                    ctlName = ctlCtrl.Name
                    If ((ctlName Like "CboLD*") Or (ctlName Like "TxiLD*")) And _
                            (TagGet(ctlCtrl, 11) = "YES") Then

                        ctlCtrl.Text = ""
                        iChoix = Val(Mid(ctlName, 6, Len(ctlName) - 5))
                        sChoiParamDefault = ChoiParams(iChoix)
                        sChoiAbbr = ChoiAbbr(iChoix)
                        If dvLDat.Count <> 0 Then
                            ' DataView.Find searches the view's sort key, so dvLDat must be sorted
                            ' on the choice id in column 0; column 1 holds the stored text.
                            iPosi = dvLDat.Find(iChoix)
                            If iPosi > -1 Then
                                fld = SnN(dvLDat(iPosi)(1))
                                iChoiId = dvLDat(iPosi)(0)
                                sChoiCodeName = ChoiName(iChoiId)
                                ' A leading "ERREUR!!! " marker in the stored text is dropped
                                ' before display.
                                fld = Replace(fld, "ERREUR!!! ", "")
                                ctlCtrl.Text = fld
                                ' For choice names ending in "?" or "++", the #LISTE= parameter
                                ' gives "code|label" entries separated by §, or by commas when no
                                ' § occurs. The entry whose code equals the stored text replaces
                                ' it, so "3" with entries "1|a,3|c" shows "3|c".
                                If IsSuffix(sChoiCodeName, "?") Or (IsSuffix(sChoiCodeName, "++")) Then
                                    sValeur = LDParameter("#LISTE=", sChoiParamDefault)
                                    If InStr(sValeur, "§") = 0 Then
                                        sVar = Split(sValeur, ",")
                                    Else
                                        sVar = Split(sValeur, "§")
                                    End If
                                    For iInd = 0 To sVar.Length - 1
                                        s = Trim(sVar(iInd))
                                        If s Like fld & "|*" Then
                                            ss = s
                                            ctlCtrl.Text = ss
                                        End If
                                    Next
                                    ' For "++" names, MulticrCase rewrites fld, and combo items
                                    ' from index 1 on are replaced in order by the list entries,
                                    ' leaving item 0. The list needs at least Items.Count - 1
                                    ' entries, otherwise the exception ends the routine through
                                    ' the Catch.
                                    If IsSuffix(sChoiCodeName, "++") Then
                                        With CType(ctlCtrl, ComboBox)
                                            Dim sBefore As String = fld
                                            fld = MulticrCase(sBefore, sVar)

                                            For iInd = 1 To .Items.Count - 1
                                                .Items.Item(iInd) = sVar(iInd - 1)
                                            Next
                                        End With 'ctlCtrl
                                    End If
                                End If
                                ' Suffix " t>" treats the value as a taxon id found by binary
                                ' search, so lAllTaxoId must stay sorted. The display is "Latin
                                ' {vernacular}"; an empty vernacular leaves just the Latin name
                                ' once "{}" is removed and the text trimmed. The id goes to tag
                                ' slot 12, and an id not found shows "ERREUR!!!".
                                If sChoiCodeName Like "* t>" Then
                                    iChoilist = lAllTaxoId.BinarySearch(Val(fld))
                                    If iChoilist > -1 Then
                                        ss = lAllTaxoLatin(iChoilist) & " {" & lAllTaxoVernacul(iChoilist) & "}"
                                        ctlCtrl.Text = Trim(Replace(ss, "{}", ""))
                                        TagSet(ctlCtrl, 12, fld)
                                    Else
                                        ctlCtrl.Text = "ERREUR!!!"
                                    End If
                                End If
                                ' Suffix " h>" looks the numeric value up in dAllHabi, whose sort
                                ' key must match it, and shows the code followed by the name.
                                If sChoiCodeName Like "* h>" Then
                                    iChoilist = dAllHabi.Find(Val(fld))
                                    If iChoilist > -1 Then
                                        ctlCtrl.Text = SnN(dAllHabi(iChoilist)("HABI_CODE")) _
                                            & " " & SnN(dAllHabi(iChoilist)("HABI_NOM"))
                                        TagSet(ctlCtrl, 12, fld)
                                    Else
                                        ctlCtrl.Text = "ERREUR!!!"
                                    End If
                                End If
                                ' Suffix " n>" searches tAllSrce's shared DefaultView. It re-sorts
                                ' the view by SRCE_COMPNOM_C when Val gives 0 and by SRCE_ID
                                ' otherwise, and that sort stays in place for other users of the
                                ' view.
                                If sChoiCodeName Like "* n>" Then
                                    With tAllSrce.DefaultView
                                        If Val(fld) = 0 Then
                                            .Sort = "SRCE_COMPNOM_C"
                                            iChoilist = .Find(fld)
                                        Else
                                            .Sort = "SRCE_ID"
                                            iChoilist = .Find(Val(fld))
                                        End If
                                        If iChoilist > -1 Then
                                            ctlCtrl.Text = SnN(.Item(iChoilist)("SRCE_COMPNOM_C"))
                                            TagSet(ctlCtrl, 12, fld)
                                        Else
                                            ctlCtrl.Text = "ERREUR!!!"
                                        End If
                                    End With 'tAllSrce.DefaultView
                                End If
                            End If
                        End If
                        ' Withheld sources override whatever text was found above.
                        If Not bDispo Then
                            ctlCtrl.Text = "(non disp.)"
                        End If
                        ' The #BULLE= parameter, when present, replaces the default tooltip that
                        ' names the choice abbreviation.
                        theStt.SetToolTip(ctlCtrl, "[vue en tableau : " & sChoiAbbr & "]")
                        sValeur = LDParameter("#BULLE=", sChoiParamDefault)
                        If sValeur <> "" Then
                            theStt.SetToolTip(ctlCtrl, sValeur)
                        End If
                        ctlCtrl.BackColor = Color.White
                        ' When gTaxoExtendID0 is set, a control whose choice already has
                        ' OBVEVIO_UDAT rows for that taxon is painted pink instead of white. This
                        ' costs one COUNT query per control.
                        If gTaxoExtendID0 <> 0 Then
                            sValeur = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_UDAT", _
                                    "UDAT_TAXO_ID = " & gTaxoExtendID0.ToString & _
                                    " AND UDAT_CHOI_ID = " & iChoix.ToString, True)
                            If Val(sValeur) > 0 Then
                                ctlCtrl.BackColor = Color.FromArgb(255, 158, 238)
                            End If
                        End If

                    End If
                Next
                ' The taxon id is cleared after this pass, so the pink marking applies to this
                ' call only, and only when dvLDat was given.
                gTaxoExtendID0 = 0
            End If

            'In any case, if the combo's selected item has no value (or a random value)
            'it must keep the attribute "DefaultTag[9]" !!!
            For Each myctl In theFra0.Controls
                ' Every combo box in the panel, bound or not, gets slot 9 set to the text it shows
                ' once this routine finishes.
                If TypeOf myctl Is ComboBox Then
                    ctlCb = myctl
                    TagSet(myctl, 9, myctl.Text)
                End If
            Next


        Catch ex As Exception

            ' Errors are reported the same way as in PrepareForExtract, and controls filled before
            ' the failure keep their new values.
            exMsg = ErrExplain("ModLib GenerateReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans GenerateReposition : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try

    End Sub

End Module
