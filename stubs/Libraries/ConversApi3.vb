' Stand-in for ConversApi3 (coordinate conversion library), which no package registry serves.
Namespace Global.ConversApi3.ConversApi

    Public Enum Units
        Grad
        Second
        Deg
        M
    End Enum

    Public Enum Meridians
        Greenwich
        Paris
    End Enum

    Public Class Location
        Public Property XLon As Double
        Public Property YLat As Double
        Public Property Zone As Integer
        Public Property Designator As Char
        Friend System As String
        Friend Unit As Units

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal system As String, ByVal units As Units)
            Me.New(x, y, 0, " "c, system, units)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal system As String, ByVal units As Units, ByVal meridian As Meridians)
            Me.New(x, y, 0, " "c, system, units)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal zone As Integer, ByVal designator As Char, ByVal system As String, ByVal units As Units)
            XLon = x
            YLat = y
            Me.Zone = zone
            Me.Designator = designator
            Me.System = system
            Unit = units
        End Sub
    End Class

    Public Class Conversion
        Public Sub ReadXml(ByVal path As String, ByVal flag As Boolean)
        End Sub

        Public Sub Convert(ByVal source As Location, ByVal target As Location, ByVal options As String)
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
