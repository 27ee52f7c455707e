' Rebuilds a form's input panel from the SYS_TRIG trigger rows that match the form and the given
' trigSGroup and trigSPcole values. TriggerChanges first removes the LblLD, CboLD and TxiLD
' controls that an earlier call generated, then keeps one trigger row per control. It applies that
' row's list, caption, tooltip, mandatory, default, disabled and invisible settings to the
' matching panel control, also storing them in tag slots. Next it reads the layout string of the
' form's canvas row, places controls line by line in two columns, and generates a label plus a
' combo or text box for each choice of a list group. It then sizes the form and panel from the
' number of lines used and hides strips the layout never named. Layout errors fall back to
' BackToDefaultCanvas and skip the rest, and exceptions end in a message box.
Partial Module ModLib

    Public Sub TriggerChanges(ByRef theForm As Form, ByRef theFra0 As Panel, ByRef theStt As C1.Win.C1SuperTooltip.C1SuperTooltip,
                              ByRef trigSGroup As String, ByRef trigSPcole As String, ByRef tTriggerFrom As System.Data.DataTable,
                              ByVal theTriggerNo As Integer, ByRef theFlag As String, Optional ByRef theScaleF As Single = 1)

        Dim iw, w, wFact, ic, ir, t, lineNo, pageNo, posMax, heiMax, pageExists, startLine, largeurMax As Integer
        Dim wList, catSens, s, tSg, sst, aLst, aVal, ss, stModel, wmsg, thisList, tipText, formRad As String

        Dim ng, wFrmW, wFraW, defFraH As Integer
        Dim heiMa, xtraW As Integer

        Dim catList() As String
        Dim cbo As ComboBox
        Dim lblArr() As Label
        Dim cboArr() As ComboBox
        Dim txtArr() As TextBox

        Dim tDefCanv As DataView
        Dim thisCtl As String
        Dim ctlArr() As String
        Dim C1react As Control
        Dim ctl As Control

        Dim scaleF As Single = theScaleF
        ' Converts a design-time pixel value to the current scale; CInt rounds, so with scaleF
        ' 1.25, scaled(136) gives 170 and scaled(24) gives 30.
        Dim scaled = Function(v As Integer) CInt(v * scaleF)

        ' These globals are reset on every call, so state from an earlier layout does not carry
        ' over.
        gnTabIndex = 0 ' initialization
        gshownBoxes = ""

        ' Font size factor for generated controls: with theScaleF 1 and gFontDpiF 125 it is 0.8,
        ' so the 7.5-point label font becomes 6 points.
        Dim coef As Single = (theScaleF * 100) / gFontDpiF

        Dim WidthDelta As Integer

        Dim box As String = ""
        Try
            tTriggerFrom = Nothing
            Dim defaulString As String = ""

            Dim canevasFound As Boolean = False

            ' Scrolling back to the origin first keeps the positions set later from being offset
            ' by a previous scroll, since panel child locations are relative to the scrolled view.
            theFra0.AutoScrollPosition = New Drawing.Point(0, 0)

            formRad = TableRadical(theForm.Name)

            theForm.SuspendLayout()

            box = ""
            ' Every control gets tag slot 11 set to "NO", and the generated LD controls are only
            ' collected here, because removing them while enumerating the same Controls collection
            ' would break the For Each.
            For Each ctl In theFra0.Controls
                If ctl.Name Like "LblLD*" Or ctl.Name Like "CboLD*" Or ctl.Name Like "TxiLD*" Then box = box + ctl.Name + ","
                TagSet(ctl, 11, "NO")
            Next

            If box <> "" Then
                box = LastCharOff(box)
                ctlArr = Split(box, ",")
                For ic = 0 To ctlArr.Length - 1
                    s = Trim(ctlArr(ic))
                    ' The control is fetched before RemoveByKey so it can still be disposed once
                    ' it is out of the panel.
                    ctl = theFra0.Controls.Item(s)
                    theFra0.Controls.RemoveByKey(s)
                    If ctl IsNot Nothing Then ctl.Dispose()
                Next
            End If

            theForm.Refresh()
            theForm.ResumeLayout()

            '"AND (T_LIST <> '$ANNUL' OR T_LIST IS NULL) " & will eliminate a tOf control (control label or element list whose name contains '$ANNUL')
            wmsg = ActionMakeDataTable(dbMain, tTriggerFrom, ColSeqAll("TRIG"), "SYS_TRIG",
                                           "T_FORM = '" & formRad & "' AND (T_LIST <> '$ANNUL' OR T_LIST IS NULL) " &
                                               "AND T_TRIGVAL IN('-1','" & Replace(trigSGroup, "'", "''") & "','" & Replace(trigSPcole, "'", "''") & "')",
                                           "T_CONTROL, T_TRIGVAL DESC", 0, False, True)

            '
            ' THE FIRST LINE OF EACH "T_CONTROL" VALUE (IF SEVERAL) MUST BE AS MANY TIMES IGNORED  
            '   (ie: if there are 3 lines of values [ 1, 2 or 3 ] the first and the second lines will be treated as "to be ignored by later processing")
            '
            Dim savCtrl As String = ""
            ' After the sort by T_CONTROL then T_TRIGVAL DESC, rows of one control are adjacent,
            ' so only the first row of each group keeps its name. Later rows become "TOBEIGNORED",
            ' which matches no panel control, and the loop below skips them. For example, rows A,
            ' A, B become A, TOBEIGNORED, B.
            ir = tTriggerFrom.Rows.Count
            For i As Integer = 0 To ir - 1
                box = tTriggerFrom.Rows(i).Item("T_CONTROL")
                If box = savCtrl Then
                    tTriggerFrom.Rows(i).Item("T_CONTROL") = "TOBEIGNORED"
                End If
                savCtrl = box
            Next

            For i As Integer = 0 To tTriggerFrom.Rows.Count - 1

                box = tTriggerFrom.Rows(i).Item("T_CONTROL")

                ' Rows for LblRang are applied to the LblCateg control.
                If box = "LblRang" Then box = "LblCateg"

                ' ------- what follows is where T_CONTROL = element name, T_LIST = dropdown list Id, T_CAPTION = Caption, T_TOOLTIP = Tooltip
                ' --------------------------------------

                If Not theFra0.Controls.Item(box) Is Nothing Then
                    ' Only rows whose control exists on the panel are applied; all other rows are
                    ' passed over silently.
                    C1react = theFra0.Controls.Item(box)
                    tSg = SnN(tTriggerFrom.Rows(i).Item("T_LIST"))
                    ' The list is reloaded only for combo-type names (Cb*), and only when T_LIST
                    ' is a real list id, so it is skipped if empty, if "VIDE", or if it contains
                    ' "¤".
                    If Not (tSg = "" Or tSg = "VIDE") And box Like "Cb*" And Not tSg Like "*¤*" Then

                        s = ""
                        ' PCOLE_ lists are limited to the ids in contribListIdPcole; for CbcCateg,
                        ' the next assignment replaces that filter with its own exclusion.
                        If contribListIdPcole <> "" And tSg Like "PCOLE_*" Then
                            s = " AND CHOI_ID IN (" & contribListIdPcole & ") "
                        End If
                        If box = "CbcCateg" Then
                            s = " AND NOT (CHOI_ID IN (251,252,253,254)) "
                        End If
                        ' Tag slot 1 holds the id of the list the combo was last filled with, so
                        ' an unchanged list is not refilled.
                        sst = TagGet(C1react, 1)
                        If tSg <> sst Then
                            cbo = C1react : FillWithChoix(cbo, tSg, s) : C1react = cbo : TagSet(C1react, 1, tSg)
                        End If
                        ' Items of Cbm* combos are prefixed with two spaces unless they already
                        ' start with two spaces or "> ". This runs on every call, but the check
                        ' stops the prefix from growing.
                        If box Like "Cbm*" Then
                            gCurrentMulticrList = tSg
                            Dim C1Rea As New ComboBox
                            C1Rea = C1react
                            For ic = 0 To C1Rea.Items.Count - 1
                                ss = C1Rea.Items.Item(ic)
                                If Not (ss Like "  *" Or ss Like "> *") Then
                                    C1Rea.Items.Item(ic) = "  " & C1Rea.Items.Item(ic)
                                End If
                            Next
                        End If

                    End If


                    ' Captions are copied to labels only; other control types keep their text.
                    s = SnN(tTriggerFrom.Rows(i).Item("T_CAPTION"))
                    If s <> "" And box Like "Lbl*" Then
                        s = Trim0000(s) : C1react.Text = s
                    End If

                    ' --------------------------------------
                    ' copy tooltip
                    tipText = SnN(tTriggerFrom.Rows(i).Item("T_TOOLTIP"))
                    ' The tooltip is set only when T_TOOLTIP is non-empty, so an empty value
                    ' leaves any earlier tooltip in place.
                    If tipText <> "" Then
                        tipText = Trim0000(tipText)
                        theStt.SetToolTip(C1react, tipText)
                    End If


                    ' copy mandatory ;  needed even for lists because will be disabled in LdCharger if empty
                    s = SnN(tTriggerFrom.Rows(i).Item("T_MANDAT"))
                    ' For labels, only T_MANDAT = "$G" makes the font bold; every other value
                    ' resets it to regular. Any non-empty value on a non-label replaces its
                    ' tooltip with "OBLIGATOIRE! - " plus this row's tooltip text.
                    If box Like "Lbl*" Then
                        If s = "$G" Then
                            C1react.Font = New Drawing.Font(C1react.Font, FontStyle.Bold)
                        Else
                            C1react.Font = New Drawing.Font(C1react.Font, FontStyle.Regular)
                        End If
                    Else
                        If s <> "" Then
                            theStt.SetToolTip(C1react, "OBLIGATOIRE! - " & tipText)
                        End If
                    End If
                    ' Tag slot 2 keeps the raw mandatory marker and slot 3 the default value, both
                    ' for later reading by other code.
                    TagSet(C1react, 2, s)


                    ' copy default value ;  needed even for lists because will be disabled in LdCharger if empty
                    s = SnN(tTriggerFrom.Rows(i).Item("T_DEFAULT"))
                    TagSet(C1react, 3, s)


                    ' "X" in T_DISABL (any case) disables the control, sets tag slot 10, and
                    ' clears the text of non-labels. Names starting with Li or Cm are left
                    ' untouched.
                    s = SnN(tTriggerFrom.Rows(i).Item("T_DISABL"))
                    If Not (box Like "Li*" Or box Like "Cm*") Then
                        If UCase(s) = "X" Then
                            C1react.Enabled = False : TagSet(C1react, 10, "X")
                            If Not box Like "Lbl*" Then C1react.Text = ""
                        Else
                            TagSet(C1react, 10, "")
                            C1react.Enabled = True
                        End If
                    End If
                    ' copy "Invisible" sig, except for 'cmd' items ,special boxes, etc ...
                    s = SnN(tTriggerFrom.Rows(i).Item("T_INVIS"))
                    ' Command buttons, *Way* controls, Cbo*ist controls and those in
                    ' listOfSpecialBoxes keep their visibility. "SKIP" also leaves it unchanged,
                    ' "X" hides the control and marks tag slot 6, and any other value shows it.
                    If Not (box Like "Cmd*" Or box Like "*Way*" Or box Like "Cbo*ist") Then
                        If Not IsAmong(box, listOfSpecialBoxes) Then
                            If UCase(s) <> "SKIP" Then
                                If UCase(s) = "X" Then
                                    C1react.Visible = False : TagSet(C1react, 6, "X")
                                Else
                                    TagSet(C1react, 6, "")
                                    C1react.Visible = True
                                End If
                                '  Note: nothing was done at this stage about forced values (T_TRIGVAL = 'O' )
                                '  -->  see next piece
                            End If
                        End If
                    End If
                End If

            Next ' i = 0 To tTriggerFrom.Rows

            ' The first _Canevas row gives the canvas key; after the duplicate renaming, only one
            ' row keeps that name.
            For i As Integer = 0 To tTriggerFrom.Rows.Count - 1
                box = tTriggerFrom.Rows(i).Item("T_CONTROL")
                If box = "_Canevas" Then
                    defaulString = SnN(tTriggerFrom.Rows(i).Item("T_TRIGVAL"))
                    Exit For
                End If
            Next

            stModel = ","
            lineNo = 0
            pageExists = 0
            ' Item(0) assumes a canvas row matched; if none does, the exception lands in the Catch
            ' below.
            tDefCanv = New DataView(tTriggerFrom, "T_CONTROL = '_Canevas' AND T_TRIGVAL = '" & defaulString & "' ", "", DataViewRowState.CurrentRows)
            catSens = SnN(tDefCanv.Item(0).Item("T_LAYOUT"))
            ' An empty layout hands over to BackToDefaultCanvas and jumps to Fou1, skipping all
            ' positioning, sizing and hiding below.
            If catSens = "" Then BackToDefaultCanvas(formRad, defaulString, True) : GoTo Fou1


            ' A trailing "<br>" is dropped first so Split does not yield an extra empty last line.
            If catSens.EndsWith("<br>") Then catSens = Mid(catSens, 1, Len(catSens) - 4)


            pageNo = 0

            ' Each "<br>" segment is one layout line of the form "left<tab>right". The left strip
            ' goes in column 0, the right strip in column 1, and "<" on the right means no
            ' right-hand strip.
            catList = Split(catSens, "<br>")

            For i As Integer = 0 To catList.Length - 1
                If Trim(catList(i)) <> "" Then
                    Dim lineList = Split(catList(i), "<tab>")
                    ' A line without exactly one "<tab>" is treated as a broken canvas and falls
                    ' back to the default.
                    If lineList.Length <> 2 Then
                        MDIMsg("Erreur canevas 'a'", "") : BackToDefaultCanvas(formRad, defaulString, True) : GoTo Fou1
                    End If
                    Dim newCtl As String = Trim(lineList(0))
                    Dim MetaCtl As String = ""
                    thisList = Trim(lineList(1))
                    If thisList = "<" Then thisList = ""
                    If lineList.Length > 1 Then MetaCtl = thisList
                    ' A line with both sides empty adds one blank line and moves on.
                    If newCtl & MetaCtl = "" Then lineNo = lineNo + 1 : GoTo fouKipa
                    aVal = ControlList(formRad, newCtl)

                    ' Test if need to change horizontal coordinate (if X = '?' THEN horizontal coordinate = 'max line length + ...'

                    If newCtl Like "?¤*" Then
                        ' A left entry of one character followed by "¤" names a list group. Its
                        ' anchor control is placed at the start of the line, and the group's
                        ' choices are generated below it. startLine records where the group began,
                        ' for the height stored in tag slot 13.
                        startLine = lineNo : ControlPositioning(theFra0.Controls.Item(aVal), -1, lineNo, 0, pageNo, heiMa, scaleF) : stModel = stModel + newCtl + ","

                        Dim tLudusDet As DataView = New DataView(tTriggerFrom, "T_CONTROL = '" & aVal & "'", "", DataViewRowState.CurrentRows)
                        ' This exits the Sub directly instead of going to Fou1, so the form and
                        ' panel are not resized and unused strips are not hidden.
                        If tLudusDet.Count = 0 Then MsgBox("Erreur SYS_TRIG à signaler au support : " & aVal) : Exit Sub

                        aLst = SnN(tLudusDet.Item(0).Item("T_LIST"))
                        ' The choices come from tAllChoi for the group's list id, excluding those
                        ' with CHOI_CACH = 'x', ordered by sequence then name. Each choice becomes
                        ' one label plus one input box.
                        Dim aLudusDet As New DataView(tAllChoi, "CHOI_LIST_ID = '" & aLst & "' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x') ", "CHOI_SEQU_L,CHOI_NOM", DataViewRowState.CurrentRows)

                        If aLudusDet.Count > 0 Then
                            ' The arrays are indexed by t, the position in aLudusDet, so each
                            ' entry can be reached again while its line is built.
                            ReDim lblArr(aLudusDet.Count)
                            ReDim txtArr(aLudusDet.Count)
                            ReDim cboArr(aLudusDet.Count)

                            Dim dctOp As String
                            Dim doubleSz As Boolean
                            Dim xtraLi As Integer = 0

                            For t = 0 To aLudusDet.Count - 1
                                wList = aLudusDet.Item(t).Item("CHOI_NOM")

                                ' labels
                                lblArr(t) = New Label
                                With lblArr(t)
                                    .ForeColor = lDForeGreen
                                    .BackColor = Color.Transparent
                                    .Font = New Drawing.Font(SystemFonts.MessageBoxFont.FontFamily, 7.5 * coef)
                                    ' Names are the prefix plus CHOI_ID, which is what the cleanup
                                    ' at the top of this method looks for on the next call.
                                    .Name = "LblLD" & aLudusDet.Item(t).Item("CHOI_ID").ToString
                                    .TextAlign = ContentAlignment.TopLeft
                                    .Text = wList : .Visible = True : .AutoSize = True
                                End With
                                theFra0.Controls.Add(lblArr(t))
                                thisList = SnN(aLudusDet.Item(t).Item("CHOI_COMMENT"))

                                ' Line breaks are removed so the #...# parameters in the comment
                                ' are parsed from a single line.
                                thisList = Replace(thisList, vbCr, "") : thisList = Replace(thisList, vbLf, "")

                                '   #DOUBL# IN COMMENT MEANS DOUBLE SIZED ON A LINE
                                doubleSz = False
                                If LDParameter("#DOUBL#", thisList) = "OK" Then doubleSz = True

                                If doubleSz And (t + xtraLi) Mod 2 = 1 Then
                                    xtraLi = xtraLi + 1 : lineNo = lineNo + 1
                                End If


                                ControlPositioning(lblArr(t), 8, lineNo, (t + xtraLi) Mod 2, pageNo, heiMa, scaleF)

                                WidthDelta = 0        ' with "adapt", box gets narrower when description text is longer (short text -> 0, long text -> negative width delta) 

                                ' With #ADAPT#, the box start moves right by the label's overflow
                                ' and its width shrinks by the same amount, so the right edge
                                ' stays at scaled(314). For example, at scale 1 a 200-pixel label
                                ' gives a delta of -30, a box at 208 and a width of 106. The delta
                                ' is clamped between scaled(-100) and scaled(150).
                                If LDParameter("#ADAPT#", thisList) = "OK" Then
                                    WidthDelta = scaled(170) - lblArr(t).Width
                                    If WidthDelta < scaled(-100) Then WidthDelta = scaled(-100)
                                    If WidthDelta > scaled(150) Then WidthDelta = scaled(150)
                                End If


                                ' A choice name ending in "?" or "++" gets a drop-down list; every
                                ' other name gets a text box.
                                If wList Like "*[?]" Or wList Like "*++" Then

                                    cboArr(t) = New ComboBox
                                    With cboArr(t)
                                        .ForeColor = lDForeGreen : .BackColor = ControlColor("CB", theFlag)
                                        .Font = New Drawing.Font(SystemFonts.MessageBoxFont.FontFamily, 9 * coef)
                                        .Name = "CboLD" & aLudusDet.Item(t).Item("CHOI_ID").ToString
                                        .Text = "" : .Visible = True : .DropDownStyle = ComboBoxStyle.DropDownList : .Width = scaled(136) + WidthDelta
                                    End With
                                    theFra0.Controls.Add(cboArr(t))

                                    If doubleSz Then
                                        ' A double-size box grows by scaled(322) so it also spans
                                        ' the right column.
                                        cboArr(t).Width = cboArr(t).Width + scaled(322)
                                    End If

                                    '   DROPDOWNWIDTH IS ALWAYS > "...BOX WIDTH" BUT IF BOX GETS SMALLER, DROPDOWN WIDTH SHOULDNT GET TOO SMALL
                                    w = cboArr(t).Width : If w < scaled(200) Then w = scaled(200)
                                    ' The drop-down is never narrower than scaled(200), even when
                                    ' #ADAPT# has shrunk the box itself.
                                    cboArr(t).DropDownWidth = w
                                    ControlPositioning(cboArr(t), scaled(178) - WidthDelta, lineNo, (t + xtraLi) Mod 2, pageNo, heiMa, scaleF)

                                    ' The #LISTE= values are split on "§" when that character is
                                    ' present, otherwise on commas, so values containing commas
                                    ' need the "§" form.
                                    dctOp = LDParameter("#LISTE=", thisList)
                                    Dim dct() As String
                                    If InStr(dctOp, "§") = 0 Then
                                        dct = Split(dctOp, ",")
                                    Else
                                        dct = Split(dctOp, "§")
                                    End If
                                    ' Index 0 is an empty entry, so the listed values start at
                                    ' index 1.
                                    cboArr(t).Items.Add("")
                                    For ie As Integer = 0 To dct.Length - 1
                                        cboArr(t).Items.Add(Trim(dct(ie)))
                                    Next
                                    ' Names ending in "?" get the ComboReadonly handler; those
                                    ' ending in "++" do not.
                                    If Not wList Like "*++" Then
                                        AddHandler cboArr(t).SelectionChangeCommitted, AddressOf ComboReadonly
                                    End If

                                Else

                                    ' Text boxes get click and double-click handlers, a height of
                                    ' scaled(18) and no border; they are multiline with this fixed
                                    ' height.
                                    txtArr(t) = New TextBox
                                    AddHandler txtArr(t).DoubleClick, AddressOf TxiLDDoubleClick
                                    AddHandler txtArr(t).Click, AddressOf TxiLDSimpleClick
                                    With txtArr(t)
                                        .ForeColor = lDForeGreen : .BackColor = ControlColor("TX", theFlag)
                                        .Font = New Drawing.Font(SystemFonts.MessageBoxFont.FontFamily, 9 * coef) : .BorderStyle = BorderStyle.None
                                        .Multiline = True : .Name = "TxiLD" & aLudusDet.Item(t).Item("CHOI_ID").ToString
                                        .Text = "" : .Visible = True : .Width = scaled(136) + WidthDelta : .Height = scaled(18)
                                    End With
                                    theFra0.Controls.Add(txtArr(t))

                                    If doubleSz Then
                                        txtArr(t).Width = txtArr(t).Width + scaled(322)
                                    End If

                                    ControlPositioning(txtArr(t), scaled(178) - WidthDelta, lineNo, (t + xtraLi) Mod 2, pageNo, heiMa, scaleF)

                                End If

                                ' After placement, a double-size choice also uses up the
                                ' right-hand slot, so the parity check below closes its line.
                                If doubleSz Then xtraLi = xtraLi + 1

                                ' The line advances after every choice that ends in column 1,
                                ' including double-size ones.
                                If (t + xtraLi) Mod 2 = 1 Then lineNo = lineNo + 1

                                largeurMax = t + xtraLi

                            Next

                            ' An even last slot means the final choice sat alone in column 0
                            ' without advancing, so the line is closed here; for 3 normal choices,
                            ' largeurMax is 2 and lineNo ends 2 lines later.
                            If largeurMax Mod 2 = 0 Then lineNo = lineNo + 1

                        End If

                        ' Tag slot 13 of the anchor control keeps how many lines its group used.
                        TagSet(theFra0.Controls.Item(aVal), 13, (lineNo - startLine).ToString)

                    ElseIf newCtl = "PAGE" Then

                        ' page separator
                        ' symbol : '<tab>PAGE<tab>PAGE<br>

                        pageNo = 1 : pageExists = lineNo : lineNo = 0

                    Else

                        ' xtraW collects the largest heiMa reported while placing this line's
                        ' controls; it decides how many lines the row takes.
                        xtraW = 0
                        If newCtl <> "" Then
                            ' ControlList maps a strip name to a comma-separated list of control
                            ' names; an unknown left name is a canvas error. stModel collects each
                            ' placed strip as ",a,b," for the hiding step below.
                            aVal = ControlList(formRad, newCtl)
                            If aVal = "" And newCtl <> "PAGE" Then
                                MDIMsg("Erreur canevas 'b'", "") : BackToDefaultCanvas(formRad, defaulString, True) : GoTo Fou1
                            End If
                            stModel = stModel + newCtl + ","
                            Dim newNames() As String = Split(ControlList(formRad, newCtl), ",")
                            For ic = 0 To newNames.Length - 1
                                If Not theFra0.Controls.Item(newNames(ic)) Is Nothing Then
                                    ControlPositioning(theFra0.Controls.Item(newNames(ic)), -1, lineNo, 0, pageNo, heiMa, scaleF)
                                    If heiMa > xtraW Then xtraW = heiMa
                                End If
                            Next
                        End If


                        ' The right-hand strip goes through the same lookup, but its controls are
                        ' placed in column 1.
                        If Not MetaCtl = "" Then
                            aVal = ControlList(formRad, MetaCtl)
                            If aVal = "" Then MDIMsg("Erreur canevas 'c'", "") : BackToDefaultCanvas(formRad, defaulString, True) : GoTo Fou1


                            stModel = stModel + MetaCtl + ","

                            Dim metaNames() As String = Split(ControlList(formRad, MetaCtl), ",")
                            For ic = 0 To metaNames.Length - 1
                                If Not theFra0.Controls.Item(metaNames(ic)) Is Nothing Then
                                    ControlPositioning(theFra0.Controls.Item(metaNames(ic)), -1, lineNo, 1, pageNo, heiMa, scaleF)
                                    If heiMa > xtraW Then xtraW = heiMa
                                End If
                            Next
                        End If

                        ' Rows taller than scaled(24) use several lines: xtraW 72 at scale 1 gives
                        ' 72 / 24 = 3 lines. Assigning the Double to the Integer rounds, and
                        ' halves go to the even number.
                        ic = 1 : If xtraW > scaled(24) Then ic = 1 + xtraW / scaled(24) - 1

                        lineNo = lineNo + ic

                    End If

fouKipa:

                Else

                    ' A line holding only spaces also counts as one blank line.
                    lineNo = lineNo + 1

                End If

            Next


            ' Without a PAGE marker, the whole layout is in pageExists and posMax is 0. With one,
            ' pageExists holds the lines before the marker and posMax the lines after it, and
            ' heiMax takes the larger of the two.
            If pageNo = 0 Then
                pageExists = lineNo
                posMax = 0
            Else
                posMax = lineNo
            End If

            heiMax = posMax
            If pageExists > posMax Then heiMax = pageExists

            ' Tag slot 9 of the panel gives its base height before scaling; ng adds scaled(145)
            ' for the rest of the form. wFact adds 20 when the working area is narrower than
            ' scaled(1328).
            iw = scaled(Val(TagGet(theFra0, 9)))
            ng = iw + scaled(145)
            wFact = 0 : If gWorkingAreaWidth < scaled(1328) Then wFact = 20

            ' The available panel height is the working area height minus a DPI-scaled margin, the
            ' fixed form parts and wFact, adjusted by gDiffHeight and kept at 0 or more.
            wFrmW = gWorkingAreaHeight - (20 * gFontDpiF) / 100 - 40
            defFraH = (wFrmW - ng - wFact) - 12 + Val(gDiffHeight)
            If defFraH < 0 Then defFraH = 0

            ' Each layout line counts 24 scaled pixels. For example, heiMax 10 at scale 1 with iw
            ' 100 gives 248 - 100 + 18 = 166. That is capped to the available height, giving a
            ' form height of 245 + 166 and a panel height of 266.
            wFraW = scaled(8 + heiMax * 24) - iw + 18
            If wFraW < 0 Then wFraW = 0
            If wFraW > defFraH Then wFraW = defFraH

            If wFraW >= 0 Then

                ' FraHide follows the panel height, and FraHide2 is an 18-pixel strip placed near
                ' the bottom edge of the form.
                theForm.Height = ng + wFraW : theFra0.Height = iw + wFraW
                theForm.Controls.Item("FraHide").Height = theFra0.Height
                theForm.Controls.Item("FraHide2").Height = 18
                theForm.Controls.Item("FraHide2").Top = theForm.Height - (18 * gFontDpiF) / 100 - scaled(6) + 1
            End If

            ' FraHide2 is shown only while the panel shows a horizontal scroll bar.
            If theFra0.HorizontalScroll.Visible Then
                theForm.Controls.Item("FraHide2").Visible = True
            Else
                theForm.Controls.Item("FraHide2").Visible = False
            End If

            ' The ordering by STRIP only affects iteration; each strip is hidden independently.
            theFra0.Refresh()

            ' Hide unused controls

            tDefCanv = New DataView(tAllDefCanv, "FORM = '" & formRad & "'", "STRIP", DataViewRowState.CurrentRows)

            If tDefCanv.Count > 0 Then

                For i As Integer = 0 To tDefCanv.Count - 1
                    thisCtl = SnN(tDefCanv.Item(i).Item("STRIP"))
                    thisList = SnN(tDefCanv.Item(i).Item("CTLLIST"))
                    If thisList <> "" Then
                        ctlArr = Split(thisList, ",")
                        ' Searching with commas on both sides matches whole strip names only, so
                        ' "Ab" is not found inside ",Abc,". All controls of a strip that the
                        ' layout never placed are hidden.
                        If InStr(stModel, "," & thisCtl & ",") = 0 Then
                            For ic = 0 To ctlArr.Length - 1
                                theFra0.Controls.Item(ctlArr(ic)).Visible = False
                            Next
                        Else

                        End If
                    End If
                Next
            End If

            '   FIRST TRIGGER CHANGES OPERATION ONLY ( TriggerNo = 1 ) (Not LdCharger !)...

            If theTriggerNo = 1 Then

                ' activate readonly possibility for comboboxes (except special ones)
                tDefCanv = New DataView(tAllDefCanv, "FORM = '" & formRad & "'", "STRIP", DataViewRowState.CurrentRows)
                ' This runs only when theTriggerNo is 1, because AddHandler on a later call would
                ' attach ComboReadonly a second time. It covers every combobox of every strip,
                ' placed or not, except CboTaxo, CboSite and CboHabi.
                If tDefCanv.Count > 0 Then

                    For i As Integer = 0 To tDefCanv.Count - 1

                        thisList = SnN(tDefCanv.Item(i).Item("CTLLIST"))
                        If thisList <> "" Then
                            ctlArr = Split(thisList, ",")
                            For ic = 0 To ctlArr.Length - 1
                                If TypeOf (theFra0.Controls.Item(ctlArr(ic))) Is ComboBox Then
                                    Dim cbxx As ComboBox : cbxx = theFra0.Controls.Item(ctlArr(ic))
                                    If Not IsAmong(cbxx.Name, "CboTaxo§CboSite§CboHabi") Then
                                        AddHandler cbxx.SelectionChangeCommitted, AddressOf ComboReadonly
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If

            End If
            '
            ' -------------------------------------------------------------------------------------------------------
            '     FIN DE GESTION DES CHANGEMENTS INDUITS SUR G_FORM
            ' -------------------------------------------------------------------------------------------------------

            ' Langue || autres exceptions manuelles (donc non integrees a la base de donnees SYS_TRIG)

            If formRad = "OBSE" Then

                ' These pairs are looked up by fixed names and exist only on the OBSE form; a
                ' missing one raises an exception that ends in the Catch.
                Dim cEau As Control = theFra0.Controls.Item("CbcEau") : Dim cEauDir As Control = theFra0.Controls.Item("CbcEauDir")
                Dim cVen As Control = theFra0.Controls.Item("CbcVent") : Dim cVenDir As Control = theFra0.Controls.Item("CbcVentDir")
                Dim cConta As Control = theFra0.Controls.Item("CbcContact") : Dim cConta2 As Control = theFra0.Controls.Item("CbcContact2")
                Dim cDerI As Control = theFra0.Controls.Item("CbcDerangI") : Dim cDerO As Control = theFra0.Controls.Item("CbcDerangO")
                Dim incr As Integer : Dim pos As Integer

                ' When exactly one of the pair is visible (True converts to 1), the second moves
                ' to the first's Left. Both widths then span from there to the second's right edge
                ' (its Left plus its tag 5 width). For example, Lefts 100 and 250 with tag 5 = 80
                ' give width 150 + scaled(80). Otherwise both go back to their tag 5 widths. In this
                ' single-line If, every statement between Then and Else is conditional.
                If Convert.ToInt32(cEau.Visible) + Convert.ToInt32(cEauDir.Visible) = 1 Then incr = cEau.Left : pos = cEauDir.Left - incr + scaled(TagGet(cEauDir, 5)) : cEauDir.Left = incr : cEau.Width = pos : cEauDir.Width = pos Else cEau.Width = scaled(TagGet(cEau, 5)) : cEauDir.Width = scaled(TagGet(cEauDir, 5))
                ' Same pairing rule for the wind pair and then for the contact pair, each using
                ' the second control's tag slot 5 width.
                If Convert.ToInt32(cVen.Visible) + Convert.ToInt32(cVenDir.Visible) = 1 Then incr = cVen.Left : pos = cVenDir.Left - incr + scaled(TagGet(cVenDir, 5)) : cVenDir.Left = incr : cVen.Width = pos : cVenDir.Width = pos Else cVen.Width = scaled(TagGet(cVen, 5)) : cVenDir.Width = scaled(TagGet(cVenDir, 5))
                If Convert.ToInt32(cConta.Visible) + Convert.ToInt32(cConta2.Visible) = 1 Then incr = cConta.Left : pos = cConta2.Left - incr + scaled(TagGet(cConta2, 5)) : cConta2.Left = incr : cConta.Width = pos : cConta2.Width = pos Else cConta.Width = scaled(TagGet(cConta, 5)) : cConta2.Width = scaled(TagGet(cConta2, 5))

                ' Here CbcDerangO is the first of the pair and CbcDerangI the one that moves and
                ' is resized.
                If Convert.ToInt32(cDerO.Visible) + Convert.ToInt32(cDerI.Visible) = 1 Then incr = cDerO.Left : pos = cDerI.Left - incr + scaled(TagGet(cDerI, 5)) : cDerI.Left = incr : cDerO.Width = pos : cDerI.Width = pos Else cDerO.Width = scaled(TagGet(cDerO, 5)) : cDerI.Width = scaled(TagGet(cDerI, 5))


            End If


' Target of every canvas-error jump; all of them skip straight past sizing and hiding to the end.
Fou1:

        Catch ex As Exception
            ' Errors are reported to the user and not rethrown, so the caller continues with
            ' whatever layout was reached; in debug mode the stack trace is appended.
            exMsg = ErrExplain("ModLib TriggerChanges", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TriggerChanges : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Module
