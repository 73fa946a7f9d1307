' Drives the modal open window. A tree control lists server objects, a toolbar offers search,
' change, display, new, delete and favorites, and a history text box takes a name or description.
' init must run after the settings are set and before ShowDialog. A tree click copies its node
' into the selected item, while typed text makes OK search the server and accept a single
' non-folder hit. Each finishing path ends in finishOkClick, which sets the GUID and OK code and
' hides the form so ShowDialog returns. While interruptedByServer is set, the click handlers
' return at once.
Imports com.sap.bi.et.common.BExCommon
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.Communication.RZX2

Partial Friend Class BExOpenForm

    Dim pGlobalData As BExGlobal
    Private cmdMaps As System.Collections.Hashtable
    Private pSelectedItem As IOpenedObject
    ''' <summary>
    ''' True after a key press or a pick from the history list, and False after a tree node click.
    ''' It decides whether OK searches the server or uses the clicked node.
    ''' </summary>
    Private pManualInput As Boolean
    ''' <summary>
    ''' A copy of the text box, refreshed on each Changed event. DoSearch sends this copy,
    ''' untrimmed.
    ''' </summary>
    Private gCtlSearchTxt As String
    ''' <summary>
    ''' Starts at cOkInitial so the Closing handler can tell a window close apart from a button that
    ''' ended the dialog.
    ''' </summary>
    Private pOKCode As Short = BExLocalOpenSaveDialogConstants.cOkInitial
    Private pObjectType As String
    Private pEnableChange As Boolean
    Private pEnableDisplay As Boolean
    Private pEnableCreate As Boolean
    Private pEnableDelete As Boolean
    Private pClickedButton As String
    Private pShowFavorites As Boolean
    Private pTitle As String
    Private pShowChangeableOnly As Boolean
    Private gAddFavoritesPossible As Boolean
    Private pShowTechnames As Boolean

    ''' <summary>
    ''' Resize enforces a minimum size of 645 by 429. gcBorderWidth is the header's top offset.
    ''' </summary>
    Private Const gcMinWidth As Integer = 645
    Private Const gcMinHeight As Integer = 429
    Private Const gcBorderWidth As Integer = 50
    Private Const gcExtraFooterSpace As Integer = 300


    ''' <summary>
    ''' The selected item exists before InitializeComponent, so init can reset it before the form is
    ''' shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        pSelectedItem = New OpenedObject
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property GlobalData() As BExGlobal
        Get
            Return pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    Public WriteOnly Property ObjectType() As String
        Set(ByVal Value As String)
            pObjectType = Value
        End Set
    End Property

    Public Property EnableChange() As Boolean
        Get
            Return pEnableChange
        End Get
        Set(ByVal Value As Boolean)
            pEnableChange = Value
        End Set
    End Property

    Public Property EnableDisplay() As Boolean
        Get
            Return pEnableDisplay
        End Get
        Set(ByVal Value As Boolean)
            pEnableDisplay = Value
        End Set
    End Property

    Public Property EnableCreate() As Boolean
        Get
            Return pEnableCreate
        End Get
        Set(ByVal Value As Boolean)
            pEnableCreate = Value
        End Set
    End Property

    Public Property EnableDelete() As Boolean
        Get
            Return pEnableDelete
        End Get
        Set(ByVal Value As Boolean)
            pEnableDelete = Value
        End Set
    End Property

    Public WriteOnly Property ShowChangeableOnly() As Boolean
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property

    Public ReadOnly Property SelectedItem() As Object
        Get
            Return pSelectedItem
        End Get
    End Property

    Public ReadOnly Property OKCode() As Short
        Get
            Return pOKCode
        End Get
    End Property

    Public ReadOnly Property ClickedButton() As String
        Get
            Return pClickedButton
        End Get
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal Value As String)
            pTitle = Value
        End Set
    End Property

    Public WriteOnly Property ShowFavorites() As Boolean
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    Public WriteOnly Property ShowTechnames() As Boolean
        Set(ByVal Value As Boolean)
            pShowTechnames = Value
        End Set
    End Property

    ''' <summary>
    ''' Ignored during a server call. Otherwise it clears the selection, sets the cancel code and
    ''' hides the form, which ends ShowDialog in Run.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles cmdCancel.Click
        If ocxOpenCtrl.interruptedByServer = True Then Return
        pSelectedItem.text = ""
        pClickedButton = ""
        InitSelectedItem()
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        Me.Hide()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' OK needs non-blank text. Typed text is resolved through a server search, while a tree
    ''' selection is used as it is.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles cmdOK.Click
        Dim tNodes As New RZX2.RSZW_TREENODESTable
        Dim tNode As RZX2.RSZW_TREENODES
        Dim nameFoundCounter As Integer


        If Trim(ctlSearchTxt.Text) = "" Then
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_NO_TEXT", "Specify a name or mark an object in the tree"), MsgBoxStyle.Information, pTitle)
        ElseIf ocxOpenCtrl.interruptedByServer = True Then
            Return
        Else
            If pManualInput = True Then
                DoSearch(tNodes)
                For Each tNode In tNodes
                    ' Only non-folder nodes count, and the first one is copied into the selection.
                    ' For example, a search returning folder F and queries A and B counts 2, so
                    ' the hits are listed in the tree. A search returning F and A counts 1, so A
                    ' opens at once.
                    If tNode.ISFOLDER = "0" Or tNode.ISFOLDER = "" Then
                        nameFoundCounter = nameFoundCounter + 1
                        If nameFoundCounter = 1 Then
                            pSelectedItem.text = tNode.OBJTEXT
                            pSelectedItem.UID = tNode.OBJUID
                            pSelectedItem.Techname = tNode.OBJTECHNAME
                            pSelectedItem.ObjectTypeEnum = BExObjectConversions.ObjTypeString2ObjectType(tNode.OBJTYPE)
                            pSelectedItem.IsFolder = False
                            pSelectedItem.AttribKey = tNode.ATTRIBKEY
                            pSelectedItem.AttribText = tNode.ATTRIBTEXT
                        End If
                    End If
                Next tNode
                ' With no hit the dialog stays open and focus goes back to the text box. With
                ' several hits the tree switches to the search view, and the user picks one there.
                If nameFoundCounter = 0 Then
                    MsgBox(BExTextPool.R3Text("ID_OS30_MSG_NO_SEARCH_RESULT", "Entry not found"), MsgBoxStyle.Exclamation, pTitle)
                    ctlSearchTxt.setFocus()
                ElseIf nameFoundCounter = 1 Then
                    finishOkClick()
                Else
                    ocxOpenCtrl.ShowFoundNodes(tNodes, BExOpenGlobals.gcTreeViewSearch)
                    lblView.Text = BExTextPool.R3Text("ID_OS30_CAP_SEARCH_RESULT", "Search Result")
                End If
            Else
                ' With no manual input, the selection was already filled by
                ' ocxOpenCtrl_TreeNodeClicked.
                finishOkClick()
            End If
            ' Restores the normal cursor that DoSearch switched to the wait cursor.
            ocxOpenCtrl_Wait(False)
        End If
        ' A click that ends nothing leaves no Change or Display code for a later Open.
        If pOKCode <> BExLocalOpenSaveDialogConstants.cOkClicked Then pClickedButton = BExLocalOpenSaveDialogConstants.NoButtonPressed
    End Sub


    Private Sub finishOkClick()
        ' Stores the entered text in the text box history before the form hides.
        ctlSearchTxt.HistorySaveToHistory()
        ' QU, DP, AL and VW take SAPGuid from the UID, while the eight codes below take it from
        ' the technical name. Any other code leaves SAPGuid as InitSelectedItem cleared it.
        If pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "AL" Or pObjectType = "VW" Then
            pSelectedItem.SAPGuid = pSelectedItem.UID
        ElseIf pObjectType = "IC" Or pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "IL" _
            Or pObjectType = "HT" Or pObjectType = "IT" Or pObjectType = "UR" Or pObjectType = "MA" Then
            pSelectedItem.SAPGuid = pSelectedItem.Techname
        End If
        'HT ,IT ,UR

        SaveInHistory()
        ' Set before Hide, so Run reads cOkClicked once ShowDialog returns.
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
        ocxOpenCtrl_Wait(False)
        Me.Hide()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub SaveInHistory()
    End Sub

    ''' <summary>
    ''' Sends one server search for the current object type and text, and the caller reads the found
    ''' nodes from the table it passed in.
    ''' </summary>
    Sub DoSearch(ByVal etNodes As RZX2.RSZW_TREENODESTable)

        Dim tParObjGetTable As New RZX2.RSZW_IPAR_OOBJGETTable
        Dim tParFilter As New RZX2.RSZW_FILTERTable
        Dim tParProperties As New RZX2.RSZW_PROPERTIESTable
        Dim tParEObjGet As RZX2.RSZW_EPAR_OOBJGETTable
        ' Raised for the whole server call, so the Cancel, OK, toolbar and combo box handlers
        ' return early meanwhile.
        ocxOpenCtrl.interruptedByServer = True
        ocxOpenCtrl_Wait(True)
        Dim tParObjGet As New RZX2.RSZW_IPAR_OOBJGET
        ' The request is a single row: search view, current type, text from gCtlSearchTxt, and "X"
        ' to search both the descriptions and the keys.
        With tParObjGet
            .OBJVIEW = BExOpenGlobals.gcObjViewSearch
            .OBJTYPE = pObjectType
            .SEARCH_STRING = gCtlSearchTxt
            .SEARCH_IN_TEXT = "X"
            .SEARCH_IN_KEY = "X"
        End With
        tParObjGetTable.Add(tParObjGet)
        Dim tReturn As Integer
        CommunicationFactory.RZX2.OpenObjectsGet(tReturn, tParProperties, etNodes, tParEObjGet, tParFilter, tParObjGetTable)

        ' The wait cursor stays on. Callers end it with ocxOpenCtrl_Wait(False).
        ocxOpenCtrl.interruptedByServer = False


    End Sub

    ''' <summary>
    ''' Load runs when ShowDialog first shows the form, after init. The item that init reset is
    ''' replaced here by a fresh object.
    ''' </summary>
    Private Sub BExOpenForm_Load(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.Load
        pSelectedItem = New OpenedObject
    End Sub


    Private Sub BExOpenForm_Paint(ByVal iEventSender As Object, ByVal iEventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Each paint shows the toolbar again, except for AL, whose init hides it.
        If pObjectType <> "AL" Then ocxToolbar.Visible = True
    End Sub


    ''' <summary>
    ''' Only the initial code is changed, so an OK or Cancel set before the form closes is kept.
    ''' </summary>
    Private Sub BExOpenForm_Closing(ByVal eventSender As Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial Then
            pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked 'Form was closed by Windows-Close (x) instead of COMMAND_BUTTONs
        End If
    End Sub

    Private Sub BExOpenForm_Resize(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.Resize
        Dim TotalHeight As Integer
        Dim [sTop] As Integer
        Dim sLeft As Integer
        Dim sWidth As Integer

        ' Skips layout while minimized, when the form size would be meaningless.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If
        ' Changing Width or Height here raises Resize again, and that second pass sees the clamped
        ' size.
        If Me.Width < gcMinWidth Then
            Me.Width = gcMinWidth
        End If
        If Me.Height < gcMinHeight Then
            Me.Height = gcMinHeight
        End If

        'Segment 1
        sLeft = 0
        [sTop] = gcBorderWidth
        sWidth = Me.Width
        ' Places the header at the top border across the full form width. Its height is kept
        ' because Height is not in the specified bounds.
        picHeader.SetBounds(sLeft, [sTop], sWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)

        'segment 2
        sLeft = gcBorderWidth
        [sTop] = picHeader.Top + picHeader.Height + 30
        sWidth = Me.Width - 200
        TotalHeight = Me.ClientRectangle.Height - [sTop] - picFooter.Height - gcBorderWidth

        Dim LgoWidth As Integer
        LgoWidth = ocxToolbar.Width

        If Not pEnableDelete Then LgoWidth = LgoWidth - 345
        If Not pEnableCreate Then LgoWidth = LgoWidth - 345

        If Not pEnableDisplay Then LgoWidth = LgoWidth
        If Not pEnableChange Then LgoWidth = LgoWidth - 345
        'reset the width in case of 
        If TBB_SHOW_PROPERTIES.Visible = False Then LgoWidth = LgoWidth - 345
        If TBB_NEW_FAVORITE.Visible = False Then LgoWidth = LgoWidth - 345
        If TBB_NEW_ROLE_ITEM.Visible = False Then LgoWidth = LgoWidth - 345
        If TBB_SEP_1a.Visible = False Then LgoWidth = LgoWidth - 100


        'Segment 3
        sLeft = 0
        [sTop] = ocxOpenCtrl.Top + ocxOpenCtrl.Height
        sWidth = Me.Width
    End Sub


    ''' <summary>
    ''' Releases the references after Close. Run has already copied the results by then.
    ''' </summary>
    Private Sub BExOpenForm_Closed(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Closed
        pGlobalData = Nothing
        pSelectedItem = Nothing

    End Sub

    ''' <summary>
    ''' The context-menu commands reuse the toolbar path with a built event for the matching button,
    ''' so menu and toolbar behave the same, including the server-call guard.
    ''' </summary>
    Private Sub ocxOpenCtrl_MenuChangeClicked() Handles ocxOpenCtrl.MenuChangeClicked
        ocxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_CHANGE))
    End Sub

    Private Sub ocxOpenCtrl_MenuDisplayClicked() Handles ocxOpenCtrl.MenuDisplayClicked
        ocxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_DISPLAY))
    End Sub

    Private Sub ocxOpenCtrl_MenuDeleteClicked() Handles ocxOpenCtrl.MenuDeleteClicked
        ocxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_DELETE))
    End Sub

    Private Sub ocxOpenCtrl_MenuCreateClicked() Handles ocxOpenCtrl.MenuCreateClicked
        ocxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_NEW))
    End Sub

    ''' <summary>
    ''' Toggled here because the toolbar branch reads Pushed to decide whether to show or hide the
    ''' properties.
    ''' </summary>
    Private Sub ocxOpenCtrl_MenuPropertiesClicked() Handles ocxOpenCtrl.MenuPropertiesClicked
        'change the icon 
        TBB_SHOW_PROPERTIES.Pushed = Not (TBB_SHOW_PROPERTIES.Pushed)
        ocxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_SHOW_PROPERTIES))
    End Sub


    Private Sub picHeader_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles picHeader.Resize
        ' Offsets the toolbar by the header width minus the form width. Resize gives the header
        ' the full form width, so the offset is then 0.
        ocxToolbar.SetBounds(picHeader.Width - Me.Width, 0, 0, 0, BoundsSpecified.X)
    End Sub


    Private Sub picFooter_Resize(ByVal iEventSender As Object, ByVal iEventArgs As EventArgs) Handles picFooter.Resize
        cmdCancel.Top = 40
    End Sub

    ''' <summary>
    ''' Switching the tree view clears the search text and the selection, and disables the buttons
    ''' that need a selected object until a node is clicked.
    ''' </summary>
    Private Sub ocxOpenCtrl_ButtonClicked(ByVal iID As String, ByVal iText As String) Handles ocxOpenCtrl.ButtonClicked
        lblView.Text = iText
        TBB_DELETE.Enabled = False
        TBB_NEW_FAVORITE.Enabled = False
        TBB_NEW_ROLE_ITEM.Enabled = False
        ctlSearchTxt.Text = ""
        InitSelectedItem()
    End Sub

    Private Sub ocxOpenCtrl_TreeNodeClicked(ByRef iTreeItem As TreeItem) Handles ocxOpenCtrl.TreeNodeClicked
        ' A folder cannot be opened: the object buttons are disabled and the selection is cleared.
        If iTreeItem.IsFolder Then
            TBB_DELETE.Enabled = False
            TBB_DISPLAY.Enabled = False
            TBB_CHANGE.Enabled = False
            TBB_NEW_FAVORITE.Enabled = False
            TBB_NEW_ROLE_ITEM.Enabled = False
            InitSelectedItem()
            ' For an IC folder, its technical name and text are kept as the attribute key and
            ' text.
            If iTreeItem.ObjType = "IC" Then
                pSelectedItem.AttribKey = iTreeItem.Techname
                pSelectedItem.AttribText = iTreeItem.text
            End If
            ctlSearchTxt.Text = ""
            Exit Sub
        End If
        ctlSearchTxt.Text = iTreeItem.text
        pSelectedItem.UID = iTreeItem.UID
        pSelectedItem.ObjectTypeEnum = BExObjectConversions.ObjTypeString2ObjectType(iTreeItem.ObjType)
        pSelectedItem.text = iTreeItem.text
        pSelectedItem.Techname = iTreeItem.Techname
        pSelectedItem.IsFolder = iTreeItem.IsFolder
        pSelectedItem.AttribKey = iTreeItem.AttribKey
        pSelectedItem.AttribText = iTreeItem.AttribText
        ' Marks the selection as coming from the tree, so OK opens this node without a server
        ' search.
        pManualInput = False
        ' Delete is enabled only when the tree control allows it and delete was enabled for the
        ' dialog.
        If ocxOpenCtrl.IsDeleteActive() Then TBB_DELETE.Enabled = pEnableDelete
        TBB_DISPLAY.Enabled = pEnableDisplay
        TBB_CHANGE.Enabled = pEnableChange
        ' Tree view setting "3" never allows Add to Favorites. Otherwise both favorite and role
        ' buttons are enabled for every type other than MA, IC and AL, because And binds tighter
        ' than Or.
        If ocxOpenCtrl.TreeViewSetting = "3" Then
            TBB_NEW_FAVORITE.Enabled = False
        ElseIf pObjectType <> "MA" And pObjectType <> "IC" And pObjectType <> "AL" Or pObjectType = "UR" Then
            TBB_NEW_FAVORITE.Enabled = True
        Else
            TBB_NEW_FAVORITE.Enabled = False
        End If
        If pObjectType <> "MA" And pObjectType <> "IC" And pObjectType <> "AL" Or pObjectType = "UR" Then
            TBB_NEW_ROLE_ITEM.Enabled = True
        Else
            TBB_NEW_ROLE_ITEM.Enabled = False
        End If

    End Sub

    Private Sub ocxOpenCtrl_TreeNodeDoubleClicked() Handles ocxOpenCtrl.TreeNodeDoubleClicked
        ' A double-click acts exactly like pressing OK.
        cmdOK_Click(cmdOK, New System.EventArgs)
    End Sub

    Private Sub ocxOpenCtrl_Wait(ByVal iFlag As Boolean) Handles ocxOpenCtrl.Wait
        ' DoEvents lets the cursor change show before a blocking call follows.
        If iFlag = True Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor
        Else
            Cursor = System.Windows.Forms.Cursors.Default
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Must run after all settings are set and before ShowDialog, because it reads them to set up
    ''' the toolbar, the tree control and the history.
    ''' </summary>
    Public Sub init()
        'Set Mode Of toolbar  1=open Else Save
        ocxOpenCtrl_Wait(True)
        InitToolbar()
        ocxOpenCtrl.ShowFavorites = pShowFavorites
        ' The tree control's properties are set before its Init reads them.
        ocxOpenCtrl.Mode = True
        ocxOpenCtrl.ObjectType = pObjectType
        ocxOpenCtrl.Init()
        ocxOpenCtrl.ShowProperties(False)
        SwitchTechname(pShowTechnames)
        TBB_SHOW_TECHNAME.Pushed = pShowTechnames
        ' Hides or disables toolbar buttons per the enable flags and object type.
        DisableButtons()
        ' OK stays disabled until ctlSearchTxt_Change sees non-blank text.
        cmdOK.Enabled = False
        ' "00" means plain open. Display, change and new set "01", "02" and "03"; cancel sets
        ' an empty string.
        pClickedButton = BExLocalOpenSaveDialogConstants.NoButtonPressed
        ' AL opens from the tree only: the toolbar and the search box are hidden.
        If pObjectType = "AL" Then
            ocxToolbar.Visible = False
            ctlSearchTxt.Visible = False
            lblSearch.Visible = False
        Else
            ctlSearchTxt.Visible = True
            lblSearch.Visible = True
        End If

        If pTitle = "" Then
            Me.Text = BExTextPool.R3Text("ID_OS30_BEX_OPEN", "BEx Open")
        Else
            Me.Text = pTitle
        End If
        lblSearch.Text = BExTextPool.R3Text("ID_OS30_CAP_LBL_SEARCH", "Name / Description")
        cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_OK", "Open")
        cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")

        InitSelectedItem()
        ctlSearchTxt.Clear()
        ' The history key includes the type, so each object type keeps its own list, for example
        ' "OSD30_OPENITMQU" for QU.
        ctlSearchTxt.RegKeyAppKey = "OSD30_OPENITM" & pObjectType
        ctlSearchTxt.RegKeyValueKey = "OSD30_OPENITM" & pObjectType
        ctlSearchTxt.HistoryInit()
        ocxOpenCtrl_Wait(True)
        ' Starts filling the tree as the last step, once the toolbar and search box are ready.
        ocxOpenCtrl.StartDisplayOpen()
    End Sub

    Private Sub InitToolbar()
        ' The icons are loaded into the shared image list before their indices are looked up by
        ' key below.
        BExImageServices.SAPImage("ICON_CREATE", -1)
        BExImageServices.SAPImage("ICON_SEARCH", -1)
        BExImageServices.SAPImage("ICON_CHANGE", -1)
        BExImageServices.SAPImage("ICON_DISPLAY", -1)
        BExImageServices.SAPImage("ICON_DELETE", -1)
        BExImageServices.SAPImage("ICON_WORKING_PLAN", -1) 'tech name  = Worklist Planing
        BExImageServices.SAPImage("ICON_ICON_LIST", -1)  'property
        BExImageServices.SAPImage("ICON_INSERT_FAVORITES", -1)  'favorite
        BExImageServices.SAPImage("ICON_SYSTEM_USER_MENU", -1)  'role item
        ocxToolbar.ImageList = BExImageServices.ImageList

        TBB_SEARCH.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_SEARCH")
        TBB_SEARCH.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SEARCH", "Search")
        TBB_NEW_FAVORITE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_INSERT_FAVORITES")
        TBB_NEW_FAVORITE.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_FAVORITE", "Add to Favorites")
        TBB_NEW_ROLE_ITEM.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_SYSTEM_USER_MENU")
        TBB_NEW_ROLE_ITEM.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_ROLE_ITEM", "Add to Role")
        TBB_NEW.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_CREATE")
        TBB_NEW.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_NEW", "New")
        TBB_CHANGE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_CHANGE")
        TBB_CHANGE.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_CHANGE", "Change")
        TBB_DISPLAY.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_DISPLAY")
        TBB_DISPLAY.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_DISPLAY", "Display")
        TBB_DELETE.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_DELETE")
        TBB_DELETE.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_DELETE", "Delete")
        TBB_SHOW_TECHNAME.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_WORKING_PLAN")
        TBB_SHOW_TECHNAME.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_TECHNAME", "Technical name on/off")
        TBB_SHOW_PROPERTIES.ImageIndex = BExImageServices.SAPImageListIndexByKey("ICON_ICON_LIST")
        TBB_SHOW_PROPERTIES.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_PROPS", "Properties on/off")

    End Sub

    ''' <summary>
    ''' Empties every field of the selection, including SAPGuid, so no earlier node leaks into the
    ''' result.
    ''' </summary>
    Private Sub InitSelectedItem()
        pSelectedItem.UID = ""
        pSelectedItem.text = ""
        pSelectedItem.Techname = ""
        pSelectedItem.ObjectTypeEnum = 0
        pSelectedItem.IsFolder = False
        pSelectedItem.AttribKey = ""
        pSelectedItem.AttribText = ""
        pSelectedItem.SAPGuid = ""
    End Sub

    Private Sub ocxToolbar_ButtonClick(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ocxToolbar.ButtonClick
        Dim bRet As Boolean
        Dim bOpenFlat As Boolean
        Dim bCreateFavoritePossible As Boolean
        ' Toolbar and menu actions are ignored during a server call.
        If ocxOpenCtrl.interruptedByServer = True Then Return
        ' The technical-name and properties buttons pass their Pushed state on, so each click
        ' toggles the display.
        If iEventArgs.Button Is (TBB_SHOW_TECHNAME) Then
            SwitchTechname(iEventArgs.Button.Pushed)
        ElseIf iEventArgs.Button Is (TBB_SHOW_PROPERTIES) Then
            showProperties(iEventArgs.Button.Pushed)
        ElseIf iEventArgs.Button Is TBB_SEARCH Then
            TBB_DELETE.Enabled = False
            TBB_NEW_FAVORITE.Enabled = False
            ' PerformSearch reports through the two flags. A flat result clears the search text
            ' and the selection, and it can force technical names on.
            ocxOpenCtrl.PerformSearch(bOpenFlat, bCreateFavoritePossible)
            If bOpenFlat Then
                lblView.Text = BExTextPool.R3Text("ID_OS30_CAP_SEARCH_RESULT", "Search Result")
                ctlSearchTxt.Text = ""
                If bCreateFavoritePossible Then
                    TBB_SHOW_TECHNAME.Pushed = True
                    ocxOpenCtrl.SwitchTechname(True)
                End If

                InitSelectedItem()

            End If

        ElseIf iEventArgs.Button Is TBB_CHANGE Then
            ' Change and Display set their code and then run the OK path. If OK does not finish,
            ' cmdOK_Click resets the code to NoButtonPressed.
            pClickedButton = BExLocalOpenSaveDialogConstants.ButtonChangePressed
            cmdOK_Click(cmdOK, New System.EventArgs)
        ElseIf iEventArgs.Button Is TBB_DISPLAY Then
            pClickedButton = BExLocalOpenSaveDialogConstants.ButtonDisplayPressed
            cmdOK_Click(cmdOK, New System.EventArgs)
        ElseIf iEventArgs.Button Is TBB_NEW Then
            pClickedButton = BExLocalOpenSaveDialogConstants.ButtonCreatePressed 'signal cancel with script "create" hot spot
            NewClicked()
        ElseIf iEventArgs.Button Is TBB_DELETE Then
            ' The selection and search text are cleared only when the tree control reports a
            ' successful delete.
            ocxOpenCtrl.DeleteObject(bRet)
            If bRet Then
                TBB_DELETE.Enabled = False
                ctlSearchTxt.Text = ""
                InitSelectedItem()
            End If
        ElseIf iEventArgs.Button Is TBB_NEW_FAVORITE Then
            ocxOpenCtrl.CreateNewFavorite()
        ElseIf iEventArgs.Button Is TBB_NEW_ROLE_ITEM Then
            ' True makes the same call add a role item instead of a favorite.
            ocxOpenCtrl.CreateNewFavorite(True)
        End If
    End Sub

    ''' <summary>
    ''' New finishes the dialog even without a selection. The codes set after finishOkClick are what
    ''' Run reads once ShowDialog returns.
    ''' </summary>
    Private Sub NewClicked()
        finishOkClick()
        pClickedButton = BExLocalOpenSaveDialogConstants.ButtonCreatePressed
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
    End Sub

    Private Sub showProperties(ByVal iFlag As Boolean)
        ocxOpenCtrl.ShowProperties(iFlag)
    End Sub

    Sub SwitchTechname(ByVal iValue As Boolean)
        ocxOpenCtrl.SwitchTechname(iValue)
    End Sub

    ''' <summary>
    ''' Any key press marks the text as typed, so OK searches the server.
    ''' </summary>
    Private Sub ctlSearchTxt_KeyDown(ByVal eSender As System.Object, ByVal iArgs As System.Windows.Forms.KeyEventArgs) Handles ctlSearchTxt.KeyDown
        pManualInput = True
    End Sub

    Private Sub ctlSearchTxt_ComboboxClicked(ByVal eSender As System.Object, ByVal iArgs As System.EventArgs) Handles ctlSearchTxt.SelectedIndexChanged
        'suppress click up  twice plus diablding button by serverinterruption1
        If ocxOpenCtrl.interruptedByServer = True Then Exit Sub
        ' A history pick counts as manual input. Calling the Change handler updates OK and
        ' gCtlSearchTxt.
        pManualInput = True
        ctlSearchTxt_Change()
    End Sub



    Private Sub DisableButtons()
        TBB_DISPLAY.Visible = pEnableDisplay
        TBB_CHANGE.Visible = pEnableChange
        TBB_NEW.Visible = pEnableCreate
        TBB_DELETE.Visible = pEnableDelete
        ' The separator is hidden only when all four object actions are off. Nothing in this form
        ' shows it again.
        If Not pEnableDisplay And Not pEnableChange And Not pEnableCreate And Not pEnableDelete Then TBB_SEP2.Visible = False
        'favorites
        If pObjectType = "VW" Or pShowFavorites = False Then
            TBB_NEW_FAVORITE.Visible = False
            gAddFavoritesPossible = False
        Else
            gAddFavoritesPossible = True
        End If
        If pObjectType = "VW" Then
            TBB_NEW_ROLE_ITEM.Visible = False
            TBB_SEP_1a.Visible = False
        End If
        If pObjectType = "AL" Then
            TBB_SHOW_PROPERTIES.Visible = False
            TBB_NEW_ROLE_ITEM.Visible = False
            TBB_SEP_1a.Visible = False
            TBB_NEW_FAVORITE.Visible = False
        End If


        ' Delete, favorite and role start disabled. ocxOpenCtrl_TreeNodeClicked enables them once
        ' a non-folder node is selected.
        TBB_DISPLAY.Enabled = pEnableDisplay
        TBB_CHANGE.Enabled = pEnableChange
        TBB_NEW.Enabled = pEnableCreate
        TBB_DELETE.Enabled = False
        TBB_NEW_FAVORITE.Enabled = False
        TBB_NEW_ROLE_ITEM.Enabled = False

    End Sub

    Private Sub ctlSearchTxt_Change() Handles ctlSearchTxt.Changed
        ' OK is enabled only for text that is not blank after trimming, so "  " keeps it disabled.
        ' The untrimmed text is stored for DoSearch.
        If Trim(ctlSearchTxt.Text) = "" Then
            cmdOK.Enabled = False
        Else
            cmdOK.Enabled = True
        End If
        gCtlSearchTxt = ctlSearchTxt.Text
    End Sub

End Class
