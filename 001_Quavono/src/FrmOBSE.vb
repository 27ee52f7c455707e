<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Components added to this container are disposed along with it, so non-visual parts such as
    ''' the timers and the tooltip get no separate cleanup when placed here.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CmdDelStrip As Button
    Friend WithEvents CmdBioSearch As HoverButton
    Friend WithEvents TimTtemp As Timer
    Friend WithEvents ChkAlreadyObs As CheckBox
    Friend WithEvents TimLDMulticr As Timer
    Friend WithEvents LblDirectLoc As Label
    Friend WithEvents ChkDirectLoc As CheckBox
    Friend WithEvents PicTaxo As PictureBox
    Friend WithEvents TimWebDocs As Timer

#Region "Declarations Areas"
    ''' <summary>
    ''' Dim at class level means Private. Until assigned, these fields hold 0, False or Nothing, so
    ''' a String here is Nothing rather than an empty string. Calling a String method on it before
    ''' the first assignment throws.
    ''' </summary>
    Dim colSeqRepo As String
    Dim textBefore As String

    ' utilisé pour stocker le nom du fichier de SIG à enregistrer tel quel ds Docs.
    'utilisé pour stocker le nom du fichier pour extraction des métadonnees exif
    Dim docuToRegister As String
    Dim docuExif As String

    Private vlistcateg As String ' catégories affichées par défaut dans le combo secundairerelv
    Dim currentLocation As String

    Dim currentGPXProj As String
    Dim iWPosition As Integer   'Utilisée pour positionner le panel WP sur le WP sélectionné, lors d'un passage en modif de fiche existante
    Dim iFra0Height As Integer
    Dim nStrips As Integer
    Dim kontTrigger As Integer  'Utilisé pour commander l'arrêt du multiclick (timer)
    Dim iLimit As Integer   'Limite d'interval Timer Multiclick
    Dim itick As Integer    'Traduction de iLimit en valeur Tic pour routine Timer.
    Dim tabRad As String 'Utilisé pour récup de la valeur "tab" d'un  radiobutton
    Dim oldTrigger As String    'Utilisé pour afficher le titre de la fiche en cours dans TimTimer
    Dim blockedEvent As Boolean 'Permet de bloquer/débloquer l'evènement Validated sur un champ (donnée requise) dans textLeave
    Dim tooMany As Boolean  'Permet de n'afficher qu'une seule fois le message "trop de sites dans le rayon... Modif ligne 4360
    Dim justLoaded As Boolean   'Utilisé pour ne faire l'update du Name que SI le champ a changé
    ''' <summary>
    ''' Starts at 0, so a count read before the first load reports no records rather than failing.
    ''' </summary>
    Dim nrecords As Integer
    Dim recycleBinID As Integer 'stocke l'ID de la poubelle ds DefCategs
    Dim anyCategID As Integer   'stocke l'ID de la catégorie "*** Any ***" utilisée pour stocker les synonymes
    Dim currentCategID As Integer   'Techniquement, c'est le parent du currentTaxoCatID mais pour correspondre à la size VAR(6) de celle-ci, nous certifions ici que c'est aussi la catégorie en cours. (choix du parent dans DefCategs)
    Dim currentTaxoCatID As Integer
    Dim addedID As Integer  'Utilisée par DBaddNewOBSE pour retourner la cle du nouvel OBSE créé
    Dim maxRix As Integer
    Dim iMarking As Integer    'Utilisée par MarkAllToOne et textmark, fixe à 4 (Evènement marked de modif de ligne) qu'il faudra debloquer pour eviter mise à 2 inopinee
    Dim iUnMarking As Integer    'Utilisée par MarkAllToOne et textmark, fixe à 1 (Evènement marked de modif de ligne) qu'il faudra debloquer pour eviter mise à 2 inopinee
    Dim iMarked As Integer  'Utilisée pour marquer les imports Aut ds vgrid
    Dim nameField As String

    Dim selectClause As String
    Dim fromClause As String
    Dim whereClause As String
    Dim extractClause As String
    Dim orderClause As String
    Dim vselSQLTList0 As String
    Dim SQLSList0 As String
    Dim vsel0 As String 'Utilisée pour la construction de vwhere0

    Dim currentZPID As Integer
    Dim currentName As String

    Dim extractSelected As String
    Dim dupString As String
    Dim currentLmodDath As String


    'Fonctions Criteres(Hérité de VB6)
    Dim yCriter As String()    'yCriter va contenir SearchCriteria splitted
    ''' <summary>
    ''' Nothing until a value is assigned. Code that appends to it or measures its length must
    ''' handle that case first.
    ''' </summary>
    Dim criterlist As String
    Dim whereList As String
    Dim clauseInError As Boolean
    Dim ncolseq As Integer
    Dim orderColSeq As String
    Dim recordedSelectColSeq As String
    Dim recordedOrderColSeq As String
    Dim recordedQueryFile As String

    Private prevTop As Integer      'Utilisé pour repositionner Vgrid à la position verticale prédédente du user
    Private prevLeft As Integer     'Utilisée pour sauvegarder la position horizontale de la FraView avant escamotage
    Private prevHeight As Integer       'Utilisée pour sauvegarder la hauteur de la FraView avant escamotage


    Private X As Integer            'Utilisés pour sauvegarder toute position de la Fra0
    Private Y As Integer            'idem
    ''' <summary>
    ''' Point is a value type, so assigning it stores a copy. Changing the copy later does not move
    ''' any control.
    ''' </summary>
    Private newpoint As System.Drawing.Point 'idem

    Dim colSeqSrce2 As String
    ''' <summary>
    ''' These tables are Nothing until filled. Any binding or row access made before loading throws
    ''' rather than showing an empty list.
    ''' </summary>
    Dim tIDs As DataTable
    Dim tNdat As DataTable
    Dim tRelv As DataTable
    Dim tDetm As DataTable
    Dim tTaxo As DataTable
    Dim tTaxoPcole As DataTable
    ''' <summary>
    ''' The list must be created before the first Add. Declaring it only reserves the reference.
    ''' </summary>
    Dim lIDs As List(Of Int32)

    ''' <summary>
    ''' A DataView filters and sorts its table without copying it. Rows edited through a view change
    ''' the underlying table, and every other view over the same table sees the change.
    ''' </summary>
    Dim dvName As DataView
    Dim dvDesc As DataView
    Dim dvTaxo As DataView
    Dim dvRelv As DataView
    Dim dvSite As DataView
    Dim dvHabi As DataView
    Dim dvObsv As DataView
    Dim dvDetm As DataView
    Dim dvWaypoint As DataView

    Dim idMultiClick As Integer  'Utilisée pour difference SPar/SHab quand EvHabi+/- on DBuHabi.SelectedValueChanged
    Dim iObseTList As Integer   'Utilisée pour SortComboValue de CboTList
    Dim iOBSESList As Integer   'Utilisée pour SortComboValue de CboSList

    Dim selectedSiteCategRix As Integer 'Utilisée pour récup de l'index de la categ du site sélectionné ds DbuHabi
    Dim importFromTaxo As Object    'Contient le nom de la table d'où sont importés les champs Taxo, Relv, Detm, Obsv
    Dim colSeqObsv As String
    Dim colSeqDetm As String
    Dim colSeqHabi2 As String
    Dim colSeqRelv2 As String
    Dim colSeqSite2 As String
    Dim colSeqObsv2 As String
    Dim colSeqDetm2 As String
    Dim colSeqTaxo2 As String
    Dim carGrid As String

    Dim taxoField As String 'Utilisé pour import nom suite renseignement nom latin ou vernaculaire
    Dim habiField As String  'Utilisé pour import nom suite renseignement du nom ou code habitat

    Dim justOneTotalN As String 'Utilisée par DBaddNewObse et DBModifOBSE pour retourner cle unique
    Dim justOneID As String 'Idem
    Dim chainMulticr As String  'Utilisée par DBAddNewObse et DBModifOBSE
    Dim habiCategID As Integer
    Dim iMulticr As Integer 'utilisé pour faire effet "d'Oreille" au combo multicr (manque de visibilité)
    Dim obsvHeight As Integer   'Utilisé pour retailler la largeur de Vgrid et faire apparaitre la colonne "VIS" si call par courriel affichage et impression
    Dim justOneRecord As Boolean
    Dim obseQuit As Boolean 'Sert à empêcher le & [VIS] de apparaitre ds les extracts

    Dim currentTaxoName As String '(Accessed for XM generation)
    Dim currentRelvID As Integer
    Dim currentRelvName As String
    Dim currentSiteName As String

    Dim currentHabiID As Integer
    Dim currentHabiName As String
    Dim multiHabi As String

    Dim currentObsvID As Integer
    Dim currentObsvName As String
    Dim currentDetmID As Integer
    Dim currentDetmName As String
    Dim currentVali As String
    Dim currentSPcole As String
    Dim currentTaxNorm As String
    Dim currentMNHN As String

    Dim selectedTaxoRix As Integer
    Dim selectedTaxoName As String

    Dim selectedRelvID As Integer
    Dim selectedRelvRix As Integer
    Dim selectedRelvName As String

    Dim selectedSiteRix As Integer
    Dim selectedSiteName As String

    Dim selectedHabiID As Integer
    Dim selectedHabiRix As Integer

    Dim selectedObsvID As Integer
    Dim selectedObsvRix As Integer
    Dim selectedObsvName As String
    Dim selectedDetmID As Integer
    Dim selectedDetmRix As Integer
    Dim selectedDetmName As String
    Dim selectedCategID As Integer
    Dim selectedSPcole As String
    Dim selectedVali As String
    Dim vconc1 As String
    Dim vconc2 As String
    Dim fromwhereSQL0 As String
    Dim whereSQLBefore As String
    Dim selectedPSCAID As Integer
    Dim selectedPSCACtlname As String

    Dim currentRefespCdnom As String
    Dim dochtm As String

    ''' <summary>
    ''' Single is a value type, so the scale factor is copied once when the form is constructed, and
    ''' later changes to gscaleFactor do not reach this form.
    ''' </summary>
    Dim scaleF As Single = gscaleFactor
    ''' <summary>
    ''' Nothing until created. Adding to it or reading it before then throws.
    ''' </summary>
    Dim textbeforeLst As List(Of String)
    Dim pscaKont As Integer

    ''' <summary>
    ''' These drag fields start at 0 for each new form instance. State from an earlier drag is kept
    ''' only until they are reassigned.
    ''' </summary>
    Dim OKDrag As Integer
    Dim dragging As Integer
    Dim startX As Integer
    Dim startY As Integer
    Dim startLeft As Integer
    Dim startTop As Integer
    Dim iLeftSelected As Integer
    Dim iTopSelected As Integer

    Dim draggedStrip As String
    Dim draggedControls As String   'Sert dans InstaLabels à récupérer la liste des controls à instancier
    Dim newCanvas As String
    Dim removedStrips As String     'Contient la liste des strips à effacer dans BD ds SaveDragBoard
    Dim removedControls As String
    ''' <summary>
    ''' Declared without WithEvents, so Handles clauses cannot target this panel. Any event on it
    ''' needs AddHandler and a matching RemoveHandler, or handlers pile up each time a new panel is
    ''' assigned.
    ''' </summary>
    Dim FraDrag As Panel    'Sert dans SaveBoard à récup du nom du panel
    Dim loc As Object   'Sert à récupérer la position de la souris dans le Sub CmdImportCoor_MouseDown pour autoriser ou non le show
    ''' <summary>
    ''' Nothing until loaded. Layout code that reads it must run after the load.
    ''' </summary>
    Dim tCanv As DataTable

    ''' <summary>
    ''' Starts False for each new form instance.
    ''' </summary>
    Dim GoomWasClicked As Boolean

    ''' <summary>
    ''' Also declared without WithEvents, so its events reach handlers only through AddHandler.
    ''' Reassigning it leaves those handlers attached to the previous combo unless they are removed
    ''' first.
    ''' </summary>
    Dim CboLDMulti As ComboBox  'Utilisée dans multi- m- leave et resize
#End Region    ' Declarations Areas

End Class
