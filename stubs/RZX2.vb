' Stand-in for the reporting server's structures and tables (com.sap.bi.et.Communication.RZX2).
' Tables are 0-based lists; text fields start empty, as on the server.
Imports System.Collections.Generic

Namespace com.sap.bi.et.Communication.RZX2

    Public Class RSZW_TREENODES
        Public NODEID As String = ""
        Public PARENTID As String = ""
        Public ISFOLDER As String = ""
        Public EXPANDER As String = ""
        Public EXPANDED As String = ""
        Public ICONID As String = ""
        Public OBJTYPE As String = ""
        Public OBJUID As String = ""
        Public OBJTECHNAME As String = ""
        Public OBJTEXT As String = ""
        Public ATTRIBKEY As String = ""
        Public ATTRIBTEXT As String = ""
        Public QUERY_ROLE_ID As String = ""
    End Class

    Public Class RSZW_IPAR_OOBJGET
        Public OBJVIEW As String = ""
        Public OBJTYPE As String = ""
        Public OBJID As String = ""
        Public OPEN_MODE As String = ""
        Public PARENTID As String = ""
        Public PARENT_OBJ_TYPE As String = ""
        Public PARENT_OBJ_NAME As String = ""
        Public SEARCH_STRING As String = ""
        Public SEARCH_IN_TEXT As String = ""
        Public SEARCH_IN_KEY As String = ""
        Public USERNAME As String = ""
        Public SEARCH_CREATED As String = ""
        Public SEARCH_LASTMOD As String = ""
        Public TIMEINTERVAL As String = ""
        Public DATEFROMEXT As String = ""
        Public DATETOEXT As String = ""
    End Class

    Public Class RSZW_PROPERTIES
        Public NODEID As String = ""
        Public ICONID As String = ""
        Public OBJID As String = ""
        Public OBJTECHNAME As String = ""
        Public PROPTEXT As String = ""
        Public PROPVALTEXT As String = ""
    End Class

    Public Class RSZW_EPAR_OOBJGET
    End Class

    Public Class RSZW_FILTER
    End Class

    Public Class RSZW_IPAR_OBJ_DELETE
        Public ROLE As String = ""
        Public NODE As String = ""
        Public QUERY As String = ""
        Public WORKBOOK As String = ""
        Public TEMPLATE As String = ""
        Public ITEM_LIBRARY As String = ""
        Public CRYSTAL_REPORT As String = ""
        Public MINIAPP As String = ""
        Public URL As String = ""
    End Class

    Public Class RSZW_IPAR_OBJDELETE
        Public OBJID As String = ""
        Public OBJTYPE As String = ""
    End Class

    Public Class RSZW_EPAR_OBJDELETE
    End Class

    Public Class RSZW_USELIST
        Public OBJTYPE As String = ""
        Public OBJTECHNAME As String = ""
        Public OBJTEXT As String = ""
    End Class

    Public Class RZX2_IPAR_NODE_PROPERTIES
        Public MODE As String = ""
        Public ROLE As String = ""
        Public NODE As String = ""
        Public TEXT As String = ""
        Public OBJTYPE As String = ""
        Public SAP_GUID As String = ""
        Public URL As String = ""
    End Class

    Public Class RZX2_EPAR_NODE_PROPERTIES
        Public URL As String = ""
    End Class

    Public Class RSZW_IPAR_OBJSAVECHK
        Public OBJTYPE As String = ""
        Public OBJID As String = ""
        Public OBJTEXT As String = ""
        Public FOLDERID As String = ""
        Public IS_NEW As String = ""
    End Class

    Public Class RSZW_EPAR_OBJSAVECHK
    End Class

    Public Class RSZW_TREENODESTable : Inherits List(Of RSZW_TREENODES) : End Class
    Public Class RSZW_IPAR_OOBJGETTable : Inherits List(Of RSZW_IPAR_OOBJGET) : End Class
    Public Class RSZW_PROPERTIESTable : Inherits List(Of RSZW_PROPERTIES) : End Class
    Public Class RSZW_EPAR_OOBJGETTable : Inherits List(Of RSZW_EPAR_OOBJGET) : End Class
    Public Class RSZW_FILTERTable : Inherits List(Of RSZW_FILTER) : End Class
    Public Class RSZW_IPAR_OBJ_DELETETable : Inherits List(Of RSZW_IPAR_OBJ_DELETE) : End Class
    Public Class RSZW_IPAR_OBJDELETETable : Inherits List(Of RSZW_IPAR_OBJDELETE) : End Class
    Public Class RSZW_EPAR_OBJDELETETable : Inherits List(Of RSZW_EPAR_OBJDELETE) : End Class
    Public Class RSZW_USELISTTable : Inherits List(Of RSZW_USELIST) : End Class
    Public Class RZX2_IPAR_NODE_PROPERTIESTable : Inherits List(Of RZX2_IPAR_NODE_PROPERTIES) : End Class
    Public Class RZX2_EPAR_NODE_PROPERTIESTable : Inherits List(Of RZX2_EPAR_NODE_PROPERTIES) : End Class
    Public Class RSZW_IPAR_OBJSAVECHKTable : Inherits List(Of RSZW_IPAR_OBJSAVECHK) : End Class
    Public Class RSZW_EPAR_OBJSAVECHKTable : Inherits List(Of RSZW_EPAR_OBJSAVECHK) : End Class

End Namespace
