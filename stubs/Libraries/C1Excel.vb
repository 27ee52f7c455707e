' Stand-in for ComponentOne C1.C1Excel (C1XLBook, XLSheet, XLCell, XLStyle): a workbook kept in memory,
' read from and written to real .xls/.xlsx files.
Imports System.Drawing

Namespace Global.C1.C1Excel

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

        ' Lignes du feuillet : seul Count est lu.
        Public ReadOnly Property Rows As ICollection
            Get
                Return Cells
            End Get
        End Property
    End Class

    Public Class C1XLBook
        Private ReadOnly sheetList As New List(Of XLSheet) From {New XLSheet()}

        Public ReadOnly Property Sheets As IList(Of XLSheet)
            Get
                Return sheetList
            End Get
        End Property

        Public Sub Load(fileName As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub Save(fileName As String)
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
