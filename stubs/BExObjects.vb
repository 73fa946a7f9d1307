' Stand-in for com.sap.bi.et.common.BExObjects: the object types and their two-letter codes.
Namespace com.sap.bi.et.common.BExObjects

    ''' <summary>0 is no type.</summary>
    Public Enum BExObjectType
        otNone = 0
        otQuery
        otView
        otDataProvider
        otItem
        otItemLibrary
        otTemplate
        otInfoCube
        otWorkbook
        otAlert
        otCrystalReport
        otMiniApp
        otURL
        otPortalCatalog
        otPortalRole
        otDummy
    End Enum

    Public Class BExObjectConversions
        Private Shared ReadOnly mCodes As String() = {"", "QU", "VW", "DP", "IT", "IL", "HT", "IC", "WB", "AL", "CR", "MA", "UR", "PC", "PR", "DM"}

        Public Shared Function ObjType2ObjTypeString(ByVal iType As BExObjectType) As String
            If iType < 0 Or iType >= mCodes.Length Then Return ""
            Return mCodes(iType)
        End Function

        Public Shared Function ObjTypeString2ObjectType(ByVal iType As String) As BExObjectType
            If iType = "" Then Return BExObjectType.otNone
            Return Math.Max(Array.IndexOf(mCodes, iType), 0)
        End Function
    End Class

End Namespace
