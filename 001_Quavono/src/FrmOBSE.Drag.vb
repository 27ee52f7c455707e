' Handles several actions on the observation form: copying a stored site's location into the
' coordinate boxes, multi-choice combo boxes that record picks and show a selection count, reading
' photo metadata into the form, and an admin-only editor for moving groups of controls ("strips")
' on the panel Fra0. The editor starts in CmdDrag_Click. CanvasCapture then builds tCanv, with one
' row per strip giving its grid line, column, page and pixel bounds, plus the signature string
' newCanvas. Fra0_MouseDown finds the strip under the click and moves its controls into a
' temporary orange panel. StartDrag, WhileDragging and EndDrag move that panel, snap it to the
' grid, reject overlaps, return the controls to Fra0 and capture the layout again. The steps share
' form-level state: OKDrag arms or blocks the start of a drag, dragging marks movement, and
' draggedStrip and startLeft/startTop hold the current selection.
Imports System.IO

Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing in EXTRACT mode. In ADDNEW mode the site comes from selectedSiteID, otherwise
    ''' from currentSiteID. Only the first returned row is read.
    ''' </summary>
    Private Sub CmdCoor_Click(sender As Object, e As EventArgs) Handles CmdCoor.Click
        Dim tLis As New DataTable
        Dim sFlds As String
        Dim sWhere As String
        Dim sMsg As String

        If flag = "EXTRACT" Then Exit Sub
        sFlds = "SITE_ID,SITE_METHLOC_CHOI_ID,SITE_LAT,SITE_LON,SITE_CAR,SITE_ALT"
        sWhere = currentSiteID.ToString
        If flag = "ADDNEW" Then sWhere = selectedSiteID.ToString
        sMsg = ActionMakeDataTable(dbMain, tLis, sFlds, "OBVEVIO_SITE", "SITE_ID = " & sWhere, "", 0, False, True)
        If tLis.Rows.Count > 0 Then
            ' The method box is filled from the global gCurChoiImps rather than from a column of
            ' the fetched row.
            CbcMethloc.Text = gCurChoiImps
            TxiLat.Text = DisplayedCoor(SnN(tLis.Rows(0)("SITE_LAT")), "T", gLatLonFormat)
            TxiLon.Text = DisplayedCoor(SnN(tLis.Rows(0)("SITE_LON")), "G", gLatLonFormat)
            TxiCar.Text = SnN(tLis.Rows(0)("SITE_CAR"))
            TxiAlt.Text = SnN(tLis.Rows(0)("SITE_ALT"))
            ' A site row can exist yet hold nothing to import, so the user is warned only when all
            ' five boxes end up blank.
            If Trim(CbcMethloc.Text & TxiLat.Text & TxiLon.Text & TxiCar.Text & TxiAlt.Text) = "" Then MsgBox("Le site ne contient aucune des données à importer !", MsgBoxStyle.Information, "AVERTISSEMENT")
        Else
            MsgBox("L'importation a échoué !", MsgBoxStyle.Exclamation, "ERREUR")
        End If
    End Sub

    ''' <summary>
    ''' Scans Fra0 for combos named CboLD followed by a number, taken from character 6 on (e.g.
    ''' "CboLD12" gives 12). When ChoiName for that number ends in "++", the combo becomes editable
    ''' (DropDown style) and gets CboLDMultiClick as its selection handler.
    ''' </summary>
    Private Sub AddMultiClick()
        Dim iChoi As Integer
        Dim sChoiAbbr As String

        For Each ctl As Object In Fra0.Controls
            If ctl.Name Like "CboLD*" Then
                iChoi = Val(Mid(ctl.Name, 6, Len(ctl.Name) - 5))
                sChoiAbbr = ChoiName(iChoi)
                If sChoiAbbr Like "*++" Then
                    With CType(ctl, ComboBox)
                        .DropDownStyle = ComboBoxStyle.DropDown
                        AddHandler .SelectedIndexChanged, AddressOf CboLDMultiClick
                    End With
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Exits at once while blockedEvent is set, which BlockEvent, DeblockEvent and this handler's
    ''' own item rewrite use. The list comes from the "#LISTE=" parameter of the choice, and the
    ''' running record of picks is kept in tag slot 9 of the combo.
    ''' </summary>
    Public Sub CboLDMultiClick(sender As Object, e As EventArgs)
        If blockedEvent Then Exit Sub
        Dim ctl As ComboBox
        Dim iChoi As Integer
        Dim sChoiParams As String
        Dim sChoiType As String

        Dim sListe As String
        Dim tListe() As String
        Dim sValeur As String
        Dim sMulticr As String

        ctl = CType(sender, ComboBox)

        sChoiType = ctl.Name
        iChoi = Val(Mid(sChoiType, 6, Len(sChoiType) - 5))

        sChoiParams = ChoiParams(iChoi)
        If ctl.SelectedIndex > -1 Then
            sValeur = ctl.Items(ctl.SelectedIndex).ToString
            sListe = LDParameter("#LISTE=", sChoiParams)

            ' "§" takes precedence as separator when present: "a,b" splits into {"a","b"}, but
            ' "a,b§c" splits into {"a,b","c"}.
            If InStr(sListe, "§") = 0 Then tListe = Split(sListe, ",") Else tListe = Split(sListe, "§")

            ' A non-empty pick is appended with a trailing "_" to the tag history before
            ' MulticrCase reworks it (tag "A_" plus pick "B" gives "A_B_"). An empty pick only
            ' clears sMulticr and leaves tag slot 9 as it was.
            If sValeur = "" Then sMulticr = "" Else sMulticr = TagGet(ctl, 9) : sMulticr = sMulticr & sValeur & "_" : sMulticr = MulticrCase(sMulticr, tListe) : TagSet(ctl, 9, sMulticr)

            ' Items 1 onward are overwritten from tListe in order and item 0 is kept, so tListe
            ' must hold at least Count-1 entries. The flag makes any SelectedIndexChanged raised
            ' during the rewrite return immediately.
            blockedEvent = True
            For i = 1 To ctl.Items.Count - 1
                ctl.Items.Item(i) = tListe(i - 1)
            Next

            blockedEvent = False
            ' The count text is not written here. The combo is stored and the timer is started, so
            ' the text is set on the tick after this handler returns.
            CboLDMulti = ctl
            TimLDMulticr.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Runs once per start because it disables itself first. It counts items whose first character
    ''' is "&gt;": a count of 2 gives "2 sélections", and 0 or 1 gives the singular form.
    ''' </summary>
    Private Sub TimLDMulticr_Tick(sender As Object, e As EventArgs) Handles TimLDMulticr.Tick
        TimLDMulticr.Enabled = False
        With CboLDMulti
            Dim i As Integer, j As Integer
            Dim s As String

            j = 0
            For i = 0 To .Items.Count - 1
                If Mid(.Items(i), 1, 1) = ">" Then j = j + 1
            Next
            If j > 1 Then s = " sélections" Else s = " sélection"
            .Text = j.ToString & s
        End With
    End Sub
    ''' <summary>
    ''' The six strings start empty and are read back after ExifToolReader, so a field stays empty
    ''' unless the reader supplies it.
    ''' </summary>
    Private Sub CmdExif_Click(sender As Object, e As EventArgs) Handles CmdExif.Click
        Dim sFile As String
        Dim sTaxoRef As String
        Dim sDate As String
        Dim sTime As String
        Dim sLat As String
        Dim sLon As String
        Dim sAlt As String
        Dim sTagsList As String

        Try
            With DiaOpen
                .InitialDirectory = Environment.CurrentDirectory
                .FileName = ""
                .Title = "Sélectionner le fichier du document à lier à la documentation"
                If .ShowDialog() = DialogResult.OK Then
                    sFile = .FileName
                    sTaxoRef = ""
                    sDate = "" : sTime = ""
                    sLat = ""
                    sLon = ""
                    sAlt = ""

                    sTagsList = ExifToolReader(sFile, sTaxoRef, sDate, sTime, sLat, sLon, sAlt)

                    ' The chosen path is kept for later registration. The catch below resets it,
                    ' so a failed read leaves no pending document.
                    docuToRegister = sFile
                    docuExif = ""

                    ' Each summary line is added only when its leading field is non-empty. Time is
                    ' printed only alongside a date, and longitude only alongside a latitude; e.g.
                    ' taxon "X" and altitude "12" give "App. X<br>Alt. 12".
                    If sTaxoRef <> "" Then docuExif = docuExif & "App. " & sTaxoRef & "<br>"
                    If sDate <> "" Then docuExif = docuExif & "Dat. " & sDate & " " & sTime & "<br>"
                    If sLat <> "" Then docuExif = docuExif & "Coo. " & sLat & " " & sLon & "<br>"
                    If sAlt <> "" Then docuExif = docuExif & "Alt. " & sAlt

                    TxiTaxoRef.Text = sTaxoRef
                    TxiDate.Text = sDate
                    TxiTime.Text = sTime

                    ' Only the two coordinates pass through EnsureComma; date, time and altitude
                    ' are copied as read.
                    TxiLat.Text = EnsureComma(sLat)
                    TxiLon.Text = EnsureComma(sLon)

                    TxiAlt.Text = sAlt
                End If
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdExif", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdExif : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            docuToRegister = ""
        End Try
    End Sub

    ''' <summary>
    ''' Public switches for blockedEvent, the flag that CboLDMultiClick checks before doing
    ''' anything.
    ''' </summary>
    Public Sub BlockEvent()
        blockedEvent = True
    End Sub
    Public Sub DeblockEvent()
        blockedEvent = False
    End Sub
    Private Sub FraPad_Click(sender As Object, e As EventArgs) Handles FraPad.Click
        gEventQuidTag = "PAD"
    End Sub
    ''' <summary>
    ''' Four gates must all pass: scale factor within 0.0001 of 1, since the grid arithmetic mixes
    ''' scaled and unscaled values; form state READY; user "admin"; and an observation on display.
    ''' </summary>
    Private Sub CmdDrag_Click(sender As Object, e As EventArgs) Handles CmdDrag.Click
        If scaleF > 1.0001 Or scaleF < 0.9999 Then
            MsgBox("Au stade actuel cette fonction n'est utilisable que pour un facteur d'échelle égal à 1." & vbCrLf & "Modifier le facteur d'échelle (actuellement " & scaleF.ToString & ") et recommencer.", MsgBoxStyle.Information, "AVERTISSEMENT")
            Exit Sub
        End If

        If flag <> "READY" Then
            MsgBox("En mode consultation seulement !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If

        If myUserID <> "admin" Then
            MsgBox("Utilisable uniquement par l'administrateur (admin) !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If

        If tName.Rows.Count = 0 Then
            MsgBox("Utilisable seulement si la vue affiche une observation existante !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If

        ' Clearing removedStrips lets CanvasCapture keep every strip listed for the supergroup.
        removedStrips = ""
        removedControls = ""

        ' Every control on Fra0 is disabled so the form fields cannot be edited while strips are
        ' being moved.
        For Each ctl As Control In Fra0.Controls
            ctl.Enabled = False
        Next
        ' OKDrag = -1 arms Fra0_MouseDown. StartDrag sets it to 0 and EndDrag sets it back to -1.
        OKDrag = -1

        With FraDragBoard
            .Left = 6
            .Top = 25
            .Visible = True
            .BringToFront()
        End With

        LblSGroup.Text = "Modification" & vbCrLf & "formulaire / canevas pour" & vbCrLf & "le supergroupe " & ChoiAbbr(currentTaxoCatID)
        CanvasCapture()
    End Sub
    ''' <summary>
    ''' Hit-tests the click against tCanv rows sorted by PAGE, LIN, COL, and the first rectangle
    ''' containing the point wins. Its bounds become a new panel that will carry the strip's
    ''' controls during the drag.
    ''' </summary>
    Private Sub Fra0_MouseDown(sender As Object, e As MouseEventArgs) Handles Fra0.MouseDown
        Dim i As Integer
        Dim ileft As Integer
        Dim iTop As Integer
        Dim iWidth As Integer
        Dim Height As Integer

        Dim dvMEP As DataView
        Dim ok As Boolean

        Dim GetPosFromSelect = Function(ByVal isc As Integer) (CInt(isc * scaleF))

        iLeftSelected = 0 : iTopSelected = 0

        ' Returns while OKDrag is 0, the value StartDrag sets, so a new selection cannot begin
        ' during a drag.
        If OKDrag = 0 Then Exit Sub

        draggedStrip = ""

        dvMEP = tCanv.DefaultView
        dvMEP.Sort = "PAGE,LIN,COL"

        ok = False
        For i = 0 To dvMEP.Count - 1
            ileft = LnN(dvMEP.Item(i)("LEFT"))
            iTop = LnN(dvMEP.Item(i)("TOP"))
            iWidth = LnN(dvMEP.Item(i)("WIDTH"))
            Height = LnN(dvMEP.Item(i)("HEIGHT"))
            ' Ranges are half-open: a strip at LEFT 330 with WIDTH 320 takes x from 330 to 649,
            ' and x = 650 belongs to the next one.
            If e.X >= ileft And e.X < ileft + iWidth And
               e.Y >= iTop And e.Y < iTop + Height Then
                FraDragDestroy()

                FraDrag = New Panel
                FraDrag.Name = "FraDrag"
                FraDrag.Left = ileft : FraDrag.Top = iTop
                FraDrag.Width = iWidth : FraDrag.Height = Height

                ok = True
                draggedStrip = SnN(dvMEP.Item(i)("STRIP"))
                draggedControls = SnN(dvMEP.Item(i)("CTLLIST"))
                iLeftSelected = ileft : iTopSelected = iTop
                Exit For
            End If
        Next

        ' Strips whose name starts with "4" cannot be moved, and a click outside every strip
        ' selects nothing.
        If Not ok Or draggedStrip Like "4*" Then
            FraDrag = Nothing
            Exit Sub
        End If

        ' A control belongs to the strip when the point 8 pixels inside its top-left corner lies
        ' in the rectangle. Changing Parent removes the control from Fra0.Controls while that
        ' collection is being enumerated, so the scan is repeated up to 21 times to catch controls
        ' a pass skips.
        For i = 0 To 20
            For Each ctl As Control In Fra0.Controls
                If ctl.Left + 8 >= ileft And ctl.Left + 8 < ileft + iWidth And
                   ctl.Top + 8 >= iTop And ctl.Top + 8 < iTop + Height Then
                    If ctl.Parent.Name <> FraDrag.Name Then
                        ctl.Parent = FraDrag
                        ' Positions become relative to the panel: a control at (340,104) in a
                        ' panel at (330,80) moves to (10,24).
                        ctl.Left = ctl.Left - FraDrag.Left : ctl.Top = ctl.Top - FraDrag.Top
                    End If
                End If
            Next
        Next
        FraDrag.BackColor = niceOrange
        Fra0.Controls.Add(FraDrag)
        AddHandler FraDrag.MouseDown, AddressOf StartDrag
        AddHandler FraDrag.MouseMove, AddressOf WhileDragging
        AddHandler FraDrag.MouseUp, AddressOf EndDrag
        ' The original position is remembered so EndDrag can put the panel back when the drop
        ' overlaps another strip.
        startLeft = FraDrag.Left : startTop = FraDrag.Top
    End Sub
    ''' <summary>
    ''' Records the press point in the panel's own coordinates and marks the drag as active.
    ''' </summary>
    Private Sub StartDrag(ByVal sender As Object, ByVal e As MouseEventArgs)
        dragging = -1
        startX = e.X
        startY = e.Y
        OKDrag = 0
    End Sub
    Private Sub WhileDragging(ByVal sender As Object, ByVal e As MouseEventArgs)
        If dragging = -1 Then
            ' The cursor offset from the press point is added to the panel location, which keeps
            ' the grab point under the cursor. Grabbing at (10,5) and moving to (14,5) shifts the
            ' panel 4 pixels right.
            sender.Location = New Point(sender.Location.X + e.X - startX, sender.Location.Y + e.Y - startY)
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Snaps the dropped panel to a column and a row, then checks it against every other strip. A
    ''' rejected drop returns to the start position, and in both cases the controls go back to Fra0.
    ''' </summary>
    Private Sub EndDrag(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer
        Dim iEndLeft As Integer
        Dim iEndTop As Integer
        Dim iDWidth As Integer
        Dim iDHeight As Integer
        Dim iToCol As Integer
        Dim sRes As String
        Dim dvMEP As DataView
        Dim ok As Boolean
        Dim ctl As Control
        Dim GetPosFromSelect = Function(ByVal isc As Integer) (CInt(isc * scaleF))

        sRes = ""
        Try
            dragging = 0
            iEndLeft = FraDrag.Left : iEndTop = FraDrag.Top
            iDWidth = FraDrag.Width : iDHeight = FraDrag.Height
            ' Left snaps to the nearest of four column origins (8, 330, 668, 990). CInt uses
            ' banker's rounding for rows: top 100 gives 4 and then 104, and top 132 (5.5) gives 6
            ' and then 152.
            iToCol = NearestValue(iEndLeft, GetPosFromSelect(8), GetPosFromSelect(330), GetPosFromSelect(668), GetPosFromSelect(990))
            iEndTop = CInt(iEndTop / 24) * 24 + 8

            dvMEP = tCanv.DefaultView
            dvMEP.Sort = "PAGE,LIN,COL"

            ' Must not overlap another strip (besides overlapping itself):
            ok = True
            For i = 0 To dvMEP.Count - 1
                If SnN(dvMEP.Item(i)("STRIP")) <> draggedStrip Then
                    ' A true result from DSeenFromC counts as a collision with that strip's stored
                    ' rectangle, and the drop is refused.
                    If DSeenFromC(iToCol, iEndTop, iDWidth, iDHeight,
                                 LnN(dvMEP.Item(i)("LEFT")), LnN(dvMEP.Item(i)("TOP")),
                                 LnN(dvMEP.Item(i)("WIDTH")), LnN(dvMEP.Item(i)("HEIGHT"))) Then
                        ok = False
                        Exit For
                    End If
                End If
            Next
            If Not ok Then
                ' The panel shows red for one second before snapping back. Sleep blocks the UI
                ' thread, so Refresh is needed first to paint the colour.
                FraDrag.BackColor = Color.Red
                FraDrag.Refresh()
                Threading.Thread.Sleep(1000)
                FraDrag.Left = startLeft : FraDrag.Top = startTop
            Else
                FraDrag.Left = iToCol : FraDrag.Top = iEndTop
                FraDrag.BringToFront()
            End If

            ' Child positions are turned back into Fra0 coordinates by adding the panel's final
            ' position, before the controls are moved back to Fra0.
            For Each ctl In FraDrag.Controls
                ctl.Left += FraDrag.Left : ctl.Top += FraDrag.Top
            Next

            For i = 0 To 20
                For Each ctl In FraDrag.Controls
                    If ctl.Parent.Name <> Fra0.Name Then
                        ctl.Parent = Fra0
                    End If
                Next
            Next
            ' The temporary panel is found by name, removed from Fra0 and disposed.
            For Each ctl In Fra0.Controls
                If ctl.Name = "FraDrag" Then
                    Fra0.Controls.Remove(ctl)
                    ctl.Dispose()
                    Exit For
                End If
            Next
            ' Capturing again recomputes every strip's grid position and newCanvas from where the
            ' controls now stand, and setting OKDrag to -1 allows the next selection.
            CanvasCapture()
            OKDrag = -1
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The layout key is the supergroup abbreviation, with "PST" mapped to the default key "-1" and
    ''' currentSPcole taking precedence. Strips are kept only when the SYS_TRIG layout text contains
    ''' their name and they are not in removedStrips.
    ''' </summary>
    Private Sub CanvasCapture()
        Dim i As Integer

        Dim sTotName As String
        Dim sTosName As String
        Dim sCurName As String

        Dim iTop As Integer
        Dim iRows As Integer
        Dim iCol As Integer
        Dim iSpan As Integer
        Dim iWidth As Integer
        Dim iPrLin As Integer
        Dim iPrCol As Integer
        Dim iPrPage As Integer

        Dim prow As DataRow
        Dim sFirstCtl As String
        Dim iPage As Integer
        Dim isPST As Boolean
        Dim sGPe As String
        Dim dvMEP As DataView
        Dim sLinks As String
        Dim reader As StreamReader

        Dim GetPosFromSelect = Function(ByVal isc As Integer) (CInt(isc * scaleF))

        sGPe = ChoiAbbr(currentTaxoCatID)
        If sGPe = "PST" Then sGPe = "-1"

        If currentSPcole <> "" Then sGPe = currentSPcole
        sLinks = ActionScalar(dbMain,
                              "SELECT T_LAYOUT FROM SYS_TRIG ",
                              "T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = '" & Replace(sGPe, "'", "''") & "'", True)
        ' Sans canevas propre au supergroupe, le formulaire est disposé selon le canevas par défaut.
        If sLinks = "" Then sLinks = ActionScalar(dbMain, "SELECT T_LAYOUT FROM SYS_TRIG ", "T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = '-1'", True)

        ' Columns are added in the file's tab order, so FORM, STRIP, DESC and CTLLIST come from
        ' the line and the geometry columns start empty and are computed below.
        tCanv = New DataTable
        Try
            sGPe = appUserFolder & "CoreZentadexCanevasDefinitions.txt"
            tCanv.Columns.Add("FORM", GetType(String))
            tCanv.Columns.Add("STRIP", GetType(String))
            tCanv.Columns.Add("DESC", GetType(String))
            tCanv.Columns.Add("CTLLIST", GetType(String))
            tCanv.Columns.Add("LIN", GetType(Integer))
            tCanv.Columns.Add("COL", GetType(Integer))
            tCanv.Columns.Add("PAGE", GetType(Integer))
            tCanv.Columns.Add("LEFT", GetType(Integer))
            tCanv.Columns.Add("TOP", GetType(Integer))
            tCanv.Columns.Add("WIDTH", GetType(Integer))
            tCanv.Columns.Add("HEIGHT", GetType(Integer))

            If My.Computer.FileSystem.FileExists(sGPe) Then
                reader = New StreamReader(sGPe, System.Text.Encoding.UTF8)
                sCurName = "start"

                Do While reader.Peek() > -1
                    sCurName = reader.ReadLine()

                    'OBSE	ampp	Amphibiens & Reptiles	Menu_0,ReptilesIDRecap_0,ReptilesDissimRecap_1
                    If sCurName Like "OBSE*" And Not InStr(sCurName, "PAGE" & vbTab) > 0 Then
                        prow = tCanv.NewRow
                        prow.ItemArray = sCurName.Split(Chr(9))
                        sGPe = prow.ItemArray(1)
                        If Not IsAmong(sGPe, removedStrips) And InStr(sLinks, sGPe) > 0 Then tCanv.Rows.Add(prow)
                    End If
                Loop
                reader.Close()
            End If
            ' On boucle sur tous les items et on crée la signature de TOTAL GROUPE :
            dvMEP = tCanv.DefaultView
            For i = 0 To dvMEP.Count - 1
                isPST = False
                ' A strip whose name starts with a digit above 2 is double width (640 instead of
                ' 320). A non-digit start gives Val 0, so such strips stay single width.
                If Val(Mid(SnN(dvMEP.Item(i)("STRIP")), 1, 1)) > 2 Then isPST = True

                sFirstCtl = SnN(dvMEP.Item(i)("CTLLIST")).Split(",")(0)
                ' Geometry comes from the first control in CTLLIST. Strips whose name contains "¤"
                ' are shifted 2 pixels up and 10 pixels right before snapping.
                iTop = Fra0.Controls(sFirstCtl).Top : iCol = Fra0.Controls(sFirstCtl).Left + 2

                If InStr(SnN(dvMEP.Item(i)("STRIP")), "¤") > 0 Then iTop -= 2 : iCol += 10

                iRows = CInt(iTop / GetPosFromSelect(24))
                dvMEP.Item(i)("TOP") = iRows * 24 + 8

                ' Int(iCol / x) = 1 means iCol lies in [x, 2x), and later tests override earlier
                ' ones. iCol 10 gives column 0, iCol 340 gives 1, iCol 700 gives 2, and iCol 1000
                ' first matches 668 and is then overridden to 3.
                If Int(iCol / GetPosFromSelect(8)) = 1 Then iPrCol = 0 : dvMEP.Item(i)("LEFT") = GetPosFromSelect(8)
                If Int(iCol / GetPosFromSelect(330)) = 1 Then iPrCol = 1 : dvMEP.Item(i)("LEFT") = GetPosFromSelect(330)
                If Int(iCol / GetPosFromSelect(668)) = 1 Then iPrCol = 2 : dvMEP.Item(i)("LEFT") = GetPosFromSelect(668)
                If Int(iCol / GetPosFromSelect(990)) = 1 Then iPrCol = 3 : dvMEP.Item(i)("LEFT") = GetPosFromSelect(990)

                iPage = 0
                ' The third and fourth columns lie on page 1 as its columns 0 and 1: column 3
                ' becomes page 1, column 1.
                If iPrCol > 1 Then iPage = 1 : iPrCol -= 2
                dvMEP.Item(i)("LIN") = iRows : dvMEP.Item(i)("COL") = iPrCol
                dvMEP.Item(i)("PAGE") = iPage
                dvMEP.Item(i)("WIDTH") = 320
                If isPST = True Then dvMEP.Item(i)("WIDTH") = 640
                ' Tag slot 13 of the first control holds the strip's line span, with 0 or blank
                ' read as 1, so HEIGHT is one scaled line of 24 per spanned line.
                iSpan = CInt(Val(TagGet(Fra0.Controls(sFirstCtl), 13)))
                If iSpan = 0 Then iSpan = 1
                dvMEP.Item(i)("HEIGHT") = GetPosFromSelect(24) * iSpan
            Next
            dvMEP.Sort = "PAGE,LIN,COL"
            ' The signature starts with the first strip in page, line, column order. With no
            ' strips, Item(0) throws and the catch reports it, leaving newCanvas unchanged.
            sTotName = SnN(dvMEP.Item(0)("STRIP")) & "<tab><"
            iPrLin = 0 : iPrCol = 0 : iPrPage = 0
            For i = 1 To dvMEP.Count - 1
                sCurName = SnN(dvMEP.Item(i)("STRIP"))
                sTosName = SnN(dvMEP.Item(i - 1)("STRIP"))
                sGPe = SnN(dvMEP.Item(i - 1)("CTLLIST"))

                iRows = LnN(dvMEP.Item(i)("LIN"))
                iCol = LnN(dvMEP.Item(i)("COL"))
                iPage = LnN(dvMEP.Item(i)("PAGE"))

                ' The page marker is emitted once, at the first strip on page 1.
                If iPrPage = 0 And iPage = 1 Then sTotName &= "<br>PAGE<tab><"

                iSpan = iRows - iPrLin

                If iSpan = 0 Then sTotName = sTotName & sCurName
                If iSpan <> 0 Then
                    If iSpan > 0 Then
                        iWidth = 0
                        If sTosName Like "?¤*" Then iWidth = CInt(Val(TagGet(Fra0.Controls(sGPe), 13)))
                        iWidth = iSpan - iWidth - 1
                        If iWidth > 0 Then
                            For j = 0 To iWidth - 1
                                sTotName = sTotName & "<br>"
                            Next
                        End If
                    End If

                    ' A column 0 strip opens a new line followed by a tab, plus "<" if it is
                    ' double width. A column 1 strip opens a new line with an empty first cell. A
                    ' strip on the same line is appended directly.
                    If iCol = 0 Then sTotName = sTotName & "<br>" & sCurName & "<tab>" : If Val(Mid(sCurName, 1, 1)) > 2 Then sTotName = sTotName & "<"
                    If iCol = 1 Then sTotName = sTotName & "<br><tab>" & sCurName
                End If
                iPrLin = iRows : iPrCol = iCol : iPrPage = iPage
            Next
            newCanvas = sTotName
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CanvasCapture", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CanvasCapture : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the candidate closest to iVar, and strict &lt; keeps the earlier one on ties. For
    ''' 500 the distances are 492, 170, 168 and 490, so the result is 668. A distance of 9999 or
    ''' more leaves the result at the default 0.
    ''' </summary>
    Private Function NearestValue(iVar As Integer, i0 As Integer, i1 As Integer, i2 As Integer, i3 As Integer) As Integer
        Dim i11 As Integer
        Dim i As Integer, iMin As Integer
        Dim iVals(3) As Integer
        iVals(0) = i0 : iVals(1) = i1 : iVals(2) = i2 : iVals(3) = i3
        iMin = 9999
        For i = 0 To 3
            i11 = Math.Abs(iVals(i) - iVar)
            If i11 < iMin Then
                NearestValue = iVals(i)
                iMin = i11
            End If
        Next i
    End Function
End Class
