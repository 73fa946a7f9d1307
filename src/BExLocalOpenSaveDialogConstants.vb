' Constants shared by the local open/save dialogs, with no logic: button-press codes as
' two-character strings, short dialog result codes, icon numbers, tree and GUID byte values, and
' two-letter object type codes.
Imports com.sap.bi.et.communication.bicompserverproxy
Imports com.sap.bi.et.communication
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.common.BExToolbox
Imports Microsoft.VisualBasic

Public Class BExLocalOpenSaveDialogConstants
	Friend Const NoButtonPressed As String = "00"
	Friend Const ButtonDisplayPressed As String = "01"
	Friend Const ButtonChangePressed As String = "02"
	Friend Const ButtonCreatePressed As String = "03"

	''' <summary>
	''' Results stored in the dialogs' OKCode. 0 is also the default of a Short, so a code that
	''' was never set reads as cOkClicked.
	''' </summary>
	Friend Const cOkClicked As Short = 0
	''' <summary>
	''' DeleteQuestionForm stores this in OKCode from its Cancel button, and cOkClicked from its OK
	''' button.
	''' </summary>
	Friend Const cCancelClicked As Short = 1
	Friend Const cOkInitial As Short = 2

	Friend Const cIconWorkbook As Short = 686
	Friend Const cIconQuery As Short = 245
	Friend Const cIconAlert As Short = 820


	Friend Const cTreeWorkbook As Byte = 1
	Friend Const cTreeQuery As Byte = 2
	Friend Const cTreeAlert As Byte = 3

	''' <summary>
	''' cGUIDQuery and cGUIDAlert share the value 18, so comparing against them cannot separate a
	''' query from an alert; cGUIDWorkbook equals cTreeAlert, so values from the tree and GUID
	''' groups must not be compared across groups.
	''' </summary>
	Friend Const cGUIDWorkbook As Byte = 3
	Friend Const cGUIDQuery As Byte = 18
	Friend Const cGUIDAlert As Byte = 18

	''' <summary>
	''' Two-letter codes, each distinct, used as object type strings.
	''' </summary>
	Friend Const gcObjTypeQuery As String = "QU"
	Friend Const gcObjTypeView As String = "VW"
	Friend Const gcObjTypeDataProv As String = "DP"
	Friend Const gcObjTypeItem As String = "IT"
	Friend Const gcObjTypeItemLib As String = "IL"
	Friend Const gcObjTypeHTmpl As String = "HT"
	Friend Const gcObjTypeInfoCube As String = "IC"
	Friend Const gcObjTypeWorkbook As String = "WB"
	Friend Const gcObjTypeAlert As String = "AL"
	Friend Const gcObjTypeCrystalReport As String = "CR"
	Friend Const gcObjTypeMiniapp As String = "MA"
	Friend Const gcObjTypeUrl As String = "UR"
	Friend Const gcObjTypePortalCatalog As String = "PC"
	Friend Const gcObjTypePortalRole As String = "PR"
	Friend Const gcObjTypeDummy As String = "DM"

End Class
