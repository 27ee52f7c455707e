' Opens and lays out a companion map window, and turns some combo boxes into multi-value pickers.
' AddMultiClick attaches three handlers to each qualifying combo. The enter and text-update
' handlers seed the shared textBefore field, and the selection handler appends the chosen item to
' it and writes it back. The remaining handlers only set shared flags or tags.
Imports System.Runtime.InteropServices

Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Windows.Forms

Imports System.Drawing.Drawing2D
Imports C1.C1Excel
Imports System.Data.SqlClient

Imports System.Management
Imports Microsoft.Win32

Imports LidorSystems.IntegralUI

Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    Private Sub CmdGoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGoom.Click
        gOKGoomSite = "True" : gOKGoomObse = "False" : gOKGoomCobs = "False"
        Me.Left = 0 : Me.Top = 0

        ' The window is created once, and only when ConnectionIsActive. Otherwise the method
        ' returns before any layout, because fGOOM would still be Nothing.
        If fGOOM Is Nothing Then
            If ConnectionIsActive Then
                fGOOM = New FrmGOOM
                If UCase(gOKGoomSep) = "FALSE" Then
                    fGOOM.MdiParent = fMDI
                End If
                fGOOM.Show()
            Else
                MsgBox("Vous devez être connecté à Internet pour utiliser cette fonction !", vbExclamation, "ERREUR")
                Exit Sub
            End If
        End If

        ' As an MDI child (gOKGoomSep "FALSE") the window starts at top 0 and loses 64 from its
        ' height; when separate it starts at 64 instead. In both cases it sits 4 pixels right of
        ' fSITE and fills the remaining width less 20.
        If UCase(gOKGoomSep) = "FALSE" Then
            fGOOM.Left = fSITE.Width + 4 : fGOOM.Top = 0
            fGOOM.Height = fMDI.Height - fGOOM.Top - 20 - 64
        Else
            fGOOM.Left = fSITE.Width + 4 : fGOOM.Top = 64
            fGOOM.Height = fMDI.Height - fGOOM.Top - 20
        End If
        fGOOM.Width = fMDI.Width - fGOOM.Left - 20

        fGOOM.BringToFront()

        itick = 0
        Stt.SetToolTip(fGOOM.PicCommand, "")

        With fGOOM.PicCommandD
            .Parent = fGOOM.FraCommand : .Top = 0 : .Left = 0 : .Visible = True : .BringToFront()
        End With

        fGOOM.PicCommand.Visible = False
    End Sub

    Private Sub AddMultiClick()
        Dim ctl As Object
        Dim xx As Integer

        For Each ctl In Fra0.Controls
            If ctl.Name Like "CboLD*" Then

                ' The index is the text after the 5-character prefix, so CboLD12 gives 12.
                xx = Val(Mid(ctl.Name, 6, Len(ctl.Name) - 5))

                ' Only choices whose ChoiName ends in "++" are wired; DropDown style makes their
                ' text editable.
                If ChoiName(xx) Like "*++" Then

                    With CType(ctl, ComboBox)
                        .DropDownStyle = ComboBoxStyle.DropDown
                        AddHandler .TextUpdate, AddressOf ComboTextBefore
                        AddHandler .Enter, AddressOf ComboEnterBefore
                        AddHandler .SelectedIndexChanged, AddressOf ComboMultiClick
                    End With

                End If

            End If
        Next

    End Sub

    Sub ComboTextBefore(sender As Object, e As EventArgs)
        Dim a As ComboBox = sender
        textBefore = a.Text
    End Sub

    Private Sub ComboEnterBefore(sender As Object, e As EventArgs)
        Dim a As ComboBox = sender
        ' An empty combo seeds "_" so every item is stored wrapped as "_item_" for the duplicate
        ' test.
        textBefore = If(a.Text = "", "_", a.Text)
    End Sub

    Sub ComboMultiClick(sender As Object, e As EventArgs)

        Dim c As ComboBox = sender

        If c.Text = "" Then
            textBefore = "_"
        Else
            If c.SelectedIndex > -1 Then
                Dim itemselected As String = c.Items(c.SelectedIndex).ToString

                ' For example, with textBefore "_A_", selecting B gives "_A_B_", and selecting A
                ' again leaves it unchanged.
                If InStr(textBefore, "_" & itemselected & "_") = 0 Then
                    textBefore = textBefore & itemselected & "_"
                End If
                ' BeginInvoke defers the write until the ComboBox has finished its own selection
                ' update, which would otherwise overwrite the text.
                Me.BeginInvoke(Sub() c.Text = textBefore)
            End If
        End If

    End Sub

    ''' <summary>
    ''' These set and clear the shared blockedEvent flag.
    ''' </summary>
    Sub BlockEvent()
        blockedEvent = True
    End Sub
    Sub DeblockEvent()
        blockedEvent = False
    End Sub

    ''' <summary>
    ''' This and TziCommand_Click record the clicked area in gEventQuidTag.
    ''' </summary>
    Private Sub FraPad_Click(sender As Object, e As EventArgs) Handles FraPad.Click
        gEventQuidTag = "PAD"
    End Sub

    Private Sub FrmSITE_MenuStart(sender As Object, e As EventArgs) Handles Me.MenuStart

    End Sub

    Private Sub TziCommand_Click(sender As Object, e As EventArgs) Handles TziCommand.Click
        gEventQuidTag = "INTERN"

    End Sub

End Class
