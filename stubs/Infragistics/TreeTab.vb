' Stand-in for Infragistics UltraWinTree and UltraWinTabControl (not available here): the members
' the VB program calls, on top of the WinForms TreeView and TabControl.

Namespace Infragistics.Win.UltraWinTree

    Public Enum UltraTreeAction
        RecreateNodes = 0
    End Enum

    Public Class NodeEventArgs
        Inherits EventArgs
        Public ReadOnly TreeNode As UltraTreeNode
        Public Sub New(ByVal node As UltraTreeNode)
            TreeNode = node
        End Sub
    End Class

    Public Class SelectEventArgs
        Inherits EventArgs
        Public ReadOnly NewSelections As New List(Of UltraTreeNode)
    End Class

    ''' <summary>Nodes of a tree or of a node, found by key.</summary>
    Public Class TreeNodesCollection
        Implements IEnumerable
        Private ReadOnly mNodes As TreeNodeCollection
        Friend Sub New(ByVal nodes As TreeNodeCollection)
            mNodes = nodes
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return mNodes.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal key As String) As UltraTreeNode
            Get
                Return TryCast(mNodes(key), UltraTreeNode)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraTreeNode
            Get
                Return TryCast(mNodes(index), UltraTreeNode)
            End Get
        End Property
        Public Function Add(ByVal key As String, ByVal text As String) As UltraTreeNode
            If mNodes.ContainsKey(key) Then Throw New ArgumentException("Key already exists: " & key)
            Dim n As New UltraTreeNode(key, text)
            mNodes.Add(n)
            Return n
        End Function
        Public Function Add(ByVal node As UltraTreeNode) As UltraTreeNode
            mNodes.Add(node)
            node.ApplyPending()
            Return node
        End Function
        ''' <summary>A removed active node hands the activation to its previous sibling, else its parent.</summary>
        Public Sub Remove(ByVal node As TreeNode)
            Dim tree As TreeView = If(node.IsSelected, node.TreeView, Nothing)
            Dim nextActive As TreeNode = If(node.PrevNode, node.Parent)
            mNodes.Remove(node)
            If tree IsNot Nothing Then tree.SelectedNode = nextActive
        End Sub
        Public Sub Clear()
            mNodes.Clear()
        End Sub
        Public Function Exists(ByVal key As String) As Boolean
            Return mNodes.ContainsKey(key)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mNodes.GetEnumerator()
        End Function
    End Class

    Public Class UltraTreeNode
        Inherits TreeNode
        Private mPendingSelect As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal key As String, ByVal text As String)
            MyBase.New(text)
            Name = key
        End Sub
        Public Property Key() As String
            Get
                Return Name
            End Get
            Set(ByVal value As String)
                Name = value
            End Set
        End Property
        Public Shadows ReadOnly Property Nodes() As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes)
            End Get
        End Property
        Public Property Selected() As Boolean
            Get
                Return IsSelected
            End Get
            Set(ByVal value As Boolean)
                If TreeView Is Nothing Then
                    mPendingSelect = value
                ElseIf value Then
                    TreeView.SelectedNode = Me
                End If
            End Set
        End Property
        Public Property Expanded() As Boolean
            Get
                Return IsExpanded
            End Get
            Set(ByVal value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property
        Friend Sub ApplyPending()
            If mPendingSelect AndAlso TreeView IsNot Nothing Then TreeView.SelectedNode = Me
            mPendingSelect = False
        End Sub
    End Class

    Public Class UltraTree
        Inherits TreeView
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Public UseFlatMode As Infragistics.Win.DefaultableBoolean
        Public DisplayStyle As Infragistics.Win.EmbeddableElementDisplayStyle
        Public Shadows Event AfterSelect(ByVal sender As Object, ByVal e As SelectEventArgs)
        Public Event AfterActivate(ByVal sender As Object, ByVal e As NodeEventArgs)

        Public Shadows ReadOnly Property Nodes() As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes)
            End Get
        End Property
        Public Property ActiveNode() As UltraTreeNode
            Get
                Return TryCast(SelectedNode, UltraTreeNode)
            End Get
            Set(ByVal value As UltraTreeNode)
                If value IsNot SelectedNode Then SelectedNode = value
            End Set
        End Property
        ''' <summary>
        ''' The action argument and both flags are ignored. This stub only repaints, unlike the
        ''' library, which carries out the given action.
        ''' </summary>
        Public Sub PerformAction(ByVal action As UltraTreeAction, ByVal shift As Boolean, ByVal ctrl As Boolean)
            Refresh()
        End Sub
        ''' <summary>
        ''' Each WinForms selection raises both events with at most one node. If the node is not an
        ''' UltraTreeNode, AfterActivate gets Nothing and AfterSelect gets no selection. The
        ''' library's tree can report several selected nodes.
        ''' </summary>
        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            Dim n As UltraTreeNode = TryCast(e.Node, UltraTreeNode)
            RaiseEvent AfterActivate(Me, New NodeEventArgs(n))
            Dim s As New SelectEventArgs
            If n IsNot Nothing Then s.NewSelections.Add(n)
            RaiseEvent AfterSelect(Me, s)
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinTabControl

    Public Enum UltraTabControlStyle
        [Default] = 0
        Office2003 = 1
    End Enum

    Public Class TabPageMargins
        Public Top As Integer
        Public Bottom As Integer
        Public Left As Integer
        Public Right As Integer
    End Class

    Public Class UltraTab
        Public Key As String
        Public Text As String
        Public TabPage As UltraTabPageControl
        Public HotTrackAppearance As New Infragistics.Win.Appearance
        Public Sub New()
        End Sub
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
    End Class

    Public Class UltraTabsCollection
        Implements IEnumerable
        Friend Owner As UltraTabControl
        Private ReadOnly mList As New List(Of UltraTab)
        Public Sub AddRange(ByVal tabs() As UltraTab)
            For Each t As UltraTab In tabs
                mList.Add(t)
                ' Text reaches the page only here. Later changes to UltraTab.Text don't show on
                ' the tab, as they would in the library.
                If t.TabPage IsNot Nothing Then
                    t.TabPage.Text = t.Text
                    If Not Owner.TabPages.Contains(t.TabPage) Then Owner.TabPages.Add(t.TabPage)
                End If
            Next
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraTab
            Get
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    Public Class UltraTabPageControl
        Inherits TabPage
    End Class

    ''' <summary>Holds controls shown on every tab; here an unused page that is not shown.</summary>
    Public Class UltraTabSharedControlsPage
        Inherits TabPage
    End Class

    Public Class UltraTabControl
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Private ReadOnly mTabs As New UltraTabsCollection
        Public SharedControlsPage As UltraTabSharedControlsPage
        Public Style As UltraTabControlStyle
        Public ReadOnly TabPageMargins As New TabPageMargins
        Public UseFlatMode As Infragistics.Win.DefaultableBoolean
        Public Sub New()
            mTabs.Owner = Me
        End Sub
        Public ReadOnly Property Tabs() As UltraTabsCollection
            Get
                Return mTabs
            End Get
        End Property
        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is UltraTabSharedControlsPage Then
                SharedControlsPage = DirectCast(e.Control, UltraTabSharedControlsPage)
                BeginInvokeRemove(e.Control)
            End If
        End Sub
        Private Sub BeginInvokeRemove(ByVal c As Control)
            TabPages.Remove(DirectCast(c, TabPage))
        End Sub
    End Class
End Namespace
