' Event handlers and helpers for the map form. They manage the observation layers drawn on the
' map, publish the map page to the server's "carto" folder, save captures of the map to image
' files, let the user drag the form by its background, and centre the map on a coordinate for tile
' captures. Observation data is kept in shared strings: obseToWeb/obseLegend hold the accumulated
' sets and lastobseToWeb/lastobseLegend hold the latest set. These strings are combined into
' chainToWeb or into the published page. Each handler that reloads the map assigns chainToWeb
' first and then sets WebMap.WebView.Url to serverHttp & gWebGoomIgnHtm.
Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Discards only the latest set (lastobseToWeb/lastobseLegend) and rebuilds chainToWeb from the
    ''' accumulated sets, then reloads the map page so it redraws without that set.
    ''' </summary>
    Private Sub CmdDelLast_Click(sender As Object, e As EventArgs) Handles CmdDelLast.Click
        lastobseToWeb = ""
        lastobseLegend = ""
        nobseSets -= 1
        LblNObseSets.Text = nobseSets.ToString
        ' The legend table wraps obseLegend and the now empty lastobseLegend and is passed to
        ' ChainToWebCur0; the data strings are appended after its result.
        chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") & obseToWeb & lastobseToWeb
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
    End Sub
    ''' <summary>
    ''' Clears the accumulated sets and the latest set and resets the counter to 0; HoverButton1
    ''' triggers the same reset.
    ''' </summary>
    Private Sub CmdDelAll_Click(sender As Object, e As EventArgs) Handles CmdDelAll.Click, HoverButton1.Click
        lastobseToWeb = ""
        lastobseLegend = ""
        obseToWeb = ""
        obseLegend = ""
        nobseSets = 0
        LblNObseSets.Text = nobseSets.ToString
        ' An empty legend gives ChainToWebCur0 no observation entries, so the reloaded map shows
        ' no observation layer.
        chainToWeb = ChainToWebCur0("")
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
    End Sub

    ''' <summary>
    ''' The combo works as a command menu. "Aller vers &gt;&gt;adresse" swaps in the address box.
    ''' Each "Centrer ..." entry looks up a coordinate, stores it in gCurLat/gCurLon/gCurCar and
    ''' calls fGOOM.CmdGeomeClick.
    ''' </summary>
    Private Sub CboAddress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboAddress.SelectedIndexChanged
        Dim xSQL As String
        Dim xSITE As String
        Dim s1 As String
        Dim Lat As String
        Dim Lon As String
        With CboAddress
            If .Text = "Aller vers     >>adresse" Then
                TxtAddress.Visible = True
                TxtCoor.Visible = False
            Else
                MouseWait()
                ' fOBSE takes precedence; fSITE is consulted only when fOBSE is Nothing.
                If fOBSE IsNot Nothing Then
                    If .Text = "Centrer sur le site" Then
                        ' The site name comes from TxtSite when fOBSE.flag is "READY", and from
                        ' DbuSite otherwise.
                        If fOBSE.flag = "READY" Then
                            xSITE = fOBSE.TxtSite.Text
                        Else
                            xSITE = fOBSE.DbuSite.Text
                        End If
                        xSQL = "SELECT SITE_ID FROM OBVEVIO_SITE"
                        s1 = "SITE_NOM = " & SON(xSITE, False)
                        s1 = ActionScalar(dbMain, xSQL, s1, True)
                        ' ActionScalar returns error text in the same string, so any result
                        ' matching "*rreur*" (either case of "Erreur") counts as no site found.
                        If s1 Like "*rreur*" Then s1 = ""
                        If s1 <> "" Then
                            Lat = ActionScalar(dbMain, "SELECT SGLL_LAT FROM TMP_SGLL", "SGLL_SITE_ID = " & s1, True)
                            Lon = ActionScalar(dbMain, "SELECT SGLL_LON FROM TMP_SGLL", "SGLL_SITE_ID = " & s1, True)
                            ' The centre moves only if TMP_SGLL gave a non-empty latitude or
                            ' longitude for that SITE_ID. The raw values get the "XD" prefix, and
                            ' gCurCar is cleared.
                            If Trim(Lat & Lon) <> "" Then
                                gCurLat = "XD" & Lat
                                gCurLon = "XD" & Lon
                                gCurCar = ""
                                fGOOM.CmdGeomeClick()
                            End If
                        End If
                    End If
                    ' This branch uses the observation's own fields converted by StoredCoor, and
                    ' it calls CmdGeomeClick without checking them for emptiness.
                    If .Text = "Centrer sur l'observation" Then
                        gCurLat = StoredCoor(fOBSE.TxiLat.Text)
                        gCurLon = StoredCoor(fOBSE.TxiLon.Text)
                        gCurCar = fOBSE.TxiCar.Text
                        fGOOM.CmdGeomeClick()
                    End If
                Else
                    If fSITE IsNot Nothing Then
                        ' Same lookup as the fOBSE branch, but the site name comes from
                        ' fSITE.TxiNom.
                        If .Text = "Centrer sur le site" Then
                            xSITE = fSITE.TxiNom.Text
                            xSQL = "SELECT SITE_ID FROM OBVEVIO_SITE"
                            s1 = "SITE_NOM = " & SON(xSITE, False)
                            s1 = ActionScalar(dbMain, xSQL, s1, True)
                            If s1 Like "*rreur*" Then s1 = ""
                            If s1 <> "" Then
                                Lat = ActionScalar(dbMain, "SELECT SGLL_LAT FROM TMP_SGLL", "SGLL_SITE_ID = " & s1, True)
                                Lon = ActionScalar(dbMain, "SELECT SGLL_LON FROM TMP_SGLL", "SGLL_SITE_ID = " & s1, True)
                                If Trim(Lat & Lon) <> "" Then
                                    gCurLat = "XD" & Lat
                                    gCurLon = "XD" & Lon
                                    gCurCar = ""
                                    fGOOM.CmdGeomeClick()
                                End If
                            End If
                        End If
                    End If
                End If
                ' Runs after every choice except the address one, even when the lookup found
                ' nothing. The caption returns to "Coordonn." and the coordinate box replaces the
                ' address box.
                .Text = "Coordonn."
                TxtAddress.Visible = False
                TxtCoor.Visible = True
                ' Pairs with the MouseWait call at the start of this branch.
                MouseBack()
            End If
        End With
    End Sub

    Private Sub PicClose_Click(sender As Object, e As EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Dragging stores the cursor's offset from the form's corner on mouse down, and MouseMove
    ''' keeps that offset. Example: cursor (500,300) over a form at (450,280) gives mousex 50 and
    ''' mousey 20; moving the cursor to (520,310) puts the form at Left 470, Top 290.
    ''' </summary>
    Private Sub Form_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, _
        FraCoor.MouseDown, CboGrid.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp, _
        FraCoor.MouseUp, CboGrid.MouseUp
        drag = False
    End Sub
    Private Sub Form_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove, _
        FraCoor.MouseMove, CboGrid.MouseMove
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub CmdWelcome_Click(sender As Object, e As EventArgs) Handles CmdWelcome.Click
        FraWelcome.Visible = False
    End Sub

    ''' <summary>
    ''' Before publishing, baseID must be set, the trimmed name must have 1 to 23 characters, and
    ''' CheckCodeSpelling with "PSCH" must return an empty string. An existing page of the same name
    ''' needs a Yes, and No is the default button.
    ''' </summary>
    Private Sub CmdPublish_Click(sender As Object, e As EventArgs) Handles CmdPublish.Click, HoverButton2.Click
        Dim ichar1 As Integer
        Dim chain1 As String
        Dim chain2 As String
        Dim s1aa As String
        Dim s1ab As String
        Dim r1aa As Boolean
        Dim boum As MsgBoxResult
        '
        If baseID = "" Then
            MsgBox("Cette fonction de publication n'est possible que si la base de données possède un identifiant", vbExclamation, "ERREUR")
            Exit Sub
        End If
        '
        chain1 = Trim(TxtNom.Text)
        ' The test Len >= 24 rejects names of 24 or more characters, so 23 is the longest
        ' accepted.
        If chain1 = "" Or Len(chain1) >= 24 Then
            MsgBox("Il faut un nom de page de moins de 24 caractères !", vbExclamation, "ERREUR")
            Exit Sub
        End If
        '
        s1aa = CheckCodeSpelling(chain1, "PSCH")
        If s1aa <> "" Then
            MsgBox(s1aa, vbExclamation, "ERREUR")
            Exit Sub
        End If
        '
        vPublish = LblNom.Text & chain1 & ".htm"
        With CboWebPublished
            If .Items.Contains(vPublish) Then
                boum = MsgBox("Cette page existe déjà. Voulez-vous la remplacer par cette nouvelle page Web ?", vbQuestion + vbYesNo + vbDefaultButton2, "EXISTE DEJA")
                If boum = vbNo Then Exit Sub
            End If
        End With
        chain2 = Trim(TxtTitle.Text)
        If chain2 <> "" Then
            ' Title lines are joined with <br> and end with a trailing <br>. The title fills the
            ' bold, two-column first row of the published legend.
            chain2 = Replace(chain2, vbCrLf, "<br>") & "<br>"
        End If
        ' The live map page's HTML is fetched and used as the template for the published copy.
        pageSource = GetWebData(serverHttp & gWebGoomIgnHtm, "")
        ' The map page must contain the "<!--ENDP1-->" marker, else (page not fetched) nothing is
        ' published. Everything before it is kept, and everything from the marker on is replaced
        ' by the legend div, the hidden data input and new closing tags.
        ichar1 = InStr(pageSource, "<!--ENDP1-->")
        If ichar1 = 0 Then MsgBox("La page Web n'a pas pu être postée sur le serveur ...", vbExclamation, "ERREUR") : Exit Sub
        chain1 = Mid(pageSource, 1, ichar1 - 1)
        chain2 = "<table>" & "<tr>" & "<td colspan=" & Chr(34) & "2" & Chr(34) & ">" & "<b>" & chain2 & "</b>" & "</td>" & "</tr>" & obseLegend & lastobseLegend & "</table>"
        chain1 = chain1 & vbCrLf & _
            "<div id=" & Chr(34) & "publegend" & Chr(34) & ">" & chain2 & "</div>"
        ' The hidden hdnData input carries the base chain from ChainToWebCur0("") followed by both
        ' observation data strings, all inside its value attribute.
        chain1 = chain1 & vbCrLf & "<input id=" & Chr(34) & "hdnData" & Chr(34) & " type=" & Chr(34) & "hidden" & Chr(34) & _
            " value=" & Chr(34)
        chain1 = chain1 & ChainToWebCur0("") & obseToWeb & lastobseToWeb & Chr(34) & "/></body></html>"
        s1ab = ""
        ' Each Replace swaps which script line is commented out. Reading from and writing to
        ' hdnData for content, ZOOMF and MAPTYP is enabled, and the
        ' InvokeSetChainToJS/InvokeGetChainFromJS calls are disabled. A swap only happens if the
        ' page contains that exact text.
        chain1 = Replace(chain1, "//var content = document.getElementById('hdnData').value;", "var content = document.getElementById('hdnData').value;")
        chain1 = Replace(chain1, "var content = InvokeSetChainToJS", "//var content = InvokeSetChainToJS")
        chain1 = Replace(chain1, "//document.getElementById('hdnData').value = " & Chr(34) & "ZOOMF" & Chr(34), "document.getElementById('hdnData').value = " & Chr(34) & "ZOOMF" & Chr(34))
        chain1 = Replace(chain1, "InvokeGetChainFromJS(" & Chr(34) & "ZOOMF" & Chr(34), "//InvokeGetChainFromJS(" & Chr(34) & "ZOOMF" & Chr(34))
        chain1 = Replace(chain1, "//document.getElementById('hdnData').value = " & Chr(34) & "MAPTYP" & Chr(34), "document.getElementById('hdnData').value = " & Chr(34) & "MAPTYP" & Chr(34))
        chain1 = Replace(chain1, "InvokeGetChainFromJS(" & Chr(34) & "MAPTYP" & Chr(34), "//InvokeGetChainFromJS(" & Chr(34) & "MAPTYP" & Chr(34))
        ' The upload goes to "/carto/" & vPublish; s1ab receives the service's message text.
        r1aa = GSvc.UploadTextFile("/carto/" & vPublish, chain1, s1ab)
        If r1aa Then
            MsgBox("La page a été publiée sur le serveur sous le nom '" & serverHttp & "/carto/" & vPublish & "', et cette page Web va s'ouvrir dans votre navigateur.", vbInformation, "ENVOI REUSSI")
            Try
                ' Process.Start with a URL opens it in the default browser. If this fails, the
                ' error is reported, but the upload stands and SaveI still runs.
                Process.Start(serverHttp & "/carto/" & vPublish)
            Catch ex As Exception
                MsgBox("Erreur dans CmdPublish : " & ErrExplain("FrmGOOM CmdPublish", ex.Message, ex.StackTrace, serverHttp & "/carto/" & vPublish), vbExclamation, "ERREUR")
            End Try
            SaveI("GoomWebPublish")
        Else
            MsgBox("La page Web n'a pas pu être postée sur le serveur ...", vbExclamation, "ERREUR")
        End If
        ' The published-page list is refreshed whether or not the upload succeeded.
        CartoInfo()
    End Sub
    ''' <summary>
    ''' Does nothing without baseID and needs an explicit Yes. Only names matching
    ''' PINCode(baseID)-baseID-* or PINCode(winIdentity)-!-* may be deleted. After the
    ''' GSvc.DeleteFile call the list is refreshed; its Boolean result is not examined.
    ''' </summary>
    Private Sub CmdDeletePage_Click(sender As Object, e As EventArgs) Handles CmdDeletePage.Click
        '
        Dim s1 As String
        Dim r1 As Boolean
        Dim boum As MsgBoxResult
        '
        Dim s2 As String = ""
        If baseID = "" Then Exit Sub
        boum = MsgBox("Etes-vous sûr de vouloir supprimer cette page Web ?", vbQuestion + vbYesNo + vbDefaultButton2, "SUPPRESSION PAGE")
        If boum <> vbYes Then Exit Sub
        s1 = CboWebPublished.Text
        If Not (s1 Like PINCode(baseID) & "-" & baseID & "-*" Or s1 Like PINCode(winIdentity) & "-!-*") Then
            MsgBox("Vous n'êtes pas autorisé à supprimer cette page Web !", vbExclamation, "ERREUR")
        Else
            s1 = "carto/" & s1
            r1 = GSvc.DeleteFile(s1, s2)
            CartoInfo()
        End If
    End Sub

    ''' <summary>
    ''' Reads the "carto" folder listing, one line per file with the name before a tab. The method
    ''' fills CboWebPublished with only the names matching PINCode(baseID) &amp; "-" &amp; baseID
    ''' &amp; "-*". Example: the line "name.htm&lt;TAB&gt;info" gives chain2 "name.htm" and lsk2
    ''' "info". At most 1000 lines are read.
    ''' </summary>
    Private Sub CartoInfo()
        Dim ichar1 As Integer
        Dim lenth As Integer
        Dim chain1 As String
        Dim chain2 As String
        Dim res As Boolean
        Dim deb1 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim lsk1(999) As String
        Dim lsk2(999) As String
        Dim lsk3 As String
        Dim tempo As String
        Dim pageSource As String
        Dim s2 As String
        s2 = ""
        chain1 = ""
        res = GSvc.FolderFileInfo("carto", chain1, s2)
        pageSource = chain1
        ' Lines come back from the web service ending in vbLf only (as in FrmMDI SilentRecup).
        pageSource = Replace(pageSource, vbLf, vbCrLf)
        deb1 = -1
        With CboWebPublished
            .Items.Clear()
            For i = 0 To 999
                ' The loop ends at the first pass with no CRLF left, so a final line without a
                ' line ending is never read.
                lenth = InStr(pageSource, vbCrLf)
                If lenth > 0 Then
                    chain1 = Trim(Mid(pageSource, 1, lenth - 1))
                    j = InStr(chain1, vbTab)
                    deb1 = deb1 + 1
                    chain2 = Trim(Mid(chain1, 1, j - 1))
                    ' With an empty baseID nothing is added, but lines are still parsed into
                    ' lsk1/lsk2.
                    If baseID <> "" Then
                        If chain2 Like PINCode(baseID) & "-" & baseID & "-*" Then
                            .Items.Add(chain2)
                        End If
                    End If
                    lsk1(deb1) = chain2
                    lsk2(deb1) = Trim(Mid(chain1, j + 1, Len(chain1) - j))
                    ' Drops the consumed line plus its two-character CRLF, then trims the
                    ' remainder.
                    pageSource = Trim(Mid(pageSource, lenth + 2, Len(pageSource) - lenth - 1))
                Else
                    Exit For
                End If
            Next i
            ' Selects the first published page, or clears the text when none belongs to this base.
            If .Items.Count > 0 Then
                .SelectedIndex = 0
            Else
                .Text = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Owner-drawn marker list: each row is two pixels taller than the marker images.
    ''' </summary>
    Private Sub CboMarker_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles CboMarker.MeasureItem
        e.ItemHeight = ImaMarker.ImageSize.Height + 2
        e.ItemWidth = ImaMarker.ImageSize.Width
    End Sub
    ''' <summary>
    ''' The image at the same index as the item is drawn at the left edge, and the item text starts
    ''' 15 px to the right. Index -1 (no item) draws nothing.
    ''' </summary>
    Private Sub CboMarker_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CboMarker.DrawItem
        If ImaMarker.Images.Count = 0 Then Exit Sub
        If e.Index <> -1 Then
            e.Graphics.DrawImage(ImaMarker.Images(e.Index), e.Bounds.Left, e.Bounds.Top)
            e.Graphics.DrawString(CboMarker.Items(e.Index).ToString, CboMarker.Font, _
                Brushes.Black, New RectangleF(e.Bounds.X + 15, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            e.DrawFocusRectangle()
        End If
    End Sub
    ''' <summary>
    ''' The chosen image's key becomes markerKey and is written as UTF-8 to a text file in
    ''' appUserFolder. The legend box is then reset to its prompt.
    ''' </summary>
    Private Sub CboMarker_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboMarker.SelectedIndexChanged
        markerKey = ImaMarker.Images.Keys(CboMarker.SelectedIndex)
        System.IO.File.WriteAllText(appUserFolder & "CoreZentadexObseMarkerKey.txt", markerKey, System.Text.Encoding.UTF8)
        TxtLegend.Text = "(saisir un libellé)"
    End Sub

    Private Sub CmdSaveImage_Click(sender As Object, e As EventArgs) Handles CmdSaveImage.Click
        CmdSaveImageClick()
    End Sub
    ''' <summary>
    ''' Saves a capture of the map to dataUserFolder under the name in TxtImage, defaulting to
    ''' "fichier_image", with the extension chosen in CboFormat.
    ''' </summary>
    Public Sub CmdSaveImageClick()
        Dim bm As Bitmap
        Dim s1 As String
        Try
            MouseWait()
            vimage = TxtImage.Text
            If vimage = "" Then
                vimage = "fichier_image"
                TxtImage.Text = vimage
            End If
            s1 = CheckCodeSpelling(vimage, "PSCH")
            If s1 <> "" Then
                MsgBox(s1, vbExclamation, "ERREUR")
                Exit Sub
            End If
            iW0 = WebMap.Width
            iH0 = WebMap.Height
            iW = CInt(Val(TxtW.Text))
            iH = CInt(Val(TxtH.Text))
            ' Val gives 0 for blank or non-numeric text, so two blank size boxes mean capture at
            ' the current size. Example: "800" and "600" resize WebMap to 800x600 for the capture,
            ' then restore the saved size.
            If iW + iH = 0 Then
                ' FraCommand is set to PicCommand's size before capturing the current view.
                FraCommand.Size = PicCommand.Size
                bm = WebMap.WebView.Capture()
            Else
                WebMap.Width = iW
                WebMap.Height = iH
                WebMap.Refresh()
                ' Three 2-second sleeps, each followed by DoEvents, give about 6 seconds for the
                ' resized map to redraw before Capture.
                MDIMsg("(... attendre ...)", "")
                Threading.Thread.Sleep(2000)
                Application.DoEvents()
                Threading.Thread.Sleep(2000)
                Application.DoEvents()
                Threading.Thread.Sleep(2000)
                Application.DoEvents()
                MDIMsg("", "")
                bm = WebMap.WebView.Capture()
                WebMap.Width = iW0
                WebMap.Height = iH0
                WebMap.Refresh()
                MouseBack()
            End If
            ' The file goes to the data folder with the extension chosen in CboFormat.
            Select Case CboFormat.Text
                Case "bmp" : bm.Save(dataUserFolder + vimage + ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
                Case "jpg" : bm.Save(dataUserFolder + vimage + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                Case "png" : bm.Save(dataUserFolder + vimage + ".png", System.Drawing.Imaging.ImageFormat.Png)
                Case "tif" : bm.Save(dataUserFolder + vimage + ".tif", System.Drawing.Imaging.ImageFormat.Tiff)
            End Select
            MsgBox("L'image de la carte a été enregistrée ", vbInformation, "IMAGE SAUVEGARDEE")
        Catch ex As Exception
            ' exMsg gets the explanation, plus the stack trace in debug mode, but the message box
            ' shows only ex.Message.
            exMsg = ErrExplain("FrmGOOM CmdSaveImageClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Une erreur s'est produite, l'image de la carte n'a pas été enregistrée ! " & ex.Message, vbExclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' The map takes keyboard focus as soon as the pointer enters it.
    ''' </summary>
    Private Sub Webmap_MouseEnter(sender As Object, e As EventArgs) Handles WebMap.MouseEnter
        WebMap.Focus()
    End Sub

    Private Sub CmdGoomStop_Click(sender As Object, e As EventArgs) Handles CmdGoomStop.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clicking Label17 refreshes OGLL first, then SGLL.
    ''' </summary>
    Private Sub Label17_Click(sender As Object, e As EventArgs) Handles Label17.Click
        RefreshOGLL()
        RefreshSGLL()
    End Sub
    ''' <summary>
    ''' Centres the map on dLat/dLon and polls until tiles appear to be drawn. Coordinates are
    ''' formatted with 14 decimals. Example: 45.5 and 4.25 at an empty zoom give zoom "15" and a
    ''' chain ending "#2##4.25000000000000 45.50000000000000". The "#" format drops a leading zero,
    ''' so 0.5 becomes ".50000000000000". The function always returns "".
    ''' </summary>
    Public Function SetTileForCapt(ByVal dLat As Double, _
                                   ByVal dLon As Double) As String
        Dim ix As Integer
        Dim s1 As String
        Dim s2 As String
        Dim Lat As String
        Dim Lon As String
        '
        pageready = False
        Lat = EnsureDot(Format(dLat, "#.00000000000000"))
        Lon = EnsureDot(Format(dLon, "#.00000000000000"))
        gCurLat = "XD" + Lat
        gCurLon = "XD" + Lon
        s1 = ""
        s2 = ""
        '
        TxtCoor.BringToFront()
        '
        s2 = ""
        If gCurZoomf = "" Or gCurZoomf = "0" Then gCurZoomf = "15"
        LblZoomf.Text = gCurZoomf
        chainToWeb = "TOWEB#" & gCurZoomf & "#" & gCurGoomMapTyp & "#" & _
            "-65536" & "#2##" & Lon & " " & Lat
        ' The form's width is set to 1, messages are pumped and the URL is assigned, then the
        ' previous width is restored.
        ix = Me.Width
        Me.Width = 1
        Application.DoEvents()
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
        Me.Width = ix
        FraCoor.Visible = True
        '
        blockedEvent = False
        MouseBack()
        Application.DoEvents()
        '
        For ix = 1 To 3
            Threading.Thread.Sleep(200) : Application.DoEvents()
            If pageready = True Then
                Dim xheight As Integer
                Dim xwidth As Integer
                Dim bmp As Bitmap
                Dim bmp1 As Bitmap
                Dim bmp2 As Bitmap
                Dim bmp3 As Bitmap
                '
                xwidth = fGOOM.WebMap.Width
                xheight = fGOOM.WebMap.Height
                bmp = New Bitmap(3, 3)
                bmp1 = New Bitmap(3, 3)
                bmp2 = New Bitmap(3, 3)
                bmp3 = New Bitmap(3, 3)
                bmp = fGOOM.WebMap.WebView.Capture(New Rectangle(xwidth / 2 + 64, xheight / 2 + 64, 3, 3))
                bmp1 = fGOOM.WebMap.WebView.Capture(New Rectangle(xwidth / 2 + 192, xheight / 2 + 64, 3, 3))
                bmp2 = fGOOM.WebMap.WebView.Capture(New Rectangle(xwidth / 2 + 192, xheight / 2 + 192, 3, 3))
                bmp3 = fGOOM.WebMap.WebView.Capture(New Rectangle(xwidth / 2 + 64, xheight / 2 + 192, 3, 3))
                '
                Dim xcolor As Color
                Dim xcolor1 As Color
                Dim xcolor2 As Color
                Dim xcolor3 As Color
                Dim xdiff As Boolean
                xcolor = bmp.GetPixel(1, 1)
                xcolor1 = bmp1.GetPixel(1, 1)
                xcolor2 = bmp2.GetPixel(1, 1)
                xcolor3 = bmp3.GetPixel(1, 1)
                xdiff = False
                ' If all four pixels are identical, the map is taken as still blank and another
                ' 800 ms is allowed. The first differing sample ends the loop, so the longest wait
                ' is about 3x(200+800)+200 = 3200 ms.
                If xcolor = xcolor1 And xcolor1 = xcolor2 And xcolor2 = xcolor3 Then xdiff = True
                If xdiff = True Then
                    Threading.Thread.Sleep(800) : Application.DoEvents()
                Else
                    Exit For
                End If
            End If
        Next ix
        Threading.Thread.Sleep(200) : Application.DoEvents()
        Return ""
    End Function
    ''' <summary>
    ''' Escape sets gStopTiles and is consumed by returning True; every other key gets the default
    ''' handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Windows.Forms.Message, keyData As Keys) As Boolean
        If (keyData = Keys.Escape) Then
            gStopTiles = True
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

End Class
