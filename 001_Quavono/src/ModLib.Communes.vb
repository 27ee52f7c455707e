' Geographic and utility helpers for the ModLib module. Commune and department lookups test a
' latitude/longitude pair against candidate polygons. A cheap bounding-box filter runs first, and
' only then is the full ring handed to PointInside. Candidates come from a SQLite table through
' odbltCommune, or from "§"-delimited flat files under dataUserFolder. MakeDeptmt writes the
' department file that GetDeptmtFast reads, and GetPolyFast calls CheckAndLoadMissingCommunes
' before it opens the commune file. The module also sets the large-address flag on an executable
' with external tools, sends messages by SFTP, SMTP, FTP and HTTP, converts files to and from
' Base64, and repairs a delimited export whose records were split across lines.
Imports System.Text
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports C1.Win.C1List
Imports C1.C1Excel
Imports System.Management
Imports LidorSystems.IntegralUI
Imports C1.Win.C1Input
Imports System.Security.Cryptography
Imports System.Security
Imports System.Net
Imports System.Data.Common
Imports System.Data.OleDb
Imports ImageMagick
Imports LidorSystems.IntegralUI.Lists.TreeView
Imports C1.Win.C1SuperTooltip
Imports Renci.SshNet
Imports System.Net.Mail
Imports System.DirectoryServices.AccountManagement
Imports System.Text.Encoding
Imports System.Web
Imports C1.C1Zip
Imports System.Drawing.Imaging.Encoder
Imports System.Security.Permissions
Imports System.IO.Compression
Imports C1.Win.C1SuperTree
Imports Ionic

Partial Module ModLib
    ''' <summary>
    ''' Returns the code of the first COMMUNE polygon that contains the point and puts its name in
    ''' SCommuneNom. If no polygon matches, it returns "" and leaves SCommuneNom unchanged. The
    ''' caller must have odbltCommune open before calling.
    ''' </summary>
    Public Function GetCommuneINSEE(ByRef sLat As String, ByRef sLon As String, ByRef SCommuneNom As String) As String
        Dim k As Integer, N As Integer, E1 As Integer, E2 As Integer
        Dim Dlat As Double, Dlon As Double
        Dim ss As String, StrSelect As String, LambdaX As String
        Dim lambdaXL() As String
        Dim data As SQLite.SQLiteDataReader, cmd As SQLite.SQLiteCommand
        ' Val only reads "." as a decimal separator, so these strings must already use dots:
        ' "48.85" gives 48.85, but "48,85" gives 48.
        Dlat = Val(sLat)
        Dlon = Val(sLon)
        GetCommuneINSEE = ""
        ' The strict bounding-box test against the stored min/max columns lets SQLite drop most
        ' polygons before any ring is parsed; the WHERE clause is shared text appended to the
        ' column list below.
        StrSelect = " " _
            & "FROM OBVEVIO_POLY WHERE " _
            & "POLY_MINLAT < @lat AND " _
            & "POLY_MAXLAT > @lat AND " _
            & "POLY_MINLON < @lon AND " _
            & "POLY_MAXLON > @lon AND " _
            & "POLY_CATEG = 'COMMUNE'"
        ss = "SELECT POLY_CODE, POLY_NOM, POLY_CHAIN" & StrSelect
        cmd = New SQLite.SQLiteCommand(ss, odbltCommune)
        cmd.Parameters.AddWithValue("@lat", Dlat)
        cmd.Parameters.AddWithValue("@lon", Dlon)
        data = cmd.ExecuteReader
        Do While data.Read
            ' POLY_CHAIN holds "lat,lon;" pairs. Each pair is split on "," and its two parts
            ' become one vertex.
            LambdaX = LastCharOff(SnN(data.GetString(2)))
            lambdaXL = Split(LambdaX, ";")
            N = lambdaXL.Length
            ' The arrays are declared with upper bound N, so they have N+1 slots; vertices fill
            ' slots 1..N and slot 0 is not used, matching the 1-based indexing passed to
            ' PointInside.
            Dim lambdaXLat(N) As Double
            Dim lambdaXLon(N) As Double
            For k = 1 To N
                Dim S3() As String
                S3 = Split(lambdaXL(k - 1), ",")
                lambdaXLat(k) = Val(S3(0))
                lambdaXLon(k) = Val(S3(1))
            Next
            ' The first containing polygon ends the loop, so if polygons overlap, the row order
            ' returned by SQLite decides which one wins.
            If PointInside(Dlat, Dlon, N, lambdaXLat, lambdaXLon, E1, E2) Then
                SCommuneNom = SnN(data.GetString(1))
                GetCommuneINSEE = SnN(data.GetString(0))
                Exit Do
            End If
        Loop
        data.Close()
        cmd.Dispose()
        Return GetCommuneINSEE
    End Function
    ''' <summary>
    ''' Returns True only when both the .sht and .zip commune files are missing and the user
    ''' declines the download. GetPolyFast then skips the lookup. Every other path returns False,
    ''' including a failed download, which only shows a message.
    ''' </summary>
    Public Function CheckAndLoadMissingCommunes() As Boolean
        Dim retVal As Boolean
        Dim refCommunes As String, refFileName As String, temp1 As String, temp2 As String, temp3 As String
        retVal = False
        'Commune
        refCommunes = "serdat_communes_osm20170111"
        refFileName = dataUserFolder & refCommunes
        ' The .sht file is what the lookup reads. The .zip is extracted into dataUserFolder to
        ' produce it when it is absent.
        If Not (System.IO.File.Exists(refFileName & ".sht")) Then
            If System.IO.File.Exists(refFileName & ".zip") Then
                UnZip(refFileName & ".zip", dataUserFolder)
            Else
                Dim message As String, answer As DialogResult
                message = "Le fichier '" & refFileName & ".zip' est manquant, et " _
                & "les communes ne pourront pas être déduites des coordonnées. " & vbCr & vbLf _
                & "Voulez-vous le télécharger maintenant (de l'ordre d'une minute)(recommandé) (Oui) " _
                & "ou différer ce chargement nécessaire (Non)"
                ' The MsgBoxResult is cast to DialogResult; this comparison works because both
                ' enums give Yes the same numeric value.
                answer = CType(MsgBox(message, CType(MsgBoxStyle.Question _
                    + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "COMMUNES"), DialogResult)
                If answer = DialogResult.Yes Then
                    MDIMsg("Téléchargement des contours de communes et finalisation", "")
                    temp2 = serverHttp & "/util2/" & refCommunes & ".zip"
                    temp1 = dataUserFolder & refCommunes & ".zip"
                    ' An empty return from ActionDownloadFile is treated as success, and only then
                    ' is the downloaded archive extracted.
                    temp3 = ActionDownloadFile(temp2, temp1)
                    If temp3 = "" Then
                        UnZip(refFileName & ".zip", dataUserFolder)
                    Else
                        MsgBox("Le fichier des communes n'a pas pu être téléchargé. À voir avec le support.", MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                Else
                    ' Declining does not create the file, so this prompt appears again on the next
                    ' call.
                    retVal = True
                End If
            End If
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Looks up sDeptmt in the first column of a tab-separated region/department file and puts the
    ''' second column of the last matching row in sResult. The function itself returns "".
    ''' </summary>
    Public Function GetDeptmtProt(ByRef sDeptmt As String, ByRef sResult As String) As String
        Dim retVal As String
        Dim strConnlocal As String, readerlocal As StreamReader, sRecord As String, codeInsee As String
        Dim conn As OleDbConnection
        retVal = ""
        strConnlocal = "Provider = " & "Microsoft.Jet.OLEDB.4.0" & "; " _
            & "Data Source = " & dataUserFolder & "TestProt.mdb" & ";" & "Persist Security Info=False"
        conn = New OleDbConnection(strConnlocal)
        conn.Open()
        readerlocal = New StreamReader("C:\DATA_MAPS\_FRégions\RegDep0.txt", UTF8)
        Do While readerlocal.Peek() > -1
            sRecord = readerlocal.ReadLine()
            Dim SplitResult() As String
            SplitResult = Split(sRecord, vbTab)
            ' No Exit Do follows a match, so a later row with the same key overwrites an earlier
            ' one.
            If SplitResult(0) = sDeptmt Then codeInsee = SplitResult(1)
        Loop
        readerlocal.Close()
        sResult = codeInsee
        conn.Close()
        Return retVal
    End Function
    ''' <summary>
    ''' Converts a tab-separated department geometry file into the "§" record format that
    ''' GetDeptmtFast reads. Each ring is simplified, gets a bounding box, and is written as its own
    ''' record.
    ''' </summary>
    Public Sub MakeDeptmt()
        Dim E1 As Integer, N As Integer
        Dim sRecord As String, sRecord2 As String, sRecord3 As String, LambdaX As String, codeInsee As String
        Dim PlainL As Double, PlainR As Double, PlainU As Double, PlainD As Double
        Dim kC As Integer, k As Integer
        Dim CodeI As String, BaseI As String, NomI As String, NomImaj As String, GeomI As String
        Dim Nr As Integer
        Dim toleranceMetre As Integer
        Dim NrStr As String
        Dim debzone As String
        Dim Dlat As Double, Dlon As Double, sResult As String
        Dim Dmargin As Double
        Dim lambdaXL() As String
        Dim reader As StreamReader, writer As StreamWriter
        sRecord = ""
        Dmargin = 0
        reader = New StreamReader(dataUserFolder & "SIGToText-departements-20180101.txt", UTF8)
        writer = New StreamWriter(dataUserFolder & "serdat_departements_geofla20230215.txt", False, UTF8)

        E1 = 0
        Do While reader.Peek() > -1
            E1 += 1
            sRecord2 = reader.ReadLine()
            Dim S2() As String
            ' Input columns used: 0 is the department code, 1 is the base name and 5 is the raw
            ' geometry text. The other columns are ignored.
            S2 = Split(sRecord2, vbTab)
            CodeI = S2(0)
            BaseI = S2(1)
            LambdaX = S2(5)
            toleranceMetre = 1000
            ' The geometry is simplified with a 1000-metre tolerance before any parsing. GeomI
            ' receives the reduced text, and an empty result writes nothing for this department.
            DouglasPeuckerReduction(LambdaX, toleranceMetre, GeomI)
            ' The bounds start at ±1e8 so that the first vertex always replaces them. They are
            ' reset once per department, not per ring, so a later ring's box also covers the
            ' earlier rings of the same department.
            PlainL = 100000000.0#
            PlainU = 100000000.0#
            PlainR = -100000000.0#
            PlainD = -100000000.0#
            If GeomI <> "" Then
                Dim s3() As String
                s3 = Split(GeomI, "§")
                debzone = s3(0)
                Nr = s3.Length - 1
                ' GeomI is split on "§": element 0 is kept aside and elements 1..Nr are the rings,
                ' each written as a separate record numbered kC of Nr.
                For kC = 1 To Nr
                    lambdaXL = Split(s3(kC), ",")
                    N = lambdaXL.Length - 1
                    NomI = lambdaXL(0)
                    NomImaj = ""
                    ' In each ring, element 0 of the comma split is its name and elements 1..N are
                    ' space-separated coordinate pairs.
                    For k = 0 To N - 1
                        sRecord3 = lambdaXL(k + 1)
                        Dim S4() As String
                        S4 = Split(sRecord3)
                        Dlat = Val(S4(0))
                        Dlon = Val(S4(1))
                        ' The pair is written back in reverse order, second value first, with a
                        ' dot decimal separator, so the output "a,b;" list starts with the value
                        ' read into Dlon.
                        NomImaj = NomImaj + EnsureDot(Format(Dlon, "0.0000000000")) & "," & EnsureDot(Format(Dlat, "0.0000000000")) & ";"
                        ' L/R track the first value of each source pair and U/D track the second.
                        ' GetDeptmtFast later reads U/D (fields 8–9) as latitude bounds, the same
                        ' value written first in each point.
                        If (Val(S4(0)) < PlainL) Then PlainL = Val(S4(0))
                        If (Val(S4(1)) < PlainU) Then PlainU = Val(S4(1))
                        If (Val(S4(0)) > PlainR) Then PlainR = Val(S4(0))
                        If (Val(S4(1)) > PlainD) Then PlainD = Val(S4(1))
                    Next
                    '--ajustement des coordonnées extrêmes
                    PlainU = PlainU - Dmargin
                    PlainD = PlainD + Dmargin
                    PlainL = PlainL - Dmargin
                    PlainR = PlainR + Dmargin
                    ' The bounds are written with EnsureComma, so readers must convert them with
                    ' EnsureDot before Val, or "45,5" would be read as 45.
                    NrStr = EnsureComma(Format(PlainU, "0.0000000000")) & "§" _
                        & EnsureComma(Format(PlainD, "0.0000000000")) & "§" _
                        & EnsureComma(Format(PlainL, "0.0000000000")) & "§" _
                        & EnsureComma(Format(PlainR, "0.0000000000")) & "§"
                    ' Only sResult, filled from the region file, goes into the record. The return
                    ' value stored in codeInsee is not used afterwards.
                    codeInsee = GetDeptmtProt(CodeI, sResult)

                    ' Output fields: 0 code, 1 ring number, 2 ring count, 3 region value, 4 base
                    ' name, 5 "DEPTMT", 6 point count minus one, 7 ring name, 8–11 bounds U/D/L/R,
                    ' 12 point list.
                    sRecord = CodeI & "§" & kC & "§" & Nr & "§" & sResult & "§" & BaseI & "§DEPTMT§" & N - 1 & "§" & NomI & "§" & NrStr & NomImaj & "§"

                    writer.WriteLine(sRecord)
                Next kC
            End If
        Loop

        reader.Close()
        writer.Close()
    End Sub
    ''' <summary>
    ''' Scans the department file that MakeDeptmt produces and puts in sResult the code of the last
    ''' record whose ring contains the point. It returns "" whether or not a record matches. Any
    ''' exception is shown in a message box together with the current vertex index.
    ''' </summary>
    Public Function GetDeptmtFast(ByRef sLat As String, ByRef sLon As String, ByRef sResult As String) As String
        Dim retVal As String
        Dim E As Integer, k As Integer, N As Integer, E1 As Integer, E2 As Integer
        Dim sRecord2 As String, sRecord3 As String, LambdaX As String
        Dim CodeI As String, Base_Insee As String
        Dim Nr As Integer

        Dim debzone As String
        Dim Dlat As Double, Dlon As Double
        Dim hdlatmin As Double, hdlatmax As Double, hdlonmin As Double, hdlonmax As Double
        Dim lambdaXL() As String
        Dim reader As StreamReader
        retVal = ""
        ' EnsureDot lets comma-decimal input reach Val correctly, unlike GetCommuneINSEE, which
        ' passes the strings to Val as they are.
        Dlat = Val(EnsureDot(sLat))
        Dlon = Val(EnsureDot(sLon))
        LambdaX = ""
        sResult = ""
        Try
            reader = New StreamReader(dataUserFolder & "serdat_departements_geofla20230215.txt", UTF8)
            E = 0
            Do While reader.Peek() > -1
                E += 1
                sRecord2 = reader.ReadLine()
                Dim S2() As String
                S2 = Split(sRecord2, "§")
                CodeI = S2(0)
                Base_Insee = S2(4)
                sRecord3 = S2(5)
                ' These bounds were written with commas, so they go through EnsureDot before Val.
                hdlatmin = Val(EnsureDot(S2(8)))
                hdlatmax = Val(EnsureDot(S2(9)))
                hdlonmin = Val(EnsureDot(S2(10)))
                hdlonmax = Val(EnsureDot(S2(11)))
                debzone = S2(12)
                ' Field 6 holds the point count minus one, so the arrays sized Nr get one slot per
                ' point when filled from index 1.
                Nr = Val(S2(6))
                Dim lambdaXLat(Nr) As Double
                Dim lambdaXLon(Nr) As Double
                ' Only records whose box strictly contains the point have their ring parsed. A
                ' point exactly on a box edge never matches.
                If Dlat > hdlatmin And Dlat < hdlatmax _
        And Dlon > hdlonmin And Dlon < hdlonmax Then
                    LambdaX = LastCharOff(debzone)
                    lambdaXL = Split(LambdaX, ";")
                    N = lambdaXL.Length - 1
                    For k = 1 To N
                        Dim S3() As String
                        S3 = Split(lambdaXL(k - 1), ",")
                        lambdaXLat(k) = Val(S3(0))
                        lambdaXLon(k) = Val(S3(1))
                    Next
                    ' No Exit Do, so if rings overlap, the last matching record in file order sets
                    ' sResult.
                    If PointInside(Dlat, Dlon, N, lambdaXLat, lambdaXLon, E1, E2) Then
                        sResult = CodeI
                    End If
                End If
            Loop
            reader.Close()
        Catch ex As Exception
            MsgBox(k.ToString & ">>>" & ex.Message)

        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Batch point-in-polygon lookup. For every point k whose sResult(k) is still "", it writes the
    ''' code or name of the first containing polygon of category sCateg. Results come back only
    ''' through sResult, and the function returns "".
    ''' </summary>
    Public Function GetPolyFast(ByRef sCateg As String, ByRef nCount As Integer, ByRef sLat() As String, ByRef sLon() As String, ByRef sResult() As String, ByVal sMode As String) As Object
        Dim E As Integer
        Dim Dlat() As Double, Dlon() As Double, Dlat0 As Double, Dlon0 As Double
        Dim k As Integer, i1 As Integer, E1 As Integer, E2 As Integer
        GetPolyFast = ""
        Dim N As Integer
        Dim sRecord As String, LambdaX As String
        Dim CodeI As String, Base_Insee As String, NomI As String, Categ As String
        Dim debzone As String, hdlatmin As Double
        Dim hdlatmax As Double, hdlonmin As Double, hdlonmax As Double
        Dim lambdaXL() As String, nLignes As Integer
        Dim Nr As Integer

        ' ReDim gives nCount+1 slots, and only indices 0..nCount-1 are filled.
        ReDim Dlat(nCount), Dlon(nCount)
        For k = 0 To nCount - 1
            Dlat(k) = Val(EnsureDot(sLat(k)))
            Dlon(k) = Val(EnsureDot(sLon(k)))
        Next
        Dim reader As StreamReader
        Dim S2() As String
        Dim fileNamePoly As String
        fileNamePoly = ""
        Select Case sCateg
            Case "COMMUNE"
                ' If the user deferred the commune download, the function returns at once without
                ' opening a file or touching sResult.
                If CheckAndLoadMissingCommunes() Then GoTo EndRoutine
                fileNamePoly = dataUserFolder & "serdat_communes_osm20170111.sht"
            Case "ENP"
                fileNamePoly = dataUserFolder & "serdat_enp2017"
        End Select
        reader = New StreamReader(fileNamePoly, UTF8)

        nLignes = 0
        E = 0
        Do While reader.Peek() > -1
            E += 1
            sRecord = reader.ReadLine()
            S2 = Split(sRecord, "§")
            CodeI = S2(0)
            Base_Insee = S2(4)
            Categ = S2(5)
            ' Every record in the file must carry the requested category. The first mismatch shows
            ' an error and ends the whole scan.
            If Categ <> sCateg Then
                MsgBox("Catégorie '" & Categ & "' erronée", MsgBoxStyle.Exclamation, "ERREUR")
                GoTo EndRoutine
            End If
            hdlatmin = Val(EnsureDot(S2(8)))
            hdlatmax = Val(EnsureDot(S2(9)))
            hdlonmin = Val(EnsureDot(S2(10)))
            hdlonmax = Val(EnsureDot(S2(11)))
            debzone = S2(12)
            ' Splitting "a" yields a single element, which serves as a "not parsed yet" marker.
            ' The ring of each record is then parsed at most once, on the first point that falls
            ' inside its box, and reused for the other points.
            lambdaXL = Split("a", ";")
            Nr = Val(S2(6))
            Dim lambdaXLat(Nr) As Double
            Dim lambdaXLon(Nr) As Double
            For k = 0 To nCount - 1
                Dlat0 = Dlat(k)
                Dlon0 = Dlon(k)
                ' Requiring sResult(k) = "" means the first matching record in file order wins for
                ' each point. In VB a Nothing string also compares equal to "", so an array that
                ' was never filled works too.
                If sResult(k) = "" And Dlat0 > hdlatmin And Dlat0 < hdlatmax _
                    And Dlon0 > hdlonmin And Dlon0 < hdlonmax Then
                    If lambdaXL.Length < 3 Then
                        LambdaX = LastCharOff(debzone)
                        lambdaXL = Split(LambdaX, ";")
                        nLignes += 1
                        N = lambdaXL.Length
                        For i1 = 1 To N
                            Dim S3() As String
                            S3 = Split(lambdaXL(i1 - 1), ",")
                            lambdaXLat(i1) = Val(S3(0))
                            lambdaXLon(i1) = Val(S3(1))
                        Next
                    End If
                    ' N comes from the lazy parse above. For a record whose ring was never parsed,
                    ' no point passed the box test, so this line is not reached.
                    If PointInside(Dlat0, Dlon0, N, lambdaXLat, lambdaXLon, E1, E2) Then
                        NomI = Base_Insee
                        ' With sMode "CODE" the result is field 0. With any other value it is
                        ' field 4, the base name.
                        If sMode = "CODE" Then
                            NomI = CodeI
                        End If
                        sResult(k) = NomI
                    End If
                End If
            Next
        Loop
        reader.Close()
EndRoutine:

        Return GetPolyFast
    End Function
    ''' <summary>
    ''' Returns "BIGMEM" when dumpbin reports that the executable can handle addresses above 2GB. It
    ''' returns "" when the tools archive is missing or the flag is absent.
    ''' </summary>
    Public Function BigMemExeCheck(ByVal sExePath As String) As String
        If Not (System.IO.File.Exists(appUserFolder & "GoBigMem.zip")) Then
            Return ""
        End If
        Dim exeChanged As String
        If Not (System.IO.File.Exists(appUserFolder & "editbin\dumpbin.exe")) Then
            UnZip(appUserFolder & "GoBigMem.zip", appUserFolder)
        End If
        '----- Check LargeAddress enabling
        Dim commandlineB As Process
        commandlineB = New Process()
        ' The tool runs through "cmd /c" so that the ">" redirection sends its header dump to a
        ' text file, which is read back afterwards.
        commandlineB.StartInfo.FileName = "cmd.exe"
        exeChanged = appUserFolder & "editbin\dumpbin.exe /HEADERS """ & sExePath & """ > " & appUserFolder & "dumpbigmem.txt"
        commandlineB.StartInfo.Arguments = "/c " & exeChanged
        commandlineB.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        commandlineB.Start()
        ' The wait is at most 240 seconds. The dump file is read whether or not the process
        ' finished in that time.
        commandlineB.WaitForExit(240000)
        exeChanged = System.IO.File.ReadAllText(appUserFolder & "dumpbigmem.txt", UTF8)
        If InStr(exeChanged, "can handle large (>2GB) addresses") > 0 Then
            Return "BIGMEM"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Sets the large-address-aware flag on sExePath with editbin. It returns "" on success or when
    ''' the tools archive is absent, and "ERREUR" on an exception, with the explanation stored in
    ''' exMsg.
    ''' </summary>
    Public Function BigMemExeEdit(sExePath As String) As String
        Dim editbin As String, exeChanged As String, commandline As Process
        commandline = New Process()
        Try
            If Not (System.IO.File.Exists(appUserFolder & "GoBigMem.zip")) Then
                Return "" ' GoBigMem.zip non reçu - laisser tomber
            End If
            Dim DateTimeMod As Date
            If Not (System.IO.File.Exists(appUserFolder & "editbin\editbin.exe")) Then
                UnZip(appUserFolder & "GoBigMem.zip", appUserFolder)
            End If
            ' The executable's last-write time is saved before editing and restored afterwards, so
            ' the edit does not change the file's visible timestamp.
            DateTimeMod = System.IO.File.GetLastWriteTime(sExePath)
            commandline.StartInfo.FileName = "cmd.exe"
            editbin = appUserFolder & "editbin\editbin.exe /LARGEADDRESSAWARE """ & sExePath & """"
            commandline.StartInfo.Arguments = "/c " & editbin
            commandline.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

            commandline.Start()
            commandline.WaitForExit(240000)
            System.IO.File.SetLastWriteTime(sExePath, DateTimeMod)
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib BigMemExeEdit", ex.Message, ex.StackTrace, "")
            Return "ERREUR"
        End Try
    End Function

    ''' <summary>
    ''' Returns the nth tab-separated field, counting from 0. Example: "a\tb\tc" with nth=1 is
    ''' padded to "\ta\tb\tc\t", whose tabs sit at positions 1, 3, 5 and 7. N1=3 and N2=5, so Mid
    ''' returns "b". If nth is at or past the field count, N2 stays 0, Mid gets a negative length
    ''' and raises ArgumentException.
    ''' </summary>
    Public Function Slice(ByVal sVar As String, ByVal nth As Integer) As String
        Dim i As Integer, k As Integer = 0, N1 As Integer, N2 As Integer, st As String
        ' Padding with a tab at both ends lets the first and last fields be found the same way as
        ' the inner ones.
        sVar = vbTab & sVar & vbTab
        N1 = 0
        For i = 1 To Len(sVar)
            st = sVar(i - 1)
            If st = vbTab Then
                k += 1
                If k = nth + 1 Then N1 = i
                If k = nth + 2 Then
                    N2 = i
                    Exit For
                End If
            End If
        Next
        Return Mid(sVar, N1 + 1, (N2 - N1) - 1)
    End Function
    ''' <summary>
    ''' Writes a short report to a temporary ISO-8859-1 file and uploads it by SFTP under a name
    ''' made from a timestamp, the Windows identity and the base id. Every exception is swallowed,
    ''' so callers never see a failure.
    ''' </summary>
    Public Sub SendAppMsg(ByVal sHead As String, ByVal sBlurb As String)
        Dim Refdte As String, sBaseId As String, fdeposit As String
        Try
            Dim sNomFichier As String
            Dim Dte As Date = Now
            gNAppMsg += 1
            ' The counter is incremented before the test, so each session sends at most 100
            ' messages and every later call exits quietly.
            If gNAppMsg > 100 Then Exit Sub
            Refdte = Format(Dte, "yyyyMMddHHmmss")
            ' Dropping the first two characters of the 14-digit "yyyyMMddHHmmss" string leaves a
            ' 12-digit "yyMMddHHmmss" reference.
            Refdte = Mid(Refdte, 3, Len(Refdte) - 2)
            sBaseId = ""
            If baseID <> "" Then sBaseId = "-" & baseID
            sNomFichier = "am" & Refdte & Trim("-" & winIdentity & sBaseId) & ".txt"
            Dim sTempFile As String = appUserFolder & "tempd6789.txt"
            Dim writer As New StreamWriter(sTempFile, False, GetEncoding("iso-8859-1"))
            writer.WriteLine(Refdte)
            writer.WriteLine(accInfo & " - " & sHead)
            writer.WriteLine("Ref. " & databasePath & " (" & baseID & ") Version " & gCurrentVersion & "_" & gCurrentVersionDate & " (" & winIdentity & ") " & myUserID)
            writer.WriteLine(sBlurb)
            writer.WriteLine("Sign. " & myUserID)
            writer.Close()
            Dim sPort As Integer
            Dim sserver As String = ""
            Dim sCred As String
            Dim sUser As String = ""
            sCred = ""
            sPort = 0
            ' DecodeSSHConnection fills the server, user, credential, port and deposit folder. It
            ' also overwrites sBaseId, which is why the file name has to be built before this
            ' call.
            DecodeSSHConnection(myVPSConn, sserver, sBaseId, sUser, sCred, sPort, fdeposit)
            ' The Using blocks dispose the SFTP client and the file stream even when the upload
            ' throws.
            Using sftp As New SftpClient(sserver, sPort, sUser, sCred)
                sftp.Connect()
                Using fileStream As New System.IO.FileStream(sTempFile, FileMode.Open)
                    sftp.UploadFile(fileStream, fdeposit & "/zentadex-app/" & sNomFichier)
                End Using
                sftp.Disconnect()
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends the header and text by SMTP on port 587 to a fixed support recipient. The subject is
    ''' built from the license name and number, and any error is silently ignored.
    ''' </summary>
    Public Sub SendAppEMail(ByVal sHead As String, ByVal sBlurb As String)
        Try
            Dim Client As New SmtpClient()
            Dim mailMessage As New MailMessage
            ' The password is decrypted at run time with PC1Decrypt and the key gpass.
            Client.Credentials = New Net.NetworkCredential("app.sender@mail.example", PC1Decrypt("<dhndkemhgficcpnhfm>", gpass))
            Client.Port = 587
            Client.Host = "smtp.orange.fr"
            mailMessage = New MailMessage()
            mailMessage.From = New MailAddress("app.sender@mail.example")
            mailMessage.To.Add("support.team@mail.example")
            mailMessage.Subject = licenseName & " lic" & licenseNumber & " - " & sHead
            Dim fs As String
            fs = "Ref. " & databasePath & " (" & baseID & ") Version " & gCurrentVersion & "_" & gCurrentVersionDate & " (" & winIdentity & ")"
            mailMessage.Body = fs & vbCrLf & vbCrLf & sBlurb & vbCrLf & vbCrLf & "Sign. " & myUserID
            Client.Send(mailMessage)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Uploads the file sNom from gDocuFolder by FTP under the remote name sServer. It returns ""
    ''' on success and "$$$ERROR$$$" after showing the error message.
    ''' </summary>
    Public Function SendToDocuServer(ByRef sNom As String, ByRef sServer As String) As String
        SendToDocuServer = ""
        Try
            Dim request As System.Net.WebClient = New System.Net.WebClient()
            Dim sCompte As String, sMdpass As String
            sCompte = "<llenjcbkholbhmgo>"
            sMdpass = "<klcdnlkidglfjhafch>"
            ' The account and password are decrypted with PC1Decrypt and the key codeP2 just
            ' before use.
            sCompte = PC1Decrypt(sCompte, codeP2)
            sMdpass = PC1Decrypt(sMdpass, codeP2)

            request.Credentials = New System.Net.NetworkCredential(sCompte, sMdpass)
            ' The system default proxy is used with the current Windows credentials, so the upload
            ' also works behind an authenticating proxy.
            Dim wpDefaut As System.Net.WebProxy = System.Net.WebProxy.GetDefaultProxy()
            wpDefaut.Credentials = System.Net.CredentialCache.DefaultCredentials
            request.Proxy = wpDefaut
            request.UploadFile("ftp://files.example/httpdocs/quavonodocu/" & sServer, BackSlashed(gDocuFolder) & sNom)
        Catch ex As Exception
            SendToDocuServer = "$$$ERROR$$$"
            MsgBox("Erreur dans SendToDocuServer : " & ex.Message, MsgBoxStyle.Exclamation, "ERREUR FTP")
        End Try
    End Function
    ''' <summary>
    ''' Reads the whole file into memory and returns its Base64 text.
    ''' </summary>
    Public Function Base64encode(ByVal binaryFilePath As String) As String
        Dim binaryArray As Byte() = File.ReadAllBytes(binaryFilePath)
        Dim base64Text As String = System.Convert.ToBase64String(binaryArray, 0, binaryArray.Length)
        Return base64Text
    End Function
    ''' <summary>
    ''' The reverse of Base64encode: it decodes the text and overwrites binaryFilePath with the
    ''' resulting bytes.
    ''' </summary>
    Public Sub Base64decode(ByVal base64string As String, ByVal binaryFilePath As String)
        Dim binaryArray As Byte() = System.Convert.FromBase64String(base64string)
        File.WriteAllBytes(binaryFilePath, binaryArray)
    End Sub
    ''' <summary>
    ''' Posts one fixed local image to a fixed URL as the raw body of an HTTP POST. Errors are shown
    ''' in a message box.
    ''' </summary>
    Public Sub Uploadfile()

        Try
            Dim fs As FileStream = New FileStream(appUserFolder & "..\..\Zentadex2Docu\aglaisio1.jpg", FileMode.Open)
            Dim url As String = "http://www.files.example/carto/aglaisio.jpg"

            ' ContentLength must be set before GetRequestStream, and it must equal the number of
            ' bytes written below.
            Dim request As System.Net.HttpWebRequest = DirectCast(System.Net.HttpWebRequest.Create(url), System.Net.HttpWebRequest)
            request.Method = System.Net.WebRequestMethods.Http.Post
            request.ContentLength = fs.Length
            request.AllowWriteStreamBuffering = True
            Dim requestStream As System.IO.Stream = request.GetRequestStream()

            ' The file is read in a single Read call into a buffer of exactly its length, and the
            ' same count is written to the request.
            Dim fileContents As Byte() = New Byte(fs.Length - 1) {}
            Dim rc As Integer = fs.Read(fileContents, 0, CInt(fs.Length))
            requestStream.Write(fileContents, 0, CInt(fs.Length))

            fs.Close()
            request.GetResponse()
            requestStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds a delimited text export whose records were broken across lines. The export's field
    ''' separator is the module value foi. The method then converts foi to tabs in a second file and
    ''' shows the line counts in message boxes.
    ''' </summary>
    Public Sub GetRidOfLineBreaks()
        Dim reader0 As StreamReader
        Dim writer As StreamWriter
        Dim n As Integer, nFoi As Integer, NbrFoi As Integer, nFois As Integer, NbrFoi1 As Integer
        Dim Record As String, BareRecord As String, newContent As String, BreakText As String
        Dim SplitResult() As String
        '------
        reader0 = New StreamReader("C:\temp\cobs.txt", System.Text.Encoding.UTF8)
        ' The first line is skipped, and the second line's field count becomes the reference count
        ' nFoi for a complete record.
        Record = reader0.ReadLine
        Record = reader0.ReadLine
        SplitResult = Split(Record, foi)
        nFoi = SplitResult.Length
        reader0.Close()
        MsgBox(nFoi.ToString)
        '----------
        reader0 = New StreamReader("C:\temp\cobs.txt", System.Text.Encoding.UTF8)
        writer = New StreamWriter("C:\temp\cobs2.txt", False, System.Text.Encoding.UTF8)
        NbrFoi = 0
        newContent = ""
        ' This first ReadLine discards the header, so it does not appear in cobs2.txt.
        Record = reader0.ReadLine
        n = 1
        Do While reader0.Peek() > -1
            Record = reader0.ReadLine
            n += 1
            SplitResult = Split(Record, foi)
            nFois = SplitResult.Length
            ' A line that already has nFoi pieces is written as it is. Any partial record still
            ' being built is discarded at this point.
            If nFois = nFoi Then
                writer.WriteLine(Record)
                NbrFoi = 0
                newContent = ""
            End If
            ' Shorter lines are joined with "<br>". The field cut by the break is counted in both
            ' fragments, so every fragment after the first adds one piece less. Example: with
            ' nFoi=5, fragments of 3 and 3 pieces give 3 + (3−1) = 5, and the joined line is
            ' written.
            If nFois < nFoi Then
                BareRecord = Replace(Record, vbCr, "")
                BareRecord = Replace(BareRecord, vbLf, "")
                NbrFoi1 = nFois
                BreakText = ""
                If newContent <> "" Then
                    NbrFoi1 = nFois - 1
                    BreakText = "<br>"
                End If
                NbrFoi = NbrFoi + NbrFoi1
                newContent = newContent & BreakText & BareRecord
                ' Only an exact total flushes the record. Lines with more than nFoi pieces, and
                ' totals that skip past nFoi, are written by neither branch.
                If NbrFoi = nFoi Then
                    writer.WriteLine(newContent)
                    NbrFoi = 0
                    newContent = ""
                End If
            End If
        Loop
        reader0.Close()
        writer.Close()
        ' This pass only counts the input lines, header included, for the message below.
        reader0 = New StreamReader("C:\temp\cobs.txt", System.Text.Encoding.UTF8)
        n = 0
        Do While reader0.Peek() > -1
            Record = reader0.ReadLine
            n += 1
        Loop
        reader0.Close()
        MsgBox("input    " & n.ToString)
        '----------
        reader0 = New StreamReader("C:\temp\cobs2.txt", System.Text.Encoding.UTF8)
        writer = New StreamWriter("C:\temp\cobs3.txt", False, System.Text.Encoding.UTF8)
        n = 0
        Do While reader0.Peek() > -1
            Record = reader0.ReadLine
            n += 1
            ' Existing tabs are removed first, so that after foi becomes a tab, tabs mark only
            ' field boundaries.
            Record = Replace(Record, vbTab, "")
            Record = Replace(Record, foi, vbTab)
            ' The all-zero datetime literal is replaced with a fixed placeholder timestamp, so
            ' every date field holds a parseable value.
            Record = Replace(Record, "0000-00-00 00:00:00", "1000-01-01 00:00:00")
            writer.WriteLine(Record)
        Loop
        reader0.Close()
        MsgBox("outputtabbed   " & n.ToString)
        writer.Close()
    End Sub

End Module
