' Partial class of the site form that handles its edit side: switching the form into add or edit
' mode, filling the parent-site and habitat drop-down lists from in-memory tables, and loading GPX
' waypoints whose coordinates fill the location boxes. The selected* fields carry the user's
' choice from one handler to the next, flag holds the mode, and blockedEvent is raised while code
' rebinds or reselects a list so the SelectedValueChanged handlers skip those changes. The mode
' switches set selectedParentCategID and selectedHabiID first, then call ParentInitialize and
' HabiInitialize, which read them to build the views; HabiInitialize looks selectedHabiID up again
' in its new view. Waypoints take the path CmdWaypoint_Click to WaypointLoad, which fills
' tAllWaypoint and dvWaypoint, to DboWaypoint_Changed, which copies the chosen row into the
' coordinate boxes. The form can also be dragged by its background and shows a painted border.
Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the form in add mode. blockedEvent stays True through all of the setup, so the list
    ''' rebuilds below don't run the change handlers. On failure the Catch clears blockedEvent and
    ''' restores the cursor before showing the message.
    ''' </summary>
    Private Sub CmdAddNewClick()
        Dim myUpdTable As New DataTable
        Dim myView As DataView
        Dim wHabiName As String

        Try
            MouseWait()
            blockedEvent = True
            FraLine.Enabled = True
            PicDocu.Visible = False
            If fDOCU IsNot Nothing Then fDOCU.Close()

            TxtMsg.Text = ""

            CboHabi.Visible = True
            CmdFromHabi.Visible = True
            DbuParent.EditorBackColor = niceOrange
            DbuParent.Visible = True
            TxtParent.Visible = False
            TxtHabiCateg.Visible = False
            TxtCodHabi.Visible = False
            TxtNomHabi.Visible = False
            DbuHabi.Visible = True
            DbuParent.Text = ""
            ' The habitat selection starts from the current record's habitat, so HabiInitialize
            ' can find and reselect it in the new list.
            selectedHabiID = currentHabiID
            selectedHabiName = currentHabiName

            If ChoiID("SITE", CbcCateg.Text) = 1508 Then CbcCateg.Text = ChoiName(100007)
            TxiWaypoint.Text = ""
            LblBaseId.Visible = False

            ' The parent category filter comes from the user's stored parameter, with anyCategID
            ' as the default text. Val turns a non-numeric stored value into 0, which
            ' ParentInitialize treats the same as anyCategID, so no category filter is applied.
            selectedParentCategID = Val(FetchParameter(myUserID, "SITEParentCategID", anyCategID.ToString))
            ' A zero category is replaced by 253, so the category is never 0 when the form is
            ' prepared.
            If selectedCategID = 0 Then selectedCategID = 253

            TxiWaypoint.Visible = False

            ' gLineColor is taken as a packed ARGB integer. A value outside the Integer range
            ' makes CInt throw and ends in the Catch block.
            TxtColor.BackColor = Color.FromArgb(CInt(gLineColor))
            TxtThickness.Text = gLineThickness.ToString

            ' Both lists are rebuilt while blockedEvent is still True, so rebinding them and
            ' setting DbuHabi.SelectedIndex don't change the selection fields through the
            ' handlers.
            ParentInitialize()
            HabiInitialize()

            CboCategParent.BackColor = niceOrange

            ' PrepareForAddNew receives the old flag value; flag only becomes "ADDNEW" after this
            ' call.
            PrepareForAddNew(Me, Fra0, flag, False, False, scaleF)
            flag = "ADDNEW"
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmSITE CmdAddNew", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Puts the form in edit mode. It keeps the record's current parent and habitat, and calls
    ''' PrepareForEdit before the lists are rebuilt, which is the reverse of the add path.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        Dim myUpdTable As New DataTable
        Dim myView As DataView
        Dim wHabiName, whereClause As String
        Dim i As Integer

        Try
            MouseWait()
            blockedEvent = True
            FraLine.Enabled = True
            PicDocu.Visible = False
            If fDOCU IsNot Nothing Then fDOCU.Close()
            CboHabi.Visible = True
            CmdFromHabi.Visible = True
            LblBaseId.Visible = False
            DbuParent.EditorBackColor = niceOrange
            DbuParent.Visible = True
            TxtParent.Visible = False
            TxtHabiCateg.Visible = False
            TxtCodHabi.Visible = False
            TxtNomHabi.Visible = False
            DbuHabi.Visible = True
            TxiWaypoint.Text = ""
            selectedHabiID = currentHabiID
            selectedHabiName = currentHabiName
            ' The parent selection starts from the record's current parent, so saving without
            ' touching the parent box keeps it.
            selectedParentID = currentParentID
            selectedParentCategID = Val(FetchParameter(myUserID, "SITEParentCategID", anyCategID.ToString))
            If selectedCategID = 0 Then selectedCategID = 253
            selectedParentName = currentParentName
            TxiWaypoint.Visible = False
            PrepareForEdit(Me, Fra0, flag, scaleF)
            ParentInitialize()
            HabiInitialize()
            CboCategParent.BackColor = niceOrange
            ' Find returns a row index, or -1 when no site has currentParentID (for example a site
            ' with no parent). In that case the name stays empty and the parent box shows blank.
            i = dAllSite.Find(currentParentID)
            currentParentName = ""
            If i > -1 Then currentParentName = dAllSite(i)("SITE_NOM")
            DbuParent.Text = currentParentName

            DbuParent.Visible = True
            If dvName.Count = 0 Then
                DbuHabi.Text = ""
            End If
            ' Snapshot of the location at the start of editing, made by joining the three texts
            ' with no separator. For example, "45,1", "5,7" and "" give "45,15,7".
            currentLocation = TxiLat.Text + TxiLon.Text + TxiCar.Text

            flag = "EDIT"
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE CmdEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Ignored in READY mode and during code-driven updates. Otherwise the chosen category name is
    ''' turned into its ID and the parent list is rebuilt with that filter.
    ''' </summary>
    Private Sub CboCategParent_Changed(sender As Object, e As EventArgs) Handles CboCategParent.SelectedIndexChanged
        If flag = "READY" Then Exit Sub
        If CboCategParent.SelectedIndex = -1 Or blockedEvent Then Exit Sub
        MouseWait()
        selectedParentCategID = ChoiID("SITE", CboCategParent.Text)
        ParentInitialize()
        MouseBack()
    End Sub
    ''' <summary>
    ''' The list's SelectedIndex lines up with dvParent rows, because dvParent is the list's data
    ''' source in SITE_NOM order.
    ''' </summary>
    Private Sub DbuParent_Changed(sender As Object, e As EventArgs) Handles DbuParent.SelectedValueChanged
        Dim i As Integer

        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        i = DbuParent.SelectedIndex
        ' With no selection, the parent is set as for the blank row added in ParentInitialize,
        ' whether or not the category filter keeps that row.
        If i = -1 Then
            selectedParentID = LnN(DBNull.Value)
            selectedParentName = ""
        Else
            selectedParentID = LnN(dvParent(i)("SITE_ID"))
            selectedParentName = SnN(dvParent(i)("SITE_NOM"))
        End If
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Stores the habitat's ID, its name taken from the current display column habiField, and its
    ''' row index. DbuHabi_ColFootClick needs the row index to recover the choice when the sort
    ''' changes. With no selection the ID is set to -1 and the name to empty.
    ''' </summary>
    Private Sub DbuHabi_Changed(sender As Object, e As EventArgs) Handles DbuHabi.SelectedValueChanged
        Dim mySplit As C1.Win.C1List.C1Split
        Dim i As Integer
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        i = DbuHabi.SelectedIndex
        If i > -1 Then
            selectedHabiID = LnN(dvHabi(i)("HABI_ID"))
            selectedHabiName = SnN(dvHabi(i)(habiField))
        Else
            selectedHabiID = -1
            selectedHabiName = ""
        End If
        selectedHabiRix = i
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Clicking a footer makes that column the display and sort field. For example, clicking CODE
    ''' sets habiField to "HABI_CODE", and the view is rebuilt in "HABI_CODE,HABI_ID" order. The
    ''' selection is read again from the old row index before the rebuild, and HabiInitialize then
    ''' finds it by HABI_ID in the new order.
    ''' </summary>
    Private Sub DbuHabi_ColFootClick(sender As Object, e As C1.Win.C1List.ColEventArgs) Handles DbuHabi.ColFootClick

        Dim mySplit As C1.Win.C1List.C1Split
        Dim i As Integer

        i = e.ColIndex
        If i = -1 Then Exit Sub
        habiField = DbuHabi.Columns(i).DataField
        ' The bounds check stops a stale index that is -1 or past the end of the view from being
        ' read.
        If selectedHabiRix > -1 AndAlso selectedHabiRix < dvHabi.Count Then
            selectedHabiID = CInt(dvHabi(selectedHabiRix)("HABI_ID"))
            selectedHabiName = SnN(dvHabi(selectedHabiRix)(habiField))
        End If
        HabiInitialize()
    End Sub

    ''' <summary>
    ''' A habitat category change rebuilds the habitat list. Picking the recycle bin entry leaves
    ''' the list as it was.
    ''' </summary>
    Private Sub CboHabi_Changed(sender As Object, e As EventArgs) Handles CboHabi.SelectedValueChanged
        If CboHabi.Text = recycleBin Or blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        HabiInitialize()
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Rebuilds the parent list. Recycle-bin sites are always left out, and a category test is
    ''' added only for a specific category. For example, category 12 with recycleBinID 5 gives
    ''' "SITE_CATEG_CHOI_ID &lt;&gt; 5 AND SITE_CATEG_CHOI_ID = 12".
    ''' </summary>
    Sub ParentInitialize()

        Dim myView1 As DataView
        Dim whereClause As String
        Dim dr As DataRow

        ' REMPLISSAGE COMBO PARENT
        If selectedParentCategID = anyCategID Or selectedParentCategID = 0 Then
            whereClause = "SITE_CATEG_CHOI_ID <> " & recycleBinID
        Else
            whereClause = "SITE_CATEG_CHOI_ID <> " & recycleBinID _
                            & " AND SITE_CATEG_CHOI_ID = " & selectedParentCategID
        End If
        If baseType = "D" Then whereClause &= " AND SITE_ID <= 8999999"
        ' Works on a fresh copy of tAllSite on every call, so the blank row added below never goes
        ' into the shared table and doesn't pile up across rebuilds.
        tParent = tAllSite.Copy
        ' The blank row lets the user choose no parent, and sorting by SITE_NOM puts it first.
        ' Because its category is 100007, a filter on any other category hides it.
        dr = tParent.NewRow : dr("SITE_NOM") = "" : dr("SITE_CATEG_CHOI_ID") = 100007
        tParent.Rows.Add(dr)
        dvParent = New DataView(tParent, whereClause, "SITE_NOM", DataViewRowState.CurrentRows)
        CboCategParent.Text = ChoiName(selectedParentCategID)
        DboName.RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single
        DbuParent.DataSource = dvParent
        With DbuParent
            .ValueMember = "SITE_ID"
            .DisplayMember = "SITE_NOM"
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = .Width
        End With

        ' Every column except SITE_NOM is hidden, and the name column is widened to the full
        ' drop-down width.
        Dim myDisplayColumns As C1.Win.C1List.C1DisplayColumnCollection = DbuParent.Splits(0).DisplayColumns
        For Each myDisplayColumn As C1.Win.C1List.C1DisplayColumn In myDisplayColumns
            If myDisplayColumn.Name <> "SITE_NOM" Then
                myDisplayColumn.Visible = False
                Continue For
            End If
            myDisplayColumn.Visible = True
            myDisplayColumn.Style.BackColor = Color.FromArgb(206, 253, 214)
            myDisplayColumn.AllowSizing = False
            myDisplayColumn.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
        Next
        myDisplayColumns.Item("SITE_NOM").Width = DbuParent.DropDownWidth
        myDisplayColumns.Item("SITE_NOM").DataColumn.FooterText = "SITE ASCENDANT (PARENT)"

        DbuParent.HoldFields()
    End Sub
    ''' <summary>
    ''' Rebuilds the habitat list with only the category named in CboHabi, sorted by the current
    ''' display field and then by HABI_ID to break ties. ajust scales design widths by scaleF; for
    ''' example, 500 becomes 625 at scaleF 1.25.
    ''' </summary>
    Sub HabiInitialize()

        Dim myDisplayColumns As C1.Win.C1List.C1DisplayColumnCollection
        Dim myDisplayColumn As C1.Win.C1List.C1DisplayColumn
        Dim ajust As Func(Of Integer, Integer) = Function(isc As Integer) (CInt(isc * scaleF))
        Dim i As Integer

        dvHabi = New DataView(tAllHabi, "HABI_CATEG_CHOI_ID = " & ChoiID("HABI", CboHabi.Text), habiField & ",HABI_ID", DataViewRowState.CurrentRows)
        DbuHabi.RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single
        DbuHabi.DataSource = dvHabi
        With DbuHabi
            .Visible = True
            .ValueMember = "Habi_ID"
            .DisplayMember = habiField
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = ajust(500)
            .EditorBackColor = niceOrange
        End With

        myDisplayColumns = DbuHabi.Splits(0).DisplayColumns
        For Each myDisplayColumn In myDisplayColumns
            ' Columns that fail the IsAmong test are hidden, and the code and name columns are
            ' then sized and labelled below.
            If Not IsAmong(myDisplayColumn.Name, "HABI_CODE§HABI_NOM") Then
                myDisplayColumn.Visible = False
                Continue For
            End If
            myDisplayColumn.Visible = True
            myDisplayColumn.AllowSizing = False
            myDisplayColumn.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
            myDisplayColumn.Style.BackColor = Color.FromArgb(255, 239, 193)
        Next
        myDisplayColumns.Item("HABI_CODE").Width = ajust(150)
        myDisplayColumns.Item("HABI_CODE").DataColumn.FooterText = "CODE"
        myDisplayColumns.Item("HABI_NOM").Width = ajust(350)
        myDisplayColumns.Item("HABI_NOM").DataColumn.FooterText = "LIBELLE"
        ' The column that is the current display and sort field gets a darker background than the
        ' other visible column.
        myDisplayColumns.Item(habiField).Style.BackColor = Color.FromArgb(255, 205, 174)
        DbuHabi.HoldFields()

        ' Reselects selectedHabiID in the new view. If it isn't found, i stays 0 and the first row
        ' is selected rather than none; for example, selectedHabiID -1 selects the first habitat.
        ' When blockedEvent is False, setting SelectedIndex lets DbuHabi_Changed refresh the
        ' selection fields from that row.
        i = 0
        If dvHabi IsNot Nothing Then
            If dvHabi.Count > 0 Then
                Dim k As Integer
                For k = 0 To dvHabi.Count - 1
                    If LnN(dvHabi(k)("HABI_ID")) = selectedHabiID Then
                        i = k : Exit For
                    End If
                Next
                DbuHabi.SelectedIndex = i
            Else
                DbuHabi.SelectedIndex = -1
                DbuHabi.Text = ""
            End If
        End If

        ' With an empty view this stores 0 while nothing is selected. The bounds check in
        ' DbuHabi_ColFootClick then skips reading it, since 0 is not below a count of 0.
        selectedHabiRix = i

    End Sub

    ''' <summary>
    ''' Copies the item currently open in the habitat form. CboHabi gets the category name first, so
    ''' HabiInitialize filters to that category and can then find the copied ID in it.
    ''' </summary>
    Private Sub CmdFromHabi_Click(sender As Object, e As EventArgs) Handles CmdFromHabi.Click
        If fHABI Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module HABITATS / SYNTAXONS  et sélectionner l'élément à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
        Else
            CboHabi.Text = ChoiName(fHABI.currentCategID)
            selectedHabiName = fHABI.currentName
            selectedHabiID = fHABI.currentID
            HabiInitialize()
        End If
    End Sub

    ''' <summary>
    ''' Closes any open habitat form and lets DoEvents process the close. It then stores the current
    ''' habitat ID and name, with an empty category, as the user's parameters before opening a new
    ''' FrmHABI as an MDI child.
    ''' </summary>
    Private Sub TxtHabi_DoubleClick(sender As Object, e As EventArgs) Handles TxtNomHabi.DoubleClick, TxtCodHabi.DoubleClick
        MouseWait()
        If fHABI IsNot Nothing Then fHABI.Close()
        Application.DoEvents()
        StoreParameter(myUserID, "HABILatestID", CStr(currentHabiID), "")
        StoreParameter(myUserID, "HABILatestName", currentHabiName, "")
        StoreParameter(myUserID, "HABILatestCategID", "", "")
        fHABI = New FrmHABI
        fHABI.MdiParent = fMDI
        fHABI.Show()
        fHABI.BringToFront()
        MouseBack()
    End Sub

    ''' <summary>
    ''' Uses the MDI parent's shared open dialog, so the folder, filter and title are reset on each
    ''' use. Only an OK result loads the file, and its folder becomes gImpFolder for the next
    ''' import.
    ''' </summary>
    Private Sub CmdWaypoint_Click(sender As Object, e As EventArgs) Handles CmdWaypoint.Click
        Dim myDialog As OpenFileDialog
        Dim rc As DialogResult

        Try
            myDialog = fMDI.DiaOpen
            Environment.CurrentDirectory = gImpFolder
            myDialog.InitialDirectory = Environment.CurrentDirectory
            myDialog.FileName = ""
            myDialog.Filter = "Fichiers .txt, .gpx|*.txt;*.gpx"
            myDialog.FilterIndex = 1
            myDialog.Title = "Sélectionner le fichier d'importation des données"
            rc = myDialog.ShowDialog()

            If rc = Windows.Forms.DialogResult.OK Then
                WaypointLoad(myDialog.FileName)
                gImpFolder = IO.Path.GetDirectoryName(myDialog.FileName)
            End If

            myDialog = Nothing
        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE CmdWaypoint", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdWaypoint : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces tAllWaypoint with an empty five-column string table. The extension is upper-cased
    ''' and its first character dropped, so ".gpx" becomes "GPX". Only the GPX branch reads and
    ''' parses the file.
    ''' </summary>
    Private Sub WaypointLoad(sFile As String)

        Dim wText As String
        Dim ajust As Func(Of Integer, Integer) = Function(isc As Integer) (CInt(isc * scaleF))
        Dim sRead, wExt, wName, wTime, eTime, wTag, wValue, wLon, wLat, wAlt, wDummy As String
        Dim iRead, iEnd, iDummy, ir1 As Integer
        Dim mySplit As C1.Win.C1List.C1Split
        Dim myDisplayColumns As C1.Win.C1List.C1DisplayColumnCollection
        Dim myDisplayColumn As C1.Win.C1List.C1DisplayColumn

        Try
            MouseWait()
            blockedEvent = True

            wDummy = ""
            wText = ""
            wTime = ""
            wExt = FirstCharOff(UCase(IO.Path.GetExtension(sFile)))
            currentGPXProj = ""

            wDummy = IO.Path.GetFileNameWithoutExtension(sFile)
            ' A file name that ends in L93F, such as "trace_L93F.gpx", marks the coordinates as
            ' Lambert-93 for DboWaypoint_Changed. Like compares case-sensitively here, so "l93f"
            ' doesn't match.
            If wDummy Like "*L93F" Then currentGPXProj = "L93F"

            tAllWaypoint = New DataTable
            With tAllWaypoint
                .Columns.Add("NOM", GetType(String))
                .Columns.Add("LAT", GetType(String))
                .Columns.Add("LON", GetType(String))
                .Columns.Add("ALT", GetType(String))
                .Columns.Add("TIME", GetType(String))
            End With

            Select Case wExt
                Case "TEXT"
                Case "GPX"
                    wText = My.Computer.FileSystem.ReadAllText(sFile, System.Text.Encoding.UTF8)

                    iRead = 1
                    ' The first <time> value in the file, searched from position 1, is the
                    ' fallback for waypoints that have no time of their own.
                    eTime = TagParsing(wText, "<time>", "</", iRead, iEnd, False, 0)

                    ' Reads at most 10000 waypoints and stops at the first empty result. Each
                    ' <wpt> block is then parsed as its own string from position 1.
                    For ir1 = 0 To 9999
                        sRead = TagParsing(wText, "<wpt", "</wpt", iRead, iEnd, False, 0)
                        If sRead = "" Then Exit For
                        wName = TagParsing(sRead, "<name>", "</name", 1, iDummy, False, 0)
                        wLat = TagParsing(sRead, "lat=""", """", 1, iDummy, False, 0)
                        wLon = TagParsing(sRead, "lon=""", """", 1, iDummy, False, 0)
                        wAlt = TagParsing(sRead, "<ele>", "</ele>", 1, iDummy, False, 0)
                        wTime = TagParsing(sRead, "<time>", "</time>", 1, iDummy, False, 0)
                        If wTime = "" Then wTime = eTime
                        ' The next search starts just before the end position reported for this
                        ' block, so the same <wpt is not found again.
                        iRead = iEnd - 4
                        With tAllWaypoint
                            .Rows.Add(wName, wLat, wLon, wAlt, wTime)
                        End With
                    Next

                    ' The list is bound to the table's DefaultView sorted by NOM, so a list index
                    ' is a row of that sorted view.
                    dvWaypoint = tAllWaypoint.DefaultView
                    dvWaypoint.Sort = "NOM"
                    DboWaypoint.RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single
                    DboWaypoint.DataSource = dvWaypoint
                    With DboWaypoint
                        .Visible = True
                        .ValueMember = "NOM"
                        .DisplayMember = "NOM"
                        .ColumnHeaders = False
                        .ColumnFooters = True
                        .FooterStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
                        .FooterStyle.ForeColor = Color.White
                        .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                        .FetchRowStyles = True
                        .DropDownWidth = ajust(600)
                        .EditorBackColor = niceOrange
                    End With
                    myDisplayColumns = DboWaypoint.Splits(0).DisplayColumns
                    For Each myDisplayColumn In myDisplayColumns
                        myDisplayColumn.Visible = True
                        myDisplayColumn.AllowSizing = False
                        myDisplayColumn.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        myDisplayColumn.Style.BackColor = Color.FromArgb(255, 239, 193)
                    Next
                    myDisplayColumns.Item("NOM").Width = ajust(150)
                    myDisplayColumns.Item("NOM").DataColumn.FooterText = "NOM WAYPOINT"
                    myDisplayColumns.Item("LAT").Width = ajust(100)
                    myDisplayColumns.Item("LAT").DataColumn.FooterText = "LATITUDE"
                    myDisplayColumns.Item("LON").Width = ajust(100)
                    myDisplayColumns.Item("LON").DataColumn.FooterText = "LONGITUDE"
                    myDisplayColumns.Item("ALT").Width = ajust(100)
                    myDisplayColumns.Item("ALT").DataColumn.FooterText = "ALTITUDE"
                    myDisplayColumns.Item("TIME").Width = ajust(150)
                    myDisplayColumns.Item("TIME").DataColumn.FooterText = "DATEHEURE"
                    DboWaypoint.HoldFields()

                Case Else
            End Select

            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmSITE WaypointLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans WaypointLoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the coordinate boxes from the chosen waypoint. For L93F files, x comes from the lon
    ''' attribute and y from the lat attribute, both divided by 1000; lon 652000 and lat 6862000
    ''' give "L93F 652,00000 6862,00000 RGF93" in TxiCar, and latitude and longitude are cleared.
    ''' Otherwise the decimal values get an "XD" prefix and go through DisplayedCoor in
    ''' gLatLonFormat, and TxiCar is cleared.
    ''' </summary>
    Private Sub DboWaypoint_Changed(sender As Object, e As EventArgs) Handles DboWaypoint.SelectedValueChanged
        Dim i As Integer
        Dim wName, wLat, wLon, wAlt, wTime As String
        Dim NS, EW As String

        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        i = DboWaypoint.SelectedIndex
        If i > -1 Then
            TxiWaypoint.Text = SnN(dvWaypoint(i)("NOM"))
            wLat = SnN(dvWaypoint(i)("LAT"))
            wLon = SnN(dvWaypoint(i)("LON"))
            Select Case currentGPXProj
                Case "L93F"
                    TxiLat.Text = "" : TxiLon.Text = ""
                    Dim xCoor, yCoor As Double
                    xCoor = Val(wLon) / 1000 : yCoor = Val(wLat) / 1000
                    TxiCar.Text = "L93F " & EnsureComma(Format(xCoor, "0.00000")) & " " & EnsureComma(Format(yCoor, "0.00000")) & " RGF93"
                Case Else
                    TxiLat.Text = DisplayedCoor("XD" & wLat, "T", gLatLonFormat) : TxiLon.Text = DisplayedCoor("XD" & wLon, "G", gLatLonFormat) : TxiCar.Text = ""
            End Select
            TxiAlt.Text = SnN(dvWaypoint(i)("ALT"))
            wTime = SnN(dvWaypoint(i)("TIME"))
        End If
        blockedEvent = False
        MouseBack()

    End Sub
    ''' <summary>
    ''' MouseDown records the cursor's offset from the form's top-left corner in screen coordinates.
    ''' MouseMove with the left button down places the form so that offset is kept, which drags the
    ''' borderless form.
    ''' </summary>
    Private Sub FrmMe_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        X = Control.MousePosition.X - Me.Location.X
        Y = Control.MousePosition.Y - Me.Location.Y
    End Sub
    Private Sub FrmMe_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            newpoint = Control.MousePosition
            newpoint.X -= X : newpoint.Y -= Y
            Me.Location = newpoint
        End If
    End Sub
    Private Sub PicClose_Click(sender As System.Object, e As System.EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Draws a solid one-pixel border around the client area on every paint.
    ''' </summary>
    Private Sub FrmSITE_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub
    Private Sub CmdImportCoor_Click(sender As Object, e As EventArgs) Handles CmdImportCoor.Click
        CmdImportCoorClick()
    End Sub
    Private Sub CmdImportCoor2_Click(sender As Object, e As EventArgs)
    End Sub

End Class
