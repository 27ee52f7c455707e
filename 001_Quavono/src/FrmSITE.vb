Option Strict Off
Option Explicit On

Imports System.Management
Imports Npgsql
Imports MySql.Data.MySqlClient
Imports C1.Win.C1List


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RadToLLFld As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadFromLLClip As System.Windows.Forms.RadioButton
    Friend WithEvents RadFromCarClip As System.Windows.Forms.RadioButton
    Friend WithEvents RadFromCarFld As System.Windows.Forms.RadioButton
    Friend WithEvents RadFromLLFld As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PicDocu As System.Windows.Forms.PictureBox
    Friend WithEvents CmdDeleteMarq As Quavono.HoverButton
    Friend WithEvents CmdGoom As Quavono.HoverButton
    Friend WithEvents CmdImportCoor2 As Quavono.HoverButton
    Friend WithEvents CmdImportCoor As Quavono.HoverButton
    Friend WithEvents FraLine As PanelPlus
    Friend WithEvents TxtColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtThickness As System.Windows.Forms.TextBox
    Friend WithEvents DiaColor As System.Windows.Forms.ColorDialog
    Friend WithEvents CmdSIG As Quavono.HoverButton
    Friend WithEvents DiaOpen As System.Windows.Forms.OpenFileDialog

#Region "Variables declaration"
    Private colSeqRepo As String 'as the column sequence string like Break1|Column3|Bucket6...and so on
    Private textBefore As String 'as the text before modification in the TextBox objects in the Fields Panel (used to check if there was a change in the record field values)
    Private currentLocation As String 'as the current working directory (for whatever file-related initiatives)
    Private currentGPXProj As String 'as the current GPX file path that is being converted to a Zentadex / gdb
    Private iWPosition As Integer 'as the current Scroll Field Panel vertical scroll bar position
    Private iFra0Height As Integer 'as the current Fields Panel height in Pixels
    Private nStrips As Integer 'a counter for the number of current "strips" in the Category file tree to load (to estimate which elements are in the visible range

    Private kontTrigger As Integer 'a switch to detect when changing a combo-box option
    Private itick As Integer 'a switch based on a counter only for the purpose of identifying the upwards or downwards directions when the scroll bar position is changed by code (as the scroll bar value change by code does not trigger the ValueChanged event)
    Private tabRad As String 'as the class string used to identify the types of record per category (like Bien or Positions, Geology etc.)
    Private oldTrigger As String

    ''' <summary>
    ''' All three start as False, so every guarded handler runs until code sets its switch to True.
    ''' A switch left True after an exception keeps those handlers silent.
    ''' </summary>
    Private blockedEvent, tooMany, justLoaded As Boolean 'as switches to de-activate the event code when a particular event is triggered by some other code at the moment of execution
    ''' <summary>
    ''' These four are all Integer and start at 0 until assigned. A 0 in any of them is therefore
    ''' indistinguishable from an explicitly stored 0.
    ''' </summary>
    Private nrecords, recycleBinID, anyCategID, currentRix As Integer 'as the current record number counter, Recycle bin ID #, Any ID # but with no specific Category
    Private addedID, maxRix, iMarking, iUnMarking, iMarked, iLimit As Integer 'as a record number counter when adding new record and the maximum number of records for a particular Category, Record #, AutoIncrement #)
    ''' <summary>
    ''' Every name in this list is a String and starts as Nothing. Concatenating Nothing with &amp;
    ''' yields the other operand, so an unset clause silently drops out of a built statement instead
    ''' of raising an error. For example, "SELECT a" &amp; Nothing gives "SELECT a".
    ''' </summary>
    Private sGroup, sPcole, sSQL, nameField, selectClause, fromClause, whereClause, extractClause, orderClause, currentLmodDath As String 'as the current group and sub-group for the current category, the current SQL request string element for parts like the Select, From, Where, etc.
    Private extractSelected As String 'as the selected extract from the Category file, if applicable (the name of the extract, not the SQL clauses)
    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until a ReDim runs. Reading its
    ''' Length or an element before then throws NullReferenceException. A plain ReDim also discards
    ''' any earlier contents unless Preserve is used.
    ''' </summary>
    Private yCriter() As String 'as the string table that handles the SQL Where clauses
    Private criterlist, whereList As String 'as the complete Where Clause string
    Private clauseInError As Boolean 'as a switch to signal that at least one Where clause was in error (the corresponding Extract button color is changed)
    Private directLoad As Boolean 'as a switch for the direct (no extract) category files loading

    Private ncolseq As Integer 'a counter for the total # of fields for this specific category
    Private selectColSeq, orderColSeq As String 'as the fields select clause (ColSeq column from the Base table) and Sort Clause (OrderSeq columns from the *%Attrib sub-table)
    Private recordedSelectColSeq, recordedOrderColSeq, recordedQueryFile As String 'the same thing but as their "saved" version in the repository column and the corresponding QUERYFILE value from the sub-table

    Private colSeqHabi2 As String

    ''' <summary>
    ''' This is a String, so comparisons with other strings are textual. With Option Strict Off,
    ''' assigning it to a numeric variable converts at run time and throws InvalidCastException on
    ''' non-numeric text.
    ''' </summary>
    Private carGrid As String 'a value from 1 to 6 for the local Campagne and Grille value (to compose a pseudo-unique number for the Category number id (CategID)

    Private prevTop, prevLeft, prevHeight As Integer 'as the saved Top and Left to temporarily save the GUI position before running another form and require its return (like for instance the Campaign duplication module)
    Private X, Y As Integer 'as the actual X and Y coordinates in twips
    ''' <summary>
    ''' Point is a structure, so assigning it copies X and Y. Changing a copy never moves the
    ''' original, and an unset value is (0, 0).
    ''' </summary>
    Private newpoint As Drawing.Point 'as a temporary point object (made of X and Y) to move the cursor over the Category file tree
#End Region

#Region " Tables, Dataview objects "
    ''' <summary>
    ''' The three tables are Nothing until first filled. Any member access before loading throws
    ''' NullReferenceException.
    ''' </summary>
    Private tIDs, tNdat, tParent As DataTable 'holds the IDs list for the current category and the current Where clauses as composite tables format with some joined fields from other tables, too... (Ndat_XXXXXX/Bien_XXXXXX/%Attrib1...-4)
    ''' <summary>
    ''' A DataView is a live view over its table, so rows added to or removed from that table appear
    ''' in the view without rebuilding it. If the table itself is replaced by a new instance, the
    ''' view keeps pointing at the old table until it is recreated or its Table is reset.
    ''' </summary>
    Private dvName, dvDesc, dvIDSite, dvParent, dvParentName, dvHabi, dvWaypoint As DataView 'as the Dataview objects for the individual fields content searches
    Private habiField As String 'as the string containing the list of comma-separated field name for the default habitat category

    Private habiCategID As Integer 'as the ID# for this category (the "Bien_%" table current suffix)

    Private currentParentID As Integer 'the current Parent ID for the directly parental categID in a child category
    Private currentParentCategID As Integer 'the current Parent Category number
    Private currentParentName As String 'the current Parent's Name value

    Private currentHabiID As Integer 'the current Habitat ID
    Private currentHabiName As String 'the current Habitat Name

    Private currentSiteLat, currentSiteLon As String 'as the current coordinates (Lat/Lon) for the current Site

    Private currentSiteCar As String 'the current Site's Campagne

    Private selectedParentID As Integer 'as the parent ID selected from the DbuParent dropdown list field
    Private selectedParentCategID As Integer 'the selected Parent Category number
    Private selectedParentRix As Integer 'the selected Parent's record number in the Parent table
    Private selectedParentName As String 'the selected Parent's Name value

    Private selectedHabiID As Integer 'as the selected habitat ID
    Private selectedHabiRix As Integer 'as the selected habitat Record number in its corresponding category table
    Private selectedHabiName As String 'as the selected habitat name

    Private selectedCategID As Integer 'as the selected Category for a combo-box dropdown event

#End Region

#Region "Functional events variables"

    ''' <summary>
    ''' Both values are Strings, so they compare as text when compared with each other. "10" sorts
    ''' before "9", so a numeric comparison needs a conversion first.
    ''' </summary>
    Private justOneTotalN, justOneID As String 'as the total # of records for a single token-based search
    Private justOneRecord As Boolean 'as the switch to get the "All" option or a single record only

    Private ilast As Integer 'to check whether a new record was saved

    Private currentTreeID As Integer 'as the current element in the Site tree

    Private OKrecursive As Boolean 'as a switch to handle non-recursive events
    Private autoExpand As Boolean 'as a switch to handle non-expanding events (used in the identification of the current element in the tree

    Private downWards As Boolean 'as the sort way inside the Site tree

    Private fromwhereSQL0 As String 'the yet unchanged FROM-WHERE sub-clauses for the current SQL string statement
#End Region

#Region "MapInfo-related items"
    ''' <summary>
    ''' Dim at class level is Private, the same as the declarations above. Single keeps about seven
    ''' significant digits, which limits the precision of this scale factor.
    ''' </summary>
    Dim scaleF As Single 'the scale factor for the geoprocessing on-the-fly target
    Dim lineColor, lineThickness As Integer 'as the color and thickness values to respectively set the line color and thickness for the datum corner marker and the Project boundary line itself
#End Region
#Region "Public properties"

    ''' <summary>
    ''' This is an auto-implemented property with no validation: any caller holding the form can set
    ''' it. It starts at 0, as does currentCategID.
    ''' </summary>
    Public Property currentID As Integer

    Public Property currentCategID As Integer

    Public Property currentName As String

    ''' <summary>
    ''' A DataRow stays tied to the table it came from. If that row is deleted, reading its values
    ''' throws DeletedRowInaccessibleException. If the table is reloaded into new rows, this
    ''' reference still points at the old row.
    ''' </summary>
    Public Property currentRec As DataRow

    ''' <summary>
    ''' The getter returns the table reference itself, so a caller that modifies it changes the
    ''' table this form uses.
    ''' </summary>
    Public Property tName As DataTable

    ''' <summary>
    ''' These four start as Nothing. Joining them with &amp; lets any unset part drop out of the
    ''' text, as with the private clause strings above.
    ''' </summary>
    Public Property selectSQL As String

    Public Property fromSQL As String

    Public Property whereSQL As String

    Public Property orderSQL As String

    Public Property wCriteria As String

    Public Property tTrigger As DataTable

    Public Property flag As String

    ''' <summary>
    ''' This starts as False, so prefiltering is off unless a caller sets it.
    ''' </summary>
    Public Property optionPrefilter As Boolean

#End Region

End Class
