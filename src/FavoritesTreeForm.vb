' Runs a modal dialog that shows the favorites folder hierarchy, lets the user pick a folder, and
' creates or deletes folders on the backend. Init must be called first: it fills the tree from a
' node table, keeping only folder rows, and selects the first node so pSelectedNode is set.
' Selection changes, folder creation and folder deletion all pass through FavoritesTree_SelChange,
' which keeps pSelectedNode current. Folder changes go to the backend through
' RZX2.NodeManipulation first, and the tree is changed only when the return code is zero. After
' the dialog closes, the caller reads OKCode and SelectedNodeUID.
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.common.BExTree.BExTreeConst
Imports com.sap.bi.et.Communication

Partial Friend Class FavoritesTreeForm

    Dim mInitializing As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FavoritesTree.Columns.AddColumns("Level", "Image", "Text", "UID", "Techname", "IsFolder")
        ' Index 2 is the "Text" column in the order added above (Level 0, Image 1, Text 2), so the
        ' hierarchy is shown in the Text column.
        FavoritesTree.HierarchyColumnIndex = 2
        ' Every column is hidden first and then only Text and Techname are shown again, so Level,
        ' Image, UID and IsFolder stay as data-only columns.
        For i As Integer = 0 To FavoritesTree.Columns.Count - 1
            FavoritesTree.Columns.Item(i).Hidden = True
        Next
        FavoritesTree.Columns.Item("Text").Hidden = False
        FavoritesTree.Columns.Item("Techname").Hidden = False
        FavoritesTree.AllowEditing = False
        mInitializing = False

    End Sub

    Private pGlobalData As BExGlobal
    ''' <summary>
    ''' Set to cOkInitial in Init, then to cOkClicked or cCancelClicked by the buttons, or to
    ''' cCancelClicked by Closing when it still holds the initial value.
    ''' </summary>
    Private pOKCode As Short
    ''' <summary>
    ''' The current selection. It is the parent for new folders, the target for deletes and the
    ''' source of SelectedNodeUID. Init sets it, so it is Nothing before Init runs.
    ''' </summary>
    Private pSelectedNode As IBExTreeNode

    Public Property GlobalData() As BExGlobal
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property
    Public ReadOnly Property OKCode() As Short
        Get
            OKCode = pOKCode
        End Get
    End Property
    Public ReadOnly Property SelectedNodeUID() As String
        Get
            ' Returns the tree node key, which is the NODEID the node was added with, not the text
            ' of the UID column.
            SelectedNodeUID = pSelectedNode.Key
        End Get
    End Property

    Private Sub cmdCancel_Click( _
        ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs) _
        Handles cmdCancel.Click

        ' Closing a modal dialog keeps the form alive, so the caller can still read OKCode and
        ' SelectedNodeUID (Mono leaves the caller disabled after Hide).
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        Close()
        System.Windows.Forms.Application.DoEvents()

    End Sub
    Private Sub cmdNewFolder_Click()

        CreateFolder()

    End Sub
    Private Sub cmdOK_Click( _
                ByVal eventSender As System.Object, _
                ByVal eventArgs As System.EventArgs) _
                Handles cmdOK.Click

        ' The code is set before Close so the Closing handler sees a non-initial value and leaves
        ' it unchanged.
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
        Close()
        System.Windows.Forms.Application.DoEvents()

    End Sub
    Private Sub InitToolbar()

        ocxToolBar.Left = 3200

        ' These calls put both icons into BExImageServices.ImageList before the list is assigned
        ' to the toolbar and their indices are looked up below.
        BExImageServices.SAPImage("ICON_DELETE", -1)
        BExImageServices.SAPImage("ICON_CREATE", -1)
        ocxToolBar.ImageList = BExImageServices.ImageList

        TBB_SHOW_PROPERTIES.ToolTipText = Communication.BExTextPool.R3Text("ID_OS30_TT_SHOW_PROPS", "Properties on/off")
        TBB_CREATE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_CREATE")
        TBB_CREATE_FOLDER.ToolTipText = Communication.BExTextPool.R3Text("ID_OS30_TT_CREATE_FOLDER", "Create Folder")
        TBB_DELETE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_DELETE")
        TBB_DELETE_FOLDER.ToolTipText = Communication.BExTextPool.R3Text("ID_OS30_TT_DELETE_FOLDER", "Delete Folder")

    End Sub
    Private Sub CreateFolder()

        Dim lRSZW_TREENODE As RZX2.RSZW_TREENODESTable
        Dim lIMP_NodeProperties As RZX2.RZX2_IPAR_NODE_PROPERTIESTable
        Dim lRSZW_TREENODES As RZX2.RSZW_TREENODES
        Dim lRC As Integer
        Dim lEXP_NodeProperties As RZX2.RZX2_EPAR_NODE_PROPERTIESTable
        Dim lNewFolderDialog As New FolderNameForm()
        Dim NodeProperties As RZX2.RZX2_IPAR_NODE_PROPERTIES
        Dim lFolderName As String

        lIMP_NodeProperties = New RZX2.RZX2_IPAR_NODE_PROPERTIESTable()

        lNewFolderDialog.GlobalData = pGlobalData
        ' The dialog is modal, so this blocks until it closes. The folder name is read before
        ' Dispose.
        lNewFolderDialog.ShowDialog()

        lFolderName = lNewFolderDialog.ctlFolderName.Text
        lNewFolderDialog.Dispose()
        ' On cancel nothing is sent to the backend.
        If lNewFolderDialog.OKCode = BExLocalOpenSaveDialogConstants.cCancelClicked Then Exit Sub

        NodeProperties = New RZX2.RZX2_IPAR_NODE_PROPERTIES
        With NodeProperties
            ' Mode F goes with the "Create Folder" error text below. ROLE and NODE split the
            ' selected key: the first 30 characters are the role and characters 31 to 40 are the
            ' node. For example, 30 role characters followed by 0000000012 gives NODE 0000000012,
            ' while a key of 30 characters or fewer gives an empty NODE.
            .MODE = "F"
            .ROLE = Strings.Left(pSelectedNode.Key, 30)
            .NODE = Mid(pSelectedNode.Key, 31, 10)
            .TEXT = lFolderName
        End With
        lIMP_NodeProperties.Add(NodeProperties)

        CommunicationFactory.RZX2.NodeManipulation(lRC, lIMP_NodeProperties, lEXP_NodeProperties, lRSZW_TREENODE)

        ' A nonzero return code is reported through HandleSubRc and the tree is left unchanged.
        If (lRC <> 0) Then
            CommunicationFactory.HandleSubRc(lRC, Communication.BExTextPool.R3Text("ID_OS30_ERR_FOLDER", "Create Folder not successful"), True)
            Exit Sub
        End If

        ' Item is 1-based here. The first returned row describes the new folder and is handed to
        ' the frontend.
        lRSZW_TREENODES = lRSZW_TREENODE.Item(1)
        CreateNewFolderFrontend(lRSZW_TREENODES)

    End Sub
    Private Sub CreateNewFolderFrontend(ByVal cNewFolder As RZX2.RSZW_TREENODES)

        ' Used when the backend returns no icon id.
        Const cDefaultFolderImage As Integer = 665
        Dim lNodeHasChildren, lExpanded, lIsFolder As Boolean
        Dim lIconID As Integer
        Dim lKey As String
        Dim lParent, lNode As IBExTreeNode
        Dim lText As String

        lKey = cNewFolder.NODEID
        lText = cNewFolder.OBJTEXT
        lIsFolder = True
        lExpanded = False
        lNodeHasChildren = False

        If cNewFolder.ICONID = "" Then
            lIconID = cDefaultFolderImage
        Else
            lIconID = Integer.Parse(cNewFolder.ICONID)
        End If

        ' A flag counts as set only for X or 1. Any other value, including an empty one, gives
        ' False.
        lIsFolder = (cNewFolder.ISFOLDER = "X") Or (cNewFolder.ISFOLDER = "1")
        lNodeHasChildren = (cNewFolder.EXPANDER = "X") Or (cNewFolder.EXPANDER = "1")
        lExpanded = (cNewFolder.EXPANDED = "X") Or (cNewFolder.EXPANDED = "1")

        ' An empty selected key adds the folder as a new root. Otherwise the folder becomes a
        ' child of the node with that key, and nothing is added if no node has that key.
        If pSelectedNode.Key = "" Then
            lNode = FavoritesTree.AddEx(Nothing, TreeAddType.taRoot, lKey, lText, lIconID, lIconID, TreeNodeType.ntBoldText, cNewFolder.OBJTECHNAME)
            lNode.Items("UID").Text = cNewFolder.OBJUID
            lNode.Items("Techname").Text = cNewFolder.OBJTECHNAME
            lNode.IsFolder = True
            lNode.Selected = True
            ' Calling the handler directly moves pSelectedNode to the new folder, so a second
            ' create nests inside it.
            FavoritesTree_SelChange(lNode, 0)
        Else
            lParent = FavoritesTree.NodesK(pSelectedNode.Key)
            If Not lParent Is Nothing Then
                lNode = FavoritesTree.AddEx(lParent, TreeAddType.taChild, lKey, lText, lIconID, lIconID, TreeNodeType.ntBoldText, cNewFolder.OBJTECHNAME)
                lNode.EnsureVisible()
                lNode.Items("UID").Text = cNewFolder.OBJUID
                lNode.IsFolder = True
                lNode.Selected = True
                FavoritesTree_SelChange(lNode, 0)
            End If
        End If

    End Sub
    Private Sub FavoritesTree_0_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles FavoritesTree.SelChange
        FavoritesTree_SelChange(iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub FavoritesTree_SelChange(ByVal iNode As IBExTreeNode, ByVal index As Integer)

        ' When the argument's type name is the tree control's rather than a node's, the first node
        ' is selected instead. NodesI is 1-based, so index 1 is the first node.
        If TypeName(iNode) = "SAPTableTree" Then
            FavoritesTree.NodesI(1).Selected = True
            pSelectedNode = FavoritesTree.NodesI(1)
        Else
            pSelectedNode = iNode
        End If

    End Sub
    Private Sub FavoritesTreeForm_Load(ByVal iEventSender As System.Object, _
                                       ByVal iEventArgs As System.EventArgs) _
                                       Handles MyBase.Load

        Text = Communication.BExTextPool.R3Text("ID_OS30_CAP_ADD_FAVORITE", "Add Favorite")
        cmdOK.Text = Communication.BExTextPool.R3Text("ID_OS30_CMD_CREATE", "Create")
        cmdCancel.Text = Communication.BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
        lblHeading.Text = Communication.BExTextPool.R3Text("ID_OS30_LBL_CREATE_IN", "Create in :")

    End Sub
    Public Sub Init(ByRef iNodes As RZX2.RSZW_TREENODESTable)

        Dim lRSZW_TREENODES As RZX2.RSZW_TREENODES
        Dim lNode As IBExTreeNode
        Dim lParent As IBExTreeNode
        Dim lNodeHasChildren As Boolean
        Dim lExpanded As Boolean
        Dim lKey As String
        Dim lText As String
        Dim lParentKey As String
        Dim lIconID As Integer
        Dim lIsFolder As Boolean

        ' Reset here so that a close without OK or Cancel is turned into cancel by the Closing
        ' handler.
        pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial

        InitToolbar()
        ' Screen updates are paused during the bulk add and resumed at the end of Init.
        FavoritesTree.ScreenUpdate = False
        FavoritesTree.Nodes.Clear()


        ' Only folder rows are added. A child is added only if its parent key is already in the
        ' tree, so rows must list parents before their children. A row whose parent is missing is
        ' skipped, and so are its descendants.
        For Each lRSZW_TREENODES In iNodes
            lIsFolder = (lRSZW_TREENODES.ISFOLDER = "X") Or (lRSZW_TREENODES.ISFOLDER = "1")
            If lIsFolder Then
                lKey = lRSZW_TREENODES.NODEID
                lParentKey = lRSZW_TREENODES.PARENTID
                lText = lRSZW_TREENODES.OBJTEXT
                lNodeHasChildren = (lRSZW_TREENODES.EXPANDER = "X") Or (lRSZW_TREENODES.EXPANDER = "1")
                lExpanded = (lRSZW_TREENODES.EXPANDED = "X") Or (lRSZW_TREENODES.EXPANDED = "1")
                ' Integer.Parse needs every folder row to carry a numeric ICONID. Unlike
                ' CreateNewFolderFrontend, this path has no default for an empty value.
                lIconID = Integer.Parse(lRSZW_TREENODES.ICONID)
                If lParentKey = "" Then
                    lNode = FavoritesTree.AddEx(Nothing, TreeAddType.taRoot, lKey, lText, lIconID, lIconID, IIf(lIsFolder, TreeNodeType.ntBoldText, TreeNodeType.ntGeneric), lRSZW_TREENODES.OBJTECHNAME)
                    lNode.Items("UID").Text = lRSZW_TREENODES.OBJUID
                    lNode.Items("Techname").Text = lRSZW_TREENODES.OBJTECHNAME
                    If lRSZW_TREENODES.ISFOLDER = "" Then
                        lNode.IsFolder = False
                    End If
                Else
                    lParent = FavoritesTree.GetNodeByKey(lParentKey)
                    If Not lParent Is Nothing Then
                        lNode = FavoritesTree.AddEx(lParent, TreeAddType.taChild, lKey, lText, lIconID, lIconID, IIf(lIsFolder, TreeNodeType.ntBoldText, TreeNodeType.ntGeneric), lRSZW_TREENODES.OBJTECHNAME)
                        lNode.EnsureVisible()
                        lNode.Items("UID").Text = lRSZW_TREENODES.OBJUID
                        lNode.Items("Techname").Text = lRSZW_TREENODES.OBJTECHNAME
                    Else
                        lNode = Nothing
                    End If
                End If
                ' Expander and expanded state are applied only to nodes that were actually added.
                If Not lNode Is Nothing Then
                    lNode.ForceExpander = lNodeHasChildren
                    lNode.Expanded = lExpanded
                End If
            End If
        Next

        ' Nodes are indexed from 0 and NodesI from 1. This needs at least one root folder to have
        ' been added from iNodes.
        CType(FavoritesTree.Nodes.Item(0), IBExTreeNode).Selected = True
        FavoritesTree.Nodes.Item(0).EnsureVisible()
        ' Sets pSelectedNode to the first node, which CreateFolder, DeleteFolder and
        ' SelectedNodeUID rely on.
        FavoritesTree_SelChange(FavoritesTree.NodesI(1), 0)
        FavoritesTree.ScreenUpdate = True

    End Sub
    ''' <summary>
    ''' Switches between the wait cursor and the default cursor. DoEvents lets the change show
    ''' before the caller continues.
    ''' </summary>
    Private Sub Wait(ByVal iFlag As Boolean)

        If iFlag Then
            Cursor = Cursors.WaitCursor
        Else
            Cursor = Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub FavoritesTreeForm_Closing(ByVal iEventSender As Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Only a close that did not come from OK or Cancel, such as the window's close box, still
        ' holds cOkInitial, and it is recorded as cancel.
        If pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial Then
            pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        End If
    End Sub

    Private Sub ocxToolbar_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ocxToolBar.ButtonClick
        ' Buttons are told apart by reference. Any other button, such as the properties toggle,
        ' does nothing here.
        If eventArgs.Button Is TBB_DELETE_FOLDER Then
            DeleteFolder()
        ElseIf eventArgs.Button Is TBB_CREATE_FOLDER Then
            CreateFolder()
        End If
    End Sub
    Private Sub DeleteFolder()

        Dim lRSZW_TREENODE As RZX2.RSZW_TREENODESTable
        Dim lIMP_NodeProperties As RZX2.RZX2_IPAR_NODE_PROPERTIESTable
        Dim lRC As Integer
        Dim lEXP_NodeProperties As RZX2.RZX2_EPAR_NODE_PROPERTIESTable
        Dim NodeProperties As RZX2.RZX2_IPAR_NODE_PROPERTIES
        Dim lResult As MsgBoxResult

        lIMP_NodeProperties = New RZX2.RZX2_IPAR_NODE_PROPERTIESTable()

        ' A node without a parent is a root. It is refused before any confirmation or backend
        ' call.
        If pSelectedNode.Parent Is Nothing Then
            MsgBox(Communication.BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE", "Root node cannot be deleted"), MsgBoxStyle.OkOnly, Communication.BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE_HEADING", "Root node cannot be deleted"))
            Exit Sub
        End If

        lResult = MsgBox(Communication.BExTextPool.R3Text("ID_OS30_DELETE_FAVO_FOLDER_CONFIRM", "Do you really want to delete the folder?"), MsgBoxStyle.YesNo, Communication.BExTextPool.R3Text("ID_OS30_DELETE_FOLDER_TITLE", "Remove Folder / Role"))
        If lResult <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        NodeProperties = New RZX2.RZX2_IPAR_NODE_PROPERTIES
        With NodeProperties
            ' Mode D sends the same split of the key as CreateFolder: 30 characters of role and 10
            ' characters of node.
            .MODE = "D"
            .ROLE = Strings.Left(pSelectedNode.Key, 30)
            .NODE = Mid(pSelectedNode.Key, 31, 10)
        End With
        lIMP_NodeProperties.Add(NodeProperties)

        CommunicationFactory.RZX2.NodeManipulation(lRC, lIMP_NodeProperties, lEXP_NodeProperties, lRSZW_TREENODE)

        ' On failure the node stays in the tree. It is removed from the tree only after the
        ' backend succeeds.
        If (lRC <> 0) Then
            CommunicationFactory.HandleSubRc(lRC, Communication.BExTextPool.R3Text("ID_OS30_ERR_FOLDER_DEL", "Delete Folder not successful"), True)
            Exit Sub
        End If

        DeleteNodeFrontend()

    End Sub
    Private Sub DeleteNodeFrontend()

        Dim lSelectedNode As IBExTreeNode

        ' Keep the node in lSelectedNode because FavoritesTree_SelChange below replaces
        ' pSelectedNode with the parent. The parent is selected before removal so pSelectedNode
        ' never refers to a removed node.
        lSelectedNode = pSelectedNode
        pSelectedNode.Parent.Selected = True
        FavoritesTree_SelChange(pSelectedNode.Parent, 0)
        lSelectedNode.Remove()

    End Sub

End Class
