Imports System.IO
Imports System.Threading

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows sMsg in the message bar. Mode "" shows it at once, WAIT shows it and pauses, and
    ''' SCROLL types it out; an empty sMsg hides the bar. Any error while showing is ignored, so it
    ''' never reaches the caller.
    ''' </summary>
    Public Sub ShowMDIMsg(ByVal sMsg As String, Optional sMode As String = "")

        'Affichage de la ligne de message

        Try

            ' The label is emptied and repainted first, so an earlier message never stays on
            ' screen, even when the new one is empty.
            LblMsg.Text = ""
            LblMsg.Refresh()
            If sMsg = "" Then
                LblMsg.Visible = False
                Exit Sub
            End If

            LblMsg.Visible = True
            Select Case sMode
                Case ""
                    LblMsg.Text = sMsg
                    LblMsg.Refresh()
                    ' Stops a running scroll, which would otherwise keep appending the previous
                    ' text.
                    TimScroll.Enabled = False
                Case "WAIT"
                    TimScroll.Enabled = False
                    LblMsg.Text = sMsg
                    LblMsg.Refresh()
                    ' Sleeps on the UI thread, so the window does not respond for 1.5 s while the
                    ' message is shown.
                    Thread.Sleep(1500)
                Case "SCROLL"
                    ' The full text goes into Tag and the label starts empty. The timer adds one
                    ' character per tick.
                    LblMsg.Tag = sMsg
                    TimScroll.Enabled = True
            End Select

        Catch ex As Exception
        End Try

    End Sub


    Private Sub TimScroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimScroll.Tick

        'Deroulement du texte dans la zone de message

        Dim c As New Char
        Dim rtbWork As String = ""
        Dim I As Integer
        Dim sComplete As String

        sComplete = LblMsg.Tag.ToString
        If Len(sComplete) = Len(LblMsg.Text) Then
            TimScroll.Enabled = False
        Else
            ' Mid takes the character after the shown part, e.g. Tag "ABC" with Text "AB" adds
            ' "C". The timer stops once both lengths match.
            LblMsg.Text = LblMsg.Text & Mid(sComplete, Len(LblMsg.Text) + 1, 1)
            LblMsg.Refresh()
        End If

    End Sub

    Private Sub MnuConvertSIG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuConvertSIG.Click

        FraConvSIG.Visible = True
        FraConvSIG.BringToFront()

    End Sub

    Private Sub CmdConvSIG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConvSIG.Click

        'Fichier .shp vers .poly ou inverse, puis sauvegarde

        Dim isOK As Boolean
        Dim sSourceExt As String
        Dim sTargetExt As String
        Dim sIn As String
        Dim sOut As String
        Dim sChain As String
        Dim iLength As Integer
        Dim sMsg As String = ""
        Dim sMsg2 As String = ""

        Try

            FraConvSIG.Visible = True

            'Lecture du fichier .shp
            With DiaOpen
                ' Changes the process current directory as well as the dialog start folder.
                Environment.CurrentDirectory = gMapsFolder
                .InitialDirectory = Environment.CurrentDirectory
                .FileName = ""
                .Title = "Convertir un fichier .shp vers .poly ou inversement"
                .DefaultExt = ".shp"
                .Filter = "Fichiers SIG (*.shp, *.poly)|*.shp;*.poly"
                .FilterIndex = 1
                If .ShowDialog = DialogResult.OK Then
                    MouseWait()

                    ' Upper-cased so that .shp and .SHP match. Any source other than .POLY targets
                    ' .POLY.
                    sSourceExt = UCase(Path.GetExtension(.FileName))
                    sTargetExt = ".POLY"
                    If sSourceExt = ".POLY" Then sTargetExt = ".SHP"
                    ' The output goes beside the source with the same base name, e.g.
                    ' C:\maps\zone.shp gives C:\maps\zone.POLY. An existing file there is
                    ' overwritten.
                    sOut = Path.Combine(Path.GetDirectoryName(.FileName), Path.GetFileNameWithoutExtension(.FileName)) & sTargetExt

                    Select Case sSourceExt

                        Case ".SHP"

                            sIn = SIGToText(.FileName, True, iLength, "", sMsg2, sChain)
                            ' The converted chain also stays in gVertexChain for later use.
                            gVertexChain = sChain

                            'Sauvegarde
                            My.Computer.FileSystem.WriteAllText(sOut, gVertexChain, False, System.Text.Encoding.UTF8)

                        Case ".POLY"

                            gVertexChain = My.Computer.FileSystem.ReadAllText(.FileName, System.Text.Encoding.UTF8)
                            sIn = MultiVertexToSIG(gVertexChain, sOut)

                    End Select

                    'OK
                    gMapsFolder = Path.GetDirectoryName(.FileName)
                    MouseBack()
                    MsgBox("Le fichier " & .FileName & " a été converti au format " & FirstCharOff(sTargetExt), vbInformation, "INFO")
                End If

            End With

            ' Also reached when the dialog is cancelled, so the cursor is restored on every path
            ' without an error.
            MouseBack()

        Catch ex As Exception

            MouseBack()
            exMsg = ErrExplain("FrmMDI MnuConvertSIG_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuConvertSIG : " & exMsg, vbExclamation, "ERREUR")

        End Try

    End Sub

    Private Sub CmdCancelSIG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelSIG.Click

        FraConvSIG.Visible = False

    End Sub

    Private Sub MnuPostgreToMDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPostgreToMDB.Click

        'Import data from PostgreSQL .gz backup format (Quavono_BackupA or B or Sauvegarde) to Zentadex .mdb

        Dim isStarted As Boolean
        Dim iPos1 As Integer
        Dim iPos2 As Integer
        Dim iLastTable As Integer
        Dim I As Integer
        Dim II As Integer
        Dim sFile As String
        Dim sChain As String
        Dim sTag As String
        Dim sGZFile As String
        Dim sBaseName As String
        Dim sExt As String
        Dim sMDBFile As String
        Dim sBackup As String
        Dim sDefaultMode As String
        Dim sHold As String
        Dim sMeta As String
        Dim sDbMain As String
        Dim sReadLine As String
        ' Slots 0 to 50 hold one kept table each, in dump order. A 52nd kept COPY block goes out
        ' of range and ends in the Catch below.
        Dim aTable(50) As String
        Dim aChain(50) As String
        Dim iCount(50) As String
        Dim objReader As StreamReader
        Dim objWriter As StreamWriter

        'Liste des tables convenant a ce traitement
        sTag = "OBVEVIO_CHOI,OBVEVIO_COBS,OBVEVIO_DDAT,OBVEVIO_GDAT,OBVEVIO_HABI,OBVEVIO_LIST,OBVEVIO_OBSE,OBVEVIO_ODAT,OBVEVIO_PCOL,OBVEVIO_RDAT,OBVEVIO_RELV,OBVEVIO_SDAT,OBVEVIO_SITE,OBVEVIO_SRCE,OBVEVIO_UDAT,OBVEVIO_USER,SYS_BASE,SYS_DESC,SYS_MARQ,SYS_PARA,SYS_TRIG,SYS_VERS,TMP_OGLL,TMP_SGLL"
        ' The main database's connection, which the Catch gives back to odbj.
        sDbMain = odbj.ConnectionString

        Try

            'Choix du fichier "backup PostgreSQL" (format texte file.txt ou compressé file.txt.gz)
            With DiaOpen
                .InitialDirectory = dataUserFolder
                .FileName = ""
                .Filter = "Fichiers .gz, .txt|*.gz; *.txt"
                .FilterIndex = 1
                .Title = "Sélectionner le fichier sauvegarde PostgreSQL"

                If .ShowDialog = DialogResult.OK Then
                    MouseWait()
                    sGZFile = .FileName

                    sBaseName = Path.GetFileNameWithoutExtension(.FileName)
                    sExt = Path.GetExtension(.FileName)

                    'Dézippage si le fichier est .gz (compressé) sinon on traite directement le fichier
                    If UCase(sExt) = ".GZ" Then
                        DecompressGZip(sGZFile)
                        ' The decompressed file is beside the .gz file.
                        sFile = Path.Combine(Path.GetDirectoryName(sGZFile), sBaseName)
                    Else
                        sFile = sGZFile
                    End If

                    'Création de la nouvelle base de sauvegarde (si déjà existante, il y aura effacement par File_Copy())
                    If UCase(sBaseName) Like "BACKUPA*" Or UCase(sBaseName) Like "BACKUPB*" Or UCase(sBaseName) Like "SAUVEGA*" Or UCase(sBaseName) Like "SAUVEGB*" Then
                        ' The first seven characters are dropped, e.g. "BackupA_01" gives
                        ' "ExPostgre_01".
                        sBaseName = "ExPostgre" & Mid(sBaseName, 8, Len(sBaseName) - 7)
                    End If
                    sMDBFile = dataUserFolder & sBaseName & ".mdb"
                    File_Copy(appUserFolder & "CoreInit_Vide.mdb.txt", sMDBFile, True)

                    'Connexion avec la (seule) base qui sera utilisée pour TOUT le traitement
                    odbj.Close()
                    ' From here on every JETMDB statement goes to the new .mdb, because odbj now
                    ' points to it.
                    odbj.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sMDBFile & ";Persist Security Info=False;" & _
                        "Jet OLEDB:Database Password = " & ""

                    odbj.Open()

                    'Creation des tables de base en local en executant CoreInit_LOC_MSACCESS.txt
                    sMeta = My.Computer.FileSystem.ReadAllText(appUserFolder & "CoreInit_LOC_MSACCESS.txt", System.Text.Encoding.UTF8)
                    ' The script is edited before it runs, so the table gets SRCE_ORGA_ID in place
                    ' of SRCE_TYPE_CHOI_ID.
                    sMeta = Replace(sMeta, "SRCE_TYPE_CHOI_ID", "SRCE_ORGA_ID")
                    sHold = ActionMultipleNonQuery("JETMDB", sMeta, True)

                    'Complement du fichier
                    If Not TableExists("JETMDB", "TMP_OGLL") Then
                        sChain = "CREATE TABLE TMP_OGLL (OGLL_OBSE_ID LONG NOT NULL,OGLL_LAT TEXT(20),OGLL_LON TEXT(20),OGLL_NOM TEXT(50),CONSTRAINT PrimaryKey PRIMARY KEY (OGLL_OBSE_ID));"
                        sHold = ActionNonQuery("JETMDB", sChain, "", True)
                    End If
                    If Not TableExists("JETMDB", "TMP_SGLL") Then
                        sChain = "CREATE TABLE TMP_SGLL (SGLL_SITE_ID LONG NOT NULL,SGLL_LAT TEXT(20),SGLL_LON TEXT(20),SGLL_NOM TEXT(50),CONSTRAINT PrimaryKey PRIMARY KEY (SGLL_SITE_ID));"
                        sHold = ActionNonQuery("JETMDB", sChain, "", True)
                    End If

                    'Lecture du fichier sauvegarde PostgreSQL
                    objReader = New StreamReader(sFile, System.Text.Encoding.UTF8)

                    ' First of three passes over the same file: this one counts the rows of each
                    ' kept table. Tables are indexed by their order in the dump, and the later
                    ' passes rely on the same filter giving the same indexes.
                    iLastTable = -1
                    While objReader.Peek() > -1

                        sReadLine = objReader.ReadLine

                        'Sortie si fin de table
                        If sReadLine = "\." Then
                            isStarted = False
                        End If

                        'En cours de table (après la ligne COPY) on compte le nbre d'enregistrements
                        If isStarted Then
                            iCount(iLastTable) += 1
                        End If

                        'Debut de table : on recupere sa ligne, son nom et ses champs
                        'COPY Quavono.LINV_UCOM_DETR (COMM_INSE_ID, COMM_DEPA_ID, COMM_ARRO_ID, COMM_NOM, COMM_NOM_UPPE, COMM_NOM_NUMB, COMM_SYST, COMM_LAT, COMM_LON, COMM_ALTI_MOY, COMM_DEPA_NOM, COMM_REGI_NOM) FROM stdin;
                        If sReadLine Like "COPY*" Then
                            iPos1 = InStr(sReadLine, ".")
                            iPos2 = InStr(sReadLine, "(")
                            If iPos2 > 0 And iPos1 > 0 Then
                                sBackup = UCase(Trim(Mid(sReadLine, iPos1 + 1, iPos2 - 1 - iPos1)))

                                ' InStr looks for a substring of the comma list, so a name that is
                                ' only part of a listed name is kept too.
                                If InStr(sTag, sBackup) > 0 Then

                                    'PREPARATION
                                    iLastTable += 1
                                    aTable(iLastTable) = sBackup

                                    'Preparation de la commande INSERT pour cette table
                                    sHold = TagParsing(sReadLine, "(", ")", 1, iPos2, False, 0)
                                    sHold = Replace(sHold, " ", "")
                                    ' Once spaces are removed and commas become ª, a column list
                                    ' "a, b" gives "AªB", the same separator the data rows use.
                                    aChain(iLastTable) = UCase(Replace(sHold, ",", "ª"))

                                    'Repartir de 1 pour la premiere ligne de donnees
                                    isStarted = True
                                    iCount(iLastTable) = 0

                                End If
                            End If
                        End If

                    End While

                    objReader.Close()

                    'Ecriture du fichier d'après le backup
                    objWriter = New StreamWriter(appUserFolder & "temp$5432import.txt", False, System.Text.Encoding.UTF8)

                    ' The import file starts with these three header lines, followed by the table
                    ' count.
                    objWriter.WriteLine("ZENTADEX_TABLE_IMPORT")
                    objWriter.WriteLine("IMPORT BASE ZENTADEX POSTGRESQL")
                    objWriter.WriteLine(Now.ToString("dd/MM/yyyy HH:mm"))

                    objReader = New StreamReader(sFile, System.Text.Encoding.UTF8)

                    'Ecriture directe du backup vers le fichier
                    'Mais uniquement les tables du backup déjà répertoriées dans le fichier

                    'Comptage des tables à importer
                    iLastTable = -1
                    II = 0
                    While objReader.Peek() > -1
                        sReadLine = objReader.ReadLine
                        'Debut de table
                        'COPY Quavono.LINV_UCOM_DETR (COMM_INSE_ID, COMM_DEPA_ID, COMM_ARRO_ID, COMM_NOM, COMM_NOM_UPPE, COMM_NOM_NUMB, COMM_SYST, COMM_LAT, COMM_LON, COMM_ALTI_MOY, COMM_DEPA_NOM, COMM_REGI_NOM) FROM stdin;
                        If sReadLine Like "COPY*" Then
                            iPos1 = InStr(sReadLine, ".")
                            iPos2 = InStr(sReadLine, "(")
                            If iPos2 > 0 And iPos1 > 0 Then
                                sBackup = UCase(Trim(Mid(sReadLine, iPos1 + 1, iPos2 - 1 - iPos1)))

                                If InStr(sTag, sBackup) > 0 Then
                                    iLastTable += 1
                                    If iCount(iLastTable) > 0 Then II += 1
                                End If
                            End If
                        End If
                    End While
                    objReader.Close()
                    objWriter.WriteLine(II.ToString)

                    'Importation proprement dite
                    objReader = New StreamReader(sFile, System.Text.Encoding.UTF8)
                    ' Third pass: writes each non-empty table as its name, row count and column
                    ' line, then its rows, in dump order.
                    iLastTable = -1
                    II = 0
                    While objReader.Peek() > -1
                        sReadLine = objReader.ReadLine

                        'Sortie si fin de table
                        If sReadLine = "\." Then
                            isStarted = False
                        End If

                        If isStarted Then
                            'Des corrections sont nécessaires au fur et à mesure du traitement suivant le format particulier de PostGRE
                            If aTable(iLastTable) = "SYS_PARA" Then
                                ' Only SYS_PARA rows lose their own ª, so that after tabs become ª
                                ' every ª marks a field boundary.
                                sReadLine = Replace(sReadLine, "ª", "")
                            End If

                            'Tabulations devenant des caracteres expedients (ª)
                            sChain = Replace(sReadLine, vbTab, "ª")

                            'Special PostGre : \N doit disparaitre (connoté "not-null")
                            sChain = Replace(sChain, "ª\N", "ª")
                            'Special carriage returns and Line Feeds (\r\n) must be reformed for simple lines (<br>)
                            sChain = Replace(sChain, "\r\n", "<br>")

                            'Ecrire la ligne de data modifiee
                            objWriter.WriteLine(sChain)
                        End If

                        'Debut de table : ecriture de son nom, de son nombre d'enregistrements et de ses champs
                        If sReadLine Like "COPY*" Then
                            iPos1 = InStr(sReadLine, ".")
                            iPos2 = InStr(sReadLine, "(")
                            If iPos2 > 0 And iPos1 > 0 Then
                                sBackup = UCase(Trim(Mid(sReadLine, iPos1 + 1, iPos2 - 1 - iPos1)))
                                If InStr(sTag, sBackup) > 0 Then
                                    iLastTable += 1
                                    If iCount(iLastTable) > 0 Then
                                        II += 1
                                        objWriter.WriteLine(aTable(iLastTable))
                                        objWriter.WriteLine(iCount(iLastTable))
                                        objWriter.WriteLine(aChain(iLastTable))
                                    End If

                                    isStarted = True
                                End If
                            End If
                        End If
                    End While

                    'close both files
                    objReader.Close()
                    objWriter.Close()

                    'Charger le fichier via ImportData()
                    MouseWait()

                    ' ImportData works on whatever dbMain names, so it is switched to JETMDB for
                    ' the call and restored afterwards. sBaseName is reused to hold the old value.
                    sBaseName = dbMain
                    dbMain = "JETMDB"
                    sHold = ImportData(appUserFolder & "temp$5432import.txt")
                    If sHold <> "" Then
                        MsgBox("La sauvegarde '" & sMDBFile & "' n'a pas pu être créée !" & vbCrLf & _
                           "Maintenant Zentadex va se fermer...", vbInformation, "FERMETURE DE ZENTADEX")
                    Else
                        MsgBox("Importation effectuée vers '" & sMDBFile & "'" & vbCrLf & _
                           "Maintenant Zentadex va se fermer...", vbInformation, "FERMETURE DE ZENTADEX")
                    End If
                    dbMain = sBaseName

                    ' The application closes whether the import succeeded or not, and End stops
                    ' the process without returning here.
                    MouseBack()

                    'La base principale n'est plus utilisée
                    toBeClosed = True
                    quitIsAllowed = True
                    quitIsForced = True
                    fMDI.Close()

                    fMDI = Nothing
                    Application.Exit()
                    End

                End If
            End With

        Catch ex As Exception
            JetConnectionBack(sDbMain)
            exMsg = ErrExplain("FrmMDI MnuPostgreToMDB_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuPostgreToMDB" & exMsg, vbExclamation, "ERREUR")

        End Try
    End Sub

    ' Points the Jet connection back at the main database when a failed job left it on another base.
    Private Sub JetConnectionBack(sDbMain As String)
        If odbj.ConnectionString <> sDbMain Then
            odbj.Close()
            odbj.ConnectionString = sDbMain
            If sDbMain <> "" Then odbj.Open()
        End If
    End Sub

    Private Sub MnuPGAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPGAction.Click

        With FraPGAction
            ' The panel opens only when the current user id is exactly "admin".
            If myUserID = "admin" Then
                .Parent = fMDI
                .Left = 8
                .Top = 48
                .Visible = True
                .BringToFront()
            Else
                MsgBox("Fonction réservée à l'administrateur", vbInformation, "INFO")
            End If
        End With

    End Sub

    Private Sub CmdPGAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPGAction.Click

        'Options a traiter
        '0 - pre-traitement hors connection pour la premiere ligne INSERT
        '1 - creation des tables dans PGAdmin (mode INSERT apres SET client_encoding TO 'UTF8' au traitement)
        '2 - population des tables dans PGAdmin
        '3 - shell ligne de commande pour PGAdmin

        Dim iHold As Integer
        Dim I As Integer
        Dim sHold As String
        Dim sChain As String
        Dim sResult As String
        Dim sElements() As String
        Dim sFileNameOnly As String

        'Tables possiblement traitees via FraPgAction
        sHold = TxtPGAction.Text
        TxtResult.Text = ""
        If sHold = "" Then
            Exit Sub
        End If

        sChain = sHold

        'Verification du nom de table(s)
        '0 - un nom de table
        '1 - multiple noms de tables
        If iAction < 2 Then

            Const sTagsBase As String = "OBVEVIO_CHOI,OBVEVIO_COBS,OBVEVIO_DDAT,OBVEVIO_GDAT,OBVEVIO_HABI,OBVEVIO_LIST,OBVEVIO_OBSE,OBVEVIO_ODAT,OBVEVIO_PCOL,OBVEVIO_RDAT,OBVEVIO_RELV,OBVEVIO_SDAT,OBVEVIO_SITE,OBVEVIO_SRCE,OBVEVIO_UDAT,OBVEVIO_USER,SYS_BASE,SYS_DESC,SYS_MARQ,SYS_PARA,SYS_TRIG,SYS_VERS,TMP_OGLL,TMP_SGLL"
            Const sTagsRef As String = "OBVEVIO_POLY,OBVEVIO_TDAT,OBVEVIO_TAXO"

            If sHold = "TOUT" Then sChain = sTagsBase
            If sHold = "REF" Then sChain = sTagsRef

            sChain = Replace(sChain, " ", "")
            sElements = sChain.Split(","c)
            For I = 0 To sElements.Length - 1
                If Not (IsAmong(sElements(I), sTagsBase) Or IsAmong(sElements(I), sTagsRef)) Then
                    MsgBox("La table " & sElements(I) & " n'est pas une table valide !", vbExclamation, "ERREUR")
                    Exit Sub
                End If
            Next I

        End If

        'Launch the action(s)
        Select Case iAction

            Case 0

                'Preparation du texte INSERT (connexion hors postgre)

                If sHold = "TOUT" Or sHold = "REF" Then
                    MDBToPGCreateTables(sHold)
                Else
                    MsgBox("Non prévu !", vbExclamation, "ERREUR")
                End If

            Case 1

                'Creation et population de tables
                sResult = MDBToPostgreSQL(sChain, "COPY")

            Case 2

                'Traitement locales apres copie de tables vers Postgre (FINAL)

                If sHold = "TOUT" Then
                    sResult = MDBToPostgreSQL(sChain, "FINAL")
                Else
                    MsgBox("Non prévu !", vbExclamation, "ERREUR")
                End If

            Case 3

                Dim sShellCommand As String
                Dim sPwd As String
                Dim sPin As String

                'This Part for HOST CONNECTION ONLY
                sPwd = TxtConn.Text
                ' The first four characters must match the PIN. The command sent is the rest of
                ' the text, trimmed.
                sPin = Mid(sChain, 1, 4)
                If sPin = "XXXX" Then
                    sChain = Trim(Mid(sChain, 5, Len(sChain) - 4))
                    sResult = SSHCommandLine(sPwd, sChain, sHold)
                    TxtResult.Text = sHold
                Else
                    MsgBox("PIN erroné - opération annulée", vbInformation, "ERREUR")
                End If

        End Select

        'Result derivant du (des) traitement(s)
        If iAction <> 3 Then TxtResult.Text = sResult
        ' At most the first 500 characters are shown, and " etc..." is appended even when the
        ' result is shorter.
        If sResult <> "" Then MsgBox(Mid(sResult, 1, 500) & " etc...", vbExclamation, "RESULTATS")


    End Sub

    Private Sub CmdCancelMDBToPG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelPGAction.Click

        FraPGAction.Visible = False

    End Sub

    Private Sub MnuPCId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPCId.Click

        Clipboard.Clear()
        Clipboard.SetText(winIdentity)
        MsgBox("L'identification de votre poste de travail est maintenant disponible dans le presse-papier", vbInformation, "IDENTIFICATION3")

    End Sub

    Private Sub MnuCommunesToVertex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCommunesToVertex.Click

        'Mise en memoire des contours des communes choisies par leur code INSEE

        Dim isFirst As Boolean
        Dim iStart As Integer
        Dim I As Integer
        Dim sHold As String
        Dim sWork As String
        Dim sReadLine As String
        Dim sInput As String
        Dim sINSEECode As String
        Dim sLongLat As String
        Dim sVertexes As String
        Dim sTitle As String = "LISTE DES CODES INSEE"
        Dim sMessage As String
        Dim sCodeINSEE() As String
        Dim bCheckGO As Boolean = False

        Dim fileReader As StreamReader

        'Verifier si les fichiers OSM communes son bien présents
        bCheckGO = CheckAndLoadMissingCommunes()
        If bCheckGO Then Exit Sub

        Dim sElements() As String
        Dim iLthe As Integer = 1

        'Recuperer la liste des codes INSEE des communes à importer
        sMessage = "Introduisez ici la liste séparée par virgule des codes INSEE des communes (si nombre > 1), ou bien le code INSEE de la commune (si nombre = 1)"
        sInput = Trim(InputBox(sMessage, sTitle))
        ' All spaces are removed, so "75056, 13055" gives the codes "75056" and "13055". Each code
        ' must equal field 0 of a line exactly.
        sINSEECode = Trim(Replace(sInput, " ", ""))
        If sINSEECode <> "" Then
            sCodeINSEE = Split(sINSEECode, ",")
        Else
            Exit Sub
        End If

        'Rechercher le code INSEE de la commune dans le fichier des communes OSM
        sReadLine = dataUserFolder & "serdat_communes_osm20170111"
        fileReader = New StreamReader(sReadLine & ".sht", System.Text.Encoding.UTF8)
        sVertexes = ""
        Dim iPos As Integer
        Dim sCode As String
        Dim sLong As String
        Dim sLat As String
        Dim sWorkElements() As String
        Dim sVerticesElements() As String
        Dim delimiter As String = "§"
        Dim delimiter2 As String = ","
        Dim delimiter3 As String = ";"

        ' Each line has §-separated fields: field 0 is the code and field 12 a ";"-separated list
        ' of "a,b" pairs. A line with fewer than 13 fields raises an error, and it is not caught
        ' here.
        While fileReader.Peek() > -1

            sWork = fileReader.ReadLine
            sElements = Split(sWork, delimiter)
            sCode = sElements(0)

            If Array.IndexOf(sCodeINSEE, sCode) > -1 Then
                sWork = sElements(12)
                sVerticesElements = Split(sWork, delimiter3)
                ' Each matching commune starts a new part "§O". Each pair "a,b" is added as ",b
                ' a", so the two values swap order, e.g. "2.35,48.85" gives ",48.85 2.35".
                sVertexes &= delimiter & "O"
                For iLoop As Integer = 0 To sVerticesElements.Length - 1
                    sLongLat = sVerticesElements(iLoop)
                    ' Empty pairs, such as the one after a trailing ";", are skipped.
                    If sLongLat <> "" Then
                        sWorkElements = Split(sLongLat, delimiter2)
                        sVertexes &= delimiter2 & sWorkElements(1) & " " & sWorkElements(0)
                    End If
                Next iLoop
            End If

        End While
        fileReader.Close()

        ' If no code matched, gVertexChain keeps its old value and no message is shown.
        If sVertexes <> "" Then
            gVertexChain = "LATLON" & sVertexes
            MsgBox("La (multi-)ligne des communes saisies a été mise en mémoire ...", vbInformation, "INFO")
        End If

    End Sub

    Private Sub MnuENPToVertex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuENPToVertex.Click

        'Convert the multi-lines for a ENP related to its OBVEVIO code, and keep the result in gVertexChain

        Dim sInput As String
        Dim sWork As String
        Dim sENP As String
        Dim sReadLine As String
        Dim sOBVEVIO As String
        Dim sWordPage As String
        Dim sMessage As String
        Dim sENPVertexes As String
        Dim sCodeOBVEVIO As String
        Dim sTitle As String = "CODE OBVEVIO DE L'ESPACE NATUREL PROTEGE"
        Dim sElements() As String

        sReadLine = dataUserFolder & "serdat-EspacesNaturelsProteges2021"
        ' The .zip is extracted only when the .txt is absent.
        If Not File.Exists(sReadLine & ".txt") Then
            If File.Exists(sReadLine & ".zip") Then
                UnZip(sReadLine & ".zip", dataUserFolder)
            Else
                MsgBox("Le fichier '" & sReadLine & ".zip' est manquant, pour le télécharger voir l'aide au chapitre 'GERER LA NOTION D'ESPACE PROTEGE'.", vbInformation, "FICHIER MANQUANT")
                Exit Sub
            End If
        End If

        'Recuperer le code OBVEVIO de l'ENP
        sMessage = "Introduisez ici le code OBVEVIO de l'espace naturel protégé (par exemple 'RNN48' - et non 'RNN048')"
        sInput = Trim(InputBox(sMessage, sTitle))
        sCodeOBVEVIO = Trim(Replace(sInput, " ", ""))

        If sCodeOBVEVIO <> "" Then
        Else
            Exit Sub
        End If

        'Rechercher dans le fichier des espaces naturels proteges
        Dim txtReader As StreamReader

        txtReader = New StreamReader(sReadLine & ".txt", System.Text.Encoding.UTF8)
        sENPVertexes = ""
        While txtReader.Peek() > -1
            sWork = txtReader.ReadLine
            sElements = Split(sWork, vbTab)
            sENP = Trim(sElements(0))
            ' Exact, case-sensitive match on the trimmed first field. If several lines match, the
            ' last one wins.
            If sENP = sCodeOBVEVIO Then
                sENPVertexes = sElements(2)
            End If
        End While
        txtReader.Close()

        ' Field 2 is stored as it is, with no conversion.
        If sENPVertexes <> "" Then
            gVertexChain = sENPVertexes
            MsgBox("La (multi-)ligne de l'espace naturel protégé saisi a été mise en mémoire ...", vbInformation, "INFO")
        Else
            MsgBox("Le code de l'espace naturel protégé n'a pas été trouvé !...", vbExclamation, "ERREUR")
        End If

    End Sub

End Class
