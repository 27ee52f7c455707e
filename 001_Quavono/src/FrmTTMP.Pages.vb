' Positions the grid and the column-selection frame whenever the form is resized, saves layout and
' column settings when it closes, and rebuilds the view when a page is picked. On close, the
' window bounds are stored only when OKTTMP is set, while column sequence and widths are always
' stored under keys prefixed by tabRad, after TTMPColSeqMemorize runs. The shared table tTTMP is
' cleared and disposed, and fTTMP is set to Nothing.
Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    Private Sub FrmTTMP_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            With DgvTTMP
                .Left = 2
                .Top = 36
                .Width = Me.Width - 20
                .Height = Me.Height - 40 - 28 - 8
            End With
            With FraF
                .Top = 0
                .Left = 0
                .Width = Me.Width - 21 + 8
                .Height = Me.Height - 28 - 4
                ' The upper 40% of the frame holds the all-columns list and the lower part holds
                ' the chosen columns; for example, a frame height of 500 gives mTop = 200.
                Dim mTop As Integer = 0.4 * .Height
                CmdOKF.Top = .Height - 34
                CmdCancelF.Top = .Height - 34

                'columns section = top
                Dim colt As Integer = Me.Width - 307
                ' The help labels never start left of 280, so a Width of 500 (500 - 307 = 193) is
                ' clamped to 280.
                If colt < 280 Then colt = 280
                LblHelp1.Left = colt
                LblHelp2.Left = colt + 127
                LblF.Top = mTop
                LblMyFCount.Top = mTop
                LstMyF.Top = mTop + 24
                FraSeqMy.Top = mTop
                CmdAddF.Top = mTop - 3
                CmdDeleteF.Top = mTop - 3
                CmdDeleteMyF.Top = mTop - 3
                ' mTop / 0.4 recovers roughly the frame height, so the chosen list fills the lower
                ' 60% less 64; for example, 500 - 200 - 64 = 236.
                LstMyF.Height = mTop / 0.4 - mTop - 64

                LstAllF.Height = mTop - 40
                LstAllF.Width = FraF.Width - 14
                TxtAllF.Width = FraF.Width - 14
                LstMyF.Width = FraF.Width - 14
                TxtMyF.Width = FraF.Width - 14
                CmdCancelF.Left = LstAllF.Width - CmdCancelF.Width
                TxtSearch.Left = LstAllF.Width - 192 - 32
                CmdSearch.Left = LstAllF.Width - CmdSearch.Width
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmTTMP Resize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TTMPResize  " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmTTMP_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            MouseWait()
            If OKTTMP Then
                ' Stored as "width,height,left,top".
                vLayout = Me.Width.ToString & "," & Me.Height.ToString & "," & Me.Left.ToString & "," & Me.Top.ToString
                StoreParameter(myUserID, "TTMPLayout", vLayout, "")
            End If
            MDIMsg("", "")
            TTMPColSeqMemorize()
            'patch du chgt de layout
            If (tabRad = "OBSE" Or tabRad = "SITE") And wTTMPSeqbefore <> "" Then wTTMPSeq = wTTMPSeqbefore
            StoreParameter(myUserID, tabRad & "TTMPSeq", wTTMPSeq, "")
            StoreParameter(myUserID, tabRad & "TTMPWidths", wTTMPWidths, "")
            If tTTMP IsNot Nothing Then
                tTTMP.Clear()
                tTTMP.Dispose()
                tTTMP = Nothing
            End If
            fTTMP = Nothing
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmTTMP TTMPClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TTMPClosed  " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CboPages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboPages.SelectedIndexChanged
        If blockedEvent Then Exit Sub
        Dim wpt As String = CboPages.Text
        ' Skips the first five characters and reads the leading number, so "Page 3" gives 3; text
        ' with no digits gives 0.
        Dim i As Integer = CInt(Val(Mid(wpt, 6, Len(wpt) - 5)))
        TTMPMake(i)
    End Sub

End Class
