' Stand-in for System.IO.Ports.SerialPort (a serial port of the machine) under Mono, whose own
' SerialPort does not open a pseudo-terminal such as the GPS stand-in's (gps-start.sh): on opening it
' sets the RTS line, which a pseudo-terminal refuses. Here the port is its device file, read as a
' stream of bytes without setting the line (speed, parity), as a pseudo-terminal needs none. Only
' what Quavono uses (FrmMDI ComGPS: a GPS sending NMEA sentences): PortName, BaudRate, Open, IsOpen,
' ReadExisting, Close. A type of the program's own sources takes the place of the framework's one.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Namespace Global.System.IO.Ports

    Public Class SerialPort
        Inherits Component

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600

        Private port As FileStream
        Private ReadOnly received As New Text.StringBuilder

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return port IsNot Nothing
            End Get
        End Property

        ' The bytes that come in are gathered by a reading thread until ReadExisting takes them.
        Public Sub Open()
            port = New FileStream(PortName, FileMode.Open, FileAccess.Read)
            Dim reading As New Thread(AddressOf ReadPort)
            reading.IsBackground = True
            reading.Start(port)
        End Sub

        Private Sub ReadPort(ByVal state As Object)
            Dim stream As FileStream = CType(state, FileStream)
            Dim buffer(1023) As Byte
            Dim n As Integer
            Try
                Do
                    n = stream.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    SyncLock received
                        received.Append(Text.Encoding.ASCII.GetString(buffer, 0, n))
                    End SyncLock
                Loop
            Catch ex As Exception
                ' Closed port: the reading ends.
            End Try
        End Sub

        Public Function ReadExisting() As String
            SyncLock received
                ReadExisting = received.ToString()
                received.Clear()
            End SyncLock
        End Function

        Public Sub Close()
            If port IsNot Nothing Then port.Close()
            port = Nothing
            SyncLock received
                received.Clear()
            End SyncLock
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
