' Shared module routines that count observation rows in remote PostgreSQL databases over SSH and
' handle images: extension checks, JPEG downsizing, encoder lookup and MIME sniffing. They also
' assemble an HTML species page with sound, photos and a 66-pixel thumbnail, fetch a GBIF species
' key, and convert between WGS84 degrees and Lambert-93 metres, including named grid cells and
' their polygons. Most routines read module globals such as serverHttp, myVPSConn, gOKWebDocs and
' the gGrid arrays. Once GetWebDocs sets gOKWebDocs to False, every later call returns at once.
Option Strict Off
Option Explicit On

Imports C1.C1Excel
Imports Ionic.Zip
Imports Renci.SshNet
Imports C1.Win.C1List
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Windows.Forms.AxHost
Imports System.Drawing.Drawing2D
Imports System.Net.Mail

Partial Module ModLib
#Region "Start"

    ''' <summary>
    ''' Reads C:\temp\crondump.txt line by line and handles only lines starting with "$db = ". For
    ''' each usable line it opens one SSH session and counts OBVEVIO_OBSE rows with psql. It writes
    ''' "database, schema, count" as tab-separated lines to C:\temp\pgobscounter.txt, followed by a
    ''' TOTAL line, and shows the total in a message box.
    ''' </summary>
    Public Sub PgObsCounter()
		'compte les observations de chaque table OBVEVIO_OBSE

		Dim pos, pos0, i1, i2, i3, totcount As Integer, txt, ligne, stxt, dbase, maintable, ssh As String
		Dim sshw As String = ""
		Dim sshd As String = ""
		Dim sshu As String = ""
		Dim sshp As String = ""
		Dim sshport As Integer = 0
		Dim ssherr As String
		Dim vmsg As String = ""
		Dim ssbonnecommande As Boolean

		' Fills host, user, password and port from myVPSConn; sshd is then replaced by the
		' database name parsed from each line.
		DecodeSSHConnection(myVPSConn, sshw, sshd, sshu, sshp, sshport, ssherr)
		Dim dbinput = New System.IO.StreamReader("C:\temp\crondump.txt", System.Text.Encoding.UTF8)
		Dim dboutput = New System.IO.StreamWriter("C:\temp\pgobscounter.txt", False, System.Text.Encoding.UTF8)
		Try
			totcount = 0
			Do While dbinput.Peek > - 1
				ssbonnecommande = True
				ligne = Trim(dbinput.ReadLine)
				If ligne Like "$db = *" Then
					pos0 = InStr(ligne, "';")
					' Position 8 follows the 7 characters of "$db = '", so "$db = 'base1';..."
					' gives pos0 = 13 and dbase = "base1".
					dbase = Mid(ligne, 8, pos0 - 8)
					i1 = InStr(ligne, "-Fp")
					i2 = InStr(i1, ligne, " -n ")
					i3 = InStr(i2, ligne, " | gzip")
					txt = Mid(ligne, i1 + 4, i2 - i1 - 4)
					stxt = Mid(ligne, i2 + 4, i3 - i2 - 4)
					' When the -Fp part refers to $db, the quoted name is the database and the -n
					' value is the schema, and only schema "serenabase" is counted. Otherwise the
					' -Fp text is the database and the quoted name is the schema.
					If txt Like "*$db*" Then
						sshd = dbase
						maintable = stxt
						If stxt <> "serenabase" Then
							ssbonnecommande = False
						End If
					Else
						sshd = txt
						maintable = dbase
					End If
					' The names are pasted into a shell command and an SQL statement, so only
					' letters, digits, underscore (and hyphen for the database) are allowed. Any
					' other line is skipped.
					If ssbonnecommande And Not (Regex.IsMatch(sshd, "^[A-Za-z0-9_\-]+$") And Regex.IsMatch(maintable, "^[A-Za-z0-9_]+$")) Then
						ssbonnecommande = False
					End If
					If ssbonnecommande Then
						Using oConnectionInfo = New PasswordConnectionInfo(sshw, sshport, sshu, sshp)
							Using sshclient = New SshClient(oConnectionInfo)
								sshclient.Connect()
								' The '$' wrapping lets TagParsing pick the count out of psql's
								' table output.
								ligne = "SELECT '$' || COUNT(*) || '$' FROM " + maintable + ".OBVEVIO_OBSE;"
								ssh = "cd /tmp; sudo -u postgres psql -d " + sshd + " -c " + Chr(34) + ligne + Chr(34) + " "
								Using cmd = sshclient.CreateCommand(ssh)
									cmd.Execute()
									ssh = cmd.Result
									Dim irow = 0
									ssh = TagParsing(ssh, "$", "$", 1, pos, False, irow)
									dboutput.WriteLine(sshd + vbTab + maintable + vbTab + ssh)
									' Val turns an empty or non-numeric result into 0, so the
									' total keeps adding up.
									totcount += Val(ssh)
									' Anything psql writes to stderr is shown through MDIMsg once
									' per database.
									Dim eread = New System.IO.StreamReader(cmd.ExtendedOutputStream)
									ssh = Trim(eread.ReadToEnd())
									If ssh <> "" Then
										vmsg &= ssh + vbNewLine
										MDIMsg(ssh, "")
									End If
								End Using
								sshclient.Disconnect()
							End Using
						End Using
					End If
				End If
			Loop
			dboutput.WriteLine("TOTAL" + vbTab + vbTab + totcount.ToString)
		Finally
			' Both files are closed even when an SSH call throws; the exception then propagates
			' and the total box is not shown.
			dbinput.Close()
			dboutput.close()
		End Try

		MsgBox(totcount, MsgBoxStyle.Information, "TOTAL")
	End Sub

#End Region

#Region "Primaire"

	''' <summary>
	''' Upper-cases the name so the check ignores case, and accepts only .BMP, .JPG, .PNG and .TIF
	''' endings. For example, ".jpeg" gives False.
	''' </summary>
	Public Function IsImageFile(ByVal sVar As String) As Boolean
		Dim sTemp As String
		IsImageFile = False
		sTemp = UCase(sVar)
		If (sTemp Like "*.BMP") Or (sTemp Like "*.JPG") Or (sTemp Like "*.PNG") Or (sTemp Like "*.TIF") Then IsImageFile = True
	End Function

	''' <summary>
	''' Writes a resized JPEG to newpath at quality 96. Both sides are scaled by sqrt(512000 / file
	''' size) × 0.964, because encoded size grows roughly with pixel area. For a 2,048,000-byte
	''' 4000×3000 file the factor is 0.5 × 0.964 = 0.482, giving 1928×1446. Returns "" on success or
	''' "$$$ERROR$$$" on any exception.
	''' </summary>
	Public Function ReduceJpegTo500k(ByVal sPath As String, ByRef newpath As String) As String
		Dim lht, lwd As Integer
		Dim bmp As Drawing.Bitmap
		Dim newWidth, newHeight As Double
		Const maxLength As Double = 512000 '500ko
		Dim sz, ratio As Double
		Dim codec As ImageCodecInfo
		Dim param As EncoderParameters
		Dim pa As EncoderParameter
		Dim resizedbmp As Bitmap
		Dim ofi As System.IO.FileInfo
		ofi = My.Computer.FileSystem.GetFileInfo(sPath)
		ReduceJpegTo500k = ""
		Try
			Call TryToKill(newpath)
			bmp = New Bitmap(sPath)
			lwd = bmp.Width
			lht = bmp.Height
			newWidth = lwd
			newHeight = lht
			sz = ofi.Length
			ratio = Math.Sqrt(maxLength / sz)
			lwd = newWidth * ratio * 0.964
			lht = newHeight * ratio * 0.964
			codec = GetEncoder(ImageFormat.Jpeg)
			Dim uqe As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
			param = New EncoderParameters(1)
			pa = New EncoderParameter(uqe, 96L)
			param.Param(0) = pa
			resizedbmp = New Bitmap(lwd, lht)
			Using grph = Graphics.FromImage(resizedbmp)
				grph.InterpolationMode = InterpolationMode.HighQualityBicubic
				grph.DrawImage(bmp, 0, 0, lwd, lht)
			End Using
			resizedbmp.Save(newpath, codec, param)
			bmp.dispose
			resizedbmp.dispose
		Catch ex As Exception
			ReduceJpegTo500k = "$$$ERROR$$$"
		Finally
			If bmp IsNot Nothing Then bmp.Dispose()
			If resizedbmp IsNot Nothing Then resizedbmp.Dispose()
		End Try
	End Function

	''' <summary>
	''' CLng(Val(...)) keeps the SQL condition numeric; non-numeric input becomes TAXO_ID = 0.
	''' </summary>
	Public Function CdnomFromTaxoid(ByVal vtaxoid As String) As String

		CdnomFromTaxoid = ""
        Return ActionScalar("JETMDBTAXO", "SELECT TAXO_MNHN_ID FROM OBVEVIO_TAXO", "TAXO_ID = " + CLng(Val(vtaxoid)).ToString, True)

    End Function

	''' <summary>
	''' Builds an HTML page in dochtm from an optional sound clip, a link to an image search, local
	''' photo rows and og:image photos of the INPN species page. It also sets newbmp to a 66×66
	''' thumbnail of the first photo. "§" stands in for double quotes throughout and is replaced at
	''' the end.
	''' </summary>
	Public Sub GetWebDocs(ByRef scdnom As String, ByRef staxoID As String, ByRef slatin As String, ByRef newbmp As Drawing.Bitmap, ByRef dochtm As String)
		Dim i1, i3 As Integer
		Dim txt As String
		' Hors connexion, pas de documentation en ligne (ni signal d'arrêt, ni INPN)
		If Not ConnectionIsActive Then Exit Sub
		' A remote signal file containing STOPINPN turns web documentation off for the rest of the
		' session.
		Dim wwwdoc As String = GetWebData(serverHttp & "/util2/zentadex_signal_StopINPN.txt", "")
		If wwwdoc Like "*STOPINPN*" Then gOKWebDocs = False
		If Not gOKWebDocs Then Exit Sub
		Try
			Dim rdr As IO.StringReader
			Dim line, stg, doc As String
			Dim stopo, nomfich, tmpimg, doctxt As String
			Dim ssbonnecommande, isnew As Boolean
			Dim i, j, k As Integer
			Dim ix, iy, iw, ih As Integer

			txt = ""
			dochtm = ""
			stopo = ""
			If scdnom = "" Then Exit Sub
			doctxt = GetWebData("https://inpn.mnhn.fr/espece/cd_nom/" + scdnom, "")
			' When the page contains this marker, the feature is switched off and the user is
			' warned once.
			If doctxt Like "*§§§UNREACHABLE§§§*" Then
				gOKWebDocs = False
				Msgbox("Blocage : documentation en images non disponible / mise à l'arrêt", MsgBoxStyle.Exclamation, "PROBLÈME ACCÈS SITE INPN")
				Exit Sub
			End If
			' Lowercasing makes the og:image search case-insensitive, but it also lowercases the
			' photo URLs taken from the page.
			doctxt = LCase(doctxt)
			i1 = 1
			dochtm = "<!DOCTYPE html PUBLIC §-//W3C//DTD XHTML 1.0 Strict//EN§" + vbNewLine
			dochtm += "§http://www.w3.org/TR/xhtml1/DTD/xhtml1-strict.dtd§>" + vbNewLine
			dochtm += "<html xmlns = §http://www.w3.org/1999/xhtml§ >" + vbNewLine
			dochtm += "<head><meta http-equiv=§Content-Type§ content=§text/html; charset=iso-8859-1§/>" + vbNewLine
			dochtm += "<style type=§text/css§> img {max-width: 100%;height: auto;} " + vbNewLine
			dochtm += "#alamy  {float: right;} </style></head>" + vbNewLine
			dochtm += "<body  bgcolor = #CDAE8C link=yellow alink=yellow vlink=yellow  >"
			' Each line is "taxon id<TAB>path". The first line whose id equals staxoID adds one
			' audio element, and the loop then stops.
			doc = GetWebData(serverHttp & "/util2/chant_mp3_2.txt", "")
			rdr = New IO.StringReader(doc)
			Do
				line = rdr.ReadLine
				Dim lbox1 = Split(line, vbTab)
				If line Is Nothing Then
					Exit Do
				Else
					If lbox1(0) = staxoID Then
						dochtm &= "<audio title=§lien vers site web 'chant-oiseaux'§ controls>" + vbNewLine
						dochtm &= "<source src=§https://www.chant-oiseaux.fr" + System.Net.WebUtility.HtmlEncode(lbox1(1)) + "§ type=§audio/mpeg§>" + vbNewLine
						dochtm &= "</audio>" + vbNewLine
						Exit Do
					End If
				End If
			Loop
			rdr.Close()

			' Keeps the first two words of the Latin name. "Parus major Linnaeus" gives spaces at
			' 6 and 12, so the result is "Parus major". The added trailing space also lets a
			' one-word name pass whole.
			i1 = InStr(slatin, " ")
			Dim slat As String = slatin & " "
			i1 = InStr(i1 + 1, slat, " ")
			doc = TrimAllSpaces(Mid(slat, 1, i1 - 1))
			stg = Uri.EscapeDataString(TrimAllSpaces(doc))
			doc = serverHttp & "/biosearch.htm?q=" & stg
			doc = "<div id=goom title=§Photos ex recherche Google§ align=§right§ onclick = §window.location='" + doc + "';§style=§width:500px;cursor:pointer;color:white;font-size:14px;font-family:'verdana';font-weight:bold;text-align:center;§ onmouseover = §this.style.backgroundColor= '#993333';§ onmouseout=§this.style.backgroundColor='#CDAE8C';§ >(cliquer ici pour des photos issues d'une recherche Google)</div><br>"
			dochtm &= doc

			' recherche photos dans OBVEVIO_DDAT
			Dim sql, limit, psq, ordby As String
			Dim tabdat As New DataTable
			sql = "DDAT_NOM"
			psq = "OBVEVIO_DDAT"
			' Takes WWW-category rows for this taxon whose name ends in .JPG in any case.
			limit = "DDAT_CATEG = 'WWW' AND DDAT_TAB_ID = " + CLng(Val(staxoID)).ToString + " AND " + FnSQLUCaseTrim(dbmain, "DDAT_NOM") + " LIKE '%.JPG'"
			ordby = ""
			j = 0
			ssbonnecommande = False
			isnew = True
			doc = ActionMakeDataTable(dbmain, tabdat, sql, psq, limit, ordby, j, ssbonnecommande, isnew)
			If tabdat.Rows.Count > 0 Then
				For i = 0 To tabdat.Rows.Count - 1
					doc = SnN(tabdat.Rows(i)("DDAT_NOM"))
					' The first local photo becomes the thumbnail source.
					If i = 0 Then txt = doc
					dochtm &= "<br><div><img src=§" + System.Net.WebUtility.HtmlEncode(doc) + "§ border=0 ></div>" + vbNewLine
				Next
			End If

			' recherche photos dans www.inpn.mnhn.fr
			tmpimg = ""
			For i = 1 To 99
				' Each search restarts 10 characters past the previous match position.
				i1 = InStr(i1 + 10, doctxt, "<meta property=" + Chr(34) + "og:image" + Chr(34) + " content=" + Chr(34))
				If i1 = 0 Then Exit For
				' 35 is the length of <meta property="og:image" content=", so the slice starts at
				' the URL itself.
				stg = Mid(doctxt, i1 + 35, 128)
				i3 = InStr(stg, ".jp")
				If i3 = 0 Then Exit For
				' A following "e" means ".jpeg", so 5 extension characters are kept; otherwise 4
				' are kept, for ".jpg".
				nomfich = Mid(stg, i3 + 3, 1)
				If nomfich = "e" Then
					doc = Mid(stg, 1, i3 + 4)
				Else
					doc = Mid(stg, 1, i3 + 3)
				End If
				' Keeps the text after "uploads". This is what the img tag uses and what may be
				' downloaded later.
				k = InStr(doc, "uploads", CompareMethod.Binary) + 7
				tmpimg = Mid(doc, k, Len(doc) - k + 1)

				stg = ""
				' Scans back up to 30 characters for the last "/" to get the file stem; without
				' one, the loop at 270 stops.
				For j = i3 To i3 - 30 Step -1
					nomfich = Mid(doc, j, 1)
					If nomfich = "/" Then
						stopo = Mid(doc, j + 1, i3 - j - 1)
						Exit For
					End If
				Next
				' An INPN photo is used for the thumbnail only when no local photo was found.
				If i = 1 And txt = "" Then txt = tmpimg
				dochtm &= "<br><div><img src=§" + System.Net.WebUtility.HtmlEncode(tmpimg) + "§ border=0 ></div>" + vbNewLine
				If stopo = "" Then Exit For
			Next i

			dochtm &= "</body></html>"
			dochtm = Replace(dochtm, "§", Chr(34))

			' ImageResizeCrop supplies the offset and size that fit the downloaded picture into
			' the 66-pixel square.
			If txt <> "" Then
				Dim wc = New System.Net.WebClient
				Dim bytes As Byte() = wc.DownloadData(txt)
				Dim ms = New System.IO.MemoryStream(bytes)
				Dim bmp As System.Drawing.Bitmap
				bmp = New System.Drawing.Bitmap(ms)
				newbmp = New System.Drawing.Bitmap(66, 66)
				Call ImageResizeCrop(66, bmp.Width, bmp.Height, ix, iy, iw, ih)
				Using grph = Graphics.FromImage(newbmp)
					grph.InterpolationMode = InterpolationMode.HighQualityBicubic
					grph.DrawImage(bmp, ix, iy, iw, ih)
				End Using
				bmp.Dispose()
			Else
				' With sound but no photo, the thumbnail is a play icon.
				If InStr(dochtm, "</audio") > 0 Then
					Dim wc = New System.Net.WebClient
					Dim bytes As Byte() = wc.DownloadData(serverHttp & "/v2/playsound.jpg")
					Dim ms = New System.IO.MemoryStream(bytes)
					newbmp = New System.Drawing.Bitmap(ms)
				End If
			End If
		Catch ex As Exception
			' Any failure, including a download, returns an empty page and shows the error.
			dochtm = ""
			exMsg = ErrExplain("ModLib GetWebDocs", ex.Message, ex.StackTrace, "")
			MDIMsg(exMsg, "")
		End Try

	End Sub

	Public Sub GetWebSounds(ByRef scdnom As String, ByRef latin As String, ByRef mp3 As String)
		Dim pos1, pos2 As Integer
		Dim doc As String

		Try
			If scdnom = "" Then Exit Sub
			Dim wwwpath = "https://www.chant-oiseaux.fr/" + scdnom + "/"
			Dim src = GetWebData(wwwpath, "")
			src = LCase(src)
			pos1 = 1

			' "latin"> is 8 characters, so doc starts right after that tag. Errors are caught and
			' ignored.
			pos1 = InStr(pos1 + 10, src, Chr(34) + "latin" + Chr(34) + ">")
			doc = Mid(src, pos1 + 8, 128)
			pos2 = InStr(doc, "<")
			wwwpath = Mid(doc, pos2 + 3, 1)

		Catch ex As Exception

		End Try
	End Sub


	''' <summary>
	''' Matches by FormatID against the format's Guid and returns Nothing when no installed encoder
	''' matches.
	''' </summary>
	Public Function GetEncoder(ByVal format As ImageFormat) As ImageCodecInfo

		Dim codecs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()

		Dim codec As ImageCodecInfo
		For Each codec In  codecs
			If codec.FormatID = format.Guid Then
				Return codec
			End If
		Next codec
		Return Nothing

	End Function

	''' <summary>
	''' Collapses spaces, queries the species match service under serverHttp and returns the text
	''' after "speciesKey": up to the next comma, trimmed. It returns "" when that key is absent.
	''' </summary>
	Public Function GBIF_id(ByVal specname As String) As String

		'	{"usageKey":7108375,
		'	 "scientificName":"Tabanus apicalis Fallén, 1817",
		'	 "canonicalName":"Tabanus apicalis",
		'	 "rank":"SPECIES",
		'	 "status":"ACCEPTED",
		'	 "confidence":98,
		'	 "matchType":"EXACT","kingdom":"Animalia","phylum":"Arthropoda","order":"Diptera","family":"Tabanidae","genus":"Tabanus","species":"Tabanus apicalis","kingdomKey":1,"phylumKey":54,
		'	 "classKey":216,
		'	 "orderKey":811,
		'	 "familyKey":7448,
		'	 "genusKey":1870259,
		'	 "speciesKey":7108375}

		GBIF_id = ""
		Dim post, ActionString, results As String
		Dim pos, i1, irow, parts As Integer
		Dim idkey As String

		' API gbif
		post = Trim(specname)
		post = TrimAllSpaces(post)
		Dim boxes() = Split(post, " ")
		parts = boxes.Length
		ActionString = "species"
		' Only spaces are percent-encoded; other characters go into the URL unchanged.
		results = GetWebData(serverHttp & "/v1/" + ActionString + "/match?name=" + Replace(post, " ", "%20"), "")
		i1 = 1
		idkey = ""
		post = TagParsing(results, "speciesKey" + Chr(34) + ":", ",", i1, pos, False, irow)
		idkey = ""
		If Trim(post) <> "" Then idkey = Trim(post)
		GBIF_id = idkey

	End Function


	''' <summary>
	''' Throws FileNotFoundException for a missing file. It reads at most the first 256 bytes,
	''' leaving the rest zero, and lets FindMimeFromData guess the type. Any failure of that call
	''' returns "unknown/unknown".
	''' </summary>
	Public Function FileMime(filename As String) As String

		If Not System.IO.File.Exists(filename) Then Throw New System.IO.FileNotFoundException(filename & " Not found")
		Dim n As IntPtr
		Dim ret As String
		Dim filebytes(255) As Byte
		Using r As System.IO.FileStream = New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
			If r.Length >= 256 Then
				r.Read(filebytes, 0, 256)
			Else
				r.Read(filebytes, 0, CType(r.Length, System.Int32))
			End If
		End Using

		Try
			FindMimeFromData(Nothing, Nothing, filebytes, 256, Nothing, 0, n, 0)
			Dim ptr As System.IntPtr = n
			ret = System.Runtime.InteropServices.Marshal.PtrToStringUni(ptr)
			' FindMimeFromData allocates the returned string with CoTaskMemAlloc, so it is freed
			' here after copying.
			System.Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)
			Return ret
		Catch
			Return "unknown/unknown"

		End Try

	End Function

	''' <summary>
	''' Runs a Python script on the server over SSH and shows whatever it writes to stderr; any
	''' exception is shown in a message box.
	''' </summary>
	Public Sub SSHTest()
		Dim rep, swork, ssh, sshw, sshu, sshd, sshp As String
		Dim sshport As Integer
		Dim ssherr As String
		Try
			swork = myVPSConn
			sshw = ""
			sshd = ""
			sshu = ""
			sshp = ""
			sshport = 0
			DecodeSSHConnection(swork, sshw, sshd, sshu, sshp, sshport, ssherr)
			Using oConnectionInfo = New PasswordConnectionInfo(sshw, sshport, sshu, sshp)
				Using sshclient = New SshClient(oConnectionInfo)
					sshclient.Connect()
					ssh = "cd /tmp; python3 /var/www/html/python/taxoids_lichens/taxoids_lichens.py"
					Using cmd = sshclient.CreateCommand(ssh)
						cmd.Execute()
						Dim reader As StreamReader = New StreamReader(cmd.ExtendedOutputStream)
						rep = Trim(reader.ReadToEnd())
						If rep <> "" Then
							MDIMsg(rep, "")
						End If
					End Using
					sshclient.Disconnect()
				End Using
			End Using
		Catch ex As Exception
			exMsg = ErrExplain("ModLib SSHTest", ex.Message, ex.StackTrace, "")
			If gDebugmode Then exMsg &= vbNewLine + "DETAILS - " + ex.StackTrace
			MsgBox(exMsg, MsgBoxStyle.Exclamation, "ERREUR")
		End Try

	End Sub

#End Region

#Region "Maps"

	''' <summary>
	''' Loads Convers.xml from appUserFolder on each call and converts WGS84 degrees to Lambert-93
	''' metres, writing them into X and Y. It always returns "".
	''' </summary>
	Public Function LatlonToL93F(ByRef lon As Double, ByRef lat As Double, ByRef X As Double, ByRef Y As Double) As String
		Dim cnv As String = appUserFolder & "Convers.xml"
		Dim conv As New ConversApi.Conversion()
		Dim argument1 As ConversApi.Location
		Dim argument2 As ConversApi.Location
		conv.ReadXml(cnv, False)
		'Coordonnées Longitude -05.58928, Latitude 47,96506 en degrés décimaux WGS84 en Lambert-93 (la numérisation donne la posibilité de selectionner les coordonnées en degrés décimal)
		' X est longtitude et saisie à la 1° position
		' Y est lattitude et saisie à la 2° position 
		argument1 = New ConversApi.Location(lon, lat, "WGS84", ConversApi.Units.Deg, ConversApi.Meridians.Paris)
		' The incoming X and Y only initialise the target location and are overwritten by the
		' result.
		argument2 = New ConversApi.Location(X, Y, "LT93", ConversApi.Units.M)
		conv.Convert(argument1, argument2, "")
		X = argument2.XLon
		Y = argument2.YLat
		Return ""
	End Function

	''' <summary>
	''' Reverse of LatlonToL93F: reloads Convers.xml on each call, writes degrees into lon and lat,
	''' and returns "".
	''' </summary>
	Public Function L93FToLatlon(ByRef X As Double, ByRef Y As Double, ByRef lon As Double, ByRef lat As Double) As String
		Dim cnv As String = appUserFolder & "Convers.xml"
		Dim conv As New ConversApi.Conversion()
		Dim argument1 As ConversApi.Location
		Dim argument2 As ConversApi.Location
		conv.ReadXml(cnv, False)
		' X est longtitude et saisie à la 1° position
		' Y est lattitude et saisie à la 2° position 
		argument1 = New ConversApi.Location(X, Y, "LT93", ConversApi.Units.M)
		argument2 = New ConversApi.Location(0, 0, "WGS84", ConversApi.Units.Deg, ConversApi.Meridians.Paris)
		conv.Convert(argument1, argument2, "")
		lon = argument2.XLon
		lat = argument2.YLat
		Return ""
	End Function

	''' <summary>
	''' Takes the digits after "EPSG:" (for example "EPSG:2154" gives "2154") and looks them up in
	''' entries 0 to 19 of gGridEPSG. Inputs shorter than 5 characters or with no match leave both
	''' outputs empty.
	''' </summary>
	Public Function GetGridFromEPSG(ByRef sVar As String, ByRef sEPSG As String, ByRef sGrid As String) As String
		Dim i1, ipos As Integer
		Dim s1 As String

		GetGridFromEPSG = ""
		sEPSG = ""
		sGrid = ""
		s1 = Trim(sVar)
		If Len(s1) < 5 Then Exit Function
		ipos = InStr(s1, "EPSG:")
		If ipos > 0 Then
			sEPSG = Regex.Match(Mid(s1, ipos + 5), "^\d+").Value
			For i1 = 0 To 19
				If gGridEPSG(i1) = sEPSG Then
					sGrid = gGrid(i1)
					Exit Function
				End If
			Next
		End If
	End Function

	''' <summary>
	''' Returns the first of entries 0 to 6 whose box strictly contains the point; points on a box
	''' edge do not match.
	''' </summary>
	Public Function GetGridFromXY(ByRef ax As Double, ByRef ay As Double, ByRef sEPSG As String, ByRef sGrid As String) As String
		Dim i1 As Integer

		GetGridFromXY = ""
		sEPSG = ""
		sGrid = ""
		For i1 = 0 To 6
			If (ax > gGridXmin(i1)) And (ax < gGridXmax(i1)) And (ay > gGridYmin(i1)) And (ay < gGridYmax(i1)) Then
				sEPSG = gGridEPSG(i1)
				sGrid = gGrid(i1)
				Exit Function
			End If
		Next
	End Function

	''' <summary>
	''' Names the Lambert-93 cell that holds the point. With X = 352800 and Y = 6689300, "05km"
	''' gives Fix(70.56)×5 = 350 and Fix(1337.86)×5 = 6685, so "05km350_6685". Sizes other than 1, 5
	''' or 10 leave areaname unchanged.
	''' </summary>
	Public Function LatlonToAreaname(ByRef lon As Double, ByRef lat As Double, ByRef areaname As String, ByRef gridkm As Integer) As String
		Dim ix, iy As Double
		Dim gridkmchar As String

		LatlonToAreaname = LatlonToL93F(lon, lat, ix, iy)
		gridkmchar = Format(gridkm, "00") + "km"
		Select Case gridkmchar
			Case "01km"
				areaname = gridkmchar + Fix(ix / 1000).ToString + "_" + Fix(iy / 1000).ToString
			Case "05km"
				areaname = gridkmchar + (Fix(ix / 5000) * 5).ToString + "_" + (Fix(iy / 5000) * 5).ToString
			Case "10km"
				areaname = gridkmchar + Fix(ix / 10000).ToString + "_" + Fix(iy / 10000).ToString
		End Select
		Return ""

	End Function

	''' <summary>
	''' Reverses LatlonToAreaname. "05km350_6685" gives X = 350000 and Y = 6685000 with a 5000 m
	''' side. The result is "LATLON§O" followed by the SW, SE, NE and NW corners, with SW repeated
	''' to close the ring. Names of 4 characters or fewer exit without touching polygonchain.
	''' </summary>
	Public Function AreanameToPolygon(ByRef areaname As String, ByRef polygonchain As String) As String

		Dim pos As Integer
		Dim gridkm, boxcode, chx, chy, polychain As String
		Dim lat1, lon1, lat2, lon2, lat3, lon3, X, Y, Xdem, Xlarg As Double

		gridkm = Mid(areaname, 1, 4)
		If Len(areaname) <= 4 Then Exit Function
		boxcode = Mid(areaname, 5, Len(areaname) - 4)
		pos = InStr(boxcode, "_")
		chx = Mid(boxcode, 1, pos - 1)
		chy = Mid(boxcode, pos + 1, Len(boxcode) - pos)

		polychain = "LATLON§O"
		Xlarg = 0
		Select Case gridkm
			Case "01km"
				Xlarg = 1000
				Xdem = Xlarg
			Case "05km"
				Xlarg = 1000
				Xdem = 5000
			Case "10km"
				Xlarg = 10000
				Xdem = Xlarg
		End Select
		' For 05km the cell numbers are already in kilometres, so the scale is 1000 while the side
		' (Xdem) stays 5000.
		X = Val(chx) * Xlarg
		Y = Val(chy) * Xlarg

		AreanameToPolygon = L93FToLatlon(X, Y, lat1, lon1)
		polychain &= "," & lat1 & " " & lon1
		AreanameToPolygon = L93FToLatlon(X + Xdem, Y, lat2, lon2)
		polychain &= "," & lat2 & " " & lon2
		AreanameToPolygon = L93FToLatlon(X + Xdem, Y + Xdem, lat3, lon3)
		polychain &= "," & lat3 & " " & lon3
		AreanameToPolygon = L93FToLatlon(X, Y + Xdem, lat2, lon2)
		polychain &= "," & lat2 & " " & lon2
		polychain &= "," & lat1 & " " & lon1

		polygonchain = polychain
		Return ""

	End Function

#End Region

End Module
