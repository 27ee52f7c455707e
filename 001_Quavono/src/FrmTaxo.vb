Imports System.Runtime.InteropServices
Imports System.Web
Imports C1.Win.C1List
Imports EO.WebEngine
Imports EO.WebEngine.BrowserOptions
Imports EO.WebBrowser.DOM
Imports Quavono.utilities2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TxtRan As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents PicTaxo As PictureBox
    Friend WithEvents TimWebDocs As Timer
    Friend WithEvents TxtGBIF As TextBox

    Dim colSeqRepo As String       'Columns seq +order by à extraire de l'historique
    Dim textBefore As String       'Détection suppression dans Combo (Dbx_TextChanged)(pas utilisée)
    Dim iWPosition As Integer          'Prépositionnement pour montée/baisse rideau formulaire
    Dim iFra0Height As Integer         'Hauteur rideau Form
    Dim nStrips As Integer
    Dim kontTrigger As Integer     'Crée un délai avant acceptation du trigger (à préciser)
    Dim tabRad As String           'Tableau de stockage des valeurs "verbatim"
    Dim oldTrigger As String       'Valeur combo précédente
    Dim blockedEvent As Boolean    'Bloque les évènements combo
    Dim synMode As Boolean
    Dim justLoaded As Boolean      'Tricheries de Click et Index_Change
    ''' <summary>
    ''' As a class field this starts at 0 until code assigns it. Checks against it only hold once it
    ''' has been set.
    ''' </summary>
    Dim recycleBinID As Integer    '13 = bac de recyclage
    Dim anyCategID As Integer      'SelectMarked Global stockant la catégorie sélectionnée en fin de boucle 

    ''' <summary>
    ''' Row indexes here start at 0 like the C1List rows. An index of 0 is a real first row, not a
    ''' sign that nothing is selected.
    ''' </summary>
    Dim currentRix As Integer              'Row Index courant du DBList
    Dim addedID As Integer              'dernier ID créé ou modifié par F2
    Dim maxRix As Integer                  'Row Index maximal du DBList
    Dim iMarking As Integer    'Marquage pour extraction RST à extraire
    Dim iUnMarking As Integer    'Demarquage pour extraction RST
    Dim iMarked As Integer       'DblList FirstMarkedRowIndex (selectonly=multiextended)
    Dim nchildren As Integer          'Nbre d'enfants à extraire du treeV
    Dim nrecords As Integer
    Dim iLimit As Integer
    Dim sGroup As String   'Récupération nom groupe après extraction BD
    Dim sPcole As String   'Récupération Pcole
    Dim sSQL As String         '(passage direct de from-where à résultats)
    Dim flag As String
    Dim nameField As String      'Nom du champ NAME à extraire
    ''' <summary>
    ''' These clause strings start as Nothing. VB's &amp; operator treats Nothing as an empty
    ''' string, but calling a String method on one before it is set throws.
    ''' </summary>
    Dim selectClause As String
    Dim fromClause As String
    Dim whereClause As String
    Dim extractClause As String
    Dim orderClause As String
    Dim extractSelected As String
    Dim criterList As String       'objects sent for a filling list procedure
    Dim whereList As String    'Works as a default for DblList extraction
    Dim clauseInError As Boolean
    Dim ncolseq As Integer
    Dim selectColSeq As String     'Colonnes montrées sur le dblview
    Dim orderColSeq As String
    Dim recordedSelectColSeq As String     'Colonnes montrées sur le dblview
    Dim recordedOrderColSeq As String
    Dim recordedQueryFile As String
    Dim prevTop As Integer      'For moving Fra0
    Dim prevLeft As Integer
    Dim prevHeight As Integer
    Dim X As Integer
    Dim Y As Integer
    Dim tNdat As DataTable
    Dim tIDs As DataTable
    Dim tSrce As DataTable     'récupérer le ID source à partir du nom de la source
    Dim dvName As DataView
    Dim dvDesc As DataView
    Dim dvParentName As DataView
    Dim dvSrce As DataView
    ''' <summary>
    ''' lIDs stays Nothing until a List is created for it, so calling Add before that throws.
    ''' </summary>
    Dim lIDs As List(Of Integer)
    Dim ilast As Integer
    Dim currentTreeID As Integer
    ''' <summary>
    ''' In VB both names take the As clause, so justOneTotalN and justOneID are both String, and
    ''' both are Nothing until assigned.
    ''' </summary>
    Dim justOneTotalN, justOneID As String
    Dim OKrecursive As Boolean
    Dim autoExpand As Boolean
    Dim downWards As Boolean
    Dim justOneRecord As Boolean
    Dim currentSynonymID As Integer
    Dim currentParentID As Integer
    Dim selectedCategID As Integer
    Dim currentVernacul As String
    Dim currentVali As String
    Dim currentTaxNorm As String
    Dim tPsch As DataTable
    Dim taxoPsch As String
    Dim protectTT As String
    Dim currentRefespCdnom As String
    Dim dochtm As String
    Dim lAllTaxoRan As List(Of Integer)
    Dim lAllTaxoVali As List(Of Integer)
    Dim lAllTaxoProt As List(Of String)


    ''' <summary>
    ''' These are auto-implemented Public properties with no checks and no change notice. Any caller
    ''' can set them without the form reacting, so callers must refresh the display themselves.
    ''' </summary>
    Property currentID As Integer
    Property currentCategID As Integer
    Property currentName As String
    ''' <summary>
    ''' A DataTable is a reference type, so the caller and this form share the same table. Rows
    ''' added or removed on either side are seen by both.
    ''' </summary>
    Property tTrigger As DataTable
    Property tName As DataTable
    Property selectSQL As String
    Property fromSQL As String
    Property whereSQL As String
    Property orderSQL As String
    Property wCriteria As String
    ''' <summary>
    ''' A DataRow is a reference into its table, not a copy. If that row is deleted from its table,
    ''' reading its fields throws, and changes made through this property show up in the table.
    ''' </summary>
    Property currentRec As DataRow
    ''' <summary>
    ''' A Boolean property starts as False until a caller sets it.
    ''' </summary>
    Property optionPrefilter As Boolean

End Class
