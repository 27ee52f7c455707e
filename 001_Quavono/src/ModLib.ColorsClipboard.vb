' Helper functions shared through the ModLib module. They convert colours between KML hex text,
' .NET ARGB integers and MIF decimal RGB, and hand out tiled window slots. They also fetch web
' text or files through an optional proxy built from the global proxy settings, look up column
' types in text definition files, and route clipboard text through a file when one is present. The
' web helpers report failures as returned strings rather than exceptions.
Imports System.IO
Imports System.Net
Imports Ionic.Zip
Imports ImageMagick

Partial Module ModLib

    Public Function ColorKmlToNetInt(ByVal s8ch As String) As Integer
        ' Reorders the 8 hex characters aabbggrr into aarrggbb before parsing, e.g. "ff0000ff"
        ' becomes "ffff0000", which is opaque red (-65536). Text shorter than 8 characters makes
        ' Substring throw.
        ColorKmlToNetInt = Integer.Parse(s8ch.Substring(0, 2) + s8ch.Substring(6, 2) + s8ch.Substring(4, 2) + s8ch.Substring(2, 2), System.Globalization.NumberStyles.HexNumber)
    End Function

    Public Function ColorNetIntToMif(ByVal iColor As Integer) As String
        Dim CCCCurrentColor As Color = Color.FromArgb(iColor)
        ' Packs R*65536 + G*256 + B into decimal text and drops alpha, so opaque red gives
        ' "16711680".
        ColorNetIntToMif = Format(Val(CCCCurrentColor.R.ToString) * 256 * 256 + Val(CCCCurrentColor.G.ToString) * 256 + Val(CCCCurrentColor.B.ToString), "")
    End Function

    Public Function ColorMifToNetInt(ByVal sVar As String) As Integer
        Dim iRouge, iVert, iBleu As Integer
        Dim iColor As Integer = CInt(Val(sVar))
        ' Splits the value back into bytes; 16711680 gives blue 0, green 0 and red 255, with alpha
        ' 255 in the result. Inputs outside 0..16777215 push a component past 0..255, and FromArgb
        ' throws.
        iBleu = Int(iColor Mod 256) : iVert = Int((iColor Mod (256 * 256)) / 256) : iRouge = Int(iColor / (256 * 256))
        ColorMifToNetInt = Color.FromArgb(iRouge, iVert, iBleu).ToArgb
    End Function

    Public Function TileWPosition(ByRef iWPos As Integer) As Integer
        '--- identifie une fenêtre libre (ouvre une nouvelle fenêtre)
        Dim iwp, i As Integer
        iwp = 0
        ' Claims the first free slot from 0 to maxNForms. If slots 0 and 1 are taken and nTilePix
        ' is 20, iWPos becomes 2 and the result is 40. When no slot is free, slot 0 is returned
        ' without being marked taken.
        For i = 0 To maxNForms
            If wPositionIsFree(i) Then
                wPositionIsFree(i) = False : iwp = i : Exit For
            End If
        Next
        iWPos = iwp
        TileWPosition = iwp * nTilePix
    End Function

    Public Function GetWebData(ByVal sUrl As String, Optional sEncoding As String = "") As String
        Try
            '--- activation Tls 1.2 :
            Dim webClient As New WebClient()
            ' This setting is process-wide, so it also governs later requests made by
            ' ActionDownloadFile.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            If gWebProxy Then
                Dim sProxy As String = ""
                ' Asks the WebClient's default proxy which proxy serves this URL, then replaces it
                ' with a WebProxy on that address. The proxy uses Windows credentials when both
                ' the user and password globals are empty, and the given ones otherwise.
                sProxy = webClient.Proxy.GetProxy(CType(WebRequest.Create(sUrl), HttpWebRequest).RequestUri).ToString
                If gProxyUser + gProxyPass = "" Then
                    webClient.UseDefaultCredentials = True
                    webClient.Proxy = New WebProxy(sProxy, False)
                    webClient.Proxy.Credentials = CredentialCache.DefaultCredentials
                Else
                    webClient.UseDefaultCredentials = False
                    webClient.Proxy = New WebProxy(sProxy, False)
                    webClient.Proxy.Credentials = New NetworkCredential(gProxyUser, gProxyPass)
                End If
            Else
                ' With no proxy, the request goes direct.
                webClient.Proxy = Nothing
            End If
            '----- gestion encodage caractères (en accès ponctuel, sinon à gérer génériquement) :
            If sEncoding <> "" Then
                ' Any value other than LATIN or UTF8 leaves the WebClient's default encoding.
                Select Case sEncoding
                    Case "LATIN"
                        webClient.Encoding = System.Text.Encoding.GetEncoding("iso-8859-1")
                    Case "UTF8"
                        webClient.Encoding = System.Text.Encoding.UTF8
                End Select
            End If
            '-----------------------------
            Return webClient.DownloadString(sUrl)
        Catch ex As System.Exception
            exMsg = ErrExplain("ModLib GetWebData", ex.Message, ex.StackTrace, sUrl)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            ' Callers must test for this prefix, since errors come back as ordinary text.
            Return "§§§UNREACHABLE§§§ " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Returns "" on success and error text on failure; the ByRef arguments are never changed.
    ''' </summary>
    Public Function ActionDownloadFile(ByRef theHttpPath As String, ByRef theLocPath As String) As String
        ActionDownloadFile = ""
        Try
            Dim webClient As New WebClient()
            If gWebProxy Then
                Dim sProxy As String = ""
                sProxy = webClient.Proxy.GetProxy(CType(WebRequest.Create(theHttpPath), HttpWebRequest).RequestUri).ToString
                If gProxyUser + gProxyPass = "" Then
                    webClient.UseDefaultCredentials = True
                    webClient.Proxy = New WebProxy(sProxy, False)
                    webClient.Proxy.Credentials = CredentialCache.DefaultCredentials
                Else
                    webClient.UseDefaultCredentials = False
                    webClient.Proxy = New WebProxy(sProxy, False)
                    webClient.Proxy.Credentials = New NetworkCredential(gProxyUser, gProxyPass)
                End If
            Else
                webClient.Proxy = Nothing
            End If
            webClient.DownloadFile(New System.Uri(theHttpPath), theLocPath)
        Catch ex As System.Exception
            exMsg = ErrExplain("ModLib ActionDownloadFile", ex.Message, ex.StackTrace, theHttpPath & " " & theLocPath)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            Return "Erreur dans téléchargement :" & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Gives a one-letter code (S, M, I, D, F), a size and a .NET type name for a column. The file
    ''' entry is applied first, then any fallback below overrides it.
    ''' </summary>
    Public Function TypeOfColumn(ByRef sVar As String, Optional ByRef iSize As Integer = 50, Optional ByRef sFullType As String = "System.String") As String
        Dim separ As Integer
        Dim s, t, sLocFile As String
        TypeOfColumn = "S" : iSize = 50 : sFullType = "System.String"
        sLocFile = "CoreInit_LOC_MSACCESS.txt"
        If sVar Like "TAXO_*" Then sLocFile = "CoreInit_LOC_MSACCESS2.txt"
        ' A missing definition file throws here, and the exception is not caught.
        Dim leReader As New StreamReader(appUserFolder & sLocFile, System.Text.Encoding.UTF8)
        Do While leReader.Peek() > -1
            s = Trim(leReader.ReadLine)
            ' Requiring the name followed by a space makes the match exact, so "ID" does not match
            ' a line starting "IDX ".
            If Mid(s, 1, Len(sVar) + 1) = sVar & " " Then
                separ = InStr(s, " ")
                If separ > 0 Then
                    t = Mid(s, separ + 1, 20)
                    Select Case True
                        Case t Like "TEXT*" : TypeOfColumn = "S" : iSize = Val(LastBracketPair(t)) : sFullType = "System.String"
                        Case t Like "MEM*" : TypeOfColumn = "M" : iSize = 999 : sFullType = "System.String"
                        Case t Like "COUNT*" : TypeOfColumn = "I" : iSize = 4 : sFullType = "System.Int32"
                        Case t Like "LON*" : TypeOfColumn = "I" : iSize = 4 : sFullType = "System.Int32"
                        Case t Like "DATET*" : TypeOfColumn = "D" : iSize = 8 : sFullType = "System.DateTime"
                    End Select
                    ' The search stops at the first matching line, even when its type is
                    ' unrecognised and the defaults remain.
                    Exit Do
                End If
            End If
        Loop
        leReader.Close()
        '--- fallback :
        If sVar = "SRCE_ORGA_ID" Then : TypeOfColumn = "I" : iSize = 4 : sFullType = "System.Int32" : End If
        If sVar = "TDAT_NOM" Then : TypeOfColumn = "S" : iSize = 255 : sFullType = "System.String" : End If
        ' For example, "POLY_MIN_X" is always F, 15, System.Double, whatever the file says.
        If sVar Like "POLY_MIN*" Or sVar Like "POLY_MAX*" Then : TypeOfColumn = "F" : iSize = 15 : sFullType = "System.Double" : End If
        If IsAmong(sVar, "POLY_SEQ,POLY_NBR,POLY_NV,ID,TRID") Then : TypeOfColumn = "I" : iSize = 4 : sFullType = "System.Int32" : End If
        If IsAmong(sVar, "SITE_POLY,POLY_CHAIN,PODE_CHAIN") Then : TypeOfColumn = "M" : iSize = 999 : sFullType = "System.String" : End If
    End Function

    Public Function FormatID(ByVal TheID As Integer) As String
        FormatID = Format(TheID, "")
        ' Zero means no ID, so 0 gives "" while 42 gives "42".
        If FormatID = "0" Then FormatID = ""
    End Function

    Public Function Clipboard_GetText() As String
        Dim sCB As String = ""
        Try
            ' The presence of this file switches clipboard use to the file, read as Latin-1. Any
            ' error yields "".
            If System.IO.File.Exists(dataUserFolder & "presse-papier.txt") Then
                sCB = Trim(System.IO.File.ReadAllText(dataUserFolder & "presse-papier.txt", System.Text.Encoding.GetEncoding("iso-8859-1")))
            Else
                sCB = Trim(Clipboard.GetText())
            End If
        Catch ex As Exception
            sCB = ""
        End Try
        Return sCB
    End Function

    Public Sub Clipboard_SetText(sVar As String)
        sVar = Trim(sVar)
        Try
            ' The file is only rewritten if it already exists, so this routine never turns the
            ' file mode on. Errors are silently ignored.
            If System.IO.File.Exists(dataUserFolder & "presse-papier.txt") Then
                System.IO.File.Delete(dataUserFolder & "presse-papier.txt")
                System.IO.File.WriteAllText(dataUserFolder & "presse-papier.txt", sVar, System.Text.Encoding.GetEncoding("iso-8859-1"))
            Else
                Clipboard.Clear()
                Clipboard.SetText(sVar)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Function ListOfColumns(ByRef theDataTable As DataTable) As String
        If theDataTable Is Nothing Then Return ""
        Dim i As Integer
        ListOfColumns = "" : Dim sSep As String = ""
        For i = 0 To theDataTable.Columns.Count - 1
            ' Joins the names in column order, e.g. "ID,NOM". Nothing or a table with no columns
            ' gives "".
            ListOfColumns = ListOfColumns & sSep & theDataTable.Columns(i).ColumnName : sSep = ","
        Next i
    End Function

End Module
