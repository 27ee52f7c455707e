' Stand-in for ComponentOne C1.C1Excel (C1XLBook, XLSheet, XLCell, XLStyle): a workbook kept in memory,
' read from and written to real .xls (BIFF) and .xlsx files through NPOI.
Imports System.Drawing
Imports System.IO
Imports NPOI.SS.UserModel

Namespace Global.C1.C1Excel

    ''' <summary>
    ''' This stub's XLStyle keeps only BackColor and ignores the book passed in; ComponentOne's
    ''' XLStyle also carries font, fore colour, number format and alignment.
    ''' </summary>
    Public Class XLStyle
        Public Sub New(book As C1XLBook)
        End Sub
        Public Property BackColor As Color
    End Class

    Public Class XLCell
        Public Property Value As Object
        Public Property Style As XLStyle

        Public ReadOnly Property Text As String
            Get
                If Value Is Nothing Then Return ""
                Return Convert.ToString(Value)
            End Get
        End Property
    End Class

    Public Class XLSheet
        Friend ReadOnly Cells As New List(Of List(Of XLCell))
        Friend Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        ' La cellule est créée à la demande, le feuillet grandit jusqu'à elle.
        Default Public ReadOnly Property Item(row As Integer, col As Integer) As XLCell
            Get
                While Cells.Count <= row
                    Cells.Add(New List(Of XLCell))
                End While
                Dim r As List(Of XLCell) = Cells(row)
                While r.Count <= col
                    r.Add(New XLCell())
                End While
                Return r(col)
            End Get
        End Property

        ' Lignes du feuillet (seul Count est lu).
        Public ReadOnly Property Rows As ICollection
            Get
                ' ComponentOne's XLSheet.Rows is an XLRowCollection that can also insert and
                ' remove rows; this stub hands back the inner row lists as a plain ICollection.
                Return Cells
            End Get
        End Property
    End Class

    Public Class C1XLBook
        Private ReadOnly sheetList As New List(Of XLSheet) From {New XLSheet("Sheet1")}

        Public ReadOnly Property Sheets As IList(Of XLSheet)
            Get
                Return sheetList
            End Get
        End Property

        ' Lit le classeur (.xls ou .xlsx, reconnu à son contenu) : valeurs des cellules, formules par leur
        ' dernier résultat.
        Public Sub Load(fileName As String)
            ' Only cell values are read here, so every loaded cell keeps a Nothing Style, whereas
            ' ComponentOne's Load also brings in the cells' formatting.
            Dim wb As IWorkbook
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                wb = WorkbookFactory.Create(fs)
            End Using
            sheetList.Clear()
            For i As Integer = 0 To wb.NumberOfSheets - 1
                Dim ws As ISheet = wb.GetSheetAt(i)
                Dim xs As New XLSheet(ws.SheetName)
                For r As Integer = 0 To If(ws.PhysicalNumberOfRows = 0, -1, ws.LastRowNum)
                    xs.Cells.Add(New List(Of XLCell))
                    Dim row As IRow = ws.GetRow(r)
                    If row Is Nothing Then Continue For
                    For c As Integer = 0 To row.LastCellNum - 1
                        Dim cell As ICell = row.GetCell(c)
                        If cell IsNot Nothing Then xs(r, c).Value = CellValue(cell)
                    Next
                Next
                sheetList.Add(xs)
            Next
        End Sub

        Private Shared Function CellValue(cell As ICell) As Object
            Dim type As CellType = cell.CellType
            If type = CellType.Formula Then type = cell.CachedFormulaResultType
            Select Case type
                Case CellType.String : Return cell.StringCellValue
                Case CellType.Boolean : Return cell.BooleanCellValue
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                    Return cell.NumericCellValue
                Case Else : Return Nothing
            End Select
        End Function

        ' Écrit le classeur : .xlsx au format OOXML, tout autre nom au format .xls.
        Public Sub Save(fileName As String)
            Dim wb As IWorkbook
            If Path.GetExtension(fileName).Equals(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                wb = New NPOI.XSSF.UserModel.XSSFWorkbook()
            Else
                wb = New NPOI.HSSF.UserModel.HSSFWorkbook()
            End If
            Dim styles As New Dictionary(Of XLStyle, ICellStyle)
            Dim dateStyle As ICellStyle = Nothing
            For Each xs As XLSheet In sheetList
                Dim ws As ISheet = wb.CreateSheet(xs.Name)
                For r As Integer = 0 To xs.Cells.Count - 1
                    Dim row As IRow = ws.CreateRow(r)
                    For c As Integer = 0 To xs.Cells(r).Count - 1
                        Dim x As XLCell = xs.Cells(r)(c)
                        If x.Value Is Nothing AndAlso x.Style Is Nothing Then Continue For
                        Dim cell As ICell = row.CreateCell(c)
                        Dim v As Object = x.Value
                        If TypeOf v Is String Then
                            cell.SetCellValue(CStr(v))
                        ElseIf TypeOf v Is Boolean Then
                            cell.SetCellValue(CBool(v))
                        ElseIf TypeOf v Is DateTime Then
                            cell.SetCellValue(CDate(v))
                            If dateStyle Is Nothing Then
                                dateStyle = wb.CreateCellStyle()
                                dateStyle.DataFormat = wb.CreateDataFormat().GetFormat("dd/mm/yyyy hh:mm")
                            End If
                            cell.CellStyle = dateStyle
                        ElseIf v IsNot Nothing AndAlso IsNumeric(v) AndAlso Not TypeOf v Is Char Then
                            cell.SetCellValue(Convert.ToDouble(v))
                        ElseIf v IsNot Nothing Then
                            cell.SetCellValue(Convert.ToString(v))
                        End If
                        If x.Style IsNot Nothing Then
                            Dim st As ICellStyle = Nothing
                            If Not styles.TryGetValue(x.Style, st) Then
                                st = MakeStyle(wb, x.Style)
                                styles(x.Style) = st
                            End If
                            cell.CellStyle = st
                        End If
                    Next
                Next
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub

        ' Fond uni de la couleur du style : exacte en .xlsx, la plus proche de la palette en .xls.
        Private Shared Function MakeStyle(wb As IWorkbook, x As XLStyle) As ICellStyle
            Dim st As ICellStyle = wb.CreateCellStyle()
            If Not x.BackColor.IsEmpty Then
                st.FillPattern = FillPattern.SolidForeground
                Dim c As Color = x.BackColor
                If TypeOf st Is NPOI.XSSF.UserModel.XSSFCellStyle Then
                    CType(st, NPOI.XSSF.UserModel.XSSFCellStyle).SetFillForegroundColor(New NPOI.XSSF.UserModel.XSSFColor(New Byte() {c.R, c.G, c.B}))
                Else
                    Dim palette As NPOI.HSSF.UserModel.HSSFPalette = CType(wb, NPOI.HSSF.UserModel.HSSFWorkbook).GetCustomPalette()
                    st.FillForegroundColor = palette.FindSimilarColor(c.R, c.G, c.B).Indexed
                End If
            End If
            Return st
        End Function
    End Class

End Namespace
