Option Explicit On

Imports System.Windows.Forms
Imports com.sap.bi.et.Communication
Friend Class FolderNameForm
	Inherits System.Windows.Forms.Form
	
	Private pGlobalData As BExGlobal
	''' <summary>
	''' Set to 0 by OK and 1 by Cancel. It starts at 1, so closing the window counts as Cancel.
	''' </summary>
	Private pOKCode As Short = BExLocalOpenSaveDialogConstants.cCancelClicked 'Contains the code for the button pressed by the user
	
	Public Property GlobalData() As BExGlobal
		Get
			GlobalData = pGlobalData
		End Get
		Set(ByVal New_GlobalData As BExGlobal)
			pGlobalData = New_GlobalData
		End Set
	End Property
	Public ReadOnly Property OKCode() As Short
		Get
			OKCode = pOKCode
		End Get
	End Property
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
		' Closing a modal dialog leaves the form undisposed, so OKCode and ctlFolderName stay
		' readable afterwards (Mono leaves the caller disabled after Hide).
		Me.Close()
		Application.DoEvents()
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		'Verify if user has entered a Folder name
		If Trim(ctlFolderName.Text) = "" Then
			' A name of only spaces counts as empty, so the dialog stays open and OKCode keeps its
			' previous value.
			MsgBox(BExTextPool.R3Text("ID_OS30_NO_FOLDER_NAME", "Enter a folder name"), MsgBoxStyle.OkOnly, BExTextPool.R3Text("ID_OS30_INPUT_CREATE_FOLDER", "Create New Folder"))
			Exit Sub
		End If
		
		pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
		Me.Close()
		Application.DoEvents()
		
	End Sub
	
	Private Sub FolderNameForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' These captions replace the designer texts at load, keyed by text-pool IDs.
        Me.Text = BExTextPool.R3Text("ID_OS30_INPUT_CREATE_FOLDER", "Create New Folder")
        lblFolderCreate.Text = BExTextPool.R3Text("ID_OS30_INPUT_FOLDER_NAME", "Folder name")
        cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_GO", "Ok")
        cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
	End Sub
End Class
