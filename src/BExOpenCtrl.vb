Option Strict Off
Option Explicit On
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

Friend Class BExOpenCtrl
    '****************************************************************************************************
    ' the BEx Open/Save/SaveAs Dialog consists basically of two OCXs, one is this one and the other one
    '   is the BExSearchForm.frm the Search Form for BEx Open/Save/SaveAs Dialog.
    '   The former is for displaying objects and the latter is for searching the objects.
    ' Both OCXs access the BW server, hence a concurrently running asynchroneous function like "Stop" is
    '   rather difficult to arrange. Before the BW access is done all the direct access to the button bar and
    '   trees is deactivated, but any access via the menu is still possible. In the worst case this could give
    '   a crash. To avoid such a situation a global variable "interruptedByServer" is introduced.
    '****************************************************************************************************

    ' pointer to object search form
    Private pSearchDlg As BExSearchForm
    ' decide if Show "Favorites" and "History" Button
    Private pShowFavorites As Boolean
    ' decide if show History, history button is not available for saving
    Private pShowHistory As Boolean 'initialized to true

    ' ObjectType
    Private pObjectType As String

    ' define min. columns and rows to be displayed
    Private Const gcMinWidth As Short = 6870
    Private Const gcMinHeight As Short = 3645

    'pTreeView : the index of the tree that is displayed.
    Private pTreeView As Short
    'central data holder for the information of the selected node. 
    Private pSelectedNode As IBExTreeNode
    ' OpenMode=true -> OpenMode False SaveMode
    Private pOpenMode As Boolean
    ' Only activated objects may be displayed
    Private pShowChangeableOnly As Boolean
    ' if true, there is currently a call to the BW server
    Private pInterruptedByServer As Boolean
    ''' <summary>
    ''' While True, each flag makes the matching Display method reuse the tree already built
    ''' instead of calling the server. Init clears all four, and deletes and favorite changes
    ''' clear the affected ones.
    ''' </summary>
    Public pRolesLoaded As Boolean
    Public pHistoryLoaded As Boolean
    Public pFavoritesLoaded As Boolean
    Public pInfoAreasLoaded As Boolean
    Public pInitializing As Boolean 'Initialization flag

    Private Const gcSaveViewTmplName As String = "0PUBLISHING_TEMPLATE"

    ''' <summary>
    ''' The position of each tree is fixed by the Display methods: 0 History, 1 search results,
    ''' 2 Roles, 3 Favorites, 4 InfoAreas or workbook folders. pTreeView, the loaded flags,
    ''' DeleteObject, IsDeleteActive and the per-tree handlers all depend on this order.
    ''' </summary>
    Public ocxTreeAr As xBExTableTree()

    Public Sub New()
        MyBase.New()

        pInitializing = True 'Initialization flag

        pShowHistory = True

        ' The first instance becomes the shared default either when DefInstance is creating it
        ' or when this control type declares the assembly's entry point. In a library
        ' EntryPoint is Nothing, the member access throws, and the empty Catch leaves no
        ' default set.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If

        InitializeComponent()

        Dim lColumn As Integer
        ' Built only after InitializeComponent, because the _ocxTree fields are Nothing before
        ' it. InitTree, ClearTree, TreeView and every handler index this array, so the element
        ' order has to match the tree indices.
        ocxTreeAr = New xBExTableTree() {_ocxTree0, _ocxTree1, _ocxTree2, _ocxTree3, _ocxTree4}
        'create columns : attention Text must be 3rd column - used as hierarchical in IsNodeSelected, DisplayFavorites (InfoAreas)
        '                                    ... and m_ClickSelectNode
        With _ocxTree0.Columns
            ' The same column list is repeated for all five trees and must stay identical.
            ' FillTree, ShowFoundNodes, EventTreeItem and the delete and favorite code read
            ' these names from whichever tree is active, so a column that is missing from one
            ' tree fails only in that tree.
            .AddColumns((New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"}))
        End With
        _ocxTree0.HierarchyColumnIndex = 2
        _ocxTree0.Structures("Level").Hidden = True

        For lColumn = 0 To _ocxTree0.Columns.Count - 1
            _ocxTree0.Columns(lColumn).Hidden = True
        Next
        _ocxTree0.Columns("Text").Hidden = False
        _ocxTree0.Columns("Techname").Hidden = False
        _ocxTree0.AllowEditing = False

        'create columns : attention Text must be 3rd column - used as hierarchical in IsNodeSelected, DisplayFavorites (InfoAreas)
        '                                    ... and m_ClickSelectNode
        With _ocxTree1.Columns
            .AddColumns((New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"}))
        End With
        _ocxTree1.HierarchyColumnIndex = 2
        _ocxTree1.Structures("Level").Hidden = True

        For lColumn = 0 To _ocxTree1.Columns.Count - 1
            _ocxTree1.Columns(lColumn).Hidden = True
        Next
        _ocxTree1.Columns("Text").Hidden = False
        _ocxTree1.Columns("Techname").Hidden = False
        _ocxTree1.AllowEditing = False

        'create columns : attention Text must be 3rd column - used as hierarchical in IsNodeSelected, DisplayFavorites (InfoAreas)
        '                                    ... and m_ClickSelectNode
        With _ocxTree2.Columns
            .AddColumns((New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"}))
        End With
        _ocxTree2.HierarchyColumnIndex = 2
        _ocxTree2.Structures("Level").Hidden = True

        For lColumn = 0 To _ocxTree2.Columns.Count - 1
            _ocxTree2.Columns(lColumn).Hidden = True
        Next
        _ocxTree2.Columns("Text").Hidden = False
        _ocxTree2.Columns("Techname").Hidden = False
        _ocxTree2.AllowEditing = False

        'create columns : attention Text must be 3rd column - used as hierarchical in IsNodeSelected, DisplayFavorites (InfoAreas)
        '                                    ... and m_ClickSelectNode
        With _ocxTree3.Columns
            .AddColumns((New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"}))
        End With
        _ocxTree3.HierarchyColumnIndex = 2
        For lColumn = 0 To _ocxTree3.Columns.Count - 1
            _ocxTree3.Columns(lColumn).Hidden = True
        Next
        _ocxTree3.Columns("Text").Hidden = False
        _ocxTree3.Columns("Techname").Hidden = False
        _ocxTree3.AllowEditing = False

        'create columns : attention Text must be 3rd column - used as hierarchical in IsNodeSelected, DisplayFavorites (InfoAreas)
        '                                    ... and m_ClickSelectNode
        With _ocxTree4.Columns
            .AddColumns((New String() {"Level", "Image", "Text", "UID", "ObjType", "Techname", "IsFolder", "Auth", "QueryRoleId", "AttribKey", "AttribText"}))
        End With
        _ocxTree4.HierarchyColumnIndex = 2
        _ocxTree4.Structures("Level").Hidden = True

        For lColumn = 0 To _ocxTree4.Columns.Count - 1
            _ocxTree4.Columns(lColumn).Hidden = True
        Next
        _ocxTree4.Columns("Text").Hidden = False
        _ocxTree4.Columns("Techname").Hidden = False
        _ocxTree4.AllowEditing = False

        ' InitTree overwrites this. With the designer widths, grid 397 minus value 200 gives
        ' 197 here.
        gcsPROPERTY.Width = Me.grdPROPERTIES.Width - gcsVALUE.Width

        pInitializing = False 'Initialization flag
    End Sub

    Private Shared m_vb6FormDefInstance As BExOpenCtrl
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Creates a new instance whenever none exists or the stored one is disposed.
    ''' m_InitializingDefInstance tells the constructor to register itself as the default.
    ''' </summary>
    Public Shared Property DefInstance() As BExOpenCtrl
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New BExOpenCtrl()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As BExOpenCtrl)
            m_vb6FormDefInstance = value
        End Set
    End Property

    ' definition of the various events fired by this ocx
    '   	- Button Clicked event:
    '******************************************************************************
    Public Event ButtonClicked(ByVal iID As String, ByVal iText As String)
    '   	- TreeNode Clicked (select Object event):
    Public Event TreeNodeClicked(ByRef lTreeItem As TreeItem) 'TreeItem passes the properties.
    '   	- Wait event (used for Picture Frame) and for changing the cursor:
    Public Event Wait(ByVal Flag As Boolean)
    '   	- Tree Nodedoubleclick
    Public Event TreeNodeDoubleClicked()
    '   	- No Entry found, e.g. History is empty
    Public Event NothingFound()
    '   	- Menu Clicked event:
    Public Event MenuDisplayClicked()
    Public Event MenuDeleteClicked()
    Public Event MenuCreateClicked()
    Public Event MenuChangeClicked()
    Public Event MenuPropertiesClicked()
    Public Event MenuFolderCreateClicked()
    Public Event MenuFolderDeleteClicked()
    '******************************************************************************

    Public WriteOnly Property ShowFavorites() As Boolean
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    Public WriteOnly Property ObjectType() As String
        Set(ByVal Value As String)
            pObjectType = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As Boolean
        Set(ByVal Value As Boolean)
            pOpenMode = Value
        End Set
    End Property

    Public WriteOnly Property ShowChangeableOnly() As Boolean
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property

    Public ReadOnly Property TreeViewSetting() As String
        Get
            ' pTreeView is a Short that Option Strict Off converts to text, for example "2"
            ' while Roles is shown.
            TreeViewSetting = pTreeView
        End Get
    End Property

    Public WriteOnly Property EnableObjectSelection() As Boolean
        Set(ByVal Value As Boolean)
            pEnableObjectSelection = Value
        End Set
    End Property

    Private pEnableObjectSelection As Boolean

    ' returns LDOC URL call
    Public ReadOnly Property URLBase() As String
        Get
            ' Rebuilt on every read, because the property caches nothing.
            URLBase = BExURLServices.ConstructURL3x(com.sap.bi.et.Communication.UrlService.URL_LDOC, "cmd=ldoc&", -99, "", Nothing, Nothing)
        End Get
    End Property

    Public Property interruptedByServer() As Boolean
        Get
            interruptedByServer = pInterruptedByServer
        End Get

        Set(ByVal Value As Boolean)
            ' DoEvents runs before the flag is cleared, so clicks queued during the server
            ' call are dispatched while interruptedByServer is still True, and every handler
            ' that checks it drops them. Swapping the two lines would let those stale clicks
            ' act on a tree that was just rebuilt.
            If Not Value Then Application.DoEvents()
            pInterruptedByServer = Value
        End Set
    End Property

    ''' <summary>
    ''' For template T1 this yields URLBase &amp; "TEMPLATE_ID=T1". The name is appended
    ''' unencoded.
    ''' </summary>
    Private Function GetTemplateURL(ByVal iTemplateTechname As String) As String
        '****************************************************************************************************
        ' This function provides a template on the basis of the name of a template (assembles the URL).
        '        iTemplateTechname	: 
        '****************************************************************************************************
        GetTemplateURL = URLBase & "TEMPLATE_ID=" & iTemplateTechname
    End Function

    ''' <summary>
    ''' For technical name Q1 and InfoCube C1 this yields URLBase &amp;
    ''' "TEMPLATE_ID=0PUBLISHING_TEMPLATE&amp;INFOCUBE=C1&amp;QUERY=Q1". Both values are
    ''' appended unencoded, so they must not contain &amp; or =.
    ''' </summary>
    Private Function GetQueryURL(ByVal iTechname As String, ByVal iInfocube As String) As String
        '****************************************************************************************************
        ' This function provides the query URL of the technical name of a query and its InfoCube.
        '       iTechname - Technical name of the query
        'iInfoCube - InfoCube of the query.
        '****************************************************************************************************
        GetQueryURL = URLBase & "TEMPLATE_ID=" & gcSaveViewTmplName & "&INFOCUBE=" & iInfocube & "&QUERY=" & iTechname
    End Function

    ''' <summary>
    ''' pOpenMode and pObjectType must be set before Init, because the buttons depend on them.
    ''' Clearing the four loaded flags makes the next Display call of each tree fetch from the
    ''' server instead of reusing the tree.
    ''' </summary>
    Public Sub Init()

        '*************************************************************************************************************
        'Initialize the control with its default values (Buttons + Tree + Menus + Image List + Properties)
        '*************************************************************************************************************
        initButtons()
        InitTree()
        InitMenu()

        RaiseEvent Wait(True)
        Application.DoEvents()
        'Reset loaded flags
        pHistoryLoaded = False
        pRolesLoaded = False
        pFavoritesLoaded = False
        pInfoAreasLoaded = False

    End Sub

    ''' <summary>
    ''' Reads pOpenMode, pShowHistory, pShowFavorites and pObjectType, so Mode, ShowFavorites
    ''' and ObjectType must be set before Init calls this.
    ''' </summary>
    Public Sub initButtons()
        '*************************************************************************************************************
        'Init buttons. "Search" is not initialized via the button bar but via the BEx Button in the main toolbar
        'Note: id names of BExButtonBar are not 3 characters long! 
        'The "Folders" button is called "Workbooks" in case of workbooks.
        '*************************************************************************************************************

        If pOpenMode Then

            'Button History - does not appear when saving
            If pShowHistory = True Then AddButton("H", BExTextPool.R3Text("ID_OS30_BUTTON_HISTORY", "History"), "ICON_HISTORY")
        End If


        If pShowFavorites = True Then

            ' Button Favorites - does not appear for miniapps / InfoCatalogs / alerts
            If pObjectType <> "MA" And pObjectType <> "IC" And pObjectType <> "AL" Or pObjectType = "UR" Then
                AddButton("F", BExTextPool.R3Text("ID_OS30_BUTTON_FAVORITES", "Favorites"), "ICON_SYSTEM_FAVORITES")
            End If
        End If

        'Button Roles - does not appear for InfoCatalogs/alerts
        If pObjectType <> "IC" And pObjectType <> "AL" Then AddButton("R", BExTextPool.R3Text("ID_OS30_BUTTON_ROLE", "Roles"), "ICON_SYSTEM_USER_MENU")

        'Button InfoAreas / Workbooks - only when opening
        If pOpenMode Then
            If pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "IC" Or pObjectType = "AL" Or pObjectType = "VW" Then
                AddButton("B", BExTextPool.R3Text("ID_OS30_BUTTON_FOLDERS", "InfoAreas"), "ICON_BIW_INFO_AREA")
            ElseIf pObjectType = "HT" Or pObjectType = "IL" Then
                AddButton("B", BExTextPool.R3Text("ID_OS30_BUTTON_WORKBOOKS", "Workbooks"), "ICON_XLS")

            End If
        End If

    End Sub

    Public Sub InitMenu()
        MenuDisplay.Text = BExTextPool.R3Text("ID_OS30_MENU_DISPLAY", "Display")
        MenuSort.Text = BExTextPool.R3Text("ID_OS30_MENU_SORT", "Sort")
        MenuCreate.Text = BExTextPool.R3Text("ID_OS30_MENU_CREATE", "Create")
        MenuDelete.Text = BExTextPool.R3Text("ID_OS30_MENU_DELETE", "Delete")
        MenuChange.Text = BExTextPool.R3Text("ID_OS30_MENU_CHANGE", "Change")
        MenuFolderCreate.Text = BExTextPool.R3Text("ID_OS30_MENU_FOLDERCREATE", "Create Folder")
        MenuFolderDelete.Text = BExTextPool.R3Text("ID_OS30_MENU_FOLDERDELETE", "Delete Folder")
        MenuProperties.Text = BExTextPool.R3Text("ID_OS30_MENU_PROPERTIES", "Properties on")
    End Sub

    Private Sub AddButton(ByVal iID As String, ByVal iText As String, ByVal iImageId As String)
        ocxButtonBar.AddButton(iID, iText, iImageId)
    End Sub

    ''' <summary>
    ''' ClearTree at the end empties trees 0, 2, 3 and 4. The search tree 1 keeps its content.
    ''' </summary>
    Public Sub InitTree()
        '*************************************************************************************************************
        'Initialize the trees in general
        '*************************************************************************************************************
        AlignTrees()
        _ocxTree0.WithHeader = True
        For Index As Short = 0 To 4
            ' assign the image list to the trees
            ocxTreeAr(Index).ImageList = BExImageServices.ImageList
            ocxTreeAr(Index).WithHeader = True
            ocxTreeAr(Index).HierarchyHeaderWidth = 300
            ocxTreeAr(Index).Structures("Text").MaxWidth = 500
            ocxTreeAr(Index).Structures("Text").Width = 200
            ocxTreeAr(Index).Structures("Text").MinWidth = 200
            ocxTreeAr(Index).Structures("Techname").Width = 100
            ocxTreeAr(Index).ExtendLastCol = True

            ocxTreeAr(Index).Headers("Text").Heading = BExTextPool.R3Text("ID_OS30_TREE_DESCRIPTION", "Description")
            ocxTreeAr(Index).ScreenUpdate = True
            ocxTreeAr(Index).Headers("Techname").Heading = BExTextPool.R3Text("ID_OS30_TREE_TECHNAME", "Technical Name")
        Next Index

        ' Fixes the name column at 200 and gives the value column the rest. With the
        ' designer's grid width of 397 that is 200 and 197.
        gcsPROPERTY.Width = 200
        gcsVALUE.Width = 200
        gcsVALUE.Width = Me.grdPROPERTIES.Width - gcsPROPERTY.Width
        gcsPROPERTY.HeaderText = BExTextPool.R3Text("ID_OS30_TREE_PROP_NAME", "Properties Name")
        gcsVALUE.HeaderText = BExTextPool.R3Text("ID_OS30_TREE_PROP_VALUE", "Properties Value")

        ClearTree()
    End Sub

    Public Sub ClearTree()
        '*************************************************************************************************************
        'Delete all nodes in all trees
        '*************************************************************************************************************
        ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).ClearButHeader()
        ocxTreeAr(BExOpenGlobals.gcTreeViewHistory).ClearButHeader()
        ocxTreeAr(BExOpenGlobals.gcTreeViewFavorites).ClearButHeader()
        ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).ClearButHeader()
        dtaPROPERTIES.Clear()
    End Sub


    Public Sub MenuChange_Popup(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MenuChange.Popup
        '*************************************************************************************************************
        ' MenuChange Popup event 
        '*************************************************************************************************************
        MenuChange_Click(iEventSender, iEventArgs)
    End Sub

    Public Sub MenuChange_Click(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MenuChange.Click
        '*************************************************************************************************************
        ' MenuChange Click event 
        '*************************************************************************************************************
        RaiseEvent MenuChangeClicked()
    End Sub


    Public Sub MenuCreate_Popup(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MenuCreate.Popup
        '*************************************************************************************************************
        ' MenuCreate Popup event (takes care that the cursor is not at the "Create" position)
        '*************************************************************************************************************
        MenuCreate_Click(iEventSender, iEventArgs)
    End Sub

    Public Sub MenuCreate_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuCreate.Click
        '*************************************************************************************************************
        ' MenuCreate Click event : raises the event ClickCreate defined in BExOpenForm.frm
        '*************************************************************************************************************
        RaiseEvent MenuCreateClicked()
    End Sub

    Public Sub MenuDelete_Popup(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MenuDelete.Popup
        '*************************************************************************************************************
        ' MenuDelete Popup event (takes care that the cursor is not at the "Delete" position).
        '*************************************************************************************************************
        MenuDelete_Click(iEventSender, iEventArgs)
    End Sub

    Public Sub MenuDelete_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuDelete.Click
        '*************************************************************************************************************
        ' MenuDelete Click event : raises the event ClickDelete defined in BExOpenForm.frm
        '*************************************************************************************************************
        RaiseEvent MenuDeleteClicked()
    End Sub

    Public Sub MenuDisplay_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuDisplay.Popup
        '*************************************************************************************************************
        ' MenuDisplay Popup event (takes care that the cursor is not at the "Display" position).
        '*************************************************************************************************************
        MenuDisplay_Click(eventSender, eventArgs)
    End Sub

    Public Sub MenuDisplay_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuDisplay.Click
        '*************************************************************************************************************
        ' MenuDisplay Click event : Does not open the form, only raises the event ClickDisplay defined in BExOpenForm.frm
        '*************************************************************************************************************
        RaiseEvent MenuDisplayClicked()
    End Sub

    Public Sub MenuSort_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuSort.Popup
        '*************************************************************************************************************
        ' MenuSort Popup event (takes care that the cursor is not at the "Sort" position).
        '*************************************************************************************************************
        MenuSort_Click(eventSender, eventArgs)
    End Sub

    Public Sub MenuSort_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuSort.Click
        '*************************************************************************************************************
        ' MenuSort Click event
        '*************************************************************************************************************
        MenuSortClicked()
    End Sub

    Public Sub MenuFolderCreate_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuFolderCreate.Popup
        '*************************************************************************************************************
        ' MenuFolderCreate Popup event (takes care that the cursor is not at the "Create Folder" position)
        '*************************************************************************************************************
        MenuFolderCreate_Click(eventSender, eventArgs)
    End Sub

    Public Sub MenuFolderCreate_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuFolderCreate.Click
        '*************************************************************************************************************
        ' MenuFolderCreate Click event : Does not open the form, only raises the event ClickFolderCreate defined in BExOpenForm.frm
        '*************************************************************************************************************
        RaiseEvent MenuFolderCreateClicked()
    End Sub

    Public Sub MenuFolderDelete_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuFolderDelete.Popup
        '*************************************************************************************************************
        ' MenuFolderDelete Popup event takes care that the cursor is not at the "Delete Folder" position)
        '*************************************************************************************************************
        MenuFolderDelete_Click(eventSender, eventArgs)
    End Sub

    Public Sub MenuFolderDelete_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuFolderDelete.Click
        '*************************************************************************************************************
        ' MenuFolderDelete Click event : Does not open the form, only raises the event ClickFolderDelete defined in BExOpenForm.frm
        '*************************************************************************************************************
        RaiseEvent MenuFolderDeleteClicked()
    End Sub

    Public Sub MenuProperties_Popup(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuProperties.Popup
        '*************************************************************************************************************
        ' MenuProperties Popup event (takes care that the cursor is not at the "Properties" position).
        '*************************************************************************************************************
        MenuProperties_Click(eventSender, eventArgs)
    End Sub

    Public Sub MenuProperties_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MenuProperties.Click
        '*************************************************************************************************************
        ' MenuProperties Click event : Does not open the form, only raises the event ClickProperties defined in BExOpenForm.frm
        '*************************************************************************************************************
        RaiseEvent MenuPropertiesClicked()
    End Sub


    ''' <summary>
    ''' pSelectedNode is cleared before the switch so that an action on the new tree cannot use
    ''' a node from the previous one. Cached trees restore a selection through
    ''' SimulateNodeChange.
    ''' </summary>
    Public Sub ocxButtonBar_ButtonClicked(ByVal iID As String, ByVal iText As String) Handles ocxButtonBar.ButtonClicked
        '*************************************************************************************************************
        ' ID defines which button is touched in the BExButtonBar (H = History, F = Favorites, R = Roles, B = Folders).
        ' The event ButtonClicked necessary for colouring the button is fired
        '*************************************************************************************************************
        'If busy, do not process the button click
        If interruptedByServer Then Exit Sub

        ' highlight the clicked button 
        ocxButtonBar.ColorButton(iID)

        'fire button clicked event
        RaiseEvent ButtonClicked(iID, iText)
        Application.DoEvents()

        'reset selected node key: no selected node after changing the tree 
        pSelectedNode = Nothing

        ' Button ids must match those added in initButtons: H, F, R and B.
        Select Case iID
            Case "B"
                DisplayFolders()
            Case "R"
                DisplayRoles()
            Case "H"
                DisplayHistory()
            Case "F"
                DisplayFavorites()
        End Select

    End Sub

    Public Sub StartDisplayOpen()
        '*************************************************************************************************************
        ' Initially display the first tree view in the dialog Open and color the corresponding first button.
        ' Fire the ButtonClicked event so that tool knows which tree view is currently active
        '*************************************************************************************************************
        Dim lDisplayRoles As Boolean = True

        ' lDisplayRoles is passed to DisplayHistory as its ByRef eNothingfound. It stays True
        ' when History is not offered, is empty or fails, and is cleared when the history has
        ' entries. The second view is therefore loaded only as a fallback.
        If pShowHistory = True Then
            ocxButtonBar.ColorButton("H")
            Application.DoEvents()
            DisplayHistory(lDisplayRoles)
            'fire button clicked event
            RaiseEvent ButtonClicked("H", BExTextPool.R3Text("ID_OS30_BUTTON_HISTORY", "History"))
        End If

        If lDisplayRoles Then
            ' InfoCatalogs and alerts get no Roles button in initButtons, so their fallback is
            ' the folder tree.
            If pObjectType = "IC" Or pObjectType = "AL" Then
                ocxButtonBar.ColorButton("B")
                Application.DoEvents()
                DisplayFolders()
                'fire button clicked event
                RaiseEvent ButtonClicked("B", BExTextPool.R3Text("ID_OS30_BUTTON_FOLDERS", "Folders"))
            Else
                ocxButtonBar.ColorButton("R")
                Application.DoEvents()
                DisplayRoles()
                'fire button clicked event
                RaiseEvent ButtonClicked("R", BExTextPool.R3Text("ID_OS30_BUTTON_ROLE", "Roles"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Save mode starts on Favorites when that button exists, otherwise on Roles. History is
    ''' never offered when saving.
    ''' </summary>
    Public Sub StartDisplaySave()
        '*************************************************************************************************************
        ' Initially display the first tree view in the dialog Save/SaveAs and color the corresponding first button.
        ' Fire the ButtonClicked event so that tool knows which tree view is currently active
        '*************************************************************************************************************
        If pShowFavorites = True Then
            ocxButtonBar.ColorButton("F")
            Application.DoEvents()
            DisplayFavorites()
            'fire button clicked event
            RaiseEvent ButtonClicked("F", BExTextPool.R3Text("ID_OS30_BUTTON_FAVORITES", "Favorites"))
        Else
            ocxButtonBar.ColorButton("R")
            Application.DoEvents()
            DisplayRoles()
            'fire button clicked event
            RaiseEvent ButtonClicked("R", BExTextPool.R3Text("ID_OS30_BUTTON_ROLE", "Roles"))
        End If
    End Sub

    ''' <summary>
    ''' The node's column texts are copied into a fresh TreeItem, so the handlers of
    ''' TreeNodeClicked get a snapshot and not the node itself.
    ''' </summary>
    Private Sub EventTreeItem(ByRef Node As IBExTreeNode)
        '*************************************************************************************************************
        'Fire the event TreeNodeClicked
        '*************************************************************************************************************
        Dim lTreeItem As TreeItem
        lTreeItem = New TreeItem
        lTreeItem.UID = Node.Items("UID").Text
        lTreeItem.text = Node.Items("Text").Text
        lTreeItem.Techname = Node.Items("Techname").Text
        lTreeItem.ObjType = Node.Items("ObjType").Text
        lTreeItem.IsFolder = Node.IsFolder
        lTreeItem.AttribKey = Node.Items("AttribKey").Text
        lTreeItem.AttribText = Node.Items("AttribText").Text

        RaiseEvent TreeNodeClicked(lTreeItem)
    End Sub

    ''' <summary>
    ''' Once started, PropertiesTimer ticks every 500 ms. With no node selected the tick exits
    ''' before Stop, so the timer keeps ticking until a node is selected. Otherwise it stops on
    ''' the first tick, and the properties are fetched once per Start.
    ''' </summary>
    Private Sub PropertiesTimer_Tick(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles PropertiesTimer.Tick
        '***************************************************************************************
        'Timer Tick event takes care of the properties grid in the tree view 
        '***************************************************************************************
        Dim etProperties As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim eSuccessful As Integer, i As Integer
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        Dim lRSZW_PROPERTIES As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIES

        'define the tables for property
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        etProperties = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        etEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable

        If pSelectedNode Is Nothing Then Exit Sub
        'Get the selected node in the properties grid
        PropertiesTimer.Stop()
        'The timer should only run when pProperties.Visible = True
        If Not grdPROPERTIES.Visible Then Exit Sub
        dtaPROPERTIES.Clear()

        If eSuccessful <> 0 Then Exit Sub
        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewProps
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType
        itObject.Add(lRSZW_IPAR_OOBJGET)

        lRSZW_PROPERTIES = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIES
        etProperties.Add(lRSZW_PROPERTIES)

        ' Which request field carries the object depends on the type. Query, data provider and
        ' InfoCatalog properties are keyed by the node's icon, key, UID and technical name in
        ' the properties row. The other listed types send the technical name as OBJID. Any
        ' other type sends neither.
        If pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "IC" Then
            lRSZW_PROPERTIES.ICONID = pSelectedNode.Items("Image").Text
            lRSZW_PROPERTIES.NODEID = pSelectedNode.Key
            lRSZW_PROPERTIES.OBJID = pSelectedNode.Items("UID").Text
            lRSZW_PROPERTIES.OBJTECHNAME = pSelectedNode.Items("Techname").Text
        ElseIf pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "HT" Or pObjectType = "IL" Or pObjectType = "VW" Then
            lRSZW_IPAR_OOBJGET.OBJID = pSelectedNode.Items("Techname").Text
        End If

        'Call the open services
        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, etProperties, etNodes, etEparObj, iFilter, itObject)
        If eSuccessful <> 0 Then Exit Sub

        'position property fields
        gcsVALUE.Width = 200

        For Each lRSZW_PROPERTIES In etProperties
            i += 1
            AddProperty(i.ToString, lRSZW_PROPERTIES.PROPTEXT, lRSZW_PROPERTIES.PROPVALTEXT)
        Next

    End Sub

    Private Sub PicTreeFrame_Resize(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs)
        '*************************************************************************************************************
        'Aligns the tree views in the available space
        '*************************************************************************************************************
        If pInitializing Then Exit Sub 'If form is keep adjusting, do not try to align trees correctly.

        Call AlignTrees()
    End Sub

    Private Sub AlignTrees()
        '*************************************************************************************************************
        'Adjust trees to the available space
        '*************************************************************************************************************
        Dim i As Short

        ' align trees (they may sit in 0 ,0 two of them)
        For i = 0 To 4
            ocxTreeAr(i).Top = 0
            ocxTreeAr(i).Left = 0
        Next i


        ' no resize for two reasons:
        'a) resize makes code complex
        'b) first tab has to be moved because otherwise masks and tree overlap
    End Sub

    ''' <summary>
    ''' Height 0 collapses the grid in the docked layout. Enabling the timer makes its next tick
    ''' fetch the properties for the current selection.
    ''' </summary>
    Public Sub ShowProperties(ByVal iFlag As Boolean)
        '*************************************************************************************************************
        'Called from BExOpenForm via the menu 
        '*************************************************************************************************************
        grdPROPERTIES.Visible = iFlag

        If iFlag Then
            If pObjectType = "QU" Or pObjectType = "DP" Then
                grdPROPERTIES.Height = 107
            ElseIf pObjectType = "CR" Or pObjectType = "WB" Then
                grdPROPERTIES.Height = 180
            Else
                grdPROPERTIES.Height = 140
            End If
            PropertiesTimer.Enabled = True
        Else
            grdPROPERTIES.Height = 0
        End If
    End Sub

    Public Sub SwitchTechname(ByVal iFlag As Boolean)
        '*************************************************************************************************************
        ' Wrapper function which switches the flag defining technical names come visible or not
        '*************************************************************************************************************
        Dim lIndex As Short
        For lIndex = 0 To 4
            ocxTreeAr(lIndex).SwitchTechName(iFlag)
        Next lIndex
    End Sub

    Private Sub ocxTree_0_ContextMenuNode(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree0.ContextMenuNode
        ocxTree_ContextMenuNode(BExOpenGlobals.gcTreeViewHistory, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_1_ContextMenuNode(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree1.ContextMenuNode
        ocxTree_ContextMenuNode(BExOpenGlobals.gcTreeViewSearch, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_2_ContextMenuNode(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree2.ContextMenuNode
        ocxTree_ContextMenuNode(BExOpenGlobals.gcTreeViewRoles, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_3_ContextMenuNode(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree3.ContextMenuNode
        ocxTree_ContextMenuNode(BExOpenGlobals.gcTreeViewFavorites, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_4_ContextMenuNode(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree4.ContextMenuNode
        ocxTree_ContextMenuNode(BExOpenGlobals.gcTreeViewInfoAreas, iArgs.Node.Key, iArgs.MousePt)
    End Sub

    Private Sub ocxTree_ContextMenuNode(ByVal iIndex As Short, ByVal iKey As String, ByVal iPt As System.Drawing.Point)
        '*************************************************************************************************************
        ' This context menu is on the root nodes (InfoAreas,History,Favorites and Roles).
        ' For the root nodes, the menu items are set to "Visible" or "Not visible"
        '*************************************************************************************************************
        Dim lNode As IBExTreeNode

        lNode = ocxTreeAr(pTreeView).NodesK(iKey)
        If lNode.Items("ObjType").Text = "DM" Then Exit Sub 'dimension members have no this darn popup menu

        'Context menu while Tree View = Display Roles or Select Favorites 
        '------------------------------------------------------------------
        MenuSort.Visible = True

        If pOpenMode Then
            MenuFolderDelete.Visible = False
            MenuFolderCreate.Visible = False

            ' The entry text shows the action the next click performs: off while the grid is
            ' visible, on while it is hidden.
            If grdPROPERTIES.Visible Then
                MenuProperties.Text = BExTextPool.R3Text("ID_OS30_MENU_PROPERTIES_OFF", "Properties off")
            Else
                MenuProperties.Text = BExTextPool.R3Text("ID_OS30_MENU_PROPERTIES", "Properties on")
            End If

            If Not lNode.IsFolder Then

                ' DirectCast requires the control to sit on a BExOpenForm. Another form type
                ' throws InvalidCastException, and no form at all gives a
                ' NullReferenceException.
                MenuDisplay.Visible = DirectCast(Me.FindForm(), BExOpenForm).EnableDisplay
                MenuCreate.Visible = DirectCast(Me.FindForm(), BExOpenForm).EnableCreate
                MenuChange.Visible = DirectCast(Me.FindForm(), BExOpenForm).EnableChange
                If Not DirectCast(Me.FindForm(), BExOpenForm).EnableDelete Then
                    MenuDelete.Visible = False
                Else
                    MenuDelete.Visible = IsDeleteActive()
                End If

                ' Alerts show neither the separator nor the properties entry.
                If pObjectType = "AL" Then
                    MenuLine.Visible = False
                    MenuProperties.Visible = False
                ElseIf Not MenuDisplay.Visible And Not MenuCreate.Visible And Not MenuDelete.Visible And Not MenuChange.Visible Then
                    MenuLine.Visible = False
                Else

                    MenuLine.Visible = True
                End If
            Else
                ' In open mode a folder offers only Create, and only if the form's
                ' EnableCreate allows it.
                MenuDisplay.Visible = False
                MenuCreate.Visible = DirectCast(Me.FindForm(), BExOpenForm).EnableCreate
                MenuChange.Visible = False
                MenuDelete.Visible = False
                MenuLine.Visible = False

            End If

            MenuMain.Show(ocxTreeAr(iIndex), iPt)

        Else
            'Initially set menu items for save menu invisible 
            MenuCreate.Visible = False
            MenuDelete.Visible = False
            MenuChange.Visible = False
            MenuDisplay.Visible = False
            MenuLine.Visible = False
            MenuProperties.Visible = False

            ' In save mode object nodes get no menu at all. Folders offer only folder create
            ' and folder delete.
            If Not lNode.IsFolder Then Exit Sub

            'Context menu for folder while Tree View = Display InfoAreas 
            '-----------------------------------------------------------

            MenuFolderDelete.Visible = True
            MenuFolderCreate.Visible = True
            MenuMain.Show(ocxTreeAr(iIndex), iPt)
        End If

    End Sub

    ''' <summary>
    ''' Only one tree is visible at a time, so exactly that tree is sorted. Passing header 1
    ''' takes the sorting branch of ocxTree_HeaderClick.
    ''' </summary>
    Private Sub MenuSortClicked()
        ' ----------------------------------------------------------------
        ' --- Basic sort method on clicking the "Sort" menu item
        ' ----------------------------------------------------------------

        ' only the visible tree is sorted
        If _ocxTree0.Visible Then ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewHistory, 1, "0")
        If _ocxTree1.Visible Then ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewSearch, 1, "0")
        If _ocxTree2.Visible Then ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewRoles, 1, "0")
        If _ocxTree3.Visible Then ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewFavorites, 1, "0")
        If _ocxTree4.Visible Then ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewInfoAreas, 1, "0")
    End Sub

    Private Sub ocxTree_0_HeaderClick(ByVal iSender As Object, ByVal iArgs As IBExTreeColumnEventArgs) Handles _ocxTree0.HeaderClick
        '****************************************************************************************************
        ' Header Click event
        '****************************************************************************************************
        ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewHistory, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub

    Private Sub ocxTree_1_HeaderClick(ByVal iSender As Object, ByVal iArgs As IBExTreeColumnEventArgs) Handles _ocxTree1.HeaderClick
        '****************************************************************************************************
        ' Header Click event
        '****************************************************************************************************
        ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewSearch, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub

    Private Sub ocxTree_2_HeaderClick(ByVal iSender As Object, ByVal iArgs As IBExTreeColumnEventArgs) Handles _ocxTree2.HeaderClick
        '****************************************************************************************************
        ' Header Click event
        '****************************************************************************************************
        ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewRoles, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub

    Private Sub ocxTree_3_HeaderClick(ByVal iSender As Object, ByVal iArgs As IBExTreeColumnEventArgs) Handles _ocxTree3.HeaderClick
        '****************************************************************************************************
        ' Header Click event
        '****************************************************************************************************
        ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewFavorites, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub

    Private Sub ocxTree_4_HeaderClick(ByVal sender As Object, ByVal iArgs As IBExTreeColumnEventArgs) Handles _ocxTree4.HeaderClick
        '****************************************************************************************************
        ' Header Click event
        '****************************************************************************************************
        ocxTree_HeaderClick(BExOpenGlobals.gcTreeViewInfoAreas, iArgs.ColumnIndex, iArgs.ColumnName)
    End Sub

    Private Sub ocxTree_HeaderClick(ByRef index As Short, ByVal HeaderNo As Integer, ByVal iHeaderName As String)
        '****************************************************************************************************
        'Sorts the tree when clicked on the header (only Texts)
        '****************************************************************************************************
        If interruptedByServer Then Exit Sub

        ' Header 1 is the only one that sorts, and MenuSortClicked always passes it.
        If HeaderNo <> 1 Then
            MsgBox(BExTextPool.R3Text("ID_OS30_INFO_HEADER", "Sorting by technical name is not possible"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_QUERY_OPEN_DIALOG", "BEx Open Dialog"))
        Else
            ocxTreeAr(pTreeView).Sorted = True
        End If
    End Sub

    Private Sub ocxTree_0_NodeClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree0.NodeClick
        '****************************************************************************************************
        'Node Clicked - select object
        '****************************************************************************************************
        ocxTree_NodeClick(BExOpenGlobals.gcTreeViewHistory, iArgs.Node)
    End Sub

    Private Sub ocxTree_1_NodeClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree1.NodeClick
        '****************************************************************************************************
        'Node Clicked - select object
        '****************************************************************************************************
        ocxTree_NodeClick(BExOpenGlobals.gcTreeViewSearch, iArgs.Node)
    End Sub

    Private Sub ocxTree_2_NodeClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree2.NodeClick
        '****************************************************************************************************
        'Node Clicked - select object
        '****************************************************************************************************
        ocxTree_NodeClick(BExOpenGlobals.gcTreeViewRoles, iArgs.Node)

    End Sub

    Private Sub ocxTree_3_NodeClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree3.NodeClick
        '****************************************************************************************************
        'Node Clicked - select object
        '****************************************************************************************************
        ocxTree_NodeClick(BExOpenGlobals.gcTreeViewFavorites, iArgs.Node)
    End Sub

    Private Sub ocxTree_4_NodeClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree4.NodeClick
        '****************************************************************************************************
        'Node Clicked - select object
        '****************************************************************************************************
        ocxTree_NodeClick(BExOpenGlobals.gcTreeViewInfoAreas, iArgs.Node)
    End Sub


    Private Sub ocxTree_NodeClick(ByRef index As Short, ByVal Node As IBExTreeNode)
        '****************************************************************************************************
        'Node Clicked - select object
        '****************************************************************************************************
        If TypeName(Node) = "SAPTableTree" Then Exit Sub

        If interruptedByServer Then Exit Sub
        Node.Selected = True
        ocxTree_SelChange(index, Node, 0)
    End Sub

    Private Sub ocxTree_0_NodeDblClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree0.NodeDblClick
        '****************************************************************************************************
        'Node Double Clicked - Same as ok for History tab
        '****************************************************************************************************
        ocxTree_NodeDblClick(BExOpenGlobals.gcTreeViewHistory, iArgs.Node)
    End Sub

    Private Sub ocxTree_1_NodeDblClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree1.NodeDblClick
        '****************************************************************************************************
        'Node Double Clicked - select object and open it
        '****************************************************************************************************
        ocxTree_NodeDblClick(BExOpenGlobals.gcTreeViewSearch, iArgs.Node)
    End Sub

    Private Sub ocxTree_2_NodeDblClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree2.NodeDblClick
        '****************************************************************************************************
        'Node Double Clicked - select object and open it
        '****************************************************************************************************
        ocxTree_NodeDblClick(BExOpenGlobals.gcTreeViewRoles, iArgs.Node)
    End Sub

    Private Sub ocxTree_3_NodeDblClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree3.NodeDblClick
        '****************************************************************************************************
        'Node Double Clicked - select object and open it
        '****************************************************************************************************
        ocxTree_NodeDblClick(BExOpenGlobals.gcTreeViewFavorites, iArgs.Node)
    End Sub

    Private Sub ocxTree_4_NodeDblClick(ByVal sender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree4.NodeDblClick
        '****************************************************************************************************
        'Node Double Clicked - select object and open it
        '****************************************************************************************************
        ocxTree_NodeDblClick(BExOpenGlobals.gcTreeViewInfoAreas, iArgs.Node)
    End Sub

    ''' <summary>
    ''' Folders and "DM" placeholder rows never raise TreeNodeDoubleClicked. Only object nodes
    ''' do.
    ''' </summary>
    Private Sub ocxTree_NodeDblClick(ByRef index As Short, ByVal Node As IBExTreeNode)
        '****************************************************************************************************
        'Node Double Clicked - select object and open it
        '****************************************************************************************************
        If TypeName(Node) = "SAPTableTree" Then Exit Sub

        If interruptedByServer Then Exit Sub

        'Dimension members have no this darn popup menu
        If Node.Items("ObjType").Text = "DM" Then Exit Sub

        'fire TreeNodeDoubleClicked event but only for objects and not for folders
        If Not Node.IsFolder Then RaiseEvent TreeNodeDoubleClicked()

    End Sub

    Private Sub ocxTree_0_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles _ocxTree0.SelChange
        '****************************************************************************************************
        'Select Change 
        '****************************************************************************************************
        ocxTree_SelChange(BExOpenGlobals.gcTreeViewHistory, iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub ocxTree_1_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles _ocxTree1.SelChange
        '****************************************************************************************************
        'Select Change 
        '****************************************************************************************************
        ocxTree_SelChange(BExOpenGlobals.gcTreeViewSearch, iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub ocxTree_2_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles _ocxTree2.SelChange
        '****************************************************************************************************
        'Select Change 
        '****************************************************************************************************
        ocxTree_SelChange(BExOpenGlobals.gcTreeViewRoles, iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub ocxTree_3_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles _ocxTree3.SelChange
        '****************************************************************************************************
        'Select Change 
        '****************************************************************************************************
        ocxTree_SelChange(BExOpenGlobals.gcTreeViewFavorites, iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub ocxTree_4_SelChange(ByVal sender As Object, ByVal iArgs As IBExTreeItemEventArgs) Handles _ocxTree4.SelChange
        '****************************************************************************************************
        'Select Change 
        '****************************************************************************************************
        ocxTree_SelChange(BExOpenGlobals.gcTreeViewInfoAreas, iArgs.Node, iArgs.ItemIndex)
    End Sub

    Private Sub ocxTree_SelChange(ByRef iIndex As Short, ByVal iNode As IBExTreeNode, ByVal iIndex2 As Integer)
        '****************************************************************************************************
        'Select Change 
        '****************************************************************************************************
        If TypeName(iNode) = "SAPTableTree" Then
            pSelectedNode = Nothing
            Exit Sub
        End If

        If interruptedByServer Then Exit Sub

        ' Dimension members have no this darn popup menu 
        If iNode.Items("ObjType").Text = "DM" Then
            Exit Sub
        End If

        ' In open mode objects are always selectable. Folders are selectable only when they
        ' are InfoCatalog folders in tree 4. Any other folder is deselected, and pSelectedNode
        ' keeps its previous value.
        If pOpenMode Then
            If iNode.IsFolder Then 'foldernode 
                'User may only select folders of the InfoAreas
                If iNode.Items("ObjType").Text = "IC" And pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Then
                    pSelectedNode = iNode
                Else
                    iNode.Selected = False
                End If
            Else
                pSelectedNode = iNode
            End If
        ElseIf Not pOpenMode Then 'SAVE Mode
            If iNode.IsFolder Then 'foldernode
                'User may select folders or objects in SAVE mode
                pSelectedNode = iNode
            Else
                If pEnableObjectSelection Then
                    'object node and objects may be selected
                    If Not iNode.Parent Is Nothing Then

                        ' necessary for allowing object selection 
                        pSelectedNode = iNode
                        ' This writes the parent's UID into the clicked node's own UID cell.
                        ' Every later read of this node's UID, including EventTreeItem below
                        ' and the delete and favorite code, then gets the parent's UID.
                        pSelectedNode.Items("UID").Text = iNode.Parent.Items("UID").Text
                    End If


                Else
                    ' Without object selection, the click is redirected to the parent folder
                    ' in the tree, which becomes the selected node and the clicked item.
                    iNode.Selected = False 'not possible to select object node
                    If Not iNode.Parent Is Nothing Then

                        iNode.Parent.Selected = True
                        iNode = iNode.Parent
                        pSelectedNode = iNode
                    End If
                End If
            End If
        End If

        ' Start the timer for reading properties
        PropertiesTimer.Start()

        'Event TreeNodeClicked 
        EventTreeItem(iNode)
    End Sub

    Private Sub DisplayRoles()
        '****************************************************************************************************
        ' This subroutine reads the roles of the user and builds up the role tree.
        ' If roles are already read once, the same tree is displayed. 
        ' iRoleObject - Specifies the tree from which the objects are to be selected or saved.
        ' Possible values for iRoleObject:
        ' otInfoCatalog - The object is an iInfocube.
        ' otQuery - The object is a query.
        ' otWorkbook - The object is a workbook.
        '****************************************************************************************************
        Dim eSuccessful As Integer
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim etProperties As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET

        'define the tables for property
        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        etProperties = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        etEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        'display nodes in the tree view
        TreeView(BExOpenGlobals.gcTreeViewRoles)

        ' A cached tree is only shown again. SimulateNodeChange runs the selection logic for
        ' its selected node, so pSelectedNode, the properties timer and TreeNodeClicked match
        ' the tree now visible. The button handler cleared pSelectedNode just before this
        ' point.
        If pRolesLoaded Then
            SimulateNodeChange()
            Exit Sub
        End If
        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True

        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        itObject.Add(lRSZW_IPAR_OOBJGET)
        lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewRoles
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType
        ' OPEN_MODE is "X" only when opening without the changeable-only restriction. Save
        ' mode and changeable-only both send an empty value. The same rule is repeated in
        ' every tree request below.
        If pOpenMode And (Not pShowChangeableOnly) Then
            lRSZW_IPAR_OOBJGET.OPEN_MODE = "X"
        Else
            lRSZW_IPAR_OOBJGET.OPEN_MODE = ""
        End If

        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, etProperties, etNodes, etEparObj, iFilter, itObject)
        If eSuccessful <> 0 Then
            ' Call error handler
            CommunicationFactory.HandleSubRc(eSuccessful, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display Roles) not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
            Exit Sub
        End If

        ' Draw the nodes in the tree.
        ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).ScreenUpdate = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).ClearButHeader()
        ShowFoundNodes(etNodes, BExOpenGlobals.gcTreeViewRoles)
        ' Set only after a successful load, so a failed call is retried the next time Roles is
        ' shown.
        pRolesLoaded = True
        interruptedByServer = False
        RaiseEvent Wait(False)
    End Sub

    Private Sub FillTree(ByVal etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable, ByRef expand As Boolean)
        Dim lNode As IBExTreeNode, lParentNode As IBExTreeNode
        Dim lNodeKey As String
        Dim lFolder As Boolean
        Dim lExpander As Boolean, lExpanded As Boolean
        Dim lIconNumber As Integer
        Dim lRSZW_TREENODES As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
        Dim lParentKey As String
        Dim lText As String

        ' With expand True an empty child list stays empty, so expanding a node that has no
        ' children adds no "No entry found" row under it. Only a top-level load gets the
        ' placeholder row.
        If etNodes.Count = 0 And Not expand Then
            lRSZW_TREENODES = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
            lRSZW_TREENODES.NODEID = "1"
            lRSZW_TREENODES.OBJTEXT = BExTextPool.R3Text("ID_OS30_NO_ENTRY_FOUND", "No entry found") 'Normal message "No entry found"
            etNodes.Add(lRSZW_TREENODES)
            lRSZW_TREENODES.ICONID = "315"
            lRSZW_TREENODES.OBJTYPE = "DM"
        End If
        ' FillTree writes into the tree that is currently displayed, not into one passed in,
        ' so TreeView must already have switched to the target tree.
        ocxTreeAr(pTreeView).ScreenUpdate = False


        For Each lRSZW_TREENODES In etNodes

            lNodeKey = lRSZW_TREENODES.NODEID

            ' A key that is already in the tree is written to the trace and skipped. Expanding
            ' the same node again therefore never duplicates its children.
            If Not ocxTreeAr(pTreeView).NodesK(lNodeKey) Is Nothing Then
                BExTrace.WriteLine("$ Duplicate Key " & lNodeKey & " Text=" & lRSZW_TREENODES.OBJTEXT & " parent=" & lRSZW_TREENODES.PARENTID & " lTechname= " & lRSZW_TREENODES.OBJTECHNAME)
            Else
                lParentKey = lRSZW_TREENODES.PARENTID
                lText = lRSZW_TREENODES.OBJTEXT
                lFolder = lRSZW_TREENODES.ISFOLDER = "X" Or lRSZW_TREENODES.ISFOLDER = "1"
                lExpander = lRSZW_TREENODES.EXPANDER = "X" Or lRSZW_TREENODES.EXPANDER = "1"
                lExpanded = lRSZW_TREENODES.EXPANDED = "X" Or lRSZW_TREENODES.EXPANDED = "1"


                ' A missing or non-numeric ICONID falls back to image 0, so one bad row does
                ' not abort the whole load.
                Try
                    lIconNumber = Integer.Parse(lRSZW_TREENODES.ICONID)
                Catch ex As Exception
                    lIconNumber = 0
                End Try

                If lParentKey = "" Then
                    'add node with level 1
                    lNode = ocxTreeAr(pTreeView).AddEx(Nothing, BExTree.BExTreeConst.TreeAddType.TreeLast, lNodeKey, lText, lIconNumber, lIconNumber, If(lFolder, BExTree.BExTreeConst.TreeNodeType.NodeExpanded, BExTree.BExTreeConst.TreeNodeType.NodeBase), lRSZW_TREENODES.OBJTECHNAME)
                    lNode.Items("Image").Text = lIconNumber.ToString
                    lNode.Items("UID").Text = lRSZW_TREENODES.OBJUID
                    lNode.Items("ObjType").Text = lRSZW_TREENODES.OBJTYPE
                    lNode.Items("Techname").Text = lRSZW_TREENODES.OBJTECHNAME
                    lNode.IsFolder = lFolder
                    lNode.Items("IsFolder").Text = lFolder.ToString
                    lNode.Items("AttribKey").Text = lRSZW_TREENODES.ATTRIBKEY
                    lNode.Items("AttribText").Text = lRSZW_TREENODES.ATTRIBTEXT
                    lNode.Items("QueryRoleId").Text = lRSZW_TREENODES.QUERY_ROLE_ID
                Else
                    'check if parent of node exists
                    If ocxTreeAr(pTreeView).isKey(lParentKey) Then
                        lParentNode = ocxTreeAr(pTreeView).GetNodeByKey(lParentKey)
                    Else
                        lParentNode = Nothing
                    End If

                    ' Rows must arrive parent before child. A row whose parent key is not yet
                    ' in the tree is dropped without a trace entry, and so are all of its
                    ' descendants, because their parent is never added.
                    If Not lParentNode Is Nothing Then
                        'Parent node on same level --> insert current node after parent node  
                        lNode = ocxTreeAr(pTreeView).AddEx(lParentNode, BExTree.BExTreeConst.TreeAddType.TreeAfter, lNodeKey, lText, lIconNumber, lIconNumber, If(lFolder, BExTree.BExTreeConst.TreeNodeType.NodeExpanded, BExTree.BExTreeConst.TreeNodeType.NodeBase), lRSZW_TREENODES.OBJTECHNAME)
                        lNode.Items("Image").Text = lIconNumber.ToString
                        lNode.Items("UID").Text = lRSZW_TREENODES.OBJUID
                        lNode.Items("ObjType").Text = lRSZW_TREENODES.OBJTYPE
                        lNode.Items("Techname").Text = lRSZW_TREENODES.OBJTECHNAME
                        lNode.IsFolder = lFolder
                        lNode.Items("IsFolder").Text = lFolder.ToString
                        lNode.Items("AttribKey").Text = lRSZW_TREENODES.ATTRIBKEY
                        lNode.Items("AttribText").Text = lRSZW_TREENODES.ATTRIBTEXT
                        lNode.Items("QueryRoleId").Text = lRSZW_TREENODES.QUERY_ROLE_ID
                    Else
                        lNode = Nothing
                    End If
                End If


                If Not lNode Is Nothing Then
                    lNode.ForceExpander = lExpander
                    lNode.Expanded = lExpanded

                End If

            End If

        Next lRSZW_TREENODES

        ocxTreeAr(pTreeView).ScreenUpdate = True

    End Sub

    Private Sub ocxTree_0_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree0.ExpandNoChildren
        '****************************************************************************************************
        ' Read all children of a node.
        '****************************************************************************************************
        ocxTree_ExpandNoChildren(BExOpenGlobals.gcTreeViewHistory, iArgs.Node.Key)
    End Sub

    Private Sub ocxTree_1_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree1.ExpandNoChildren
        '****************************************************************************************************
        ' Read all children of a node.
        '****************************************************************************************************
        ocxTree_ExpandNoChildren(BExOpenGlobals.gcTreeViewSearch, iArgs.Node.Key)
    End Sub

    Private Sub ocxTree_2_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree2.ExpandNoChildren
        '****************************************************************************************************
        ' Read all children of a node.
        '****************************************************************************************************
        ocxTree_ExpandNoChildren(BExOpenGlobals.gcTreeViewRoles, iArgs.Node.Key)

    End Sub

    Private Sub ocxTree_3_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree3.ExpandNoChildren
        '****************************************************************************************************
        ' Read all children of a node.
        '****************************************************************************************************
        ocxTree_ExpandNoChildren(BExOpenGlobals.gcTreeViewFavorites, iArgs.Node.Key)
    End Sub

    Private Sub ocxTree_4_ExpandNoChildren(ByVal iSender As Object, ByVal iArgs As IBExTreeNodeEventArgs) Handles _ocxTree4.ExpandNoChildren
        '****************************************************************************************************
        ' Read all children of a node.
        '****************************************************************************************************
        ocxTree_ExpandNoChildren(BExOpenGlobals.gcTreeViewInfoAreas, iArgs.Node.Key)
    End Sub

    Private Sub ocxTree_ExpandNoChildren(ByVal iIndex As Short, ByVal iNodeKey As String)
        '****************************************************************************************************
        ' For the Roles and InfoAreas tree if the expander is clicked children nodes are read if not already read.
        ' This function reads the children and builds and displays the tree.
        '****************************************************************************************************
        Dim eSuccessful As Integer
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim etProperties As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lNode As IBExTreeNode
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET


        ' Also blocks a second expand while a server call is still running.
        If interruptedByServer Then Exit Sub
        ' Only the Roles (2) and InfoAreas (4) trees load children on demand, and InfoCatalog
        ' and alert types never do.
        If Not (pTreeView = BExOpenGlobals.gcTreeViewInfoAreas) And Not (pTreeView = BExOpenGlobals.gcTreeViewRoles) Then Exit Sub

        If pObjectType = "AL" Or pObjectType = "IC" Then
            Exit Sub
        End If

        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True

        'define the tables for property
        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        etProperties = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        etEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        itObject.Add(lRSZW_IPAR_OOBJGET)

        ' Children are requested with the same view code that the initial load of the tree
        ' used: 04 as in DisplayRoles, 06 as in DisplayFolders.
        If pTreeView = BExOpenGlobals.gcTreeViewRoles Then
            lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewRoles
        ElseIf pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Then
            lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewInfoAreas
        End If

        lNode = ocxTreeAr(pTreeView).NodesK(iNodeKey)
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType
        If pOpenMode And (Not pShowChangeableOnly) Then
            lRSZW_IPAR_OOBJGET.OPEN_MODE = "X"
        Else
            lRSZW_IPAR_OOBJGET.OPEN_MODE = ""
        End If

        ' The server gets the key, the object type and the UID of the expanded node so it can
        ' return that node's children.
        lRSZW_IPAR_OOBJGET.PARENTID = iNodeKey
        lRSZW_IPAR_OOBJGET.PARENT_OBJ_TYPE = lNode.ObjType.ToString()
        lRSZW_IPAR_OOBJGET.OBJID = lNode.Items("UID").Text

        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, etProperties, etNodes, etEparObj, iFilter, itObject)
        If eSuccessful <> 0 Then CommunicationFactory.HandleSubRc(eSuccessful, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Expand) not successful"), True)

        If etNodes.Count > 0 Then
            ' The first returned row is always dropped. The next row is dropped as well, but
            ' only if its NODEID equals the key being expanded. The rows that remain are the
            ' children. If the table comes back empty, nothing is removed and FillTree adds
            ' nothing.
            etNodes.RemoveAt(0)
        End If
        If etNodes.Count > 0 AndAlso etNodes(0).NODEID = iNodeKey Then
            etNodes.RemoveAt(0)
        End If

        ' Draw the nodes in the tree.
        FillTree(etNodes, True)
        interruptedByServer = False
        RaiseEvent Wait(False) 'Raised when BEx call ends
    End Sub

    Private Sub DisplayFolders()
        '****************************************************************************************************
        ' This subroutine reads all InfoArea of the user and builds up the InfoArea tree.
        ' If InfoAreas are already read once, InfoAreas are displayed. 
        ' iInfoAreaObject - Specifies the tree from which the objects are to be selected or saved
        '****************************************************************************************************
        Dim eSuccessful As Integer
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim etProperties As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET

        'define the tables for property
        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        etProperties = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        etEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        TreeView(BExOpenGlobals.gcTreeViewInfoAreas)

        If pInfoAreasLoaded Then
            SimulateNodeChange()
            Exit Sub
        End If
        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True


        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        itObject.Add(lRSZW_IPAR_OOBJGET)
        lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewInfoAreas
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType
        If pOpenMode And (Not pShowChangeableOnly) Then
            lRSZW_IPAR_OOBJGET.OPEN_MODE = "X"
        Else
            lRSZW_IPAR_OOBJGET.OPEN_MODE = ""
        End If

        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, etProperties, etNodes, etEparObj, iFilter, itObject)
        ' A failed load leaves pInfoAreasLoaded False, so the next visit retries.
        If eSuccessful <> 0 Then
            CommunicationFactory.HandleSubRc(eSuccessful, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display InfoAreas) not successful"), True)
            RaiseEvent Wait(False)
            interruptedByServer = False
            Exit Sub
        End If

        ' Draw the nodes in the tree.
        ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).ScreenUpdate = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).ClearButHeader()

        ' expand False so that an empty result shows the placeholder row.
        FillTree(etNodes, False)
        pInfoAreasLoaded = True
        RaiseEvent Wait(False)
        interruptedByServer = False
    End Sub

    Private Sub DisplayHistory(Optional ByRef eNothingfound As Boolean = False)
        TreeView(BExOpenGlobals.gcTreeViewHistory)
        GetAndShowHistory(Nothing, eNothingfound)
    End Sub

    Private Sub GetAndShowHistory(ByVal iNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable, ByRef eNothingfound As Boolean)
        '****************************************************************************************************
        ' This subroutine reads the history of the user and builds up the history tree.
        ' If history is already read once, the in-memory stored history is displayed. 
        '****************************************************************************************************

        Dim eSuccessful As Integer
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim etProperties As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET

        eNothingfound = False

        ' A cached history is only shown again, and eNothingfound stays False because of the
        ' reset above.
        If pHistoryLoaded Then
            SimulateNodeChange()
            Exit Sub
        End If
        RaiseEvent Wait(True)
        Application.DoEvents()
        interruptedByServer = True

        'define the tables for property
        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewHistory
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType

        If pOpenMode And (Not pShowChangeableOnly) Then
            lRSZW_IPAR_OOBJGET.OPEN_MODE = "X"
        Else
            lRSZW_IPAR_OOBJGET.OPEN_MODE = ""
        End If

        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        etProperties = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        etEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        itObject.Add(lRSZW_IPAR_OOBJGET)
        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, etProperties, etNodes, etEparObj, iFilter, itObject)

        If eSuccessful <> 0 Then

            ' Return code 100 gets its own message, and any other non-zero code goes to the
            ' generic handler. Either way eNothingfound becomes True and pHistoryLoaded stays
            ' False, so the next visit retries.
            If eSuccessful = 100 Then
                MsgBox(BExTextPool.R3Text("ID_OS30_ERROR_HISTORY", "Error in History"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_QUERY_OPEN_DIALOG", "BEx Open Dialog"))
            Else
                CommunicationFactory.HandleSubRc(eSuccessful, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Display History) not successful"), True)
            End If

            RaiseEvent Wait(False)
            Application.DoEvents()
            interruptedByServer = False
            eNothingfound = True
            Exit Sub
        End If

        ' An empty history still counts as loaded, and ShowFoundNodes shows the placeholder
        ' row for it.
        If etNodes.Count = 0 Then eNothingfound = True

        ShowFoundNodes(etNodes, BExOpenGlobals.gcTreeViewHistory)
        RaiseEvent Wait(False)
        interruptedByServer = False
        'Initialization flag
        pHistoryLoaded = True

    End Sub

    Private Sub DisplayFavorites()
        '****************************************************************************************************
        ' This subroutine reads all favorites of the user and builds up the favorite tree.
        ' If favorites are already read once, favorites are displayed.
        ' iFavoriteObject - Specifies the tree from which the objects are to be selected or saved.
        '****************************************************************************************************
        TreeView(BExOpenGlobals.gcTreeViewFavorites)
        GetAndShowFavorites()
    End Sub

    Private Sub GetAndShowFavorites()
        '***************************************************
        ' This subroutine reads all the favorites objects. 
        '***************************************************
        Dim eSuccessful As Integer
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim etProperties As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET


        If pFavoritesLoaded Then
            SimulateNodeChange()
            Exit Sub
        End If

        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True

        'define the tables for property and favorite tree
        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        etProperties = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        etEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewFavorites
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType

        If pOpenMode And (Not pShowChangeableOnly) Then
            lRSZW_IPAR_OOBJGET.OPEN_MODE = "X"
        Else
            lRSZW_IPAR_OOBJGET.OPEN_MODE = ""
        End If


        itObject.Add(lRSZW_IPAR_OOBJGET)
        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, etProperties, etNodes, etEparObj, iFilter, itObject)
        ' A failed load leaves pFavoritesLoaded False, so the next visit retries.
        If eSuccessful <> 0 Then
            CommunicationFactory.HandleSubRc(eSuccessful, BExTextPool.R3Text("ID_OS30_ERR_DISP_FAVO", "OpenObjectsGet (Display Favorites) not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
        Else

            ShowFoundNodes(etNodes, BExOpenGlobals.gcTreeViewFavorites)
            interruptedByServer = False
            RaiseEvent Wait(False)
            pFavoritesLoaded = True

        End If

    End Sub

    Private Sub SimulateNodeChange()
        ' Given a tree type, select the appropriate first node and simulate selecting it. 
        Dim lNode As IBExTreeNode

        Dim nodeList() As IBExTreeNode
        ' Only the first selected node is used. With no selection nothing is re-fired, and
        ' pSelectedNode stays as the caller left it.
        nodeList = ocxTreeAr(pTreeView).SelectedNodes()

        If Not IsNothing(nodeList) AndAlso nodeList.Length > 0 Then
            lNode = nodeList(0)
            If lNode Is Nothing Then
                'Nothing found, leave.
            Else
                ocxTree_SelChange(pTreeView, lNode, 0)
            End If
        End If
    End Sub

    Public Sub PerformSearch(ByRef cOkPressed As Boolean, ByRef cShowTechname As Boolean)
        '****************************************************************************************************
        ' This subroutine displays the Search Form.
        '****************************************************************************************************
        Dim lSearchParams As SearchParams

        cOkPressed = False

        ' Generate the search form
        If pSearchDlg Is Nothing Then pSearchDlg = New BExSearchForm
        pSearchDlg.ObjectType = pObjectType

        ' Modal dialog
        pSearchDlg.ShowDialog()

        If pSearchDlg.OKCode = BExLocalOpenSaveDialogConstants.cOkClicked Then 'OK state
            lSearchParams = pSearchDlg.SearchParams
            DoSearch(lSearchParams)
            ' Technical names are switched on when the search ran by technical name.
            cShowTechname = pSearchDlg.SearchParams.SearchByName
            cOkPressed = True
        End If
    End Sub

    Public Sub DoSearch(ByRef iSearchParams As SearchParams)
        '****************************************************************************************************
        ' This subroutine performs Search.
        '****************************************************************************************************
        Dim eObject As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim eNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim eEparObj As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim iFilter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        Dim eIPARObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        Dim eSuccessful As Integer


        ' Initialize
        eIPARObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        iFilter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        eObject = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        eEparObj = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        eNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        'interruptedByServer should be true for several seconds
        'otherwise the user may easlier destroy the structure of ocxTree(4)
        interruptedByServer = True
        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()

        ' Set up lRSZW_IPAR_OOBJGET parameters
        '----------------
        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        lRSZW_IPAR_OOBJGET.OBJVIEW = BExOpenGlobals.gcObjViewSearch
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType
        lRSZW_IPAR_OOBJGET.SEARCH_STRING = iSearchParams.SearchString
        lRSZW_IPAR_OOBJGET.USERNAME = iSearchParams.Username
        lRSZW_IPAR_OOBJGET.DATEFROMEXT = iSearchParams.dateFrom
        lRSZW_IPAR_OOBJGET.DATETOEXT = iSearchParams.DateTo
        lRSZW_IPAR_OOBJGET.TIMEINTERVAL = iSearchParams.TimeInt
        ' Booleans are sent as "X" for true and an empty string for false, the same convention
        ' the server uses for ISFOLDER.
        lRSZW_IPAR_OOBJGET.SEARCH_CREATED = IIf(iSearchParams.SearchCreated, "X", "")
        lRSZW_IPAR_OOBJGET.SEARCH_LASTMOD = IIf(iSearchParams.SearchLastmod, "X", "")
        lRSZW_IPAR_OOBJGET.SEARCH_IN_TEXT = IIf(iSearchParams.SearchByDescription, "X", "")
        lRSZW_IPAR_OOBJGET.SEARCH_IN_KEY = IIf(iSearchParams.SearchByName, "X", "")

        lRSZW_IPAR_OOBJGET.PARENT_OBJ_NAME = iSearchParams.ParentObjName
        lRSZW_IPAR_OOBJGET.PARENT_OBJ_TYPE = iSearchParams.ParentObjType

        eIPARObject.Add(lRSZW_IPAR_OOBJGET)

        ' Read data
        '----------
        CommunicationFactory.RZX2.OpenObjectsGet(eSuccessful, eObject, eNodes, eEparObj, iFilter, eIPARObject)
        If eSuccessful <> 0 Then CommunicationFactory.HandleSubRc(eSuccessful, BExTextPool.R3Text("ID_OS30_ERR_INT", "OpenObjectsGet (Search) not successful"), True)
        ' Search results always go to tree 1 and replace whatever it held before.
        ShowFoundNodes(eNodes, BExOpenGlobals.gcTreeViewSearch)
        interruptedByServer = False
        RaiseEvent Wait(False)


    End Sub

    Public Sub ShowFoundNodes(ByVal iNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable, ByVal iView As Short)

        Dim lNodeKey As String, lParentKey As String, lText As String
        Dim lNode As IBExTreeNode, lParentNode As IBExTreeNode
        Dim lFolder As Boolean
        Dim lExpander As Boolean, lExpanded As Boolean
        Dim lIconNumber As Integer
        Dim lRSZW_TREENODES As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES

        ' ShowFoundNodes switches the visible tree itself, so callers need not call TreeView
        ' first.
        TreeView(iView)
        ocxTreeAr(iView).ScreenUpdate = False
        ocxTreeAr(iView).ClearButHeader()
        ' ensure "colapsed" presentation of all nodes
        ocxTreeAr(iView).Nodes.Clear()

        ' The placeholder row has type "DM". The selection, double-click and context-menu
        ' handlers ignore that type, so the row can be neither selected nor deleted. Its empty
        ' PARENTID puts it at top level.
        If iNodes.Count = 0 Then
            lRSZW_TREENODES = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODES
            lRSZW_TREENODES.NODEID = "1"
            lRSZW_TREENODES.OBJTEXT = BExTextPool.R3Text("ID_OS30_NO_ENTRY_FOUND", "No entry found") 'Normal message "No entry found"
            lRSZW_TREENODES.ICONID = "315"
            lRSZW_TREENODES.OBJTYPE = "DM"
            iNodes.Add(lRSZW_TREENODES)
        End If

        If pTreeView = BExOpenGlobals.gcTreeViewSearch Then ocxButtonBar.ColorButton("N")


        For Each lRSZW_TREENODES In iNodes
            lNodeKey = lRSZW_TREENODES.NODEID
            lParentKey = lRSZW_TREENODES.PARENTID
            lText = lRSZW_TREENODES.OBJTEXT
            lFolder = lRSZW_TREENODES.ISFOLDER = "X" Or lRSZW_TREENODES.ISFOLDER = "1"
            lExpander = lRSZW_TREENODES.EXPANDER = "X" Or lRSZW_TREENODES.EXPANDER = "1"
            lExpanded = lRSZW_TREENODES.EXPANDED = "X" Or lRSZW_TREENODES.EXPANDED = "1"

            ' An empty ICONID becomes image 664. Any other non-numeric value makes
            ' Integer.Parse throw, because this loop has no fallback like the one in FillTree.
            If lRSZW_TREENODES.ICONID = "" Then lRSZW_TREENODES.ICONID = "664"

            lIconNumber = Integer.Parse(lRSZW_TREENODES.ICONID)

            ' Both an empty PARENTID and the ten-zero key mark a top-level row here. FillTree
            ' treats only the empty one that way.
            If lParentKey = "" Or lParentKey = "0000000000" Then
                'add node with level 1
                lNode = ocxTreeAr(iView).AddEx(Nothing, BExTree.BExTreeConst.TreeAddType.TreeLast, lNodeKey, lText, lIconNumber, lIconNumber, If(lFolder, BExTree.BExTreeConst.TreeNodeType.NodeExpanded, BExTree.BExTreeConst.TreeNodeType.NodeBase), lRSZW_TREENODES.OBJTECHNAME)
                lNode.Items("UID").Text = lRSZW_TREENODES.OBJUID
                lNode.Items("Image").Text = lIconNumber.ToString
                lNode.Items("ObjType").Text = lRSZW_TREENODES.OBJTYPE
                lNode.Items("Techname").Text = lRSZW_TREENODES.OBJTECHNAME
                lNode.IsFolder = lFolder
                lNode.Items("AttribKey").Text = lRSZW_TREENODES.ATTRIBKEY
                lNode.Items("AttribText").Text = lRSZW_TREENODES.ATTRIBTEXT
                lNode.Items("QueryRoleId").Text = lRSZW_TREENODES.QUERY_ROLE_ID
            Else
                lParentNode = ocxTreeAr(iView).GetNodeByKey(lParentKey)

                If Not lParentNode Is Nothing Then

                    lNode = ocxTreeAr(iView).AddEx(lParentNode, BExTree.BExTreeConst.TreeAddType.TreeAfter, lNodeKey, lText, lIconNumber, lIconNumber, IIf(lFolder = True, BExTree.BExTreeConst.TreeNodeType.NodeExpanded, BExTree.BExTreeConst.TreeNodeType.NodeBase), lRSZW_TREENODES.OBJTECHNAME)
                    lNode.EnsureVisible()
                    lNode.Items("Image").Text = lIconNumber.ToString
                    lNode.Items("UID").Text = lRSZW_TREENODES.OBJUID
                    lNode.Items("ObjType").Text = lRSZW_TREENODES.OBJTYPE
                    lNode.Items("Techname").Text = lRSZW_TREENODES.OBJTECHNAME
                    lNode.IsFolder = lFolder
                    lNode.Items("AttribKey").Text = lRSZW_TREENODES.ATTRIBKEY
                    lNode.Items("AttribText").Text = lRSZW_TREENODES.ATTRIBTEXT
                    lNode.Items("QueryRoleId").Text = lRSZW_TREENODES.QUERY_ROLE_ID

                Else
                    lNode = Nothing
                End If
            End If

            ' Unlike FillTree, expander and expanded state are applied only to folder nodes.
            If Not lNode Is Nothing Then
                If lNode.IsFolder Then
                    lNode.ForceExpander = lExpander
                    lNode.Expanded = lExpanded
                End If
            End If
        Next lRSZW_TREENODES
        'find first node in the hierarchy and select it 

        ocxTreeAr(iView).Nodes.Item(0).EnsureVisible()
        ocxTreeAr(iView).ScreenUpdate = True
    End Sub

    Public Sub TreeView(ByVal iView As Short)
        '****************************************************************************************************
        ' This subroutine displays the particular tree view mentioned and makes other treeviews invisible.
        ' iView - Expected to contain any of the views(History, Favorites, Roles, Search and Infoareas) 
        '****************************************************************************************************

        ocxTreeAr(BExOpenGlobals.gcTreeViewSearch).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewFavorites).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewHistory).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewRoles).Visible = False
        ocxTreeAr(BExOpenGlobals.gcTreeViewInfoAreas).Visible = False

        ' Clear the properties only when there's a change in the currently displayed tree
        ' From HISTROKY to HISTORY the properties remains in the grid
        If pTreeView <> iView Then dtaPROPERTIES.Clear() 'Empty the list


        ocxTreeAr(iView).Visible = True
        ocxTreeAr(iView).TabIndex = 4
        ocxTreeAr(iView).Focus()
        ' Assigned last, because the comparison above needs the previous view index to decide
        ' whether the properties grid is cleared.
        pTreeView = iView
    End Sub

    Private Sub AddProperty(ByVal iKey As String, ByVal iName As String, ByVal iValue As String)
        dtaPROPERTIES.Rows.Add(New Object() {iName, iValue})
    End Sub

    Public Sub DeleteObject(ByRef eSuccessful As Boolean)
        '****************************************************************************************************
        ' If object to be deleted is on Roles tree, then delete from the Roles tree.
        ' If object to be deleted is on History tree, then remove this object from the History tree.
        ' If object to be deleted is on Favorites tree, then remove this item from the Favorites object.
        ' If object to be deleted is on Search result tree, then depending on the parent tree delete the object.
        ' Object is deleted completely:
        '       1. If it is on infoarea tree and it is not of type InfoArea.
        '       2. Workbook for workbook types.
        '****************************************************************************************************
        Dim lDeleteDialogForm As DeleteQuestionForm
        Dim lIntOKCode As Short

        ' Queries, data providers, templates and item libraries in Roles or Favorites open a
        ' dialog that chooses between deleting completely and removing only the link. Views
        ' are always deleted completely. Other types only lose the link, after a yes/no
        ' question.
        If pTreeView = BExOpenGlobals.gcTreeViewRoles Or pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
            If pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "HT" Or pObjectType = "IL" Then
                lDeleteDialogForm = New DeleteQuestionForm
                lDeleteDialogForm.ShowDialog()
                lIntOKCode = lDeleteDialogForm.OKCode

                ' OKCode 1 means cancel: nothing is deleted and no tree is reloaded.
                If lIntOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked Then
                    lDeleteDialogForm.Dispose()
                    Exit Sub
                End If

                If lDeleteDialogForm.rdbDeleteCompletely.Checked Then
                    DeleteObjectCompletely(eSuccessful, False)
                Else
                    DeleteObjectFromRoles(eSuccessful, False)
                End If

                lDeleteDialogForm.Dispose()
            ElseIf pObjectType = "VW" Then
                DeleteObjectCompletely(eSuccessful, True)
            Else
                DeleteObjectFromRoles(eSuccessful, True)
            End If
        ElseIf (pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Or pTreeView = BExOpenGlobals.gcTreeViewHistory) And (pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "VW" Or pObjectType = "HT" Or pObjectType = "IL" Or pObjectType = "WB") Then
            'Delete object of InfoArea and workbook
            DeleteObjectCompletely(eSuccessful, True)
        End If

        ' Favorites and Roles are rebuilt from the server after any delete attempt in them,
        ' whatever the outcome.
        If pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
            pFavoritesLoaded = False
            DisplayFavorites()
        End If

        If pTreeView = BExOpenGlobals.gcTreeViewRoles Then
            pRolesLoaded = False
            DisplayRoles()
        End If
    End Sub

    Public Function IsDeleteActive() As Boolean
        '****************************************************************************************************
        ' Deleting is possible on the Roles and Favorites trees, and on the History and InfoAreas trees
        ' for queries, data providers, views, templates and item libraries.
        '****************************************************************************************************

        IsDeleteActive = False
        ' Favorites and Roles always allow deletion. History and InfoAreas allow it only for
        ' the listed types.
        If pTreeView = BExOpenGlobals.gcTreeViewFavorites Or pTreeView = BExOpenGlobals.gcTreeViewRoles Then IsDeleteActive = True
        If (pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Or pTreeView = BExOpenGlobals.gcTreeViewHistory) And (pObjectType = "QU" Or pObjectType = "DP" Or pObjectType = "VW" Or pObjectType = "HT" Or pObjectType = "IL") Then
            IsDeleteActive = True
        End If

    End Function

    Public Sub DeleteObjectFromRoles(ByRef eSuccessful As Boolean, ByRef iSafetyQuestion As Boolean)
        '****************************************************************************************************
        ' This subroutine marks the selected object to be deleted from the backend.
        ' Delete from role tree.
        '****************************************************************************************************
        Dim eNumber As Integer
        Dim itObjDelete As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJ_DELETETable
        Dim etEparObjDelete As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OBJDELETETable
        Dim lMsgBoxResult As MsgBoxResult
        Dim l_selNode As IBExTreeNode
        Dim parent As IBExTreeNode
        Dim lRSZW_IPAR_OBJ_DELETE As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJ_DELETE

        itObjDelete = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJ_DELETETable
        etEparObjDelete = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OBJDELETETable

        eSuccessful = False

        l_selNode = pSelectedNode
        If l_selNode Is Nothing Then Exit Sub

        ' iSafetyQuestion is False only when DeleteObject has already asked through its
        ' dialog.
        If iSafetyQuestion Then
            ' Ask user for safety 
            If pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
                lMsgBoxResult = MsgBox(BExTextPool.R3Text("ID_OS30_MSG_DELETE_FAVORITES_QUESTION", "Do you want to remove the marked object from your Favorites?"), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_MSG_DELETE_FAVORITES", "Remove Object from Favorites"))
            ElseIf pTreeView = BExOpenGlobals.gcTreeViewRoles Then
                lMsgBoxResult = MsgBox(BExTextPool.R3Text("ID_OS30_MSG_DELETE_OBJECT_QUESTION", "Do you want to remove the marked object from your Roles?"), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_MSG_DELETE_OBJECT", "Remove Object from Roles"))
            End If

            ' In any tree other than Favorites or Roles no question is asked, and the default
            ' result makes this exit.
            If lMsgBoxResult <> MsgBoxResult.Yes Then Exit Sub
        End If

        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True

        ' Parameter values for the item to be deleted
        '======================================
        ' Table itObjDelete

        lRSZW_IPAR_OBJ_DELETE = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJ_DELETE()
        itObjDelete.Add(lRSZW_IPAR_OBJ_DELETE)

        ' Queries carry their role-and-node id in QueryRoleId, and every other type carries it
        ' in UID.
        If pObjectType = "QU" Then
            lRSZW_IPAR_OBJ_DELETE.ROLE = Strings.Left(l_selNode.Items("QueryRoleId").Text, 30)
            ' The id holds the role in its first 30 characters and the node in the next 10. A
            ' 40-character id gives ROLE = characters 1 to 30 and NODE = characters 31 to 40.
            ' An id of 30 characters or fewer gives an empty NODE, because Mid returns "" when
            ' the start lies past the end.
            lRSZW_IPAR_OBJ_DELETE.NODE = Mid(l_selNode.Items("QueryRoleId").Text, 31, 10)
        Else
            lRSZW_IPAR_OBJ_DELETE.ROLE = Strings.Left(l_selNode.Items("UID").Text, 30)
            lRSZW_IPAR_OBJ_DELETE.NODE = Mid(l_selNode.Items("UID").Text, 31, 10)
        End If

        ' Types not listed here send no type flag.
        Select Case pObjectType
            Case "CR"
                lRSZW_IPAR_OBJ_DELETE.CRYSTAL_REPORT = "X"
            Case "HT"
                lRSZW_IPAR_OBJ_DELETE.TEMPLATE = "X"
            Case "IL"
                lRSZW_IPAR_OBJ_DELETE.ITEM_LIBRARY = "X"
            Case "WB"
                lRSZW_IPAR_OBJ_DELETE.WORKBOOK = "X"
            Case "QU"
                lRSZW_IPAR_OBJ_DELETE.QUERY = "X"
            Case "MA"
                lRSZW_IPAR_OBJ_DELETE.MINIAPP = "X"
            Case "UR"
                lRSZW_IPAR_OBJ_DELETE.URL = "X"
        End Select


        CommunicationFactory.RZX2.TreeDeleteRFC(eNumber, itObjDelete)
        If eNumber <> 0 Then
            CommunicationFactory.HandleSubRc(eNumber, BExTextPool.R3Text("ID_OS30_ERR_DELETE", "Object Delete not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
            Exit Sub
        End If

        'If deleted, delete the node from tree
        parent = l_selNode.Parent

        ' Climbs past every ancestor that has this branch as its only child, so folders
        ' emptied by the delete disappear as well. Example: X is the only child of A, A the
        ' only child of B, and B one of two children of R. The loop ends on B, and removing B
        ' removes A and X with it. A branch that reaches the top level this way is removed
        ' whole.
        While Not parent Is Nothing
            If parent.Children.Count = 1 Then
                l_selNode = parent
                parent = parent.Parent
            Else
                Exit While
            End If
        End While

        l_selNode.Remove()

        interruptedByServer = False
        RaiseEvent Wait(False)
        eSuccessful = True

    End Sub


    Public Sub DeleteObjectCompletely(ByRef eSuccessful As Boolean, ByVal iSafetyQuestion As Boolean)
        '****************************************************************************************************
        ' This subroutine marks the selected Object to be deleted from the backend.
        ' DELETE OBJECT FROM "ALL" TREES
        '****************************************************************************************************
        Dim eNumber As Integer
        Dim itObjDelete As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJDELETETable
        Dim etEparObjDelete As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OBJDELETETable
        Dim etUseList As com.sap.bi.et.Communication.RZX2.RSZW_USELISTTable
        Dim l_selNode As IBExTreeNode
        Dim parent As IBExTreeNode
        Dim lUseListDialog As com.sap.bi.et.common.CACommonGuiServices.UseListDialog
        Dim lRSZW_IPAR_OBJDELETE As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJDELETE

        itObjDelete = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJDELETETable
        etEparObjDelete = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OBJDELETETable
        etUseList = New com.sap.bi.et.Communication.RZX2.RSZW_USELISTTable

        eSuccessful = False

        l_selNode = pSelectedNode
        If l_selNode Is Nothing Then Exit Sub

        'Ask user for safety
        '--------------------
        If iSafetyQuestion Then
            ' Only No aborts; the dialog offers no other answer.
            If MsgBox(BExTextPool.R3Text("ID_OS_MSG_WANTDELETE", "Do you want to delete &1 ?", New String() {pSelectedNode.Text}), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS_MSG_DELETE", "Delete")) = MsgBoxResult.No Then
                System.Diagnostics.Trace.Write("Delete aborted")
                Exit Sub
            End If
        End If

        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True
        'Parameters for object  delete 
        '===============================
        lRSZW_IPAR_OBJDELETE = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OBJDELETE
        itObjDelete.Add(lRSZW_IPAR_OBJDELETE)
        '--------------------------------------
        If pObjectType = "QU" Or pObjectType = "DP" Then
            lRSZW_IPAR_OBJDELETE.OBJID = pSelectedNode.Items("UID").Text
        Else
            lRSZW_IPAR_OBJDELETE.OBJID = pSelectedNode.Items("Techname").Text
        End If

        lRSZW_IPAR_OBJDELETE.OBJTYPE = pObjectType
        'm_delete object
        CommunicationFactory.RZX2.ObjectDelete(eNumber, itObjDelete, etEparObjDelete, etUseList)

        ' 0 means deleted. 100 means the object is in use and etUseList holds its users
        ' instead of a deletion. Any other code goes to the error handler. Only the 0 path
        ' reaches the tree update and flag reset below.
        If eNumber = 0 Then ' object can be deleted --> remove from all the trees
            'success
            System.Diagnostics.Trace.Write("Item deleted")
            eSuccessful = True
        ElseIf eNumber = 100 Then ' display use list 
            'in case of used in R/3 object display the use list
            lUseListDialog = New com.sap.bi.et.common.CACommonGuiServices.UseListDialog
            With lUseListDialog
                lUseListDialog.SetObjectInfo(pObjectType, pSelectedNode.Items("Text").Text, pSelectedNode.Items("Techname").Text)
                lUseListDialog.UseList = etUseList
                lUseListDialog.Run()
            End With
            RaiseEvent Wait(False)
            interruptedByServer = False
            Exit Sub
        Else
            ' Call error handler
            '----------------------
            CommunicationFactory.HandleSubRc(eNumber, BExTextPool.R3Text("ID_OS30_ERR_DELETE", "Object Delete not successful"), True)
            RaiseEvent Wait(False)
            interruptedByServer = False
            Exit Sub
        End If

        'If deleted, delete the node from tree
        parent = l_selNode.Parent

        ' Same climb as in DeleteObjectFromRoles: the highest ancestor left without any other
        ' child is removed together with the object.
        While Not parent Is Nothing
            If parent.Children.Count = 1 Then
                l_selNode = parent
                parent = parent.Parent
            Else
                Exit While
            End If
        End While

        l_selNode.Remove()

        ' Deleting an object makes the other cached trees stale, so their loaded flags are
        ' cleared and they refetch on their next visit. The current tree keeps its flag
        ' because its node was already removed locally. A delete from the search tree (1)
        ' clears no flag.
        If pTreeView = BExOpenGlobals.gcTreeViewInfoAreas Then
            pHistoryLoaded = False
            pFavoritesLoaded = False
            pRolesLoaded = False
        ElseIf pTreeView = BExOpenGlobals.gcTreeViewHistory Then
            pInfoAreasLoaded = False
            pFavoritesLoaded = False
            pRolesLoaded = False
        ElseIf pTreeView = BExOpenGlobals.gcTreeViewRoles Then
            pHistoryLoaded = False
            pFavoritesLoaded = False
            pInfoAreasLoaded = False
        ElseIf pTreeView = BExOpenGlobals.gcTreeViewFavorites Then
            pHistoryLoaded = False
            pRolesLoaded = False
            pInfoAreasLoaded = False
        End If

        interruptedByServer = False
        RaiseEvent Wait(False)
    End Sub

    Public Sub DeleteSelectedNode()
        '****************************************************************************************************
        ' This subroutine deletes the selected node from the tree.
        '****************************************************************************************************

        Dim l_selNode As IBExTreeNode
        l_selNode = pSelectedNode

        ' pSelectedNode must be set here. A top-level node is refused with a message, and
        ' nothing is removed.
        If pSelectedNode.Parent Is Nothing Then
            MsgBox(BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE", "Root node cannot be deleted"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE_HEADING", "Root node cannot be deleted"))
        Else
            ' ocxTree_SelChange may replace pSelectedNode, so the node to remove was captured
            ' in l_selNode first. Selecting the parent before the removal keeps the selection
            ' on a node that still exists.
            pSelectedNode.Parent.Selected = True
            ocxTree_SelChange(pTreeView, pSelectedNode.Parent, 0)
            l_selNode.Remove()
        End If
    End Sub

    Public Sub CreateNewFolder(ByVal iNewFolder As com.sap.bi.et.Communication.RZX2.RSZW_TREENODES)
        '****************************************************************************************************
        ' This subroutine creates a new folder at the given position in the tree.
        '****************************************************************************************************
        Dim lNodeKey As String, lText As String
        Dim lNode As IBExTreeNode, lParentNode As IBExTreeNode
        Dim lFolder As Boolean
        Dim lExpander As Boolean, lExpanded As Boolean
        Dim lIconNumber As Integer

        lNodeKey = iNewFolder.NODEID
        lText = iNewFolder.OBJTEXT
        lFolder = True
        lExpander = False
        lExpanded = False

        ' An empty ICONID gives image 665, and a non-numeric one makes Integer.Parse throw.
        If iNewFolder.ICONID = "" Then lIconNumber = 665 Else lIconNumber = Integer.Parse(iNewFolder.ICONID)

        lFolder = iNewFolder.ISFOLDER = "X" Or iNewFolder.ISFOLDER = "1"
        lExpander = iNewFolder.EXPANDER = "X" Or iNewFolder.EXPANDER = "1"
        lExpanded = iNewFolder.EXPANDED = "X" Or iNewFolder.EXPANDED = "1"

        ' pSelectedNode must be set. An empty key adds the folder at top level; otherwise the
        ' folder is inserted relative to the selected node. The new folder is then selected,
        ' which in save mode makes it pSelectedNode.
        If pSelectedNode.Key = "" Then
            'add node with level 1
            lNode = ocxTreeAr(pTreeView).AddEx(Nothing, BExTree.BExTreeConst.TreeAddType.TreeLast, lNodeKey, lText, lIconNumber, lIconNumber, BExTree.BExTreeConst.TreeNodeType.NodeExpanded, iNewFolder.OBJTECHNAME)
            lNode.Items("UID").Text = iNewFolder.OBJUID
            lNode.Items("Techname").Text = iNewFolder.OBJTECHNAME
            lNode.Items("Image").Text = lIconNumber.ToString
            lNode.IsFolder = True
            lNode.Selected = True
            ocxTree_SelChange(pTreeView, lNode, 0)
        Else
            lParentNode = ocxTreeAr(pTreeView).NodesK(pSelectedNode.Key)

            If Not lParentNode Is Nothing Then
                lNode = ocxTreeAr(pTreeView).AddEx(lParentNode, BExTree.BExTreeConst.TreeAddType.TreeAfter, lNodeKey, lText, lIconNumber, lIconNumber, BExTree.BExTreeConst.TreeNodeType.NodeExpanded, iNewFolder.OBJTECHNAME)
                lNode.EnsureVisible()
                lNode.Items("Image").Text = lIconNumber.ToString
                lNode.Items("Techname").Text = iNewFolder.OBJTECHNAME
                lNode.Items("UID").Text = iNewFolder.OBJUID
                lNode.IsFolder = True
                lNode.Selected = True
                ocxTree_SelChange(pTreeView, lNode, 0)
            End If
        End If
    End Sub

    Public Sub CreateNewFavorite(Optional ByVal iRoleItem As Boolean = False)
        '****************************************************************************************************
        ' This subroutine creates a query favorite link depending on enhancement parameter setting.
        ' With iRoleItem the link goes into a role picked from the user's roles instead.
        '****************************************************************************************************
        Dim eNumber As Integer
        Dim eActiveObjects As com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        Dim itObject As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        Dim etNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim etEparProp As com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIESTable
        Dim itIparProp As com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIESTable
        Dim etFavoriteNodes As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim lRZX2_EPAR_NODE_PROPERTIES As com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIES
        Dim lRZX2_IPAR_NODE_PROPERTIES As com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
        Dim lRSZW_IPAR_OOBJGET As com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        Dim itObjects As com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        Dim lSAP_GUID As String
        Dim lFavoritesTree As Object
        Dim lRolesTree As RolesTreeForm

        itObject = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGETTable
        itIparProp = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIESTable
        etEparProp = New com.sap.bi.et.Communication.RZX2.RZX2_EPAR_NODE_PROPERTIESTable
        etFavoriteNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable
        itObjects = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable


        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        interruptedByServer = True

        ' Read the Favorites Tree
        '-------------------------
        lRSZW_IPAR_OOBJGET = New com.sap.bi.et.Communication.RZX2.RSZW_IPAR_OOBJGET
        lRSZW_IPAR_OOBJGET.OBJVIEW = IIf(iRoleItem, BExOpenGlobals.gcObjViewRoles, BExOpenGlobals.gcObjViewFavorites)
        lRSZW_IPAR_OOBJGET.OBJTYPE = pObjectType
        lRSZW_IPAR_OOBJGET.OPEN_MODE = ""
        itObject.Add(lRSZW_IPAR_OOBJGET)

        Dim [property] As com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        Dim filter As com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        [property] = New com.sap.bi.et.Communication.RZX2.RSZW_PROPERTIESTable
        filter = New com.sap.bi.et.Communication.RZX2.RSZW_FILTERTable
        eActiveObjects = New com.sap.bi.et.Communication.RZX2.RSZW_EPAR_OOBJGETTable
        etNodes = New com.sap.bi.et.Communication.RZX2.RSZW_TREENODESTable

        CommunicationFactory.RZX2.OpenObjectsGet(eNumber, [property], etNodes, eActiveObjects, filter, itObject)


        RaiseEvent Wait(False) 'Raised when BEx call ends
        interruptedByServer = False


        ' The favorites (or roles) change in this method, so the cached tree is marked stale and
        ' reloads on the next visit.
        If iRoleItem Then
            pRolesLoaded = False
            lRolesTree = New RolesTreeForm
            lRolesTree.ObjectType = pObjectType
            lRolesTree.OpenMode = pOpenMode
            lRolesTree.ShowChangeableOnly = pShowChangeableOnly
            lFavoritesTree = lRolesTree
        Else
            pFavoritesLoaded = False
            lFavoritesTree = New FavoritesTreeForm
        End If
        lFavoritesTree.Init(etNodes)
        lFavoritesTree.ShowDialog()

        ' OKCode 1 means the user cancelled, and no favorite is created.
        If lFavoritesTree.OKCode = BExLocalOpenSaveDialogConstants.cCancelClicked Then
            lFavoritesTree.Dispose() ' User cancels
            Exit Sub
        End If

        ' Create favorites query with new node
        '--------------------------------------
        Dim lFavoriteNodeId As String
        lFavoriteNodeId = lFavoritesTree.SelectedNodeUID
        lFavoritesTree.Dispose()
        itObject = Nothing
        eActiveObjects = Nothing


        ' set processing
        interruptedByServer = True
        RaiseEvent Wait(True) 'Raised when BEx call starts
        Application.DoEvents()
        ' The stored link depends on the type. A query gets a query URL built from its
        ' technical name and the InfoCube held in AttribKey. A template or item library gets a
        ' template URL. A Crystal report gets the URL returned by a mode "C" call. Any other
        ' type leaves lSAP_GUID as Nothing.
        If pObjectType = "QU" Then
            lSAP_GUID = GetQueryURL(pSelectedNode.Items("Techname").Text, pSelectedNode.Items("AttribKey").Text)
        ElseIf pObjectType = "IL" Or pObjectType = "HT" Then
            lSAP_GUID = GetTemplateURL(pSelectedNode.Items("Techname").Text)
        ElseIf pObjectType = "CR" Then
            lRZX2_IPAR_NODE_PROPERTIES = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
            lRZX2_IPAR_NODE_PROPERTIES.MODE = "C"
            lRZX2_IPAR_NODE_PROPERTIES.SAP_GUID = pSelectedNode.Items("Techname").Text
            itIparProp.Add(lRZX2_IPAR_NODE_PROPERTIES)
            CommunicationFactory.RZX2.NodeManipulation(eNumber, itIparProp, etEparProp, itObjects)
            If eNumber <> 0 Then
                CommunicationFactory.HandleSubRc(eNumber, BExTextPool.R3Text("ID_OS30_ERR_CREATE_FAVO", "Create Favorite not successful"), True)
                interruptedByServer = False
                RaiseEvent Wait(False)
                Exit Sub
            End If

            ' When several rows come back, the URL of the last one wins.
            For Each lRZX2_EPAR_NODE_PROPERTIES In etEparProp
                lSAP_GUID = lRZX2_EPAR_NODE_PROPERTIES.URL
            Next lRZX2_EPAR_NODE_PROPERTIES

        End If

        CommunicationFactory.RZX2.NodeManipulation(eNumber, itIparProp, etEparProp, itObjects)
        If eNumber <> 0 Then
            CommunicationFactory.HandleSubRc(eNumber, BExTextPool.R3Text("ID_OS30_ERR_CREATE_FAVO", "Create Favorite not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
            Exit Sub
        End If

        lRZX2_IPAR_NODE_PROPERTIES = New com.sap.bi.et.Communication.RZX2.RZX2_IPAR_NODE_PROPERTIES
        itIparProp.Add(lRZX2_IPAR_NODE_PROPERTIES)
        lRZX2_IPAR_NODE_PROPERTIES.MODE = "S"
        ' Same split as for deletes: role in the first 30 characters of the favorite node id,
        ' node in the next 10.
        lRZX2_IPAR_NODE_PROPERTIES.ROLE = Strings.Left(lFavoriteNodeId, 30)
        lRZX2_IPAR_NODE_PROPERTIES.NODE = Mid(lFavoriteNodeId, 31, 10)
        lRZX2_IPAR_NODE_PROPERTIES.URL = lSAP_GUID

        If pObjectType = "QU" Then
            lRZX2_IPAR_NODE_PROPERTIES.SAP_GUID = pSelectedNode.Items("UID").Text ' the valid GUID of the QUERY 
        Else
            lRZX2_IPAR_NODE_PROPERTIES.SAP_GUID = pSelectedNode.Items("Techname").Text
        End If

        lRZX2_IPAR_NODE_PROPERTIES.TEXT = pSelectedNode.Items("Text").Text
        lRZX2_IPAR_NODE_PROPERTIES.OBJTYPE = pSelectedNode.ObjType.ToString()

        CommunicationFactory.RZX2.NodeManipulation(eNumber, itIparProp, etEparProp, itObjects)
        If eNumber <> 0 Then
            CommunicationFactory.HandleSubRc(eNumber, BExTextPool.R3Text("ID_OS30_ERR_CREATE_FAVO", "Create Favorite not successful"), True)
            interruptedByServer = False
            RaiseEvent Wait(False)
        Else
            'success
            RaiseEvent Wait(False)
            interruptedByServer = False
        End If

    End Sub

    Public Sub TreeItemSelected(ByRef eSelected As Boolean)
        'Only if this treenode is selected the button should be enabled.

        If pSelectedNode Is Nothing Then
            eSelected = False
        Else
            eSelected = True
        End If

    End Sub

    ''' <summary>
    ''' Stops at the first folder in Nodes. With no folder, the selection stays unchanged.
    ''' </summary>
    Public Sub SelectFirstNode()
        '****************************************************************************************************
        ' This Subroutine selects the first folder amongst the root nodes. This subroutine cannot select 
        ' objects; only InfoArea open.
        '****************************************************************************************************
        Dim lNode As IBExTreeNode

        'Select first node with subnode
        For Each lNode In ocxTreeAr(pTreeView).Nodes
            If lNode.IsFolder Then
                lNode.Selected = True
                ocxTree_SelChange(pTreeView, lNode, 0)
                Exit For
            End If
        Next lNode
    End Sub

End Class
