' Holds this form's per-instance fields, builds the form through InitializeComponent, and on
' Dispose releases its designer component container before the base form's own cleanup.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Npgsql
Imports MySql.Data.MySqlClient
Imports Renci.SshNet
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports ImageMagick
Imports ConversApi3
Imports EO.WebEngine
Imports EO.WebBrowser
Imports C1.Win.C1List
Partial Public Class FrmCOBS
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private yCriter(99) As String
    Private newpoint As New Point
    Private ExtraFld(999) As String
    Private fromwhereSQL0 As String = ""
    ''' <summary>
    ''' Copied once when the instance is created, so later changes to gscaleFactor do not affect
    ''' this form.
    ''' </summary>
    Private scaleF As Single = gscaleFactor
    Private nbrCobs As String = "0"

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
