#Region "Imports"
Imports System.IO
Imports System.Math
Imports System.Convert

Imports Microsoft.VisualBasic.FileIO.FileSystem
#End Region

Partial Public Class FrmMDI 'MDI = Multiple Document Interface, donc fenêtre parent
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Programmes privés"

    '================================================================
    Public Function StocHabi(ByVal sIn As String, ByVal sLibel As String) As String
        '================================================================
        'sIn est la valeur Protocl ou Natura 4 que l'on recherche. ds cet ordre
        'sLibel est le libellé du code d'habitat concernant sIn
        'on renvoie le code EUNIS Habitats selon la nomenclature STOC

        Dim sFileName As String
        Dim sLine() As String
        Dim sLine2 As String
        Dim sOut As String

        sOut = ""

        ' An empty label short-circuits to "V" without reading the file.
        If sLibel = "" Then
            'si absence de libellé, pas de code Habitat à trouver ...
            sOut = "V"
            Return sOut
        End If

        sFileName = dataUserFolder & "Superprotocole_!STOC_Habitats.txt"
        Using sr As New StreamReader(sFileName, System.Text.Encoding.UTF8)

            Do While sr.Peek() > -1

                sLine2 = sr.ReadLine

                sLine = sLine2.Split(vbTab) 'tableau des champs

                ' The first line whose first two tab-separated fields match both inputs wins.
                ' Every line read must have at least two fields, and a matched one needs a third.
                If sLine(0) = sIn And sLine(1) = sLibel Then
                    'on a trouvé le code EUNIS_HABITATS équivalent
                    sOut = sLine(2)
                    Exit Do
                End If

            Loop

            ' Callers get "$$$notfound$$$" rather than an empty string when no line matched, so an
            ' empty result never means "not found".
            If sOut = "" Then
                'on a pas trouvé le code
                sOut = "$$$notfound$$$"

            End If

        End Using

        Return sOut

    End Function

    '================================================================
    Private Sub SerenomadImportObsePhotos()
        '================================================================

        Dim fscSerenomad As String
        Dim fscFN As String


        'on importe les observations s'il y en a à importer
        SerenomadImportObse()

        MouseWait()

        MDIMsg("Récupération des photos prises avec Serenomad", "")

        'on rapatrie du VPS toutes les photos Serenomad qui viennent juste d'être prises par l'observateur
        fscSerenomad = SSHDownloadDirForLinkID(myVPSConn, appUserFolder & "..\..\Serenomad\DataPhoto", myVPSvarwww & "/serenomad/dataphoto")
        ' SSHDownloadDirForLinkID returns an empty string on success and an error text otherwise.
        If fscSerenomad <> "" Then
            MsgBox("Erreur dans la récupération des photos !" & vbCrLf & fscSerenomad, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MDIMsg("Les photos prises avec Serenomad ont été récupérées", "")
            'on supprime sur le VPS les photos qui viennent d'être récupérées, afin qu'au prochain tour on ne les récupère pas à nouveau si elles viennent à être prises (normalement non !)
            For Each fscFile In IO.Directory.GetFiles(appUserFolder & "..\..\Serenomad\DataPhoto\", "*.jpg")
                fscFN = Path.GetFileName(fscFile)
                SSHDeleteFileForLinkID(myVPSConn, fscFN, myVPSvarwww & "/serenomad/dataphoto")
            Next
        End If

        MouseBack()

    End Sub


    '================================================================
    Private Sub SerenomadImportObse()
        '================================================================

        'importation du fichier des observations d'Activité de la base Serenomad vers la base Zentadex, à partir d'un fichier qui se trouve dans C:Serenomad\DataImport

        Dim fscLigne0 As String
        Dim fscLigne2 As String
        Dim fscFile2 As String

        Dim fscQuery As String
        Dim fscResult As String
        Dim fscFile3 As String
        Dim iCaract1 As Integer
        Dim iLigne As Integer
        Dim iNoimp As Integer

        Dim myObseSub As String

        fscQuery = "SELECT OBSE_NOM FROM OBVEVIO_OBSE WHERE OBSE_NOM LIKE 'SA:%'"
        ' Only names starting with "SA:" are dumped. This text is what each line's key is searched
        ' in below.
        fscResult = DumpQueryToFileSpecialOBSE(fscQuery, "temp$obsedump.txt", "OBSE", "ONEFIELD", True)
        myObseSub = IO.File.ReadAllText(appUserFolder & "temp$obsedump.txt")

        'renommage du fichier récupéré
        fscFile2 = appUserFolder & "..\..\Serenomad\DataImport\temp$Book_import.txt"


        Using srLect As New StreamReader(importFilePath, System.Text.Encoding.UTF8)
            Using swEcri As New StreamWriter(fscFile2, False, System.Text.Encoding.UTF8)

                'On écrit sur la première ligne l'entête, par ex. ID du carré Protocole  --  Vous devez sélectionner la liste de vos observations à importer puis cliquer le bouton d'importation  --  Au cours des prochaines secondes, la liste de vos observations sera lue et importée dans Zentadex
                iLigne = 0
                iNoimp = 0

                Do While srLect.Peek() > -1

                    iLigne = iLigne + 1
                    fscLigne0 = srLect.ReadLine

                    iCaract1 = 0
                    'on regarde se l'observation est déjà importée
                    If iLigne > 5 Then
                        'la 5ème ligne est une ligne vide, puis à partir de la 6ème ligne, c'est les données (ligne 6 = entete tableau de données, ligne 7 à n les données)
                        iCaract1 = InStr(2, fscLigne0, vbTab)
                        ' The key is the text between the first character and the first tab after
                        ' it. For example, with a tab at position 12, characters 2 to 11 are
                        ' taken. A data line with no such tab gets an empty key.
                        fscLigne2 = ""
                        If iCaract1 > 0 Then fscLigne2 = Trim(Mid(fscLigne0, 2, iCaract1 - 2))
                        ' Only the first 17 characters of the key are compared. A 20-character key
                        ' is cut to its first 17.
                        fscLigne2 = Trim(Mid(fscLigne2, 1, 17))
                        ' This is a plain substring search over the whole dump text, not an exact
                        ' match on one name. An empty key is found at position 1 in any non-empty
                        ' dump, so that line counts as already imported.
                        iCaract1 = InStr(myObseSub, fscLigne2)

                    End If

                    If iCaract1 = 0 Then
                        If iLigne > 5 Then iNoimp = iNoimp + 1
                        swEcri.WriteLine(fscLigne0)
                    End If

                Loop

            End Using
        End Using

        If iNoimp > 0 Then
            'Il s'agit de données à importer car nouvelles !

            If iNoimp > 1 Then
                MsgBox("Votre fichier d'importation Serenomad contient  " & iNoimp & " observations non encore importées, qui vont maintenant être importées dans la base de données.", MsgBoxStyle.Information, "Importation de vos observations Serenomad")
            Else
                MsgBox("Votre fichier d'importation Serenomad contient une observation non encore importée, qui va maintenant être importée dans la base de données.", MsgBoxStyle.Information, "Importation de vos observations Serenomad")
            End If

            ' True marks this call as coming from Serenomad, unlike the False passed in
            ' SerenomadImportAllObse.
            DirectImportObse(fscFile2, True) 'boolean à True pour dire qu'on vient de Serenomad

            If OKImportDone Then

                FraImport.Visible = False
                MsgBox("Votre base de données a changé, il va être nécessaire de rafraîchir à destination de Serenomad  vos paramètres de base et taxons locaux. Cette opération sera proposée à la fermeture.", MsgBoxStyle.Information, "RAFRAICHIR PARAMETRES DE BASE ET TAXONS LOCAUX")

            Else
                'on n'a pas pu importer 
                '='''''''''''''''''''''
                fscFile3 = appUserFolder & "..\..\Serenomad\DataImport\ImportErroné.txt"
                ' The purged file is copied under a fixed name so it can be imported by hand. Any
                ' earlier copy is overwritten.
                FileCopy(fscFile2, fscFile3)
                MsgBox("L'importation n'a pas pu avoir lieu. Essayer d'importer manuellement le fichier suivant :" & vbCrLf & fscFile3, MsgBoxStyle.Information, "AUCUNE IMPORTATION EFFECTUEE")

            End If

        Else
            MDIMsg("Aucune donnée Serenomad à importer ...", "")
        End If

    End Sub


    '================================================================
    Private Sub SerenomadImportAllObse(ByVal smode As String)
        '================================================================

        'importation du fichier des observations d'Activité de la base Serenomad vers la base Zentadex, à partir d'un fichier qui se trouve dans C:Serenomad\DataImport

        Dim fscLigne0 As String
        Dim fscLigne2 As String

        Dim fscResult As String

        Dim iCaract1 As Integer
        Dim iLigne As Integer
        Dim iNoimp As Integer

        Dim myObseSub As String

        Dim ansimp As System.Windows.Forms.DialogResult

        Dim SQLtxt As String

        Dim fscFile2 As String  'nom du fichier de données corrigé et presque prêt à importer
        Dim fscFile4 As String
        Dim strLinkID As String  'linkID déduit du nom de fichier
        Dim NumLinkID As Integer 'position de -Serenomad dans le filename
        Dim smsg As String
        Dim iNoImpTot As Integer 'nb d'obs trouvées à importer
        Dim sNomimp As String 'liste des utilisateurs dont les données ont été importées
        'déclarations diverses extraites du RefreshDBSerenomad
        Dim fscSerenDBOrig As String
        Dim fscSerenDBName As String
        Dim fscLsqltZip As String
        Dim fscUpDate As String

        'On vérifie une fois la liste des observations (toutes les obs liées à Serenomad sont dans la liste, puis on les échupe au fur et à mesure)
        '================================================================================================================================

        SQLtxt = "SELECT OBSE_NOM FROM OBVEVIO_OBSE WHERE OBSE_NOM Like 'SA:%'"

        fscResult = DumpQueryToFileSpecialOBSE(SQLtxt, "temp$obsedump.txt", "OBSE", "ONEFIELD", True)
        myObseSub = IO.File.ReadAllText(appUserFolder & "temp$obsedump.txt")

        'purge des 2 folders C:\Zentadex2Data\SerenomadAll\DataImport et C:\Zentadex2Data\SerenomadAll\DataImportPurged
        '-----------------------------
        For Each fscFile In IO.Directory.GetFiles(dataUserFolder & "SerenomadAll\DataImport", "*.*")
            IO.File.Delete(fscFile)
        Next
        For Each fscFile In IO.Directory.GetFiles(dataUserFolder & "SerenomadAll\DataImportPurged", "*.*")
            IO.File.Delete(fscFile)
        Next

        'téléchargement sur C:\Zentadex2Data\SerenomadAll\DataImport de tous les fichiers SA:...Serenomad_DataImport.txt qui sont sur le VPS
        '---------------------------------------------------------------------------------------------------------------------------------
        MDIMsg("Importation de toutes les données Serenomad à destination de la base " & baseID & " ... Attendre ...", "")

        ' Only files for the current base are fetched, one per contributor, named
        ' "<baseID>-<user>-Serenomad_DataImport.txt".
        fscFile4 = baseID & "-*-Serenomad_DataImport.txt"  'fichier à rechercher
        fscResult = VPSDownloadFilesLike(dataUserFolder & "SerenomadAll\DataImport", myVPSvarwww & "/serenomad/dataimport", fscFile4)

        iNoImpTot = 0
        sNomimp = ""

        For Each fscFile In IO.Directory.GetFiles(dataUserFolder & "SerenomadAll\DataImport", "*.txt")

            fscFile2 = Path.GetFileName(fscFile)
            ' The link ID is everything before the first "-Serenomad". With the download pattern
            ' it still carries the base ID prefix, for example "B1-u7-Serenomad_DataImport.txt"
            ' gives "B1-u7". A .txt file here without "-Serenomad" makes the Mid length negative
            ' and throws.
            NumLinkID = InStr(fscFile2, "-Serenomad")
            strLinkID = Mid(fscFile2, 1, NumLinkID - 1)
            'strLinkID est un utilisateur de la base et n'a pas d'autre mode de contribution que le mode smode passé en argument du programme

            If FContribMode(strLinkID) = smode Then 'seulement les utiùilisateurs ayant le mode passé en arg 2 ici 

                importFilePath = fscFile
                'renommage et purge du fichier récupéré dans le FolderID thème associé à linkID
                fscFile2 = dataUserFolder & "SerenomadAll\DataImportPurged\" & strLinkID & "-temp$_import.txt"


                Using srLect As New StreamReader(fscFile, System.Text.Encoding.UTF8)
                    Using swEcri As New StreamWriter(fscFile2, False, System.Text.Encoding.UTF8)

                        'On écrit sur la première ligne l'entête, par ex. ID du carré Protocole  --  Vous devez sélectionner la liste de vos observations à importer puis cliquer le bouton d'importation  --  Au cours des prochaines secondes, la liste de vos observations sera lue et importée dans Zentadex
                        iLigne = 0
                        iNoimp = 0

                        Do While srLect.Peek() > -1

                            iLigne = iLigne + 1
                            fscLigne0 = srLect.ReadLine

                            fscLigne2 = "" 'init avant le cas if si besoin
                            iCaract1 = 0
                            'on regarde se l'observation est déjà importée
                            If iLigne > 5 Then
                                'la 5ème ligne est une ligne vide, puis à partir de la 6ème ligne, c'est les données (ligne 6 = entete tableau de données, ligne 7 à n les données)

                                iCaract1 = InStr(2, fscLigne0, vbTab)
                                If iCaract1 = 0 Then
                                    fscLigne0 = "" 'lignes blanches déjà présentes dans les fichiers envoyés par les utilisateurs 
                                Else
                                    fscLigne2 = Trim(Mid(fscLigne0, 2, iCaract1 - 2))
                                End If

                                fscLigne2 = Trim(Mid(fscLigne2, 1, 17))
                                iCaract1 = InStr(myObseSub, fscLigne2)

                            End If

                            If iCaract1 = 0 Then
                                If iLigne > 5 Then iNoimp = iNoimp + 1
                                ' Lines blanked above because they have no tab are never written,
                                ' even when they were counted.
                                If fscLigne0 <> "" Then swEcri.WriteLine(fscLigne0)
                            End If

                        Loop

                    End Using
                End Using
                If iNoimp > 0 Then
                    'Il s'agit de données à importer car nouvelles !
                    'il faut les préparer à l'import dans un folder dédié
                    If iNoimp > 1 Then
                        MDIMsg(strLinkID & " : " & iNoimp.ToString & " observations à importer", "")
                        sNomimp = sNomimp & strLinkID & " : " & iNoimp.ToString & " observations à importer" & vbCrLf
                    Else
                        MDIMsg(strLinkID & " : une seule observation à importer", "")
                        sNomimp = sNomimp & strLinkID & " : une seule observation à importer" & vbCrLf
                    End If
                    iNoImpTot = iNoImpTot + iNoimp

                Else
                    'on détruit ce fichier dans ce cas
                    IO.File.Delete(fscFile2) 'autant ne pas encombrer avec des fichiers sans données à importer

                End If
            Else

            End If

        Next

        If iNoImpTot > 0 Then
            'Il y a des observations à importer, et on les a préparées ds le folder C:\Zentadex2Data\SerenomadAll\DataImportPurged.

            If sNomimp <> "" Then
                sNomimp = "Liste des utilisateurs concernés :" & vbCrLf & vbCrLf & sNomimp
            End If

            ' vbDefaultButton2 makes No the default, so pressing Enter does not start the import.
            ansimp = MsgBox("Il reste encore " & iNoImpTot.ToString & " observations ex Serenomad à importer !" & vbCrLf & sNomimp & vbCrLf & "Voulez-vous les importer maintenant (Oui) ?", MsgBoxStyle.Question + vbYesNo + vbDefaultButton2, "LANCER L'IMPORTATION")
            ' The counter is reused from here on to count files imported successfully. It stays 0
            ' if the user answers No, which skips the parameter refresh.
            iNoImpTot = 0

            'lancement de l'importation de tous ces fichiers (DataImportPurged) qui sont ds le folder
            '-----------------------------------------------------------------------------------------
            If ansimp = vbYes Then

                For Each fscFile In IO.Directory.GetFiles(dataUserFolder & "SerenomadAll\DataImportPurged", "*.txt")

                    MouseWait()
                    MDIMsg("", "")
                    importFilePath = fscFile

                    FraImport.Visible = False
                    ' The outcome of each file is read from OKImportDone right after this call.
                    DirectImportObse(fscFile, False) 'le bool à False car ce code ne vient pas de Serenomad mais est lié à une éventuelle obs en attente. démonétéisé le 25/4/2022

                    If OKImportDone Then
                        iNoImpTot = iNoImpTot + 1
                    Else
                        'on n'a pas pu importer un des fichiers, on le renomme donc
                        'à l'issue d'un envoi en serveur, on ne peut pas traiter 2 fois deux versions de la même obs.
                        '------------------------------------------------------------
                        fscFile2 = Replace(fscFile, "-temp$_import", "-ImportErroné")
                        IO.File.Move(fscFile, fscFile2)
                        MsgBox("L'importation n'a pas pu avoir lieu. Essayer, une fois cette opération terminée, d'importer manuellement (via le menu) le fichier suivant :" & vbCrLf & fscFile2 & "", MsgBoxStyle.Information, "A IMPORTER MANUELLEMENT")
                    End If
                    FraImport.Visible = False

                Next

            End If
        Else
            ' With nothing to import, the method stops here and the parameter refresh below is
            ' never offered.
            MDIMsg("", "")
            MsgBox("Aucune observation à importer", MsgBoxStyle.Information, "INFO")
            Exit Sub

        End If

        'la base a changé, il faut mettre à jour les paramètres de base pour les utilisateurs concernés.
        '================================================================================================
        If iNoImpTot > 0 Then

            ' No is the default here too, so the upload to every user needs an explicit Yes.
            ansimp = MsgBox("La base a été modifiée. Voulez-vous mettre à jour les paramètres de base pour les utilisateurs dont les données ont été importées (Oui) ?", MsgBoxStyle.Question + vbYesNo + vbDefaultButton2, "MISE A JOUR DES PARAMETRES DE BASE")

            If ansimp = vbYes Then
                RefreshOGLL()
                RefreshSGLL()

                MouseWait()
                MDIMsg("Envoi des paramètres ... attendre ...", "")

                Dim smsg0 As String
                Dim smsg1 As String
                Dim smsg2 As String
                Dim sNow As String

                smsg0 = ""
                smsg1 = ""
                smsg2 = ""

                ' The time is taken once, so every user refreshed in this pass gets the same
                ' timestamp, in year-month-day 24-hour form.
                sNow = Now.ToString("yyyy-MM-dd HH:mm:ss")
                'déclarations
                '------------
                fscSerenDBOrig = dataUserFolder & "SerenomadAll\$$$linkID$$$-Serenomad_DBParams"
                fscLsqltZip = "$$$linkID$$$-Serenomad_DBParams.zip"

                'créer en local la base Serenomad
                '--------------------------------
                SerenomadDBCreate("$$$linkID$$$", dataUserFolder & "SerenomadAll", smode)

                ' If the shared database was not created, no user receives anything.
                If IO.File.Exists(fscSerenDBOrig & ".sqlt3") Then
                    'on ne peut envoyer quelque chose qui n'existe pas ...

                    For Each fscFile In IO.Directory.GetFiles(dataUserFolder & "SerenomadAll\DataImportPurged", "*-temp$_import.txt")
                        'on traite si les données prises en compte ont été chargées, c'est à dire si on a récupéré un fichier qui existe pdt que l'utilisateur était en ligne
                        'GetDirValue du DataImportPurged dans lesquels les obs ont été importées
                        fscFile2 = Path.GetFileName(fscFile)
                        ' The purged file name is "<linkID>-temp$_import.txt", so the text before
                        ' "-temp$" gives back the same link ID used when the file was written.
                        NumLinkID = InStr(fscFile2, "-temp$")
                        strLinkID = Mid(fscFile2, 1, NumLinkID - 1)

                        'on duplique

                        fscSerenDBName = Replace(fscSerenDBOrig, "$$$linkID$$$", strLinkID)

                        FileCopy(fscSerenDBOrig & ".sqlt3", fscSerenDBName & ".sqlt3")

                        Using zip1 As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile
                            ' The empty directory path puts the .sqlt3 file at the root of the
                            ' archive.
                            zip1.AddFile(fscSerenDBName & ".sqlt3", "")
                            zip1.Save(fscSerenDBName & ".zip")
                        End Using

                        'on upload sur le VPS
                        '---------------------
                        fscUpDate = Replace(fscLsqltZip, "$$$linkID$$$", strLinkID)
                        MDIMsg("Envoi vers le serveur de " & fscUpDate, "")
                        ' An empty result means the upload succeeded. A failure is only shown in
                        ' the status line, and the loop goes on to the next user.
                        fscResult = VPSUploadFile(fscSerenDBName & ".zip", myVPSvarwww & "/serenomad/" & fscUpDate)

                        If fscResult <> "" Then
                            MDIMsg("L'envoi vers le serveur de " & fscUpDate & " a échoué !", "")
                        Else
                            'le fichier a été créé et envoyé sur le VPS, il reste à créer le fichier de dates de création et MAJ de la base Serenomad, sauf si la MAJ n'a pas changé. Néanmoins si la DB a été mise à jour avecun largage de la Zentadex Desktop via FileZ... il peut avoir changé sans pour autant que la date de DB soit modifiée, d'où la nécessité de remettre Filesdt à jour ici
                            smsg = dataUserFolder & "SerenomadAll\" & strLinkID & "-Serenomad_Filesdt.txt"

                            ' The Filesdt file holds three lines. A new file gets the current time
                            ' on all three, while an existing one keeps its first two lines and
                            ' gets the current time on the third.
                            If Not SSHExistsFile(myVPSConn, smsg, myVPSvarwww & "/serenomad") Then
                                'créer un fichier Filedt s'il n'existe pas
                                Dim sw2 As StreamWriter = New StreamWriter(smsg, False, utf8WithoutBom)
                                sw2.WriteLine(sNow) 'date de création === date de MAJ si création dernière
                                sw2.WriteLine(sNow)
                                sw2.WriteLine(sNow)
                                sw2.Close()
                                fscResult = SSHUploadFile(myVPSConn, smsg, myVPSvarwww & "/serenomad")
                            Else
                                'lire Filesdt en ligne et le réécrire avec la date de MAJ de Now
                                fscResult = SSHDownloadFile(myVPSConn, smsg, myVPSvarwww & "/serenomad")
                                If fscResult <> "" Then
                                    MDIMsg("La lecture sur le serveur de " & Path.GetFileName(smsg) & " a échoué !", "")
                                Else
                                    ' If the file has fewer than three lines, the missing ones come
                                    ' back as Nothing and are written back as empty lines.
                                    Dim sr1 As StreamReader = New StreamReader(smsg, System.Text.Encoding.UTF8)
                                    smsg0 = sr1.ReadLine()
                                    smsg1 = sr1.ReadLine()
                                    smsg2 = sr1.ReadLine()
                                    sr1.Close()
                                    Dim sw2 As StreamWriter = New StreamWriter(smsg, False, utf8WithoutBom)
                                    sw2.WriteLine(smsg0)
                                    sw2.WriteLine(smsg1)
                                    sw2.WriteLine(sNow)
                                    sw2.Close()
                                    fscResult = SSHUploadFile(myVPSConn, smsg, myVPSvarwww & "/serenomad")
                                End If

                            End If


                        End If
                    Next

                End If

                MouseBack()
                MDIMsg("", "")
            End If

        End If


        'message fin
        '-----------
        MDIMsg("Importation données Serenomad terminée", "")

        MsgBox("Importation données Serenomad terminée", MsgBoxStyle.Information, "INFORMATION")
        Exit Sub


    End Sub



#End Region

End Class
