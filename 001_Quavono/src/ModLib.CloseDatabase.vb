' Reads and changes the schema of Jet (Access) databases through an ADOX catalog bound to an ADODB
' connection, closes the Jet connection, and formats version strings. CheckAutoIncrement records
' whether five ID columns auto-increment in global flags. MDBRename renames a table or column only
' after finding it by a scan. CloseDatabase and MDBRename report errors in a message box instead
' of rethrowing, while CheckAutoIncrement lets them reach its caller.
Imports System
Imports System.Data.Common
Imports System.Diagnostics
Imports System.Reflection
Imports System.Net.Mail
Imports System.Windows
Imports SYS_COMMON

Partial Module ModLib

#Region "003 Création base"




    ''' <summary>
    ''' vérification des AUTOINCREMENT pour la duplication
    ''' </summary>
    Public Sub CheckAutoIncrement(ByVal dbPath As String)
        Dim cat As New ADOX.Catalog
        Dim cn As New ADODB.Connection
        ' The connection opens before the Try, so an open failure reaches the caller and the
        ' Finally never runs on a connection that isn't open.
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath & ";Jet OLEDB:Engine Type=5;")
        Try
            cat.ActiveConnection = cn
            ' Each flag is reset before its check, so it stays False when the column is not
            ' auto-incrementing. A missing table or column throws to the caller.
            gOBSEAutoIncrement = False
            ' Reads the provider's "Autoincrement" column property through the catalog and
            ' converts it with CBool.
            If CBool(cat.Tables("RNF_OBSE").Columns("OBSE_ID").Properties("Autoincrement").Value) Then gOBSEAutoIncrement = True
            gRELVAutoIncrement = False
            If CBool(cat.Tables("RNF_RELV").Columns("RELV_ID").Properties("Autoincrement").Value) Then gRELVAutoIncrement = True
            gSITEAutoIncrement = False
            If CBool(cat.Tables("RNF_SITE").Columns("SITE_ID").Properties("Autoincrement").Value) Then gSITEAutoIncrement = True
            gSRCEAutoIncrement = False
            If CBool(cat.Tables("RNF_SRCE").Columns("SRCE_ID").Properties("Autoincrement").Value) Then gSRCEAutoIncrement = True
            gCHOIAutoIncrement = False
            If CBool(cat.Tables("RNF_CHOI").Columns("CHOI_ID").Properties("Autoincrement").Value) Then gCHOIAutoIncrement = True
        Finally
            ' The Finally closes the connection even when a table or column lookup above throws.
            cn.Close() : cn = Nothing
        End Try
        cat = Nothing
    End Sub


#End Region


#Region "004 Fermeture base de données"

    Public Sub CloseDatabase(ByVal dbSys As String)
        Try

            ' Only JETMDB closes anything. The PostgreSQL values match but do nothing, and any
            ' other value also falls through without action.
            Select Case dbSys
                Case "JETMDB"
                    odbj.Close()
                Case "PGSQLLOC", "PGSQLLOCTAXO"
                Case "PGSQLWEB", "PGSQLWEBTAXO"

            End Select

        Catch ex As Exception
            ' ErrExplain builds the text for the user, and debug mode appends the stack trace.
            exMsg = ErrExplain("ModLib CloseDatabase", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CloseDatabase : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub


    ''' <summary>
    ''' renommage des tables ou des champs
    ''' </summary>
    Public Sub MDBRename(ByVal sBase As String, ByVal sMode As String, ByVal sTable As String, ByVal sOld As String, ByVal sNew As String)
        Dim i As Integer
        Dim bFound As Boolean

        Dim cat As New ADOX.Catalog
        Dim cn As New ADODB.Connection
        ' Opened outside the Try, so an open failure is not caught by the handler below.
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sBase & ";Jet OLEDB:Engine Type=5;")
        cat.ActiveConnection = cn

        Try
            Select Case sMode
                Case "TABLE"
                    bFound = False
                    ' A linear scan lets a missing name be skipped quietly rather than throwing on
                    ' the indexed lookup.
                    For i = 0 To cat.Tables.Count - 1
                        If cat.Tables.Item(i).Name = sOld Then
                            bFound = True
                            Exit For
                        End If
                    Next i
                    If bFound Then
                        cat.Tables(sOld).Name = sNew
                    End If
                Case "FIELD"
                    bFound = False
                    ' cat.Tables(sTable) itself throws when the table is absent, and the Catch
                    ' below reports it.
                    For i = 0 To cat.Tables(sTable).Columns.Count - 1
                        If cat.Tables(sTable).Columns.Item(i).Name = sOld Then
                            bFound = True
                            Exit For
                        End If
                    Next i
                    If bFound Then
                        cat.Tables(sTable).Columns(sOld).Name = sNew
                    End If
                Case Else
                    ' An unrecognised mode is shown to the user and nothing is renamed.
                    MessageBox.Show("Erreur dans ModifyDatabase : " & sMode)
            End Select


        Catch ex As Exception
            exMsg = ErrExplain("ModLib MDBRename", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MDBRename : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        Finally
            ' Runs whether or not the rename succeeded, releasing the connection and detaching the
            ' catalog.
            cn.Close()
            cat.ActiveConnection = Nothing
        End Try
    End Sub


    Public Function TrimmedVersion(ByVal sRaw As String) As String
        ' Beta strings only lose every "000", so "2000beta" becomes "2beta".
        If InStr(sRaw, "beta") > 0 Then
            Return Replace(sRaw, "000", "")
        Else
            ' Otherwise the first two characters become separate parts and the rest follows, so
            ' "1234" becomes "1.2.34".
            Return Mid(sRaw, 1, 1) & "." & Mid(sRaw, 2, 1) & "." & Mid(sRaw, 3, Len(sRaw) - 2)
        End If
    End Function

#End Region

End Module
