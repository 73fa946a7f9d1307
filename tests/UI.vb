' Drives the dialogs as a user would: a timer plays the steps while the dialog blocks.
Imports System.Reflection
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module UI
    ''' <summary>A fresh server from the sample data.</summary>
    Sub NewServer()
        CommunicationFactory.RZX2 = New RZX2rfc
    End Sub

    ''' <summary>Runs iBlocking while the steps run in turn; a step returns True once it is done.</summary>
    Sub Drive(ByVal iBlocking As Action, ByVal ParamArray iSteps() As Func(Of Boolean))
        Dim lIndex, lTicks As Integer
        Dim lDone As Boolean
        Dim lError As Exception = Nothing
        Dim lActive As New Stack(Of Integer)
        Dim lActivated As New HashSet(Of Form)
        Dim lStart As Action = Nothing
        ' Each tick starts the next timer before its step, so while a step waits on a modal
        ' dialog or message box that it opened, the next steps can answer it; otherwise a step
        ' waits for the one before it to finish. Under Mono, ticks also run while a dialog's window
        ' is being shown (inside its Visible setter, before its message loop), where closing it
        ' is lost; such a tick does no step, nor does one before the new dialog was first activated.
        lStart = Sub()
                     Dim lTimer As New Timer With {.Interval = 50}
                     AddHandler lTimer.Tick,
                         Sub()
                             lTimer.Stop()
                             If lDone Then Return
                             lStart()
                             lTicks += 1
                             If lError Is Nothing And lTicks > 100 Then lError = New TimeoutException(If(lIndex < iSteps.Length, "step " & lIndex & " never happened", "the dialog stayed open"))
                             If lError IsNot Nothing Then
                                 For Each lForm As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
                                     lForm.Close()
                                 Next
                                 Return
                             End If
                             Dim lCalls As List(Of String) = New StackTrace().GetFrames().Select(Function(f) f.GetMethod.Name).ToList()
                             Dim lShowing As Integer = lCalls.IndexOf("SetVisibleCore")
                             If lShowing >= 0 AndAlso (lCalls.IndexOf("RunLoop") < 0 OrElse lShowing < lCalls.IndexOf("RunLoop")) Then Return
                             ' A dialog that the window manager has not yet activated loses a close.
                             If Form.ActiveForm IsNot Nothing Then lActivated.Add(Form.ActiveForm)
                             Dim lTop As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible And f.Modal)
                             If lTop IsNot Nothing AndAlso Not lActivated.Contains(lTop) Then Return
                             If lIndex >= iSteps.Length OrElse (lActive.Count > 0 AndAlso lActive.Peek() >= ModalCount() AndAlso Not mInMenu) Then Return
                             Dim lStep As Integer = lIndex
                             lActive.Push(ModalCount())
                             lIndex += 1
                             Try
                                 If iSteps(lStep)() Then
                                     lTicks = 0
                                 ElseIf lIndex = lStep + 1 Then
                                     lIndex = lStep
                                 End If
                             Catch ex As Exception
                                 lError = New Exception("step " & lStep & ": " & ex.Message, ex)
                             End Try
                             lActive.Pop()
                         End Sub
                     lTimer.Start()
                 End Sub
        lStart()
        iBlocking()
        lDone = True
        If lError IsNot Nothing Then Throw lError
        Assert.Equal(iSteps.Length, lIndex)
    End Sub

    Private mInMenu As Boolean

    Private Function ModalCount() As Integer
        Return Application.OpenForms.Cast(Of Form).Count(Function(f) f.Visible And f.Modal)
    End Function

    ''' <summary>The texts of the tree rows the server returns for a view.</summary>
    Function ServerRows(ByVal iView As String, ByVal iType As String, Optional ByVal iParent As String = "") As String()
        Dim lNodes As RZX2.RSZW_TREENODESTable = Nothing
        CommunicationFactory.RZX2.OpenObjectsGet(0, Nothing, lNodes, Nothing, Nothing, New RZX2.RSZW_IPAR_OOBJGETTable From {New RZX2.RSZW_IPAR_OOBJGET With {.OBJVIEW = iView, .OBJTYPE = iType, .OPEN_MODE = "X", .PARENTID = iParent, .SEARCH_IN_TEXT = "X"}})
        Return lNodes.ConvertAll(Function(n) n.OBJTEXT).ToArray()
    End Function

    ''' <summary>Another session deletes a folder (node 1: the whole role) on the server.</summary>
    Sub RemoveOnServer(ByVal iRole As String, ByVal iNode As String)
        CommunicationFactory.RZX2.NodeManipulation(0, New RZX2.RZX2_IPAR_NODE_PROPERTIESTable From {New RZX2.RZX2_IPAR_NODE_PROPERTIES With {.MODE = "D", .ROLE = iRole, .NODE = iNode}}, Nothing, Nothing)
    End Sub

    Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>The text of the message box on screen, or Nothing.</summary>
    Function MessageText() As String
        Dim lBox As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType.Name = "MessageBoxForm" And f.Visible)
        If lBox Is Nothing Then Return Nothing
        Return CStr(lBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lBox))
    End Function

    ''' <summary>Clicks a button of the message box on screen; False while there is none.</summary>
    Function Answer(ByVal iButton As String) As Boolean
        For Each lForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If lForm.GetType.Name = "MessageBoxForm" And lForm.Visible Then
                lForm.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = iButton).PerformClick()
                Return True
            End If
        Next
        Return False
    End Function

    Sub Invoke(ByVal iTarget As Object, ByVal iMethod As String, ByVal iArgs As Object)
        iTarget.GetType.GetMethod(iMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(iTarget, New Object() {iArgs})
    End Sub

    ''' <summary>A left click selects the node, then clicks it; a right click asks for the menu.</summary>
    Sub ClickNode(ByVal iNode As IBExTreeNode, Optional ByVal iButton As MouseButtons = MouseButtons.Left)
        Dim lNode As TreeNode = iNode
        If iButton = MouseButtons.Left Then
            lNode.TreeView.SelectedNode = lNode
            Invoke(lNode.TreeView, "OnAfterSelect", New TreeViewEventArgs(lNode, TreeViewAction.ByMouse))
        End If
        mInMenu = iButton = MouseButtons.Right
        Try
            Invoke(lNode.TreeView, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(lNode, iButton, 1, 0, 0))
        Finally
            mInMenu = False
        End Try
    End Sub

    ''' <summary>Picks an entry of the context menu on screen: the menu closes, then the entry acts.</summary>
    Sub ChooseMenuItem(ByVal iMenu As ContextMenu, ByVal iItem As MenuItem)
        Dim lTracker As Object = GetType(Menu).GetProperty("Tracker", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(iMenu)
        lTracker.GetType.GetMethod("Deactivate", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing, Type.EmptyTypes, Nothing).Invoke(lTracker, Nothing)
        iItem.PerformClick()
    End Sub

    Sub DoubleClickNode(ByVal iNode As IBExTreeNode)
        ClickNode(iNode)
        Invoke(DirectCast(iNode, TreeNode).TreeView, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(iNode, MouseButtons.Left, 2, 0, 0))
    End Sub

    ''' <summary>Clicks a toolbar button; a toggle button changes its state first.</summary>
    Sub ClickTool(ByVal iButton As ToolBarButton)
        If iButton.Style = ToolBarButtonStyle.ToggleButton Then iButton.Pushed = Not iButton.Pushed
        Invoke(iButton.Parent, "OnButtonClick", New ToolBarButtonClickEventArgs(iButton))
    End Sub

    ''' <summary>The node whose text starts with iText among the nodes of a tree.</summary>
    Function NodeOf(ByVal iTree As TreeView, ByVal iText As String) As IBExTreeNode
        Return AllNodes(iTree.Nodes).FirstOrDefault(Function(n) n.Text.StartsWith(iText))
    End Function

    Function AllNodes(ByVal iNodes As TreeNodeCollection) As List(Of IBExTreeNode)
        Dim lNodes As New List(Of IBExTreeNode)
        For Each lNode As TreeNode In iNodes
            If TypeOf lNode Is IBExTreeNode Then lNodes.Add(lNode)
            lNodes.AddRange(AllNodes(lNode.Nodes))
        Next
        Return lNodes
    End Function

    Function Texts(ByVal iTree As TreeView) As String()
        Return AllNodes(iTree.Nodes).ConvertAll(Function(n) n.Text).ToArray()
    End Function
End Module
