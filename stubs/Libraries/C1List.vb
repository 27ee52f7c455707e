' Stand-in for ComponentOne C1.Win.C1List (C1Combo, C1List and their column, style and event types):
' the rows of a DataView shown in columns, built on WinForms. The rows are drawn by the owner in a
' ListBox, with a header strip (ColumnHeaders) and a footer strip (ColumnFooters, clicked: ColFootClick)
' around it; C1Combo shows that list in a drop-down under its edit box.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.C1.Win.C1List

    ''' <summary>
    ''' Only None and Single exist in this stub, and any style other than None draws one plain line
    ''' under the row; ComponentOne's LineStyleEnum has further styles such as double, raised and
    ''' inset lines.
    ''' </summary>
    Public Enum LineStyleEnum
        None
        [Single]
    End Enum

    Public Enum AlignHorzEnum
        Near
        Center
        Far
    End Enum

    Public Enum DropdownPositionEnum
        Auto
        AbsoluteRightAlign
        LeftDown
        LeftCustom
        RightCustom
        ScreenRight
        ScreenLeftScreenBottom
    End Enum

    Public Enum SelectionModeEnum
        CheckBox
        Extended
        SingleExtended
    End Enum

    ''' <summary>
    ''' Only colours, font and horizontal alignment are kept here; ComponentOne's Style also has
    ''' vertical alignment, borders, text wrapping and more, which this stub neither stores nor
    ''' draws.
    ''' </summary>
    Public Class Style
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property HorizontalAlignment As AlignHorzEnum
        Public Property Font As Font
    End Class

    Public Class GridLines
        Public Property Style As LineStyleEnum
        Public Property Color As Color = SystemColors.ControlDark
    End Class

    Public Class FetchRowStyleEventArgs
        Inherits EventArgs
        Public Sub New(row As Integer, cellStyle As Style)
            Me.Row = row
            Me.CellStyle = cellStyle
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property CellStyle As Style
    End Class

    Public Class ColEventArgs
        Inherits EventArgs
        Public Sub New(colIndex As Integer)
            Me.ColIndex = colIndex
        End Sub
        Public ReadOnly Property ColIndex As Integer
    End Class

    Public Delegate Sub FetchRowStyleEventHandler(sender As Object, e As FetchRowStyleEventArgs)
    Public Delegate Sub ColEventHandler(sender As Object, e As ColEventArgs)

    ' Une colonne de la vue liée.
    Public Class C1DataColumn
        Friend ReadOnly Grid As ListGrid

        Friend Sub New(grid As ListGrid, field As String)
            Me.Grid = grid
            DataField = field
        End Sub

        Public Property DataField As String

        Public Property FooterText As String
            Get
                Return _footerText
            End Get
            Set(value As String)
                _footerText = value
                Grid.Redraw()
            End Set
        End Property
        Private _footerText As String = ""

        Public Function CellValue(row As Integer) As Object
            Return Grid.View(row)(DataField)
        End Function
    End Class

    Public Class C1DataColumnCollection
        Inherits Collection(Of C1DataColumn)

        Default Public Overloads ReadOnly Property Item(name As String) As C1DataColumn
            Get
                For Each c As C1DataColumn In Me
                    If String.Equals(c.DataField, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property
    End Class

    ' La présentation d'une colonne dans la liste.
    Public Class C1DisplayColumn
        Friend Sub New(dataColumn As C1DataColumn)
            Me.DataColumn = dataColumn
        End Sub

        Public ReadOnly Property DataColumn As C1DataColumn
        Public ReadOnly Property Style As New Style
        Public Property AllowSizing As Boolean = True

        Public ReadOnly Property Name As String
            Get
                Return DataColumn.DataField
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                DataColumn.Grid.Redraw()
            End Set
        End Property
        Private _visible As Boolean = True

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                DataColumn.Grid.Redraw()
            End Set
        End Property
        Private _width As Integer = 100
    End Class

    Public Class C1DisplayColumnCollection
        Inherits Collection(Of C1DisplayColumn)

        Default Public Overloads ReadOnly Property Item(name As String) As C1DisplayColumn
            Get
                For Each c As C1DisplayColumn In Me
                    If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property
    End Class

    ' Une partie verticale de la liste (Splits(0)) ; nommée autrement que Split pour laisser à VB sa
    ' fonction Split.
    Public Class C1Split
        ''' <summary>
        ''' Only Splits(0) is ever read or drawn by the grid, so a split added to this collection
        ''' shows nothing, unlike ComponentOne, which shows each split as its own pane.
        ''' </summary>
        Public ReadOnly Property DisplayColumns As New C1DisplayColumnCollection
    End Class

    Public Class SplitCollection
        Inherits Collection(Of C1Split)
    End Class

    ''' <summary>
    ''' PreviewInfo and PrintInfo only hold values in this stub, which has no print or preview at
    ''' all, while ComponentOne drives its printing from them.
    ''' </summary>
    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class

    ' Le cœur commun : la vue liée, ses colonnes et leur dessin (en-têtes, lignes, pieds).
    Friend Class ListGrid
        Inherits Panel

        Friend ReadOnly List As New ListBox()
        Private ReadOnly header As New Panel()
        Private ReadOnly footer As New Panel()

        Friend View As DataView
        Friend ReadOnly Columns As New C1DataColumnCollection
        Friend ReadOnly Splits As New SplitCollection From {New C1Split()}
        Friend ReadOnly FooterStyle As New Style
        Friend ReadOnly SelectedStyle As New Style
        Friend ReadOnly RowDivider As New GridLines
        Friend Held As Boolean
        Friend FetchRowStyles As Boolean
        Friend CheckBoxes As Boolean
        Friend DeadAreaBackColor As Color
        ''' <summary>
        ''' Caption is stored but never drawn in this stub, whereas ComponentOne shows it in a
        ''' caption bar above the columns.
        ''' </summary>
        Friend Caption As String = ""

        Friend Event FetchRowStyle As FetchRowStyleEventHandler
        Friend Event ColFootClick As ColEventHandler

        Friend Sub New()
            List.DrawMode = DrawMode.OwnerDrawFixed
            List.IntegralHeight = False
            List.BorderStyle = BorderStyle.None
            List.Dock = DockStyle.Fill
            header.Dock = DockStyle.Top
            header.Visible = False
            footer.Dock = DockStyle.Bottom
            footer.Visible = False
            Controls.Add(List)
            Controls.Add(header)
            Controls.Add(footer)
            ItemHeight = 16
            AddHandler List.DrawItem, AddressOf DrawRow
            AddHandler header.Paint, AddressOf PaintHeader
            AddHandler footer.Paint, AddressOf PaintFooter
            AddHandler footer.MouseClick, AddressOf FooterClick
        End Sub

        Friend ReadOnly Property DisplayColumns As C1DisplayColumnCollection
            Get
                Return Splits(0).DisplayColumns
            End Get
        End Property

        Friend Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(value As String)
                _displayMember = value
                FillItems()
            End Set
        End Property
        Private _displayMember As String = ""

        Friend Property ItemHeight As Integer
            Get
                Return List.ItemHeight
            End Get
            Set(value As Integer)
                List.ItemHeight = value
                header.Height = value + 2
                footer.Height = value + 2
            End Set
        End Property

        Friend Property ColumnHeaders As Boolean
            Get
                Return header.Visible
            End Get
            Set(value As Boolean)
                header.Visible = value
            End Set
        End Property

        Friend Property ColumnFooters As Boolean
            Get
                Return footer.Visible
            End Get
            Set(value As Boolean)
                footer.Visible = value
            End Set
        End Property

        ' Lie la vue ; après HoldFields, les colonnes déjà réglées gardent leur présentation.
        Friend Sub Bind(dv As DataView)
            If View IsNot Nothing Then RemoveHandler View.ListChanged, AddressOf ViewChanged
            View = dv
            Dim old As New Dictionary(Of String, C1DisplayColumn)(StringComparer.OrdinalIgnoreCase)
            For Each c As C1DisplayColumn In DisplayColumns
                old(c.Name) = c
            Next
            Columns.Clear()
            DisplayColumns.Clear()
            If View IsNot Nothing Then
                AddHandler View.ListChanged, AddressOf ViewChanged
                For Each dc As DataColumn In View.Table.Columns
                    Dim c As C1DisplayColumn = Nothing
                    If Not (Held AndAlso old.TryGetValue(dc.ColumnName, c)) Then
                        c = New C1DisplayColumn(New C1DataColumn(Me, dc.ColumnName))
                    End If
                    Columns.Add(c.DataColumn)
                    DisplayColumns.Add(c)
                Next
            End If
            FillItems()
        End Sub

        Private Sub ViewChanged(sender As Object, e As ListChangedEventArgs)
            FillItems()
        End Sub

        Friend ReadOnly Property Count As Integer
            Get
                If View Is Nothing Then Return 0
                Return View.Count
            End Get
        End Property

        ' Texte affiché d'une ligne : la colonne DisplayMember, sinon la première.
        Friend Function RowText(row As Integer) As String
            If row < 0 OrElse row >= Count Then Return ""
            If _displayMember <> "" AndAlso View.Table.Columns.Contains(_displayMember) Then
                Return Convert.ToString(View(row)(_displayMember))
            End If
            If View.Table.Columns.Count = 0 Then Return ""
            Return Convert.ToString(View(row)(0))
        End Function

        Friend Sub FillItems()
            List.BeginUpdate()
            List.Items.Clear()
            For i As Integer = 0 To Count - 1
                List.Items.Add(RowText(i))
            Next
            List.EndUpdate()
        End Sub

        Friend Sub Redraw()
            List.Invalidate()
            header.Invalidate()
            footer.Invalidate()
        End Sub

        Private Shared Function TextFlags(align As AlignHorzEnum) As TextFormatFlags
            Dim f As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
            Select Case align
                Case AlignHorzEnum.Center : f = f Or TextFormatFlags.HorizontalCenter
                Case AlignHorzEnum.Far : f = f Or TextFormatFlags.Right
            End Select
            Return f
        End Function

        Private Function Pick(c As Color, fallback As Color) As Color
            If c.IsEmpty Then Return fallback
            Return c
        End Function

        Private Sub DrawRow(sender As Object, e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= Count Then Return
            Dim g As Graphics = e.Graphics
            Dim selected As Boolean = (e.State And DrawItemState.Selected) <> 0
            ' Style de ligne demandé au programme (FetchRowStyle), parti des valeurs de la liste.
            Dim rowStyle As New Style With {.Font = List.Font, .ForeColor = List.ForeColor, .BackColor = List.BackColor}
            If FetchRowStyles Then RaiseEvent FetchRowStyle(Me, New FetchRowStyleEventArgs(e.Index, rowStyle))
            Dim x As Integer = e.Bounds.X
            g.FillRectangle(New SolidBrush(Pick(DeadAreaBackColor, List.BackColor)), e.Bounds)
            If CheckBoxes Then
                Dim box As New Rectangle(x + 2, e.Bounds.Y + (e.Bounds.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(selected, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                x += 18
            End If
            For Each c As C1DisplayColumn In DisplayColumns
                If Not c.Visible Then Continue For
                Dim r As New Rectangle(x, e.Bounds.Y, c.Width, e.Bounds.Height)
                Dim font As Font = If(rowStyle.Font IsNot List.Font, rowStyle.Font, If(c.Style.Font, List.Font))
                Dim back As Color = If(rowStyle.BackColor <> List.BackColor, rowStyle.BackColor, Pick(c.Style.BackColor, List.BackColor))
                Dim fore As Color = If(rowStyle.ForeColor <> List.ForeColor, rowStyle.ForeColor, Pick(c.Style.ForeColor, List.ForeColor))
                If selected AndAlso Not CheckBoxes Then
                    back = Pick(SelectedStyle.BackColor, SystemColors.Highlight)
                    fore = Pick(SelectedStyle.ForeColor, SystemColors.HighlightText)
                End If
                g.FillRectangle(New SolidBrush(back), r)
                TextRenderer.DrawText(g, Convert.ToString(View(e.Index)(c.Name)), font, r, fore, TextFlags(c.Style.HorizontalAlignment))
                x += c.Width
            Next
            If RowDivider.Style <> LineStyleEnum.None Then
                g.DrawLine(New Pen(RowDivider.Color), e.Bounds.Left, e.Bounds.Bottom - 1, x, e.Bounds.Bottom - 1)
            End If
        End Sub

        ' En-têtes ou pieds : une case par colonne visible.
        Private Sub PaintStrip(g As Graphics, strip As Control, footers As Boolean)
            Dim x As Integer = If(CheckBoxes, 18, 0)
            For Each c As C1DisplayColumn In DisplayColumns
                If Not c.Visible Then Continue For
                Dim r As New Rectangle(x, 0, c.Width, strip.Height)
                If footers Then
                    g.FillRectangle(New SolidBrush(Pick(FooterStyle.BackColor, SystemColors.Control)), r)
                    TextRenderer.DrawText(g, c.DataColumn.FooterText, If(FooterStyle.Font, List.Font), r,
                                          Pick(FooterStyle.ForeColor, SystemColors.ControlText), TextFlags(FooterStyle.HorizontalAlignment))
                Else
                    g.FillRectangle(SystemBrushes.Control, r)
                    ' The header shows the bound field name, because this stub's columns have no
                    ' Caption of their own as ComponentOne's C1DataColumn does.
                    TextRenderer.DrawText(g, c.Name, List.Font, r, SystemColors.ControlText, TextFlags(AlignHorzEnum.Near))
                End If
                ControlPaint.DrawBorder3D(g, r, Border3DStyle.Etched)
                x += c.Width
            Next
        End Sub

        Private Sub PaintHeader(sender As Object, e As PaintEventArgs)
            PaintStrip(e.Graphics, header, False)
        End Sub

        Private Sub PaintFooter(sender As Object, e As PaintEventArgs)
            PaintStrip(e.Graphics, footer, True)
        End Sub

        ' Rang (dans Columns) de la colonne sous le pied cliqué, -1 hors des colonnes.
        Private Sub FooterClick(sender As Object, e As MouseEventArgs)
            Dim x As Integer = If(CheckBoxes, 18, 0)
            Dim index As Integer = -1
            For Each c As C1DisplayColumn In DisplayColumns
                If Not c.Visible Then Continue For
                If e.X >= x AndAlso e.X < x + c.Width Then index = Columns.IndexOf(c.DataColumn) : Exit For
                x += c.Width
            Next
            RaiseEvent ColFootClick(Me, New ColEventArgs(index))
        End Sub
    End Class

    ' Liste à plusieurs colonnes, sélection multiple (cases à cocher en mode CheckBox).
    Public Class C1List
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly grid As New ListGrid()
        Private _dataSource As Object
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Extended
        Private current As Integer = -1

        Public Sub New()
            grid.Dock = DockStyle.Fill
            grid.List.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
            Controls.Add(grid)
            AddHandler grid.List.MouseDown, AddressOf ListMouseDown
            AddHandler grid.List.Click, Sub(s, e) OnClick(e)
            AddHandler grid.List.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler grid.List.KeyPress, Sub(s, e) OnKeyPress(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                ' Any DataSource other than a DataView or Nothing throws an InvalidCastException
                ' here, while ComponentOne also binds a DataTable and other list sources.
                grid.Bind(CType(value, DataView))
                current = -1
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return grid.DisplayMember
            End Get
            Set(value As String)
                grid.DisplayMember = value
            End Set
        End Property

        Public Property SelectionMode As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(value As SelectionModeEnum)
                _selectionMode = value
                grid.CheckBoxes = (value = SelectionModeEnum.CheckBox)
                grid.List.SelectionMode = If(grid.CheckBoxes, System.Windows.Forms.SelectionMode.MultiSimple, System.Windows.Forms.SelectionMode.MultiExtended)
                grid.Redraw()
            End Set
        End Property

        ' Ligne courante : y aller la sélectionne et la fait voir.
        Public Property Bookmark As Integer
            Get
                Return current
            End Get
            Set(value As Integer)
                current = value
                If value >= 0 AndAlso value < grid.Count Then
                    grid.List.SetSelected(value, True)
                    grid.List.TopIndex = value
                End If
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return Bookmark
            End Get
            Set(value As Integer)
                Bookmark = value
            End Set
        End Property

        Public ReadOnly Property SelectedIndices As ListBox.SelectedIndexCollection
            Get
                Return grid.List.SelectedIndices
            End Get
        End Property

        Private Sub ListMouseDown(sender As Object, e As MouseEventArgs)
            Dim i As Integer = grid.List.IndexFromPoint(e.Location)
            If i >= 0 Then current = i
        End Sub

        Public Sub SetSelected(index As Integer, value As Boolean)
            If index >= 0 AndAlso index < grid.Count Then grid.List.SetSelected(index, value)
        End Sub

        ' Première ligne dont le texte affiché commence par s (sans égard à la casse), sinon -1.
        Public Function FindString(s As String) As Integer
            For i As Integer = 0 To grid.Count - 1
                If grid.RowText(i).StartsWith(s, StringComparison.CurrentCultureIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Function GetItemText(row As Integer, column As String) As String
            Return Convert.ToString(grid.View(row)(column))
        End Function

        Public Sub HoldFields()
            grid.Held = True
        End Sub

        Public ReadOnly Property Splits As SplitCollection
            Get
                Return grid.Splits
            End Get
        End Property

        Public ReadOnly Property RowDivider As GridLines
            Get
                Return grid.RowDivider
            End Get
        End Property

        Public Property Caption As String
            Get
                Return grid.Caption
            End Get
            Set(value As String)
                grid.Caption = value
            End Set
        End Property

        Public Property ColumnHeaders As Boolean
            Get
                Return grid.ColumnHeaders
            End Get
            Set(value As Boolean)
                grid.ColumnHeaders = value
            End Set
        End Property

        Public Property ItemHeight As Integer
            Get
                Return grid.ItemHeight
            End Get
            Set(value As Integer)
                grid.ItemHeight = value
            End Set
        End Property

        Public Property DeadAreaBackColor As Color
            Get
                Return grid.DeadAreaBackColor
            End Get
            Set(value As Color)
                grid.DeadAreaBackColor = value
                grid.Redraw()
            End Set
        End Property

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            grid.List.Font = Font
        End Sub

        ''' <summary>
        ''' These properties are only stored and nothing in this stub reads them, whereas
        ''' ComponentOne acts on them, for example for column dragging, incremental search timing
        ''' and splitting AddItem strings.
        ''' </summary>
        Public Property ShowHeaderCheckBox As Boolean
        Public Property AllowColMove As Boolean = True
        Public Property AllowColSelect As Boolean = True
        Public Property MatchEntryTimeout As Long = 2000
        Public Property AddItemSeparator As Char = ";"c
        Public Property RowSubDividerColor As Color
        Public Property PropBag As String
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo
    End Class

    ' Boîte d'édition et liste déroulante à plusieurs colonnes ; SelectedValue est la valeur de la colonne
    ' ValueMember de la ligne choisie.
    Public Class C1Combo
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly editor As New TextBox()
        Private ReadOnly grid As New ListGrid()
        Private ReadOnly popup As New ToolStripDropDown()
        Private _dataSource As Object
        Private _valueMember As String = ""
        Private _borderStyle As BorderStyle = BorderStyle.Fixed3D
        Private index As Integer = -1
        Private lastValue As Object
        Private settingText As Boolean
        Private typed As Boolean
        Private Const ButtonWidth As Integer = 17

        Public Event SelectedValueChanged As EventHandler
        Public Event FetchRowStyle As FetchRowStyleEventHandler
        Public Event ColFootClick As ColEventHandler
        ' Texte modifié par la saisie de l'utilisateur (pas par le programme).
        Public Event Change As EventHandler
        Private handingFocus As Boolean

        Public Sub New()
            editor.BorderStyle = BorderStyle.None
            Controls.Add(editor)
            popup.AutoSize = False
            popup.Padding = Padding.Empty
            Dim host As New ToolStripControlHost(grid) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty, .ControlAlign = ContentAlignment.TopLeft}
            popup.Items.Add(host)
            grid.List.SelectionMode = System.Windows.Forms.SelectionMode.One
            Size = New Size(121, 21)
            AddHandler editor.Click, Sub(s, e) OnClick(e)
            AddHandler editor.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler editor.KeyPress, AddressOf EditorKeyPress
            AddHandler editor.KeyDown, AddressOf EditorKeyDown
            AddHandler editor.TextChanged, AddressOf EditorTextChanged
            ' Le focus est dans la zone d'édition : la quitter, c'est quitter la liste.
            AddHandler editor.LostFocus, Sub(s, e) OnLostFocus(e)
            AddHandler grid.List.MouseUp, AddressOf ListMouseUp
            AddHandler grid.List.KeyDown, AddressOf ListKeyDown
            AddHandler grid.FetchRowStyle, Sub(s, e) RaiseEvent FetchRowStyle(Me, e)
            AddHandler grid.ColFootClick, Sub(s, e) RaiseEvent ColFootClick(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                ' As in C1List, only a DataView or Nothing can be bound here; ComponentOne also
                ' accepts a DataTable and other list sources.
                grid.Bind(CType(value, DataView))
                ' Comme une liaison de données : la première ligne devient la ligne choisie.
                index = If(grid.Count > 0, 0, -1)
                ShowSelection()
                lastValue = SelectedValue
                OnSelectedValueChanged(EventArgs.Empty)
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return grid.DisplayMember
            End Get
            Set(value As String)
                grid.DisplayMember = value
                ShowSelection()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(value As String)
                _valueMember = value
                CheckValueChanged()
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return index
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= grid.Count Then Return
                Dim changed As Boolean = (value <> index)
                index = value
                ShowSelection()
                If changed Then
                    lastValue = SelectedValue
                    OnSelectedValueChanged(EventArgs.Empty)
                Else
                    CheckValueChanged()
                End If
            End Set
        End Property

        Public Property SelectedValue As Object
            Get
                If index < 0 OrElse index >= grid.Count OrElse _valueMember = "" Then Return Nothing
                Return grid.View(index)(_valueMember)
            End Get
            Set(value As Object)
                For i As Integer = 0 To grid.Count - 1
                    If Equals(grid.View(i)(_valueMember), value) Then SelectedIndex = i : Return
                Next
                SelectedIndex = -1
            End Set
        End Property

        Protected Overridable Sub OnSelectedValueChanged(e As EventArgs)
            RaiseEvent SelectedValueChanged(Me, e)
        End Sub

        Private Sub CheckValueChanged()
            Dim v As Object = SelectedValue
            If Not Equals(v, lastValue) Then
                lastValue = v
                OnSelectedValueChanged(EventArgs.Empty)
            End If
        End Sub

        ' Le texte de la ligne choisie dans la boîte, la ligne marquée dans la liste.
        Private Sub ShowSelection()
            SetEditorText(grid.RowText(index))
            If index < grid.List.Items.Count Then grid.List.SelectedIndex = index
        End Sub

        Private Sub SetEditorText(s As String)
            settingText = True
            editor.Text = s
            settingText = False
        End Sub

        Public Overrides Property Text As String
            Get
                Return editor.Text
            End Get
            Set(value As String)
                SetEditorText(value)
            End Set
        End Property

        Public ReadOnly Property Columns As C1DataColumnCollection
            Get
                Return grid.Columns
            End Get
        End Property

        Public ReadOnly Property Splits As SplitCollection
            Get
                Return grid.Splits
            End Get
        End Property

        Public Sub HoldFields()
            grid.Held = True
        End Sub

        Public Property DroppedDown As Boolean
            Get
                Return popup.Visible
            End Get
            Set(value As Boolean)
                If value = popup.Visible Then Return
                If value Then
                    Dim rows As Integer = Math.Max(1, Math.Min(grid.Count, MaxDropDownItems))
                    Dim h As Integer = rows * grid.ItemHeight + 2
                    If grid.ColumnHeaders Then h += grid.ItemHeight + 2
                    If grid.ColumnFooters Then h += grid.ItemHeight + 2
                    Dim w As Integer = If(DropDownWidth > 0, DropDownWidth, Width)
                    grid.Size = New Size(w, h)
                    popup.Items(0).Size = grid.Size
                    popup.Size = grid.Size
                    If index >= 0 AndAlso index < grid.List.Items.Count Then grid.List.SelectedIndex = index
                    ' The list always opens right under the combo's left edge, whatever
                    ' DropdownPosition says, unlike ComponentOne, where that property chooses
                    ' where the list drops.
                    popup.Show(Me, New Point(0, Height))
                    editor.Focus()
                Else
                    popup.Close()
                    editor.Focus()
                End If
            End Set
        End Property

        ' Choix d'une ligne dans la liste déroulante : à la souris, ou Entrée.
        Private Sub ListMouseUp(sender As Object, e As MouseEventArgs)
            Dim i As Integer = grid.List.IndexFromPoint(e.Location)
            If i >= 0 Then
                DroppedDown = False
                SelectedIndex = i
            End If
        End Sub

        Private Sub ListKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter AndAlso grid.List.SelectedIndex >= 0 Then
                Dim i As Integer = grid.List.SelectedIndex
                DroppedDown = False
                SelectedIndex = i
            ElseIf e.KeyCode = Keys.Escape Then
                DroppedDown = False
            End If
        End Sub

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            OnKeyDown(e)
            If e.Handled Then Return
            If e.KeyCode = Keys.F4 OrElse (e.Alt AndAlso e.KeyCode = Keys.Down) Then
                DroppedDown = Not DroppedDown
                e.Handled = True
            ElseIf e.KeyCode = Keys.Down AndAlso index < grid.Count - 1 Then
                SelectedIndex = index + 1
                e.Handled = True
            ElseIf e.KeyCode = Keys.Up AndAlso index > 0 Then
                SelectedIndex = index - 1
                e.Handled = True
            End If
        End Sub

        Private Sub EditorKeyPress(sender As Object, e As KeyPressEventArgs)
            OnKeyPress(e)
            ' Un gestionnaire qui met KeyChar à Chr(0) retire la touche.
            If e.KeyChar = Chr(0) Then e.Handled = True
            typed = Not e.Handled AndAlso Not Char.IsControl(e.KeyChar)
        End Sub

        ' Autocomplétion : la première ligne dont le texte commence par la frappe devient la ligne
        ' choisie, la fin de son texte sélectionnée pour être remplacée par la frappe suivante.
        Private Sub EditorTextChanged(sender As Object, e As EventArgs)
            OnTextChanged(e)
            If Not settingText Then RaiseEvent Change(Me, e)
            If settingText OrElse Not typed Then Return
            typed = False
            If Not AutoCompletion Then Return
            Dim s As String = editor.Text
            For i As Integer = 0 To grid.Count - 1
                Dim t As String = grid.RowText(i)
                If s <> "" AndAlso t.StartsWith(s, StringComparison.CurrentCultureIgnoreCase) Then
                    SelectedIndex = i
                    SetEditorText(t)
                    editor.Select(s.Length, t.Length - s.Length)
                    Exit For
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.X >= Width - ButtonWidth - 2 Then DroppedDown = Not DroppedDown
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            handingFocus = True
            editor.Focus()
            handingFocus = False
        End Sub

        ' Le passage du focus à la zone d'édition n'est pas une sortie de la liste.
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            If Not handingFocus Then MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            editor.SetBounds(3, Math.Max(2, (Height - editor.Height) \ 2), Math.Max(0, Width - ButtonWidth - 5), editor.Height)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(editor.BackColor)
            Select Case _borderStyle
                Case BorderStyle.Fixed3D : ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken)
                Case BorderStyle.FixedSingle : ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.WindowFrame, ButtonBorderStyle.Solid)
            End Select
            ControlPaint.DrawComboButton(e.Graphics, New Rectangle(Width - ButtonWidth - 2, 2, ButtonWidth, Height - 4),
                                         If(Enabled, ButtonState.Normal, ButtonState.Inactive))
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            grid.Font = Font
            grid.List.Font = Font
        End Sub

        Public Property EditorFont As Font
            Get
                Return editor.Font
            End Get
            Set(value As Font)
                editor.Font = value
                PerformLayout()
            End Set
        End Property

        Public Property EditorBackColor As Color
            Get
                Return editor.BackColor
            End Get
            Set(value As Color)
                editor.BackColor = value
                Invalidate()
            End Set
        End Property

        Public Property EditorForeColor As Color
            Get
                Return editor.ForeColor
            End Get
            Set(value As Color)
                editor.ForeColor = value
            End Set
        End Property

        Public Property BorderStyle As BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyle)
                _borderStyle = value
                Invalidate()
            End Set
        End Property

        Public Property MaxLength As Integer
            Get
                Return editor.MaxLength
            End Get
            Set(value As Integer)
                editor.MaxLength = value
            End Set
        End Property

        Public Property CharacterCasing As CharacterCasing
            Get
                Return editor.CharacterCasing
            End Get
            Set(value As CharacterCasing)
                editor.CharacterCasing = value
            End Set
        End Property

        Public Property SelectionStart As Integer
            Get
                Return editor.SelectionStart
            End Get
            Set(value As Integer)
                editor.SelectionStart = value
            End Set
        End Property

        Public Property SelectionLength As Integer
            Get
                Return editor.SelectionLength
            End Get
            Set(value As Integer)
                editor.SelectionLength = value
            End Set
        End Property

        Public Property MouseCursor As Cursor
            Get
                Return Cursor
            End Get
            Set(value As Cursor)
                Cursor = value
            End Set
        End Property

        Public Property ItemHeight As Integer
            Get
                Return grid.ItemHeight
            End Get
            Set(value As Integer)
                grid.ItemHeight = value
            End Set
        End Property

        Public Property Caption As String
            Get
                Return grid.Caption
            End Get
            Set(value As String)
                grid.Caption = value
            End Set
        End Property

        Public Property ColumnHeaders As Boolean
            Get
                Return grid.ColumnHeaders
            End Get
            Set(value As Boolean)
                grid.ColumnHeaders = value
            End Set
        End Property

        Public Property ColumnFooters As Boolean
            Get
                Return grid.ColumnFooters
            End Get
            Set(value As Boolean)
                grid.ColumnFooters = value
            End Set
        End Property

        Public Property FetchRowStyles As Boolean
            Get
                Return grid.FetchRowStyles
            End Get
            Set(value As Boolean)
                grid.FetchRowStyles = value
                grid.Redraw()
            End Set
        End Property

        Public Property DeadAreaBackColor As Color
            Get
                Return grid.DeadAreaBackColor
            End Get
            Set(value As Color)
                grid.DeadAreaBackColor = value
            End Set
        End Property

        Public ReadOnly Property FooterStyle As Style
            Get
                Return grid.FooterStyle
            End Get
        End Property

        Public ReadOnly Property SelectedStyle As Style
            Get
                Return grid.SelectedStyle
            End Get
        End Property

        Public ReadOnly Property RowDivider As GridLines
            Get
                Return grid.RowDivider
            End Get
        End Property

        Public Property DropDownWidth As Integer
        Public Property MaxDropDownItems As Short = 8
        Public Property AutoCompletion As Boolean
        ''' <summary>
        ''' MatchEntryTimeout, ContentHeight, AddItemSeparator, RowSubDividerColor, PropBag,
        ''' DropdownPosition and Images are only stored in this stub; ComponentOne uses them for
        ''' incremental search timing, edit height, AddItem splitting, drawing and list placement.
        ''' </summary>
        Public Property MatchEntryTimeout As Long = 2000
        Public Property ContentHeight As Integer
        Public Property AddItemSeparator As Char = ";"c
        Public Property RowSubDividerColor As Color
        Public Property PropBag As String
        Public Property DropdownPosition As DropdownPositionEnum
        Public ReadOnly Property Images As New List(Of Image)

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then popup.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
