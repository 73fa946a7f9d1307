' Wraps the modal open and save forms behind the IBEXOpenDialog and IBExSaveDialog interfaces, and
' adds a small button collection that forwards clicks. A caller sets the write-only properties,
' calls Run, then reads the results (OKCode, SelectedItem or SavedObject, ClickedButton). Run
' builds a new form on each call and copies every stored setting onto it. It then calls the form's
' init, shows the form modally, copies the results back into the dialog's fields and closes the
' form. While the form is up, a Form or UserControl parent gets the default cursor, and its
' earlier cursor is put back afterwards.
Option Strict Off
Option Explicit On 
Imports System.Data.OleDb
Imports com.sap.bi.et.common.BExCommon
Imports com.sap.bi.et.common.BExControls
Imports com.sap.bi.et.common.BExGeneratedAll
Imports com.sap.bi.et.common.BExCAControls
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication
Imports System.Windows.Forms


''' <summary>
''' Holds the open settings between the setter calls and Run. The fields reach BExOpenForm only
''' inside Run, so a setting changed after Run takes effect on the next Run.
''' </summary>
Public Class BEXOpenDialog
    Implements IBEXOpenDialog

    Private pGlobalData As BExGlobal
    Private pForm As BExOpenForm
    Private pSelectedItem As IOpenedObject
    Private pOKCode As Short
    Private pObjectTypeString As String
    Private pEnableChange As Boolean
    Private pEnableDisplay As Boolean
    Private pEnableCreate As Boolean
    Private pEnableDelete As Boolean
    Private pClickedButton As String
    Private pParent As IWin32Window
    Private pShowFavorites As Boolean
    Private pTitle As String
    Private pShowChangeableOnly As Boolean
    Private pSetListTable As Object
    Private pCaller As OSCaller
    Private pShowTechnames As Boolean

    Public WriteOnly Property SetListTable() As Object Implements IBEXOpenDialog.SetListTable
        Set(ByVal value As Object)
            pSetListTable = value
        End Set
    End Property

    ''' <summary>
    ''' Run passes this to the form. CreateBExGlobalResource fills it when the caller has not
    ''' assigned one.
    ''' </summary>
    Public Property GlobalData() As BExGlobal Implements IBEXOpenDialog.GlobalData
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property
    ''' <summary>
    ''' Goes through ObjectTypeString, so the same supported-code check applies.
    ''' </summary>
    Public WriteOnly Property ObjectType() As String Implements IBEXOpenDialog.ObjectType
        Set(ByVal Value As String)
            ObjectTypeString = Value
        End Set
    End Property

    Public WriteOnly Property ObjectTypeEnum() As BExObjectType Implements IBEXOpenDialog.ObjectTypeEnum
        Set(ByVal Value As BExObjectType)
            pObjectTypeString = BExObjectConversions.ObjType2ObjTypeString(Value)
        End Set
    End Property
    ''' <summary>
    ''' Accepts only the twelve codes listed. Any other value shows a message box and leaves the
    ''' stored code unchanged, so Run still opens with the earlier type, or with no type if none was
    ''' ever accepted.
    ''' </summary>
    Public WriteOnly Property ObjectTypeString() As String Implements IBEXOpenDialog.ObjectTypeString
        Set(ByVal Value As String)
            If Value = "QU" _
                    Or Value = "VW" _
                    Or Value = "WB" _
                    Or Value = "IC" _
                    Or Value = "DP" _
                    Or Value = "IT" _
                    Or Value = "IL" _
                    Or Value = "HT" _
                    Or Value = "AL" _
                    Or Value = "MA" _
                    Or Value = "UR" _
                    Or Value = "CR" Then
                pObjectTypeString = Value
            Else
                MsgBox(BExTextPool.R3Text("ID_OS30_MSG_NOT_SUPPORTED", "This Object Type in not supported (internal Error)"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_MSG_QUERY_OPEN_DIALOG", "BEx Open Dialog"))
            End If
        End Set
    End Property

    Public WriteOnly Property Parent() As IWin32Window Implements IBEXOpenDialog.Parent
        Set(ByVal Value As IWin32Window)
            pParent = Value
        End Set
    End Property
    Public WriteOnly Property EnableChange() As Boolean Implements IBEXOpenDialog.EnableChange
        Set(ByVal Value As Boolean)
            pEnableChange = Value
        End Set
    End Property
    Public WriteOnly Property EnableDisplay() As Boolean Implements IBEXOpenDialog.EnableDisplay
        Set(ByVal Value As Boolean)
            pEnableDisplay = Value
        End Set
    End Property
    Public WriteOnly Property EnableCreate() As Boolean Implements IBEXOpenDialog.EnableCreate
        Set(ByVal Value As Boolean)
            pEnableCreate = Value
        End Set
    End Property
    Public WriteOnly Property EnableDelete() As Boolean Implements IBEXOpenDialog.EnableDelete
        Set(ByVal Value As Boolean)
            pEnableDelete = Value
        End Set
    End Property
    Public WriteOnly Property ShowFavorites() As Boolean Implements IBEXOpenDialog.ShowFavorites
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property
    Public WriteOnly Property Title() As String Implements IBEXOpenDialog.Title
        Set(ByVal Value As String)
            pTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' Run fills this from the form's selection after the modal dialog ends. Before the first Run
    ''' it is Nothing unless the caller sets it.
    ''' </summary>
    Property SelectedItem() As IOpenedObject Implements IBEXOpenDialog.SelectedItem
        Get
            SelectedItem = pSelectedItem
        End Get
        Set(ByVal Value As IOpenedObject)
            pSelectedItem = Value
        End Set
    End Property

    Public WriteOnly Property Caller() As OSCaller Implements IBEXOpenDialog.Caller
        Set(ByVal Value As OSCaller)
            pCaller = Value
        End Set
    End Property

    Public WriteOnly Property ShowChangeableOnly() As Boolean Implements IBEXOpenDialog.ShowChangeableOnly
        Set(ByVal Value As Boolean)
            pShowChangeableOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the form's button code. The form resets it to NoButtonPressed whenever OK does not
    ''' finish, so a Change or Display code only comes back together with cOkClicked.
    ''' </summary>
    Public ReadOnly Property ClickedButton() As String Implements IBEXOpenDialog.ClickedButton
        Get
            ClickedButton = pClickedButton
        End Get
    End Property

    ''' <summary>
    ''' Copied from the form by Run. Closing the window by its close box turns the form's initial
    ''' code into the cancel code in the form's Closing handler.
    ''' </summary>
    Public ReadOnly Property OKCode() As Short Implements IBEXOpenDialog.OKCode
        Get
            OKCode = pOKCode
        End Get
    End Property

    Public WriteOnly Property ShowTechnames() As Boolean Implements IBEXOpenDialog.ShowTechnames
        Set(ByVal Value As Boolean)
            pShowTechnames = Value
        End Set
    End Property


    Public Enum BExObjectAction
        oaDefault = 1
        oaCancel = 2
        oaNew = 3
        oaChange = 4
    End Enum

    Public Enum OSCaller
        oscExcel = 0
        oscQueryManager = 1
        oscPublisher = 2
    End Enum

    Public Sub Run() Implements IBEXOpenDialog.Run
        'declare local variables
        BExTrace.WriteLine("$Open Save: Run  Server Version : " + CommunicationFactory.SAPConnection.ServerVersion)
        ' Only assigned, and later restored, when the parent is a Form or UserControl. Any other
        ' IWin32Window keeps its cursor untouched.
        Dim lSavedCursor As Windows.Forms.Cursor
        'create new instance of BEx Open

        pForm = New BExOpenForm
        pForm.GlobalData = pGlobalData
        'set element properties of Open Form equal to the BEx Open Dialog's properties
        'save the active app-cursor and set it to default
        If pParent IsNot Nothing Then
            If TypeOf pParent Is Windows.Forms.Form Then
                lSavedCursor = DirectCast(pParent, Windows.Forms.Form).Cursor
                DirectCast(pParent, Windows.Forms.Form).Cursor = Cursors.Default
            ElseIf TypeOf pParent Is Windows.Forms.UserControl Then
                lSavedCursor = DirectCast(pParent, Windows.Forms.UserControl).Cursor
                DirectCast(pParent, Windows.Forms.UserControl).Cursor = Cursors.Default
            End If
        End If

        ' All settings must be on the form before init, because init reads them to set up the
        ' toolbar, button visibility and the tree's object type.
        pForm.ObjectType = pObjectTypeString
        pForm.EnableDelete = pEnableDelete
        pForm.EnableChange = pEnableChange
        pForm.EnableDisplay = pEnableDisplay
        pForm.EnableCreate = pEnableCreate
        pForm.ShowFavorites = pShowFavorites
        pForm.Title = pTitle
        pForm.ShowTechnames = pShowTechnames
        pForm.init()
        'set ShowChangeableOnly below init
        pForm.ShowChangeableOnly = False
        pForm.ShowChangeableOnly = pShowChangeableOnly
        ' ShowDialog blocks until the form hides itself (OK, Cancel, New, Change, Display) or the
        ' user closes the window.
        If pParent Is Nothing Then
            pForm.ShowDialog()
        Else
            pForm.ShowDialog(pParent)
        End If
        ' These results are read before Close, because the form's Closed handler drops its
        ' selected-item and global-data references.
        pOKCode = pForm.OKCode
        pSelectedItem = pForm.SelectedItem
        pClickedButton = pForm.ClickedButton

        pForm.ShowFavorites = False
        pForm.Close()
        ' Puts back the cursor saved before the form was shown, using the same Form/UserControl
        ' test as above.
        If pParent IsNot Nothing Then
            If TypeOf pParent Is Windows.Forms.Form Then
                DirectCast(pParent, Windows.Forms.Form).Cursor = lSavedCursor
            ElseIf TypeOf pParent Is Windows.Forms.UserControl Then
                DirectCast(pParent, Windows.Forms.UserControl).Cursor = lSavedCursor
            End If
        End If
    End Sub


    ''' <summary>
    ''' Creates a BExGlobal only when none was assigned, and keeps an existing one as it is. The
    ''' return value tells whether GlobalData is set afterwards.
    ''' </summary>
    Public Function CreateBExGlobalResource() As Boolean Implements IBEXOpenDialog.CreateBExGlobalResource
        If pGlobalData Is Nothing Then
            'create new instance of BEXGlobalResource with all the references
            pGlobalData = New BExGlobal
            'check if GlobalData
            If pGlobalData Is Nothing Then
                MsgBox("Error in CreateObject SAPBExCommonResources.BExGlobal!")
            End If
        End If
        'return result
        CreateBExGlobalResource = Not (pGlobalData Is Nothing)
    End Function


End Class

''' <summary>
''' The save counterpart of BEXOpenDialog, with the same set-properties, Run, read-results pattern
''' and SavedObject as the result. ShowFavorites starts as True and DisableInput as False. Run puts
''' both back to those values after each dialog, while every other setting stays for the next Run.
''' </summary>
Public Class BExSaveDialog
    Implements IBExSaveDialog

    Private pParent As IWin32Window
    Private pGlobalData As BExGlobal
    Private pSaveForm As BExSaveForm
    Private pOKCode As Short
    Private pSavedObject As SavedObject
    Private pObjectType As String
    Private pTitle As String
    Private pDescription As String
    Private pTechname As String
    Private pCheckObject As Boolean
    Private pNewObject As Boolean
    Private pShowFavorites As Boolean = True
    Private pShowTechnames As Boolean
    Private pDisableInput As Boolean = False
    Private pEnableObjectSelection As Boolean

    Public Property GlobalData() As BExGlobal Implements IBExSaveDialog.GlobalData
        Get
            GlobalData = pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    Public WriteOnly Property Parent() As Windows.Forms.IWin32Window Implements IBExSaveDialog.Parent
        Set(ByVal Value As Windows.Forms.IWin32Window)
            pParent = Value
        End Set
    End Property

    Public WriteOnly Property NewObject() As Boolean Implements IBExSaveDialog.NewObject
        Set(ByVal Value As Boolean)
            pNewObject = Value
        End Set
    End Property

    Public WriteOnly Property ShowFavorites() As Boolean Implements IBExSaveDialog.ShowFavorites
        Set(ByVal Value As Boolean)
            pShowFavorites = Value
        End Set
    End Property

    Public WriteOnly Property DisableInput() As Boolean Implements IBExSaveDialog.DisableInput
        Set(ByVal Value As Boolean)
            pDisableInput = Value
        End Set
    End Property

    Public WriteOnly Property ObjectType() As String Implements IBExSaveDialog.ObjectType
        Set(ByVal Value As String)
            ObjectTypeString = Value
        End Set
    End Property
    Public WriteOnly Property ObjectTypeEnum() As BExObjectType Implements IBExSaveDialog.ObjectTypeEnum
        Set(ByVal Value As BExObjectType)
            ObjectTypeString = BExObjectConversions.ObjType2ObjTypeString(Value)
        End Set
    End Property
    ''' <summary>
    ''' Accepts eight codes, fewer than the open dialog, so VW, IC, IT and AL are rejected. A
    ''' rejected value shows a message captioned with the current Title, so set Title first to get a
    ''' caption. The previous code is kept.
    ''' </summary>
    Public WriteOnly Property ObjectTypeString() As String Implements IBExSaveDialog.ObjectTypeString
        Set(ByVal Value As String)
            If Value = "QU" _
                    Or Value = "DP" _
                    Or Value = "WB" _
                    Or Value = "HT" _
                    Or Value = "IL" _
                    Or Value = "MA" _
                    Or Value = "UR" _
                    Or Value = "CR" Then
                pObjectType = Value
            Else
                MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "This Type is not supported in Save Dialog"), MsgBoxStyle.OkOnly, pTitle)
            End If
        End Set
    End Property
    'Set the object type the save dialog is saving
    Public WriteOnly Property ObjType() As String
        Set(ByVal Value As String)
            ObjectTypeString = Value
        End Set
    End Property
    ''' <summary>
    ''' Goes through ObjectTypeString, so the eight-code check applies.
    ''' </summary>
    Public WriteOnly Property ObjTypeEnum() As BExObjectType
        Set(ByVal Value As BExObjectType)
            ObjectTypeString = BExObjectConversions.ObjType2ObjTypeString(Value)
        End Set
    End Property
    ''' <summary>
    ''' Repeats the same eight-code check as ObjectTypeString and writes the same field. When the
    ''' list of codes changes, both setters must change together.
    ''' </summary>
    Public WriteOnly Property ObjTypeString() As String
        Set(ByVal Value As String)
            If Value = "QU" _
                    Or Value = "DP" _
                    Or Value = "WB" _
                    Or Value = "HT" _
                    Or Value = "IL" _
                    Or Value = "MA" _
                    Or Value = "UR" _
                    Or Value = "CR" Then
                pObjectType = Value
            Else
                MsgBox(BExTextPool.R3Text("ID_OS30_MSG_SELECT_NODE", "This Type is not supported in Save Dialog"), MsgBoxStyle.OkOnly, pTitle)
            End If
        End Set
    End Property

    Public WriteOnly Property Title() As String Implements IBExSaveDialog.Title
        Set(ByVal Value As String)
            pTitle = Value
        End Set
    End Property

    Public Property SavedObject() As SavedObject Implements IBExSaveDialog.SavedObject
        Get
            SavedObject = pSavedObject
        End Get
        Set(ByVal Value As SavedObject)
            pSavedObject = Value
        End Set
    End Property

    Public ReadOnly Property OKCode() As Short Implements IBExSaveDialog.OKCode
        Get
            OKCode = pOKCode
        End Get
    End Property

    Public WriteOnly Property CheckObject() As Boolean Implements IBExSaveDialog.CheckObject
        Set(ByVal Value As Boolean)
            pCheckObject = Value
        End Set
    End Property

    Public WriteOnly Property Description() As String Implements IBExSaveDialog.Description
        Set(ByVal Value As String)
            pDescription = Value
        End Set
    End Property
    Public WriteOnly Property Techname() As String Implements IBExSaveDialog.Techname
        Set(ByVal Value As String)
            pTechname = Value
        End Set
    End Property

    Public WriteOnly Property ShowTechnames() As Boolean Implements IBExSaveDialog.ShowTechnames
        Set(ByVal Value As Boolean)
            pShowTechnames = Value
        End Set
    End Property

    Public WriteOnly Property EnableObjectSelection() As Boolean Implements IBExSaveDialog.EnableObjectSelection
        Set(ByVal Value As Boolean)
            pEnableObjectSelection = Value
        End Set
    End Property

    ''' <summary>
    ''' Same sequence as the open dialog: save the parent cursor, copy the settings onto a new form,
    ''' init, show modally, read the results, close, and restore the cursor.
    ''' </summary>
    Public Sub Run() Implements IBExSaveDialog.Run
        'declare local variables
        Dim iEmpty As String = BExTextPool.R3Text("X", "X")
        Dim lSavedCursor As Windows.Forms.Cursor
        BExTrace.WriteLine(" Server Version : " + CommunicationFactory.SAPConnection.ServerVersion)
        pSaveForm = New BExSaveForm
        pSaveForm.GlobalData = pGlobalData
        'set element properties of Save Form equal to the BEx Save Dialog's properties
        'save the active app-cursor and set it to default
        If Not pParent Is Nothing Then
            If TypeOf pParent Is Windows.Forms.Form Then
                lSavedCursor = DirectCast(pParent, Windows.Forms.Form).Cursor
                DirectCast(pParent, Windows.Forms.Form).Cursor = Cursors.Default
            ElseIf TypeOf pParent Is Windows.Forms.UserControl Then
                lSavedCursor = DirectCast(pParent, Windows.Forms.UserControl).Cursor
                DirectCast(pParent, Windows.Forms.UserControl).Cursor = Cursors.Default
            End If
        End If
        ' Every setting has to be on the form before init reads them.
        pSaveForm.ObjectType = pObjectType
        pSaveForm.Title = pTitle
        pSaveForm.Description = pDescription
        pSaveForm.Techname = pTechname
        pSaveForm.CheckObject = pCheckObject
        pSaveForm.NewObject = pNewObject
        pSaveForm.ShowFavorites = pShowFavorites
        pSaveForm.ShowTechnames = pShowTechnames
        pSaveForm.EnableObjectSelection = pEnableObjectSelection
        pSaveForm.DisableInput = pDisableInput
        pSaveForm.init()

        If pParent Is Nothing Then
            pSaveForm.ShowDialog()
        Else
            pSaveForm.ShowDialog(pParent)
        End If
        ' Read before Close is called on the form.
        pOKCode = pSaveForm.OKCode
        pSavedObject = pSaveForm.SavedObject
        pSaveForm.Description = ""
        pSaveForm.Techname = ""
        ' Back to the field defaults, so a one-off DisableInput or hidden favorites does not carry
        ' into the next Run of this instance. Description, Techname, Title and the other settings
        ' keep their values.
        pDisableInput = False
        pShowFavorites = True
        pSaveForm.Close()
        If Not pParent Is Nothing Then
            If TypeOf pParent Is Windows.Forms.Form Then
                DirectCast(pParent, Windows.Forms.Form).Cursor = lSavedCursor
            ElseIf TypeOf pParent Is Windows.Forms.UserControl Then
                DirectCast(pParent, Windows.Forms.UserControl).Cursor = lSavedCursor
            End If
        End If

    End Sub

End Class

''' <summary>
''' Keeps buttons in a list and re-raises each one's Click as a single buttonclicked event, with the
''' sender typed as Button, so one handler serves them all. HostForm is only stored by the
''' constructor.
''' </summary>
Public Class ButtonArray : Inherits CollectionBase
    Public ReadOnly HostForm As Form

    Public Delegate Sub buttonclickedEventHandler(ByVal sender As Button, ByVal e As EventArgs)
    Public Event buttonclicked As buttonclickedEventHandler

    ''' <summary>
    ''' Inserts at index 0, so the newest button is Item(0). Adding A, then B, then C gives Item(0)
    ''' = C and Item(2) = A. Adding the same button twice attaches two handlers, so one click raises
    ''' buttonclicked twice.
    ''' </summary>
    Public Sub AddNewButton(ByVal iButton As Button)
        List.Insert(0, iButton)
        AddHandler iButton.Click, AddressOf Me.ClickHandler
    End Sub
    Public Sub New(ByVal host As Form)
        HostForm = host
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 throws from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Button
        Get
            Return List(Index)
        End Get
    End Property

    Public Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent buttonclicked(CType(sender, Button), e)
    End Sub

End Class
