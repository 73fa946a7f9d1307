' Holds one saved object's tree, node, role and iView names, overwrite flag and properties as
' public fields, registered for COM by ProgId.
Imports System.Runtime.InteropServices

<ProgId("SavedObject_NET.SavedObject")> Public Class SavedObject
    Public TreeID As String
    Public text As String
    Public Techname As String
    Public Node As String
    Public Role As String
    Public Overwritten As Boolean
    Public iViewText As String
    Public iViewTechname As String
    Public PathRole As String
    Public Properties As String
End Class
