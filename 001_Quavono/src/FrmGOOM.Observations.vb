' Builds map overlay text from the extract open in either the observation form or the COBS form,
' then points the embedded web map at its page so it reloads. Both buttons lead to one routine: it
' re-queries the extract with coordinate columns when they are missing, sorts rows on a text
' latitude–longitude key and emits one marker record per group of rows at the same coordinates.
' For the observation form it also adds presence-zone polygon and centroid records. Records are
' '#'-prefixed, '§'-separated strings. Each run first folds the previous set into the accumulated
' strings, then keeps its own set as the "last" one.
Imports System.Text
Imports System.Threading

Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Option 1: both a marker and a non-blank legend are required before building the set.
    ''' </summary>
    Private Sub CmdObse_Click(sender As Object, e As EventArgs) Handles CmdObse.Click
        If CboMarker.Text = "" Or Trim(TxtLegend.Text) = "" Then
            MsgBox("Sélectionner un marqueur et inscrire une légende", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If

        CmdObseClick()

    End Sub

    Private Sub CmdObse2_Click(sender As Object, e As EventArgs) Handles CmdObse2.Click
        ' Option 2 : marqueurs et légende automatiques, sans choix préalable.
        CmdObseClick()
    End Sub

    ''' <summary>
    ''' The observation form takes precedence when both forms are open; with neither open, the
    ''' pending set is discarded.
    ''' </summary>
    Private Sub CmdObseClick()

        Dim t As String
        Dim x As String
        Dim y As String
        Dim xxx As String
        Dim w As String
        Dim z As String
        Dim zz As String
        Dim i As Integer = Nothing
        Dim ii As Integer
        Dim r As Integer
        Dim rr As Integer
        Dim rrr As Integer
        Dim dt As New DataTable
        Dim dv As DataView
        Dim z_dt As New DataTable
        Dim z_dv As DataView
        Dim z_row As DataRow
        Dim zFound As Integer
        Dim sb As New Text.StringBuilder
        Dim c As String = ""
        Dim taxo As String = ""
        Dim s As String
        Dim sq As String
        Dim slat As String
        Dim slon As String
        Dim gotClipboard As Boolean
        Dim doReq As Boolean
        Dim valLatD As Double
        Dim valLonD As Double
        Dim nn As Integer
        Dim modulo As Integer

        ' The previous run's set joins the accumulated chain only here, at the start of the next
        ' run, so this run's output stays separate in the "last" variables until then.
        obseToWeb += lastobseToWeb
        obseLegend += lastobseLegend

        FraCommand.Size = PicCommand.Size
        If fOBSE IsNot Nothing Then
            MouseWait()

            ' The copied table is used as it is unless the SQL lacks the coordinate columns or
            ' join, in which case it is rebuilt below from the same SELECT/FROM/WHERE parts.
            dt = fOBSE.tName.Copy
            x = fOBSE.selectSQL
            y = fOBSE.fromSQL
            w = fOBSE.whereSQL

            If InStr(x, "OGLL_LAT") = 0 Or InStr(y, "JOIN TMP_OGLL") = 0 Then

                gotClipboard = False
                doReq = False

                ' For this extract type the clipboard is read. If it starts with "INSEE",
                ' SITE_COMMUNE_CHOI_ID is added to the SELECT.
                If LastBracketPair(fOBSE.CboExtract.Text) Like "CRITPRESSP*" Then
                    gotClipboard = True
                    c = Clipboard_GetText()
                    If c Like "INSEE*" Then
                        doReq = True
                        If Not x Like "*SITE_COMMUNE_CHOI_ID*" Then
                            x += ",SITE_COMMUNE_CHOI_ID"
                        End If
                    End If
                    If c Like "SITE_ID*" Then
                        doReq = True
                    End If
                End If

                ' DeduplicatedCsChain removes columns already present, so appending the full list
                ' is harmless when some were already selected.
                x += ACF("OGLL_LAT,OGLL_LON,SGLL_LAT,SGLL_LON,OBSE_NOMBRE,OBSE_ZP_ID")
                x = DeduplicatedCsChain(x)
                y = PlusJoinClause(y, " LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID")
                y = PlusJoinClause(y, " LEFT JOIN TMP_SGLL ON OBVEVIO_SITE.SITE_ID = TMP_SGLL.SGLL_SITE_ID")

                If gotClipboard Then
                    gClipboard = Clipboard_GetText()
                End If

                ' gotClipboard is passed through, and gClipboard was refreshed just before, so the
                ' query builder can use the clipboard content.
                t = ActionMakeDataTable(dbMain, dt, x, y, w, "OBSE_ID", 0, gotClipboard, True)
            End If

            ' LLSORT is the exact lat/lon text. Sorting on it puts observations at identical
            ' coordinates on adjacent rows, which the grouping loop relies on.
            dt.Columns.Add("LLSORT")

            For r = 0 To dt.Rows.Count - 1
                dt.Rows(r).Item("LLSORT") = SnN(dt.Rows(r).Item("OGLL_LAT")) & " " & SnN(dt.Rows(r).Item("OGLL_LON"))
            Next
            dv = New DataView(dt, "", "LLSORT", DataViewRowState.CurrentRows)

            ' create an empty table for ZP
            z_dt.Columns.Add("ZP")
            ' Holds the zone ids already emitted, so each zone's polygon and centroid are written
            ' once per run.
            z_dv = z_dt.DefaultView
            z_dv.Sort = "ZP"

            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = True
            fMDI.Refresh()

            nn = dv.Count
            ' The division gives a Double that is stored in an Integer, so the progress bar
            ' updates about 500 times. For example, 1200 rows give 2.4, stored as 2; 100 rows give
            ' 0.2, raised to 1, so every row updates.
            modulo = Math.Max(1, nn / 500)
            rrr = 0
            rr = 0

            ' rr counts rows in the current run of equal LLSORT values, and i counts emitted
            ' groups.
            For r = 0 To dv.Count - 1

                rr = rr + 1

                ' An empty key for the last row forces the final group to be emitted.
                If r < dv.Count - 1 Then
                    xxx = SnN(dv(r + 1).Item("LLSORT"))
                Else
                    xxx = ""
                End If

                z = ""

                ' A run ends when the next key differs. The label uses only this last row's date,
                ' taxon and id. For example, three rows at one point give one record tagged "(3
                ' obs. superposées)".
                If SnN(dv(r).Item("LLSORT")) <> xxx Then
                    valLatD = Val(SnN(dv(r).Item("OGLL_LAT")))
                    valLonD = Val(SnN(dv(r).Item("OGLL_LON")))
                    i = i + 1
                    c = ""
                    If rr > 1 Then
                        c = "(" & rr & " obs. superposées)"
                    End If
                    taxo = SnN(dv(r).Item("TAXO_LATIN_C"))
                    taxo = Replace(taxo, "#", "")
                    ' A 35-character name is cut to its first 30 characters plus "...".
                    If Len(taxo) > 30 Then
                        taxo = Mid(taxo, 1, 30) & "..."
                    End If
                    z = Mid(DisplayedDate(SnN(dv(r).Item("OBSE_DATE"))), 1, 10) & " - " & taxo & "  " & SnN(dv(r).Item("OBSE_NOMBRE")) & " indiv. " & c & " o=" & SnN(dv(r).Item("OBSE_ID"))
                    z = EnsureOKForHtml(z)
                    ' '#' and '§' delimit records and fields in the output chain, so they are
                    ' stripped from the label.
                    z = Replace(z, "#", "")
                    z = Replace(z, "§", "")
                    ' Field order is type, label, marker key, two empty fields, then "LATLON" and
                    ' the coordinates with longitude first, each formatted to 10 decimals.
                    sb.Append("#OB§" & z & "§" & markerKey & "§" & "§§" & "LATLON§" & EnsureDot(Format(valLonD, "0.0000000000")) & " " & EnsureDot(Format(valLatD, "0.0000000000")))
                    rr = 0
                End If
                ' Zone handling runs for every row, not only at group ends. An empty or zero id
                ' means no zone.
                zz = LnN(dv(r).Item("OBSE_ZP_ID")).ToString
                If zz <> "" And zz <> "0" Then
                    zFound = z_dv.Find(zz)
                    '  zz appears to be not yet in z_dv
                    If zFound = -1 Then
                        ' idem : not yet in z_dt
                        '  create a row
                        z_row = z_dt.NewRow
                        '  fill fields
                        z_row("ZP") = zz
                        z_dt.Rows.Add(z_row)
                        '  add found zone
                        '  - reset z_dv
                        z_dv = z_dt.DefaultView
                        z_dv.Sort = "ZP"
                        ' have to add location (centroid) record (type OZ)
                        ' that will provide the description for a (sort of)
                        ' 'hidden zone' (a first time) :
                        ' ( query from goo_modlib )
                        s = "SELECT SITE_POLY FROM OBVEVIO_SITE"
                        sq = "SITE_ID = " & zz
                        ' Fetches the polygon text of the site whose id is the zone id. It becomes
                        ' the geometry of the #ZP record.
                        s = ActionScalar(dbMain, s, sq, True)
                        valLatD = Val(SnN(dv(r).Item("SGLL_LAT")))
                        valLonD = Val(SnN(dv(r).Item("SGLL_LON")))
                        sb.Append("#ZP§" & "Zone de présence s= " & zz & "§" & "§" & "§§" & s)
                        ' The centroid marker uses this row's site coordinates (SGLL), not the
                        ' observation coordinates.
                        sb.Append("#OZ§" & "Zone de présence s= " & zz & " (centroïde)§" & "§" & "§§" & "LATLON§" & EnsureDot(Format(valLonD, "0.0000000000")) & " " & EnsureDot(Format(valLatD, "0.0000000000")))

                    End If
                End If

                rrr += 1
                ' Progress is computed as 100*rrr/nn and capped at 100, so rounding cannot push it
                ' past the bar's maximum.
                If rrr Mod modulo = 0 Then
                    fMDI.ProPCent.Value = Math.Min(100 * rrr / nn, 100)
                    fMDI.ProPCent.Refresh()
                End If

            Next

            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = False
            fMDI.ProPCent.Refresh()

            MDIMsg(i.ToString & " groupes pour " & dv.Count.ToString & " observations", "")
            ' Blocks the UI thread for two seconds so the group count stays readable.
            Thread.Sleep(2000)

            ' prepare lastobseLegend/Web

            lastobseLegend = "<tr><td><img src='/icons/" & markerKey & ".png'></td><td>" & TxtLegend.Text & "</td></tr>"
            ' The new legend row and records are kept only as the "last" set. The chain sent to
            ' the map is all earlier legends plus this one in a single table, followed by earlier
            ' records and then these.
            lastobseToWeb = sb.ToString

            ' insert (put lastobseLegend 'in front of') obseLegend

            chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") + obseToWeb + lastobseToWeb

            ' Assigning the URL makes the map page reload and pick up chainToWeb.
            WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm

            ' changes to status bar

            nobseSets += 1
            LblNObseSets.Text = nobseSets.ToString

            ' The stored setting name differs between the observation branch and the COBS branch.
            SaveI("GoomObseSet")

            ' END OBSERVED SPECIES

        ElseIf fCOBS IsNot Nothing Then

            MouseWait()

            dt = fCOBS.tName.Copy
            x = fCOBS.selectSQL
            y = fCOBS.fromSQL
            w = fCOBS.whereSQL

            ' The re-query key combines COBS_BASEID and COBS_ID. This branch has no zone handling.
            If InStr(x, "COBS_LAT") = 0 Or InStr(x, "COBS_LON") = 0 Then
                x += ACF("COBS_LAT,COBS_LON,COBS_NOMBRE")
                x = DeduplicatedCsChain(x)
                t = ActionMakeDataTable(dbMain, dt, x, y, w, "COBS_BASEID,COBS_ID", 0, False, True)
            End If

            dt.Columns.Add("LLSORT")

            For r = 0 To dt.Rows.Count - 1
                ' The first two characters of each coordinate string are dropped before building
                ' the key. The same cut is applied when parsing the values at the group end.
                dt.Rows(r).Item("LLSORT") = Mid(SnN(dt.Rows(r).Item("COBS_LAT")), 3, 255) & " " & Mid(SnN(dt.Rows(r).Item("COBS_LON")), 3, 255)
            Next
            dv = New DataView(dt, "", "LLSORT", DataViewRowState.CurrentRows)

            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = True
            fMDI.Refresh()

            nn = dv.Count
            modulo = Math.Max(1, nn / 500)
            rrr = 0
            ii = 0
            rr = 0

            For r = 0 To dv.Count - 1
                rr = rr + 1

                If r < dv.Count - 1 Then
                    xxx = SnN(dv(r + 1).Item("LLSORT"))
                Else
                    xxx = ""
                End If

                ' when next row is different from current one...

                If SnN(dv(r).Item("LLSORT")) <> xxx Then
                    ' sign as new point(s) :
                    ' real latlongs in addition to LLSORT (exact string)
                    ' are reperated for displaying purposes
                    ' (cf case of stations, where C_LATLON.STAT_LATLON_DEP is exact on string but null on numeric)
                    slat = SnN(dv(r).Item("COBS_LAT"))
                    slon = SnN(dv(r).Item("COBS_LON"))
                    ' The numeric values come from the same strings as the sort key, so grouped
                    ' rows share displayed coordinates.
                    valLatD = Val(Mid(slat, 3, 255))
                    valLonD = Val(Mid(slon, 3, 255))
                    i = i + 1
                    c = ""
                    If rr > 1 Then
                        c = "(" & rr & " obs. superposées)"
                    End If
                    taxo = SnN(dv(r).Item("TAXO_LATIN_C"))
                    taxo = Replace(taxo, "#", "")
                    If Len(taxo) > 30 Then
                        taxo = Mid(taxo, 1, 30) & "..."
                    End If
                    ' The id in the label joins COBS_BASEID and COBS_ID with '¶'.
                    z = Mid(DisplayedDate(SnN(dv(r).Item("COBS_DATE"))), 1, 10) & " - " & taxo & "  " & SnN(dv(r).Item("COBS_NOMBRE")) & " indiv. " & c & " o=" & SnN(dv(r).Item("COBS_BASEID")) & "¶" & LnN(dv(r).Item("COBS_ID")).ToString
                    z = EnsureOKForHtml(z)
                    z = Replace(z, "#", "")
                    z = Replace(z, "§", "")
                    sb.Append("#OB§" & z & "§" & markerKey & "§" & "§§" & "LATLON§" & EnsureDot(Format(valLonD, "0.0000000000")) & " " & EnsureDot(Format(valLatD, "0.0000000000")))
                    rr = 0
                End If

                rrr += 1
                If rrr Mod modulo = 0 Then
                    fMDI.ProPCent.Value = Math.Min(100 * rrr / nn, 100)
                    fMDI.ProPCent.Refresh()
                End If

            Next

            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = False
            fMDI.ProPCent.Refresh()

            MDIMsg(i.ToString & " groupes pour " & dv.Count.ToString & " observations", "")
            Thread.Sleep(2000)

            ' prepare lastobseLegend/Web

            lastobseLegend = "<tr><td><img src='/icons/" & markerKey & ".png'></td><td>" & TxtLegend.Text & "</td></tr>"
            lastobseToWeb = sb.ToString

            ' insert (put lastobseLegend 'in front of') obseLegend

            chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") + obseToWeb + lastobseToWeb

            WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm

            ' changes to status bar

            nobseSets += 1
            LblNObseSets.Text = nobseSets.ToString

            ' As in the observation branch, the set stays pending in the "last" variables until
            ' the next run folds it in.
            SaveI("GoomCobsSet")

        Else

            ' The accumulation already ran at the top of this call. Clearing the pending set stops
            ' the next call from adding it a second time.
            lastobseToWeb = ""
            lastobseLegend = ""
            MsgBox("Il faut ouvrir OBSERVATIONS ou COBS et effectuer l'extrait voulu !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub

        End If

    End Sub

End Class
