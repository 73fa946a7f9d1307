' Stand-in for the reporting server (the RZX2 function modules): an in-memory store of the
' current user's objects, roles, favorites, history and InfoAreas, loaded at first use from the
' data file named by the setting BEX_SERVER_DATA (ServerData.txt in the program's folder by
' default). Every answer is computed from the store and the request.
Imports System.Collections.Generic
Imports System.IO
Imports com.sap.bi.et.Communication.RZX2

Namespace com.sap.bi.et.Communication

    Public Class RZX2rfc

        Private Class ServerObject
            Public Type, Id, Techname, Text, Area, Owner, ChangedBy As String
            Public Created, Changed As Date
            Public Changeable As Boolean
            Public Uses As String()
        End Class

        Private Class ServerArea
            Public Id, Parent, Text As String
        End Class

        ''' <summary>A folder or link of a role; node 1 is the role itself.</summary>
        Private Class ServerNode
            Public Role As String
            Public Number, Parent As Integer
            Public IsFolder As Boolean
            Public Text, ObjType, ObjRef, Url As String
        End Class

        Private Const cFavoritesPrefix As String = "SAP_BW__FAVORITES_"

        Private mLoaded As Boolean
        Private mVersion As String = ""
        Private mUser As String = ""
        Private ReadOnly mObjects As New List(Of ServerObject)
        Private ReadOnly mAreas As New List(Of ServerArea)
        Private ReadOnly mRoles As New List(Of String)
        Private ReadOnly mNodes As New List(Of ServerNode)
        Private ReadOnly mHistory As New List(Of String())

        Public Shared ReadOnly Property DataFile() As String
            Get
                Dim lPath As String = Environment.GetEnvironmentVariable("BEX_SERVER_DATA")
                If String.IsNullOrEmpty(lPath) Then lPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServerData.txt")
                Return lPath
            End Get
        End Property

        Public ReadOnly Property ServerVersion() As String
            Get
                Load()
                Return mVersion
            End Get
        End Property

#Region "Data file"
        Private Sub Load()
            If mLoaded Then Return
            mLoaded = True
            For Each lLine As String In File.ReadAllLines(DataFile)
                If lLine.Trim() = "" OrElse lLine.StartsWith("#") Then Continue For
                Dim f As String() = lLine.Split("|"c)
                Select Case f(0)
                    Case "SERVER" : mVersion = f(1)
                    Case "USER" : mUser = f(1)
                    Case "AREA" : mAreas.Add(New ServerArea With {.Id = f(1), .Parent = f(2), .Text = f(3)})
                    Case "OBJECT"
                        mObjects.Add(New ServerObject With {.Type = f(1), .Id = f(2), .Techname = f(3), .Text = f(4), .Area = f(5),
                            .Owner = f(6), .Created = ParseDate(f(7)), .ChangedBy = f(8), .Changed = ParseDate(f(9)),
                            .Changeable = f(10) = "X", .Uses = f(11).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)})
                    Case "ROLE"
                        mRoles.Add(f(1))
                        mNodes.Add(New ServerNode With {.Role = f(1), .Number = 1, .IsFolder = True, .Text = f(2)})
                    Case "NODE" : mNodes.Add(New ServerNode With {.Role = f(1), .Number = CInt(f(2)), .Parent = CInt(f(3)), .IsFolder = True, .Text = f(4)})
                    Case "LINK" : mNodes.Add(New ServerNode With {.Role = f(1), .Number = CInt(f(2)), .Parent = CInt(f(3)), .ObjType = f(4), .ObjRef = f(5), .Text = f(6)})
                    Case "HISTORY" : mHistory.Add(New String() {f(1), f(2)})
                End Select
            Next
        End Sub

        ''' <summary>yyyy-MM-dd, or -N for N days before today.</summary>
        Private Shared Function ParseDate(ByVal iText As String) As Date
            If iText.StartsWith("-") Then Return Date.Today.AddDays(CInt(iText))
            Return Date.ParseExact(iText, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function
#End Region

#Region "Store"
        Private ReadOnly Property FavoritesRole() As String
            Get
                Return cFavoritesPrefix & mUser
            End Get
        End Property

        Private Shared Function NodeId(ByVal iRole As String, ByVal iNumber As Integer) As String
            Return iRole.PadRight(30) & iNumber.ToString("D10")
        End Function

        Private Function FindNode(ByVal iRole As String, ByVal iNode As String) As ServerNode
            Dim lNumber As Integer
            If Not Integer.TryParse(iNode, lNumber) Then Return Nothing
            Return mNodes.Find(Function(n) n.Role = iRole.Trim() And n.Number = lNumber)
        End Function

        Private Function FindNodeById(ByVal iId As String) As ServerNode
            Return FindNode(Strings.Left(iId, 30), Mid(iId, 31, 10))
        End Function

        Private Function Refers(ByVal iNode As ServerNode, ByVal iObject As ServerObject) As Boolean
            Return Not iNode.IsFolder AndAlso iNode.ObjType = iObject.Type AndAlso (iNode.ObjRef = iObject.Id Or iNode.ObjRef = iObject.Techname)
        End Function

        ''' <summary>By id or technical name, or by the id of a link to the object.</summary>
        Private Function FindObject(ByVal iType As String, ByVal iRef As String) As ServerObject
            Dim lObject As ServerObject = mObjects.Find(Function(o) (iType = "" Or o.Type = iType) And (o.Id = iRef Or String.Equals(o.Techname, iRef, StringComparison.OrdinalIgnoreCase)))
            Dim lLink As ServerNode = FindNodeById(iRef)
            If lObject Is Nothing And lLink IsNot Nothing Then lObject = mObjects.Find(Function(o) Refers(lLink, o))
            Return lObject
        End Function

        Private Function ChildNodes(ByVal iNode As ServerNode) As List(Of ServerNode)
            Return mNodes.FindAll(Function(n) n.Role = iNode.Role And n.Parent = iNode.Number And n.Number <> 1)
        End Function

        Private Sub RemoveNode(ByVal iNode As ServerNode)
            For Each lChild As ServerNode In ChildNodes(iNode)
                RemoveNode(lChild)
            Next
            mNodes.Remove(iNode)
            If iNode.Number = 1 Then mRoles.Remove(iNode.Role)
        End Sub
#End Region

#Region "Tree rows"
        Private Shared Function IconOf(ByVal iType As String) As String
            Select Case iType
                Case "QU" : Return "245"
                Case "WB" : Return "686"
                Case "AL" : Return "820"
                Case Else : Return "700"
            End Select
        End Function

        Private Function ObjectRow(ByVal iObject As ServerObject, ByVal iNodeId As String, ByVal iParentId As String) As RSZW_TREENODES
            Dim lRow As New RSZW_TREENODES With {.NODEID = iNodeId, .PARENTID = iParentId, .OBJTYPE = iObject.Type, .OBJUID = iObject.Id,
                .OBJTECHNAME = iObject.Techname, .OBJTEXT = iObject.Text, .ICONID = IconOf(iObject.Type)}
            Dim lCube As ServerObject = mObjects.Find(Function(o) o.Type = "IC" And o.Techname = iObject.Area)
            If lCube IsNot Nothing And iObject.Type <> "IC" Then
                lRow.ATTRIBKEY = lCube.Techname
                lRow.ATTRIBTEXT = lCube.Text
            End If
            Return lRow
        End Function

        Private Shared Function FolderRow(ByVal iNodeId As String, ByVal iParentId As String, ByVal iTechname As String, ByVal iText As String, ByVal iType As String, ByVal iIcon As String) As RSZW_TREENODES
            Return New RSZW_TREENODES With {.NODEID = iNodeId, .PARENTID = iParentId, .ISFOLDER = "X", .OBJUID = If(iType = "IC", iTechname, iNodeId),
                .OBJTECHNAME = iTechname, .OBJTEXT = iText, .OBJTYPE = iType, .ICONID = iIcon}
        End Function

        Private Function RoleNodeRow(ByVal iNode As ServerNode) As RSZW_TREENODES
            Dim lId As String = NodeId(iNode.Role, iNode.Number)
            Dim lParentId As String = If(iNode.Number = 1, "", NodeId(iNode.Role, iNode.Parent))
            If iNode.IsFolder Then Return FolderRow(lId, lParentId, If(iNode.Number = 1, iNode.Role, ""), iNode.Text, "", If(iNode.Number = 1, "664", "665"))
            Dim lObject As ServerObject = mObjects.Find(Function(o) Refers(iNode, o))
            Dim lRow As RSZW_TREENODES
            If lObject Is Nothing Then
                lRow = New RSZW_TREENODES With {.NODEID = lId, .PARENTID = lParentId, .OBJTYPE = iNode.ObjType, .OBJUID = iNode.ObjRef, .OBJTECHNAME = iNode.ObjRef, .ICONID = IconOf(iNode.ObjType)}
            Else
                lRow = ObjectRow(lObject, lId, lParentId)
            End If
            If iNode.Text <> "" Then lRow.OBJTEXT = iNode.Text
            If iNode.ObjType = "QU" Then lRow.QUERY_ROLE_ID = lId Else lRow.OBJUID = lId
            Return lRow
        End Function

        Private Function Shows(ByVal iObject As ServerObject, ByVal iReq As RSZW_IPAR_OOBJGET) As Boolean
            Return iObject IsNot Nothing AndAlso iObject.Type = iReq.OBJTYPE AndAlso (iReq.OPEN_MODE <> "" Or iObject.Changeable)
        End Function

        ''' <summary>The direct children of a tree row ("" for the top level) in view 02/04 or 06.</summary>
        Private Function ChildRows(ByVal iReq As RSZW_IPAR_OOBJGET, ByVal iParentId As String) As List(Of RSZW_TREENODES)
            Dim lRows As New List(Of RSZW_TREENODES)
            If iReq.OBJVIEW <> "06" Then
                If iParentId = "" Then
                    For Each lRole As String In mRoles
                        If Not lRole.StartsWith(cFavoritesPrefix) Then lRows.Add(RoleNodeRow(FindNode(lRole, "1")))
                    Next
                    Return lRows
                End If
                For Each lNode As ServerNode In ChildNodes(FindNodeById(iParentId))
                    If lNode.IsFolder OrElse lNode.ObjType = iReq.OBJTYPE And (iReq.OPEN_MODE <> "" Or Shows(mObjects.Find(Function(o) Refers(lNode, o)), iReq)) Then lRows.Add(RoleNodeRow(lNode))
                Next
                Return lRows
            End If
            Dim lArea As String = If(iParentId.StartsWith("AREA_"), iParentId.Substring(5), "")
            If iParentId = "" Or lArea <> "" Then
                For Each lSub As ServerArea In mAreas.FindAll(Function(a) a.Parent = lArea)
                    Dim lRow As RSZW_TREENODES = FolderRow("AREA_" & lSub.Id, iParentId, lSub.Id, lSub.Text, "", "666")
                    ' Templates and item libraries show only the areas that hold them.
                    If (iReq.OBJTYPE <> "HT" And iReq.OBJTYPE <> "IL") OrElse TreeBelow(iReq, lRow.NODEID).Exists(Function(r) r.ISFOLDER = "") Then lRows.Add(lRow)
                Next
                If lArea = "" Then Return lRows
                For Each lObject As ServerObject In mObjects.FindAll(Function(o) o.Area = lArea)
                    If lObject.Type = "IC" And iReq.OBJTYPE <> "HT" And iReq.OBJTYPE <> "IL" Then
                        lRows.Add(FolderRow("CUBE_" & lObject.Techname, iParentId, lObject.Techname, lObject.Text, "IC", "667"))
                    ElseIf (iReq.OBJTYPE = "HT" Or iReq.OBJTYPE = "IL") And Shows(lObject, iReq) Then
                        lRows.Add(ObjectRow(lObject, "OBJ_" & lObject.Id, iParentId))
                    End If
                Next
            ElseIf iParentId.StartsWith("CUBE_") And iReq.OBJTYPE <> "IC" Then
                For Each lObject As ServerObject In mObjects.FindAll(Function(o) o.Area = iParentId.Substring(5))
                    If Shows(lObject, iReq) Then lRows.Add(ObjectRow(lObject, "OBJ_" & lObject.Id, iParentId))
                Next
            End If
            Return lRows
        End Function

        ''' <summary>Every row below a row, parents before children.</summary>
        Private Function TreeBelow(ByVal iReq As RSZW_IPAR_OOBJGET, ByVal iParentId As String) As List(Of RSZW_TREENODES)
            Dim lRows As New List(Of RSZW_TREENODES)
            For Each lRow As RSZW_TREENODES In ChildRows(iReq, iParentId)
                lRows.Add(lRow)
                If lRow.ISFOLDER = "X" Then lRows.AddRange(TreeBelow(iReq, lRow.NODEID))
            Next
            Return lRows
        End Function

        Private Function Matches(ByVal iObject As ServerObject, ByVal iReq As RSZW_IPAR_OOBJGET) As Boolean
            If iObject.Type <> iReq.OBJTYPE Then Return False
            Dim lSearch As String = iReq.SEARCH_STRING.ToUpperInvariant()
            If lSearch <> "" AndAlso Not ((iReq.SEARCH_IN_TEXT = "X" And iObject.Text.ToUpperInvariant().Contains(lSearch)) Or
                                          (iReq.SEARCH_IN_KEY = "X" And iObject.Techname.ToUpperInvariant().Contains(lSearch))) Then Return False
            If iReq.USERNAME <> "" AndAlso Not ((iReq.SEARCH_CREATED = "X" And String.Equals(iObject.Owner, iReq.USERNAME, StringComparison.OrdinalIgnoreCase)) Or
                                                (iReq.SEARCH_LASTMOD = "X" And String.Equals(iObject.ChangedBy, iReq.USERNAME, StringComparison.OrdinalIgnoreCase))) Then Return False
            If iReq.PARENT_OBJ_TYPE = "IC" AndAlso Not String.Equals(iObject.Area, iReq.PARENT_OBJ_NAME, StringComparison.OrdinalIgnoreCase) Then Return False
            ' The dates looked at: created, last changed, or both.
            Dim lDates As New List(Of Date)
            If iReq.SEARCH_CREATED = "X" Then lDates.Add(iObject.Created)
            If iReq.SEARCH_LASTMOD = "X" Or lDates.Count = 0 Then lDates.Add(iObject.Changed)
            Dim lFrom As Date = Date.MinValue, lTo As Date = Date.MaxValue
            Select Case iReq.TIMEINTERVAL
                Case "01" : lFrom = Date.Today
                Case "02" : lFrom = Date.Today.AddDays(-1) : lTo = lFrom
                Case "03" : lFrom = Date.Today.AddDays(-1)
                Case "04" : lFrom = Date.Today.AddDays(-7)
                Case "05" : lFrom = Date.Today.AddDays(-30)
                Case "06" : lFrom = Date.Today.AddDays(-90)
                Case "07" : lFrom = Date.Today.AddDays(-365)
                Case Else
                    If Date.TryParse(iReq.DATEFROMEXT, lFrom) Then lFrom = lFrom.Date Else lFrom = Date.MinValue
                    If Date.TryParse(iReq.DATETOEXT, lTo) Then lTo = lTo.Date Else lTo = Date.MaxValue
            End Select
            Return lDates.Exists(Function(d) d >= lFrom And d <= lTo)
        End Function

        Private Sub AddProperties(ByVal eProperties As RSZW_PROPERTIESTable, ByVal iObject As ServerObject)
            Dim lValues As New List(Of String()) From {
                New String() {"Technical Name", iObject.Techname}, New String() {"Description", iObject.Text},
                New String() {"Type", iObject.Type}, New String() {"Owner", iObject.Owner},
                New String() {"Created", iObject.Created.ToString("yyyy-MM-dd")},
                New String() {"Last Changed", iObject.Changed.ToString("yyyy-MM-dd") & " " & iObject.ChangedBy}}
            If iObject.Type <> "IC" And iObject.Area <> "" Then lValues.Add(New String() {"InfoCube", iObject.Area})
            For Each lValue As String() In lValues
                eProperties.Add(New RSZW_PROPERTIES With {.OBJID = iObject.Id, .OBJTECHNAME = iObject.Techname, .PROPTEXT = lValue(0), .PROPVALTEXT = lValue(1)})
            Next
        End Sub
#End Region

#Region "Function modules"
        ''' <summary>Tree, search and property reads, by OBJVIEW of the first request row.</summary>
        Public Sub OpenObjectsGet(ByRef eSubRc As Integer, ByRef cProperties As RSZW_PROPERTIESTable, ByRef eNodes As RSZW_TREENODESTable,
                                  ByRef eActive As RSZW_EPAR_OOBJGETTable, ByRef iFilter As RSZW_FILTERTable, ByRef iRequest As RSZW_IPAR_OOBJGETTable)
            Load()
            If cProperties Is Nothing Then cProperties = New RSZW_PROPERTIESTable
            If eNodes Is Nothing Then eNodes = New RSZW_TREENODESTable
            If eActive Is Nothing Then eActive = New RSZW_EPAR_OOBJGETTable
            eSubRc = 0
            Dim lReq As RSZW_IPAR_OOBJGET = iRequest(0)
            Select Case lReq.OBJVIEW
                Case "01"
                    For Each lEntry As String() In mHistory
                        Dim lObject As ServerObject = FindObject(lEntry(0), lEntry(1))
                        If Shows(lObject, lReq) Then eNodes.Add(ObjectRow(lObject, lObject.Id, ""))
                    Next
                Case "02"
                    Dim lRoot As RSZW_TREENODES = RoleNodeRow(FindNode(FavoritesRole, "1"))
                    lRoot.EXPANDED = "X"
                    eNodes.Add(lRoot)
                    eNodes.AddRange(TreeBelow(lReq, lRoot.NODEID))
                Case "04", "06"
                    If lReq.OBJVIEW = "06" And (lReq.OBJTYPE = "IC" Or lReq.OBJTYPE = "AL") Then
                        eNodes.AddRange(TreeBelow(lReq, ""))
                        Return
                    End If
                    If lReq.PARENTID <> "" Then
                        Dim lOwn As RSZW_TREENODES = TreeBelow(lReq, "").Find(Function(r) r.NODEID = lReq.PARENTID)
                        If lOwn Is Nothing Then eSubRc = 4 : Return
                        eNodes.Add(lOwn)
                    End If
                    For Each lRow As RSZW_TREENODES In ChildRows(lReq, lReq.PARENTID)
                        If lRow.ISFOLDER = "X" AndAlso ChildRows(lReq, lRow.NODEID).Count > 0 Then lRow.EXPANDER = "X"
                        eNodes.Add(lRow)
                    Next
                Case "03"
                    For Each lObject As ServerObject In mObjects
                        If Matches(lObject, lReq) Then eNodes.Add(ObjectRow(lObject, lObject.Id, ""))
                    Next
                Case "05"
                    Dim lRef As String = lReq.OBJID
                    If (lReq.OBJTYPE = "QU" Or lReq.OBJTYPE = "DP" Or lReq.OBJTYPE = "IC") And cProperties.Count > 0 Then lRef = cProperties(0).OBJID
                    Dim lObject As ServerObject = FindObject(lReq.OBJTYPE, lRef)
                    If lObject Is Nothing And cProperties.Count > 0 Then lObject = FindObject(lReq.OBJTYPE, cProperties(0).OBJTECHNAME)
                    If lObject Is Nothing Then eSubRc = 4 : Return
                    cProperties.Clear()
                    AddProperties(cProperties, lObject)
                Case Else
                    eSubRc = 4
            End Select
        End Sub

        ''' <summary>Removes the links ROLE/NODE.</summary>
        Public Sub TreeDeleteRFC(ByRef eSubRc As Integer, ByRef iLinks As RSZW_IPAR_OBJ_DELETETable)
            Load()
            eSubRc = 0
            For Each lRow As RSZW_IPAR_OBJ_DELETE In iLinks
                Dim lNode As ServerNode = FindNode(lRow.ROLE, lRow.NODE)
                If lNode Is Nothing OrElse lNode.IsFolder Then eSubRc = 4 Else mNodes.Remove(lNode)
            Next
        End Sub

        ''' <summary>Deletes objects everywhere; 100 with the use list while others still use one.</summary>
        Public Sub ObjectDelete(ByRef eSubRc As Integer, ByRef iObjects As RSZW_IPAR_OBJDELETETable, ByRef eResult As RSZW_EPAR_OBJDELETETable, ByRef eUseList As RSZW_USELISTTable)
            Load()
            If eResult Is Nothing Then eResult = New RSZW_EPAR_OBJDELETETable
            If eUseList Is Nothing Then eUseList = New RSZW_USELISTTable
            eSubRc = 0
            For Each lRow As RSZW_IPAR_OBJDELETE In iObjects
                Dim lObject As ServerObject = FindObject(lRow.OBJTYPE, lRow.OBJID)
                If lObject Is Nothing Then eSubRc = 4 : Return
                For Each lUser As ServerObject In mObjects.FindAll(Function(o) Array.IndexOf(o.Uses, lObject.Id) >= 0 Or Array.IndexOf(o.Uses, lObject.Techname) >= 0)
                    eUseList.Add(New RSZW_USELIST With {.OBJTYPE = lUser.Type, .OBJTECHNAME = lUser.Techname, .OBJTEXT = lUser.Text})
                Next
                If eUseList.Count > 0 Then eSubRc = 100 : Return
                mObjects.Remove(lObject)
                mNodes.RemoveAll(Function(n) Refers(n, lObject))
                mHistory.RemoveAll(Function(h) FindObject(h(0), h(1)) Is Nothing)
            Next
        End Sub

        ''' <summary>Row by row: F create folder, D delete node, S store link, C object URL.</summary>
        Public Sub NodeManipulation(ByRef eSubRc As Integer, ByRef iRequest As RZX2_IPAR_NODE_PROPERTIESTable, ByRef eResult As RZX2_EPAR_NODE_PROPERTIESTable, ByRef eNodes As RSZW_TREENODESTable)
            Load()
            If eResult Is Nothing Then eResult = New RZX2_EPAR_NODE_PROPERTIESTable
            If eNodes Is Nothing Then eNodes = New RSZW_TREENODESTable
            eSubRc = 0
            For Each lRow As RZX2_IPAR_NODE_PROPERTIES In iRequest
                Dim lNode As ServerNode = FindNode(lRow.ROLE, lRow.NODE)
                Select Case lRow.MODE
                    Case "F", "S"
                        If lNode Is Nothing OrElse Not lNode.IsFolder Then eSubRc = 4 : Return
                        Dim lNew As New ServerNode With {.Role = lNode.Role, .Parent = lNode.Number, .IsFolder = lRow.MODE = "F", .Text = lRow.TEXT,
                            .ObjType = lRow.OBJTYPE, .ObjRef = lRow.SAP_GUID, .Url = lRow.URL,
                            .Number = mNodes.FindAll(Function(n) n.Role = lNode.Role).ConvertAll(Function(n) n.Number).Max() + 1}
                        mNodes.Add(lNew)
                        If lRow.MODE = "F" Then
                            eNodes.Add(RoleNodeRow(lNode))
                            eNodes.Add(RoleNodeRow(lNew))
                        End If
                    Case "D"
                        If lNode Is Nothing OrElse (lNode.Role = FavoritesRole And lNode.Number = 1) Then eSubRc = 8 : Return
                        RemoveNode(lNode)
                    Case "C"
                        Dim lObject As ServerObject = FindObject("", lRow.SAP_GUID)
                        If lObject Is Nothing Then eSubRc = 4 : Return
                        eResult.Add(New RZX2_EPAR_NODE_PROPERTIES With {.URL = BExURLServices.ConstructURL3x(UrlService.URL_LDOC, "cmd=ldoc&", -99, "", Nothing, Nothing) & "OBJTYPE=" & lObject.Type & "&OBJID=" & lObject.Techname})
                    Case Else
                        eSubRc = 4 : Return
                End Select
            Next
        End Sub

        ''' <summary>20 when the object exists already, 8 when FOLDERID is not a folder of the user's.</summary>
        Public Sub ObjectSaveCheck(ByRef eSubRc As Integer, ByRef iRequest As RSZW_IPAR_OBJSAVECHKTable, ByRef eResult As RSZW_EPAR_OBJSAVECHKTable)
            Load()
            If eResult Is Nothing Then eResult = New RSZW_EPAR_OBJSAVECHKTable
            Dim lReq As RSZW_IPAR_OBJSAVECHK = iRequest(0)
            Dim lFolder As ServerNode = FindNodeById(lReq.FOLDERID)
            eSubRc = 0
            If lFolder Is Nothing OrElse Not lFolder.IsFolder Then
                eSubRc = 8
            ElseIf lReq.OBJTYPE = "CR" Or lReq.OBJTYPE = "WB" Or lReq.OBJTYPE = "MA" Then
                For Each lNode As ServerNode In ChildNodes(lFolder)
                    Dim lObject As ServerObject = mObjects.Find(Function(o) Refers(lNode, o))
                    If lNode.ObjType = lReq.OBJTYPE AndAlso String.Equals(If(lNode.Text <> "", lNode.Text, lObject?.Text), lReq.OBJTEXT, StringComparison.OrdinalIgnoreCase) Then eSubRc = 20
                Next
            ElseIf mObjects.Exists(Function(o) o.Type = lReq.OBJTYPE And String.Equals(o.Techname, lReq.OBJID, StringComparison.OrdinalIgnoreCase)) Then
                eSubRc = 20
            End If
        End Sub
#End Region

    End Class

End Namespace
