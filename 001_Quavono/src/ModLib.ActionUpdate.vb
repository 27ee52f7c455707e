Partial Module ModLib

#Region "SQL"

    Public Function ActionInsertOld(dbSys As String, sTab As String, ByRef sKeyFld As String, ByRef sKeyVal As String, ByRef sOtherFldSeq As String, ByRef sOtherValSeq As String, ByRef sSQL As String, Optional ByRef OKReopen As Boolean = True) As String
        ' Fonction d'action sur table autorisant l'insertion, avec sKeyVal comme valeur de la sKeyFld (fournir "" s'il ne s'agit pas d'une clé, cad PKEY)
        ' Les valeurs sont à passer sous forme SQL ; certaines actions obligent à reconnections au serveur Pg
        ' SYNTAXE INSERT : table, liste de champs, liste de valeurs (mettre "-1" en dernière position si on ne souhaite pas faire de SELECT après INSERT)
        ' L'OKREOPEN est utilisé dans les fonctions suivantes pour éviter des reopens intempestifs (permet de bloquer du code std onpenStd au besoin)
        Dim fldsin, valsin As String
        Dim sP, sRadic, sExist, sMsg, sWaited, xPgSchema As String
        Dim fldTab, valTab As String

        ActionInsertOld = ""

        ' La clé primaire est clé dans une table de description, clé composée ou clé autre mais librement renseignée
        ' KEY:   Champs constitutifs de la clé       TAB:   Champs non clés
        '       Valeurs des champs clés à la fin    VAL:    Valeurs des champs non clés

        fldsin = sKeyFld
        valsin = sKeyVal

        Try

            sRadic = RadicalPrefix(sTab)
            '------Y a t'il une clé primaire à ne pas prendre en compte
            '------La clé prise en compte est elle une concaténation de clés primaires partielles
            '------Pour une insertion, il faut voir l'existence de la clé dans la table : oui et s'elle n'existe pas, c'est mieux
            '------La vérification d'existence établit le fait de l'insertion (si pas d'existence) ou pas
            '------Pour une insertion la structure du champ de clé est importante, 

            sExist = ""
            sMsg = ""

            xPgSchema = gPgSchema
            If dbSys Like "*TAXO*" Then
                xPgSchema = "serenarefe"
            End If

            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"
                Case Else
                    ' Caract éspeciaux
                    sSQL = Replace(sSQL, "[%]", "\%")
                    sSQL = Replace(sSQL, "[_]", "\_")
                    sSQL = Replace(sSQL, " LIKE ", " ILIKE ")
            End Select

            Dim bCD As Boolean = AutoIncrement(dbSys, sTab)
            If sKeyVal = "-1" Then
                If Not IsAmong(sRadic, "OBSE§RELV§SITE§SRCE§CHOI") Then
                    sMsg = "La table n'est pas adaptée à la recherche de l'enregistrement inséré !"
                    ActionInsertOld = sMsg
                    MsgBox(sMsg, vbExclamation, "ERREUR")
                    Exit Try
                End If
            End If

            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                    sWaited = ""
                    If sKeyFld <> "" Then ' Insert sur une clé non librement choisie 
                        Dim kFields() As String = Split(sKeyFld, ",")
                        Dim kValues() As String = Split(sKeyVal, foi)
                        sP = ""
                        For nK As Integer = 0 To kFields.Length - 1
                            sWaited = sWaited & sP & kFields(nK) & " = " & kValues(nK)
                            sP = " AND "
                        Next
                    End If
                    '------Y a t'il une clé primaire à ne pas prendre en compte
                    '------La clé prise en compte est elle une concaténation de clés primaires partielles
                    '------Pour une insertion, il faut voir l'existence de la clé dans la table : oui et s'elle n'existe pas, c'est mieux
                    '------La vérification d'existence établit le fait de l'insertion (si pas d'existence) ou pas
                    '------Pour une insertion la structure du champ de clé est importante, 

                    If sKeyFld <> "" Then
                        If sKeyVal = "-1" Then ' SEQUENCE SEULEMENT Insertion sur une clé non libre d'incrémentation, on lance la recherche de nouvelle valeur
                            If bCD = False Then
                                ' sTab = "TOTO", sKeyFld = "grim", get max of "grim" +1 

                                sExist = ActionScalar(dbSys, "SELECT MAX(" & sKeyFld & ") FROM " & sTab, "", False)
                                Dim minv As Integer = 1000
                                If sTab = "RNF_CHOI" Then minv = 101000
                                If Val(sExist) < minv Then
                                    sExist = Format(minv, "")
                                Else
                                    sExist = Format(Val(sExist) + 1, "")
                                End If
                                sKeyVal = sExist
                            Else
                                sKeyFld = "" : sKeyVal = ""
                            End If
                        Else
                            'sKeyVal NE DOIT PAS EXISTER si insertion sur clé non auto-increment renseignée par le client
                            sExist = ActionScalar(dbSys, "SELECT COUNT(*) FROM " & sTab, sWaited, False)
                            If sExist <> "0" Then
                                sMsg = sMsg & "Insertion impossible, la clé existe déjà ! "
                                ActionInsertOld = sMsg
                                Exit Try
                            End If
                        End If
                    Else
                        sKeyVal = ""
                    End If
                    If sKeyFld = "" Then
                        If dbSys Like "PGSQL*" Then
                            ' Les tables host et publique ne sont plus hébergées dans système : les clés sont toutes primaires ici
                            fldTab = TrimExtended(fldsin & ACF(sOtherFldSeq))
                            valTab = TrimExtended(FnSQLNextVal(sTab, gPgSchema) & AFF(sOtherValSeq))
                        Else
                            ' Champs non constitutifs de la clé et libres
                            fldTab = TrimExtended(sOtherFldSeq)
                            valTab = TrimExtended(sOtherValSeq)
                        End If
                    Else
                        ' Champs non constitutifs de la clé et libres
                        fldTab = TrimExtended(sKeyFld & ACF(sOtherFldSeq))
                        valTab = TrimExtended(sKeyVal & AFF(sOtherValSeq))
                    End If

                    If InStr(valTab, "#???#") Then
                        MsgBox("ERREUR VALEUR NON DISPONIBLE")
                        ActionInsertOld = "Valeur non disponible"
                        Exit Try
                    End If

                    ' Effectif insert 
                    sSQL = "INSERT INTO " & sTab & " (" & fldTab & ") VALUES (" & Replace(valTab, foi, ",") & ")"
                    Select Case dbSys
                        Case "JETMDB"
                            Using MyCmde As New OleDb.OleDbCommand(sSQL, odbj)
                                MyCmde.ExecuteNonQuery()
                            End Using
                        Case "JETMDBTAXO"
                            Using MyCmde As New OleDb.OleDbCommand(sSQL, odbjTaxo)
                                MyCmde.ExecuteNonQuery()
                            End Using
                        Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                            If OKReopen Then ReOpenNpgsql(xPgSchema)
                            Using MyCmde As New Npgsql.NpgsqlCommand(sSQL, odbpg)
                                MyCmde.ExecuteNonQuery()
                            End Using
                    End Select

                    '----------------MODIF dernier record sur table
                    If valsin = "-1" Then
                        sSQL = "SELECT " & fldsin & " FROM " & sTab & " WHERE " & sRadic & "_LMOD_USER_ID = " & SON(pubGuid, False) & ""
                        sKeyVal = ActionScalar(dbSys, sSQL, "", False)
                        sSQL = "UPDATE " & sTab & " SET " & sRadic & "_LMOD_USER_ID = " & SON(myUserID, False) & " WHERE " & sRadic & "_LMOD_USER_ID = " & SON(pubGuid, False) & "" & Chr(165)
                        sExist = ActionMultipleNonQuery(dbSys, sSQL, False)
                    End If

            End Select

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionInsertOld", ex.Message, ex.StackTrace, dbSys & "§" & sTab & "§" & fldTab & "§" & valTab)
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            sMsg = sMsg & "Erreur dans ActionInsert : " & exMsg & " - " & ex.StackTrace
            ActionInsertOld = sMsg
        End Try
    End Function
    Public Function ActionUpdate(dbSys As String, sTab As String, ByRef sKeyFld As String, ByRef sKeyVal As String, ByRef sOtherFldSeq As String, ByRef sOtherValSeq As String, ByRef swhereClause As String, ByRef sSQL As String, Optional ByRef OKReopen As Boolean = True) As String
        Dim sP, sRadic, sMsg, xPgSchema As String
        Dim sKF, sKFX As String

        sMsg = ""

        Try
            sRadic = RadicalPrefix(sTab)
            sKFX = ""
            ActionUpdate = ""
            xPgSchema = gPgSchema
            If dbSys Like "PG*TAXO*" Then
                xPgSchema = "serenarefe"
                ReOpenNpgsql(xPgSchema)
            End If

            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"
                Case Else
                    ' Caract éspeciaux
                    swhereClause = Replace(swhereClause, "[%]", "\%")
                    swhereClause = Replace(swhereClause, "[_]", "\_")
                    swhereClause = Replace(swhereClause, " LIKE ", " ILIKE ")
            End Select

            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                    sKF = ""
                    If sKeyFld <> "" Then
                        Dim kFields() As String = Split(sKeyFld, ",")
                        Dim kValues() As String = Split(sKeyVal, foi)
                        sP = ""
                        For nK As Integer = 0 To kFields.Length - 1
                            sKF = sKF & sP & kFields(nK) & " = " & kValues(nK)
                            sP = " AND "
                        Next
                    Else
                        sMsg = sMsg & "Absence de clé pour une modification ! "
                        ActionUpdate = sMsg
                        Exit Try
                    End If

                    Dim kFlds() As String = Split(sOtherFldSeq, ",")
                    Dim kVals() As String = Split(sOtherValSeq, foi)
                    sP = ""
                    sKFX = ""
                    For nKX As Integer = 0 To kFlds.Length - 1
                        sKFX = sKFX & sP & kFlds(nKX) & " = " & kVals(nKX)
                        sP = ", "
                    Next
                    If InStr(sKFX, "#???#") Then
                        MsgBox("ERREUR VALEUR NON DISPONIBLE")
                        ActionUpdate = "Valeur non disponible"
                        Exit Try
                    End If
                    sSQL = "UPDATE " & sTab & " SET " & sKFX & " WHERE " & sKF & " "
                    Select Case dbSys
                        Case "JETMDB"
                            Using MyCmde As New OleDb.OleDbCommand(sSQL, odbj)
                                MyCmde.ExecuteNonQuery()
                            End Using
                        Case "JETMDBTAXO"
                            Using MyCmde As New OleDb.OleDbCommand(sSQL, odbjTaxo)
                                MyCmde.ExecuteNonQuery()
                            End Using
                        Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                            If OKReopen Then ReOpenNpgsql(xPgSchema)
                            If InStr(sKeyFld, ",") = 0 Then
                                Dim sReturn As String = sSQL & " RETURNING " & sKeyFld
                                Dim nChange As String
                                Using MyCmde As New Npgsql.NpgsqlCommand(sReturn, odbpg)
                                    nChange = SnN(MyCmde.ExecuteScalar()).ToString()
                                End Using
                                If nChange = "" Then
                                    ActionUpdate = "La valeur de " & sKeyFld & " n'existe pas"
                                    Exit Try
                                End If
                            Else
                                Using MyCmde As New Npgsql.NpgsqlCommand(sSQL, odbpg)
                                    MyCmde.ExecuteNonQuery()
                                End Using
                            End If
                            ReOpenNpgsql(gPgSchema)
                    End Select
            End Select
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionUpdate", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            sMsg = sMsg & "Erreur dans ActionUpdate : " & exMsg & " - " & ex.StackTrace
            ActionUpdate = sMsg
        End Try
    End Function
    '----------------------- Ajout de fonction ----------------
    Public Function ActionScalar(dbSys As String, ByRef sinitClause As String, ByRef swhereClause As String, Optional ByRef OKReopen As Boolean = True) As String
        Dim ScalarText, sData, xPgSchema As String

        Try

            ScalarText = ""
            xPgSchema = gPgSchema
            If dbSys Like "*TAXO*" Then
                xPgSchema = "serenarefe"
            End If

            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"
                Case Else
                    ' Caract éspeciaux
                    swhereClause = Replace(swhereClause, "[%]", "\%")
                    swhereClause = Replace(swhereClause, "[_]", "\_")
                    swhereClause = Replace(swhereClause, " LIKE ", " ILIKE ")
            End Select

            Select Case dbSys
                Case "JETMDB"
                    Using MyCmde As New OleDb.OleDbCommand(sinitClause & AddWhere(swhereClause), odbj)
                        ScalarText = SnN(MyCmde.ExecuteScalar()).ToString()
                    End Using
                Case "JETMDBTAXO"
                    Using MyCmde As New OleDb.OleDbCommand(sinitClause & AddWhere(swhereClause), odbjTaxo)
                        ScalarText = SnN(MyCmde.ExecuteScalar()).ToString()
                    End Using
                Case "PGSQLLOC", "PGSQLWEB", "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                    If OKReopen Then ReOpenNpgsql(xPgSchema)
                    Using MyCmde As Npgsql.NpgsqlCommand = New Npgsql.NpgsqlCommand(sinitClause & AddWhere(swhereClause), odbpg)
                        ScalarText = SnN(MyCmde.ExecuteScalar()).ToString()
                    End Using
            End Select
            sData = UCase(ScalarText)
            If sData Like "ERR*" And (InStr(sData, "ERREUR") > 0 Or InStr(sData, "ERROR") > 0) Then ScalarText = ""
            Return ScalarText

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionScalar", ex.Message, ex.StackTrace, dbSys & "§" & sinitClause & "§" & swhereClause)
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            Return "Erreur dans ActionScalar : " & exMsg & vbCrLf & ex.StackTrace
        End Try
    End Function

    ' GESTION DES LIENS SQL

    Public Function TableExists(dbsys As String, sTableName As String) As Boolean
        TableExists = False
        Try
            Dim rd As New DataTable
            Select Case dbsys
                Case "JETMDB"
                    Dim shTable() As String = {Nothing, Nothing, sTableName, Nothing}
                    rd = odbj.GetSchema("Tables", shTable)
                Case "JETMDBTAXO"
                    Dim shTable() As String = {Nothing, Nothing, sTableName, Nothing}
                    rd = odbjTaxo.GetSchema("Tables", shTable)
                Case "PGSQLLOC", "PGSQLWEB"
                    Dim shTable() As String = {Nothing, Nothing, LCase(sTableName), Nothing}
                    rd = odbpg.GetSchema("Tables", shTable)
                Case "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                    Dim shTable() As String = {Nothing, Nothing, LCase(sTableName), Nothing}
                    rd = odbpg.GetSchema("Tables", shTable)
            End Select
            If rd.Rows.Count > 0 Then TableExists = True
        Catch ex As Exception
            TableExists = False
        End Try
    End Function
    Public Function IndexExists(dbsys As String, sTableName As String, sIndexName As String) As Boolean
        IndexExists = False
        Try
            Dim rd As New DataTable
            Select Case dbsys
                Case "JETMDB"
                    Dim shTable() As String = {Nothing, Nothing, sIndexName, Nothing, sTableName}
                    rd = odbj.GetSchema("Indexes", shTable)
                    If rd.Rows.Count > 0 Then IndexExists = True
                Case "JETMDBTAXO"
                    Dim shTable() As String = {Nothing, Nothing, sIndexName, Nothing, sTableName}
                    rd = odbjTaxo.GetSchema("Indexes", shTable)
                    If rd.Rows.Count > 0 Then IndexExists = True
                Case Else
                    MsgBox("Recherche d'index non applicable à PostgreSQL !", vbExclamation, "ERREUR")
            End Select
        Catch ex As Exception
            IndexExists = False
        End Try
    End Function


#End Region


End Module
