' Builds SQL text fragments that let one query be written once and run on several database back
' ends, chosen by a dbSys code (JETMDB, MYSQLWEB and four PostgreSQL variants). Each function
' switches on that code and returns the matching function call, operator or clause as a string for
' the caller to splice into its statement; an unrecognised code gives an empty string. A few
' string, drive-volume and status-bar helpers sit alongside them. They share no state beyond the
' module's globals, so they can be called in any order.
Imports System.Data.OleDb
Imports Npgsql
Imports NpgsqlTypes
Imports C1.C1Excel
Imports System.IO
Imports System.Data.SQLite
Imports System.Text
Imports System.Web
Imports MySql.Data.MySqlClient
Imports ImageMagick

Partial Module ModLib

    ''' <summary>
    ''' Returns True only for the five OBVEVIO tables listed. On JETMDB it follows each table's
    ''' global flag, while the PostgreSQL codes always report True; MYSQLWEB and any other code give
    ''' False.
    ''' </summary>
    Public Function AutoIncrement(ByRef dbSys As String, ByRef sTab As String) As Boolean

        AutoIncrement = False

        Select Case dbSys
            Case "JETMDB"
                Select Case sTab
                    Case "OBVEVIO_OBSE"
                        If gOBSEAutoIncrement Then AutoIncrement = True
                    Case "OBVEVIO_RELV"
                        If gRELVAutoIncrement Then AutoIncrement = True
                    Case "OBVEVIO_SITE"
                        If gSITEAutoIncrement Then AutoIncrement = True
                    Case "OBVEVIO_SRCE"
                        If gSRCEAutoIncrement Then AutoIncrement = True
                    Case "OBVEVIO_CHOI"
                        If gCHOIAutoIncrement Then AutoIncrement = True
                End Select
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                Select Case sTab
                    Case "OBVEVIO_OBSE", "OBVEVIO_RELV", "OBVEVIO_SITE", "OBVEVIO_SRCE", "OBVEVIO_CHOI"
                        AutoIncrement = True
                End Select
        End Select

    End Function

    ''' <summary>
    ''' sChain is spliced in unchanged, so it may be a column name or any expression. For example,
    ''' "SITE_NOM" becomes len(SITE_NOM) on JETMDB and length(SITE_NOM) elsewhere.
    ''' </summary>
    Public Function FnSQLLen(ByRef dbSys As String, ByRef sChain As String) As String
        FnSQLLen = ""

        Select Case dbSys
            Case "JETMDB"
                FnSQLLen = "len(" & sChain & ")"
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                FnSQLLen = "length(" & sChain & ")"
        End Select
    End Function

    Public Function FnSQLUCase(ByRef dbSys As String, ByRef sChain As String) As String
        FnSQLUCase = ""

        Select Case dbSys
            Case "JETMDB"
                FnSQLUCase = "ucase(" & sChain & ")"
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                FnSQLUCase = "upper(" & sChain & ")"
        End Select
    End Function

    Public Function FnSQLLCase(ByRef dbSys As String, ByRef sChain As String) As String
        FnSQLLCase = ""

        Select Case dbSys
            Case "JETMDB"
                FnSQLLCase = "lcase(" & sChain & ")"
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                FnSQLLCase = "lower(" & sChain & ")"
        End Select
    End Function

    ''' <summary>
    ''' The argument order flips between dialects. With sAllChain "A" and sSubChain "'x'", JET and
    ''' MySQL get instr(A,'x') while PostgreSQL gets position('x' in A); both count from 1.
    ''' </summary>
    Public Function FnSQLInstr(ByRef dbSys As String, ByRef sAllChain As String, ByRef sSubChain As String) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB", "MYSQLWEB"
                sRes = "instr(" & sAllChain & "," & sSubChain & ")"
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "position(" & sSubChain & " in " & sAllChain & ")"
        End Select

        FnSQLInstr = sRes
    End Function

    ''' <summary>
    ''' Start positions are 1-based in every dialect. For example, (A,3,10) becomes mid(A,3,10) or
    ''' substring(A from 3 for 10).
    ''' </summary>
    Public Function FnSQLMid(ByRef dbSys As String, ByRef sAllChain As String, ByRef iStartpos As Integer, ByRef iSublength As Integer) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB", "MYSQLWEB"
                sRes = "mid(" & sAllChain & "," & iStartpos & "," & iSublength & ")"
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "substring(" & sAllChain & " from " & iStartpos & " for " & iSublength & ")"
        End Select

        FnSQLMid = sRes
    End Function

    ''' <summary>
    ''' sCSChain is split on every comma, so an item that itself holds a comma, such as a function
    ''' call with two arguments, would be cut in two. For "A,'-',B", JETMDB gets A &amp; '-' &amp; B
    ''' and the other dialects get concat(A,'-',B).
    ''' </summary>
    Public Function FnSQLConcat(ByRef dbSys As String, ByRef sCSChain As String) As String
        Dim aCSChain As String()
        Dim j As Integer
        Dim sRes, sChaine, sSep As String

        aCSChain = Split(sCSChain, ",")
        sRes = ""

        Select Case dbSys
            Case "JETMDB" 'sCSChain devient une CONCAT ferme
                sChaine = ""
                sSep = ""
                For j = 0 To aCSChain.Length - 1
                    sChaine &= sSep & aCSChain(j)
                    sSep = " & "
                Next
                sRes = sChaine
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                '& est un NO-OP en MySQL, on inverse par concat(xx,yy,zz)
                sChaine = "concat("
                sSep = ""
                For j = 0 To aCSChain.Length - 1
                    sChaine &= sSep & aCSChain(j)
                    sSep = ","
                Next
                sRes = sChaine & ")"
        End Select

        FnSQLConcat = sRes
    End Function

    ''' <summary>
    ''' Joins COBS_BASEID and COBS_ID with a '¶' separator into one text key. COBS_ID must be turned
    ''' to text first, with cstr on JET and ::text on PostgreSQL.
    ''' </summary>
    Public Function FnSQLConcatCobsIDs(ByRef dbSys As String) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                sRes = "COBS_BASEID & '¶' & cstr(COBS_ID)"
            Case "MYSQLWEB"
                '& est un NO-OP en MySQL, on inverse par concat(xx,yy,zz)
                sRes = "concat(COBS_BASEID,'¶',COBS_ID)"
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "concat(COBS_BASEID,'¶',COBS_ID::text)"
        End Select

        FnSQLConcatCobsIDs = sRes
    End Function

    Public Function FnSQLUCaseTrim(ByRef dbSys As String, ByRef sVar As String) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                sRes = "ucase(trim(" & sVar & "))"
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "upper(trim(" & sVar & "))"
        End Select

        FnSQLUCaseTrim = sRes
    End Function

    ''' <summary>
    ''' Splits sCSChain the same way as FnSQLConcat, then applies trim and upper case to the whole
    ''' joined result rather than to each item.
    ''' </summary>
    Public Function FnSQLUCaseTrimConcat(ByRef dbSys As String, ByRef sCSChain As String) As String
        Dim aCSChain As String()
        Dim j As Integer
        Dim sRes, sChaine, sSep As String

        aCSChain = Split(sCSChain, ",")
        sRes = ""

        Select Case dbSys
            Case "JETMDB" 'sCSChain devient une CONCAT ferme
                sChaine = ""
                sSep = ""
                For j = 0 To aCSChain.Length - 1
                    sChaine &= sSep & aCSChain(j)
                    sSep = " & "
                Next
                sRes = "ucase(trim(" & sChaine & "))"
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                '& est un NO-OP en MySQL, on inverse par concat(xx,yy,zz)
                sChaine = "concat("
                sSep = ""
                For j = 0 To aCSChain.Length - 1
                    sChaine &= sSep & aCSChain(j)
                    sSep = ","
                Next
                sChaine &= ")"
                sRes = "upper(trim(" & sChaine & "))"
        End Select

        FnSQLUCaseTrimConcat = sRes
    End Function

    ''' <summary>
    ''' On JET, val reads the leading number from the text, while PostgreSQL uses a strict cast.
    ''' </summary>
    Public Function FnSQLValInt(ByRef dbSys As String, ByRef sChain As String) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                sRes = "val(" & sChain & ")"
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "cast(" & sChain & " AS INTEGER)"
            Case "MYSQLWEB"
                sRes = "$$$ERREUR$$$"

        End Select

        FnSQLValInt = sRes
    End Function

    ''' <summary>
    ''' The appended &amp; '' turns a null column into an empty string before val reads it.
    ''' </summary>
    Public Function FnSQLValDbl(ByRef dbSys As String, ByRef sChain As String) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                sRes = "val(" & sChain & " & '')"
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "cast(" & sChain & " AS DOUBLE PRECISION)"
            Case "MYSQLWEB"
                sRes = "$$$ERREUR$$$"

        End Select

        FnSQLValDbl = sRes
    End Function

    Public Function FnSQLValDbl2(ByRef dbSys As String, ByRef sLatLonXX As String) As String
        'Si 'sLatLonXX' est composée des 2 premiers caractères représentatifs puis d'une valeur numérique
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                ' The value is read from its third character to its end. For "OBSE_LAT"
                ' this emits mid(OBSE_LAT,3).
                sRes = "val(mid(" & sLatLonXX & ",3))"
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "cast(substring(" & sLatLonXX & " from " & 3 & ") AS DOUBLE PRECISION)"
            Case "MYSQLWEB"
                sRes = "$$$ERREUR$$$"

        End Select

        FnSQLValDbl2 = sRes
    End Function

    ''' <summary>
    ''' The same text is produced for every dbSys, and sChain appears twice in it, once for the null
    ''' test and once inside trim.
    ''' </summary>
    Public Function FnSQLNullOrEmpty(ByRef dbSys As String, ByRef sChain As String) As String
        FnSQLNullOrEmpty = "(" & sChain & " IS NULL OR trim(" & sChain & ") = '')"
    End Function

    ''' <summary>
    ''' Takes no dbSys, because the nextval syntax it emits is PostgreSQL's. With schema "public"
    ''' and table OBVEVIO_SITE it returns nextval('public.siteseq'); any other table gives "".
    ''' </summary>
    Public Function FnSQLNextVal(ByRef sTab As String, ByVal sSchema As String) As String
        Dim sRes As String

        sRes = ""

        Select Case sTab
            Case "OBVEVIO_OBSE"
                sRes = "nextval('" & sSchema & ".obseseq')"
            Case "OBVEVIO_RELV"
                sRes = "nextval('" & sSchema & ".relvseq')"
            Case "OBVEVIO_SITE"
                sRes = "nextval('" & sSchema & ".siteseq')"
            Case "OBVEVIO_SRCE"
                sRes = "nextval('" & sSchema & ".srceseq')"
            Case "OBVEVIO_CHOI"
                sRes = "nextval('" & sSchema & ".choiseq')"
        End Select

        FnSQLNextVal = sRes
    End Function

    ''' <summary>
    ''' The result goes in a different place in each dialect: "top 10" belongs right after SELECT,
    ''' while "limit 10 offset 20" ends the statement. JET ignores iOffset.
    ''' </summary>
    Public Function FnSQLTop(ByRef dbSys As String, ByRef iLimit As Integer, Optional ByRef iOffset As Integer = 0) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                sRes = "top " & iLimit.ToString
            Case "MYSQLWEB", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes = "limit " & iLimit.ToString & " offset " & iOffset.ToString
        End Select

        FnSQLTop = sRes
    End Function

    ''' <summary>
    ''' Builds one key from the observation columns, joined by '_' and cut to 192 characters, so
    ''' that two rows with the same values give the same key. Null numeric ids count as 0, through
    ''' Val(x &amp; '') on JET and coalesce(...,'0') on PostgreSQL. Latitude and longitude are read
    ''' from their third character, for ten characters.
    ''' </summary>
    Public Function FnSQLDedupChain(ByRef dbSys As String) As String
        Dim sRes As String

        sRes = ""

        Select Case dbSys
            Case "JETMDB"
                sRes &= "Mid((OBSE_TAXO_ID & '_' & OBSE_SITE_ID & '_' & OBSE_NOMBRE & '_' & Mid(OBSE_DATE, 1, 15) & '_' & "
                sRes &= "Mid(OBSE_TIME, 1, 12) & '_'  & Val(OBSE_OBSV_ID & '') & '_'  & Mid(OBSE_PLACE, 1, 6) & '_' & "
                sRes &= "Mid(OBSE_LAT, 3, 10) & '_'  & Mid(OBSE_LON, 3, 10) & '_'  & OBSE_CAR & '_' & "
                sRes &= "Val(OBSE_PCOLE_CHOI_ID & '') & '_'  & Val(OBSE_COMP_CHOI_ID & '') & '_'  & "
                sRes &= "Val(OBSE_HABI_ID & '') & '_' & Val(OBSE_STADE_CHOI_ID & '') & '_' & Val(OBSE_CONTACT_CHOI_ID & '') & '_' & "
                sRes &= "Val(OBSE_ABOND_CHOI_ID & '')), 1, 192) "
            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                sRes &= "substring((OBSE_TAXO_ID || '_' || OBSE_SITE_ID || '_' || OBSE_NOMBRE || '_' || substring(OBSE_DATE from 1 for 15) || '_' || "
                sRes &= "coalesce(substring(OBSE_TIME from 1 for 12),'') || '_'  || coalesce(OBSE_OBSV_ID,'0') || '_'  || coalesce(substring(OBSE_PLACE from 1 for 6),'') || '_' || "
                sRes &= "coalesce(substring(OBSE_LAT from 3 for 10),'') || '_'  || coalesce(substring(OBSE_LON from 3 for 10),'') || '_'  || coalesce(OBSE_CAR,'') || '_' || "
                sRes &= "coalesce(OBSE_PCOLE_CHOI_ID,'0') || '_'  || coalesce(OBSE_COMP_CHOI_ID,'0') || '_'  || "
                sRes &= "coalesce(OBSE_HABI_ID,'0') || '_' || coalesce(OBSE_STADE_CHOI_ID,'0') || '_' || coalesce(OBSE_CONTACT_CHOI_ID,'0') || '_' || "
                sRes &= "coalesce(OBSE_ABOND_CHOI_ID,'0')) from 1 for 192) "
        End Select
        FnSQLDedupChain = sRes
    End Function

    ''' <summary>
    ''' Reduces a SELECT column list to bare column or alias names, in upper case. Characters inside
    ''' parentheses are dropped, so commas within function arguments never split a column. For
    ''' "DISTINCT a, max(b) AS mb, c AS cc" the kept text is "A, MAX AS MB, C AS CC", which splits
    ''' into A, MB and CC.
    ''' </summary>
    Public Function TrimmedColumns(ByRef sSelect As String) As String
        'extraction d'un sous SELECT pour 'CSS_SL2_RVEG_MAIN'
        Dim lpr As Integer ' 'left parenthesis
        Dim li As Integer
        Dim i As Integer
        Dim uc As String
        Dim uc2 As String
        Dim sLocColum As String
        Dim aColumu As String()
        Dim sColumn As String

        TrimmedColumns = ""

        uc = UCase(sSelect)
        uc = Replace(uc, "DISTINCT ", "")
        lpr = 0
        sLocColum = ""

        For li = 1 To Len(uc)
            uc2 = Mid(uc, li, 1)

            If uc2 = "(" Then lpr += 1
            If uc2 = ")" Then lpr -= 1
            ' The closing parenthesis brings lpr back to 0, so it is excluded here explicitly.
            If lpr = 0 And uc2 <> ")" Then
                sLocColum &= uc2
            End If
        Next

        aColumu = Split(sLocColum, ",")

        sColumn = ""

        For i = 0 To aColumu.Length - 1
            aColumu(i) = Trim(aColumu(i))
            ' Only the text after " AS " is kept, up to 255 characters, which gives the alias.
            If aColumu(i) Like "* AS *" Then

                li = InStr(aColumu(i), " AS ")
                aColumu(i) = Trim(Mid(aColumu(i), li + 4, 255))
            End If
            sColumn = sColumn & aColumu(i) & ","
        Next

        ' sColumn always ends with a comma at this point.
        TrimmedColumns = LastCharOff(sColumn)
    End Function

    ''' <summary>
    ''' Strips at most one leading and one trailing character, and only if it is ',', '§' or 'ª'. So
    ''' ",a,b," becomes "a,b", and a lone "," becomes "".
    ''' </summary>
    Public Function TrimExtended(ByVal sVar As String) As String
        Dim sPremierCar As String
        Dim sDernierCar As String

        TrimExtended = ""

        sPremierCar = Mid(sVar, 1, 1)

        If sPremierCar = "," Or sPremierCar = "§" Or sPremierCar = "ª" Then
            TrimExtended = Mid(sVar, 2, Len(sVar) - 1)
        Else
            TrimExtended = sVar
        End If
        sDernierCar = Right(TrimExtended, 1)

        If sDernierCar = "," Or sDernierCar = "§" Or sDernierCar = "ª" Then
            TrimExtended = Mid(TrimExtended, 1, Len(TrimExtended) - 1)
        Else
            TrimExtended = TrimExtended
        End If
    End Function


    ''' <summary>
    ''' Any exception thrown by Dir, such as one for a malformed pattern, is caught and turned into
    ''' an empty string, the same value as "no match".
    ''' </summary>
    Public Function DirPlus(ByRef sVar As String) As String
        'Yet another solution from 'KB194143: Practical Programming Tips for MS-DOS 6.22'
        'sVar doit être une variable et non pas une constante (compilation intermédiaire semble-t-il)
        'ATTENTION: la fonction DIR MS-DOS n'accepte que 3 jokers pour l'extension...

        Try
            DirPlus = Dir(sVar)
        Catch ex As Exception
            DirPlus = ""
        End Try

    End Function

    ''' <summary>
    ''' Drops the first three characters and keeps up to 100 after them. For example, "frmSITE"
    ''' gives "SITE".
    ''' </summary>
    Public Function TableRadical(ByRef theFormName As String) As String
        'Partent du nom du formulaire, déduire le (code alphabétique)

        TableRadical = UCase(Trim(Mid(theFormName, 4, 100)))
    End Function

    ''' <summary>
    ''' When the name contains an underscore, characters 5 to 8 are taken. "CSS_BASE_ID" gives
    ''' "BASE", and since that is in the IsAmong list the result is "B". A name without an
    ''' underscore is returned whole unless it matches the list.
    ''' </summary>
    Public Function RadicalPrefix(ByRef theName As String) As String
        'Ramène '<suffixe_>radical' du formulaire ou du Controle value sous la forme 1 car. Majuscule
        Dim sRes As String

        sRes = theName
        If InStr(theName, "_") > 0 Then sRes = Mid(theName, 5, 4)
        RadicalPrefix = sRes

        If IsAmong(sRes, "DESC,TRIG,PARA,BASE,VERS,MARQ") Then
            'Nomme code ou GP
            RadicalPrefix = UCase(Mid(sRes, 1, 1))
        End If
    End Function

    ''' <summary>
    ''' Reads the volume label into a 256-character buffer and cuts it at the first null character.
    ''' A drive with a blank or missing label gives "".
    ''' </summary>
    Public Function VolumeName(ByVal TheDriveLetter)
        Dim Result As Integer
        Dim intNotUsed As Integer
        Dim VolumeSerialNumber As Integer
        Dim MaximumComponentLength As Integer
        Dim FileSystemFlags As Integer
        Dim DriveLabel As System.Text.StringBuilder = Nothing
        Dim DriveType As System.Text.StringBuilder = Nothing
        Dim VolumeLabelLength As Integer

        VolumeName = ""

        DriveLabel = New System.Text.StringBuilder(256)
        DriveType = Nothing
        VolumeLabelLength = DriveLabel.Capacity
        Result = GetVolumeInformation(TheDriveLetter & ":\", DriveLabel, VolumeLabelLength, VolumeSerialNumber, MaximumComponentLength, FileSystemFlags, DriveType, intNotUsed)

        If Trim(DriveLabel.ToString) <> "" Then VolumeName = Left(DriveLabel.ToString, InStr(DriveLabel.ToString & vbNullChar, vbNullChar) - 1)
    End Function
    ''' <summary>
    ''' Asks each of the 26 drive letters in turn for its volume label and returns the first letter
    ''' whose label matches, ignoring case. An empty volume name returns "" without querying any
    ''' drive, and no match also gives "".
    ''' </summary>
    Public Function DriveLetter(ByVal TheVolume As String) As String
        'returns the string representing the drive letter, when the volume name (f_ex. 8AD706CC) is supplied
        Dim i As Integer
        Dim ArrayOfDrives = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

        DriveLetter = ""
        If TheVolume <> "" Then
            For i = 0 To 25
                If UCase(VolumeName(ArrayOfDrives(i))) = UCase(TheVolume) Then
                    DriveLetter = ArrayOfDrives(i)
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Does nothing when no MDI form is set, so it can be called before that form exists.
    ''' </summary>
    Public Sub MDIMsg(ByVal theMsg As String, Optional ByVal theMode As String = "")
        'Pour affichage d'un message intermédiaire dans le status bar
        If fMDI IsNot Nothing Then fMDI.ShowMDIMsg(theMsg, theMode)
    End Sub

End Module
