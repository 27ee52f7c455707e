Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ajoute sText à la fin du journal d'import RtfLog, dans la couleur sColor (couleur du texte du
    ''' journal si aucune), en gras si bBold.
    ''' </summary>
    Public Sub SetLog(ByVal sText As String, Optional ByVal sColor As Color = Nothing, Optional ByVal bBold As Boolean = False)
        Dim iStart As Integer
        With RtfLog
            ' "$$$Clear$$$" vide le journal
            If sText = "$$$Clear$$$" Then .Clear() : Exit Sub
            If sColor.IsEmpty Then sColor = .ForeColor
            iStart = .TextLength
            .AppendText(sText)
            ' Le texte ajouté est sélectionné pour recevoir sa couleur et sa police.
            .SelectionStart = iStart
            .SelectionLength = .TextLength - iStart
            .SelectionColor = sColor
            If bBold Then
                .SelectionFont = New Font(.Font, FontStyle.Bold)
            Else
                .SelectionFont = .Font
            End If
            .SelectionStart = .TextLength
            .SelectionLength = 0
            .ScrollToCaret()
            .Refresh()
        End With
    End Sub

#Region "Trouve-taxons"

    ''' <summary>
    ''' Découpe un nom normalisé par TaxNorm comme le fait TaxaFinder : sNum reçoit le genre (mode 1)
    ''' ou "genre espèce" (mode 2), sHigher la partie suivante. Retourne le mode.
    ''' </summary>
    Private Function RefSplit(ByVal sNorm As String, ByRef sNum As String, ByRef sHigher As String) As Integer
        Dim i1, i2, i3 As Integer
        sNorm = Replace(sNorm, ChrW(176), ChrW(186))
        i1 = InStr(sNorm, "{")
        i2 = InStr(sNorm, ChrW(186))
        i3 = InStr(sNorm, ChrW(182))
        sHigher = ""
        If i2 = 0 Then
            sNum = sNorm
            Return 1
        End If
        sNum = Mid(sNorm, 1, i2 - 1)
        If i3 > 0 Then
            If i1 = 0 Or i1 > i3 Then
                sNum = sNum & " " & Mid(sNorm, i2 + 1, i3 - i2 - 1)
                sHigher = Mid(sNorm, i3 + 1)
                Return 2
            End If
            sHigher = Mid(sNorm, i2 + 1, i3 - i2 - 1)
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Forme comparée d'un nom découpé. Sans description dans le nom cherché (bLowStart), les
    ''' descriptions {...} du référentiel sont ignorées.
    ''' </summary>
    Private Function RefKey(ByVal sNum As String, ByVal sHigher As String, ByVal bLowStart As Boolean) As String
        Dim sKey As String = sNum & " " & sHigher
        If bLowStart Then sKey = Regex.Replace(sKey, "\{[^}]*\}", "")
        Return TrimAllSpaces(sKey)
    End Function

    ''' <summary>
    ''' Similarité en % de deux noms : 100 × (1 - distance de Damerau-Levenshtein / longueur du plus
    ''' long), sans tenir compte de la casse. Au-delà de iMaxDist, la similarité est nulle.
    ''' </summary>
    Private Function RefSimil(ByVal sName1 As String, ByVal sName2 As String, Optional ByVal iMaxDist As Integer = Int32.MaxValue) As Double
        Dim iLen As Integer = Math.Max(Len(sName1), Len(sName2))
        If iLen = 0 Then Return 0
        Dim iDist As Integer = DamLev(LCase(sName1), LCase(sName2), iMaxDist)
        If iDist < 0 Then Return 0
        Return 100.0 * (1 - iDist / iLen)
    End Function

    ''' <summary>
    ''' Cherche parmi les taxons lus par TaxoSQL (sur cnnRef) celui dont le nom normalisé
    ''' (TAXO_TEMP2), de même mode, ressemble le plus au nom cherché (vLatinNum, vLatinHigher). Le
    ''' meilleur, s'il atteint minFactor %, remplit l'identifiant, la catégorie (vCoreLine et son
    ''' libellé), les noms, le synonyme et la similarité (vOmega, et vTaxoSimil au format "000.0").
    ''' </summary>
    Sub ReadThroughRef(ByVal vLowStart As Boolean, ByVal vLatinNum As String, ByVal vLatinHigher As String, ByVal vModeSelect As Integer,
                       ByVal TaxoSQL As String, ByRef vCoreLine As Integer, ByRef vOriginalId As Integer, ByRef vTaxoCateg As String,
                       ByRef vTaxoLatin As String, ByRef vTaxoVernac As String, ByRef vTaxoSimil As String, ByRef vParentId As Integer,
                       ByRef vOmega As Double, ByVal minFactor As Double)
        Dim sWanted As String = RefKey(vLatinNum, vLatinHigher, vLowStart)
        Dim sNum As String = ""
        Dim sHigher As String = ""
        Dim dSimil As Double
        Dim bFound As Boolean = False

        Using myCmd = New OleDbCommand(TaxoSQL, cnnRef)
            Using myConnect = myCmd.ExecuteReader()
                While myConnect.Read
                    If RefSplit(SnN(myConnect("TAXO_TEMP2")), sNum, sHigher) = vModeSelect Then
                        dSimil = RefSimil(sWanted, RefKey(sNum, sHigher, vLowStart))
                        If dSimil > vOmega And dSimil >= minFactor Then
                            bFound = True
                            vOmega = dSimil
                            vOriginalId = LnN(myConnect("TAXO_ID"))
                            vCoreLine = LnN(myConnect("TAXO_CATEG_CHOI_ID"))
                            vTaxoLatin = SnN(myConnect("TAXO_LATIN_C"))
                            vTaxoVernac = SnN(myConnect("TAXO_VERNACUL"))
                            vParentId = LnN(myConnect("TAXO_SYNONYM_ID"))
                            If dSimil = 100 Then Exit While
                        End If
                    End If
                End While
            End Using
        End Using

        If bFound Then
            vTaxoCateg = ChoiName(vCoreLine)
            vTaxoSimil = Format(vOmega, "000.0")
        End If
    End Sub

    ''' <summary>
    ''' Passage exhaustif en mémoire : compare le nom cherché aux noms normalisés FastNormName(0 à
    ''' NbFastBookmark) de même mode, à au plus iMaxDist caractères de différence, et rend
    ''' l'identifiant (FastTaxoId) et la similarité du plus ressemblant.
    ''' </summary>
    Sub ReadThroughRefFast(ByVal vLowStart As Boolean, ByVal vLatinNum As String, ByVal vLatinHigher As String, ByVal vModeSelect As Integer,
                           ByVal iMaxDist As Integer, ByVal NbFastBookmark As Integer, ByRef FastTaxoId() As Integer, ByRef FastNormName() As String,
                           ByRef vOriginalId As Integer, ByRef vOmega As Double)
        Dim sWanted As String = RefKey(vLatinNum, vLatinHigher, vLowStart)
        Dim sNum As String = ""
        Dim sHigher As String = ""
        Dim dSimil As Double

        For k As Integer = 0 To NbFastBookmark
            If RefSplit(FastNormName(k), sNum, sHigher) = vModeSelect Then
                dSimil = RefSimil(sWanted, RefKey(sNum, sHigher, vLowStart), iMaxDist)
                If dSimil > vOmega Then
                    vOmega = dSimil
                    vOriginalId = FastTaxoId(k)
                    If dSimil = 100 Then Exit For
                End If
            End If
        Next k
    End Sub

    ''' <summary>
    ''' Recherche par nom vernaculaire : chaque nom de TAXO_VERNACUL (séparés par des virgules) est
    ''' comparé à vLatinVern, sans casse ni accents ; GenusToTest, s'il est donné, limite la
    ''' recherche à ce genre. Le meilleur, s'il atteint minFactor %, remplit les mêmes valeurs que
    ''' ReadThroughRef.
    ''' </summary>
    Sub ReadThroughRefVern(ByVal vLatinVern As String, ByVal GenusToTest As String, ByRef vCoreLine As Integer, ByRef vOriginalId As Integer,
                           ByRef vTaxoCateg As String, ByRef vTaxoLatin As String, ByRef vTaxoVernac As String, ByRef vTaxoSimil As String,
                           ByRef vParentId As Integer, ByRef vOmega As Double, ByVal minFactor As Double)
        Const VernSQL As String = "SELECT TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_CATEG_CHOI_ID,TAXO_SYNONYM_ID FROM OBVEVIO_TAXO WHERE TAXO_VERNACUL <> '' AND NOT TAXO_LATIN_C LIKE '%doublo%' ORDER BY TAXO_LATIN_C"
        Dim sWanted As String = Capitalize(TrimAllSpaces(vLatinVern))
        Dim dSimil As Double
        Dim bFound As Boolean = False

        Using myCmd = New OleDbCommand(VernSQL, cnnRef)
            Using myConnect = myCmd.ExecuteReader()
                While myConnect.Read
                    If GenusToTest = "" Or SnN(myConnect("TAXO_LATIN_C")) Like GenusToTest & " *" Then
                        For Each sVern As String In Split(SnN(myConnect("TAXO_VERNACUL")), ",")
                            dSimil = RefSimil(sWanted, Capitalize(TrimAllSpaces(sVern)))
                            If dSimil > vOmega And dSimil >= minFactor Then
                                bFound = True
                                vOmega = dSimil
                                vOriginalId = LnN(myConnect("TAXO_ID"))
                                vCoreLine = LnN(myConnect("TAXO_CATEG_CHOI_ID"))
                                vTaxoLatin = SnN(myConnect("TAXO_LATIN_C"))
                                vTaxoVernac = SnN(myConnect("TAXO_VERNACUL"))
                                vParentId = LnN(myConnect("TAXO_SYNONYM_ID"))
                            End If
                        Next
                        If vOmega = 100 Then Exit While
                    End If
                End While
            End Using
        End Using

        If bFound Then
            vTaxoCateg = ChoiName(vCoreLine)
            vTaxoSimil = Format(vOmega, "000.0")
        End If
    End Sub

#End Region

End Class
