' Builds the Serenomad data-configuration spreadsheet for the current database by passing
' tab-separated temporary files in appUserFolder from one step to the next. A template is copied
' and extended with choice entries read from OBVEVIO_CHOI, giving temp$_dataconfig0.txt. If an
' earlier spreadsheet exists, its rows choose and order the fields written to
' temp$_dataconfig.txt; otherwise the extended template is used whole. A last pass marks locked
' fields with "x" in column 0 into temp$_dataconfig2.txt, which is then saved over the spreadsheet
' path. Each pass expects every line to split into eight tab-separated fields, with the field key
' in column 2.
#Region "Imports"
Imports System.IO
Imports C1.C1Excel

#End Region

Partial Module ModLib

#Region "Configuration"

    ''' <summary>
    ''' Returns Nothing on success, because er is never assigned on that path, and an error text
    ''' when the header check, the DatId duplicate check, the save or any other step fails. Callers
    ''' must test for Nothing, not for an empty string. SMobile only changes the final message.
    ''' </summary>
    Public Function MakeDataConfigFileNEW(SMobile As String) As String
        Dim er As String
        Dim s, v, n, p, db As String
        Dim sr(), by2() As String
        Dim tr, tv, tx, ty As String
        Dim cb(8), bx(5) As String
        Dim ix, i2, ir, l, a As Integer
        Dim cx, cy, bo, eo, fn As String
        Dim liste, nomCh, actCh, oblig, titre As String
        Dim fs, ok As Boolean
        Dim tblx, tbly As DataTable
        Dim xlb As C1XLBook = New C1XLBook()
        Dim xs As XLSheet
        Dim tbnomChamp As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim tbactionID As Dictionary(Of String, String) = New Dictionary(Of String, String)
        '-------------
        Dim FORBIDS2 As String = "SPcole,Relv,Obsv,Date,Time,Site,Lat,Lon,LocRef,LatVern,Categ,Taxo,Pcole,Nombre,Confid,ZP,Comment"


        ' The later loop runs 0 To 4, so this array must keep exactly five control names.
        bx = {"CbcDIndiv", "CbcDBiometr", "CbcDDivbiot", "CbcDDivers", "CbcDGest"}

        Try

            ' enumérer les champs spéciaux
            Dim dt1 As New DataTable

            ' Gathers mandatory fields of form OBSE from two sources joined by UNION: choice
            ' abbreviations whose comment holds #OBLIG#, and described fields with a non-null
            ' T_MANDAT, leaving out the listed core controls.
            n = "T_TRIGVAL, CHOI_ABBR AS FLD"
            tx = "OBVEVIO_CHOI LEFT JOIN SYS_TRIG ON OBVEVIO_CHOI.CHOI_LIST_ID = SYS_TRIG.T_LIST"
            ty = "CHOI_COMMENT Like '%#OBLIG#%' AND T_FORM = 'OBSE' UNION SELECT T_TRIGVAL, D_FIELD AS FLD " &
                "FROM SYS_TRIG LEFT JOIN SYS_DESC ON SYS_TRIG.T_CONTROL = SYS_DESC.D_CONTROL WHERE T_MANDAT IS NOT NULL AND D_FIELD IS NOT NULL " &
                "AND T_FORM = 'OBSE' AND D_FORM = 'OBSE' AND NOT T_CONTROL IN ('TxiDate', 'TxiNombre', 'CbcPcole', 'CbcConfid', 'CbcValidat', 'DbuRelv', 'DbuSite', 'DbuTaxo', 'DbuObsv')"
            p = ActionMakeDataTable(dbMain, dt1, n, tx, ty, "T_TRIGVAL", 0, False, True)
            bo = ""
            For ix = 0 To dt1.Rows.Count - 1
                tr = dt1.Rows(ix)("T_TRIGVAL")
                ' A name like X_CHOI_ID loses its last three characters and becomes X_CHOI, the
                ' form it is later compared in against column 4.
                tv = dt1.Rows(ix)("FLD") : If tv Like "*_CHOI_ID" Then tv = Mid(tv, 1, Len(tv) - 3)
                bo = bo & tv & ","
            Next ix
            bo = LastCharOff(bo)

            ' bo is later matched against column 4 of every line to force the "x" mark.
            bo = DeduplicatedCsChain(bo)

            '-------------
            ' copier le modèle CoreBook_dataconfig0.txt en temp$_dataconfig0.txt

            FileCopy(appUserFolder & "CoreBook_dataconfig0.txt", appUserFolder & "temp$_dataconfig0.txt")
            ' Append mode keeps the template's own lines first; the line break written next stops
            ' the first appended row from joining the template's last line.
            Dim swt = New IO.StreamWriter(appUserFolder & "temp$_dataconfig0.txt", True, System.Text.Encoding.UTF8)
            swt.Write(vbCrLf)

            tblx = New DataTable()
            tbly = New DataTable()

            ' cy collects every CHOI_ID already written, so an id reached through several controls
            ' or lists is written only once.
            cy = ","

            ' créer des lignes mais en vérifiant si le champ existe déjà ?
            ' lire les types de saisie dans tbly
            For ix = 0 To 4
                db = dbMain
                tr = "T_LIST"
                ' Each SYS_TRIG row found for this control supplies a list id in T_LIST, read in
                ' T_TRIGVAL descending order.
                n = "T_FORM = 'OBSE' AND T_CONTROL = " & SON(bx(ix), False)
                tx = "T_TRIGVAL DESC" : tv = 0 : ok = False : fs = True
                p = ActionMakeDataTable(db, tbly, tr, "SYS_TRIG", n, tx, tv, ok, fs)

                ' trouver quels champs sont concernés TOUTES sauf les clés ID (pas de libellés voulus)
                For ir = 0 To tbly.Rows.Count - 1
                    ' Empty or "(vide)" list ids are skipped through GT_NextRecord.
                    liste = tbly.Rows(ir)("T_LIST") : If liste = "" Or liste = "(vide)" Then GoTo GT_NextRecord

                    n = "CHOI_ID & '§' & CHOI_NOM & '§' & CHOI_ABBR & '§' & CHOI_LIST_ID"
                    ' Access-style & concatenation becomes || when the database name starts with
                    ' PG, so both engines return one §-joined string per choice.
                    If dbMain Like "PG*" Then n = "CHOI_ID || '§' || CHOI_NOM || '§' || CHOI_ABBR || '§' || CHOI_LIST_ID"
                    ' Choices whose name contains xxx and list ids ending in ¤VIDE are left out.
                    s = dbMain : cx = "OBVEVIO_CHOI" : tx = "CHOI_LIST_ID = " & SON(liste, False) & " AND NOT CHOI_NOM LIKE '%xxx%' AND NOT CHOI_LIST_ID LIKE '%¤VIDE' "
                    tr = "" : tv = 0 : fs = False : ok = True
                    p = ActionMakeDataTable(s, tblx, n, cx, tx, tr, tv, fs, ok)
                    For l = 0 To tblx.Rows.Count - 1
                        ' The wrapping yields eight tab fields: "", Ps-champs, CHOI_ID, CHOI_NOM,
                        ' CHOI_ABBR, CHOI_LIST_ID, "", z. For example, 12§Foo§F§L1 becomes those
                        ' eight fields with 12 as the key. A § inside a name would add a field and
                        ' shift every field after it.
                        db = "§Ps-champs§" & tblx.Rows(l)(0) & "§§z"
                        db = Replace(db, "§", Chr(9))
                        cb = Split(db, Chr(9))
                        cb(0) = "" : cb(7) = "z"
                        db = cb(0) & Chr(9) & cb(1) & Chr(9) & cb(2) & Chr(9) & cb(3) & Chr(9) & cb(4) & Chr(9) & cb(5) & Chr(9) & cb(6) & Chr(9) & cb(7)
                        ' The search is comma-bounded. With cy ",,12," a second id 12 is skipped,
                        ' while id 1 still passes.
                        If InStr("," & cy & ",", "," & cb(2) & ",") = 0 Then swt.WriteLine(db)
                        cy = cy & cb(2) & ","
                    Next l
GT_NextRecord:
                Next ir
            Next ix
            swt.Close()

            ' relire le _dataconfig0.txt modifié (et gonflé)
            Dim read2 = New IO.StreamReader(appUserFolder & "temp$_dataconfig0.txt", System.Text.Encoding.UTF8) : ir = 0 : eo = ""
            Try
                While read2.Peek() > -1
                    db = read2.ReadLine()
                    If ir = 0 Then tr = db : by2 = Split(db, Chr(9))
                    sr = Split(db, Chr(9))
                    ' Every other line is indexed by its column 2 key: the name comes from column
                    ' 1, and columns 3 to 5 are rejoined by tabs as the action part.
                    ' Dictionary.Add throws on a repeated key, which ends in the outer Catch.
                    If ir > 0 Then v = sr(2) : eo = eo & v & "," : tbnomChamp.Add(v, sr(1)) : tbactionID.Add(v, sr(3) & Chr(9) & sr(4) & Chr(9) & sr(5))
                    ir = ir + 1
                End While
            Finally
                read2.Close()
            End Try
            eo = LastCharOff(eo)

            ' lire le tableau de configuration s'il existe
            titre = "Serenomad (appareil mobile Android)Then"
            ' The same path is overwritten at the end, so an existing spreadsheet is both the
            ' input and the output.
            fn = appUserFolder & "..\..\Serenomad\" & gSerenomadLinkID & "-Serenomad_DataConfig.xls"

            If File.Exists(fn) Then
                xlb.Load(fn) : xs = xlb.Sheets(0) : ok = True
                ' deux vérifications minimales avant lancement
                ' vérifier que l'en-tête est correct
                For ix = 0 To 6
                    db = xs(0, ix).Text
                    ' The first seven header cells must equal the template header's first seven
                    ' fields. Otherwise nothing is written and the error text is returned.
                    If by2(ix) <> db Then ok = False : Exit For
                Next ix
                If Not ok Then er = "Ligne d'en-têtes incorrecte" : GoTo GT_Exit

                '-------------
                '-------------
                ' compter les lignes renseignées du tableau
                a = xs.Rows.Count : l = 0
                ' Counts rows down to the first blank cell in column 2. Row 0 is the header, so
                ' the data rows run from 1 To a - 1.
                For ix = 0 To a - 1
                    db = xs(ix, 2).Text
                    If Trim(db) = "" Then Exit For
                    l = l + 1
                Next ix
                a = l
                ' créer la ligne de champs communs,
                ' la cellule DatId des champs contient x (à importer) ou la numérotation voulue si x
                cx = "" : oblig = ""
                ' Wrapping eo in commas lets each key be removed as ",key,". For example, "A,B,C"
                ' becomes ",A,B,C,", a sheet holding B leaves ",A,C,", and oblig becomes "A,C":
                ' the template keys absent from the sheet.
                eo = "," & eo & "," ' C..C commun à gauche et à droite pour trouver tous les champs obligatoires
                For ix = 1 To a - 1
                    v = Trim(xs(ix, 2).Text)
                    eo = Replace(eo, "," & v & ",", ",")
                    ' A key repeated in the sheet stops the run before temp$_dataconfig.txt is
                    ' opened.
                    If IsAmong(v, cx) Then er = "DATID doublon : " & v & " - ERREUR BLOQUANTE A CORRIGER" : GoTo GT_Exit
                    cx = cx & v & ","
                Next ix
                ' Only ",," remains when the sheet lists every key, leaving oblig empty.
                If eo.Length > 2 Then oblig = Mid(eo, 2, eo.Length - 2)
                ' ecrire le _dataconfig.txt en utilsant xs et le synthétisant. La clé de chaque champ C,2 est rappelée en SourceDATID
                Dim swt2 = New IO.StreamWriter(appUserFolder & "temp$_dataconfig.txt", False, System.Text.Encoding.UTF8)
                swt2.WriteLine(tr)
                For ix = 1 To a - 1
                    ' Each sheet row keeps its column 0 mark and column 7 text. Its name and
                    ' action come from the template dictionaries, and column 6 is left empty. A
                    ' row whose key is unknown to the template shows a message and is dropped.
                    v = Trim(xs(ix, 2).Text) : If v = "" Then Exit For
                    If tbnomChamp.ContainsKey(v) Then nomCh = tbnomChamp.Item(v) Else MsgBox("ERREUR Action " & v) : Continue For
                    If tbactionID.ContainsKey(v) Then actCh = tbactionID.Item(v) Else MsgBox("ERREUR Other " & v) : Continue For
                    s = Trim(xs(ix, 0).Text) & Chr(9) & nomCh & Chr(9) & v & Chr(9) & actCh & Chr(9)
                    s = s & Chr(9) & Trim(xs(ix, 7).Text)
                    swt2.WriteLine(s)
                Next ix

                ' ajout des champs obligatoires
                read2 = New IO.StreamReader(appUserFolder & "temp$_dataconfig0.txt", System.Text.Encoding.UTF8)
                ' Template lines whose key was missing from the sheet are appended after the sheet
                ' rows, so the sheet can reorder and mark fields but cannot remove those.
                While read2.Peek() > -1
                    s = read2.ReadLine()
                    by2 = Split(s, Chr(9)) : v = by2(2)
                    If IsAmong(v, oblig) Then swt2.WriteLine(s)
                End While : read2.Close()

                swt2.Close()
                '-------------
                ' le _dataconfig.txt est prêt
            Else
                ' prendre un _dataconfig.txt par défaut
                ' reprendre tel quel _dataconfig0.txt en _dataconfig.txt
                FileCopy(appUserFolder & "temp$_dataconfig0.txt", appUserFolder & "temp$_dataconfig.txt")
            End If
            '-------------
            ' relire le _dataconfig.txt prêt à l'emploi pour vérifier les champs non modifiables et forcer leur action
            ' les champs FORBIDS2 sont désactivés
            Dim swt4 = New IO.StreamWriter(appUserFolder & "temp$_dataconfig2.txt", False, System.Text.Encoding.UTF8)
            read2 = New IO.StreamReader(appUserFolder & "temp$_dataconfig.txt", System.Text.Encoding.UTF8) : ir = 0
            While read2.Peek() > -1
                db = read2.ReadLine()
                by2 = Split(db, Chr(9))
                ' vérifier si le champ est un champ interdit à modifier car créé/validé par l'administrateur ou la plateforme web
                v = by2(2)
                ' Column 0 becomes "x" when the key is in FORBIDS2 or column 4 names a mandatory
                ' field collected in bo.
                If IsAmong(v, FORBIDS2) Then by2(0) = "x"
                n = by2(4)
                If IsAmong(n, bo) Then by2(0) = "x"

                ' vérifier si c'est la ligne 0
                If ir = 0 Then by2(7) = Radical(databasePath)
                s = by2(0) & Chr(9) & by2(1) & Chr(9) & by2(2) & Chr(9) & by2(3) & Chr(9) & by2(4) & Chr(9) & by2(5) & Chr(9) & by2(6) & Chr(9) & by2(7)
                swt4.WriteLine(s)
                ir = ir + 1
            End While : swt4.Close() : read2.Close()
            ' le _dataconfig2.txt passe aux formats Excel

            '----
            tblx.Clear() : tblx.Dispose() : tblx = Nothing : tbly.Clear() : tbly.Dispose() : tbly = Nothing
            '----

            ' créer le classeur
            Dim xlb2 As C1XLBook = New C1XLBook()

            Dim xlsx2 As C1.C1Excel.XLSheet = xlb2.Sheets(0)

            Dim reader3 = New IO.StreamReader(appUserFolder & "temp$_dataconfig2.txt", System.Text.Encoding.UTF8)
            ' Only the header row's cells receive this aquamarine style.
            Dim stys As XLStyle = New XLStyle(fMDI.Xlb)
            stys.BackColor = System.Drawing.Color.Aquamarine
            ir = 0
            While reader3.Peek() > -1
                db = reader3.ReadLine()
                sr = Split(db, Chr(9))
                For i2 = 0 To sr.Length - 1
                    ' Cell positions follow the line and field positions, so the sheet mirrors
                    ' temp$_dataconfig2.txt cell for cell.
                    xlsx2(ir, i2).Value = sr(i2)
                    If ir = 0 Then xlsx2(ir, i2).Style = stys
                Next i2
                ir = ir + 1
            End While : reader3.Close()
            Try
                ' Saving fails, for instance, while the file is open elsewhere; the user is told
                ' to close it and the error text is returned.
                xlb2.Save(fn)
            Catch ex As Exception
                MsgBox("Fermez le fichier de configuration s'il est resté ouvert et recommencez !", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ERREUR")
                er = "Fermez le fichier de configuration s'il est resté ouvert et recommencez !"
                GoTo GT_Exit
            End Try

            TryToKill(appUserFolder & "temp$Book_dataconfig.txt")

            db = ""
            ' SMobile affects only this message text.
            If SMobile = "Serenomad" Then db = " et se trouve dans C:\Serenomad"
            MsgBox(titre & vbCrLf & "Le tableau de configuration .xls pour la base en cours a été créé ou rafraîchi" & db & "." & vbCrLf &
                   "Ne pas oublier de vérifier la première colonne (x pour les données à saisir) et la dernière (indicateurs de répétition, de valeurs par défaut ou obligatoires etc.).", MsgBoxStyle.Information, "INFO")

        Catch ep As Exception
            exMsg = ErrExplain("ModLib MakeDataConfigFileNEW", ep.Message, ep.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ep.StackTrace
            er = "Erreur dans MakeDataConfigFileNEW : " + exMsg
        End Try

GT_Exit:
        ' GT_Exit is reached from the header check, the duplicate-DatId check, the failed save and
        ' from normal completion.
        Return er

    End Function

#End Region

End Module
