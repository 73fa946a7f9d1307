' The save dialog's jobs (S1-S6 of the job list), run through BExSaveDialog against the server
' stand-in and its sample data.
Imports com.sap.bi.et.common.BExDialogOpenSave
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

''' <summary>
''' Each test gets a new instance, so the constructor gives it a fresh server and a query dialog.
''' Each test hands the dialog's Run to Drive, which plays the steps while Run blocks.
''' </summary>
Public Class SaveDialogTests
    Private mDialog As BExSaveDialog
    Private Const cFavorites As String = "SAP_BW__FAVORITES_DEVELOPER   "

    Public Sub New()
        ' NewServer replaces the server with a new one built from the sample data, so folders that
        ' an earlier test created or deleted are gone.
        NewServer()
        mDialog = New BExSaveDialog With {.ObjectType = "QU", .Description = "New report", .Techname = "ZNEW_Q"}
    End Sub

    ''' <summary>
    ''' Returns Nothing until the dialog is visible, which is why steps return False then: Drive
    ''' rewinds and retries that step on the next tick.
    ''' </summary>
    Private Function Form() As BExSaveForm
        Return Shown(Of BExSaveForm)()
    End Function

    ''' <summary>
    ''' Index 3 is the tree checked while the view is "Favorites" and index 2 the one checked under
    ''' "Roles".
    ''' </summary>
    Private Function Tree(ByVal iIndex As Integer) As xBExTableTree
        Return Form.ocxOpenCtrl.ocxTreeAr(iIndex)
    End Function

    ''' <summary>
    ''' Returns True even when the click opens a message box, because Drive starts the next tick
    ''' before running this step, so a later step answers the box while this click is still blocked.
    ''' </summary>
    Private Function Save() As Boolean
        Form.cmdSave.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' ClickNode selects the node, raises AfterSelect and then the mouse click. NodeOf matches by
    ''' text prefix, so the first node whose text starts with iNode is picked.
    ''' </summary>
    Private Function Pick(ByVal iNode As String) As Boolean
        If Form() Is Nothing Then Return False
        ClickNode(NodeOf(Tree(3), iNode))
        Return True
    End Function

    <Fact>
    Public Sub S1_OpensOnFavoritesWithTheFirstFolderAndThePrefilledNames()
        ' Saving straight away stores the object under node 0000000001 of the favorites role, the
        ' node selected on opening.
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Assert.Equal("Favorites", Form.lblView.Text)
                  Assert.Equal("Favorites", Tree(3).SelectedNode.Text)
                  Assert.Equal({"New report", "ZNEW_Q"}, {Form.ctlDescription.Text, Form.ctlTechname.Text})
                  Assert.True(Form.cmdSave.Enabled)
                  Return Save()
              End Function)
        Assert.Equal(0, mDialog.OKCode)
        Assert.Equal({cFavorites, "0000000001"}, {mDialog.SavedObject.Role, mDialog.SavedObject.Node})
    End Sub

    <Fact>
    Public Sub S1_WithoutFavoritesItOpensOnRoles()
        ' Without favorites the dialog opens on the roles view (tree 2) with "Sales Controlling"
        ' selected.
        mDialog.ShowFavorites = False
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Assert.Equal("Roles", Form.lblView.Text)
                  Assert.Equal("Sales Controlling", Tree(2).SelectedNode.Text)
                  Return Save()
              End Function)
        Assert.Equal("ZSALES_CONTROLLING".PadRight(30), mDialog.SavedObject.Role)
    End Sub

    ''' <summary>
    ''' Save stays disabled for a query without a technical name, and for a blank description (" ")
    ''' even with one. "WB" and "CR" need no technical name. With DisableInput both fields are
    ''' hidden and Save is enabled even for an empty technical name.
    ''' </summary>
    <Theory>
    <InlineData("QU", "Report", "", False, False)>
    <InlineData("QU", " ", "ZQ", False, False)>
    <InlineData("QU", "Report", "ZQ", False, True)>
    <InlineData("WB", "Workbook", "", False, True)>
    <InlineData("CR", "Report", "", False, True)>
    <InlineData("QU", "Report", "", True, True)>
    Public Sub S1_SaveIsEnabledOnlyWithTheNeededInputs(ByVal iType As String, ByVal iText As String, ByVal iTechname As String, ByVal iDisable As Boolean, ByVal iEnabled As Boolean)
        mDialog.ObjectType = iType
        mDialog.Description = iText
        mDialog.Techname = iTechname
        mDialog.DisableInput = iDisable
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Assert.Equal(iEnabled, Form.cmdSave.Enabled)
                  Assert.Equal(iType = "QU" And Not iDisable, Form.ctlTechname.Visible)
                  Assert.Equal(Not iDisable, Form.ctlDescription.Visible)
                  ' The footer leaves room for the tree.
                  Assert.True(Form.ocxOpenCtrl.Height > 200)
                  ' Cancel ends Run without saving, so the step is done at once.
                  Form.cmdCancel.PerformClick()
                  Return True
              End Function)
    End Sub

    <Fact>
    Public Sub S2_SavingInAPickedFolderReturnsItsRoleAndNode()
        Drive(AddressOf mDialog.Run,
              Function() Pick("My Sales Reports"),
              AddressOf Save)
        Assert.Equal(0, mDialog.OKCode)
        With mDialog.SavedObject
            ' The TreeID is the role followed by the node: cFavorites & "0000000002".
            Assert.Equal({"New report", "ZNEW_Q", cFavorites & "0000000002", cFavorites, "0000000002"}, {.text, .Techname, .TreeID, .Role, .Node})
        End With
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub S2_WithNothingPickedItAsksForARoleAndCancelEmpties(ByVal iCancel As Boolean)
        ' The test expects that after this button-bar click the save finds no role, asks for one
        ' and leaves the dialog open for the last step.
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Form.ocxOpenCtrl.ocxButtonBar._cmdButton_1.PerformClick()
                  Return Save()
              End Function,
              Function() MessageText() = "Select a Role in which the object is saved" AndAlso Answer("OK"),
              Function()
                  ' Cancel and closing the window both end with OKCode 1. The concatenation below
                  ' equals "" only if text, TreeID and Role are all empty or Nothing.
                  If iCancel Then Form.cmdCancel.PerformClick() Else Form.Close()
                  Return True
              End Function)
        Assert.Equal(1, mDialog.OKCode)
        Assert.Equal("", mDialog.SavedObject.text & mDialog.SavedObject.TreeID & mDialog.SavedObject.Role)
    End Sub

    <Fact>
    Public Sub S3_AnExistingNameAsksToOverwrite()
        ' CheckObject makes Save check the technical name against the server. This lower-case name
        ' makes the dialog ask to overwrite. "No" keeps the dialog open, and the second Save asks
        ' again.
        mDialog.CheckObject = True
        mDialog.Techname = "zsd_c03_q001"
        Drive(AddressOf mDialog.Run,
              Function() Pick("My Sales Reports") AndAlso Save(),
              Function() MessageText() = "Do you want to overwrite New report ?" AndAlso Answer("No"),
              Function()
                  Assert.True(Form.Visible)
                  Return Save()
              End Function,
              Function() Answer("Yes"))
        Assert.Equal(0, mDialog.OKCode)
        Assert.True(mDialog.SavedObject.Overwritten)
    End Sub

    <Fact>
    Public Sub S3_ANewNameIsSavedAndAServerErrorKeepsTheDialogOpen()
        ' Removing the picked folder on the server makes the check fail with "(8)". After OK the
        ' dialog stays open, and saving under "Favorites" succeeds as a new object, not an
        ' overwrite.
        mDialog.CheckObject = True
        Drive(AddressOf mDialog.Run,
              Function()
                  If Not Pick("My Sales Reports") Then Return False
                  RemoveOnServer(cFavorites, "0000000002")
                  Return Save()
              End Function,
              Function() MessageText() = "Object Check not successful (8)" AndAlso Answer("OK"),
              Function() Pick("Favorites") AndAlso Save())
        Assert.Equal(0, mDialog.OKCode)
        Assert.False(mDialog.SavedObject.Overwritten)
    End Sub

    <Fact>
    Public Sub S2_AnObjectPickedWithoutObjectSelectionSavesInItsFolder()
        ' With EnableObjectSelection off, picking an object leaves its parent folder selected, so
        ' the save lands in node 0000000002.
        Drive(AddressOf mDialog.Run,
              Function() Pick("My Regional Sales"),
              Function()
                  Assert.Equal("My Sales Reports", Tree(3).SelectedNode.Text)
                  Return Save()
              End Function)
        Assert.Equal({cFavorites & "0000000002", "0000000002"}, {mDialog.SavedObject.TreeID, mDialog.SavedObject.Node})
    End Sub

    ''' <summary>
    ''' Returns False until the modal name dialog is visible. The name is typed, then OK is clicked.
    ''' </summary>
    Private Function FolderName(ByVal iName As String) As Boolean
        Dim lName = Shown(Of FolderNameForm)()
        If lName Is Nothing Then Return False
        lName.ctlFolderName.Text = iName
        lName.cmdOK.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' The toolbar click opens the name dialog modally, so the step that follows fills it while
    ''' this one waits.
    ''' </summary>
    Private Function CreateFolderIn(ByVal iFolder As String) As Boolean
        If Not Pick(iFolder) Then Return False
        ClickTool(Form.TBB_CREATE_FOLDER)
        Return True
    End Function

    <Fact>
    Public Sub S4_AFolderIsCreatedOnTheServerAndSelected()
        ' The blank name " " is refused with a message and the name dialog comes back. "Budget" is
        ' then added as the last child of the picked folder and selected.
        Drive(AddressOf mDialog.Run,
              Function() CreateFolderIn("My Sales Reports"),
              Function() FolderName(" "),
              Function() MessageText() = "Enter a folder name" AndAlso Answer("OK"),
              Function() FolderName("Budget"),
              Function()
                  Assert.Equal("Budget", Tree(3).SelectedNode.Text)
                  Assert.Equal("Budget", NodeOf(Tree(3), "My Sales Reports").Children.Last().Text)
                  Return Save()
              End Function)
        Assert.Equal("0000000007", mDialog.SavedObject.Node)
        Dim lNodes As RZX2.RSZW_TREENODESTable = Nothing
        ' Asks the server itself for view "02" of queries, so the new folder must exist there
        ' under the saved TreeID and not only in the tree.
        CommunicationFactory.RZX2.OpenObjectsGet(0, Nothing, lNodes, Nothing, Nothing, New RZX2.RSZW_IPAR_OOBJGETTable From {New RZX2.RSZW_IPAR_OOBJGET With {.OBJVIEW = "02", .OBJTYPE = "QU"}})
        Assert.Contains(lNodes, Function(n) n.OBJTEXT = "Budget" And n.NODEID = mDialog.SavedObject.TreeID)
    End Sub

    <Fact>
    Public Sub S4_ClosingTheNameDialogCreatesNoFolderAndEnterConfirmsTheName()
        ' Closing the name dialog creates nothing: the folder keeps only its one child.
        Drive(AddressOf mDialog.Run,
              Function() CreateFolderIn("My Sales Reports"),
              Function()
                  Dim lName = Shown(Of FolderNameForm)()
                  If lName Is Nothing Then Return False
                  lName.Close()
                  Return True
              End Function,
              Function()
                  Assert.Equal({"My Regional Sales"}, NodeOf(Tree(3), "My Sales Reports").Children.Select(Function(n) n.Text))
                  ClickTool(Form.TBB_CREATE_FOLDER)
                  Return True
              End Function,
              Function()
                  Dim lName = Shown(Of FolderNameForm)()
                  If lName Is Nothing Then Return False
                  lName.ctlFolderName.Text = "Budget"
                  ' Enter is sent through ProcessDialogKey on the text box, the path a real key
                  ' press takes, instead of clicking OK.
                  Invoke(lName.ctlFolderName, "ProcessDialogKey", Keys.Enter)
                  Return True
              End Function,
              Function()
                  Assert.Equal("Budget", Tree(3).SelectedNode.Text)
                  Form.cmdCancel.PerformClick()
                  Return True
              End Function)
    End Sub

    <Fact>
    Public Sub S4_AFolderTheServerCannotDeleteStaysInTheTree()
        ' The folder is already gone on the server, so the delete fails with "(8)" after the Yes,
        ' and the node stays in the tree.
        Drive(AddressOf mDialog.Run,
              Function()
                  If Not Pick("My Sales Reports") Then Return False
                  RemoveOnServer(cFavorites, "0000000002")
                  ClickTool(Form.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() Answer("Yes"),
              Function() MessageText() = "Delete Folder not successful (8)" AndAlso Answer("OK"),
              Function()
                  Assert.NotNull(NodeOf(Tree(3), "My Sales Reports"))
                  Form.cmdCancel.PerformClick()
                  Return True
              End Function)
    End Sub

    <Fact>
    Public Sub S4_AFolderIsDeletedAfterAYesButNeverTheFavoritesRoot()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' The first delete hits the favorites root, which is selected on opening, and is
                  ' refused.
                  ClickTool(Form.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() MessageText() = "The root node cannot be deleted" AndAlso Answer("OK"),
              Function()
                  Pick("My Sales Reports")
                  ClickTool(Form.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() MessageText() = "Do you really want to delete the folder/role ?" AndAlso Answer("No"),
              Function()
                  Assert.NotNull(NodeOf(Tree(3), "My Sales Reports"))
                  ClickTool(Form.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() Answer("Yes"),
              Function()
                  ' Texts lists every node depth-first. After the Yes, the folder and its child
                  ' are gone and only the root and "Sales by Customer" remain.
                  Assert.Equal({"Favorites", "Sales by Customer"}, Texts(Tree(3)))
                  Form.cmdCancel.PerformClick()
                  Return True
              End Function)
        Assert.DoesNotContain("My Sales Reports", ServerRows("02", "QU"))
        Assert.Contains("Favorites", ServerRows("02", "QU"))
    End Sub

    <Fact>
    Public Sub S5_APickedObjectFillsTheNamesAndTechnicalNamesAreCapitals()
        mDialog.EnableObjectSelection = True
        Dim lKeys As New List(Of KeyPressEventArgs)
        Drive(AddressOf mDialog.Run,
              Function() Pick("Sales by Customer"),
              Function()
                  Assert.Equal({"Sales by Customer", "ZSD_C03_Q002"}, {Form.ctlDescription.Text, Form.ctlTechname.Text})
                  For Each lKey As Char In "a/-_9"
                      lKeys.Add(New KeyPressEventArgs(lKey))
                      Invoke(Form.ctlTechname, "OnKeyPress", lKeys.Last())
                  Next
                  Form.ctlTechname.Text = New String("X"c, 30)
                  lKeys.Add(New KeyPressEventArgs("b"c))
                  Invoke(Form.ctlTechname, "OnKeyPress", lKeys.Last())
                  Return Save()
              End Function)
        Assert.Equal({"A", "", "", "_", "9", ""}, lKeys.Select(Function(k) If(k.Handled, "", k.KeyChar.ToString)))
        ' The object's folder, the favorites root, becomes the save target.
        Assert.Equal(cFavorites & "0000000001", mDialog.SavedObject.TreeID)
    End Sub

    <Fact>
    Public Sub S6_TechnicalNamesAndPropertiesOnAndOff()
        mDialog.EnableObjectSelection = True
        Drive(AddressOf mDialog.Run,
              Function()
                  If Not Pick("Sales by Customer") Then Return False
                  Assert.Equal("Sales by Customer", NodeOf(Tree(3), "Sales by Customer").Text)
                  ' ClickTool flips a toggle button's Pushed before raising the click. With
                  ' technical names on, the node reads "ZSD_C03_Q002 (Sales by Customer)", so
                  ' NodeOf must look for the technical name prefix.
                  ClickTool(Form.TBB_SHOW_TECHNAME)
                  Assert.Equal("ZSD_C03_Q002 (Sales by Customer)", NodeOf(Tree(3), "ZSD_C03_Q002").Text)
                  ClickTool(Form.TBB_SHOW_TECHNAME)
                  ClickTool(Form.TBB_SHOW_PROPERTIES)
                  Return True
              End Function,
              Function()
                  Dim lRows = Form.ocxOpenCtrl.dtaPROPERTIES.Rows
                  ' The properties table can still be empty on this tick, so the step returns
                  ' False and Drive retries it.
                  If lRows.Count = 0 Then Return False
                  Assert.Equal({"Description", "Sales by Customer"}, lRows(1).ItemArray)
                  ClickTool(Form.TBB_SHOW_PROPERTIES)
                  ' The second click turns properties off and hides the grid.
                  Assert.False(Form.ocxOpenCtrl.grdPROPERTIES.Visible)
                  Form.cmdCancel.PerformClick()
                  Return True
              End Function)
    End Sub
End Class
