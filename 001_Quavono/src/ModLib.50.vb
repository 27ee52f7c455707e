Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports Npgsql

Partial Module ModLib

    Public Sub OpenDatabase(ByVal theDbPath As String, ByVal theOption As String)
    End Sub

    Public Function ExecuteUpdates(ByRef theForm As Form, ByVal theFra0 As Panel, ByVal theFlag As String, ByVal theKeyField As String,
                                   ByRef theKeyValue As String, ByVal theAddFields As String, ByVal theAddValues As String, ByRef theSQL As String) As String
        Return ""
    End Function

    Public Function CheckForMandatory(ByRef theForm As Form, ByVal theFra0 As Panel) As Boolean
        Return True
    End Function

    Public Function ImportData(ByVal theFile As String) As String
        Return ""
    End Function

    Public Function ImportDataTableFromFile(ByVal theFile As String, ByVal theSep As String, ByVal withHeader As Boolean, ByRef theTable As DataTable) As String
        Return ""
    End Function

    Public Function ExportDataReadertoFile(ByVal theTable As String, ByVal theFields As String, ByVal theSep As String, ByVal withHeader As Boolean,
                                          ByVal theFile As String, ByRef theNbRec As Integer, ByVal theAppend As Boolean, ByVal theCopyFormat As Boolean, ByVal theNull As String) As String
        Return ""
    End Function

    Public Function ExportDataTabletoFile(ByVal theTable As DataTable, ByVal theSep As String, ByVal withHeader As Boolean, ByVal theFile As String,
                                         ByVal inUTF8 As Boolean, ByVal theAppend As Boolean, ByVal theNull As String) As String
        Return ""
    End Function

    Public Sub ExportDatatableToFileStandard(ByVal theTable As DataTable)
    End Sub

    Public Function ExportDataViewToFile(ByVal theView As DataView, ByVal theFile As String, ByVal theSep As Char, ByVal theEncoding As Encoding,
                                         ByVal theNull As String, ByVal theAdded As String, ByVal withHeader As Boolean) As String
        Return ""
    End Function

    Public Function ExportFileToDatatable(ByVal theFile As String, ByVal theSep As String, ByRef theTable As DataTable, ByVal theEncoding As String, ByVal withHeader As Boolean) As String
        Return ""
    End Function

    Public Sub JoinViews(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theKey As String, ByVal theJoinKey As String, ByVal theKeyIsID As Boolean,
                         ByVal theCol As String, ByVal theJoinCol As String, ByRef theSortOrErr As String,
                         Optional ByVal addColumn As Boolean = False, Optional ByVal theNewCol As String = "", Optional ByVal theJoinField As String = "")
    End Sub

    Public Sub JoinViewsNoCancel(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theKey As String, ByVal theJoinKey As String, ByVal theKeyIsID As Boolean,
                                 ByVal theCol As String, ByVal theJoinCol As String, ByRef theSortOrErr As String,
                                 Optional ByVal addColumn As Boolean = False, Optional ByVal theNewCol As String = "", Optional ByVal theJoinField As String = "")
    End Sub

    Public Function ActionJoinViews(ByRef theView As DataView, ByVal theJoinView As DataView, ByVal theCols As String, ByVal theJoinCols As String) As String
        Return ""
    End Function

    Public Function CopyColumnsToDataTable(ByVal theTable As DataTable, ByVal theCols As String()) As DataTable
        Return Nothing
    End Function

    Public Function ActionGroupConcat(ByVal theSource As DataTable, ByRef theResult As DataTable, ByVal theKey As String, ByVal theValue As String, ByVal isDistinct As Boolean) As String
        Return ""
    End Function

    Public Function LDParameter(ByVal theTag As String, ByVal theText As String) As String
        Return ""
    End Function

    Public Sub LDParameterMigrate(ByVal theComment As String, ByRef theNewComment As String)
    End Sub

    Public Function PgSConn(ByVal theDb As String) As String
        Return ""
    End Function

    Public Sub TrigvalIdentify()
    End Sub

    Public Function NewNamespaceUuid(ByVal theNamespace As Guid, ByVal theName As String, ByVal theVersion As Integer) As Guid
        Return Guid.Empty
    End Function

    Public Sub CTaxoRef(ByVal theTable As DataTable, ByVal withYears As Boolean, ByRef theCount As Integer)
    End Sub

    Public Sub GenerateLocalTaxaFile()
    End Sub

    Public Sub LocalRefUpdate()
    End Sub

    Public Sub RefreshSiteOptim(ByVal theFlag As Boolean)
    End Sub

    Public Sub DataCorrections()
    End Sub

    Public Sub DataWarnings()
    End Sub

    Public Sub SerenomadDBCreate(ByVal theLinkID As String, ByVal theFolder As String, ByVal theMode As String)
    End Sub

    Public Sub WebRecupProcess(ByVal theFlag As Boolean)
    End Sub

    Public Function FContribMode(ByVal theLinkID As String) As String
        Return ""
    End Function

    Public Sub DecomposeOrig(ByVal theOrig As String, ByRef theBaseID As String, ByRef theID As String)
    End Sub

End Module
