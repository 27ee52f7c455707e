' Remplaçant local du service Web ZentadexServices.Service1 de l'éditeur (WSvc du programme) :
' registre des identifiants de bases (table BASEIDS de la base orbital) et zone de transit entre
' bases répliquées (TRANSIT), requêtes SQL sur les bases centrales (COBS, orbital) et demandes de
' création de taxons sur le référentiel maître (OBVEVIO_TAXO de la base cobs), faites sur les bases
' MariaDB locales. Seules les méthodes que le programme appelle sont là.
Imports System.Web.Services
Imports MySql.Data.MySqlClient

Namespace ZentadexServices

    <WebService([Namespace]:="http://www.services.example/")>
    <WebServiceBinding(Name:="Service1Soap", [Namespace]:="http://www.services.example/")>
    Public Class Service1
        Inherits WebService

        ''' <summary>
        ''' Response : "AVAILABLE" si l'identifiant n'est pas enregistré, sinon sa ligne de BASEIDS
        ''' (ID¢TYPE¢PARENT¢KEY¢HOSTPFX¢CREA_LICENBR¢CREA_LICENOM¢CREA_DATH).
        ''' </summary>
        <WebMethod()>
        Public Function BaseIDAvailability(ByRef BaseID As String, ByRef Response As String, ByRef ExcError As String) As Boolean
            Try
                Response = "AVAILABLE"
                Using cn As MySqlConnection = Central.Open("orbital")
                    Using cmd As New MySqlCommand("SELECT BIDS_ID, BIDS_TYPE, BIDS_PARENT, BIDS_KEY, BIDS_HOSTPFX, BIDS_CREA_LICENBR, BIDS_CREA_LICENOM, BIDS_CREA_DATH FROM BASEIDS WHERE BIDS_ID = @id", cn)
                        cmd.Parameters.AddWithValue("@id", BaseID)
                        Using rd As MySqlDataReader = cmd.ExecuteReader()
                            If rd.Read() Then Response = Central.RowText(rd)
                        End Using
                    End Using
                End Using
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Enregistre BaseInfo (identifiantªtypeªparent) avec sa clé de contrôle BaseKey et LiceInfo
        ''' (licencié[ªnom]). Confirm : "CREATED", ou "EXISTING" si l'identifiant est déjà pris.
        ''' </summary>
        <WebMethod()>
        Public Function BaseIDRegister(ByRef BaseInfo As String, ByRef LiceInfo As String, ByRef BaseKey As String, ByRef USDT As String, ByRef Confirm As String, ByRef ExcError As String) As Boolean
            Try
                Dim b() As String = (BaseInfo & "ªª").Split("ª"c)
                Dim l() As String = (LiceInfo & "ª").Split("ª"c)
                Confirm = ""
                Using cn As MySqlConnection = Central.Open("orbital")
                    If IsRegistered(cn, b(0)) Then
                        Confirm = "EXISTING"
                        Return True
                    End If
                    If b(2) <> "" AndAlso Not IsRegistered(cn, b(2)) Then
                        ExcError = "La base parent n'existe pas !"
                        Return False
                    End If
                    Using cmd As New MySqlCommand("INSERT INTO BASEIDS VALUES (@id, @type, @parent, @key, NULL, @licnb, @licnom, NOW())", cn)
                        cmd.Parameters.AddWithValue("@id", b(0))
                        cmd.Parameters.AddWithValue("@type", b(1))
                        cmd.Parameters.AddWithValue("@parent", If(b(2) = "", CObj(DBNull.Value), b(2)))
                        cmd.Parameters.AddWithValue("@key", BaseKey)
                        cmd.Parameters.AddWithValue("@licnb", l(0))
                        cmd.Parameters.AddWithValue("@licnom", l(1))
                        cmd.ExecuteNonQuery()
                    End Using
                    Confirm = "CREATED"
                End Using
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        Private Function IsRegistered(ByVal cn As MySqlConnection, ByVal id As String) As Boolean
            Using cmd As New MySqlCommand("SELECT COUNT(*) FROM BASEIDS WHERE BIDS_ID = @id", cn)
                cmd.Parameters.AddWithValue("@id", id)
                Return CLng(cmd.ExecuteScalar()) > 0
            End Using
        End Function

        ''' <summary>
        ''' Exécute la requête Query sur la base Conn. DSet : chaque ligne, champs séparés par ¢,
        ''' suivie de ¥ (une ligne sans aucun texte, comme un MAX sur aucune ligne, n'est pas rendue).
        ''' </summary>
        <WebMethod()>
        Public Function AnySelectQuery(ByRef Conn As String, ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            Try
                Dim sb As New StringBuilder
                Using cn As MySqlConnection = Central.Open(Conn)
                    Using cmd As New MySqlCommand(Query, cn)
                        Using rd As MySqlDataReader = cmd.ExecuteReader()
                            While rd.Read()
                                Dim line As String = Central.RowText(rd)
                                If line <> "" Then sb.Append(line).Append(Central.RowSep)
                            End While
                        End Using
                    End Using
                End Using
                DSet = sb.ToString()
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Exécute sur la base Conn les instructions de Query, séparées par ¥, dans leur ordre.
        ''' </summary>
        <WebMethod()>
        Public Function MultipleNonQuery(ByRef Conn As String, ByRef Query As String, ByRef ExcError As String) As Boolean
            Try
                Using cn As MySqlConnection = Central.Open(Conn)
                    For Each sql As String In Query.Split(Central.RowSep(0))
                        If sql.Trim() = "" Then Continue For
                        Using cmd As New MySqlCommand(sql, cn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                End Using
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lit la zone de transit (TRANSIT de la base orbital) avec la requête Query. DSet comme pour
        ''' AnySelectQuery.
        ''' </summary>
        <WebMethod()>
        Public Function RecoverFromTransit(ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            Return AnySelectQuery("orbital", Query, DSet, ExcError)
        End Function

        ''' <summary>
        ''' Dépose dans TRANSIT les enregistrements DValues : des listes de valeurs
        ''' "(ORI, DES, TAB, NID, TST, REC)", chacune suivie de ¥.
        ''' </summary>
        <WebMethod()>
        Public Function InsertIntoTransit(ByRef DValues As String, ByRef ExcError As String) As Boolean
            Dim sql As New StringBuilder
            For Each v As String In DValues.Split(Central.RowSep(0))
                If v.Trim() <> "" Then sql.Append("INSERT INTO TRANSIT (TRAN_ORI, TRAN_DES, TRAN_TAB, TRAN_NID, TRAN_TST, TRAN_REC) VALUES ").Append(v).Append(Central.RowSep)
            Next
            Return MultipleNonQuery("orbital", sql.ToString(), ExcError)
        End Function

        ''' <summary>
        ''' Retire de TRANSIT les enregistrements qui répondent à la clause DClause (plusieurs clauses
        ''' séparées par ¥).
        ''' </summary>
        <WebMethod()>
        Public Function DeleteFromTransit(ByRef DClause As String, ByRef ExcError As String) As Boolean
            Dim sql As New StringBuilder
            For Each c As String In DClause.Split(Central.RowSep(0))
                If c.Trim() <> "" Then sql.Append("DELETE FROM TRANSIT WHERE ").Append(c).Append(Central.RowSep)
            Next
            Return MultipleNonQuery("orbital", sql.ToString(), ExcError)
        End Function

        ''' <summary>
        ''' Crée le taxon TaxoNom sur le référentiel maître : TaxoChain porte les valeurs SQL des
        ''' colonnes qui suivent TAXO_ID jusqu'à TAXO_MARQ_L. Un TaxoID à 0 reçoit le numéro suivant
        ''' (3 000 001 au moins). Effect : "YESCREATION:INSERTED", "NOCREATION:NAMEEXISTED", ou rien
        ''' si le TaxoID existe déjà.
        ''' </summary>
        <WebMethod()>
        Public Function RegisterTaxonRequest(ByRef TaxoID As String, ByRef TaxoNom As String, ByRef TaxoChain As String, ByRef TaxoUser As String, ByRef Unused6 As String, ByRef Effect As String, ByRef ExcError As String) As Boolean
            Try
                Effect = ""
                Dim id As Long = CLng(Val(TaxoID))
                Using cn As MySqlConnection = Central.Open("cobs")
                    Using cmd As New MySqlCommand("SELECT COUNT(*) FROM OBVEVIO_TAXO WHERE TAXO_ID = @id", cn)
                        cmd.Parameters.AddWithValue("@id", id)
                        If CLng(cmd.ExecuteScalar()) > 0 Then Return True
                    End Using
                    If id = 0 Then
                        Using cmd As New MySqlCommand("SELECT COALESCE(MAX(TAXO_ID), 0) FROM OBVEVIO_TAXO", cn)
                            id = Math.Max(CLng(cmd.ExecuteScalar()) + 1, 3000001)
                        End Using
                    End If
                    Using cmd As New MySqlCommand("SELECT COUNT(*) FROM OBVEVIO_TAXO WHERE TAXO_LATIN_C = @nom", cn)
                        cmd.Parameters.AddWithValue("@nom", TaxoNom)
                        If CLng(cmd.ExecuteScalar()) > 0 Then
                            Effect = "NOCREATION:NAMEEXISTED"
                            Return True
                        End If
                    End Using
                    Using cmd As New MySqlCommand("INSERT INTO OBVEVIO_TAXO VALUES (@id, " & TaxoChain & ", NOW(), @user, NOW(), @user)", cn)
                        cmd.Parameters.AddWithValue("@id", id)
                        cmd.Parameters.AddWithValue("@user", TaxoUser)
                        cmd.ExecuteNonQuery()
                    End Using
                    Effect = "YESCREATION:INSERTED"
                End Using
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
