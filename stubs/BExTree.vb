' Stand-in for com.sap.bi.et.common.BExTree: a table tree built on the WinForms TreeView. Each
' node carries one named item per column; the tree keeps its nodes in a 1-based list in the
' order they were added and in a key map.
Imports System.Collections.Generic

Namespace com.sap.bi.et.common.BExTree

    Public NotInheritable Class BExTreeConst
        Public Enum TreeAddType
            TreeLast
            TreeAfter
            taRoot
            taChild
            LastNode
            LastChild
        End Enum

        Public Enum TreeNodeType
            NodeBase
            NodeExpanded
            ntGeneric
            ntBoldText
            TreeNode
            Folder
        End Enum

        Public Enum BuildupMode
            Standard = 0
        End Enum

        Public Enum SelectionMode
            None = 0
            [Single] = 1
            Multiple = 2
        End Enum
    End Class

    Public Interface IBExTreeNode
        ReadOnly Property Items() As NBExTreeItems
        ReadOnly Property Key() As String
        Property IsFolder() As Boolean
        ReadOnly Property ObjType() As String
        Property Selected() As Boolean
        Property Expanded() As Boolean
        Property ForceExpander() As Boolean
        ReadOnly Property Parent() As IBExTreeNode
        ReadOnly Property Children() As List(Of IBExTreeNode)
        Property Text() As String
        Sub Remove()
        Sub EnsureVisible()
    End Interface

    Public Class IBExTreeNodeEventArgs
        Inherits EventArgs
        Public Node As IBExTreeNode
        Public MousePt As Point
    End Class

    Public Class IBExTreeItemEventArgs
        Inherits EventArgs
        Public Node As IBExTreeNode
        Public ItemIndex As Integer
    End Class

    Public Class IBExTreeColumnEventArgs
        Inherits EventArgs
        Public ColumnIndex As Integer
        Public ColumnName As String
    End Class

    Public Class NBExTreeItem
        Public Text As String = ""
    End Class

    Public Class NBExTreeItems
        Private ReadOnly mItems As New Dictionary(Of String, NBExTreeItem)

        Friend Sub New(ByVal iNames As IEnumerable(Of String))
            For Each lName As String In iNames
                mItems(lName) = New NBExTreeItem
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal iName As String) As NBExTreeItem
            Get
                Return mItems(iName)
            End Get
        End Property

        Friend Function Has(ByVal iName As String) As Boolean
            Return mItems.ContainsKey(iName)
        End Function
    End Class

    Public Class NBExTreeColumn
        Public Name As String
        Public Hidden As Boolean
        Public Width As Integer
        Public MinWidth As Integer
        Public MaxWidth As Integer
        Public Heading As String
    End Class

    Public Class NBExTreeColumns
        Private ReadOnly mColumns As New List(Of NBExTreeColumn)

        Public Sub AddColumns(ByVal ParamArray iNames() As String)
            For Each lName As String In iNames
                mColumns.Add(New NBExTreeColumn With {.Name = lName, .Heading = lName})
            Next
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return mColumns.Count
            End Get
        End Property

        ''' <summary>By position (0-based) or by name.</summary>
        Default Public ReadOnly Property Item(ByVal iIndex As Object) As NBExTreeColumn
            Get
                If TypeOf iIndex Is String Then Return mColumns.Find(Function(c) c.Name = CStr(iIndex))
                Return mColumns(CInt(iIndex))
            End Get
        End Property

        Friend Function Names() As IEnumerable(Of String)
            Return mColumns.ConvertAll(Function(c) c.Name)
        End Function
    End Class

    Public Class NBExTreeNode
        Inherits TreeNode
        Implements IBExTreeNode

        Private ReadOnly mTree As NBExTableTree
        Private ReadOnly mKey As String
        Private ReadOnly mItems As NBExTreeItems
        Private mIsFolder As Boolean
        ''' <summary>Child that only makes the tree draw an expander.</summary>
        Private mPlaceholder As TreeNode

        Friend Sub New(ByVal iTree As NBExTableTree, ByVal iKey As String, ByVal iText As String)
            MyBase.New(iText)
            mTree = iTree
            mKey = iKey
            Name = iKey
            mItems = New NBExTreeItems(iTree.Columns.Names())
        End Sub

        Public ReadOnly Property Items() As NBExTreeItems Implements IBExTreeNode.Items
            Get
                Return mItems
            End Get
        End Property

        Public ReadOnly Property Key() As String Implements IBExTreeNode.Key
            Get
                Return mKey
            End Get
        End Property

        Public Property IsFolder() As Boolean Implements IBExTreeNode.IsFolder
            Get
                Return mIsFolder
            End Get
            Set(ByVal Value As Boolean)
                mIsFolder = Value
            End Set
        End Property

        Public ReadOnly Property ObjType() As String Implements IBExTreeNode.ObjType
            Get
                If mItems.Has("ObjType") Then Return mItems("ObjType").Text
                Return ""
            End Get
        End Property

        ''' <summary>Selecting from code raises no SelChange.</summary>
        Public Property Selected() As Boolean Implements IBExTreeNode.Selected
            Get
                Return TreeView IsNot Nothing AndAlso TreeView.SelectedNode Is Me
            End Get
            Set(ByVal Value As Boolean)
                If TreeView Is Nothing Then Return
                If Value Then
                    TreeView.SelectedNode = Me
                ElseIf TreeView.SelectedNode Is Me Then
                    TreeView.SelectedNode = Nothing
                End If
            End Set
        End Property

        Public Property Expanded() As Boolean Implements IBExTreeNode.Expanded
            Get
                Return IsExpanded
            End Get
            Set(ByVal Value As Boolean)
                If Value Then Expand() Else Collapse()
            End Set
        End Property

        Public Property ForceExpander() As Boolean Implements IBExTreeNode.ForceExpander
            Get
                Return mPlaceholder IsNot Nothing
            End Get
            Set(ByVal Value As Boolean)
                If Value And mPlaceholder Is Nothing And Nodes.Count = 0 Then
                    mPlaceholder = New TreeNode()
                    Nodes.Add(mPlaceholder)
                ElseIf Not Value Then
                    DropPlaceholder()
                End If
            End Set
        End Property

        Friend Function DropPlaceholder() As Boolean
            If mPlaceholder Is Nothing Then Return False
            mPlaceholder.Remove()
            mPlaceholder = Nothing
            Return True
        End Function

        Public Shadows ReadOnly Property Parent() As IBExTreeNode Implements IBExTreeNode.Parent
            Get
                Return TryCast(MyBase.Parent, IBExTreeNode)
            End Get
        End Property

        Public ReadOnly Property Children() As List(Of IBExTreeNode) Implements IBExTreeNode.Children
            Get
                Dim lChildren As New List(Of IBExTreeNode)
                For Each lNode As TreeNode In Nodes
                    If TypeOf lNode Is IBExTreeNode Then lChildren.Add(lNode)
                Next
                Return lChildren
            End Get
        End Property

        Public Shadows Property Text() As String Implements IBExTreeNode.Text
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
                MyBase.Text = Value
            End Set
        End Property

        ''' <summary>Removes the node and drops it and everything under it from the key maps.</summary>
        Public Shadows Sub Remove() Implements IBExTreeNode.Remove
            Forget(Me)
            MyBase.Remove()
        End Sub

        Private Sub Forget(ByVal iNode As NBExTreeNode)
            For Each lChild As NBExTreeNode In iNode.Children
                Forget(lChild)
            Next
            mTree.Unregister(iNode)
        End Sub

        Public Shadows Sub EnsureVisible() Implements IBExTreeNode.EnsureVisible
            MyBase.EnsureVisible()
        End Sub
    End Class

    Public Class NBExTableTree
        Inherits TreeView

        Protected oAllNodes As New Collection
        Protected oAllNodesByKey As New Hashtable
        Private ReadOnly mColumns As New NBExTreeColumns

        Public Event NodeClick(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event NodeDblClick(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event SelChange(ByVal sender As Object, ByVal e As IBExTreeItemEventArgs)
        Public Event ContextMenuNode(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)
        Public Event HeaderClick(ByVal sender As Object, ByVal e As IBExTreeColumnEventArgs)
        Public Event ExpandNoChildren(ByVal sender As Object, ByVal e As IBExTreeNodeEventArgs)

        Public Property AllowEditing As Boolean
        Public Property BuildUpMode As BExTreeConst.BuildupMode
        Public Property ExtendLastCol As Boolean
        Public Property HasHeader As Boolean
        Public Property WithHeader As Boolean
        Public Property HierarchyColumnIndex As Integer
        Public Property HierarchyColumnName As String
        Public Property HierarchyHeaderWidth As Integer
        Public Property ScreenUpdate As Boolean
        Public Property SelectionMode As BExTreeConst.SelectionMode
        Public Property SetColNumber As Integer
        Public Property SortColName As String

        Public ReadOnly Property Columns() As NBExTreeColumns
            Get
                Return mColumns
            End Get
        End Property

        Public ReadOnly Property Structures() As NBExTreeColumns
            Get
                Return mColumns
            End Get
        End Property

        Public ReadOnly Property Headers() As NBExTreeColumns
            Get
                Return mColumns
            End Get
        End Property

        ''' <summary>
        ''' With no root the node goes to the top level. With a root it becomes the root's last
        ''' child, except LastNode, which puts it after the root on the root's level.
        ''' </summary>
        Public Function NodesAddEx(ByVal iRoot As IBExTreeNode, ByVal iAddType As BExTreeConst.TreeAddType, ByVal iKey As String, ByVal iObj As Object, ByVal iImage As Integer, ByVal iSelectedImage As Integer, ByVal iNodeType As BExTreeConst.TreeNodeType) As IBExTreeNode
            Dim lNode As New NBExTreeNode(Me, iKey, iObj.ToString)
            Dim lRoot As NBExTreeNode = iRoot
            lNode.ImageIndex = iImage
            lNode.SelectedImageIndex = iSelectedImage
            If lRoot Is Nothing Then
                Nodes.Add(lNode)
            ElseIf iAddType = BExTreeConst.TreeAddType.LastNode Then
                Dim lLevel As TreeNodeCollection = If(lRoot.Parent Is Nothing, Nodes, DirectCast(lRoot.Parent, TreeNode).Nodes)
                lLevel.Insert(lRoot.Index + 1, lNode)
            Else
                lRoot.DropPlaceholder()
                lRoot.Nodes.Add(lNode)
            End If
            If oAllNodes.Contains(iKey) Then oAllNodes.Remove(iKey)
            oAllNodes.Add(lNode, iKey)
            oAllNodesByKey(iKey) = lNode
            Return lNode
        End Function

        Friend Sub Unregister(ByVal iNode As NBExTreeNode)
            If oAllNodesByKey(iNode.Key) Is iNode Then
                oAllNodesByKey.Remove(iNode.Key)
                oAllNodes.Remove(iNode.Key)
            End If
        End Sub

        Public Function isKey(ByVal iKey As String) As Boolean
            Return oAllNodesByKey.ContainsKey(iKey)
        End Function

        Public Function GetNodeByKey(ByVal iKey As String) As IBExTreeNode
            Return oAllNodesByKey(iKey)
        End Function

        Public Function SelectedNodes() As IBExTreeNode()
            If TypeOf SelectedNode Is IBExTreeNode Then Return New IBExTreeNode() {SelectedNode}
            Return New IBExTreeNode() {}
        End Function

        Public Sub ClearButHeader()
            Nodes.Clear()
            oAllNodes = New Collection
            oAllNodesByKey.Clear()
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If e.Action <> TreeViewAction.Unknown AndAlso TypeOf e.Node Is IBExTreeNode Then
                RaiseEvent SelChange(Me, New IBExTreeItemEventArgs With {.Node = e.Node})
            End If
        End Sub

        ''' <summary>A right click selects the node as the user's choice, then asks for the menu.</summary>
        Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            If Not TypeOf e.Node Is IBExTreeNode Then Return
            If e.Button = MouseButtons.Right Then
                If SelectedNode IsNot e.Node Then
                    SelectedNode = e.Node
                    RaiseEvent SelChange(Me, New IBExTreeItemEventArgs With {.Node = e.Node})
                End If
                RaiseEvent ContextMenuNode(Me, New IBExTreeNodeEventArgs With {.Node = e.Node, .MousePt = e.Location})
            ElseIf e.Button = MouseButtons.Left Then
                RaiseEvent NodeClick(Me, New IBExTreeNodeEventArgs With {.Node = e.Node})
            End If
        End Sub

        Protected Overrides Sub OnNodeMouseDoubleClick(ByVal e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseDoubleClick(e)
            If TypeOf e.Node Is IBExTreeNode Then RaiseEvent NodeDblClick(Me, New IBExTreeNodeEventArgs With {.Node = e.Node})
        End Sub

        ''' <summary>Opening a node that shows only an expander asks for its children.</summary>
        Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
            MyBase.OnBeforeExpand(e)
            Dim lNode As NBExTreeNode = TryCast(e.Node, NBExTreeNode)
            If lNode IsNot Nothing AndAlso lNode.DropPlaceholder() Then
                RaiseEvent ExpandNoChildren(Me, New IBExTreeNodeEventArgs With {.Node = lNode})
            End If
        End Sub
    End Class

End Namespace
