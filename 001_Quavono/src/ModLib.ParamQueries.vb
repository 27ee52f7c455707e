Imports Npgsql
Imports NpgsqlTypes
Imports System.Data.OleDb

Partial Module ModLib
    '----------------------- Requêtes à paramètres ----------------
    ' Comme ActionNonQuery / ActionMakeDataTable2 / ActionScalar, sur la même connexion du dbSys, mais
    ' chaque ? de sSQL reçoit dans l'ordre une valeur de theValues. Les valeurs suivent la règle de
    ' SON/VON : texte sans blancs autour, texte vide = NULL, date au format yyyy-MM-dd HH:mm:ss.
    Public Function ActionNonQueryP(dbSys As String, sSQL As String, ParamArray theValues() As Object) As String
        Try
            Using mycmd As IDisposable = CommandP(dbSys, sSQL, theValues)
                If mycmd IsNot Nothing Then CObj(mycmd).ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionNonQueryP", ex.Message, ex.StackTrace, dbSys & "§" & sSQL)
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            Return "Erreur dans ActionNonQueryP : " & exMsg & vbNewLine & ex.StackTrace
        End Try
    End Function

    Public Function ActionMakeDataTableP(dbSys As String, ByRef tTabRad As DataTable, sSQL As String, ParamArray theValues() As Object) As String
        Try
            tTabRad = New DataTable
            Using mycmd As IDisposable = CommandP(dbSys, sSQL, theValues)
                If TypeOf mycmd Is OleDbCommand Then
                    Using dajet As New OleDbDataAdapter(CType(mycmd, OleDbCommand)) : dajet.Fill(tTabRad) : End Using
                ElseIf TypeOf mycmd Is NpgsqlCommand Then
                    Using dapg As New NpgsqlDataAdapter(CType(mycmd, NpgsqlCommand)) : dapg.Fill(tTabRad) : End Using
                    UpperCaseDataTableColumns(tTabRad)
                End If
            End Using
            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionMakeDataTableP", ex.Message, ex.StackTrace, dbSys & "§" & sSQL)
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - #" & sSQL & "# " & ex.StackTrace
            Return "Erreur dans ActionMakeDataTableP : " & exMsg & vbCrLf & ex.StackTrace
        End Try
    End Function

    ' Première valeur du résultat, "" s'il n'y en a pas
    Public Function ActionScalarP(dbSys As String, sSQL As String, ParamArray theValues() As Object) As String
        Dim dt As New DataTable
        Dim sRet As String = ActionMakeDataTableP(dbSys, dt, sSQL, theValues)
        If sRet <> "" Then Return sRet
        If dt.Rows.Count = 0 Then Return ""
        Return SnN(dt.Rows(0)(0)).ToString()
    End Function

    ' Commande du dbSys (OleDbCommand ou NpgsqlCommand), Nothing pour un dbSys inconnu
    Private Function CommandP(dbSys As String, sSQL As String, theValues() As Object) As IDisposable
        Dim aValue As Object
        Select Case dbSys
            Case "JETMDB", "JETMDBTAXO"
                Dim cmdJet As New OleDbCommand(sSQL, If(dbSys = "JETMDB", odbj, odbjTaxo))
                For Each aValue In theValues
                    cmdJet.Parameters.AddWithValue("?", ValueP(aValue))
                Next
                Return cmdJet
            Case "PGSQLLOC", "PGSQLWEB", "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                ReOpenNpgsql(If(dbSys Like "*TAXO*", "serenarefe", gPgSchema))
                sSQL = Replace(sSQL, "[%]", "\%")
                sSQL = Replace(sSQL, "[_]", "\_")
                sSQL = Replace(sSQL, " LIKE ", " ILIKE ")
                Dim cmdPg As New NpgsqlCommand("", odbpg)
                For i As Integer = 0 To theValues.Length - 1
                    ' @p0, @p1 ... à la place des ? ; valeurs sans type, lues par le serveur comme les littéraux
                    sSQL = Replace(sSQL, "?", "@p" & i.ToString, 1, 1)
                    aValue = ValueP(theValues(i))
                    If Not IsDBNull(aValue) Then aValue = Convert.ToString(aValue, Globalization.CultureInfo.InvariantCulture)
                    cmdPg.Parameters.Add(New NpgsqlParameter("p" & i.ToString, NpgsqlDbType.Unknown) With {.Value = aValue})
                Next
                cmdPg.CommandText = sSQL
                Return cmdPg
        End Select
        Return Nothing
    End Function

    ' Valeur d'un texte pour une colonne de type sTyp (TypeOfColumn), lue comme VON la lit : nombre
    ' décimal au point, date convertie ; les autres types passent tels quels.
    Public Function ValueOfType(sVar As String, sTyp As String) As Object
        If Trim(sVar) = "" Then Return sVar
        If sTyp = "F" Then Return EnsureDot(sVar)
        If sTyp = "D" Then Return Convert.ToDateTime(Trim(sVar))
        Return sVar
    End Function

    Private Function ValueP(aValue As Object) As Object
        If aValue Is Nothing OrElse IsDBNull(aValue) Then Return DBNull.Value
        If TypeOf aValue Is Date Then Return CDate(aValue).ToString("yyyy-MM-dd HH:mm:ss")
        If TypeOf aValue Is String Then
            If Trim(aValue) = "" Then Return DBNull.Value
            Return Trim(aValue)
        End If
        Return aValue
    End Function
End Module
