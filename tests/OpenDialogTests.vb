' The open dialog's jobs (O1-O12 of the job list), run through BEXOpenDialog against the server
' stand-in and its sample data.
Imports com.sap.bi.et.common.BExDialogOpenSave
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

''' <summary>
''' Every test starts from the server data that NewServer sets up in the constructor. xUnit creates
''' a new instance for each test case, so deletes and additions made on the server by one test do
''' not reach the next. Steps that need a window return False while Shown still gives Nothing, and
''' return True once they have acted.
''' </summary>
Public Class OpenDialogTests
    Private mDialog As BEXOpenDialog

    Public Sub New()
        NewServer()
        ' The dialog opens on queries ("QU") with favorites shown and all four actions enabled;
        ' tests that need another type set ObjectType before calling Run.
        mDialog = New BEXOpenDialog With {.ObjectType = "QU", .ShowFavorites = True, .EnableDisplay = True, .EnableChange = True, .EnableCreate = True, .EnableDelete = True}
    End Sub

    Private Function Form() As BExOpenForm
        ' Gives Nothing while the open form is not showing, which is why each first step checks it
        ' before touching any control.
        Return Shown(Of BExOpenForm)()
    End Function

    Private Function Tree(ByVal iIndex As Integer) As xBExTableTree
        ' Trees are indexed by view, as the assertions below use them: 0 History, 1 search
        ' results, 2 Roles, 3 Favorites, 4 InfoAreas.
        Return Form.ocxOpenCtrl.ocxTreeAr(iIndex)
    End Function

    Private Function ViewButton(ByVal iID As String) As Button
        Dim lBar = Form.ocxOpenCtrl.ocxButtonBar
        ' Buttons are matched by Tag, not by position: "H" History, "F" Favorites, "R" Roles, "B"
        ' InfoAreas. First throws InvalidOperationException when no button carries the tag.
        Return {lBar._cmdButton_0, lBar._cmdButton_1, lBar._cmdButton_2, lBar._cmdButton_3}.First(Function(b) CStr(b.Tag) = iID)
    End Function

    ''' <summary>
    ''' Returns False without clicking while a server call runs, and otherwise clicks Cancel and
    ''' returns True, so a step that ends with Cancel reports whether the dialog was actually told
    ''' to close.
    ''' </summary>
    Private Function Cancel() As Boolean
        ' Cancel is ignored while a server call runs (a closed child dialog may not have returned yet).
        If Form.ocxOpenCtrl.interruptedByServer Then Return False
        Form.cmdCancel.PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub O1_OpensOnTheServersHistoryWithTheButtonsOfTheType()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Assert.Equal("History", Form.lblView.Text)
                  ' History comes in server order, not sorted: Sales by Customer stands before
                  ' Balance Sheet until MenuSort is used in O7.
                  Assert.Equal({"Sales by Customer", "Balance Sheet"}, Texts(Tree(0)))
                  Dim lBar = Form.ocxOpenCtrl.ocxButtonBar
                  Assert.Equal({"History", "Favorites", "Roles", "InfoAreas"}, {lBar._cmdButton_0, lBar._cmdButton_1, lBar._cmdButton_2, lBar._cmdButton_3}.Select(Function(b) b.Text))
                  Return Cancel()
              End Function)
        ' A cancelled dialog reports OKCode 1; OK and the action buttons report 0, as the O4 tests
        ' check.
        Assert.Equal(1, mDialog.OKCode)
    End Sub

    <Theory>
    <InlineData("DP", 2, "Roles", "Sales Controlling")>
    <InlineData("IC", 4, "Folders", "Sales and Distribution")>
    Public Sub O1_AnEmptyHistoryFallsBackToRolesOrInfoAreas(ByVal iType As String, ByVal iTree As Integer, ByVal iView As String, ByVal iFirst As String)
        ' For "DP" the dialog falls back to the Roles tree (index 2). For "IC" it falls back to
        ' tree 4, whose label then reads Folders rather than InfoAreas.
        mDialog.ObjectType = iType
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' An empty history still holds one placeholder node, "No entry found", rather
                  ' than no nodes at all.
                  Assert.Equal("No entry found", Texts(Tree(0)).Single())
                  Assert.True(Tree(iTree).Visible)
                  Assert.Equal(iView, Form.lblView.Text)
                  Assert.Equal(iFirst, Texts(Tree(iTree)).First())
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O2_EachViewLoadsItsTreeOnceFromTheServer()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' Each button shows its own tree: Favorites lists its root, its two folders and
                  ' a query, Roles its two roles, InfoAreas three areas, and the label follows the
                  ' last view chosen.
                  ViewButton("F").PerformClick()
                  Assert.Equal({"Favorites", "My Sales Reports", "My Regional Sales", "Sales by Customer"}, Texts(Tree(3)))
                  ViewButton("R").PerformClick()
                  Assert.Equal({"Sales Controlling", "Finance Reporting"}, Texts(Tree(2)))
                  ViewButton("B").PerformClick()
                  Assert.Equal({"Sales and Distribution", "Financial Accounting", "Web Applications"}, Texts(Tree(4)))
                  Assert.Equal("InfoAreas", Form.lblView.Text)
                  ' The server drops a favorite; the loaded tree is shown again as it was.
                  CommunicationFactory.RZX2.TreeDeleteRFC(0, New RZX2.RSZW_IPAR_OBJ_DELETETable From {New RZX2.RSZW_IPAR_OBJ_DELETE With {.ROLE = "SAP_BW__FAVORITES_DEVELOPER", .NODE = "0000000003"}})
                  ' The favorite was dropped on the server after this tree was first loaded, so
                  ' finding it still listed shows that the second click did not fetch the tree
                  ' again.
                  ViewButton("F").PerformClick()
                  Assert.True(Tree(3).Visible)
                  Assert.Contains("Sales by Customer", Texts(Tree(3)))
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O3_OpeningAFolderLoadsItsChildren()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ViewButton("R").PerformClick()
                  ' Children are loaded when a folder is expanded, so folders must be expanded
                  ' parent first. Regional Reports exists only after Reports is open. Texts gives
                  ' nodes in display order, so Reports and Open Quotations sit between their
                  ' parent and Finance Reporting.
                  DirectCast(NodeOf(Tree(2), "Sales Controlling"), TreeNode).Expand()
                  Assert.Equal({"Sales Controlling", "Reports", "Open Quotations", "Finance Reporting"}, Texts(Tree(2)))
                  DirectCast(NodeOf(Tree(2), "Reports"), TreeNode).Expand()
                  DirectCast(NodeOf(Tree(2), "Regional Reports"), TreeNode).Expand()
                  Assert.Equal({"Sales by Region", "Sales by Region and Month"}, NodeOf(Tree(2), "Regional Reports").Children.Select(Function(n) n.Text))
                  ViewButton("B").PerformClick()
                  ' The same query, Open Quotations, is reached here through the InfoArea folders
                  ' Sales Orders and Quotations, as it was through the Sales Controlling role
                  ' above.
                  DirectCast(NodeOf(Tree(4), "Sales and Distribution"), TreeNode).Expand()
                  DirectCast(NodeOf(Tree(4), "Sales Orders"), TreeNode).Expand()
                  DirectCast(NodeOf(Tree(4), "Quotations"), TreeNode).Expand()
                  Assert.Equal("Open Quotations", NodeOf(Tree(4), "Quotations").Children.Single().Text)
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O4_AClickedObjectIsOpened()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' Clicking an object copies its text into the name box; OK then ends the dialog
                  ' with ClickedButton "00".
                  ClickNode(NodeOf(Tree(0), "Sales by Customer"))
                  Assert.Equal("Sales by Customer", Form.ctlSearchTxt.Text)
                  Form.cmdOK.PerformClick()
                  Return True
              End Function)
        ' For this query UID and SAPGuid carry the same value.
        Assert.Equal(0, mDialog.OKCode)
        Assert.Equal("00", mDialog.ClickedButton)
        With mDialog.SelectedItem
            Assert.Equal({"Sales by Customer", "ZSD_C03_Q002", "4KQ1S0X7M2A9B3C8D1E6F5G0I", "QU", "4KQ1S0X7M2A9B3C8D1E6F5G0I"}, {.text, .Techname, .UID, .ObjectType, .SAPGuid})
        End With
    End Sub

    <Theory>
    <InlineData("display", "01")>
    <InlineData("change", "02")>
    <InlineData("new", "03")>
    <InlineData("double-click", "00")>
    Public Sub O4_DisplayChangeNewAndDoubleClickEndTheDialog(ByVal iAction As String, ByVal iButton As String)
        mDialog.ObjectType = "WB"
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Dim lNode = NodeOf(Tree(0), "Finance Workbook")
                  ClickNode(lNode)
                  ' Each way out gives its own code: display "01", change "02", new "03", and a
                  ' double-click "00", the same as OK.
                  Select Case iAction
                      Case "display" : ClickTool(Form.TBB_DISPLAY)
                      Case "change" : ClickTool(Form.TBB_CHANGE)
                      Case "new" : ClickTool(Form.TBB_NEW)
                      Case Else : DoubleClickNode(lNode)
                  End Select
                  Return True
              End Function)
        Assert.Equal(0, mDialog.OKCode)
        Assert.Equal(iButton, mDialog.ClickedButton)
        ' The workbook's SAPGuid is "ZWB_FINANCE", unlike the query GUID checked in the test
        ' above.
        Assert.Equal("ZWB_FINANCE", mDialog.SelectedItem.SAPGuid)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub O4_CancelOrCloseGivesOKCode1AndNoSelection(ByVal iCancel As Boolean)
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ClickNode(NodeOf(Tree(0), "Sales by Customer"))
                  ' Cancel keeps SelectedItem but empties its fields; closing the window leaves it
                  ' Nothing, so the assertion below takes a different form for each case.
                  If iCancel Then Form.cmdCancel.PerformClick() Else Form.Close()
                  Return True
              End Function)
        ' Both paths report OKCode 1. Joining text and UID checks that both are empty with a
        ' single assertion.
        Assert.Equal(1, mDialog.OKCode)
        ' Closing the window drops the selection object itself.
        If iCancel Then Assert.Equal("", mDialog.SelectedItem.text & mDialog.SelectedItem.UID) Else Assert.Null(mDialog.SelectedItem)
    End Sub

    ''' <summary>
    ''' Raises the key-down event on the name box before setting its text. It returns True so that
    ''' it can end a step joined with AndAlso.
    ''' </summary>
    Private Function Type(ByVal iText As String) As Boolean
        Invoke(Form.ctlSearchTxt, "OnKeyDown", New KeyEventArgs(Keys.A))
        Form.ctlSearchTxt.Text = iText
        Return True
    End Function

    <Fact>
    Public Sub O5_ABlankNameIsRefused()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' Display with no node clicked and an empty name box brings up the "Specify a
                  ' name" message. The dialog stays open, so the last step cancels and OKCode is
                  ' 1.
                  ClickTool(Form.TBB_DISPLAY)
                  Return True
              End Function,
              Function() MessageText() = "Specify a name or mark an object in the tree" AndAlso Answer("OK"),
              AddressOf Cancel)
        Assert.Equal(1, mDialog.OKCode)
    End Sub

    <Fact>
    Public Sub O5_ATypedNameFoundOnceIsOpenedAndRemembered()
        Drive(AddressOf mDialog.Run,
              Function() Form() IsNot Nothing AndAlso Type("balance"),
              Function()
                  Form.cmdOK.PerformClick()
                  Return True
              End Function)
        ' "balance" in lower case found Balance Sheet, so the name match ignores case. A single
        ' hit opens the object directly, with OKCode 0.
        Assert.Equal(0, mDialog.OKCode)
        Assert.Equal("ZFI_C01_Q001", mDialog.SelectedItem.Techname)
        ' The name box offers the entry again for this type only.
        For Each lType As String In {"QU", "DP"}
            mDialog.ObjectType = lType
            Drive(AddressOf mDialog.Run,
                  Function()
                      If Form() Is Nothing Then Return False
                      ' The remembered entry is checked per type: it is offered for "QU" and
                      ' absent for "DP".
                      Assert.Equal(lType = "QU", Form.ctlSearchTxt.Items.Contains("balance"))
                      Return Cancel()
                  End Function)
        Next
    End Sub

    <Fact>
    Public Sub O5_ATypedNameFoundSeveralTimesIsListedAndNotFoundIsSaid()
        Drive(AddressOf mDialog.Run,
              Function() Form() IsNot Nothing AndAlso Type("Sales by Region"),
              Function()
                  Form.cmdOK.PerformClick()
                  ' "Sales by Region" matches two queries, the exact one and "Sales by Region and
                  ' Month". The dialog lists both in the search result tree instead of opening
                  ' one, and the step then types a name that matches nothing for the next OK.
                  Assert.Equal("Search Result", Form.lblView.Text)
                  Assert.Equal({"Sales by Region", "Sales by Region and Month"}, Texts(Tree(1)))
                  Return Type("no such report")
              End Function,
              Function()
                  Form.cmdOK.PerformClick()
                  Return True
              End Function,
              Function() MessageText() = "Entry not found" AndAlso Answer("OK"),
              AddressOf Cancel)
        Assert.Equal(1, mDialog.OKCode)
    End Sub

    ''' <summary>
    ''' Returns the first two steps of a search: open the search form from the toolbar, then fill it
    ''' through iSet and run it once its name field is empty. Callers turn the array into a list and
    ''' append their own checking step.
    ''' </summary>
    Private Function Search(ByVal iSet As Action(Of BExSearchForm)) As Func(Of Boolean)()
        Return {Function()
                    If Form() Is Nothing Then Return False
                    ClickTool(Form.TBB_SEARCH)
                    Return True
                End Function,
                Function()
                    Dim lSearch = Shown(Of BExSearchForm)()
                    ' Activated clears the fields before the user types.
                    If lSearch Is Nothing OrElse lSearch.edtNameDesc.Text <> "" Then Return False
                    iSet(lSearch)
                    lSearch.cmdSearch.PerformClick()
                    Return True
                End Function}
    End Function

    <Fact>
    Public Sub O6_SearchingByTechnicalNameListsTheMatchesWithTechnicalNames()
        Dim lSteps = Search(Sub(f)
                                ' The lower-case "zfi_" matches ZFI_C01_Q001 and ZFI_C01_Q002 by
                                ' technical name. The results come back with TBB_SHOW_TECHNAME
                                ' pushed, so each reads "ZFI_C01_Q001 (Balance Sheet)".
                                f.edtNameDesc.Text = "zfi_"
                                f.chkDescription.Checked = False
                                f.chkName.Checked = True
                            End Sub).ToList()
        lSteps.Add(Function()
                       Assert.Equal("Search Result", Form.lblView.Text)
                       Assert.Equal({"ZFI_C01_Q001 (Balance Sheet)", "ZFI_C01_Q002 (Profit and Loss)"}, Texts(Tree(1)))
                       Assert.True(Form.TBB_SHOW_TECHNAME.Pushed)
                       Return Cancel()
                   End Function)
        Drive(AddressOf mDialog.Run, lSteps.ToArray())
    End Sub

    <Theory>
    <InlineData(0, "Balance Sheet|Profit and Loss")>
    <InlineData(1, "Balance Sheet")>
    Public Sub O6_SearchingByUserKeepsWhatTheUserCreatedOrChanged(ByVal iEdit As Integer, ByVal iFound As String)
        ' With user "peter", cmbUserEdit index 0 finds both finance queries and index 1 only
        ' Balance Sheet, which is what the two InlineData rows expect.
        Dim lSteps = Search(Sub(f)
                                f.chkName.Checked = False
                                f.rdbUserObjects.Checked = True
                                f.cmbUser.Text = "peter"
                                f.cmbUserEdit.SelectedIndex = iEdit
                            End Sub).ToList()
        lSteps.Add(Function()
                       Assert.Equal(iFound.Split("|"c), Texts(Tree(1)))
                       Return Cancel()
                   End Function)
        Drive(AddressOf mDialog.Run, lSteps.ToArray())
    End Sub

    <Fact>
    Public Sub O6_SearchingByTimeIntervalAndInfoCube()
        ' Combines a time interval (entry 3), cmbUserEdit index 1 and the InfoCube 0SD_C03. Three
        ' sales queries are expected, and neither finance query is expected.
        Dim lSteps = Search(Sub(f)
                                f.chkName.Checked = False
                                f.rdbTimeInterval.Checked = True
                                f.cmbTimeInterval.SelectedIndex = 3
                                f.cmbUserEdit.SelectedIndex = 1
                                f.chkInfoCube.Checked = True
                                f.edtInfoCube.Text = "0SD_C03"
                            End Sub).ToList()
        lSteps.Add(Function()
                       Assert.Equal({"Sales by Region", "Sales by Customer", "Sales by Region and Month"}, Texts(Tree(1)))
                       Return Cancel()
                   End Function)
        Drive(AddressOf mDialog.Run, lSteps.ToArray())
    End Sub

    <Fact>
    Public Sub O7_TechnicalNamesPropertiesAndSort()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' Pushing the button once shows "TECHNAME (Text)"; pushing it again restores the
                  ' plain texts.
                  ClickTool(Form.TBB_SHOW_TECHNAME)
                  Assert.Equal({"ZSD_C03_Q002 (Sales by Customer)", "ZFI_C01_Q001 (Balance Sheet)"}, Texts(Tree(0)))
                  ClickTool(Form.TBB_SHOW_TECHNAME)
                  Assert.Equal({"Sales by Customer", "Balance Sheet"}, Texts(Tree(0)))
                  ' Sort puts History in alphabetical order, so Balance Sheet moves before Sales
                  ' by Customer.
                  Form.ocxOpenCtrl.MenuSort.PerformClick()
                  Assert.Equal({"Balance Sheet", "Sales by Customer"}, Texts(Tree(0)))
                  ClickNode(NodeOf(Tree(0), "Sales by Customer"))
                  ClickTool(Form.TBB_SHOW_PROPERTIES)
                  Return True
              End Function,
              Function()
                  Dim lRows = Form.ocxOpenCtrl.dtaPROPERTIES.Rows
                  ' The properties table may still be empty right after the click, so this step
                  ' returns False until dtaPROPERTIES has rows. Row 0 holds the technical name and
                  ' row 3 the owner.
                  If lRows.Count = 0 Then Return False
                  Assert.True(Form.ocxOpenCtrl.grdPROPERTIES.Visible)
                  Assert.Equal({"Technical Name", "ZSD_C03_Q002"}, lRows(0).ItemArray)
                  Assert.Equal({"Owner", "DEVELOPER"}, lRows(3).ItemArray)
                  ClickTool(Form.TBB_SHOW_PROPERTIES)
                  Assert.False(Form.ocxOpenCtrl.grdPROPERTIES.Visible)
                  Return Cancel()
              End Function)
    End Sub

    ''' <summary>
    ''' ZSALES_CONTROLLING padded with spaces to 30 characters, followed by the 10-character node
    ''' "0000000001", gives a 40-character key. O8 and O10 pass it to ServerRows as a third
    ''' argument.
    ''' </summary>
    Private Shared ReadOnly cSalesControlling As String = "ZSALES_CONTROLLING".PadRight(30) & "0000000001"

    Private Function Expand(ByVal iTree As TreeView, ByVal ParamArray iFolders() As String) As Boolean
        ' Names that NodeOf does not find are dropped by the Where filter, so a caller may list
        ' folders from several views at once. Order still matters, because a folder only appears
        ' after its parent has been expanded.
        For Each lFolder As TreeNode In iFolders.Select(Function(f) NodeOf(iTree, f)).Where(Function(n) n IsNot Nothing)
            lFolder.Expand()
        Next
        Return True
    End Function

    Private Function DeleteFromTree(ByVal iView As String, ByVal iObject As String, ByVal ParamArray iFolders() As String) As Boolean
        If Form() Is Nothing Then Return False
        ViewButton(iView).PerformClick()
        ' Maps the view letter to its tree index: "H" to 0, "R" to 2, "F" to 3 and "B" to 4. The
        ' empty entry keeps index 1 free for the search result tree, and an unknown letter gives
        ' -1.
        Dim lTree As TreeView = Form.ocxOpenCtrl.ocxTreeAr(Array.IndexOf({"H", "", "R", "F", "B"}, iView))
        Expand(lTree, iFolders)
        ClickNode(NodeOf(lTree, iObject))
        ClickTool(Form.TBB_DELETE)
        Return True
    End Function

    Private Function Choose(ByVal iCompletely As Boolean) As Boolean
        Dim lQuestion = Shown(Of DeleteQuestionForm)()
        If lQuestion Is Nothing Then Return False
        ' Both radio buttons are set so that the choice does not depend on which one the question
        ' form checks first.
        lQuestion.rdbDeleteCompletely.Checked = iCompletely
        lQuestion.rdbDeleteFromRole.Checked = Not iCompletely
        lQuestion.cmdOK.PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub O8_AFavoriteQueryLosesOnlyItsLink()
        Drive(AddressOf mDialog.Run,
              Function() DeleteFromTree("F", "Sales by Customer"),
              Function() Choose(False),
              Function()
                  ' Choose(False) removes only the link: the query is gone from the Favorites tree
                  ' and from the "02" rows, but is still in the "01" rows.
                  Assert.Equal({"Favorites", "My Sales Reports", "My Regional Sales"}, Texts(Tree(3)))
                  Return Cancel()
              End Function)
        Assert.DoesNotContain("Sales by Customer", ServerRows("02", "QU"))
        Assert.Contains("Sales by Customer", ServerRows("01", "QU"))
    End Sub

    <Fact>
    Public Sub O8_AnObjectStillInUseShowsItsUseList()
        Drive(AddressOf mDialog.Run,
              Function() DeleteFromTree("R", "Sales by Region", "Sales Controlling", "Reports", "Regional Reports"),
              Function() Choose(True),
              Function()
                  ' The window is found by its title, which UseListDialog builds as technical
                  ' name, text and type after "Where-Used List: ". Each list line joins type,
                  ' technical name and text with two spaces.
                  Dim lUseList = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text.StartsWith("Where-Used List: ZSD_C03_Q001"))
                  If lUseList Is Nothing Then Return False
                  Assert.Equal("WB  ZWB_SALES  Sales Workbook", lUseList.Controls.OfType(Of ListBox).Single().Items(0))
                  lUseList.Close()
                  Return True
              End Function,
              AddressOf Cancel)
        ' The complete delete did not go through while a workbook uses the query, so the query
        ' stays in the "03" rows.
        Assert.Contains("Sales by Region", ServerRows("03", "QU"))
    End Sub

    <Theory>
    <InlineData("QU", "H", "Balance Sheet", "Yes", False)>
    <InlineData("QU", "H", "Balance Sheet", "No", True)>
    <InlineData("QU", "B", "Sales by Region and Month", "Yes", False)>
    <InlineData("VW", "R", "Top 10 Customers", "Yes", False)>
    Public Sub O8_DeletingAnObjectAsksFirst(ByVal iType As String, ByVal iView As String, ByVal iObject As String, ByVal iAnswer As String, ByVal iKept As Boolean)
        mDialog.ObjectType = iType
        ' The folder list covers Roles (Sales Controlling, Reports) and InfoAreas (Sales and
        ' Distribution, Sales Orders, Sales Overview). Expand skips those absent from the chosen
        ' view, and in History none are found.
        Drive(AddressOf mDialog.Run,
              Function() DeleteFromTree(iView, iObject, "Sales and Distribution", "Sales Orders", "Sales Overview", "Sales Controlling", "Reports"),
              Function() MessageText() = "Do you want to delete " & iObject & " ?" AndAlso Answer(iAnswer),
              Function()
                  ' With "No" the object stays in both the tree and the server's "03" rows; with
                  ' "Yes" it leaves both.
                  Assert.Equal(iKept, Texts(Form.ocxOpenCtrl.ocxTreeAr(Array.IndexOf({"H", "", "R", "F", "B"}, iView))).Contains(iObject))
                  Return Cancel()
              End Function)
        Assert.Equal(iKept, ServerRows("03", iType).Contains(iObject))
    End Sub

    <Fact>
    Public Sub O8_OtherTypesLoseTheirRoleLinkAfterAYes()
        mDialog.ObjectType = "WB"
        Drive(AddressOf mDialog.Run,
              Function() DeleteFromTree("R", "Sales Workbook", "Sales Controlling"),
              Function() MessageText() = "Do you want to remove the marked object from your Roles?" AndAlso Answer("Yes"),
              AddressOf Cancel)
        ' For a workbook, Yes removes only the role link. The rows under the Sales Controlling key
        ' keep the role and its Reports folder, and the workbook stays in the "03" rows.
        Assert.Equal({"Sales Controlling", "Reports"}, ServerRows("04", "WB", cSalesControlling))
        Assert.Contains("Sales Workbook", ServerRows("03", "WB"))
    End Sub

    <Fact>
    Public Sub O8_ALinkTheServerCannotRemoveShowsAnError()
        mDialog.ObjectType = "WB"
        ' The link is already gone on the server when Delete runs, so the Yes is followed by the
        ' refusal message with code 4.
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ViewButton("R").PerformClick()
                  Expand(Tree(2), "Sales Controlling")
                  ' Another session removes the link first.
                  CommunicationFactory.RZX2.TreeDeleteRFC(0, New RZX2.RSZW_IPAR_OBJ_DELETETable From {New RZX2.RSZW_IPAR_OBJ_DELETE With {.ROLE = "ZSALES_CONTROLLING", .NODE = "0000000009"}})
                  ClickNode(NodeOf(Tree(2), "Sales Workbook"))
                  ClickTool(Form.TBB_DELETE)
                  Return True
              End Function,
              Function() Answer("Yes"),
              Function() MessageText() = "Object Delete not successful (4)" AndAlso Answer("OK"),
              Function()
                  ' After the failure the workbook's name is still in the name box.
                  Assert.Equal("Sales Workbook", Form.ctlSearchTxt.Text)
                  Return Cancel()
              End Function)
    End Sub

    ''' <summary>Clicks Balance Sheet in History, then Add to Favorites or Add to Role.</summary>
    Private Function AddFromHistory(ByVal iTo As String) As Boolean
        If Form() Is Nothing Then Return False
        ClickNode(NodeOf(Tree(0), "Balance Sheet"))
        ' Any value other than "role" chooses Add to Favorites.
        ClickTool(If(iTo = "role", Form.TBB_NEW_ROLE_ITEM, Form.TBB_NEW_FAVORITE))
        Return True
    End Function

    <Fact>
    Public Sub O9_AnObjectIsAddedToAFavoritesFolder()
        Drive(AddressOf mDialog.Run,
              Function() AddFromHistory("favorite"),
              Function()
                  Dim lFavorites = Shown(Of FavoritesTreeForm)()
                  If lFavorites Is Nothing Then Return False
                  ' The picker tree shows only the root and My Sales Reports. After OK the new
                  ' item is placed after the folder's existing child, My Regional Sales.
                  Assert.Equal({"Favorites", "My Sales Reports"}, Texts(lFavorites.FavoritesTree))
                  ClickNode(NodeOf(lFavorites.FavoritesTree, "My Sales Reports"))
                  lFavorites.cmdOK.PerformClick()
                  Return True
              End Function,
              Function()
                  ViewButton("F").PerformClick()
                  Assert.Equal({"My Regional Sales", "Balance Sheet"}, NodeOf(Tree(3), "My Sales Reports").Children.Select(Function(n) n.Text))
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O9_FoldersAreCreatedAndDeletedInTheFavoritesDialog()
        ' Declared outside the steps so that the later steps can use the form that the second step
        ' found.
        Dim lFavorites As FavoritesTreeForm = Nothing
        Drive(AddressOf mDialog.Run,
              Function() AddFromHistory("favorite"),
              Function()
                  lFavorites = Shown(Of FavoritesTreeForm)()
                  If lFavorites Is Nothing Then Return False
                  ' With no folder clicked, Delete Folder is refused with "Root node cannot be
                  ' deleted".
                  ClickTool(lFavorites.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() MessageText() = "Root node cannot be deleted" AndAlso Answer("OK"),
              Function()
                  ClickNode(NodeOf(lFavorites.FavoritesTree, "My Sales Reports"))
                  ClickTool(lFavorites.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() MessageText() = "Do you really want to delete the folder?" AndAlso Answer("Yes"),
              Function()
                  ClickTool(lFavorites.TBB_CREATE_FOLDER)
                  Return True
              End Function,
              Function()
                  Dim lName = Shown(Of FolderNameForm)()
                  If lName Is Nothing Then Return False
                  lName.ctlFolderName.Text = "Budget"
                  lName.cmdOK.PerformClick()
                  Return True
              End Function,
              Function()
                  ' After My Sales Reports is deleted and Budget is created, the picker holds just
                  ' the root and Budget.
                  Assert.Equal({"Favorites", "Budget"}, Texts(lFavorites.FavoritesTree))
                  lFavorites.cmdOK.PerformClick()
                  Return True
              End Function,
              Function()
                  ViewButton("F").PerformClick()
                  ' The item ends up in the new folder, and the deleted folder is gone from the
                  ' open dialog's Favorites tree as well.
                  Assert.Equal("Balance Sheet", NodeOf(Tree(3), "Budget").Children.Single().Text)
                  Assert.Null(NodeOf(Tree(3), "My Sales Reports"))
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O9_AFolderTheServerCannotDeleteStaysInTheFavoritesDialog()
        Dim lFavorites As FavoritesTreeForm = Nothing
        Drive(AddressOf mDialog.Run,
              Function() AddFromHistory("favorite"),
              Function()
                  lFavorites = Shown(Of FavoritesTreeForm)()
                  If lFavorites Is Nothing Then Return False
                  ClickNode(NodeOf(lFavorites.FavoritesTree, "My Sales Reports"))
                  ' The folder is removed on the server while the picker still shows it, so the
                  ' delete that follows the Yes fails with code 8 and the folder stays listed.
                  RemoveOnServer("SAP_BW__FAVORITES_DEVELOPER", "0000000002")
                  ClickTool(lFavorites.TBB_DELETE_FOLDER)
                  Return True
              End Function,
              Function() Answer("Yes"),
              Function() MessageText() = "Delete Folder not successful (8)" AndAlso Answer("OK"),
              Function()
                  Assert.Equal({"Favorites", "My Sales Reports"}, Texts(lFavorites.FavoritesTree))
                  ' The picker is cancelled first so that the final Cancel acts on the open
                  ' dialog.
                  lFavorites.cmdCancel.PerformClick()
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O10_AnObjectIsAddedToARole()
        Drive(AddressOf mDialog.Run,
              Function() AddFromHistory("role"),
              Function()
                  Dim lRoles = Shown(Of RolesTreeForm)()
                  If lRoles Is Nothing Then Return False
                  ' The role picker lists the same two roles as the Roles view.
                  Assert.Equal({"Sales Controlling", "Finance Reporting"}, Texts(lRoles.RolesTree))
                  ClickNode(NodeOf(lRoles.RolesTree, "Sales Controlling"))
                  lRoles.cmdOK.PerformClick()
                  Return True
              End Function,
              Function()
                  ViewButton("R").PerformClick()
                  Expand(Tree(2), "Sales Controlling")
                  ' Sales Controlling is expanded again so that its children, now including
                  ' Balance Sheet, are loaded.
                  Assert.Contains("Balance Sheet", NodeOf(Tree(2), "Sales Controlling").Children.Select(Function(n) n.Text))
                  Return Cancel()
              End Function)
    End Sub

    <Fact>
    Public Sub O10_ThePickerAddsNothingWhenClosedOrWithoutRoles()
        ' The first pass closes the picker without choosing a role. The second pass first removes
        ' node "0000000001" of both roles on the server, so the picker has no roles and its OK
        ' stays disabled.
        For Each lRoles As Boolean In {True, False}
            If Not lRoles Then
                For Each lRole As String In {"ZSALES_CONTROLLING", "ZFINANCE_REPORTING"}
                    ' These removals last for the rest of this test, because both passes share one
                    ' test instance and one server.
                    RemoveOnServer(lRole, "0000000001")
                Next
            End If
            Drive(AddressOf mDialog.Run,
                  Function() AddFromHistory("role"),
                  Function()
                      Dim lPicker = Shown(Of RolesTreeForm)()
                      If lPicker Is Nothing Then Return False
                      Assert.Equal(lRoles, lPicker.cmdOK.Enabled)
                      lPicker.Close()
                      Return True
                  End Function,
                  AddressOf Cancel)
            ' Checked only on the first pass: closing the picker must leave Balance Sheet out of
            ' the Sales Controlling rows.
            If lRoles Then Assert.DoesNotContain("Balance Sheet", ServerRows("04", "QU", cSalesControlling))
        Next
    End Sub

    <Theory>
    <InlineData("Sales by Customer", "01")>
    <InlineData("Reports", "03")>
    Public Sub O11_TheContextMenuActsLikeTheToolbar(ByVal iNode As String, ByVal iButton As String)
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ViewButton("R").PerformClick()
                  Expand(Tree(2), "Sales Controlling", "Reports")
                  ' A right-click on the query Sales by Customer or on the folder Reports opens
                  ' the context menu that the next step checks.
                  ClickNode(NodeOf(Tree(2), iNode), MouseButtons.Right)
                  Return True
              End Function,
              Function()
                  With Form.ocxOpenCtrl
                      Dim lObject As Boolean = iButton = "01"
                      ' On an object, Display, Change and Delete are visible; on a folder they are
                      ' hidden. Sort and Create show in both cases, and the two folder items in
                      ' neither case.
                      Assert.Equal({lObject, True, lObject, True, lObject, False, False}, { .MenuDisplay.Visible, .MenuSort.Visible, .MenuChange.Visible, .MenuCreate.Visible, .MenuDelete.Visible, .MenuFolderCreate.Visible, .MenuFolderDelete.Visible})
                      ' Display ends the dialog with "01" and Create with "03", the same codes as
                      ' the toolbar buttons in O4.
                      ChooseMenuItem(.MenuMain, If(lObject, .MenuDisplay, .MenuCreate))
                  End With
                  Return True
              End Function)
        Assert.Equal(0, mDialog.OKCode)
        Assert.Equal(iButton, mDialog.ClickedButton)
    End Sub

    <Fact>
    Public Sub O12_AnUnsupportedTypeIsRefusedAndTheGlobalDataCreated()
        ' Setting an unknown type shows a message box, so the setter is driven like Run and the
        ' step answers OK.
        Drive(Sub() mDialog.ObjectType = "XX",
              Function() MessageText() = "This Object Type in not supported (internal Error)" AndAlso Answer("OK"))
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  ' History still shows queries, so the refused "XX" left the earlier type in
                  ' place.
                  Assert.Equal("Sales by Customer", Texts(Tree(0)).First())
                  Return Cancel()
              End Function)
        ' CreateBExGlobalResource returns True and fills GlobalData.
        Assert.True(mDialog.CreateBExGlobalResource())
        Dim lGlobal = mDialog.GlobalData
        Assert.NotNull(lGlobal)
        ' A second call keeps the same GlobalData object rather than replacing it.
        mDialog.CreateBExGlobalResource()
        Assert.Same(lGlobal, mDialog.GlobalData)
    End Sub
End Class
