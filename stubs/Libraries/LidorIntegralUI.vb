' Stand-in for LidorSystems IntegralUI (Lists.TreeView, Lists.TreeNode, styles and event arguments),
' a library no package registry serves. The tree is a WinForms TreeView shown in the control's
' ContentPanel; AfterSelect and BeforeExpand are raised when the user (or the code) selects or
' expands a node, with the IntegralUI node in e.Object.
Imports System.ComponentModel

Namespace Global.LidorSystems.IntegralUI

    Public Class ObjectEventArgs
        Inherits EventArgs

        Public ReadOnly Property [Object] As Object

        Public Sub New(ByVal obj As Object)
            [Object] = obj
        End Sub
    End Class

    ' Cancel = True stops the expansion.
    Public Class ObjectCancelEventArgs
        Inherits CancelEventArgs

        Public ReadOnly Property [Object] As Object

        Public Sub New(ByVal obj As Object)
            [Object] = obj
        End Sub
    End Class

End Namespace

Namespace Global.LidorSystems.IntegralUI.Style

    Public Enum FillStyle
        SolidColor
    End Enum

    Public Enum VisualStyle
        System
    End Enum

End Namespace

Namespace Global.LidorSystems.IntegralUI.Lists.Style

    Public Class ListItemColorStyle
        Public Property BackColor As Color = Color.Empty
        Public Property BackFadeColor As Color = Color.Empty
        Public Property FillStyle As Global.LidorSystems.IntegralUI.Style.FillStyle
    End Class

End Namespace

Namespace Global.LidorSystems.IntegralUI.Lists

    ' Key, Image and SelectedImage come on top of the WinForms node (Text, Name, Tag, Nodes,
    ' Expand, ExpandAll, Remove).
    Public Class TreeNode
        Inherits System.Windows.Forms.TreeNode

        Public Property Key As String = ""
        ''' <summary>
        ''' Image and SelectedImage are drawn only once ShowImages has put them in the tree's
        ''' ImageList, which happens in ResumeUpdate, UpdateLayout and when the parent node expands,
        ''' whereas IntegralUI shows a node's image as soon as it is set.
        ''' </summary>
        Public Property Image As Image
        Public Property SelectedImage As Image

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub
    End Class

    Public Class TreeView
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly tree As New System.Windows.Forms.TreeView
        Private ReadOnly treeImages As New ImageList
        Private ReadOnly imageIndexes As New Dictionary(Of Image, Integer)
        Private ReadOnly selNodes As New List(Of TreeNode)

        Public Event AfterSelect(ByVal sender As Object, ByVal e As ObjectEventArgs)
        Public Event BeforeExpand(ByVal sender As Object, ByVal e As ObjectCancelEventArgs)

        Public ReadOnly Property ContentPanel As New Panel
        ''' <summary>
        ''' These three styles, NodeSpacing and VisualStyle are only stored; of them this stub reads
        ''' just SelectedNodeStyle.BackColor, and only to colour a multiple selection, whereas
        ''' IntegralUI uses them to draw the nodes.
        ''' </summary>
        Public Property FocusedNodeStyle As Style.ListItemColorStyle
        Public Property HoverNodeStyle As Style.ListItemColorStyle
        Public Property SelectedNodeStyle As Style.ListItemColorStyle
        Public Property NodeSpacing As Integer
        Public Property SelectionMode As SelectionMode = SelectionMode.One
        Public Property VisualStyle As Global.LidorSystems.IntegralUI.Style.VisualStyle

        Public Sub New()
            tree.Dock = DockStyle.Fill
            tree.BorderStyle = BorderStyle.None
            tree.HideSelection = False
            treeImages.ColorDepth = ColorDepth.Depth32Bit
            tree.ImageList = treeImages
            ContentPanel.Dock = DockStyle.Fill
            ContentPanel.Controls.Add(tree)
            Controls.Add(ContentPanel)
            AddHandler tree.BeforeExpand, AddressOf Tree_BeforeExpand
            AddHandler tree.AfterSelect, AddressOf Tree_AfterSelect
        End Sub

        Public ReadOnly Property Nodes As System.Windows.Forms.TreeNodeCollection
            Get
                Return tree.Nodes
            End Get
        End Property

        ' Nodes removed from the tree since they were selected drop out of the selection.
        Public ReadOnly Property SelectedNodes As List(Of TreeNode)
            Get
                selNodes.RemoveAll(Function(n) n.TreeView IsNot tree)
                Return selNodes
            End Get
        End Property

        Public Property Indent As Integer
            Get
                Return tree.Indent
            End Get
            Set(ByVal value As Integer)
                tree.Indent = value
            End Set
        End Property

        Public Property ShowRootLines As Boolean
            Get
                Return tree.ShowRootLines
            End Get
            Set(ByVal value As Boolean)
                tree.ShowRootLines = value
            End Set
        End Property

        Public Sub SuspendUpdate()
            tree.BeginUpdate()
        End Sub

        Public Sub ResumeUpdate()
            ShowImages(tree.Nodes)
            tree.EndUpdate()
        End Sub

        Public Sub UpdateLayout()
            ShowImages(tree.Nodes)
            PerformLayout()
            tree.Invalidate()
        End Sub

        Public Sub ExpandAll()
            tree.ExpandAll()
        End Sub

        ' The WinForms tree draws images from its ImageList: each node's Image/SelectedImage is put
        ' there once and the node gets its index.
        Private Sub ShowImages(ByVal nodes As System.Windows.Forms.TreeNodeCollection)
            For Each n As System.Windows.Forms.TreeNode In nodes
                Dim ln As TreeNode = TryCast(n, TreeNode)
                If ln IsNot Nothing AndAlso ln.Image IsNot Nothing Then
                    ln.ImageIndex = ImageIndexOf(ln.Image)
                    ln.SelectedImageIndex = ImageIndexOf(If(ln.SelectedImage, ln.Image))
                End If
                ShowImages(n.Nodes)
            Next
        End Sub

        Private Function ImageIndexOf(ByVal img As Image) As Integer
            If Not imageIndexes.ContainsKey(img) Then
                If treeImages.Images.Count = 0 Then treeImages.ImageSize = img.Size
                treeImages.Images.Add(img)
                imageIndexes(img) = treeImages.Images.Count - 1
            End If
            Return imageIndexes(img)
        End Function

        Private Sub Tree_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
            Dim args As New ObjectCancelEventArgs(e.Node)
            RaiseEvent BeforeExpand(Me, args)
            e.Cancel = args.Cancel
            ShowImages(e.Node.Nodes)
        End Sub

        ' With SelectionMode MultiSimple or MultiExtended, Ctrl+click adds the node to the selection
        ' (shown in SelectedNodeStyle.BackColor); any other selection replaces it.
        Private Sub Tree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
            Dim node As TreeNode = TryCast(e.Node, TreeNode)
            Dim multi As Boolean = (SelectionMode = SelectionMode.MultiSimple Or SelectionMode = SelectionMode.MultiExtended) _
                                   And (Control.ModifierKeys And Keys.Control) = Keys.Control
            If Not multi Then
                For Each n As TreeNode In selNodes
                    n.BackColor = Color.Empty
                Next
                selNodes.Clear()
            End If
            If node IsNot Nothing AndAlso Not selNodes.Contains(node) Then selNodes.Add(node)
            If multi Then
                For Each n As TreeNode In selNodes
                    n.BackColor = If(SelectedNodeStyle Is Nothing OrElse SelectedNodeStyle.BackColor.IsEmpty, SystemColors.ControlLight, SelectedNodeStyle.BackColor)
                Next
            End If
            RaiseEvent AfterSelect(Me, New ObjectEventArgs(e.Node))
        End Sub

        ' Nothing is deferred during designer initialisation.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
