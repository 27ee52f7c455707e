' Handles the menu commands that synchronise, create and recolour data in the decentralised
' database, all on the UI thread of the MDI form. Retrieval and publishing call ActionSyncTable
' table by table in a fixed order and show each positive count. Creation is allowed only from a
' PostgreSQL web base. It backs that base up to a gzip dump and copies an empty Access template.
' It builds the tables from a script, turns the dump into an import file over three reads, then
' points odbj and dbMain at the new file, imports, and ends the application. The site command
' assigns thickness and colour to mapped sites.
Imports C1.Win.C1List
Imports System.IO
Imports System.Threading
Imports System.Xml.XPath
Imports System.Text
Imports Renci.SshNet
Imports System.Drawing.Bitmap
Imports System.Math
Imports c1Excel = C1.C1Excel
Imports Microsoft.VisualBasic.ApplicationServices
Imports Renci.SshNet.Security.Cryptography
Imports System.Drawing.Color
Imports C1.Win.C1SuperTooltip
Imports Ionic.Zip
Imports System.Media
Imports EO.WebBrowser
Imports EO.WebEngine
Imports Npgsql
Imports System.Runtime.CompilerServices
Imports System.Security.Permissions
Imports EO.Base

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pulls twelve tables in a fixed order, reading valRetour after each call as the count to
    ''' report. Only the last six tables show a message. DoEvents between calls lets the form
    ''' repaint, since everything runs on the UI thread.
    ''' </summary>
    Private Sub MnuDDbRecupClick()
        Dim valRetour As Integer
        Dim dres = ActionSyncTable("RECUP", "OBVEVIO_USER", valRetour)

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_LIST", valRetour)

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "SYS_DESC", valRetour)

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "SYS_TRIG", valRetour)

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_PCOL", valRetour)

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_UDAT", valRetour)

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_CHOI", valRetour)
        ' A zero or negative count shows nothing. A positive one shows a message, and Sleep then
        ' blocks the UI thread for two seconds.
        If valRetour > 0 Then
            MDIMsg(valRetour.ToString & " choix récupéré(s)", "")
            Threading.Thread.Sleep(2000)
        End If

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_HABI", valRetour)
        If valRetour > 0 Then
            MDIMsg(valRetour.ToString & " habitat(s) récupéré(s)", "")
            Threading.Thread.Sleep(2000)
        End If

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_SITE", valRetour)
        If valRetour > 0 Then
            MDIMsg(valRetour.ToString & " site(s) récupéré(s)", "")
            Threading.Thread.Sleep(2000)
        End If

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_RELV", valRetour)
        If valRetour > 0 Then
            MDIMsg(valRetour.ToString & " relevé(s) récupéré(s)", "")
            Threading.Thread.Sleep(2000)
        End If

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_SRCE", valRetour)
        If valRetour > 0 Then
            MDIMsg(valRetour.ToString & " source(s) récupérée(s)", "")
            Threading.Thread.Sleep(2000)
        End If

        Application.DoEvents()

        dres = ActionSyncTable("RECUP", "OBVEVIO_OBSE", valRetour)
        If valRetour > 0 Then
            MDIMsg(valRetour.ToString & " observation(s) récupérée(s)", "")
            Threading.Thread.Sleep(2000)
        End If

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Delegates to MnuDDbPublishClick so the publishing sequence can also run without event
    ''' arguments.
    ''' </summary>
    Private Sub MnuDDbPublish_Click(sender As Object, e As EventArgs) Handles MnuDDbPublish.Click

        MnuDDbPublishClick()

    End Sub

    ''' <summary>
    ''' Pushes observations, relevés, sources and sites, the reverse of the order in which retrieval
    ''' ends. The only pause is after the opening message; counts are shown without waiting.
    ''' </summary>
    Private Sub MnuDDbPublishClick()
        Dim res As String
        Dim vNb As Integer


        MDIMsg("Base de données décentralisée - synchronisation ...", "")

        Threading.Thread.Sleep(2000)

        res = ActionSyncTable("PUBLISH", "OBVEVIO_OBSE", vNb)
        If vNb > 0 Then
            MDIMsg(vNb.ToString & " observation(s) publiée(s)", "")
        End If

        Application.DoEvents()

        res = ActionSyncTable("PUBLISH", "OBVEVIO_RELV", vNb)
        If vNb > 0 Then
            MDIMsg(vNb.ToString & " relevé(s) publié(s)", "")
        End If

        Application.DoEvents()

        res = ActionSyncTable("PUBLISH", "OBVEVIO_SRCE", vNb)
        If vNb > 0 Then
            MDIMsg(vNb.ToString & " source(s) publiée(s)", "")
        End If

        Application.DoEvents()

        res = ActionSyncTable("PUBLISH", "OBVEVIO_SITE", vNb)
        If vNb > 0 Then
            MDIMsg(vNb.ToString & " site(s) publié(s)", "")
        End If

        Application.DoEvents()

    End Sub

    Private Sub MnuDDbCreate_Click(sender As Object, e As EventArgs) Handles MnuDDbCreate.Click

        Dim res As String
        Dim startParse, nbre, tAffect As Integer
        Dim unefields, sql, ligne, destFile, sourceFile, tableName, tabGrant, baseID, ServerName, newDbName, sDbMain As String
        Dim chline As String
        Dim sTemp As String()
        ReDim sTemp(50)
        Dim sTemp1 As String()
        ReDim sTemp1(50)
        Dim sTemp2 As String()
        ReDim sTemp2(50)

        ' Refuses unless the current base is exactly PGSQLWEB and OK_Conf contains an "E".
        If dbMain <> "PGSQLWEB" Or
            InStr(OK_Conf, "E") <= 0 Then
            MsgBox("Opération refusée : cette base n'est pas une base Web sur le serveur de Zentadex et ne peut donc pas créer une base décentralisée, ou vous n'avez pas les privilèges suffisants",
                    vbInformation, "INFO")
            Exit Sub
        End If

        ' Each COPY table name is tested against this list with InStr, a substring search, so any
        ' name contained in this string is accepted.
        tabGrant = "OBVEVIO_CHOI,OBVEVIO_COBS,OBVEVIO_DDAT,OBVEVIO_GDAT,OBVEVIO_HABI,OBVEVIO_LIST,OBVEVIO_OBSE,OBVEVIO_ODAT,OBVEVIO_PCOL,OBVEVIO_RDAT,OBVEVIO_RELV,OBVEVIO_SDAT,OBVEVIO_SITE,OBVEVIO_SRCE,OBVEVIO_UDAT,OBVEVIO_USER,SYS_BASE,SYS_DESC,SYS_MARQ,SYS_PARA,SYS_TRIG,SYS_VERS,TMP_OGLL,TMP_SGLL"
        ' The main database's connection, which the Catch gives back to odbj.
        sDbMain = odbj.ConnectionString

        Try

            MouseWait()

            'Sauvegarde de la base avant création d'une nouvelle à partir de cette sauvegarde
            baseID = ModStart.baseID
            ' The text of the file at databasePath is kept as ServerName and later stored in the
            ' single SYS_BASE row of the new base.
            ServerName = My.Computer.FileSystem.ReadAllText(databasePath, System.Text.Encoding.UTF8)
            MDIMsg("Sauvegarde de la base de données ...", "")
            ' The backup always goes to this fixed name, and an earlier copy is removed first.
            destFile = appUserFolder & "temp$887755.gz"
            If Dir(destFile) <> "" Then TryToKill(destFile)
            res = GzBUPGSQLbaseWEB(destFile)
            MDIMsg("... Sauvegarde terminée", "")
            Application.DoEvents()

            'Décompressions des fichiers .gz
            DecompressGZip(destFile)

            ' The decompressed dump is read from the same path without ".gz", e.g. temp$887755.gz
            ' gives temp$887755.
            sourceFile = appUserFolder & Path.GetFileNameWithoutExtension(destFile)

            'Copie de la base Access de base
            unefields = Format(Now, "yyyyMMdd")
            ' The name ends in "-decentralisee_", the day as yyyyMMdd and ".mdb", so two creations
            ' on the same day target the same file.
            newDbName = dataUserFolder & Radical(databasePath) & "-decentralisee_" & unefields & ".mdb"
            File_Copy(appUserFolder & "CoreInit_Vide.mdb.txt", newDbName, True)

            'Connexion avec la nouvelle base Access
            odbj.Close()
            ' From here odbj points at the new Access file. On an exception the Catch gives the
            ' main connection back through JetConnectionBack(sDbMain).
            odbj.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & newDbName & ";Persist Security Info=False;Jet OLEDB:Database Password = " & ""
            odbj.Open()

            'Création des tables parmi le script postgresql WEB
            unefields = My.Computer.FileSystem.ReadAllText(appUserFolder & "CoreInit_LOC_MSACCESS.txt", System.Text.Encoding.UTF8)
            ' The script's SRCE_TYPE_CHOI_ID column is renamed to SRCE_ORGA_ID before the tables
            ' are created.
            unefields = Replace(unefields, "SRCE_TYPE_CHOI_ID", "SRCE_ORGA_ID")
            res = ActionMultipleNonQuery("JETMDB", unefields, True)

            'Quelques tables pretées, manquantes
            If TableExists("JETMDB", "TMP_OGLL") = False Then
                sql = "CREATE TABLE TMP_OGLL (" _
                & "OGLL_OBSE_ID LONG NOT NULL," _
                & "OGLL_LAT TEXT(20)," _
                & "OGLL_LON TEXT(20)," _
                & "OGLL_NOM TEXT(50)," _
                & "CONSTRAINT PrimaryKey PRIMARY KEY (OGLL_OBSE_ID)" _
                & ");"
                res = ActionNonQuery("JETMDB", sql, "", True)
            End If

            If TableExists("JETMDB", "TMP_SGLL") = False Then
                sql = "CREATE TABLE TMP_SGLL (" _
                & "SGLL_SITE_ID LONG NOT NULL," _
                & "SGLL_LAT TEXT(20)," _
                & "SGLL_LON TEXT(20)," _
                & "SGLL_NOM TEXT(50)," _
                & "CONSTRAINT PrimaryKey PRIMARY KEY (SGLL_SITE_ID)" _
                & ");"
                res = ActionNonQuery("JETMDB", sql, "", True)
            End If


            'Préparation de l'import des données de la sauvegardes
            Dim isruning As Boolean

            'Parcours du fichier de sauvegarde : pour préparation

            Dim sr As StreamReader = New StreamReader(sourceFile, System.Text.Encoding.UTF8)

            ' Index -1 makes the first accepted COPY block land at 0. The three arrays hold 51
            ' entries, so a 52nd accepted block raises an index error that the Catch handles.
            nbre = -1

            ' First pass: for each accepted COPY block, store its table name in sTemp, its column
            ' list in sTemp1 and its row count in sTemp2, all at the same index.
            Do While sr.Peek() > -1
                'On lit tous les lignes de fichier de sauvegarde
                ligne = sr.ReadLine

                ' The "\." line ends a COPY data block. It is checked before counting, so the
                ' terminator is not counted, and the COPY header is not counted because isruning
                ' is set after the count step.
                If ligne = "\." Then
                    isruning = False
                End If
                If isruning Then
                    sTemp2(nbre) += 1
                End If
                If ligne Like "COPY*" Then
                    startParse = InStr(ligne, "(")
                    If startParse > 0 Then
                        ' Skips "COPY " and stops before the space ahead of "(". E.g. "COPY
                        ' s.obvevio_site (site_id) FROM stdin;" has "(" at 21, so Mid takes 14
                        ' characters, "S.OBVEVIO_SITE", and the schema test below turns this into
                        ' OBVEVIO_SITE.
                        tableName = UCase(Trim(Mid(ligne, 6, startParse - 7)))
                        If tableName Like UCase(gPgSchema) & ".*" Or tableName Like "SERENAREFE.*" Then
                            ' Strips the schema prefix, up to and including its dot.
                            tableName = Mid(tableName, InStr(tableName, ".") + 1)
                        End If
                        If InStr(tabGrant, tableName) > 0 Then
                            nbre += 1
                            sTemp(nbre) = tableName
                            ' The column list between the parentheses loses its spaces, and its
                            ' commas become ª, the field separator of the import file. E.g.
                            ' "(site_id, site_nom)" gives "SITE_IDªSITE_NOM".
                            chline = TagParsing(ligne, "(", ")", 1, startParse, False, 0)
                            chline = Replace(chline, " ", "")
                            sTemp1(nbre) = UCase(Replace(chline, ",", "ª"))
                            isruning = True
                            sTemp2(nbre) = 0
                        End If
                    End If
                End If
            Loop

            sr.Close()


            'Parcours et écriture des commandes insert avec listes des champs 
            Dim sw As StreamWriter
            ' Import file layout: a marker line, a title and a timestamp, then the number of
            ' non-empty tables, then for each such table its name, row count, column list and data
            ' lines.
            sw = New StreamWriter(appUserFolder & "temp$5432import.txt", False, System.Text.Encoding.UTF8)
            sw.WriteLine("ZENTADEX_TABLE_IMPORT")
            sw.WriteLine("IMPORT BASE ZENTADEX POSTGRESQL")
            sw.WriteLine(Now.ToString("dd/MM/yyyy HH:mm"))

            sr = New StreamReader(sourceFile, System.Text.Encoding.UTF8)
            nbre = -1
            tAffect = 0
            ' Second pass: the same COPY lines match in the same order, so nbre revisits the first
            ' pass's indices and counts only blocks holding at least one row.
            Do While sr.Peek() > -1
                'On lit tous les lignes de fichier linux de sauvegarde
                ligne = sr.ReadLine
                If ligne Like "COPY*" Then
                    startParse = InStr(ligne, "(")
                    If startParse > 0 Then
                        tableName = UCase(Trim(Mid(ligne, 6, startParse - 7)))
                        If tableName Like UCase(gPgSchema) & ".*" Or tableName Like "SERENAREFE.*" Then
                            tableName = Mid(tableName, InStr(tableName, ".") + 1)
                        End If
                        If InStr(tabGrant, tableName) > 0 Then
                            nbre += 1
                            If sTemp2(nbre) > 0 Then
                                tAffect += 1
                            End If
                        End If
                    End If
                End If
            Loop

            sr.Close()

            ' The table count must precede every table block, which is why a separate counting
            ' pass runs before the writing pass.
            sw.WriteLine(tAffect.ToString)

            'Parcours et écriture des commandes insert avec listes des champs 
            sr = New StreamReader(sourceFile, System.Text.Encoding.UTF8)
            nbre = -1
            tAffect = 0

            Do While sr.Peek() > -1
                'On lit tous les lignes de fichier de sauvegarde
                ligne = sr.ReadLine
                If ligne = "\." Then
                    isruning = False
                End If
                ' Data lines are handled before the COPY test, so a block's header lines are
                ' written when its COPY line is met and its rows follow. An empty block has no
                ' rows, so nothing is written for it.
                If isruning Then
                    'Ecriture des lignes
                    If sTemp(nbre) = "SYS_PARA" Then
                        'Correction pour SYS_PARA => à l'avenir ajouter deux / dans les paramètres pour éviter ce bug
                        ligne = Replace(ligne, "ª", "")
                    End If
                    ' Tabs become ª, a \N null marker that follows a tab becomes an empty field,
                    ' and escaped \r\n becomes <br>. E.g. "12<tab>abc<tab>\N" gives "12ªabcª".
                    chline = Replace(ligne, "" & vbTab, "ª")
                    chline = Replace(chline, "ª\N", "ª")
                    chline = Replace(chline, "\r\n", "<br>")
                    sw.WriteLine(chline)
                End If
                If ligne Like "COPY*" Then
                    startParse = InStr(ligne, "(")
                    If startParse > 0 Then
                        tableName = UCase(Trim(Mid(ligne, 6, startParse - 7)))
                        If tableName Like UCase(gPgSchema) & ".*" Or tableName Like "SERENAREFE.*" Then
                            tableName = Mid(tableName, InStr(tableName, ".") + 1)
                        End If
                        If InStr(tabGrant, tableName) > 0 Then
                            nbre += 1
                            If sTemp2(nbre) > 0 Then
                                tAffect += 1
                                sw.WriteLine(sTemp(nbre))
                                sw.WriteLine(sTemp2(nbre))
                                sw.WriteLine(sTemp1(nbre))
                            End If
                            isruning = True
                        End If
                    End If
                End If
            Loop

            sr.Close()

            sw.Close()

            'Import des données postgres dans la Bdd imprtée
            dbMain = "JETMDB"

            res = ImportData(appUserFolder & "temp$5432import.txt")

            ' A non-empty result means the import failed. In both outcomes the application closes
            ' afterwards.
            If res <> "" Then
                MsgBox("La base décentralisée n'a pas pu être créée !" & vbCrLf &
                        "Maintenant Zentadex va se fermer...", vbExclamation, "FERMETURE DE ZENTADEX")
            Else

                ' B_PARENT_EMAIL is widened to MEMO and SYS_BASE is emptied. Then one row goes in:
                ' 'D', baseID, ServerName and six Nulls, with single quotes doubled so the values
                ' stay valid SQL literals.
                res = ActionNonQuery(dbMain, "ALTER TABLE SYS_BASE ALTER COLUMN B_PARENT_EMAIL MEMO", "", True)

                res = ActionNonQuery(dbMain, "DELETE FROM SYS_BASE ", "", True)
                unefields = "VALUES ('D','" & Replace(baseID, "'", "''") & "','" & Replace(ServerName, "'", "''") & "',Null,Null,Null,Null,Null,Null)"
                res = ActionNonQuery(dbMain, "INSERT INTO SYS_BASE " & unefields, "", True)
                MouseBack()
                MsgBox("Une base décentralisée a été créée sous le nom :" & vbCrLf &
                        "'" & newDbName & "'" & vbCrLf &
                        "Maintenant Zentadex va se fermer...", vbInformation, "FERMETURE DE ZENTADEX")
            End If

            'On sort de Zentadex
            toBeClosed = True
            quitIsAllowed = True
            quitIsForced = True
            ' Close and exit run whether the import succeeded or not, and End then stops the
            ' process outright.
            fMDI.Close()
            fMDI = Nothing
            Application.Exit()
            End

            MouseBack()

        Catch ex As Exception
            ' Restores odbj to the main database's connection string captured before the Try.
            JetConnectionBack(sDbMain)
            exMsg = ErrExplain("FrmMDI MnuDDbCreate_Click", ex.Message, ex.StackTrace, "")
            MsgBox(ex.Message & "------" & ex.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' Loads every site whose latitude, longitude and polygon are all non-null. Each row gets
    ''' thickness 2 and the next of twelve colour values, cycling with Mod 12.
    ''' </summary>
    Private Sub MnuColorSites_Click(sender As Object, e As EventArgs) Handles MnuColorSites.Click
        Dim req, msg, err As String
        Dim epaisseur As String
        Dim couleur As String
        Dim couleurs() As String
        Dim num, siteId, ce, comptApparition As Integer
        Dim mySiteT As New DataTable

        Try
            epaisseur = "2"
            couleur = "-65536,-256,-16711936,-32768,-16711681,-1,-32513,-6946923,-12800769,-4898561,-6946817,-65281"
            couleurs = Split(couleur, ",")

            ' Starting at -1 gives the first site index 0. E.g. the 14th row brings
            ' comptApparition to 13, so ce is 1 and it gets the second value.
            comptApparition = -1

            err = "SITE_LAT,SITE_LON"
            req = "NOT (SITE_LAT IS NULL OR SITE_LON IS NULL OR SITE_POLY IS NULL)"
            msg = ActionMakeDataTable(
                    dbMain,
                    mySiteT,
                    "SITE_ID,SITE_EPAISSEUR,SITE_COULEUR",
                    "OBVEVIO_SITE",
                    req,
                    err,
                    0,
                    False,
                    True)

            For num = 0 To mySiteT.Rows.Count - 1
                siteId = LnN(mySiteT.Rows(num).Item("SITE_ID"))

                comptApparition += 1
                ce = comptApparition Mod 12

                couleur = couleurs(ce)

                ' The SET values are numeric only, siteId is passed through LnN, and the row
                ' filter "SITE_ID = n" goes as a separate argument.
                msg = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE SET SITE_EPAISSEUR = " & epaisseur & ", SITE_COULEUR = " & couleur,
                                             "SITE_ID = " & siteId.ToString, True)

            Next

            MsgBox("Mise en couleurs terminée", vbInformation, "INFO")


        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI MnuColorSites_Click", ex.Message, ex.StackTrace, "")
            MsgBox(ex.Message & "------" & ex.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' Rejects any base whose dbMain does not start with PGSQL. A PostgreSQL base only gets a
    ''' message that the command is unavailable.
    ''' </summary>
    Private Sub MnuRefPostgreFile_Click(sender As Object, e As EventArgs) Handles MnuRefPostgreFile.Click


        If dbMain Like "PGSQL*" = False Then
            MsgBox("S'applique seulement aux bases de données PostgreSQL !", vbExclamation, "ERREUR")
            Exit Sub
        End If

        MsgBox("En cours de refonte", vbInformation, "NON DISPONIBLE")

    End Sub
End Class
