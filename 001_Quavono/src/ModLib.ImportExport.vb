Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Npgsql

Partial Module ModLib

#Region "Importations et exportations de fichiers texte"

    ''' <summary>
    ''' Charge dans dbMain un fichier ZENTADEX_TABLE_IMPORT : 3 lignes d'en-tête (marque, titre,
    ''' date), le nombre de tables, puis pour chaque table son nom, son nombre de lignes, la
    ''' liste de ses colonnes et ses lignes (champs séparés par foi, champ vide = nul).
    ''' Retourne "" ou les erreurs rencontrées.
    ''' </summary>
    Public Function ImportData(ByVal theFile As String) As String
        Dim sLine, sTable, sErr, sRet As String
        Dim sCols(), sVals(), sTyp() As String
        Dim bNever() As Boolean
        Dim nTables, nRows, iSize As Integer
        Dim lMarks As New List(Of String), lVals As New List(Of Object)
        sErr = ""
        Try
            Using sr As New StreamReader(theFile, Encoding.UTF8)
                sLine = sr.ReadLine()
                If sLine <> "ZENTADEX_TABLE_IMPORT" Then Return "Fichier d'importation non reconnu : " & theFile
                sr.ReadLine() : sr.ReadLine()
                nTables = CInt(Val(sr.ReadLine()))
                For t As Integer = 1 To nTables
                    sTable = Trim(sr.ReadLine())
                    nRows = CInt(Val(sr.ReadLine()))
                    sCols = Split(Trim(sr.ReadLine()), foi)
                    ReDim sTyp(sCols.Length - 1) : ReDim bNever(sCols.Length - 1)
                    For c As Integer = 0 To sCols.Length - 1
                        sTyp(c) = TypeOfColumn(sCols(c), iSize, "System.String")
                        bNever(c) = IsAmong(sCols(c), gListOfNeverNulls)
                    Next
                    MDIMsg("Table " & sTable, "")
                    For r As Integer = 1 To nRows
                        sVals = Split(sr.ReadLine(), foi)
                        lMarks.Clear() : lVals.Clear()
                        For c As Integer = 0 To sCols.Length - 1
                            ' Champ jamais nul et vide : ''
                            If c < sVals.Length AndAlso bNever(c) AndAlso Trim(sVals(c)) = "" Then
                                lMarks.Add("''")
                            Else
                                lMarks.Add("?") : lVals.Add(If(c < sVals.Length, ValueOfType(sVals(c), sTyp(c)), Nothing))
                            End If
                        Next
                        sRet = ActionNonQueryP(dbMain, "INSERT INTO " & sTable & " (" & Join(sCols, ",") & ") VALUES (" & Join(lMarks.ToArray(), ",") & ")", lVals.ToArray())
                        If sRet <> "" Then sErr = sErr & sTable & " : " & sRet & vbCrLf
                    Next
                Next
            End Using
            MDIMsg("", "")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ImportData", ex.Message, ex.StackTrace, theFile)
            sErr = sErr & "Erreur dans ImportData : " & exMsg
        End Try
        Return sErr
    End Function

    ''' <summary>
    ''' Remplit theTable à partir d'un fichier texte UTF-8 (séparateur theSep). Avec en-tête,
    ''' les colonnes manquantes sont créées d'après leur nom et leur type (TypeOfColumn).
    ''' Un champ vide donne une valeur nulle.
    ''' </summary>
    Public Function ImportDataTableFromFile(ByVal theFile As String, ByVal theSep As String, ByVal withHeader As Boolean, ByRef theTable As DataTable) As String
        Dim sCols(), sVals() As String
        Dim sFull As String = "System.String"
        Dim iSize As Integer
        Dim aRow As DataRow
        Try
            If theTable Is Nothing Then theTable = New DataTable
            Using sr As New StreamReader(theFile, Encoding.UTF8)
                If withHeader Then
                    sCols = Split(sr.ReadLine(), theSep)
                    For c As Integer = 0 To sCols.Length - 1
                        sCols(c) = Trim(sCols(c))
                        If Not theTable.Columns.Contains(sCols(c)) Then
                            TypeOfColumn(sCols(c), iSize, sFull)
                            theTable.Columns.Add(sCols(c), Type.GetType(sFull))
                        End If
                    Next
                End If
                theTable.BeginLoadData()
                Do While sr.Peek() > -1
                    sVals = Split(sr.ReadLine(), theSep)
                    Do While theTable.Columns.Count < sVals.Length
                        theTable.Columns.Add("Column" & (theTable.Columns.Count + 1).ToString, GetType(String))
                    Loop
                    aRow = theTable.NewRow()
                    For c As Integer = 0 To sVals.Length - 1
                        If sVals(c) = "" Then aRow(c) = DBNull.Value Else aRow(c) = sVals(c)
                    Next
                    theTable.Rows.Add(aRow)
                Loop
                theTable.EndLoadData()
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ImportDataTableFromFile", ex.Message, ex.StackTrace, theFile)
            Return "Erreur dans ImportDataTableFromFile : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Remplit, dans l'ordre de ses colonnes déjà définies, theTable avec les lignes d'un
    ''' fichier texte ("ANSI" ou "UTF8"). La première ligne est sautée si withHeader.
    ''' </summary>
    Public Function ExportFileToDatatable(ByVal theFile As String, ByVal theSep As String, ByRef theTable As DataTable, ByVal theEncoding As String, ByVal withHeader As Boolean) As String
        Dim sLine As String
        Dim sVals() As String
        Dim aRow As DataRow
        Dim enc As Encoding = Encoding.UTF8
        Dim iCols() As Integer = Nothing
        Try
            If UCase(theEncoding) = "ANSI" Then enc = Encoding.GetEncoding("iso-8859-1")
            Using sr As New StreamReader(theFile, enc)
                ' Avec en-tête, chaque valeur va à la colonne de la table qui porte son nom
                Dim cols As DataColumnCollection = theTable.Columns
                If withHeader Then iCols = Split(sr.ReadLine(), theSep).Select(Function(x) cols.IndexOf(Trim(x))).ToArray()
                Do While sr.Peek() > -1
                    sLine = sr.ReadLine()
                    If Trim(sLine) = "" Then Continue Do
                    sVals = Split(sLine, theSep)
                    aRow = theTable.NewRow()
                    For c As Integer = 0 To Math.Min(sVals.Length, If(iCols Is Nothing, theTable.Columns.Count, iCols.Length)) - 1
                        Dim k As Integer = If(iCols Is Nothing, c, iCols(c))
                        If k < 0 Then Continue For
                        If Trim(sVals(c)) = "" Then aRow(k) = DBNull.Value Else aRow(k) = sVals(c)
                    Next
                    theTable.Rows.Add(aRow)
                Loop
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExportFileToDatatable", ex.Message, ex.StackTrace, theFile)
            Return "Erreur dans ExportFileToDatatable : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Écrit theTable dans un fichier texte (séparateur theSep, UTF-8 ou ANSI), avec la ligne
    ''' des noms de colonnes si withHeader ; une valeur nulle est écrite theNull.
    ''' </summary>
    Public Function ExportDataTabletoFile(ByVal theTable As DataTable, ByVal theSep As String, ByVal withHeader As Boolean, ByVal theFile As String,
                                         ByVal inUTF8 As Boolean, ByVal theAppend As Boolean, ByVal theNull As String) As String
        Dim enc As Encoding = Encoding.GetEncoding("iso-8859-1")
        Dim sLine As New StringBuilder
        Try
            If inUTF8 Then enc = Encoding.UTF8
            Using sw As New StreamWriter(theFile, theAppend, enc)
                If withHeader Then sw.WriteLine(ListOfColumns(theTable).Replace(",", theSep))
                For Each aRow As DataRow In theTable.Rows
                    sLine.Clear()
                    For c As Integer = 0 To theTable.Columns.Count - 1
                        If c > 0 Then sLine.Append(theSep)
                        If IsDBNull(aRow(c)) Then sLine.Append(theNull) Else sLine.Append(CStr(aRow(c)))
                    Next
                    sw.WriteLine(sLine.ToString)
                Next
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExportDataTabletoFile", ex.Message, ex.StackTrace, theFile)
            Return "Erreur dans ExportDataTabletoFile : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Sauvegarde de contrôle d'une table dans le fichier standard appUserFolder &
    ''' "temp$ExportStandard.txt" (tabulations, UTF-8, avec en-tête).
    ''' </summary>
    Public Sub ExportDatatableToFileStandard(ByVal theTable As DataTable)
        Dim sRet As String = ExportDataTabletoFile(theTable, vbTab, True, appUserFolder & "temp$ExportStandard.txt", True, False, "")
        If sRet <> "" Then MDIMsg(sRet, "")
    End Sub

    ''' <summary>
    ''' Ajoute les lignes de theView au fichier (séparateur theSep, encodage theEncoding), avec la
    ''' ligne des noms de colonnes si withHeader. Une valeur nulle ou vide est écrite theNull et
    ''' theAdded termine chaque ligne.
    ''' </summary>
    Public Function ExportDataViewToFile(ByVal theView As DataView, ByVal theFile As String, ByVal theSep As Char, ByVal theEncoding As Encoding,
                                         ByVal theNull As String, ByVal theAdded As String, ByVal withHeader As Boolean) As String
        Dim sLine As New StringBuilder
        Dim sVal As String
        Try
            Using sw As New StreamWriter(theFile, True, theEncoding)
                If withHeader Then sw.WriteLine(ListOfColumns((theView.Table)).Replace(",", theSep) & theAdded)
                For i As Integer = 0 To theView.Count - 1
                    sLine.Clear()
                    For c As Integer = 0 To theView.Table.Columns.Count - 1
                        If c > 0 Then sLine.Append(theSep)
                        sVal = SnN(theView(i)(c))
                        If sVal = "" Then sVal = theNull
                        sLine.Append(sVal)
                    Next
                    sw.WriteLine(sLine.ToString & theAdded)
                Next
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExportDataViewToFile", ex.Message, ex.StackTrace, theFile)
            Return "Erreur dans ExportDataViewToFile : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Lit theFields de la table theTable de la base principale (lecture en flux) et les écrit
    ''' dans theFile. Avec theCopyFormat, le fichier suit le format texte de COPY PostgreSQL
    ''' (dates ISO, nombres invariants, \ tabulation et fins de ligne échappés) ; la valeur nulle
    ''' est écrite theNull. theNbRec reçoit le nombre de lignes écrites.
    ''' </summary>
    Public Function ExportDataReadertoFile(ByVal theTable As String, ByVal theFields As String, ByVal theSep As String, ByVal withHeader As Boolean,
                                          ByVal theFile As String, ByRef theNbRec As Integer, ByVal theAppend As Boolean, ByVal theCopyFormat As Boolean, ByVal theNull As String) As String
        Dim sSQL As String = "SELECT " & theFields & " FROM " & theTable
        Dim bTaxo As Boolean = IsAmong(theTable, "RNF_TAXO,RNF_TDAT,RNF_POLY")
        theNbRec = 0
        Try
            Using sw As New StreamWriter(theFile, theAppend, utf8WithoutBom)
                Select Case dbMain
                    Case "JETMDB"
                        Using dajet As New OleDbDataAdapter(sSQL, If(bTaxo, odbjTaxo, odbj))
                            Dim dt As New DataTable : dajet.Fill(dt)
                            theNbRec = ReaderToFile(dt.CreateDataReader(), sw, theSep, withHeader, theCopyFormat, theNull)
                        End Using
                    Case "PGSQLLOC", "PGSQLWEB"
                        ReOpenNpgsql(If(bTaxo, "serenarefe", gPgSchema))
                        Using cmd As New NpgsqlCommand(sSQL, odbpg)
                            Using rdr As IDataReader = cmd.ExecuteReader()
                                theNbRec = ReaderToFile(rdr, sw, theSep, withHeader, theCopyFormat, theNull)
                            End Using
                        End Using
                End Select
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExportDataReadertoFile", ex.Message, ex.StackTrace, sSQL)
            Return "Erreur dans ExportDataReadertoFile : " & exMsg
        End Try
    End Function

    Private Function ReaderToFile(ByVal rdr As IDataReader, ByVal sw As StreamWriter, ByVal theSep As String, ByVal withHeader As Boolean,
                                  ByVal theCopyFormat As Boolean, ByVal theNull As String) As Integer
        Dim n As Integer = 0
        Dim sVal As String
        Dim sLine As New StringBuilder
        If withHeader Then
            For c As Integer = 0 To rdr.FieldCount - 1
                If c > 0 Then sLine.Append(theSep)
                sLine.Append(rdr.GetName(c))
            Next
            sw.WriteLine(sLine.ToString)
        End If
        Do While rdr.Read()
            sLine.Clear()
            For c As Integer = 0 To rdr.FieldCount - 1
                If c > 0 Then sLine.Append(theSep)
                If rdr.IsDBNull(c) Then
                    sVal = theNull
                ElseIf theCopyFormat Then
                    If TypeOf rdr.GetValue(c) Is DateTime Then
                        sVal = CDate(rdr.GetValue(c)).ToString("yyyy-MM-dd HH:mm:ss")
                    Else
                        sVal = Convert.ToString(rdr.GetValue(c), CultureInfo.InvariantCulture)
                    End If
                    sVal = sVal.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
                Else
                    sVal = CStr(rdr.GetValue(c))
                End If
                sLine.Append(sVal)
            Next
            sw.WriteLine(sLine.ToString)
            n += 1
        Loop
        Return n
    End Function

#End Region

#Region "Jointures et copies de tables en mémoire"

    ''' <summary>
    ''' Clé de jointure normalisée : nombre entier pour une clé d'identifiant (theIsID), sinon
    ''' texte sans espaces de bord et en majuscules. "" pour une valeur nulle ou vide.
    ''' </summary>
    Private Function JoinKeyOf(ByVal theValue As Object, ByVal theIsID As Boolean) As String
        Dim s As String = Trim(SnN(theValue))
        If s = "" Then Return ""
        If theIsID Then Return Format(Val(EnsureDot(s)), "0")
        Return UCase(s)
    End Function

    ''' <summary>
    ''' Jointure à gauche en mémoire : pour chaque ligne de theView, la valeur de theKey est
    ''' cherchée dans la colonne theJoinKey de theJoinView. Trouvée, theCol reçoit theJoinCol (et
    ''' theNewCol reçoit theJoinField si addColumn) ; non trouvée, theCol est annulée (mise à
    ''' nul) sauf si cancelIfNone est faux. Les erreurs sont rendues dans theErr.
    ''' </summary>
    Private Sub JoinViewsRun(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theKey As String, ByVal theJoinKey As String, ByVal theKeyIsID As Boolean,
                             ByVal theCol As String, ByVal theJoinCol As String, ByRef theErr As String,
                             ByVal addColumn As Boolean, ByVal theNewCol As String, ByVal theJoinField As String, ByVal cancelIfNone As Boolean)
        Dim htKeys As New Dictionary(Of String, Integer)
        Dim sKey As String
        Dim j As Integer
        Try
            If Not theView.Table.Columns.Contains(theCol) Then theView.Table.Columns.Add(theCol, theJoinView.Table.Columns(theJoinCol).DataType)
            If addColumn And theNewCol <> "" Then
                If Not theView.Table.Columns.Contains(theNewCol) Then theView.Table.Columns.Add(theNewCol, theJoinView.Table.Columns(theJoinField).DataType)
            End If
            For i As Integer = 0 To theJoinView.Count - 1
                sKey = JoinKeyOf(theJoinView(i)(theJoinKey), theKeyIsID)
                If sKey <> "" And Not htKeys.ContainsKey(sKey) Then htKeys.Add(sKey, i)
            Next
            ' Les lignes sont relevées avant écriture, l'écriture pouvant changer l'ordre de la vue
            Dim lRows As New List(Of DataRow)
            For i As Integer = 0 To theView.Count - 1 : lRows.Add(theView(i).Row) : Next
            For Each aRow As DataRow In lRows
                sKey = JoinKeyOf(aRow(theKey), theKeyIsID)
                If sKey <> "" AndAlso htKeys.TryGetValue(sKey, j) Then
                    aRow(theCol) = theJoinView(j)(theJoinCol)
                    If addColumn And theNewCol <> "" Then aRow(theNewCol) = theJoinView(j)(theJoinField)
                ElseIf cancelIfNone Then
                    aRow(theCol) = DBNull.Value
                End If
            Next
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinViews", ex.Message, ex.StackTrace, theKey & "§" & theJoinKey)
            theErr = theErr & ex.Message
        End Try
    End Sub

    Public Sub JoinViews(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theKey As String, ByVal theJoinKey As String, ByVal theKeyIsID As Boolean,
                         ByVal theCol As String, ByVal theJoinCol As String, ByRef theSortOrErr As String,
                         Optional ByVal addColumn As Boolean = False, Optional ByVal theNewCol As String = "", Optional ByVal theJoinField As String = "")
        JoinViewsRun(theView, theJoinView, theKey, theJoinKey, theKeyIsID, theCol, theJoinCol, theSortOrErr, addColumn, theNewCol, theJoinField, True)
    End Sub

    ''' <summary>
    ''' Comme JoinViews, mais une ligne sans correspondance garde sa valeur.
    ''' </summary>
    Public Sub JoinViewsNoCancel(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theKey As String, ByVal theJoinKey As String, ByVal theKeyIsID As Boolean,
                                 ByVal theCol As String, ByVal theJoinCol As String, ByRef theSortOrErr As String,
                                 Optional ByVal addColumn As Boolean = False, Optional ByVal theNewCol As String = "", Optional ByVal theJoinField As String = "")
        JoinViewsRun(theView, theJoinView, theKey, theJoinKey, theKeyIsID, theCol, theJoinCol, theSortOrErr, addColumn, theNewCol, theJoinField, False)
    End Sub

    ''' <summary>
    ''' Jointure à gauche "clé,colonne" de theView sur "clé,colonne" de theJoinView : la colonne
    ''' de theView reçoit la valeur trouvée, ou nul sans correspondance. Retourne "" ou l'erreur.
    ''' </summary>
    Public Function ActionJoinViews(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theCols As String, ByVal theJoinCols As String) As String
        Dim aCols() As String = Split(theCols, ",")
        Dim aJoin() As String = Split(theJoinCols, ",")
        Dim sErr As String = ""
        Dim bIsID As Boolean
        Try
            Dim tKey As Type = theJoinView.Table.Columns(Trim(aJoin(0))).DataType
            bIsID = (tKey Is GetType(Integer) Or tKey Is GetType(Long) Or tKey Is GetType(Short) Or tKey Is GetType(Decimal) Or tKey Is GetType(Double))
            JoinViewsRun(theView, theJoinView, Trim(aCols(0)), Trim(aJoin(0)), bIsID, Trim(aCols(1)), Trim(aJoin(1)), sErr, False, "", "", True)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionJoinViews", ex.Message, ex.StackTrace, theCols & "§" & theJoinCols)
            sErr = ex.Message
        End Try
        Return sErr
    End Function

    ''' <summary>
    ''' Nouvelle table avec les seules colonnes theCols (mêmes types) et toutes les lignes.
    ''' </summary>
    Public Function CopyColumnsToDataTable(ByVal theTable As DataTable, ByVal theCols As String()) As DataTable
        Dim sCols(theCols.Length - 1) As String
        For i As Integer = 0 To theCols.Length - 1 : sCols(i) = Trim(theCols(i)) : Next
        Return New DataView(theTable).ToTable(False, sCols)
    End Function

    ''' <summary>
    ''' Regroupe theSource par theKey : theResult reçoit une ligne par clé, la colonne theValue
    ''' réunissant les valeurs séparées par des virgules (sans doublon si isDistinct).
    ''' </summary>
    Public Function ActionGroupConcat(ByVal theSource As DataTable, ByRef theResult As DataTable, ByVal theKey As String, ByVal theValue As String, ByVal isDistinct As Boolean) As String
        Dim dv As DataView
        Dim sVal, sList As String
        Dim oKey As Object = Nothing
        Dim lVals As New List(Of String)
        Try
            theResult = New DataTable
            theResult.Columns.Add(theKey, theSource.Columns(theKey).DataType)
            theResult.Columns.Add(theValue, GetType(String))
            dv = New DataView(theSource, "", theKey, DataViewRowState.CurrentRows)
            For i As Integer = 0 To dv.Count
                If i = dv.Count OrElse (i > 0 AndAlso Not dv(i)(theKey).Equals(oKey)) Then
                    If i > 0 Then
                        sList = String.Join(",", lVals)
                        theResult.Rows.Add(New Object() {oKey, sList})
                    End If
                    lVals.Clear()
                    If i = dv.Count Then Exit For
                End If
                oKey = dv(i)(theKey)
                sVal = SnN(dv(i)(theValue))
                If Not (isDistinct And lVals.Contains(sVal)) Then lVals.Add(sVal)
            Next
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionGroupConcat", ex.Message, ex.StackTrace, theKey & "§" & theValue)
            Return "Erreur dans ActionGroupConcat : " & exMsg
        End Try
    End Function

#End Region

#Region "Divers"

    ''' <summary>
    ''' Désignation de la base distante passée en tête des requêtes du service PgService.
    ''' </summary>
    Public Function PgSConn(ByVal theDb As String) As String
        Return "Database=" & theDb & ";"
    End Function

    ''' <summary>
    ''' UUID fondé sur un nom (RFC 4122 §4.3) : version 5 (SHA-1) ou 3 (MD5) de l'espace de noms
    ''' theNamespace et du nom theName en UTF-8.
    ''' </summary>
    Public Function NewNamespaceUuid(ByVal theNamespace As Guid, ByVal theName As String, ByVal theVersion As Integer) As Guid
        Dim nsBytes() As Byte = theNamespace.ToByteArray()
        Dim nameBytes() As Byte = Encoding.UTF8.GetBytes(theName)
        Dim data(nsBytes.Length + nameBytes.Length - 1) As Byte
        Dim hash() As Byte
        Dim g(15) As Byte
        SwapGuidOrder(nsBytes)
        Buffer.BlockCopy(nsBytes, 0, data, 0, nsBytes.Length)
        Buffer.BlockCopy(nameBytes, 0, data, nsBytes.Length, nameBytes.Length)
        If theVersion = 3 Then
            Using h As MD5 = MD5.Create() : hash = h.ComputeHash(data) : End Using
        Else
            Using h As SHA1 = SHA1.Create() : hash = h.ComputeHash(data) : End Using
        End If
        Array.Copy(hash, g, 16)
        g(6) = CByte((g(6) And &HF) Or (theVersion << 4))
        g(8) = CByte((g(8) And &H3F) Or &H80)
        SwapGuidOrder(g)
        Return New Guid(g)
    End Function

    ' Ordre réseau (RFC 4122) <-> ordre de System.Guid pour les trois premiers champs
    Private Sub SwapGuidOrder(ByRef b() As Byte)
        Array.Reverse(b, 0, 4) : Array.Reverse(b, 4, 2) : Array.Reverse(b, 6, 2)
    End Sub

    ''' <summary>
    ''' Décompose une origine de réplication "BASE¶ID" en identifiant de base et identifiant
    ''' d'origine.
    ''' </summary>
    Public Sub DecomposeOrig(ByVal theOrig As String, ByRef theBaseID As String, ByRef theID As String)
        Dim aParts() As String = Split(theOrig, "¶")
        theBaseID = Trim(aParts(0))
        If aParts.Length > 1 Then theID = Trim(aParts(1))
    End Sub

    ''' <summary>
    ''' Mode de contribution Serenomad ("CONTRIB" ou "") de l'utilisateur d'un linkID
    ''' "base-utilisateur" : contributeur dans une base contributeur ouverte en mode contributeur,
    ''' ou quand le registre des identifiants connaît l'utilisateur comme base contributeur
    ''' rattachée à la base ouverte (ContribRoot : sa base maîtresse est baseID).
    ''' </summary>
    Public Function FContribMode(ByVal theLinkID As String) As String
        Dim sUser As String = theLinkID
        Dim sMaster As String = "", sPfx As String = ""
        If InStrRev(sUser, "-") > 0 Then sUser = Mid(sUser, InStrRev(sUser, "-") + 1)
        If contribMode Then Return "CONTRIB"
        If WebServicesActive And baseID <> "" Then ContribRoot(sUser, sMaster, sPfx)
        If sMaster <> "" And sMaster = baseID Then Return "CONTRIB"
        Return ""
    End Function

#End Region

#Region "Taxons"

    ' Lignes de la référence taxonomique (dbTaxo) dont theField est dans theValues, par lots
    Private Function TaxaQuery(ByVal theCols As String, ByVal theField As String, ByVal theValues As List(Of String)) As DataTable
        Dim dtAll As New DataTable, dtPart As New DataTable
        Dim sRet As String
        For i As Integer = 0 To theValues.Count - 1 Step 500
            Dim lPart As List(Of String) = theValues.GetRange(i, Math.Min(500, theValues.Count - i))
            sRet = ActionMakeDataTableP(dbTaxo, dtPart, "SELECT " & theCols & " FROM OBVEVIO_TAXO WHERE " & theField & " IN (" & String.Join(",", lPart.Select(Function(x) "?")) & ") ORDER BY TAXO_ID", lPart.ToArray())
            If sRet <> "" Then MDIMsg(sRet, "") Else dtAll.Merge(dtPart)
        Next
        Return dtAll
    End Function

    ''' <summary>
    ''' Tableau des taxons de référence (le taxon valide pour un synonyme) présents dans
    ''' theTable (OBSE_TAXO_ID, OBSE_DATE) : première et dernière date, nombre d'observations et,
    ''' si withYears, nombre par année de l'intervalle demandé. Le tableau va dans le
    ''' presse-papier et theCount reçoit le nombre de taxons.
    ''' </summary>
    Public Sub CTaxoRef(ByVal theTable As DataTable, ByVal withYears As Boolean, ByRef theCount As Integer)
        Dim lIds As New List(Of String)
        Dim htRef As New Dictionary(Of Integer, Integer)
        Dim htFirst As New Dictionary(Of Integer, String), htLast As New Dictionary(Of Integer, String), htNbr As New Dictionary(Of Integer, Integer)
        Dim htYear As New Dictionary(Of String, Integer)
        Dim iId, iRef, iYear1, iYear2 As Integer
        Dim sDate, s As String
        Dim dt As DataTable
        Dim sb As New StringBuilder
        theCount = 0
        Try
            MouseWait()
            iYear1 = 0 : iYear2 = -1
            If withYears Then
                s = Trim(InputBox("Intervalle des années à comptabiliser (ex. : 2010-2020), ou rien pour ne pas compter par année :", "TABLEAU DE COMPTAGE DES ESPECES", ""))
                If s <> "" Then
                    iYear1 = CInt(Val(s)) : iYear2 = iYear1
                    If InStr(s, "-") > 0 Then iYear2 = CInt(Val(Mid(s, InStr(s, "-") + 1)))
                End If
            End If

            For Each aRow As DataRow In theTable.Rows
                iId = LnN(aRow("OBSE_TAXO_ID"))
                If iId > 0 And Not lIds.Contains(iId.ToString) Then lIds.Add(iId.ToString)
            Next
            dt = TaxaQuery("TAXO_ID,TAXO_SYNONYM_ID", "TAXO_ID", lIds)
            For Each aRow As DataRow In dt.Rows
                iRef = LnN(aRow("TAXO_SYNONYM_ID"))
                If iRef <= 0 Then iRef = LnN(aRow("TAXO_ID"))
                htRef(LnN(aRow("TAXO_ID"))) = iRef
            Next

            For Each aRow As DataRow In theTable.Rows
                iId = LnN(aRow("OBSE_TAXO_ID"))
                If iId <= 0 Then Continue For
                If Not htRef.TryGetValue(iId, iRef) Then iRef = iId
                sDate = Trim(Mid(SnN(aRow("OBSE_DATE")), 1, 8))
                If Not htNbr.ContainsKey(iRef) Then
                    htNbr(iRef) = 0 : htFirst(iRef) = sDate : htLast(iRef) = sDate
                End If
                htNbr(iRef) += 1
                If sDate <> "" And (htFirst(iRef) = "" Or sDate < htFirst(iRef)) Then htFirst(iRef) = sDate
                If sDate > htLast(iRef) Then htLast(iRef) = sDate
                s = iRef.ToString & "/" & Mid(sDate, 1, 4)
                If htYear.ContainsKey(s) Then htYear(s) += 1 Else htYear(s) = 1
            Next

            lIds.Clear()
            For Each iRef In htNbr.Keys : lIds.Add(iRef.ToString) : Next
            dt = TaxaQuery("TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL", "TAXO_ID", lIds)
            sb.Append("TAXO_ID" & vbTab & "TAXO_LATIN_C" & vbTab & "TAXO_VERNACUL" & vbTab & "PREMIERE_OBS" & vbTab & "DERNIERE_OBS" & vbTab & "NOMBRE_OBS")
            For y As Integer = iYear1 To iYear2 : sb.Append(vbTab & y.ToString) : Next
            sb.Append(vbCrLf)
            If Not dt.Columns.Contains("TAXO_LATIN_C") Then dt = New DataTable : dt.Columns.Add("TAXO_ID", GetType(Integer)) : dt.Columns.Add("TAXO_LATIN_C", GetType(String))
            Dim dv As New DataView(dt, "", "TAXO_LATIN_C", DataViewRowState.CurrentRows)
            For i As Integer = 0 To dv.Count - 1
                iRef = LnN(dv(i)("TAXO_ID"))
                If Not htNbr.ContainsKey(iRef) Then Continue For
                sb.Append(iRef.ToString & vbTab & SnN(dv(i)("TAXO_LATIN_C")) & vbTab & SnN(dv(i)("TAXO_VERNACUL")) & vbTab _
                          & DisplayedDate(htFirst(iRef)) & vbTab & DisplayedDate(htLast(iRef)) & vbTab & htNbr(iRef).ToString)
                For y As Integer = iYear1 To iYear2
                    s = iRef.ToString & "/" & y.ToString
                    If htYear.ContainsKey(s) Then sb.Append(vbTab & htYear(s).ToString) Else sb.Append(vbTab & "0")
                Next
                sb.Append(vbCrLf)
                theCount += 1
            Next
            Clipboard_SetText(sb.ToString)
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("ModLib CTaxoRef", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CTaxoRef : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Recalcule le fichier tampon des taxons locaux (appUserFolder & "CoreLocalTaxaBuffer.txt",
    ''' tabulations, en-tête) : taxons observés (si gOKTLoc) et taxons listés dans le fichier
    ''' gLocalTaxoPath (un identifiant ou un nom latin en tête de ligne), avec la clé NN des
    ''' premières lettres (gNNTaxo) du genre et de l'espèce suivies de la validité sur 3 chiffres.
    ''' </summary>
    Public Sub GenerateLocalTaxaFile()
        Const sCols As String = "TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_CATEG_CHOI_ID,TAXO_RAN_CHOI_ID,TAXO_VALI_CHOI_ID,TAXO_SYNONYM_ID,TAXO_MNHN_ID,TAXO_TEMP1,TAXO_TEMP2"
        Dim lIds As New List(Of String), lNames As New List(Of String)
        Dim dt As New DataTable, dtTaxa As New DataTable
        Dim sRet, s, sLatin, sCode As String
        Dim nn, iPos As Integer
        Try
            MouseWait()
            MDIMsg("Recalcul des taxons locaux ...", "")
            If UCase(gOKTLoc) <> "FALSE" Then
                sRet = ActionMakeDataTable(dbMain, dt, "DISTINCT OBSE_TAXO_ID", "OBVEVIO_OBSE", "OBSE_TAXO_ID IS NOT NULL", "OBSE_TAXO_ID", 0, False, True)
                For Each aRow As DataRow In dt.Rows
                    If LnN(aRow(0)) > 0 Then lIds.Add(LnN(aRow(0)).ToString)
                Next
            End If
            If gLocalTaxoPath <> "" AndAlso File.Exists(gLocalTaxoPath) Then
                For Each sLine As String In File.ReadAllLines(gLocalTaxoPath, Encoding.UTF8)
                    s = Trim(Split(sLine, vbTab)(0))
                    If IsInteger(s) Then
                        If Not lIds.Contains(s) Then lIds.Add(s)
                    ElseIf s <> "" Then
                        lNames.Add(s)
                    End If
                Next
            End If
            dtTaxa = TaxaQuery(sCols, "TAXO_ID", lIds)
            If lNames.Count > 0 Then dtTaxa.Merge(TaxaQuery(sCols, "TAXO_LATIN_C", lNames))

            nn = CInt(Val(gNNTaxo)) : If nn = 0 Then nn = 2
            Using sw As New StreamWriter(appUserFolder & "CoreLocalTaxaBuffer.txt", False, Encoding.UTF8)
                sw.WriteLine(Replace(sCols, ",", vbTab) & vbTab & "NN")
                If Not dtTaxa.Columns.Contains("TAXO_ID") Then dtTaxa = New DataTable : dtTaxa.Columns.Add("TAXO_ID", GetType(Integer))
                Dim dv As New DataView(dtTaxa, "", "TAXO_ID", DataViewRowState.CurrentRows)
                Dim sPrev As String = ""
                For i As Integer = 0 To dv.Count - 1
                    If SnN(dv(i)("TAXO_ID")) = sPrev Then Continue For
                    sPrev = SnN(dv(i)("TAXO_ID"))
                    sLatin = SnN(dv(i)("TAXO_LATIN_C"))
                    sCode = Space(nn)
                    iPos = InStr(sLatin, " ")
                    If iPos > 0 Then sCode = Mid(sLatin, iPos + 1, nn)
                    sCode = Mid(sLatin, 1, nn) & sCode & Format(LnN(dv(i)("TAXO_VALI_CHOI_ID")), "000")
                    s = ""
                    For Each sCol As String In Split(sCols, ",")
                        s = s & Replace(Replace(SnN(dv(i)(sCol)), vbTab, " "), vbCrLf, " ") & vbTab
                    Next
                    sw.WriteLine(s & sCode)
                Next
            End Using
            MDIMsg("", "")
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("ModLib GenerateLocalTaxaFile", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans GenerateLocalTaxaFile : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Mise à jour du référentiel local (dbTaxo) depuis le référentiel maître (OBVEVIO_TAXO de la
    ''' base myCobsConn des services Web) : les taxons qui manquent au référentiel local, ou qu'il
    ''' tient dans une version plus ancienne (TAXO_LMOD_DATH), y sont copiés, puis les fichiers
    ''' tampons du référentiel sont recalculés.
    ''' </summary>
    Public Sub LocalRefUpdate()
        Dim sCols As String = ColSeqAll("TAXO")
        Dim dt As New DataTable
        Dim htLocal As New Dictionary(Of Integer, Date)
        Dim lIds As New List(Of Integer)
        Dim sDSet As String = "", sErr As String = "", sRet As String
        Dim v() As String
        Try
            MouseWait()
            MDIMsg("Mise à jour du référentiel local depuis le référentiel maître ...", "")
            sRet = ActionMakeDataTableP(dbTaxo, dt, "SELECT TAXO_ID, TAXO_LMOD_DATH FROM OBVEVIO_TAXO")
            For Each aRow As DataRow In dt.Rows
                htLocal(LnN(aRow(0))) = If(IsDate(aRow(1)), CDate(aRow(1)), Date.MinValue)
            Next
            If sRet = "" AndAlso (Not WSvc.AnySelectQuery(myCobsConn, "SELECT TAXO_ID, TAXO_LMOD_DATH FROM OBVEVIO_TAXO", sDSet, sErr) Or sErr <> "") Then sRet = "Le référentiel maître n'a pas répondu : " & sErr
            For Each sRow As String In Split(sDSet, Chr(165))
                If sRow = "" Then Continue For
                v = Split(sRow, Chr(162))
                If Not htLocal.ContainsKey(CInt(v(0))) OrElse (IsDate(v(1)) AndAlso CDate(v(1)) > htLocal(CInt(v(0)))) Then lIds.Add(CInt(v(0)))
            Next
            ' Les taxons à copier, lus par lots sur le référentiel maître
            For i As Integer = 0 To lIds.Count - 1 Step 500
                If sRet = "" AndAlso (Not WSvc.AnySelectQuery(myCobsConn, "SELECT " & sCols & " FROM OBVEVIO_TAXO WHERE TAXO_ID IN (" & String.Join(",", lIds.GetRange(i, Math.Min(500, lIds.Count - i))) & ")", sDSet, sErr) Or sErr <> "") Then sRet = "Le référentiel maître n'a pas répondu : " & sErr
                For Each sRow As String In Split(sDSet, Chr(165))
                    If sRet <> "" Or sRow = "" Then Continue For
                    v = Split(sRow, Chr(162))
                    sRet = ActionNonQueryP(dbTaxo, "DELETE FROM OBVEVIO_TAXO WHERE TAXO_ID = ?", CInt(v(0)))
                    If sRet = "" Then sRet = ActionNonQueryP(dbTaxo, "INSERT INTO OBVEVIO_TAXO (" & sCols & ") VALUES (" & String.Join(",", v.Select(Function(x) "?")) & ")", v)
                Next
            Next
            If sRet = "" And lIds.Count > 0 Then
                sRet = GenerateAllTaxoVertFiles()
                If sRet = "" Then LoadAllTaxoLists()
            End If
            MDIMsg("", "")
            MouseBack()
            If sRet <> "" Then MsgBox("Erreur dans LocalRefUpdate : " & sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("ModLib LocalRefUpdate", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans LocalRefUpdate : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

#Region "Contrôles et corrections de données"

    ''' <summary>
    ''' Recalcule en mémoire la chaîne ascendante SITE_ASCEND_C ("_id_parent_..._") de tous les
    ''' sites et réécrit celles qui diffèrent (toutes si theFlag, sinon seulement les vides).
    ''' </summary>
    Public Sub RefreshSiteOptim(ByVal theFlag As Boolean)
        Dim dt As New DataTable
        Dim htParent As New Dictionary(Of Integer, Integer)
        Dim sRet, sChain, sOld As String
        Dim iId, iParent, iLvl As Integer
        Try
            MouseWait()
            sRet = ActionMakeDataTable(dbMain, dt, "SITE_ID,SITE_PARENT_ID,SITE_ASCEND_C", "OBVEVIO_SITE", "", "SITE_ID", 0, False, True)
            For Each aRow As DataRow In dt.Rows
                htParent(LnN(aRow("SITE_ID"))) = LnN(aRow("SITE_PARENT_ID"))
            Next
            For Each aRow As DataRow In dt.Rows
                iId = LnN(aRow("SITE_ID"))
                sChain = "_" : iLvl = 0
                Do
                    sChain = sChain & iId.ToString & "_"
                    If Not htParent.TryGetValue(iId, iParent) Then Exit Do
                    If iParent = 0 Or iParent = iId Then Exit Do
                    iId = iParent : iLvl += 1
                    If iLvl > 1000 Then Exit Do
                Loop
                sOld = SnN(aRow("SITE_ASCEND_C"))
                If sChain <> sOld And (theFlag Or sOld = "") Then
                    sRet = ActionNonQueryP(dbMain, "UPDATE OBVEVIO_SITE SET SITE_ASCEND_C = ? WHERE SITE_ID = ?", sChain, LnN(aRow("SITE_ID")))
                End If
            Next
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("ModLib RefreshSiteOptim", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans RefreshSiteOptim : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Corrections de données (phase 20180130) : les champs des sources jamais nuls
    ''' (gListOfNeverNulls) passent de NULL à '' ; la phase est ensuite mémorisée.
    ''' </summary>
    Public Sub DataCorrections()
        Dim sRet As String
        For Each sCol As String In Split(gListOfNeverNulls, "§")
            If sCol Like "SRCE_*" Then sRet = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SRCE SET " & sCol & " = ''", sCol & " IS NULL", True)
        Next
        StoreParameter("system", "DATACorrectionsPhase", "20180130", "")
    End Sub

    ''' <summary>
    ''' Avertit si les descriptions des formulaires (SYS_DESC, SYS_TRIG) sont absentes.
    ''' </summary>
    Public Sub DataWarnings()
        If tAllDesc Is Nothing OrElse tAllDesc.Rows.Count = 0 OrElse tAllTrig Is Nothing OrElse tAllTrig.Rows.Count = 0 Then
            MsgBox("Les descriptions des formulaires (SYS_DESC, SYS_TRIG) sont absentes de cette base : les modules n'afficheront pas leurs champs. A signaler au support ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
        End If
    End Sub

#End Region

#Region "Serenomad et communication entre bases"

    ''' <summary>
    ''' Crée la base SQLite des paramètres Serenomad theFolder\theLinkID-Serenomad_DBParams.sqlt3 :
    ''' copie des listes de choix, des listes, des sites et des sources de la base.
    ''' </summary>
    Public Sub SerenomadDBCreate(ByVal theLinkID As String, ByVal theFolder As String, ByVal theMode As String)
        Dim sFile As String = BackSlashed(theFolder) & theLinkID & "-Serenomad_DBParams.sqlt3"
        Dim dt As DataTable
        Dim sRet, sCols(), sPars() As String
        Try
            MouseWait()
            TryToKill(sFile)
            Global.Mono.Data.Sqlite.SqliteConnection.CreateFile(sFile)
            Using cn As New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & sFile & ";Version=3;")
                cn.Open()
                For Each sRad As String In New String() {"CHOI", "LIST", "SITE", "SRCE"}
                    dt = New DataTable
                    sRet = ActionMakeDataTable(dbMain, dt, ColSeqAll(sRad), "OBVEVIO_" & sRad, "", "", 0, False, True)
                    If sRet <> "" Then Throw New ApplicationException(sRet)
                    sCols = Split(ColSeqAll(sRad), ",")
                    ReDim sPars(sCols.Length - 1)
                    For c As Integer = 0 To sCols.Length - 1 : sPars(c) = "@p" & c.ToString : Next
                    Using cmd As New Global.Mono.Data.Sqlite.SqliteCommand("CREATE TABLE OBVEVIO_" & sRad & " (" & Join(sCols, " TEXT,") & " TEXT)", cn)
                        cmd.ExecuteNonQuery()
                    End Using
                    Using tr As Global.Mono.Data.Sqlite.SqliteTransaction = cn.BeginTransaction()
                        Using cmd As New Global.Mono.Data.Sqlite.SqliteCommand("INSERT INTO OBVEVIO_" & sRad & " (" & Join(sCols, ",") & ") VALUES (" & Join(sPars, ",") & ")", cn, tr)
                            For Each aRow As DataRow In dt.Rows
                                cmd.Parameters.Clear()
                                For c As Integer = 0 To sCols.Length - 1
                                    cmd.Parameters.AddWithValue(sPars(c), If(IsDBNull(aRow(sCols(c))), CObj(DBNull.Value), SnN(aRow(sCols(c)))))
                                Next
                                cmd.ExecuteNonQuery()
                            Next
                        End Using
                        tr.Commit()
                    End Using
                Next
            End Using
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("ModLib SerenomadDBCreate", ex.Message, ex.StackTrace, sFile)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SerenomadDBCreate : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Récupère les enregistrements communiqués à cette base par le TRANSIT du serveur (TRAN_TAB =
    ''' radical de table, TRAN_NID = identifiant chez la base d'origine TRAN_ORI, TRAN_REC = valeurs
    ''' séparées par foi dans l'ordre de ColSeqAll). Les tables systèmes de la maîtresse (sans
    ''' *_REPL_ORIG : choix, listes...) gardent ses identifiants : l'enregistrement remplace celui de
    ''' même identifiant. Ailleurs, l'enregistrement garde son origine *_REPL_ORIG "base¶id" (celle
    ''' qu'il porte, sinon TRAN_ORI¶TRAN_NID) : il met à jour la ligne locale de cette origine, ou est
    ''' ajouté sous un nouvel identifiant local ; un enregistrement de cette base qui lui revient met
    ''' à jour sa propre ligne. Le radical est ajouté à gRecupTabRad, puis les lignes traitées sont
    ''' retirées du TRANSIT.
    ''' </summary>
    Public Sub WebRecupProcess(ByVal theFlag As Boolean)
        Dim sQuery, sDSet, sErr, sRad, sRet, sTst, sKey, sOrig, sBid, sId, sLocal As String
        Dim aFields(), sCols(), sVals(), sTyp() As String
        Dim iSize, nDone, iOrig As Integer
        Dim lCols As New List(Of String), lMarks As New List(Of String), lVals As New List(Of Object)
        Try
            sDSet = "" : sErr = "" : sTst = "" : nDone = 0
            sQuery = "SELECT TRAN_TAB,TRAN_NID,TRAN_TST,TRAN_REC,TRAN_ORI FROM TRANSIT WHERE TRAN_DES = " & SON(baseID, True) & " ORDER BY TRAN_TST"
            If Not WSvc.RecoverFromTransit(sQuery, sDSet, sErr) Or sErr <> "" Then
                MDIMsg("Récupération des données communiquées impossible : " & sErr, "")
                Exit Sub
            End If
            For Each sRow As String In Split(sDSet, Chr(165))
                If Trim(sRow) = "" Then Continue For
                aFields = Split(sRow, cen)
                If aFields.Length < 5 Then Continue For
                sRad = Trim(aFields(0))
                sKey = sRad & "_ID"
                sCols = Split(ColSeqAll(sRad), ",")
                sVals = Split(aFields(3), foi)
                If sCols.Length < 2 Or sVals.Length <> sCols.Length Then Continue For
                iOrig = Array.IndexOf(sCols, sRad & "_REPL_ORIG")
                sBid = "" : sId = "" : sLocal = ""
                If iOrig >= 0 Then
                    sOrig = Trim(sVals(iOrig))
                    If sOrig = "" Then sOrig = Trim(aFields(4)) & "¶" & Trim(aFields(1))
                    DecomposeOrig(sOrig, sBid, sId)
                    If sBid = baseID Then
                        sVals(iOrig) = ""
                        sLocal = ActionScalarP(dbMain, "SELECT " & sKey & " FROM OBVEVIO_" & sRad & " WHERE " & sKey & " = ? AND (" & sRad & "_REPL_ORIG IS NULL OR " & sRad & "_REPL_ORIG = '')", Val(sId))
                    Else
                        sVals(iOrig) = sOrig
                        sLocal = ActionScalarP(dbMain, "SELECT " & sKey & " FROM OBVEVIO_" & sRad & " WHERE " & sRad & "_REPL_ORIG = ?", sOrig)
                    End If
                End If
                ReDim sTyp(sCols.Length - 1)
                lCols.Clear() : lMarks.Clear() : lVals.Clear()
                For c As Integer = 0 To sCols.Length - 1
                    ' Un enregistrement de données prend l'identifiant de sa ligne locale
                    If iOrig >= 0 And sCols(c) = sKey Then Continue For
                    lCols.Add(sCols(c))
                    sTyp(c) = TypeOfColumn(sCols(c), iSize, "System.String")
                    ' Champ jamais nul et vide : ''
                    If IsAmong(sCols(c), gListOfNeverNulls) And Trim(sVals(c)) = "" Then
                        lMarks.Add("''")
                    Else
                        lMarks.Add("?") : lVals.Add(ValueOfType(sVals(c), sTyp(c)))
                    End If
                Next
                If iOrig >= 0 And IsNumeric(sLocal) Then
                    For c As Integer = 0 To lCols.Count - 1
                        lCols(c) = lCols(c) & " = " & lMarks(c)
                    Next
                    lVals.Add(Val(sLocal))
                    sRet = ActionNonQueryP(dbMain, "UPDATE OBVEVIO_" & sRad & " SET " & Join(lCols.ToArray(), ",") & " WHERE " & sKey & " = ?", lVals.ToArray())
                ElseIf iOrig >= 0 And sBid = baseID Then
                    ' Enregistrement de cette base supprimé ici depuis : il ne revient pas
                    sRet = "-"
                Else
                    If iOrig < 0 Then sRet = ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_" & sRad & " WHERE " & sKey & " = ?", Val(aFields(1)))
                    sRet = ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_" & sRad & " (" & Join(lCols.ToArray(), ",") & ") VALUES (" & Join(lMarks.ToArray(), ",") & ")", lVals.ToArray())
                End If
                If sRet = "" Then
                    If Not IsAmong(sRad, gRecupTabRad) Then gRecupTabRad = gRecupTabRad & "," & sRad
                    nDone += 1
                End If
                If aFields(2) > sTst Then sTst = aFields(2)
            Next
            If sTst <> "" Then
                sErr = ""
                WSvc.DeleteFromTransit("TRAN_DES = " & SON(baseID, True) & " AND TRAN_TST <= " & SON(sTst, True), sErr)
            End If
            If theFlag Then MsgBox(nDone.ToString & " enregistrement(s) communiqué(s) récupéré(s)", MsgBoxStyle.Information, "DONNEES COMMUNIQUEES")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib WebRecupProcess", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans WebRecupProcess : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

End Module
