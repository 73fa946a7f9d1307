' Carries search options as public fields: the search text, whether to match by description or
' name, user, time range, created or modified, and parent object.
Imports System.Runtime.InteropServices

<ProgId("SearchParams_NET.SearchParams")> Public Class SearchParams
    Public SearchString As String
    Public SearchByDescription As Boolean
    Public SearchByName As Boolean
    Public Username As String
    Public TimeInt As String
    Public dateFrom As String
    Public DateTo As String
    Public SearchCreated As Boolean
    Public SearchLastmod As Boolean
    Public ParentObjName As String
    Public ParentObjType As String
End Class
