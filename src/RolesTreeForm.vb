' Presents a hierarchy of role folders in a tree and records which one the user picks. Init clears
' the tree and fills it from a node table, keeping only rows flagged as folders and linking each
' row to an already added parent by key. Init then selects the first node so that a selection
' exists. An expand handler fetches more rows for one node from the backend and passes them to
' FillTree, which applies the same folder-only rule without clearing the tree. Selection changes
' store the chosen node in pSelectedNode, which SelectedNodeUID reads, and the buttons write
' pOKCode before closing.
Imports com.sap.bi.et.Communication.RZX2
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.util
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.common.BExTree.BExTreeConst
Imports com.sap.bi.et.component


''' <summary>
''' Dialog for picking a role folder. The caller sets the write-only properties, calls Init, shows
''' the form, then reads OKCode and SelectedNodeUID. OK and Cancel close the modal form, which only
''' hides it, so it stays alive for those reads.
''' </summary>
Friend Class RolesTreeForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitTree()

    End Sub

    ''' <summary>
    ''' Builds the column layout once, from the constructor. Every column is hidden except Text, and
    ''' column 2 (Text) draws the hierarchy, so only folder names show. Level is hidden through
    ''' Structures as well as by the loop.
    ''' </summary>
    Private Sub InitTree()

        RolesTree.Columns.AddColumns(New String() {"Level", "Image", "Text", "UID", "Techname", "IsFolder"})
        RolesTree.HierarchyColumnIndex = 2
        RolesTree.Structures("Level").Hidden = True
        For ind As Integer = 0 To RolesTree.Columns.Count - 1
            RolesTree.Columns(ind).Hidden = True
        Next

        RolesTree.Columns("Text").Hidden = False
        RolesTree.AllowEditing = False

    End Sub

#Region " Properties "

    Private pGlobalData As BExGlobal
    Public Property GlobalData() As BExGlobal
        Get
            Return pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to 0 by OK and 1 by Cancel. It starts at 1, so closing the window counts as Cancel.
    ''' </summary>
    Private pOKCode As Short = BExLocalOpenSaveDialogConstants.cCancelClicked
    Public ReadOnly Property OKCode() As Short
        Get
            Return pOKCode
        End Get
    End Property

    ''' <summary>
    ''' Set only by RolesTree_SelChange and Nothing until the first selection, so SelectedNodeUID
    ''' depends on Init having added a node or on the user having clicked one.
    ''' </summary>
    Private pSelectedNode As IBExTreeNode
    Private pObjectType As String
    ''' <summary>
    ''' Sent as OBJTYPE in each expand request.
    ''' </summary>
    Public WriteOnly Property ObjectType() As String
        Set(ByVal Value As String)
            pObjectType = Value
        End Set
    End Property

    Private pShowChangeableOnly As Boolean
    ''' <summary>
    ''' Works together with OpenMode. The request's OPEN_MODE is "X" only when OpenMode is True and
    ''' this is False.
    ''' </summary>
    Public WriteOnly Property ShowChangeableOnly() As Boolean
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the key the node was added under, which is the NODEID of its row.
    ''' </summary>
    Public ReadOnly Property SelectedNodeUID() As String
        Get
            Return pSelectedNode.Key
        End Get
    End Property

    Private pOpenMode As Boolean
    Public WriteOnly Property OpenMode() As Boolean
        Set(ByVal Value As Boolean)
            pOpenMode = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Resets the cursor in case an expand left the wait cursor on. DoEvents lets the close take
    ''' effect before the caller resumes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles cmdOK.Click

        Wait(False)
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
        Me.Close()
        System.Windows.Forms.Application.DoEvents()

    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        Me.Close()
        System.Windows.Forms.Application.DoEvents()

    End Sub


    ''' <summary>
    ''' Loads a node's children on demand. It builds one request line for the roles view, using the
    ''' node's key as both PARENTID and OBJID, calls OpenObjectsGet, and hands the returned rows to
    ''' FillTree. The wait cursor stays on for the call.
    ''' </summary>
    Private Sub RolesTree_ExpandNoChildren(ByVal iNodeKey As String)
        Dim lEtNodes As RZX2.RSZW_TREENODESTable
        Dim lEtResultProps As RZX2.RSZW_PROPERTIESTable
        Dim lMSGNO As Integer
        Dim lIS_ACTIVE As RZX2.RSZW_EPAR_OOBJGETTable
        Dim lEtFilters As RZX2.RSZW_FILTERTable
        Dim lNoInOpenMode As New RZX2.RSZW_IPAR_OOBJGETTable

        lEtResultProps = New RZX2.RSZW_PROPERTIESTable
        lEtFilters = New RZX2.RSZW_FILTERTable

        Dim lNode As IBExTreeNode
        Dim lIOBJGET_Line As RZX2.RSZW_IPAR_OOBJGET
        Wait(True)
        System.Windows.Forms.Application.DoEvents()

        lNode = RolesTree.NodesK(iNodeKey)
        lIOBJGET_Line = New RZX2.RSZW_IPAR_OOBJGET
        lIOBJGET_Line.OBJVIEW = BExOpenGlobals.gcObjViewRoles
        lIOBJGET_Line.OBJTYPE = pObjectType
        ' For example, OpenMode True with ShowChangeableOnly False sends "X", while OpenMode True
        ' with ShowChangeableOnly True sends "".
        If (pOpenMode And Not pShowChangeableOnly) Then
            lIOBJGET_Line.OPEN_MODE = "X"
        Else
            lIOBJGET_Line.OPEN_MODE = ""
        End If
        lIOBJGET_Line.PARENTID = iNodeKey
        lIOBJGET_Line.OBJID = lNode.Key
        lNoInOpenMode.Add(lIOBJGET_Line)

        ' The single request line travels in lNoInOpenMode, and the result rows come back in
        ' lEtNodes.
        CommunicationFactory.RZX2.OpenObjectsGet(lMSGNO, lEtResultProps, lEtNodes, lIS_ACTIVE, lEtFilters, lNoInOpenMode)

        'delete activation date from the result
        If lEtNodes.Count > 0 Then
            lEtNodes.RemoveAt(1)
        End If

        FillTree(lEtNodes)

        Wait(False)

    End Sub

    ''' <summary>
    ''' Adds rows to the existing tree without clearing it, and skips rows that are not folders. A
    ''' row with an empty PARENTID becomes a top-level node. Any other row goes under the node whose
    ''' key equals its PARENTID, after an isKey check, and is dropped if that parent is not in the
    ''' tree. Because parents are looked up while rows are read, a child row must come after its
    ''' parent.
    ''' </summary>
    Private Sub FillTree(ByVal etNodes As RZX2.RSZW_TREENODESTable)

        ' Turning redraw off while adding means the tree repaints once, when it is switched back
        ' on at the end.
        RolesTree.ScreenUpdate = False

        Dim lExpander As Boolean
        Dim lExpanded As Boolean
        Dim lIcon As Integer
        Dim lIsFolder As Boolean
        Dim lChild As IBExTreeNode
        Dim lParentNode As IBExTreeNode
        Dim lNode As String
        Dim lParent As String
        Dim ltext As String

        For Each EtLine As RZX2.RSZW_TREENODES In etNodes
            ' A flag counts as true for "X" or "1" and as false for anything else. For example,
            ' ISFOLDER "X" is kept, while "" or "0" is skipped.
            lIsFolder = ((EtLine.ISFOLDER = "X") Or (EtLine.ISFOLDER = "1"))
            If lIsFolder Then
                lNode = EtLine.NODEID
                lParent = EtLine.PARENTID
                ltext = EtLine.OBJTEXT
                lExpander = ((EtLine.EXPANDER = "X") Or (EtLine.EXPANDER = "1"))
                lExpanded = ((EtLine.EXPANDED = "X") Or (EtLine.EXPANDED = "1"))
                ' A non-numeric or empty ICONID makes CInt throw, which ends the fill with redraw
                ' still off.
                lIcon = CInt((EtLine.ICONID))
                If lParent = "" Then
                    lChild = RolesTree.AddEx(Nothing, TreeAddType.LastNode, lNode, ltext, lIcon, lIcon, _
                        CType(IIf(lIsFolder, TreeNodeType.Folder, TreeNodeType.TreeNode), BExTreeConst.TreeNodeType), EtLine.OBJTECHNAME)

                    lChild.Items("UID").Text = EtLine.OBJUID
                    lChild.Items("ObjType").Text = EtLine.OBJTYPE
                    lChild.Items("Techname").Text = EtLine.OBJTECHNAME
                    lChild.Items("IsFolder").Text = EtLine.ISFOLDER

                Else
                    If RolesTree.isKey(lParent) Then
                        lParentNode = RolesTree.NodesK(lParent)
                    Else
                        lParentNode = Nothing
                    End If
                    If Not lParentNode Is Nothing Then
                        lChild = RolesTree.AddEx(lParentNode, TreeAddType.LastChild, lNode, ltext, lIcon, lIcon, CType(IIf(lIsFolder, TreeNodeType.Folder, TreeNodeType.TreeNode), BExTreeConst.TreeNodeType), EtLine.OBJTECHNAME)
                        lChild.Items("UID").Text = EtLine.OBJUID
                        lChild.Items("Techname").Text = EtLine.OBJTECHNAME
                        ' Child rows store Boolean.ToString here, while root rows keep the raw
                        ' ISFOLDER text. A root gets "X" but a child gets "True".
                        lChild.Items("IsFolder").Text = lIsFolder.ToString
                    Else
                        lChild = Nothing
                    End If
                End If

                ' ForceExpander shows the expand marker even when the node has no children loaded
                ' yet, and Expanded applies the open state sent in the row.
                If Not lChild Is Nothing Then
                    lChild.ForceExpander = lExpander
                    lChild.Expanded = lExpanded
                End If
            End If
        Next
        RolesTree.ScreenUpdate = True
    End Sub

    ''' <summary>
    ''' Forwards the event's node and item index to the shared handler, which Init also calls
    ''' directly.
    ''' </summary>
    Private Sub RolesTree_0_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles RolesTree.SelChange
        RolesTree_SelChange(iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub RolesTree_SelChange(ByVal iNode As IBExTreeNode, ByVal index As Integer)
        ' When the event carries the tree control itself instead of a node, the first node is
        ' selected and stored, so pSelectedNode still refers to a real node.
        If TypeName(iNode) = "SAPTableTree" Then
            RolesTree.NodesI(1).Selected = True
            pSelectedNode = RolesTree.NodesI(1)
        Else
            pSelectedNode = iNode
        End If
    End Sub

    Private Sub RolesTreeForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Captions are set at load time from the text pool, each with its ID and an English
        ' default.
        Me.Text = BExTextPool.R3Text("ID_OS30_CAP_ADD_ROLE_ITEM", "Add Role Item")
        Me.cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_CREATE", "Create")
        Me.cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")

    End Sub

    ''' <summary>
    ''' Replaces the whole tree with the given rows. It uses the same folder-only and parent-by-key
    ''' rules as FillTree, but looks parents up with GetNodeByKey and calls EnsureVisible on each
    ''' child, so nested folders scroll into view.
    ''' </summary>
    Public Sub Init(ByVal iNodes As RZX2.RSZW_TREENODESTable)

        RolesTree.ScreenUpdate = False
        RolesTree.Nodes.Clear()

        Dim lExpander As Boolean
        Dim lExpanded As Boolean
        Dim lIcon As Integer
        Dim lIsFolder As Boolean
        Dim lChild As IBExTreeNode
        Dim lParentNode As IBExTreeNode
        Dim lNode As String
        Dim lParent As String
        Dim ltext As String

        For Each EtLine As RZX2.RSZW_TREENODES In iNodes
            lIsFolder = ((EtLine.ISFOLDER = "X") Or (EtLine.ISFOLDER = "1"))
            If lIsFolder Then

                lNode = EtLine.NODEID
                lParent = EtLine.PARENTID
                ltext = EtLine.OBJTEXT
                lExpander = ((EtLine.EXPANDER = "X") Or (EtLine.EXPANDER = "1"))
                lExpanded = ((EtLine.EXPANDED = "X") Or (EtLine.EXPANDED = "1"))

                ' Integer.Parse throws on an empty or non-numeric ICONID.
                lIcon = Integer.Parse(EtLine.ICONID)

                If lParent = "" Then
                    lChild = RolesTree.AddEx(lChild, TreeAddType.LastNode, lNode, ltext, lIcon, lIcon, CType(IIf(lIsFolder, TreeNodeType.Folder, TreeNodeType.TreeNode), BExTreeConst.TreeNodeType), EtLine.OBJTECHNAME)
                    lChild.Items("UID").Text = EtLine.OBJUID
                    lChild.Items("Techname").Text = EtLine.OBJTECHNAME
                    If EtLine.ISFOLDER = "" Then lChild.IsFolder = False
                Else

                    ' A row whose parent was skipped as a non-folder, or whose parent appears
                    ' later in the table, is dropped. Its own descendants are dropped too, because
                    ' their parent key never enters the tree.
                    lParentNode = RolesTree.GetNodeByKey(lParent)
                    If Not lParentNode Is Nothing Then
                        lChild = RolesTree.AddEx(lParentNode, TreeAddType.LastChild, lNode, ltext, lIcon, lIcon, CType(IIf(lIsFolder, TreeNodeType.Folder, TreeNodeType.TreeNode), BExTreeConst.TreeNodeType), EtLine.OBJTECHNAME)
                        lChild.EnsureVisible()
                        lChild.Items("UID").Text = EtLine.OBJUID
                        lChild.Items("Techname").Text = EtLine.OBJTECHNAME
                    Else
                        lChild = Nothing
                    End If
                End If

                If Not lChild Is Nothing Then
                    lChild.ForceExpander = lExpander
                    lChild.Expanded = lExpanded
                End If
            End If
        Next

        ' Selects the first node and calls SelChange directly. This way SelectedNodeUID is valid
        ' even if the user presses OK without clicking. With no folder there is nothing to pick,
        ' so OK stays off.
        cmdOK.Enabled = RolesTree.Nodes.Count > 0
        If cmdOK.Enabled Then
            RolesTree.NodesI(1).Selected = True
            RolesTree.NodesI(1).EnsureVisible()
            RolesTree_SelChange(RolesTree.NodesI(1), 0)
        End If
        RolesTree.ScreenUpdate = True
    End Sub

    '******************************************************************************************
    'Procedure: Wait
    'Function:  changes Cursor, while waiting for some operation
    '******************************************************************************************

    Private Sub Wait(ByRef Flag As Boolean)
        ' DoEvents lets the cursor change paint before a long backend call blocks the UI thread.
        If Flag Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
