' Data holder implementing IOpenedObject for an object handled by the open/save dialogs: GUID,
' type, display text, technical name, folder flag, UID, and an attribute key and text. The type is
' kept once, as a BExObjectType enum in oObjType. The four string type properties convert through
' BExObjectConversions on every get and set. The two enum properties read and write the field
' directly, so all six views always agree. The fields are Protected, so derived classes can set
' them without going through the properties.
Imports Microsoft.VisualBasic
Public Class OpenedObject
       Implements IOpenedObject

	Protected oSAPGuid As String
	''' <summary>
	''' The only store for the type; all six type properties read or write this field.
	''' </summary>
	Protected oObjType As com.sap.bi.et.common.BExObjects.BExObjectType
	Protected otext As String
	Protected oTechname As String
	Protected oIsFolder As Boolean
	Protected oUID As String
	Protected oAttribKey As String
	Protected oAttribText As String


       Public Property SAPGuid() As String Implements IOpenedObject.SAPGuid
		Get
			Return oSAPGuid
		End Get
		Set(ByVal Value As String)
			oSAPGuid = Value
		End Set
       End Property


       ''' <summary>
       ''' Delegates both ways to ObjectTypeString, so for this pair the conversion happens in one
       ''' place.
       ''' </summary>
       Public Property ObjectType() As String Implements IOpenedObject.ObjectType
           Get
               Return ObjectTypeString
           End Get
           Set(ByVal Value As String)
               ObjectTypeString = Value
           End Set
       End Property
       Public Property ObjectTypeEnum() As BExObjects.BExObjectType Implements IOpenedObject.ObjectTypeEnum
           Get
               Return oObjType
           End Get
           Set(ByVal Value As com.sap.bi.et.common.BExObjects.BExObjectType)
               oObjType = Value
           End Set
       End Property

       ''' <summary>
       ''' Get converts the enum to text on every call and set parses the text. A value set here
       ''' therefore reads back as whatever ObjType2ObjTypeString makes of the parsed enum, which is
       ''' not necessarily the text as written.
       ''' </summary>
       Public Property ObjectTypeString() As String Implements IOpenedObject.ObjectTypeString
           Get
               Return com.sap.bi.et.common.BExObjects.BExObjectConversions.ObjType2ObjTypeString(Me.oObjType)
           End Get
           Set(ByVal Value As String)
               oObjType = com.sap.bi.et.common.BExObjects.BExObjectConversions.ObjTypeString2ObjectType(Value)
           End Set
       End Property
       ''' <summary>
       ''' ObjType, ObjTypeEnum and ObjTypeString mirror the interface's three type properties but
       ''' are not part of IOpenedObject, so they can be reached only through an OpenedObject
       ''' reference.
       ''' </summary>
       Public Property ObjType() As String
           Get
               Return ObjectTypeString
           End Get
           Set(ByVal Value As String)
               ObjectTypeString = Value
           End Set
       End Property
       Public Property ObjTypeEnum() As BExObjects.BExObjectType
           Get
               Return oObjType
           End Get
           Set(ByVal Value As com.sap.bi.et.common.BExObjects.BExObjectType)
               oObjType = Value
           End Set
       End Property

       ''' <summary>
       ''' Calls the conversions directly instead of delegating, with the same result as
       ''' ObjectTypeString.
       ''' </summary>
       Public Property ObjTypeString() As String
           Get
               Return com.sap.bi.et.common.BExObjects.BExObjectConversions.ObjType2ObjTypeString(Me.oObjType)
           End Get
           Set(ByVal Value As String)
               oObjType = com.sap.bi.et.common.BExObjects.BExObjectConversions.ObjTypeString2ObjectType(Value)
           End Set
       End Property


       Public Property text() As String Implements IOpenedObject.text
		Get
			Return otext
		End Get
		Set(ByVal Value As String)
			otext = Value
		End Set
       End Property

       Public Property Techname() As String Implements IOpenedObject.Techname
           Get
               Return oTechname
           End Get
           Set(ByVal Value As String)
               oTechname = Value
           End Set
       End Property


       Public Property IsFolder() As Boolean Implements IOpenedObject.IsFolder
           Get
               Return oIsFolder
           End Get
           Set(ByVal Value As Boolean)
               oIsFolder = Value
           End Set
       End Property

       Public Property UID() As String Implements IOpenedObject.UID
           Get
               Return oUID
           End Get
           Set(ByVal Value As String)
               oUID = Value
           End Set
       End Property

       ''' <summary>
       ''' AttribKey and AttribText are stored separately, and nothing here keeps them paired.
       ''' </summary>
       Public Property AttribKey() As String Implements IOpenedObject.AttribKey
           Get
               Return oAttribKey
           End Get
           Set(ByVal Value As String)
               oAttribKey = Value
           End Set
       End Property

       Public Property AttribText() As String Implements IOpenedObject.AttribText
           Get
               Return oAttribText
           End Get
           Set(ByVal Value As String)
               oAttribText = Value
           End Set
       End Property


   End Class
