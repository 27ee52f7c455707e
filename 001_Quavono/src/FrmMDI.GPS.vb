Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ' GPS : fin de phrase NMEA non encore reçue, dernière position lue, tirage du cadre FraGPS.
    Private gpsBuffer As String = ""
    Private gpsLat As Double
    Private gpsLon As Double
    Private gpsFix As Integer
    Private gpsDrag As Boolean
    Private gpsMouse As Point

#Region "MENU CARTES"
    Private Sub MnuMapsGoom_Click(sender As Object, e As EventArgs) Handles MnuMapsGoom.Click
        OpenGoom()
    End Sub

    ''' <summary>
    ''' Ouvre le module CARTES (ou le ramène au premier plan) ; il n'est fenêtre fille que si
    ''' gOKCartSep vaut "FALSE".
    ''' </summary>
    Private Sub MnuMapsClassic_Click(sender As Object, e As EventArgs) Handles MnuMapsClassic.Click
        If fCART Is Nothing Then
            fCART = New FrmCART
            If UCase(gOKCartSep) = "FALSE" Then
                fCART.MdiParent = Me
            End If
            fCART.Show()
        End If
        fCART.BringToFront()
    End Sub
#End Region

#Region "GPS"
    ''' <summary>
    ''' Cadre GPS : liste des ports série de la machine (GPS interne ou connecté).
    ''' </summary>
    Private Sub MnuGPS_Click(sender As Object, e As EventArgs) Handles MnuGPS.Click
        With CboCOM
            .Items.Clear()
            For Each sPort As String In My.Computer.Ports.SerialPortNames
                .Items.Add(sPort)
            Next
        End With
        gpsFix = 0
        TxtGPS.Text = ""
        TxtHDOP.Text = "HDOP"
        LblGPS.Text = "Choisir le port du GPS"
        FraGPS.Visible = True
        FraGPS.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre le port choisi ; TimGPS lit ensuite les phrases NMEA que le GPS envoie.
    ''' </summary>
    Private Sub CboCOM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCOM.SelectedIndexChanged
        Try
            TimGPS.Enabled = False
            If ComGPS.IsOpen Then ComGPS.Close()
            gpsBuffer = ""
            gpsFix = 0
            ComGPS.PortName = CboCOM.Text
            ComGPS.Open()
            LblGPS.Text = "Port " & CboCOM.Text & " ouvert, attente des positions ..."
            TimGPS.Enabled = True
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI CboCOM", ex.Message, ex.StackTrace, "")
            LblGPS.Text = "Le port " & CboCOM.Text & " n'a pas pu être ouvert"
        End Try
    End Sub

    ''' <summary>
    ''' Lit les phrases NMEA reçues ; une phrase GGA donne la position (latitude ddmm.mmmm N/S,
    ''' longitude dddmm.mmmm E/W), la qualité du point (0 aucun, 1 GPS, 2 différentiel), le nombre
    ''' de satellites et le HDOP.
    ''' </summary>
    Private Sub TimGPS_Tick(sender As Object, e As EventArgs) Handles TimGPS.Tick
        Dim iEnd As Integer
        Dim sLine As String
        Dim f() As String

        Try
            gpsBuffer &= ComGPS.ReadExisting()
            iEnd = InStr(gpsBuffer, vbLf)
            While iEnd > 0
                sLine = Trim(Replace(Mid(gpsBuffer, 1, iEnd - 1), vbCr, ""))
                gpsBuffer = Mid(gpsBuffer, iEnd + 1)
                iEnd = InStr(gpsBuffer, vbLf)
                f = Split(Split(sLine, "*")(0), ",")
                If f.Length < 10 Or Not Mid(f(0), 4) = "GGA" Then Continue While
                gpsFix = Val(f(6))
                If gpsFix > 0 Then
                    gpsLat = Val(Mid(f(2), 1, 2)) + Val(Mid(f(2), 3)) / 60
                    If f(3) = "S" Then gpsLat = -gpsLat
                    gpsLon = Val(Mid(f(4), 1, 3)) + Val(Mid(f(4), 4)) / 60
                    If f(5) = "W" Then gpsLon = -gpsLon
                    TxtGPS.Text = EnsureDot(Format(gpsLat, "0.000000")) & vbCrLf & EnsureDot(Format(gpsLon, "0.000000"))
                End If
                TxtHDOP.Text = "HDOP" & vbCrLf & f(8)
                PicGPS0.Visible = (gpsFix = 0)
                PicGPS1.Visible = (gpsFix = 1)
                PicGPS2.Visible = (gpsFix > 1)
                LblGPS.Text = "UTC " & Mid(f(1), 1, 2) & ":" & Mid(f(1), 3, 2) & ":" & Mid(f(1), 5, 2) & " - " & Val(f(7)).ToString & " satellites"
            End While
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI TimGPS", ex.Message, ex.StackTrace, "")
            LblGPS.Text = "Lecture du GPS impossible"
        End Try
    End Sub

    ''' <summary>
    ''' La dernière position GPS devient le point en cours (et centre la carte si elle est ouverte).
    ''' </summary>
    Private Sub CmdCur_Click(sender As Object, e As EventArgs) Handles CmdCur.Click
        If gpsFix = 0 Then
            MsgBox("Pas encore de position GPS", MsgBoxStyle.Information, "GPS")
            Exit Sub
        End If
        gCurLat = "XD" & EnsureDot(Format(gpsLat, "0.0000000000"))
        gCurLon = "XD" & EnsureDot(Format(gpsLon, "0.0000000000"))
        gCurCar = ""
        gCurAddress = ""
        gCurOrigin = "GPS"
        MDIMsg("La position GPS devient le point en cours ...", "")
        If fGOOM IsNot Nothing Then fGOOM.CmdGeomeClick()
        SaveI("GPSToCur")
    End Sub

    Private Sub CmdStopGPS_Click(sender As Object, e As EventArgs) Handles CmdStopGPS.Click
        TimGPS.Enabled = False
        If ComGPS.IsOpen Then ComGPS.Close()
        FraGPS.Visible = False
    End Sub

    Private Sub FraGPS_MouseDown(sender As Object, e As MouseEventArgs) Handles FraGPS.MouseDown
        gpsDrag = True
        gpsMouse = e.Location
    End Sub
    Private Sub FraGPS_MouseMove(sender As Object, e As MouseEventArgs) Handles FraGPS.MouseMove
        If gpsDrag Then
            FraGPS.Left += e.X - gpsMouse.X
            FraGPS.Top += e.Y - gpsMouse.Y
        End If
    End Sub
    Private Sub FraGPS_MouseUp(sender As Object, e As MouseEventArgs) Handles FraGPS.MouseUp
        gpsDrag = False
    End Sub
#End Region

End Class
