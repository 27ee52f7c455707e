' Runs the scrolling document list drawn on PicList and a few form-level handlers. A press picks a
' row from the scroll offset itop. A second press while TimDbleClick is still running opens that
' row's document, whether a web link, a server download or a copy from gDocuFolder. Dragging
' changes itop, limited to 0..itopmax. Releasing stores itop in itop0 so the next drag continues
' from there. Each repaint rebuilds the bitmaps in ima for rows icurmin..icurmax from a thumbnail
' and three text fields, and FreeMemory disposes the bitmaps outside that range.
Imports System.IO
Imports ImageMagick
Imports EO.WebBrowser

Partial Public Class FrmDOCU
    Inherits System.Windows.Forms.Form

    Private Sub PicList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicList.MouseDown
        Dim idat As Integer
        Dim repe As String
        Dim dest As String
        Dim srce As String
        Dim cCateg As String
        Dim res As String
        Dim docName As String
        Dim cNom As String
        Dim urlName As String
        Dim cTypo As String

        TimList.Enabled = False

        If e.Button = MouseButtons.Left Then
            locdown.Y = e.Location.Y
            start = MVT()
            deltaY = e.Location.Y

            ' The row under the cursor is (itop + e.Y) / dalH, truncated. With itop 250, e.Y 30
            ' and dalH 128 this gives 280 / 128 = 2.18, so row 2, and yclick = 280 - 256 = 24
            ' pixels into that row.
            iclick = CInt(Int((itop + e.Y) / dalH))
            xclick = e.X
            yclick = itop + e.Y - iclick * dalH

            ' The repaint draws the clicked row on the imaclick background. FreeMemory then drops
            ' the bitmaps outside the range of the last paint.
            Call DoCurrent()
            Call FreeMemory()


            Call DatNameReposition(iclick)

            ' A running TimDbleClick means this is the second press within its interval, so it
            ' counts as a double-click.
            If TimDbleClick.Enabled Then
                ' Only a press in the left band of an existing row opens a document. The band is
                ' as wide as a row is tall, which is where the thumbnail sits.
                If xclick < dalH AndAlso iclick < dv.Count Then
                    docName = SnN(dv(iclick)("DDAT_NOM"))
                    cCateg = SnN(dv(iclick)("DDAT_CATEG"))
                    If cCateg = "WWW" Then
                        Dim webUri As Uri = Nothing
                        ' Only absolute http or https addresses are handed to the shell. Any other
                        ' text in DDAT_NOM is ignored.
                        If Uri.TryCreate(docName, UriKind.Absolute, webUri) AndAlso (webUri.Scheme = Uri.UriSchemeHttp OrElse webUri.Scheme = Uri.UriSchemeHttps) Then
                            System.Diagnostics.Process.Start(docName)
                        End If
                    Else
                        Try
                            ' The temporary copy has a fixed name for each extension, so the
                            ' previous copy is removed first. If the file is locked, the open is
                            ' abandoned.
                            File.Delete(tempFolder & "temp_fromserver." & cCateg)
                        Catch ex As IOException
                            Exit Sub
                        End Try
                        ' Databases matching "PG*" fetch the file over HTTP, and any non-empty
                        ' result from ActionDownloadFile aborts. Other databases copy it from the
                        ' shared document folder.
                        If dbMain Like "PG*" Then
                            res = ActionDownloadFile(serverHttp & "/quavonodocu/" & docName, tempFolder & "temp_fromserver." & cCateg)
                            If res <> "" Then Exit Sub
                        Else
                            FileCopy(BackSlashed(gDocuFolder) & docName, tempFolder & "temp_fromserver." & cCateg)
                        End If
                        ' The copy opens in the application associated with its extension.
                        ' Backslashes are turned into the platform separator first.
                        System.Diagnostics.Process.Start(Replace(tempFolder & "temp_fromserver." & cCateg, "\", Path.DirectorySeparatorChar))
                    End If
                End If
                ' Returning here leaves TimDbleClick running, so its Tick still ends the
                ' double-click window.
                Exit Sub
            End If

        End If
        ' A first press, or a press with any other button, starts the double-click window.
        TimDbleClick.Enabled = True
    End Sub

    ''' <summary>
    ''' Ends the double-click window and clears blockedEvent.
    ''' </summary>
    Private Sub TimDbleClick_Tick(sender As System.Object, e As EventArgs) Handles TimDbleClick.Tick
        TimDbleClick.Enabled = False
        blockedEvent = False
    End Sub
    Private Sub PicList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicList.MouseMove
        If e.Button = MouseButtons.Left Then
            ' The drag moves the list against the cursor, starting from the offset saved at
            ' release. With itop0 300, a press at Y 100 and the cursor now at Y 160, itop becomes
            ' 240.
            itop = itop0 - (e.Y - locdown.Y)
            If itop < 0 Then
                itop = 0
                itop0 = 0
            End If
            ' Rounds the bottom limit to a page boundary. With imax 9 (10 rows) and nlines 4 this
            ' is 10 - 4 + (4 - 2) = 8 rows, i.e. 8 * dalH. An empty list keeps the limit at 0.
            itopmax = Math.Max(0, imax + 1 - nlines + ((nlines - (imax + 1) Mod nlines) Mod nlines)) * dalH
            ' Both limits also reset itop0, so a drag that has hit an end restarts from that end.
            If itop > itopmax Then
                itop = itopmax
                itop0 = itop
            End If
            ' The scroll knob follows itop, scaled by vscfactor.
            FraVscKnob.Top = itop * vscfactor
            Call DoCurrent()
        End If
    End Sub

    Private Sub PicList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicList.MouseUp
        If e.Button = MouseButtons.Left Then
            locup = e.Location
            ' Saving itop here makes the next drag continue from the current position.
            itop0 = itop

            dmove = e.Location.Y - deltaY
            elapsed = MVT() - start
            ' Fling values are computed only for releases shorter than 0.8 MVT units and above a
            ' tiny floor, which keeps the division away from zero. A 120-pixel move in 0.4 gives
            ' speed 300 and dshift 120 * 300 * 300 / 300000 = 36.
            If elapsed < 0.8 And elapsed > 0.0000001 Then
                speed = dmove / elapsed
                dshift = dmove * speed * speed / 300000
                TimList.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only requests a repaint; all drawing happens in PicList_Paint.
    ''' </summary>
    Private Sub DoCurrent()
        PicList.Invalidate()
    End Sub

    ''' <summary>
    ''' Nothing is drawn while there is no view, while FraAlpha covers the list, or while nameField
    ''' is unset.
    ''' </summary>
    Private Sub PicList_Paint(sender As Object, e As PaintEventArgs) Handles PicList.Paint
        Dim ip As Integer
        Dim fich As String
        Dim cposlogi As Boolean
        Dim cposphys As Boolean
        Dim dRect As New Rectangle
        Dim sRect As New Rectangle
        Dim eRect As New Rectangle
        Dim cCateg As String
        Dim cVign As String
        Dim cDocu As String
        Dim cPath As String
        Dim cNom As String
        Dim urlName As String
        Dim res As String
        Dim im As Bitmap
        Dim n As Image
        Dim cPathTo As String
        Dim cPathFrom As String
        Dim nameasso As String
        Dim imapage As IMagickImage(Of UShort)
        Dim gx, gy, gw, gh As Integer
        Dim imagefrompdf As Bitmap

        cposlogi = False
        cposphys = False


        If dv Is Nothing Then
            Exit Sub
        End If

        If FraAlpha.Visible Then
            Exit Sub
        End If

        ' The first visible row is the whole part of itop / dalH. With itop 300 and dalH 128 that
        ' is row 2, so rows 2 to 2 + nlines are drawn, capped at imax.
        icur = IntPosPart(itop / dalH)
        If icur > icurmin Then cposlogi = True ' vers le haut
        If icur < icurmin Then cposphys = True
        icurmin = icur
        icurmax = icur + nlines
        If icurmin < 0 Then icurmin = 0
        If icurmax > imax Then icurmax = imax

        If nameField Is Nothing Then
            Exit Sub
        End If

        For ip = icurmin To icurmax
            dRect = New Rectangle(0, itop - ip * dalH, picW, picH)
            sRect = New Rectangle(0, 0, picW, picH)
            ' Each visible row is rebuilt on every paint. The old bitmap is disposed, and the
            ' selected row starts from imaclick while the others start from imacell.
            If ima(ip) IsNot Nothing Then ima(ip).Dispose()
            ima(ip) = Nothing
            If ip = iclick Then
                ima(ip) = imaclick.Clone
            Else
                ima(ip) = imacell.Clone
            End If

            ' The graphics, fonts, formats and brushes are created for each row and disposed at
            ' the end of the same iteration.
            Dim g As Graphics = Graphics.FromImage(ima(ip))
            Dim fnt As New Font("Arial", 8)
            Dim strFormat As StringFormat = New StringFormat()
            Dim strFormat2 As StringFormat = New StringFormat()
            Dim orangeBrush As SolidBrush = New SolidBrush(Color.Orange)
            Dim fnt2 As New Font("Arial", 18)
            Dim yellowBrush As SolidBrush = New SolidBrush(Color.Yellow)
            strFormat.Alignment = StringAlignment.Near
            strFormat2.Alignment = StringAlignment.Center
            cPath = SnN(dv(ip)("PATH"))

            cNom = SnN(dv(ip)("DDAT_NOM"))
            cCateg = SnN(dv(ip)("DDAT_CATEG"))
            ' The cached thumbnail is named by row position, not by document. An existing file for
            ' that index is reused without downloading again.
            cVign = tempFolder & "tempdocu_vignette_" & ip.ToString + ".jpg"
            ' Image and PDF entries use a prepared thumbnail named "thb_" plus the name without
            ' its extension plus ".jpg", so "plan.pdf" gives "thb_plan.jpg".
            If IsAmong(cCateg, "BMP§JPG§TIF§PNG§PDF") Then
                cDocu = "thb_" & Path.ChangeExtension(cNom, Nothing) & ".jpg"
                res = ""

                ' On "PG*" databases the thumbnail is downloaded only when no cached file exists.
                ' A failed download draws the generic icon with the category text instead.
                If dbMain Like "PG*" Then
                    If Not File.Exists(cVign) Then
                        urlName = serverHttp & "/quavonodocu/vignettes/" & cDocu
                        res = ActionDownloadFile(urlName, cVign)
                        If res <> "" Then
                            im = imaOtherdoc
                            eRect = New Rectangle(2, 2, 120, 120)
                            g.DrawImage(im, eRect)
                            eRect = New Rectangle(0, 40, 120, 40)

                            g.DrawString(cCateg, fnt2, orangeBrush, eRect, strFormat2)
                        End If
                    End If
                Else
                    cVign = BackSlashed(gDocuFolder) & "Vignettes\" & cDocu
                End If

                Try
                    ' Reading the bytes first leaves no lock on the file. Any failure, such as a
                    ' missing thumbnail, is swallowed and leaves the row as drawn so far.
                    im = New Bitmap(New MemoryStream(File.ReadAllBytes(cVign)))
                    eRect = New Rectangle(2, 2, 120, 120)
                    g.DrawImage(im, eRect)
                    im.Dispose()
                Catch ex As Exception

                End Try
            Else
                ' Web entries that point at an image or a PDF get a 120×120 thumbnail built
                ' locally once and saved as cVign.
                If cCateg = "WWW" And (IsImageFile(cNom) Or UCase(cNom) Like "*.PDF") Then

                    res = ""
                    If Not File.Exists(cVign) Then
                        cPathTo = tempFolder & "tempdocu_vignette.jpg"
                        res = ActionDownloadFile(cNom, cPathTo)
                        If res = "" Then
                            If IsImageFile(cNom) Then
                                n = New Bitmap(cPathTo)
                            End If
                            If UCase(cNom) Like "*.PDF" Then
                                nameasso = Replace(cPathTo, ".pdf", ".PNG")
                                nameasso = Replace(nameasso, ".PDF", ".PNG")
                                ' Only the first page of the PDF is rendered. Its transparency is
                                ' removed before it is written as PNG.
                                Using images As New MagickImageCollection()

                                    images.Read(cPathTo)


                                    For Each page As IMagickImage(Of UShort) In images

                                        page.Alpha(AlphaOption.Remove)
                                        page.Write(nameasso)
                                        Exit For
                                    Next
                                End Using ' also disposes the pages
                                n = New Bitmap(nameasso)
                            End If

                            'resize the image to new bitmap
                            Dim thumb As New Bitmap(120, 120)
                            ' ImageResize fills gx, gy, gw and gh, which place the picture inside
                            ' the 120×120 thumbnail.
                            ImageResize(120, n.Width, n.Height, gx, gy, gw, gh)

                            Using graphic As Graphics = Graphics.FromImage(thumb)
                                graphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                graphic.DrawImage(n, gx, gy, gw, gh)
                            End Using

                            ' Once the thumbnail is saved, the downloaded file and the PNG are
                            ' removed.
                            TryToKill(cPathTo)
                            thumb.Save(cVign, Imaging.ImageFormat.Jpeg)
                            n.Dispose()
                            thumb.Dispose()
                            TryToKill(nameasso)
                        Else
                            'Fichier interdit par site distant
                            im = imaOtherdoc
                            eRect = New Rectangle(2, 2, 120, 120)
                            g.DrawImage(im, eRect)
                            eRect = New Rectangle(0, 40, 120, 40)

                            g.DrawString(cCateg, fnt2, orangeBrush, eRect, strFormat2)
                            ' Saving here means later paints find a file and skip the download.
                            ' What is saved is imaOtherdoc alone, without the category text drawn
                            ' on the row.
                            im.Save(cVign, Imaging.ImageFormat.Jpeg)
                        End If
                    End If

                    Try
                        im = New Bitmap(cVign)
                        eRect = New Rectangle(2, 2, 120, 120)
                        g.DrawImage(im, eRect)
                        im.Dispose()
                        im = Nothing
                    Catch ex As Exception

                    End Try
                Else
                    ' Every other category shows the generic icon with its category name, and the
                    ' icon is also written to the row's cache file.
                    im = imaOtherdoc
                    eRect = New Rectangle(2, 2, 120, 120)
                    g.DrawImage(im, eRect)
                    eRect = New Rectangle(0, 40, 120, 40)

                    g.DrawString(cCateg, fnt2, orangeBrush, eRect, strFormat2)
                    im.Save(cVign, Imaging.ImageFormat.Jpeg)
                End If
            End If

            ' Text fills the column right of the thumbnail: the name at the top, LIBEL below it,
            ' and DDAT_TABRAD at the bottom right.
            eRect = New Rectangle(124, 4, 144, 40)
            cNom = SnN(dv(ip)("DDAT_NOM"))
            g.DrawString(cNom, fnt, orangeBrush, eRect, strFormat)

            eRect = New Rectangle(124, 44, 144, 80)
            cNom = SnN(dv(ip)("LIBEL"))
            g.DrawString(cNom, fnt, yellowBrush, eRect, strFormat)

            eRect = New Rectangle(232, 110, 40, 16)
            cNom = SnN(dv(ip)("DDAT_TABRAD"))
            g.DrawString(cNom, fnt, yellowBrush, eRect, strFormat)

            ' The source rectangle starts itop - ip * dalH pixels into the row bitmap. With itop
            ' 300 and dalH 128, row 3 starts at -84 and so appears 84 pixels down. Row 2 starts at
            ' 44, so its top 44 pixels are cut off.
            e.Graphics.DrawImage(ima(ip), sRect, dRect, GraphicsUnit.Pixel)
            g.Dispose()
            fnt.Dispose()
            fnt2.Dispose()
            strFormat.Dispose()
            strFormat2.Dispose()
            orangeBrush.Dispose()
            yellowBrush.Dispose()
        Next

    End Sub

    Private Sub TimList_Tick(sender As System.Object, e As EventArgs) Handles TimList.Tick
        ' The tick only turns the timer off.
        TimList.Enabled = False
    End Sub

    ''' <summary>
    ''' Walks indexes 0 to 10000 of ima, so ima needs at least 10001 slots. Bitmaps outside
    ''' icurmin..icurmax are disposed, except at index 0, which is always kept.
    ''' </summary>
    Private Sub FreeMemory()
        Dim ima0 As Integer
        For ima0 = 0 To 10000
            If ima0 < icurmin Or ima0 > icurmax Then
                If ima(ima0) IsNot Nothing And ima0 <> 0 Then
                    ima(ima0).Dispose()
                    ima(ima0) = Nothing
                End If
            End If
        Next
    End Sub
    Private Sub PicClose_Click(sender As System.Object, e As EventArgs) Handles PicClose.Click
        Close()
    End Sub

    Private Sub FrmMe_MouseDown(sender As System.Object, e As MouseEventArgs) Handles Me.MouseDown
        ' Stores the cursor's offset from the form's top-left corner in screen coordinates.
        ' MouseMove keeps that offset, so the form follows the cursor.
        X = MousePosition.X - Location.X
        Y = MousePosition.Y - Location.Y
    End Sub

    Private Sub FrmMe_MouseMove(sender As System.Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.Button = MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Location = newpoint
        End If
    End Sub

    Private Sub FrmDOCU_Paint(sender As System.Object, e As PaintEventArgs) Handles Me.Paint
        ' Draws a one-pixel border around the client area.
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' TxiTabRad chooses which form to open for the ID in TxiTabID. Any open instance of that form
    ''' is closed first, and DoEvents lets the close complete.
    ''' </summary>
    Private Sub TxiTabID_DoubleClick(sender As System.Object, e As EventArgs) Handles TxiTabID.DoubleClick
        MouseWait()

        Select Case TxiTabRad.Text
            Case "HABI"
                If fHABI IsNot Nothing Then
                    fHABI.Close()
                End If
                Application.DoEvents()
                ' The latest ID and name are stored, and the category ID is emptied, before the
                ' new form is created and shown.
                StoreParameter(myUserID, "HABILatestID", TxiTabID.Text, "")
                StoreParameter(myUserID, "HABILatestName", TxiNom.Text, "")
                StoreParameter(myUserID, "HABILatestCategID", "", "")
                fHABI = New FrmHABI
                fHABI.MdiParent = fMDI
                fHABI.Show()
                fHABI.BringToFront()
            Case "OBSE"
                If fOBSE IsNot Nothing Then
                    fOBSE.Close()
                End If
                Application.DoEvents()
                StoreParameter(myUserID, "OBSELatestID", TxiTabID.Text, "")
                StoreParameter(myUserID, "OBSELatestName", TxiNom.Text, "")
                StoreParameter(myUserID, "OBSELatestCategID", "", "")
                fOBSE = New FrmOBSE
                fOBSE.MdiParent = fMDI
                fOBSE.Show()
                fOBSE.BringToFront()
            Case "SITE"
                If fSITE IsNot Nothing Then
                    fSITE.Close()
                End If
                Application.DoEvents()
                StoreParameter(myUserID, "SITELatestID", TxiTabID.Text, "")
                StoreParameter(myUserID, "SITELatestName", TxiNom.Text, "")
                StoreParameter(myUserID, "SITELatestCategID", "", "")
                fSITE = New FrmSITE
                fSITE.MdiParent = fMDI
                fSITE.Show()
                fSITE.BringToFront()
            Case "TAXO"
                If fTAXO IsNot Nothing Then
                    fTAXO.Close()
                End If
                Application.DoEvents()
                StoreParameter(myUserID, "TAXOLatestID", TxiTabID.Text, "")
                StoreParameter(myUserID, "TAXOLatestName", TxiNom.Text, "")
                StoreParameter(myUserID, "TAXOLatestCategID", "", "")
                fTAXO = New FrmTAXO
                fTAXO.MdiParent = fMDI
                fTAXO.Show()
                fTAXO.BringToFront()
        End Select
        ' For any other TxiTabRad value nothing opens, but the wait cursor is still restored.
        MouseBack()
    End Sub

End Class
