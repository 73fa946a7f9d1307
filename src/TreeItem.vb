''' <summary>
''' Public-field record for a tree entry; ObjType stays a string, not an enum.
''' </summary>
Friend Class TreeItem
       Public UID As String
       Public ObjType As String
       Public text As String
       Public Techname As String
       Public IsFolder As Boolean
       Public Auth As String
       Public AttribKey As String
       Public AttribText As String
   End Class
