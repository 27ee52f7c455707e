' Handles the waypoint, coordinate-conversion and side-window commands of the observation form.
' GPX files are parsed by hand into a string-only DataTable, shown sorted by name in the
' DboWaypoint list, and can be enriched with commune names from GetPolyFast. Selecting a row fills
' the Txi fields. CmdOKConvert then moves coordinates between those fields, the grid code field
' and the clipboard through MapDirectConvert. The flag blockedEvent is set while data is loaded or
' a row is shown, so the SelectedValueChanged handler ignores changes it causes itself.
' currentGPXProj, dvWaypoint and carGrid are form state shared between these handlers.
Imports System
Imports System.IO
Imports C1.Win.C1List              'pour unbound

Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the map form once, or reuses it, and docks it to the right of this form. Its placement
    ''' depends on gOKGoomSep: an MDI child sits at the top, while a separate window starts 64
    ''' pixels down.
    ''' </summary>
    Private Sub CmdGoom_Click(sender As System.Object, e As System.EventArgs) Handles CmdGoom.Click
        Dim LocalScaleF As Func(Of Integer, Integer) = Function(ByVal isc As Integer) As Integer
                                                           Return isc * scaleF
                                                       End Function
        ' These global string flags tell the map form that the observation form opened it, not the
        ' site or the other caller.
        gOKGoomObse = "True"
        gOKGoomSite = "False"
        gOKGoomCobs = "False"
        Me.Left = 0 : Me.Top = 0
        ' A new map form is created only when none exists, and only with an active connection.
        ' Without one, the handler leaves before any layout code touches a null fGOOM.
        If fGOOM Is Nothing Then                   'nouvelle instance si pas déjà ouverte
            If ConnectionIsActive Then
                fGOOM = New FrmGOOM
                If UCase(gOKGoomSep) = "FALSE" Then
                    fGOOM.MdiParent = fMDI
                End If
                fGOOM.Show()
            Else
                MsgBox("Vous devez être connecté à Internet pour utiliser cette fonction !", vbExclamation + vbOKOnly, "ERREUR")
                Exit Sub
            End If
        End If
        ' Example with fMDI.Height 1000: the MDI child gets Top 0 and Height 1000-0-20-64 = 916,
        ' and the separate window gets Top 64 and Height 1000-64-20 = 916. The height matches, but
        ' the top offset differs.
        If UCase(gOKGoomSep) = "FALSE" Then
            fGOOM.Left = fOBSE.Width + 4
            fGOOM.Top = 0
            fGOOM.Height = fMDI.Height - fGOOM.Top - 20 - 64
        Else
            fGOOM.Left = fOBSE.Width + 4
            fGOOM.Top = 64                              'comme STA AL CF DC DF OH POEX ...
            fGOOM.Height = fMDI.Height - fGOOM.Top - 20
        End If
        ' The width fills the parent to its right edge less a 20-pixel margin. Example: parent
        ' width 1600 and fOBSE width 500 give Left 504 and Width 1076.
        fGOOM.Width = fMDI.Width - fGOOM.Left - 20
        fGOOM.BringToFront()
        itick = 0
        Stt.SetToolTip(fGOOM.PicCommand, "")
        ' The alternate command picture is moved into FraCommand at its origin and shown, and the
        ' normal PicCommand is hidden, so the map form opens with this command set.
        With fGOOM.PicCommandD
            .Parent = fGOOM.FraCommand
            .Top = 0
            .Left = 0
            .Visible = True
            .BringToFront()
        End With
        fGOOM.PicCommand.Visible = False
    End Sub

    ''' <summary>
    ''' Appends to lIDs, depth first, every descendant ID of theID found in the parallel lists
    ''' lAllTaxoAsc2 and lAllTaxoId2. Each child is added just before its own descendants, and the
    ''' "S" children are handled before the "P" children. Errors are reported in a message box and
    ''' are not rethrown.
    ''' </summary>
    Private Sub Childrenwalk(ByVal theID As Integer)
        Try
            Dim childID As Integer
            Dim currentChildIndexes As New List(Of Integer)
            Dim theKey As String
            ' The key is the parent ID padded to eight digits plus a one-letter suffix. Example:
            ' 42 gives "00000042S".
            theKey = theID.ToString("00000000") + "S"
            FindIndexes(lAllTaxoAsc2, theKey, currentChildIndexes)                        'ordre Asc ajoute une difficulte 
            If currentChildIndexes.Count > 0 Then
                For i As Integer = 0 To currentChildIndexes.Count - 1
                    ' FindIndexes returns positions in lAllTaxoAsc2, and the same position in
                    ' lAllTaxoId2 gives the child's own ID, which is then searched recursively.
                    childID = lAllTaxoId2(currentChildIndexes(i))
                    lIDs.Add(childID)
                    Childrenwalk(childID)
                Next i
            End If
            ' The index list is rebuilt so the "P" search starts with no leftover indexes from the
            ' "S" search.
            currentChildIndexes = New List(Of Integer)
            theKey = theID.ToString("00000000") + "P"
            FindIndexes(lAllTaxoAsc2, theKey, currentChildIndexes)
            If currentChildIndexes.Count > 0 Then
                For n As Integer = 0 To currentChildIndexes.Count - 1
                    childID = lAllTaxoId2(currentChildIndexes(n))
                    lIDs.Add(childID)
                    Childrenwalk(childID)
                Next n
            End If
        Catch ex As Exception
            ' Any exception in the walk, including one from a deeper recursive call, ends up here
            ' and shows one message box.
            exMsg = ErrExplain("FrmOBSE Childrenwalk", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Childrenwalk : " & exMsg,
                   vbExclamation + vbOKOnly, "ERREUR")
        End Try

    End Sub
    ''' <summary>
    ''' Asks for a .txt or .gpx file, starting in the last import folder. After WaypointLoad
    ''' returns, it stores that file's folder as the new import folder and saves it with SaveI.
    ''' </summary>
    Private Sub CmdWaypoint_Click(sender As System.Object, e As System.EventArgs) Handles CmdWaypoint.Click
        Try
            With DiaOpen
                ' The process working directory is changed too, not only the dialog's starting
                ' folder.
                Environment.CurrentDirectory = gImpFolder
                .InitialDirectory = Environment.CurrentDirectory
                .FileName = ""
                .Filter = "Fichiers .txt, .gpx|*.txt;*.gpx"
                .FilterIndex = 1
                .Title = "Sélectionner le fichier d'importation des données"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    WaypointLoad(.FileName)
                    ' The folder is remembered only after an OK choice. A cancelled dialog leaves
                    ' gImpFolder unchanged.
                    gImpFolder = Path.GetDirectoryName(.FileName)
                    SaveI("WayPointLoad")
                Else
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdWaypoint", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdWaypoint : " & exMsg,
                   vbExclamation + vbOKOnly, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Reads waypoints from a GPX file by plain text scanning, not by an XML parser. It builds
    ''' tAllWaypoint with one string row per wpt, binds it sorted by name to DboWaypoint and, when
    ''' gOKGoomAddress is TRUE, adds commune names. A .txt file only shows a notice. The
    ''' finally-like resets of blockedEvent and the cursor are repeated on both the normal and the
    ''' exception path.
    ''' </summary>
    Private Sub WaypointLoad(ByVal sFile As String)
        Try
            '<?xml version = "1.0" encoding="utf-8" ?>
            '<gpx creator = "OsmAnd Beta (3.1.6)" version="1.1" xmlns="http://www.topografix.com/GPX/1/1" xmlns:osmand="https://osmand.net" xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance" xsi:schemaLocation="http://www.topografix.com/GPX/1/1 http://www.topografix.com/GPX/1/1/gpx.xsd">
            '      <metadata>
            '      <name>NL_1602_L93F</name>
            '      <time>2020-03-22T15:30:15Z</time>
            '      </metadata>
            '      <wpt lat="48.770187" lon="1.331685">
            '      <ele>146.0</ele>
            '      <time>2020-03-22T15:22:01.260Z</time>
            '      <name>AU61_3</name>
            '      </wpt>
            ' <extensions>
            ' <color>cyan</color>
            '</extensions>
            '</gpx>
            Dim resu1 As Integer, resu2 As Integer, leng1 As Integer
            Dim tStr As String, waypointContent As String, waypointName As String
            Dim latitude As String, longitude As String, altitude As String, dateT As String
            Dim sWaypoint As String, sExt As String
            Dim longitude2 As Double, latitude2 As Double
            Dim longitude3 As Double, latitude3 As Double
            Dim sCarXY As String
            Dim sCarte() As String, carLong() As String, carLat() As String

            Dim LocalScaleF As Func(Of Integer, Integer) = Function(ByVal isc As Integer) As Integer
                                                               Return isc * scaleF
                                                           End Function

            MouseWait()
            blockedEvent = True
            sWaypoint = ""
            waypointContent = ""
            dateT = ""
            ' The extension is upper-cased and its first character, the dot, is dropped, so ".gpx"
            ' becomes "GPX" and matches the case labels below.
            sExt = FirstCharOff(UCase(Path.GetExtension(sFile)))
            tAllWaypoint = New DataTable
            currentGPXProj = ""
            sWaypoint = Path.GetFileNameWithoutExtension(sFile)
            ' A file name ending in L93F marks the coordinates as grid values in that projection.
            ' The display and commune code below then divide them by 1000 instead of treating them
            ' as degrees.
            If sWaypoint Like "*L93F" Then        'n'existe plus
                currentGPXProj = "L93F"
            End If
            ' All columns are strings because the values are copied as found between the tags.
            ' COMMUNE is left empty by the parser and is filled only by the commune lookup below.
            With tAllWaypoint
                .Columns.Add("NOM", GetType(String))
                .Columns.Add("LAT", GetType(String))
                .Columns.Add("LON", GetType(String))
                .Columns.Add("ALT", GetType(String))
                .Columns.Add("TIME", GetType(String))
                .Columns.Add("COMMUNE", GetType(String))
            End With

            Select Case sExt
                Case "TXT"
                    MsgBox("Les fichiers de waypoints en format .txt doivent être maintenant au format GPX ...",
                           vbInformation + vbOKOnly, "FICHIER UTILISABLE EN VERSION GPX")
                    blockedEvent = False
                    MouseBack()
                    Exit Sub

                Case "GPX"      '==================================================   ici pour .gpx
                    sWaypoint = My.Computer.FileSystem.ReadAllText(sFile, System.Text.Encoding.UTF8)
                    resu1 = 1
                    ' Before the loop, the first <time> in the file is kept as a fallback date for
                    ' waypoints that carry no <time> of their own.
                    tStr = TagParsing(sWaypoint, "<time>", "</", resu1, resu2)
                    ' The loop reads at most 10,000 waypoints. It normally ends earlier, when no
                    ' further <wpt> block is found.
                    For iWpt As Integer = 0 To 9999                             'analyse du contenu des time apres juin 19 "<time>2018-06-12T21:23:09.207Z</time>"
                        'lecture du contenu d'un waypoint
                        waypointContent = TagParsing(sWaypoint, "<wpt", "</wpt", resu1, resu2)
                        ' An empty result means no more <wpt> blocks after the current position.
                        If waypointContent = "" Then Exit For
                        ' Fields are searched only inside the current waypoint's text, from
                        ' position 1, so tags of other waypoints cannot be picked up.
                        waypointName = TagParsing(waypointContent, "<name>", "</name", 1, leng1)
                        latitude = TagParsing(waypointContent, "lat=""", """", 1, leng1)
                        longitude = TagParsing(waypointContent, "lon=""", """", 1, leng1)
                        altitude = TagParsing(waypointContent, "<ele>", "</ele>", 1, leng1)

                        dateT = TagParsing(waypointContent, "<time>", "</time>", 1, leng1)
                        ' Example: a waypoint without <time> gets the fallback tStr, the file's
                        ' first <time> value.
                        If dateT = "" Then
                            dateT = tStr  'la premiere ligne de 2018: <time>2018-06-12T21:23:09.207Z</time>
                        End If

                        ' The next search starts four characters before the end position reported
                        ' in resu2, so scanning continues after the waypoint just read instead of
                        ' from the start of the file.
                        resu1 = resu2 - 4  'pour recurrence '</tim'
                        With tAllWaypoint
                            .Rows.Add(waypointName, latitude, longitude, altitude, dateT)   'charger le waypoint recupere
                        End With
                    Next iWpt
                    ' The view sorts by NOM, so list positions follow the name order, not the file
                    ' order. Every later index into dvWaypoint uses this sorted order.
                    dvWaypoint = tAllWaypoint.DefaultView
                    dvWaypoint.Sort = "NOM"
                    DboWaypoint.RowDivider.Style = LineStyleEnum.Single
                    DboWaypoint.DataSource = dvWaypoint
                    With DboWaypoint
                        .Visible = True
                        .ValueMember = "NOM"
                        .DisplayMember = "NOM"
                        .ColumnHeaders = False
                        .ColumnFooters = True
                        .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
                        .FooterStyle.ForeColor = Color.White
                        .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                        .FetchRowStyles = True
                        .DropDownWidth = LocalScaleF(600)
                    End With
                    ' All columns are shown non-resizable with the same colour, and then given
                    ' fixed widths scaled by scaleF through LocalScaleF. Example: with scaleF 2,
                    ' NOM is 300 wide.
                    With DboWaypoint.Splits(0).DisplayColumns
                        For Each col As C1.Win.C1List.C1DisplayColumn In DboWaypoint.Splits(0).DisplayColumns
                            col.Visible = True
                            col.AllowSizing = False
                            col.Style.HorizontalAlignment = AlignHorzEnum.Near
                            col.Style.BackColor = Color.FromArgb(255, 239, 193)
                        Next
                        .Item("NOM").Width = LocalScaleF(150) : .Item("NOM").DataColumn.FooterText = "NOM WAYPOINT"
                        .Item("LAT").Width = LocalScaleF(100) : .Item("LAT").DataColumn.FooterText = "LATITUDE"
                        .Item("LON").Width = LocalScaleF(100) : .Item("LON").DataColumn.FooterText = "LONGITUDE"
                        .Item("ALT").Width = LocalScaleF(100) : .Item("ALT").DataColumn.FooterText = "ALTITUDE"
                        .Item("TIME").Width = LocalScaleF(150) : .Item("TIME").DataColumn.FooterText = "DATEHEURE"
                    End With

                    DboWaypoint.HoldFields()
                    If UCase(gOKGoomAddress) = "TRUE" Then
                        ' The arrays get Count+1 slots because ReDim gives an upper bound, and
                        ' only indexes 0 to Count-1 are filled.
                        ReDim carLong(dvWaypoint.Count), carLat(dvWaypoint.Count), sCarte(dvWaypoint.Count)
                        For n As Integer = 0 To dvWaypoint.Count - 1
                            latitude = SnN(dvWaypoint(n).Item("LAT"))
                            longitude = SnN(dvWaypoint(n).Item("LON"))
                            ' L93F grid values are divided by 1000 and converted to WGS84 into
                            ' longitude3 and latitude3. Example: 652000 becomes 652 before
                            ' conversion.
                            Select Case currentGPXProj
                                Case "L93F"
                                    longitude2 = Val(longitude) / 1000
                                    latitude2 = Val(latitude) / 1000
                                    sCarXY = MapConvert("L93F", "", latitude2, longitude2, "RGF93", "TO", longitude3, latitude3, "WGS84")
                                Case Else
                                    ' Outside L93F, the LAT column value goes into longitude3 and
                                    ' the LON column value into latitude3, so carLong receives LAT
                                    ' and carLat receives LON.
                                    longitude3 = Val(latitude)   'autrement
                                    latitude3 = Val(longitude)
                            End Select
                            carLong(n) = EnsureComma(longitude3.ToString)
                            carLat(n) = EnsureComma(latitude3.ToString)
                        Next n
                        ' GetPolyFast returns an empty string on success and fills sCarte with one
                        ' commune per position. Any other return value is an error text shown to
                        ' the user, and then COMMUNE stays empty.
                        sCarXY = GetPolyFast("COMMUNE", dvWaypoint.Count, carLong, carLat, sCarte, "")         'retourne aussi les villes
                        If Not sCarXY = "" Then
                            MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                        Else
                            ' Communes are written back through the sorted view, so sCarte(n) goes
                            ' to the same row whose coordinates were read at position n.
                            For n As Integer = 0 To dvWaypoint.Count - 1
                                dvWaypoint(n).Item("COMMUNE") = sCarte(n)
                            Next n
                        End If
                    End If
                ' Any other extension does nothing, and the previous list binding is left as it
                ' was.
                Case Else
                    '.kml
            End Select

            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            ' The event block and cursor are released here as well, so a failed load does not
            ' leave DboWaypoint_Changed ignoring every later selection.
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmOBSE WaypointLoad", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans WaypointLoad : " & exMsg,
                   vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chosen waypoint's name, coordinates, altitude, commune and date in the Txi fields.
    ''' It returns at once while blockedEvent is set, which covers changes raised while WaypointLoad
    ''' binds the list, and it sets the flag itself while it fills the fields.
    ''' </summary>
    Private Sub DboWaypoint_Changed(sender As Object, e As System.EventArgs) Handles DboWaypoint.SelectedValueChanged
        Dim index As Integer, waypointTime As String, dateValue As DateTime
        Dim latitude2 As Double, longitude2 As Double
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        '<?xml version = "1.0" encoding="utf-8" ?>
        '<gpx creator = "OsmAnd Beta (3.1.6)" version="1.1" xmlns="http://www.topografix.com/GPX/1/1" xmlns:osmand="https://osmand.net" xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance" xsi:schemaLocation="http://www.topografix.com/GPX/1/1 http://www.topografix.com/GPX/1/1/gpx.xsd">
        '      <metadata>
        '      <name>NL_1602_L93F</name>
        '      <time>2020-03-22T15:30:15Z</time>
        '      </metadata>
        '      <wpt lat="48.770187" lon="1.331685">
        '      <ele>146.0</ele>
        '      <time>2020-03-22T15:22:01.260Z</time>
        '      <name>AU61_3</name>
        '      </wpt>
        ' <extensions>
        ' <color>cyan</color>
        '</extensions>
        '</gpx>
        index = DboWaypoint.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected. Then no field is touched, and only the
        ' flag and the cursor are reset.
        If index > -1 Then
            TxiWaypoint.Text = SnN(dvWaypoint(index).Item("NOM"))

            ' The local names are crossed on purpose: longitude holds the LAT column and latitude
            ' the LON column, so the L93F and degree branches below read them the other way round.
            Dim longitude As String = SnN(dvWaypoint(index).Item("LAT"))   'attention croisé !!
            Dim latitude As String = SnN(dvWaypoint(index).Item("LON"))
            ' For L93F files the degree fields are cleared and the grid field gets both values
            ' divided by 1000 with five decimals. Otherwise the degree fields are filled and the
            ' grid field is cleared.
            Select Case currentGPXProj
                Case "L93F"
                    TxiLat.Text = ""
                    TxiLon.Text = ""
                    longitude2 = Val(latitude) / 1000
                    latitude2 = Val(longitude) / 1000
                    TxiCar.Text = "L93F " & EnsureComma(Format(longitude2, "0.00000")) & " " & EnsureComma(Format(latitude2, "0.00000")) & " RGF93"
                Case Else
                    TxiLat.Text = DisplayedCoor("XD" + longitude, "T", gLatLonFormat)
                    TxiLon.Text = DisplayedCoor("XD" + latitude, "G", gLatLonFormat)
                    TxiCar.Text = ""
            End Select

            ' The altitude is shown as read from <ele>, with no unit conversion.
            TxiAlt.Text = SnN(dvWaypoint(index).Item("ALT"))
            If UCase(gOKGoomAddress) = "TRUE" Then
                TxiPlace.Text = SnN(dvWaypoint(index).Item("COMMUNE"))
            End If
            ' An empty time leaves TxiDate and TxiTime as they were.
            waypointTime = SnN(dvWaypoint(index).Item("TIME"))
            If Not waypointTime = "" Then
                Try
                    ' A "Z" time is converted to local time by DateTime.Parse, so TxiTime shows
                    ' local time, not UTC. If parsing fails, TxiDate and TxiTime are cleared.
                    dateValue = DateTime.Parse(waypointTime)
                    TxiDate.Text = dateValue.ToString("dd/MM/yyyy")
                    TxiTime.Text = dateValue.ToString("HH:mm:ss")
                Catch ex As Exception
                    TxiDate.Text = ""
                    TxiTime.Text = ""
                End Try
            End If
        End If
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Toggles the notes box between its normal height and 60 pixels taller, only once the form
    ''' flag is READY. Any height other than obsvHeight is reset to obsvHeight.
    ''' </summary>
    Private Sub TxtObsv_Click(sender As Object, e As System.EventArgs) Handles TxtObsv.Click
        If flag <> "READY" Then Exit Sub
        With TxtObsv
            If .Height = obsvHeight Then
                .Height = obsvHeight + 60
                .BringToFront()
            Else
                .Height = obsvHeight
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only shows the conversion panel. The conversion itself runs in CmdOKConvert.
    ''' </summary>
    Private Sub CmdConvert_Click(sender As System.Object, e As System.EventArgs) Handles CmdConvert.Click
        FraConvert.Visible = True
        FraConvert.BringToFront()
    End Sub

    ''' <summary>
    ''' Converts coordinates between four sources and targets: the latitude/longitude fields, the
    ''' grid code field and the clipboard in either form. The chosen From and To radio buttons
    ''' select the branch. The CheckedChanged handlers below disable the To option that matches the
    ''' chosen From, so a source is never written back onto itself. MapDirectConvert returns an
    ''' empty string on success and an error text otherwise.
    ''' </summary>
    Private Sub CmdOKConvert_Click(sender As System.Object, e As System.EventArgs) Handles CmdOKConvert.Click
        Dim A1 As Integer, sCar As String, sCarXY As String, longitude As String, latitude As String
        sCar = ""
        sCarXY = ""
        longitude = ""
        latitude = ""
        Try
            If RadFromLLFld.Checked Then
                If RadToCarFld.Checked Then                                           'conversion de LL vers carroyé, résultat dans le champ Txicar
                    ' sCar holds the selected grid name when passed in and the converted grid code
                    ' after a successful call, and that code is then shown or copied.
                    sCar = carGrid
                    sCarXY = MapDirectConvert(sCar, "FROM", StoredCoor(TxiLat.Text), StoredCoor(TxiLon.Text))
                    If sCarXY = "" Then
                        TxiCar.Text = sCar
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
                If RadToLLClip.Checked Then                                             'conversion de LL vers LL et mise en presse papier
                    ' The first two characters of the stored coordinate are dropped, keeping up to
                    ' 255 more, and the two values are joined by a tab. Example: "XD48.77" becomes
                    ' "48.77".
                    longitude = EnsureComma(Mid(StoredCoor(TxiLat.Text), 3, 255))             'pou chaine XD 
                    latitude = EnsureComma(Mid(StoredCoor(TxiLon.Text), 3, 255))
                    sCar = Trim(longitude & vbTab & latitude)
                    If Not sCar = "" Then Clipboard_SetText(sCar)
                End If
                If RadToCarClip.Checked Then
                    sCar = carGrid              'conversion de LL vers CarLam et mise en presse papier
                    sCarXY = MapDirectConvert(sCar, "FROM", StoredCoor(TxiLat.Text), StoredCoor(TxiLon.Text))
                    If sCarXY = "" Then
                        Clipboard_SetText(sCar)
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
            End If
            If RadFromCarFld.Checked Then
                If RadToLLFld.Checked Then
                    ' For the TO direction, longitude and latitude start empty and receive the
                    ' converted coordinates, which are then shown through DisplayedCoor.
                    sCarXY = MapDirectConvert(TxiCar.Text, "TO", longitude, latitude)
                    If sCarXY = "" Then
                        TxiLat.Text = DisplayedCoor(longitude, "T", gLatLonFormat)  'conversion de Carlam vers latlon et resultats ds  DANS TxiCar.Text, Donc en doublé lUI instantanément 
                        TxiLon.Text = DisplayedCoor(latitude, "G", gLatLonFormat)  'à voir sino modif mapconvert
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
                If RadToLLClip.Checked Then                                     'entre CarLam vers latlon, en presse papier
                    sCarXY = MapDirectConvert(TxiCar.Text, "TO", longitude, latitude)
                    If sCarXY = "" Then
                        Clipboard_SetText(EnsureComma(Mid(longitude, 3, 255)) & vbTab & EnsureComma(Mid(latitude, 3, 255)))
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
                If RadToCarClip.Checked Then                                    'entre Carlam vers code alpha chiffré mis en presse papier
                    sCar = TxiCar.Text
                    If Not sCar = "" Then Clipboard_SetText(sCar)
                End If
            End If
            ' Clipboard text is split at its first tab into two decimal values. Without a tab, Mid
            ' gets a length of -1 and raises an exception, which the Catch below reports.
            If RadFromLLClip.Checked Then
                sCar = Clipboard_GetText()
                A1 = InStr(sCar, vbTab)
                ' EnsureDot is applied before the "XD" prefix is added, so the values reach
                ' DisplayedCoor and MapDirectConvert with a dot.
                longitude = EnsureDot(Mid(sCar, 1, A1 - 1))
                latitude = EnsureDot(Mid(sCar, A1 + 1, 255))
                If RadToLLFld.Checked Then
                    TxiLat.Text = DisplayedCoor("XD" + longitude, "T", gLatLonFormat)
                    TxiLon.Text = DisplayedCoor("XD" + latitude, "G", gLatLonFormat)
                End If
                If RadToCarFld.Checked Then
                    sCar = carGrid
                    sCarXY = MapDirectConvert(sCar, "FROM", "XD" + longitude, "XD" + latitude)
                    If sCarXY = "" Then
                        TxiCar.Text = sCar
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
                If RadToCarClip.Checked Then
                    sCar = carGrid
                    sCarXY = MapDirectConvert(sCar, "FROM", "XD" + longitude, "XD" + latitude)
                    If sCarXY = "" Then
                        Clipboard_SetText(sCar)
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
            End If
            ' The clipboard text is taken as a grid code. Copying it to the grid field needs no
            ' conversion, but the degree targets pass it through MapDirectConvert.
            If RadFromCarClip.Checked Then
                sCar = Clipboard_GetText()
                If RadToLLFld.Checked Then
                    sCarXY = MapDirectConvert(sCar, "TO", longitude, latitude)
                    If sCarXY = "" Then
                        TxiLat.Text = DisplayedCoor(longitude, "T", gLatLonFormat)  'conversion de Carlam vers latlon DANS TxiCar.Text, Donc en doublé lUI ='à voir
                        TxiLon.Text = DisplayedCoor(latitude, "G", gLatLonFormat)
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
                If RadToCarFld.Checked Then
                    TxiCar.Text = sCar
                End If
                If RadToLLClip.Checked Then
                    sCarXY = MapDirectConvert(sCar, "TO", longitude, latitude)
                    If sCarXY = "" Then
                        Clipboard_SetText(EnsureComma(Mid(longitude, 3, 255)) & vbTab & EnsureComma(Mid(latitude, 3, 255)))
                    Else
                        MsgBox(sCarXY, vbExclamation + vbOKOnly, "ERREUR")
                    End If
                End If
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdOKConvert", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdOKConvert : " & exMsg,
                   vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the panel and leaves every field as it was.
    ''' </summary>
    Private Sub CmdCancelConvert_Click(sender As System.Object, e As System.EventArgs) Handles CmdCancelConvert.Click
        FraConvert.Visible = False
    End Sub

    ''' <summary>
    ''' Each From handler disables the matching To option, so From LL field to LL field cannot be
    ''' chosen. The three handlers below follow the same pattern for the other pairs.
    ''' </summary>
    Private Sub RadFromLLFld_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadFromLLFld.CheckedChanged
        If RadFromLLFld.Checked Then
            RadToLLFld.Enabled = False
        Else
            RadToLLFld.Enabled = True
        End If
    End Sub

    Private Sub RadFromCarFld_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadFromCarFld.CheckedChanged
        If RadFromCarFld.Checked Then
            RadToCarFld.Enabled = False
        Else
            RadToCarFld.Enabled = True
        End If
    End Sub

    Private Sub RadFromLLClip_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadFromLLClip.CheckedChanged
        If RadFromLLClip.Checked Then
            RadToLLClip.Enabled = False
        Else
            RadToLLClip.Enabled = True
        End If
    End Sub

    Private Sub RadFromCarClip_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadFromCarClip.CheckedChanged
        If RadFromCarClip.Checked Then
            RadToCarClip.Enabled = False
        Else
            RadToCarClip.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' gGrid is read one past the list index. Example: the first entry, index 0, selects gGrid(1),
    ''' and no selection, -1, reads gGrid(0).
    ''' </summary>
    Private Sub CboCar_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CboCar.SelectedIndexChanged
        Dim icarGrid As Integer
        icarGrid = CboCar.SelectedIndex + 1
        carGrid = gGrid(icarGrid)
    End Sub

    ''' <summary>
    ''' Hands the current taxon, habitat, site, record, observer and observation IDs to the
    ''' documentation form through gDocu globals, then opens or refreshes that form. Nothing happens
    ''' when no documentation folder is set.
    ''' </summary>
    Private Sub PicDocu_Click(sender As System.Object, e As System.EventArgs) Handles PicDocu.Click
        If Trim(gDocuFolder) = "" Then
            MsgBox("Le dossier stockage documentation est vide ! A saisir dans le menu 'Préférences' ...",
                   vbExclamation + vbOKOnly, "ERREUR")
            Exit Sub
        End If
        ' The globals are set before the form is created or refreshed, because both paths read
        ' them.
        gDocuTaxoID = currentTaxoID
        gDocuHabiID = currentHabiID
        gDocuSiteID = currentSiteID
        gDocuRelvID = currentRelvID
        gDocuSrceID = currentObsvID
        gDocuObseID = currentID
        ' A new form becomes an MDI child of fMDI. An open one is brought forward and SetupClauses
        ' is called so it picks up the new IDs.
        If fDOCU Is Nothing Then                   'nouvelle instance si pas déjà ouverte
            fDOCU = New FrmDOCU
            fDOCU.MdiParent = fMDI
            fDOCU.Show()
        Else
            fDOCU.BringToFront()
            fDOCU.SetupClauses()
        End If
    End Sub
End Class
