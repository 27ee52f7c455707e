Partial Public Class FrmCONF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Affiche la configuration de la boîte CbcControl du module CbcForm pour le cas de
    ''' déclenchement trigval : réglages SYS_TRIG du cas (parmi les cas de la boîte) et description
    ''' SYS_DESC de la donnée. La liste des boîtes du module est refaite.
    ''' </summary>
    Private Sub Initialize(ByVal trigval As String)
        Dim dvCtl As DataView
        Dim drDesc() As DataRow
        Dim sFilter As String
        Dim i As Integer

        Try
            vTabRad = CbcForm.Text
            vBoxName = CbcControl.Text
            currentTrigval = trigval

            ' Boîtes configurables du module.
            sFilter = "T_FORM = '" & Replace(vTabRad, "'", "''") & "'"
            dvCtl = New DataView(tAllTrig, sFilter, "T_CONTROL", DataViewRowState.CurrentRows)
            CbcControl.Items.Clear()
            For Each rCtl As DataRow In dvCtl.ToTable(True, "T_CONTROL").Rows
                CbcControl.Items.Add(SnN(rCtl("T_CONTROL")))
            Next
            CbcControl.Text = vBoxName

            ' Cas de déclenchement de la boîte, positionnés sur trigval (le premier sinon).
            sFilter = sFilter & " AND T_CONTROL = '" & Replace(vBoxName, "'", "''") & "'"
            tConfTrig = New DataView(tAllTrig, sFilter, "T_TRIGVAL", DataViewRowState.CurrentRows).ToTable
            dvname = tConfTrig.DefaultView
            dvname.Sort = "T_TRIGVAL"
            maxRix = dvname.Count - 1
            currentRix = 0
            For i = 0 To maxRix
                If SnN(dvname(i)("T_TRIGVAL")) = trigval Then
                    currentRix = i
                    Exit For
                End If
            Next i

            LblCount.Text = dvname.Count.ToString
            If dvname.Count > 0 Then
                LblNo.Text = (currentRix + 1).ToString
                With dvname(currentRix)
                    ' Le libellé du cas vient de la liste des cas (guTrigval / guTrigvalLibel).
                    i = Array.IndexOf(guTrigval, SnN(.Item("T_TRIGVAL")))
                    If i > -1 Then TxiCase.Text = guTrigvalLibel(i) Else TxiCase.Text = SnN(.Item("T_TRIGVAL"))
                    TxiList.Text = SnN(.Item("T_LIST"))
                    TxiCaption.Text = SnN(.Item("T_CAPTION"))
                    TxiTooltip.Text = SnN(.Item("T_TOOLTIP"))
                    TxiMandat.Text = SnN(.Item("T_MANDAT"))
                    TxiDefault.Text = SnN(.Item("T_DEFAULT"))
                    TxiInvis.Text = SnN(.Item("T_INVIS"))
                    TxiDisabl.Text = SnN(.Item("T_DISABL"))
                    TxiLayout.Text = SnN(.Item("T_LAYOUT"))
                    TxiEvent.Text = SnN(.Item("T_EVENT"))
                    TxiTrigobj.Text = SnN(.Item("T_TRIGOBJ"))
                End With
            Else
                LblNo.Text = "0"
                For Each tb As TextBox In {TxiCase, TxiList, TxiCaption, TxiTooltip, TxiMandat, TxiDefault, TxiInvis, TxiDisabl, TxiLayout, TxiEvent, TxiTrigobj}
                    tb.Text = ""
                Next
            End If

            ' Description de la donnée liée à la boîte.
            drDesc = tAllDesc.Select("D_FORM = '" & Replace(vTabRad, "'", "''") & "' AND D_CONTROL = '" & Replace(vBoxName, "'", "''") & "'")
            If drDesc.Length > 0 Then
                TxiField.Text = SnN(drDesc(0)("D_FIELD"))
                TxiDefi.Text = SnN(drDesc(0)("D_DEFI"))
                TxiProcess.Text = SnN(drDesc(0)("D_PROCESS"))
                TxiTab.Text = SnN(drDesc(0)("D_TAB"))
                TxiUpdate.Text = SnN(drDesc(0)("D_UPDATE"))
                TxiExtract.Text = SnN(drDesc(0)("D_EXTRACT"))
            Else
                For Each tb As TextBox In {TxiField, TxiDefi, TxiProcess, TxiTab, TxiUpdate, TxiExtract}
                    tb.Text = ""
                Next
            End If

            flag = "READY"
            EditMode(False)
            CmdCanvas.Enabled = (vTabRad = "OBSE" And vBoxName = "_Canevas")

        Catch ex As Exception
            exMsg = ErrExplain("FrmCONF Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Relit les cas de déclenchement et remplit la liste des superprotocoles installés (cas
    ''' "ZZZ" + nom), gardée aussi dans existingSPcoles.
    ''' </summary>
    Private Sub SPcoleRefresh()
        Dim t As Integer

        TrigvalIdentify()
        existingSPcoles = ""
        CboSPcole.Items.Clear()
        For t = 0 To guTrigval.Length - 1
            If Mid(guTrigval(t), 1, 3) = "ZZZ" Then
                CboSPcole.Items.Add(Mid(guTrigval(t), 4))
                existingSPcoles = existingSPcoles & Mid(guTrigval(t), 4) & ","
            End If
        Next t
    End Sub

End Class
