' Implements a save dialog: the caller sets the write-only options, calls init, shows the form,
' and once it hides reads OKCode and SavedObject. init builds the toolbar, sets up the ocxOpenCtrl
' tree and the two history-backed input boxes, and creates a fresh pSavedObject. Tree clicks
' record the chosen folder's role and node in pSavedObject. Save copies the typed description and
' technical name into it and, if CheckObject is set, asks the server through ObjectSaveCheck
' whether the save may go ahead. Folder create and delete go through NodeManipulation and then
' update the tree, while interruptedByServer is raised so Save and Cancel are ignored.
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.Communication.RZX2
Imports com.sap.bi.et.common.BExControls
Partial Friend Class BExSaveForm
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Dim pGlobalData As BExGlobal

	''' <summary>
	''' Used to choose which input boxes init shows, when Save is enabled, and to build the history
	''' registry keys and the server check row.
	''' </summary>
	Private pObjectType As String 'possible values: WB,CR,CM,QU,VI
	Private pClickedButton As String
	Private pTitle As String
	''' <summary>
	''' Result object that is replaced on every init. Tree clicks fill TreeID, Role and Node, while
	''' Save fills text and Techname.
	''' </summary>
	Private pSavedObject As SavedObject
	''' <summary>
	''' When True, Save runs CheckSelectedObject against the server before accepting the input; when
	''' False, any selected node with valid input is accepted.
	''' </summary>
	Private pCheckObject As Boolean
	''' <summary>
	''' Starts as cOkInitial and becomes cOkClicked or cCancelClicked. Closing uses the initial
	''' value to spot a close that used neither button.
	''' </summary>
	Private pOKCode As Short = BExLocalOpenSaveDialogConstants.cOkInitial
	''' <summary>
	''' Sent to the server check as IS_NEW, "X" for True and a blank for False.
	''' </summary>
	Private pNewObject As Boolean
	Private pShowFavorites As Boolean

	Private pDisableInput As Boolean
	Private pDescription As String
	Private pTechname As String
	Private pShowTechnames As Boolean
	Private pEnableObjectSelection As Boolean
	Private cmdSearch As System.Windows.Forms.ToolBarButton

	Const gcMinWidth As Integer = 645
	Const gcMinHeight As Integer = 429
	Const gcBorderWidth As Integer = 50
	Const gcExtraFooterSpace As Integer = 300

	''' <summary>
	''' Handed on to the FolderNameForm that CreateFolder opens.
	''' </summary>
	Public Property GlobalData() As BExGlobal
		Get
			GlobalData = pGlobalData
		End Get
		Set(ByVal Value As BExGlobal)
			pGlobalData = Value
		End Set
	End Property

	''' <summary>
	''' This and the other write-only settings below are only read by init, so they must be set
	''' before init is called.
	''' </summary>
	Public WriteOnly Property ShowFavorites() As Boolean
		Set(ByVal Value As Boolean)
			pShowFavorites = Value
		End Set
	End Property

	''' <summary>
	''' Typed as Object, so callers reach the SavedObject members only through a cast or late
	''' binding.
	''' </summary>
	Public ReadOnly Property SavedObject() As Object
		Get
			SavedObject = pSavedObject
		End Get
	End Property

	Public WriteOnly Property ObjectType() As String
		Set(ByVal Value As String)
			pObjectType = Value
		End Set
	End Property

	Public WriteOnly Property NewObject() As Boolean
		Set(ByVal Value As Boolean)
			pNewObject = Value
		End Set
	End Property

	Public ReadOnly Property OKCode() As Short
		Get
			OKCode = pOKCode
		End Get
	End Property

	Public WriteOnly Property Title() As String
		Set(ByVal Value As String)
			pTitle = Value
		End Set
	End Property

	Public WriteOnly Property CheckObject() As Boolean
		Set(ByVal Value As Boolean)
			pCheckObject = Value
		End Set
	End Property

	Public WriteOnly Property Description() As String
		Set(ByVal Value As String)
			pDescription = Value
		End Set
	End Property

	Public WriteOnly Property Techname() As String
		Set(ByVal Value As String)
			pTechname = Value
		End Set
	End Property

	Public WriteOnly Property DisableInput() As Boolean
		Set(ByVal Value As Boolean)
			pDisableInput = Value
		End Set
	End Property

	Public WriteOnly Property ShowTechnames() As Boolean
		Set(ByVal Value As Boolean)
			pShowTechnames = Value
		End Set
	End Property

	Public WriteOnly Property EnableObjectSelection() As Boolean
		Set(ByVal Value As Boolean)
			pEnableObjectSelection = Value
		End Set
	End Property

	''' <summary>
	''' Clears the result fields and hides the form rather than closing it, so the caller can still
	''' read OKCode. Clicks are ignored while a server call is running.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdCancel.Click
		If Me.ocxOpenCtrl.interruptedByServer Then Exit Sub

		pSavedObject.text = ""
		pSavedObject.TreeID = ""
		pSavedObject.Techname = ""
		pSavedObject.Node = ""
		pSavedObject.Role = ""
		pSavedObject.Overwritten = False
		pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
		Me.Hide()
		System.Windows.Forms.Application.DoEvents()
	End Sub 'cmdCancel_Click

	''' <summary>
	''' Overwritten is reset before the early exit, so a stale True from an earlier check never
	''' survives a new click.
	''' </summary>
	Private Sub cmdSave_Click(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles cmdSave.Click
		Dim lOK As Boolean
		pSavedObject.Overwritten = False

		If Me.ocxOpenCtrl.interruptedByServer Then Exit Sub

		pSavedObject.text = Trim(ctlDescription.Text)
		pSavedObject.Techname = Trim(ctlTechname.Text)

		' TreeID, Role and Node come only from tree clicks, so Save refuses to continue until a
		' node is selected.
		Dim ltreeItemSelected As Boolean
		Me.ocxOpenCtrl.TreeItemSelected(ltreeItemSelected)
		If ltreeItemSelected = False Then
			MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "Select a Role in which the object is saved"), , pTitle)
			Exit Sub
		End If

		If pCheckObject Then
			lOK = CheckSelectedObject()
		Else
			lOK = True
		End If

		' On failure the form stays open for correction. On success both inputs are written to
		' their histories before the form hides.
		If lOK Then
			pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
			ctlDescription.HistorySaveToHistory()
			ctlTechname.HistorySaveToHistory()
			Me.Hide()
		End If
		System.Windows.Forms.Application.DoEvents()
	End Sub

	''' <summary>
	''' Sends one row (type, technical name, text, folder, new flag) to ObjectSaveCheck and returns
	''' True if the save may proceed. rc 0 passes. rc 20 asks the user and marks Overwritten on Yes.
	''' Any other rc goes to HandleSubRc, and the result is the negation of the flag it returns.
	''' </summary>
	Private Function CheckSelectedObject() As Boolean
		Dim lResult As Boolean
		Dim lRC As Integer
		Dim lSubRC As Boolean
		Dim lEparObjectSaveCheck As RZX2.RSZW_EPAR_OBJSAVECHKTable
		Dim lIparObjectSaveCheck As New RZX2.RSZW_IPAR_OBJSAVECHKTable
		' Raised for the whole check, including the overwrite prompt, so Save and Cancel clicks
		' are dropped until it is lowered at the end.
		Me.ocxOpenCtrl.interruptedByServer = True

		Dim lRSZW_IPAR_OBJSAVECHK As New RZX2.RSZW_IPAR_OBJSAVECHK
		lRSZW_IPAR_OBJSAVECHK.OBJTYPE = pObjectType
		lRSZW_IPAR_OBJSAVECHK.OBJID = pSavedObject.Techname
		lRSZW_IPAR_OBJSAVECHK.OBJTEXT = pSavedObject.text
		lRSZW_IPAR_OBJSAVECHK.FOLDERID = pSavedObject.TreeID
		If pNewObject Then
			lRSZW_IPAR_OBJSAVECHK.IS_NEW = "X"
		Else
			lRSZW_IPAR_OBJSAVECHK.IS_NEW = " "
		End If
		lIparObjectSaveCheck.Add(lRSZW_IPAR_OBJSAVECHK)

		lResult = True

		'EPAR is not used in this FM
		CommunicationFactory.RZX2.ObjectSaveCheck(lRC, lIparObjectSaveCheck, lEparObjectSaveCheck)
		If lRC <> 0 Then
			If lRC = 20 Then ' overwrite object ?
				Dim lResponse As MsgBoxResult
				lResponse = MsgBox(BExTextPool.R3Text("ID_OS30_MSG_OVERWRITE_OBJECT", "Do you want to overwrite &1 ?", pSavedObject.text), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_OVERWRITE_OBJECT", "Overwrite Object"))
				If lResponse = MsgBoxResult.No Then
					lResult = False
				Else
					pSavedObject.Overwritten = True
				End If
			Else
				CommunicationFactory.HandleSubRc(lRC, BExTextPool.R3Text("ID_OS30_MSG_OBJECT_CHECK", "Object Check not successful"), lSubRC)
				Me.ocxOpenCtrl.interruptedByServer = False
				lResult = Not lSubRC
			End If
		End If

		CheckSelectedObject = lResult
		Me.ocxOpenCtrl.interruptedByServer = False
	End Function

	''' <summary>
	''' Leading blanks are stripped as the user types. For CR, every description edit also clears
	''' the technical name.
	''' </summary>
	Private Sub ctlDescription_Change() Handles ctlDescription.Changed
		ctlDescription.Text = LTrim(ctlDescription.Text)
		If pObjectType = "CR" Then 'CR-TechnicalName = DB-TableName -> enter by user
			ctlTechname.Text = ""
		End If

		enableSaveButton()
	End Sub

	Private Sub ctlTechname_Change() Handles ctlTechname.Changed
		enableSaveButton()
	End Sub

	''' <summary>
	''' Save needs a non-blank description. Comparing a String with Nothing in VB treats Nothing as
	''' "", so a description of "   " trims to "" and disables Save. A technical name is also
	''' required unless input is disabled or the type is CR, WB or MA.
	''' </summary>
	Private Sub enableSaveButton()

		If Trim(ctlDescription.Text) = Nothing Then
			cmdSave.Enabled = False
		Else
			' A technical name is required only where init shows its box, so CR, WB and MA
			' need just a description. (Visible reads False until the form is shown.)
			If pDisableInput Or pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "MA" Or Trim(ctlTechname.Text) <> Nothing Then
				cmdSave.Enabled = True
			Else
				cmdSave.Enabled = False
			End If
		End If
	End Sub

	Private Sub ctlTechname_ComboboxClicked()
		ctlTechname_Change()
	End Sub

	''' <summary>
	''' Adapts the KeyPress event to the ByRef KeyAscii routine. A result of 0 suppresses the key;
	''' any other result replaces the typed character.
	''' </summary>
	Private Sub ctlTechname_KeyPressed(ByVal iEventSender As Object, ByVal iEventArgs As KeyPressEventArgs) Handles ctlTechname.KeyPress
		Dim lKeyAscii As Short = Asc(iEventArgs.KeyChar)
		ctlTechname_KeyPress(lKeyAscii)
		If lKeyAscii = 0 Then iEventArgs.Handled = True Else iEventArgs.KeyChar = Chr(lKeyAscii)
	End Sub

	''' <summary>
	''' At 30 characters, only codes 8, 3 and 95 survive the length check. After that, letters,
	''' digits, 8, 3 and 95 pass and are upper-cased. For example, "a" (97) becomes "A" (65), code
	''' 22 is left unchanged, and everything else becomes 0.
	''' </summary>
	Private Sub ctlTechname_KeyPress(ByRef KeyAscii As Short)
		Dim lContinue As Boolean
		'Max Lenght 30
		If Len(ctlTechname.Text) = 30 Then
			If KeyAscii <> 8 And KeyAscii <> 3 Then
				If KeyAscii <> 95 Then
					KeyAscii = 0
				End If
			End If
		End If
		'Only allow alphanummeric chars and _
		lContinue = KeyAscii >= 65 And KeyAscii <= 90 Or _
		            KeyAscii >= 97 And KeyAscii <= 122 Or _
		            KeyAscii >= 48 And KeyAscii <= 57 Or _
		            KeyAscii = 8 Or _
		            KeyAscii = 3 Or _
		            KeyAscii = 95

		If lContinue Then
			KeyAscii = Asc(UCase(Chr(KeyAscii)))
		Else
			If KeyAscii = 22 Then
				Exit Sub
			Else
				KeyAscii = 0
			End If
		End If
	End Sub

	''' <summary>
	''' Sets the technical-name box to history restriction mode with a 30-character limit, which
	''' matches the key filter. OKCode is reset here as well as in init.
	''' </summary>
	Private Sub BExSaveForm_Load(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
		pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial
		ctlTechname.RestrictionMode = BExControls.IBExBCRestriction.BExBCRestrictionMode.History
		ctlTechname.RegKeyAppKey = "OSxxx"
		ctlTechname.RegKeyValueKey = "TEMPL"
		ctlTechname.MaxLength = 30
	End Sub

	''' <summary>
	''' Order matters: the options must already be set, pSavedObject must exist before
	''' SelectFirstNode can raise a tree click, and enableSaveButton runs only after both boxes have
	''' been refilled.
	''' </summary>
	Public Sub init()
		pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial
		' A new SavedObject is created on every init, before the first folder is selected below.
		' Cancel, Save and Closing write to it without a Nothing check, so they rely on this step.
		pSavedObject = New SavedObject
		InitToolbar()

		ocxOpenCtrl.Mode = False
		ocxOpenCtrl.ShowFavorites = pShowFavorites
		ocxOpenCtrl.ObjectType = pObjectType

		ocxOpenCtrl.EnableObjectSelection = pEnableObjectSelection

		ocxOpenCtrl.Init()
		ocxOpenCtrl.ShowProperties(False)
		SwitchTechname(pShowTechnames)
		TBB_SHOW_TECHNAME.Pushed = pShowTechnames

		' With input disabled, both boxes are hidden, and enableSaveButton then accepts any
		' non-blank description.
		If pDisableInput Then
			lblTechname.Visible = False
			ctlTechname.Visible = False
			lblDescription.Visible = False
			ctlDescription.Visible = False

		End If

		If pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "MA" Then 'always define technicalname for CR in RZX20_FM_NODE_MANIPULATION
			lblTechname.Visible = False
			ctlTechname.Visible = False
		End If

		If pObjectType = "MA" Then ' query as metadata
			ocxToolbar.Visible = False
		End If

		pClickedButton = BExLocalOpenSaveDialogConstants.NoButtonPressed

		If pTitle = "" Then
			Me.Text = BExTextPool.R3Text("ID_OS30_BEX_SAVE", "BEx Save")
		Else
			Me.Text = pTitle
		End If

		lblDescription.Text = BExTextPool.R3Text("ID_OS30_CAP_LBL_DESCRIPTION", "Description")
		lblTechname.Text = BExTextPool.R3Text("ID_OS30_CAP_LBL_TECHNAME", "Technical Name")
		cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
		cmdSave.Text = BExTextPool.R3Text("ID_OS30_CMD_SAVE", "Save")

		ctlDescription.Clear()
		' History is stored separately per object type because the type is appended to the
		' registry keys. For example, type WB uses OSD30_SAVETEXTWB.
		ctlDescription.RegKeyAppKey = "OSD30_SAVETEXT" & pObjectType
		ctlDescription.RegKeyValueKey = "OSD30_SAVETEXT" & pObjectType
		ctlDescription.HistoryInit()
		ctlDescription.Text = pDescription

		ctlTechname.Clear()
		ctlTechname.RegKeyAppKey = "OSD30_SAVETECH" & pObjectType
		ctlTechname.RegKeyValueKey = "OSD30_SAVETECH" & pObjectType
		ctlTechname.HistoryInit()
		ctlTechname.Text = pTechname

		enableSaveButton()

		' The cursor is reset around StartDisplaySave, and DoEvents inside the handler lets the
		' change be drawn before the tree loads.
		OcxOpenCtrl_Wait(False)
		ocxOpenCtrl.StartDisplaySave()
		OcxOpenCtrl_Wait(False)
		ocxOpenCtrl.SelectFirstNode()
	End Sub

	''' <summary>
	''' Each image is registered before its index is looked up, so every SAPImageListIndex call
	''' below finds an entry.
	''' </summary>
	Private Sub InitToolbar()
		'setup toolbars
		Call BExImageServices.SAPImage("ICON_WORKING_PLAN", -1)
		Call BExImageServices.SAPImage("ICON_ICON_LIST", -1)
		Call BExImageServices.SAPImage("ICON_DELETE", -1)
		Call BExImageServices.SAPImage("ICON_CREATE", -1)

		ocxToolbar.ImageList = BExImageServices.ImageList
		TBB_SHOW_TECHNAME.ImageIndex = BExImageServices.SAPImageListIndex("ICON_WORKING_PLAN")
		TBB_SHOW_TECHNAME.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_TECHNAME", "Technical name on/off")
		TBB_SHOW_PROPERTIES.ImageIndex = BExImageServices.SAPImageListIndex("ICON_ICON_LIST")
		TBB_SHOW_PROPERTIES.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_SHOW_PROPS", "Properties on/off")
		TBB_CREATE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_CREATE")
		TBB_CREATE_FOLDER.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_CREATE_FOLDER", "Create Folder")
		TBB_DELETE_FOLDER.ImageIndex = BExImageServices.SAPImageListIndex("ICON_DELETE")
		TBB_DELETE_FOLDER.ToolTipText = BExTextPool.R3Text("ID_OS30_TT_DELETE_FOLDER", "Delete Folder")
	End Sub

	''' <summary>
	''' The toolbar is made visible on every paint, so the hiding done in init for MA lasts only
	''' until the form is painted.
	''' </summary>
	Private Sub BExSaveForm_Paint(ByVal iEventSender As Object, ByVal iEventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
		ocxToolbar.Visible = True
	End Sub

	''' <summary>
	''' Covers a close that used neither button: OKCode is still initial, so it is turned into a
	''' cancel and the result fields are cleared. After Save or Cancel, OKCode is no longer initial
	''' and nothing is changed.
	''' </summary>
	Private Sub BExSaveForm_Closing(ByVal iEventSender As System.Object, ByVal iEventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

		If pOKCode = BExLocalOpenSaveDialogConstants.cOkInitial Then
			pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
			pSavedObject.text = ""
			pSavedObject.TreeID = ""
			pSavedObject.Techname = ""
			pSavedObject.Node = ""
			pSavedObject.Role = ""
		End If
	End Sub

	''' <summary>
	''' The context-menu commands reuse the toolbar dispatcher by building click arguments for the
	''' matching button.
	''' </summary>
	Private Sub OcxOpenCtrl_MenuFolderCreateClicked() Handles ocxOpenCtrl.MenuFolderCreateClicked
		OcxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_CREATE_FOLDER))
	End Sub

	Private Sub OcxOpenCtrl_MenuFolderDeleteClicked() Handles ocxOpenCtrl.MenuFolderDeleteClicked
		OcxToolbar_ButtonClick(ocxToolbar, New System.Windows.Forms.ToolBarButtonClickEventArgs(TBB_DELETE_FOLDER))
	End Sub

	''' <summary>
	''' The UID is split by fixed positions: the first 30 characters become Role and characters 31
	''' to 40 become Node. For example, a 40-character UID ending in "0000000001" gives Node
	''' "0000000001". The Nothing check covers clicks that arrive before init has created
	''' pSavedObject.
	''' </summary>
	Private Sub OcxOpenCtrl_TreeNodeClicked(ByRef iTreeItem As TreeItem) Handles ocxOpenCtrl.TreeNodeClicked
		If iTreeItem Is Nothing Then Exit Sub
		If pSavedObject Is Nothing Then Exit Sub

		pSavedObject.TreeID = iTreeItem.UID 'role
		pSavedObject.Role = Strings.Left(iTreeItem.UID, 30)
		pSavedObject.Node = Mid(iTreeItem.UID, 31, 10)
		'NEW ENABLE BUTTONS CREATE AND DELETE FOLDER FOR SMALL ROLES
		TBB_CREATE_FOLDER.Enabled = True
		TBB_DELETE_FOLDER.Enabled = True

		' When object selection is on, clicking an existing object copies its names into the
		' inputs so it can be overwritten, and the folder buttons are disabled for it.
		If pEnableObjectSelection Then
			If Not iTreeItem.IsFolder Then
				ctlDescription.Text = iTreeItem.text
				ctlTechname.Text = iTreeItem.Techname
				TBB_CREATE_FOLDER.Enabled = False
				TBB_DELETE_FOLDER.Enabled = False
			Else
				If pObjectType = "CR" Or pObjectType = "WB" Or pObjectType = "MA" Then 'CR-TechnicalName = DB-TableName -> enter by user
					ctlTechname.Text = ""
				End If
			End If
		End If
	End Sub

	Private Sub OcxOpenCtrl_Wait(ByVal iFlag As Boolean) Handles ocxOpenCtrl.Wait
		If iFlag Then
			Me.Cursor = Cursors.WaitCursor
		Else
			Me.Cursor = Cursors.Default
		End If
		System.Windows.Forms.Application.DoEvents()
	End Sub

	''' <summary>
	''' Compares the clicked button by reference, so only the exact ToolBarButton instances
	''' dispatch. A search that returns True relabels the view.
	''' </summary>
	Private Sub OcxToolbar_ButtonClick(ByVal iEventSender As Object, ByVal iEventArgs As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ocxToolbar.ButtonClick
		Dim lResult As Boolean
		If iEventArgs.Button Is TBB_SHOW_TECHNAME Then
			SwitchTechname(iEventArgs.Button.Pushed)
		ElseIf iEventArgs.Button Is TBB_SHOW_PROPERTIES Then
			ocxOpenCtrl.ShowProperties(iEventArgs.Button.Pushed)
		ElseIf iEventArgs.Button Is cmdSearch Then
			ocxOpenCtrl.PerformSearch(lResult, pShowTechnames)

			If lResult Then
				lblView.Text = BExTextPool.R3Text("ID_OS30_CAP_SEARCH_RESULT", "Search Result")
			End If
		ElseIf iEventArgs.Button Is TBB_DELETE_FOLDER Then
			DeleteFolder()
		ElseIf iEventArgs.Button Is TBB_CREATE_FOLDER Then
			CreateFolder()
		End If
	End Sub

	Sub SwitchTechname(ByVal iValue As Boolean)
		' A pushed toggle (True) shows technical names, as in the open dialog.
		ocxOpenCtrl.SwitchTechname(iValue)
	End Sub

	Private Sub OcxOpenCtrl_ButtonClicked(ByVal iID As String, ByVal iText As String) Handles ocxOpenCtrl.ButtonClicked
		lblView.Text = iText
	End Sub

	''' <summary>
	''' Asks for a name in FolderNameForm, then sends a mode "F" row with the selected Role and Node
	''' to NodeManipulation. On success it passes the entry at index 1 of the returned tree nodes to
	''' CreateNewFolder.
	''' </summary>
	Sub CreateFolder()
		Dim lRc As Integer
		Dim lEparNodeProperties As RZX2.RZX2_EPAR_NODE_PROPERTIESTable
		Dim lTreeNodes As RZX2.RSZW_TREENODESTable
		Dim lNewNode As RZX2.RSZW_TREENODES
		Dim lIparNodeProperties As New RZX2.RZX2_IPAR_NODE_PROPERTIESTable
		Dim lText As String
		Dim lFolderNameForm As FolderNameForm
		Dim lOKCode As Short
		Dim lTreeItemSelected As Boolean

		Me.ocxOpenCtrl.TreeItemSelected(lTreeItemSelected)
		If lTreeItemSelected = False Then
			MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "Select a Role in which the object is saved"), , pTitle)
			Exit Sub
		End If

		lFolderNameForm = New FolderNameForm
		lFolderNameForm.GlobalData = pGlobalData
		lFolderNameForm.ShowDialog()
		lOKCode = lFolderNameForm.OKCode
		lText = lFolderNameForm.ctlFolderName.Text
		lFolderNameForm.Dispose()
		If lOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked Then ' cancel
			Exit Sub
		End If

		Me.ocxOpenCtrl.interruptedByServer = True

		Dim lRZX2_IPAR_NODE_PROPERTIES As New RZX2.RZX2_IPAR_NODE_PROPERTIES
		lIparNodeProperties.Add(lRZX2_IPAR_NODE_PROPERTIES)
		lRZX2_IPAR_NODE_PROPERTIES.MODE = "F" 'F=insert node D=delete node
		lRZX2_IPAR_NODE_PROPERTIES.ROLE = pSavedObject.Role 'name of role(0v2 name)
		lRZX2_IPAR_NODE_PROPERTIES.NODE = pSavedObject.Node 'node number
		lRZX2_IPAR_NODE_PROPERTIES.TEXT = lText

		CommunicationFactory.RZX2.NodeManipulation(lRc, lIparNodeProperties, lEparNodeProperties, lTreeNodes)

		' The flag is lowered on both paths, so the dialog does not keep ignoring Save and Cancel
		' after a failure.
		If lRc <> 0 Then
			Call CommunicationFactory.HandleSubRc(lRc, BExTextPool.R3Text("ID_OS30_ERR_FOLDER", "Create Folder not successful"), True)
			Me.ocxOpenCtrl.interruptedByServer = False
			Exit Sub
		End If

		Me.ocxOpenCtrl.interruptedByServer = False
		lNewNode = lTreeNodes(1)
		ocxOpenCtrl.CreateNewFolder(lNewNode)

	End Sub

	''' <summary>
	''' Removes the selected folder after a confirmation prompt by sending a mode "D" row to
	''' NodeManipulation, then drops the node from the tree.
	''' </summary>
	Sub DeleteFolder()
		Dim lRc As Integer
		Dim lEpar As RZX2.RZX2_EPAR_NODE_PROPERTIESTable
		Dim lTreeNodes As RZX2.RSZW_TREENODESTable
		Dim lIpar As New RZX2.RZX2_IPAR_NODE_PROPERTIESTable
		Dim lResponse As MsgBoxResult
		Dim lTreeItemSelected As Boolean

		' This guard reads Role and Node from the last tree click. It blocks node "0000000001" of
		' any role whose name starts with "SAP_BW__FAVORITES_", and it runs before the selection
		' check.
		If Strings.Left(pSavedObject.Role, 18) = "SAP_BW__FAVORITES_" And pSavedObject.Node = "0000000001" Then
			MsgBox(BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE", "The root node cannot be deleted"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_ROOT_DELETE_HEADING", "Root node cannot be deleted"))
			Exit Sub
		End If

		ocxOpenCtrl.TreeItemSelected(lTreeItemSelected)
		If lTreeItemSelected = False Then
			MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "Select a Role in which the object is saved"), , pTitle)
			Exit Sub
		End If

		lResponse = MsgBox(BExTextPool.R3Text("ID_OS30_DELETE_FOLDER_CONFIRM", "Do you really want to delete the folder/role ?"), MsgBoxStyle.YesNo, BExTextPool.R3Text("ID_OS30_DELETE_FOLDER_TITLE", "Remove Folder / Role"))
		If lResponse <> MsgBoxResult.Yes Then
			Exit Sub
		End If

		Me.ocxOpenCtrl.interruptedByServer = True

		Dim lIparNodeProperties As New RZX2.RZX2_IPAR_NODE_PROPERTIES
		lIparNodeProperties.MODE = "D" 'F=insert node D=delete node
		lIparNodeProperties.ROLE = pSavedObject.Role  'name of role(0v2 name)
		lIparNodeProperties.NODE = pSavedObject.Node
		lIpar.Add(lIparNodeProperties)

		CommunicationFactory.RZX2.NodeManipulation(lRc, lIpar, lEpar, lTreeNodes)

		If lRc <> 0 Then
			Call CommunicationFactory.HandleSubRc(lRc, BExTextPool.R3Text("ID_OS30_ERR_FOLDER_DEL", "Delete Folder not successful"), True)
			Me.ocxOpenCtrl.interruptedByServer = False
			Exit Sub
		End If
		Me.ocxOpenCtrl.interruptedByServer = False
		ocxOpenCtrl.DeleteSelectedNode()
	End Sub

End Class
