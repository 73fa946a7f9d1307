' Stand-in for the front end's common services (com.sap.bi.et.common): the global data holder,
' the trace and the shared image list. Every icon is a blank placeholder.
Namespace com.sap.bi.et.common

    Public Class BExGlobal
    End Class

    Public Class BExTrace
        Public Shared Sub WriteLine(ByVal iText As String)
            System.Diagnostics.Trace.WriteLine(iText)
        End Sub
    End Class

    Public Module BExImageServices
        Private mImageList As ImageList

        Public ReadOnly Property ImageList() As ImageList
            Get
                If mImageList Is Nothing Then mImageList = New ImageList()
                Return mImageList
            End Get
        End Property

        ''' <summary>Index of the blank image kept for this icon key or number; added once.</summary>
        Public Function SAPImageListIndex(ByVal iKey As Object, Optional ByVal iSize As Integer = -1) As Integer
            Dim lKey As String = CStr(iKey)
            If Not ImageList.Images.ContainsKey(lKey) Then ImageList.Images.Add(lKey, New Bitmap(16, 16))
            Return ImageList.Images.IndexOfKey(lKey)
        End Function

        Public Function SAPImageListIndexByKey(ByVal iKey As String) As Integer
            Return SAPImageListIndex(iKey)
        End Function

        Public Function SAPImage(ByVal iKey As Object, ByVal iSize As Integer) As Image
            Return ImageList.Images(SAPImageListIndex(iKey))
        End Function
    End Module

End Namespace
