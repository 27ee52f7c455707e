' Declares one part of a form class: the controls it holds, the fields that carry its state
' between event handlers, and three user32.dll functions bound through platform invoke. Only field
' and extern declarations appear here, and the Partial modifier lets other parts of the class add
' members.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports ImageMagick
Imports System.Web.HttpUtility
Imports C1.Win.C1SuperTooltip

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, handlers anywhere in the class can attach to
    ''' them with Handles clauses, and those handlers follow the field whenever a new control is
    ''' assigned to it.
    ''' </summary>
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents HoverButton1 As HoverButton
    Friend WithEvents CmdObse2 As HoverButton
    Friend WithEvents Label24 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents LblNObseSets As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents CboMarker As ComboBox
    Friend WithEvents CmdDelAll As HoverButton
    Friend WithEvents CmdDelLast As HoverButton
    Friend WithEvents CmdObse As HoverButton
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtLegend As TextBox
    Friend WithEvents LblNom As Label
    Friend WithEvents WebViewMap As EO.WebBrowser.WebView
    Friend WithEvents CmdGoomOK As PictureBox
    Friend WithEvents CmdGoomStop As PictureBox
    Friend WithEvents CboAddress As ComboBox
    Friend WithEvents CmdOpenPage As HoverButton
    Friend WithEvents Label25 As Label
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents ChkClipLatlon As CheckBox
    Friend WithEvents PicCorner As PictureBox
    Friend WithEvents WebMap As EO.WinForm.WebControl
    Friend WithEvents WebView1 As EO.WebBrowser.WebView
    Friend WithEvents PanelPlus2 As PanelPlus
    Friend WithEvents CmdSIG As HoverButton
    Friend WithEvents DiaOpen As OpenFileDialog
    Friend WithEvents TxtLibel As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents PicCommandD As PictureBox

    ''' <summary>
    ''' Plain Dim fields in a class are Private and start as zero, False, Nothing or an empty Point,
    ''' so the strings, tables, views and dictionary must be assigned before use.
    ''' </summary>
    Dim iWPosition As Integer
    Dim iFraWidth As Integer
    Dim iFraHeight As Integer
    Dim ncount As Integer
    Dim blockedEvent As Boolean
    Dim pageready As Boolean
    Dim loc As Point
    Dim pointlat As Double
    Dim pointlon As Double
    Dim obseToWeb As String
    Dim lastobseToWeb As String
    Dim obseLegend As String
    Dim lastobseLegend As String
    Dim pageSource As String
    Dim goomFlag As String
    Dim mapGrid As String
    Dim mapdatum As String
    Dim markerKey As String
    Dim vPublish As String
    Dim groupMode As String
    Dim obseMode As String
    Dim siteMode As String
    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer
    Dim nobseSets As Integer
    Dim tSite As DataTable
    Dim tObse As DataTable
    Dim dvsite As DataView
    Dim dvobse As DataView
    Dim dvcobs As DataView
    Dim iW As Integer
    Dim iH As Integer
    Dim iW0 As Integer
    Dim iH0 As Integer
    Dim vimage As String
    Dim selectedOverlay As String
    Dim scaleF As Single
    Dim linekey As String
    Dim linelat As String
    Dim linelon As String
    ''' <summary>
    ''' Each key appears at most once: Add with an existing key throws, while assigning through the
    ''' indexer replaces the value.
    ''' </summary>
    Dim coordlines As Dictionary(Of String, String)
    Friend WithEvents doc As HtmlDocument
    Friend WithEvents item As String

    ''' <summary>
    ''' Asks the window to draw itself into the given device context; nFlags of zero copies the
    ''' whole window, and on False the cause is readable through Marshal.GetLastWin32Error because
    ''' SetLastError is set.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function PrintWindow(ByVal hwnd As IntPtr, ByVal hdcBlt As IntPtr, ByVal nFlags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' Injects synthetic mouse input; dx and dy are relative moves unless the flags request
    ''' absolute coordinates.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="mouse_event")>
    Private Shared Sub mouse_event(ByVal dwFlags As UInteger, ByVal dx As UInteger, ByVal dy As UInteger, ByVal dwData As UInteger, ByVal dwExtraInfo As Integer)
    End Sub

    ''' <summary>
    ''' Returns a device context for the whole window, title bar and borders included, or
    ''' IntPtr.Zero on failure; each handle must be released with ReleaseDC.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Public Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
End Class
