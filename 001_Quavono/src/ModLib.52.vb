Imports System.IO
Imports System.Data.OleDb

Partial Module ModLib

    Public Function TagParsing(ByVal sText As String, ByVal sStartTag As String, ByVal sEndTag As String, ByVal iOccur As Integer,
                               ByRef iPos As Integer, Optional ByVal bCase As Boolean = False, Optional ByRef iCount As Integer = 0) As String
        Return ""
    End Function

    Public Sub First2of3(ByVal sLine As String, ByRef sPart1 As String, ByRef sPart2 As String)
    End Sub

    Public Function GDALConvertCoorPairs(ByVal sEPSGFrom As String, ByVal sEPSGTo As String) As String
        Return ""
    End Function

    Public Function GDALConvertSIGToSIG(ByVal sPath As String, ByVal sFormatFrom As String, ByVal sFormatTo As String,
                                        Optional ByVal sGrid As String = "", Optional ByVal sEPSG As String = "") As String
        Return ""
    End Function

    Public Function GDALTest() As String
        Return ""
    End Function

    Public Sub GeoConvertCoorPairs(ByVal sGridFrom As String, ByVal sGridTo As String)
    End Sub

    Public Function ConvertTileLLXY(ByVal iLevel As Integer, ByRef dLat As Double, ByRef dLon As Double, ByVal sDirection As String,
                                    ByVal iTileX As Integer, ByVal iTileY As Integer) As String
        Return ""
    End Function

    Public Sub ReadThroughRef(ByVal vLowStart As Boolean, ByVal vLatinNum As String, ByVal vLatinHigher As String, ByVal vModeSelect As Integer,
                              ByVal TaxoSQL As String, ByRef vCoreLine As Integer, ByRef vOriginalId As Integer, ByRef vTaxoCateg As String,
                              ByRef vTaxoLatin As String, ByRef vTaxoVernac As String, ByRef vTaxoSimil As String, ByRef vParentId As Integer,
                              ByRef vOmega As Double, ByVal minFactor As Double)
    End Sub

    Public Sub ReadThroughRefFast(ByVal vLowStart As Boolean, ByVal vLatinNum As String, ByVal vLatinHigher As String, ByVal vModeSelect As Integer,
                                  ByVal vCoreLine As Integer, ByVal NbFastBookmark As Integer, ByRef FastTaxoId() As Integer, ByRef FastNormName() As String,
                                  ByRef vOriginalId As Integer, ByRef vOmega As Double)
    End Sub

    Public Sub ReadThroughRefVern(ByVal vLatinVern As String, ByRef GenusToTest As String, ByRef vCoreLine As Integer, ByRef vOriginalId As Integer,
                                  ByRef vTaxoCateg As String, ByRef vTaxoLatin As String, ByRef vTaxoVernac As String, ByRef vTaxoSimil As String,
                                  ByRef vParentId As Integer, ByRef vOmega As Double, ByVal minFactor As Double)
    End Sub

    Public Function RankAll(ByVal sChar As String) As Double
        Return 0
    End Function

    Public Function RScaled(ByVal theScaleF As Single, ByVal theValue As Integer) As Integer
        Return CInt(theValue * theScaleF)
    End Function

    Public Function StringDistinct(ByVal sList As String, ByVal sSepar As String) As String
        Return sList
    End Function

    Public Function LikeString(ByVal sText As String, ByVal sPattern As String, ByVal compare As CompareMethod) As Boolean
        Return CompilerServices.LikeOperator.LikeString(sText, sPattern, compare)
    End Function

End Module
