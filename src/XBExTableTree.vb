Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.common.BExTree.BExTreeConst

''' <summary>
''' Tree for the open and save dialogs that shows each node either by its plain text or as its
''' technical name followed by the text.
''' </summary>
Public Class xBExTableTree
    Inherits NBExTableTree

    ''' <summary>
    ''' AddEx and GetText read this flag; only SwitchTechName relabels nodes already in the tree
    ''' when it changes.
    ''' </summary>
    Public mTechMode As Boolean = False

    '*
    '* Liefert IBExTreeNode zurück
    '* @param iRoot -Der Rootnode des Tree
    '* @param iItemOpenKey -Unique key aus der ContainerStruktur Datei,
    '*                      technischer Defaultname des Objects
    '* @param iObj -Text-Objekt z.B.: Name des Knoten
    '* @param iImgNr Die Knotontenbild
    '* @param iSelectedImgNr Knotontenbild wenn Knoten gewählt wird
    '*
    Public Function AddEx(ByVal iRoot As IBExTreeNode, _
                        ByVal iAddType As BExTreeConst.TreeAddType, _
                        ByVal iItemOpenKey As String, _
                        ByVal iObj As Object, _
                        ByVal iImgNr As Integer, _
                        ByVal iSelectedImgNr As Integer, _
                        ByVal iNodeType As BExTreeConst.TreeNodeType, _
                        ByVal iTechname As String) As IBExTreeNode

        Dim xNSelectedImgNr As Integer
        Dim newNode As BExTree.IBExTreeNode
        Dim xImageNr As Integer

        ' iObj is turned into text here and below, so Nothing throws before any node is added.
        BExTrace.WriteLine("Add Tree node " & iItemOpenKey & " Text=" & iObj.ToString)
        xImageNr = SAPImageListIndex(iImgNr, -1)
        xNSelectedImgNr = SAPImageListIndex(iSelectedImgNr, -1)

        newNode = NodesAddEx(iRoot, iAddType, iItemOpenKey, iObj, xImageNr, xNSelectedImgNr, iNodeType)
        ' The plain text and the technical name are kept in the "Text" and "Techname" items so
        ' SwitchTechName can rebuild the label later.
        newNode.Items("Text").Text = iObj.ToString
        newNode.Items("Techname").Text = iTechname
        If mTechMode = True Then
            ' Same format as SwitchTechName: technical name "Q1" and text "Sales" give "Q1
            ' (Sales)".
            newNode.Text = GetText(iTechname, iObj.ToString)
        End If
        Return newNode

    End Function

    Public Function GetText(ByVal iTechname As String, ByVal iText As String) As String

        If mTechMode = True Then
            Return iTechname & " (" & iText & ")"
        End If

        Return iText

    End Function

    Public Function NodesI(ByVal iIndex As Integer) As BExTree.IBExTreeNode
        ' CType throws if the stored entry is not an IBExTreeNode.
        Return CType(oAllNodes(iIndex), BExTree.IBExTreeNode)
    End Function

    Public Function NodesK(ByVal iKey As String) As BExTree.IBExTreeNode
        Return CType(oAllNodesByKey(iKey), BExTree.IBExTreeNode)
    End Function

    Public Sub SwitchTechName(ByVal iFlag As Boolean)
        Dim xNode As BExTree.NBExTreeNode

        ' The flag is set first so nodes added later use the new mode too.
        mTechMode = iFlag

        ' Layout is held while every label changes and resumed once at the end.
        Me.SuspendLayout()
        If iFlag Then
            For Each xNode In Me.oAllNodesByKey.Values
                xNode.Text = xNode.Items.Item("Techname").Text & " (" & xNode.Items.Item("Text").Text & ")"
            Next
        Else
            For Each xNode In Me.oAllNodesByKey.Values
                xNode.Text = xNode.Items.Item("Text").Text
            Next
        End If

        Me.ResumeLayout()
    End Sub
End Class
