' Stand-ins for the front-end namespaces that the library only imports: each needs one public
' member to exist, and nothing in them is called.
Namespace com.sap.bi.et.common.BExCommon
    Public Module BExCommonNamespace
    End Module
End Namespace
Namespace com.sap.bi.et.common.BExCAControls
    Public Module BExCAControlsNamespace
    End Module
End Namespace
Namespace com.sap.bi.et.common.BExGeneratedAll
    Public Module BExGeneratedAllNamespace
    End Module
End Namespace
Namespace com.sap.bi.et.common.BExToolbox
    Public Module BExToolboxNamespace
    End Module
End Namespace
Namespace com.sap.bi.et.Communication.bicompserverproxy
    Public Module BicompserverproxyNamespace
    End Module
End Namespace
Namespace com.sap.bi.et.component
    Public Module ComponentNamespace
    End Module
End Namespace
Namespace com.sap.bi.et.util
    Public Module UtilNamespace
    End Module
End Namespace
