' Declares the form class's component container, a large set of private Integer, Double, Bitmap,
' string, list and data fields, a constructor that builds the controls, and a Dispose override
' that frees the container before the base form.
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Resources
Imports ImageMagick

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmDOCU
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private iclick As Integer
    Private xclick As Integer
    Private yclick As Integer
    Private nlines As Integer
    Private imax As Integer
    Private itopmax As Integer
    Private dalW As Integer
    Private dalH As Integer
    Private ileft As Integer
    Private itop As Integer
    Private ileft0 As Integer
    Private itop0 As Integer
    Private picW As Integer
    Private picH As Integer
    Private icur As Integer
    Private icurmin As Integer
    Private icurmax As Integer
    Private loc As New Point
    Private locdown As New Point
    Private locup As New Point
    ''' <summary>
    ''' The bound 10000 is the upper index, so this holds 10001 Bitmap slots (0 to 10000), all
    ''' Nothing until assigned.
    ''' </summary>
    Private ima(10000) As Bitmap
    Private speed As Double
    Private deltaY As Double
    Private dmove As Double
    Private dshift As Double
    Private vscfactor As Double
    Private imacell As Bitmap
    Private imaclick As Bitmap
    Private imacelldocu As Bitmap
    Private imaclickdocu As Bitmap
    Private imaNotfound As Bitmap
    Private imaOtherdoc As Bitmap
    Private thbnotfound As Bitmap
    Private viewname As String
    Private clickedtextbox As String
    Private vkeyID As String
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so they can be added to or counted without a
    ''' null check.
    ''' </summary>
    Private lAllDid0 As New List(Of String)
    Private lAllDid As New List(Of String)
    Private iWPosition As Integer
    Private iFra0Height As Integer
    Private nStrips As Integer
    Private kontTrigger As Integer
    Private blockedEvent As Boolean
    Private nrecords As Integer
    ''' <summary>
    ''' One As clause types all four names as Integer, each starting at 0.
    ''' </summary>
    Private currentRix, addedID, maxRix, currentID As Integer
    Private nameField, latestvID As String
    Private flag, currentName, currentTabRad As String
    Private sSQL As String
    Private colSeq As String
    Private selectClause, fromClause, whereClause As String
    Private extractClause, orderClause As String
    Private start, elapsed As Double
    Private X, Y As Integer
    Private newpoint As New Point
    Private allcolSeqDOCU As String
    Private tUtil As New DataTable
    Private dvUtil As DataView
    ''' <summary>
    ''' Unlike tUtil, tName and the views are Nothing until assigned.
    ''' </summary>
    Private tName As DataTable
    Private dv, dvName As DataView
    Private currentTabRec As DataRow
    Private selectedCateg As String
    Private extractSelected As String
    ''' <summary>
    ''' Field initializers run before the constructor body, so ModStart.gscaleFactor is read once
    ''' per form instance, before InitializeComponent.
    ''' </summary>
    Private scaleF As Single = ModStart.gscaleFactor
    Private docuLoadPath As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose (disposing True), not from the
            ' finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is disposed even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
