''' <summary>
''' Declares contracts for an open dialog, a save dialog and the opened-object record that the open
''' dialog returns through SelectedItem. Most dialog properties are write-only, so callers can set
''' them but never read them back. The readable outputs are GlobalData, SelectedItem, ClickedButton
''' and OKCode when opening, and GlobalData, SavedObject and OKCode when saving. Run takes no
''' arguments and returns nothing, so results can only be read through those properties.
''' </summary>
Public Interface IBEXOpenDialog

    WriteOnly Property SetListTable() As Object
    Property GlobalData() As BExGlobal
    WriteOnly Property ObjectType() As String
    WriteOnly Property ObjectTypeEnum() As BExObjects.BExObjectType
    WriteOnly Property ObjectTypeString() As String
    WriteOnly Property Parent() As System.Windows.Forms.IWin32Window
    WriteOnly Property EnableChange() As Boolean
    WriteOnly Property EnableDisplay() As Boolean
    WriteOnly Property EnableCreate() As Boolean
    WriteOnly Property EnableDelete() As Boolean
    WriteOnly Property ShowFavorites() As Boolean
    WriteOnly Property Title() As String
    ''' <summary>
    ''' Funktion die dem Client-/Serverdialog das Ergebnisobject zurückgibt.
    ''' </summary>
    Property SelectedItem() As IOpenedObject
    WriteOnly Property Caller() As BEXOpenDialog.OSCaller
    WriteOnly Property ShowChangeableOnly() As Boolean
    ReadOnly Property ClickedButton() As String
    ReadOnly Property OKCode() As Short
    WriteOnly Property ShowTechnames() As Boolean

    Sub Run()
    Function CreateBExGlobalResource() As Boolean

End Interface

''' <summary>
''' Repeats several open-dialog members, such as GlobalData, Parent, Title, OKCode and Run, but does
''' not inherit IBEXOpenDialog, so implementing one interface does not implement the other.
''' </summary>
Public Interface IBExSaveDialog

    Property GlobalData() As BExGlobal
    WriteOnly Property Parent() As System.Windows.Forms.IWin32Window
    WriteOnly Property NewObject() As Boolean
    WriteOnly Property ShowFavorites() As Boolean
    WriteOnly Property DisableInput() As Boolean
    WriteOnly Property ObjectType() As String
    WriteOnly Property ObjectTypeEnum() As BExObjects.BExObjectType
    WriteOnly Property ObjectTypeString() As String
    WriteOnly Property Title() As String
    Property SavedObject() As SavedObject
    ReadOnly Property OKCode() As Short
    WriteOnly Property CheckObject() As Boolean
    WriteOnly Property Description() As String
    WriteOnly Property Techname() As String
    WriteOnly Property ShowTechnames() As Boolean
    WriteOnly Property EnableObjectSelection() As Boolean

    Sub Run()

End Interface

Public Interface IOpenedObject
    Property SAPGuid() As String
    ''' <summary>
    ''' An object's type is carried three ways: a string, an enum and a type string. Nothing here
    ''' keeps them consistent with each other.
    ''' </summary>
    Property ObjectType() As String
    Property ObjectTypeEnum() As BExObjects.BExObjectType
    Property ObjectTypeString() As String 'only for client derivation !!!
    Property text() As String
    Property Techname() As String
    Property IsFolder() As Boolean
    Property UID() As String
    Property AttribKey() As String
    Property AttribText() As String
End Interface
