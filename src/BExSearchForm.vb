' Collects search criteria for one kind of object, set through ObjectType, and hands them back in
' a SearchParams object. Load creates the SearchParams and fills the combo boxes. Activated
' reloads each input's history under keys that end in the object type. The radio-button handlers
' enable only the inputs that belong to the chosen user and time option. Search copies the inputs
' into SearchParams, saves the history, sets OKCode and closes the form, while Cancel only sets
' OKCode and closes it, so the caller sets ObjectType before showing the form and reads OKCode and
' SearchParams after it closes.
Imports System.ComponentModel
Imports com.sap.bi.et.Communication

Friend Class BExSearchForm
	Inherits System.Windows.Forms.Form
	
#Region "Vars"
	Private pGlobalData As BExGlobal
	Private gReduced As Boolean
	''' <summary>
	''' Set to cOkClicked or cCancelClicked by the two buttons just before the form closes; if the
	''' form is closed any other way it keeps its default of 0.
	''' </summary>
	Private pOKCode As Short 
	Private pTitle As String 
	Private pObjectType As String 
	
	''' <summary>
	''' Nothing until Load runs; after that the same instance is returned by the SearchParams
	''' property and filled by the Search click.
	''' </summary>
	Private gSearchParams As SearchParams		
	
	Const gcTabGeneral As Short 				= 0
	Const gcTabUserModified As Short 			= 1
#End Region

   Public Sub New()
       MyBase.New()

     'This call is required by the Windows Form Designer.
     InitializeComponent()

   End Sub

#Region "Properties"
	Public ReadOnly Property SearchParams() As SearchParams
		Get
			SearchParams = gSearchParams				
		End Get
	End Property		
	
	Public ReadOnly Property OKCode() As Short
		Get
			OKCode = pOKCode
		End Get
	End Property		
	
	''' <summary>
	''' Read by InitTexts during Load and again on every Activated, so it must be set before the
	''' form is shown.
	''' </summary>
	Public WriteOnly Property ObjectType() As String
		Set(ByVal Value As String)
			pObjectType = Value
		End Set
	End Property					
#End Region

#Region "Events"
	''' <summary>
	''' Because cmbTimeInterval is disabled unless the interval option is checked, this mainly
	''' matters when the index is set in code, as in Load.
	''' </summary>
	Private Sub cmbTimeInterval_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTimeInterval.SelectedIndexChanged
		'if user selected something in combobox, time chooser 'by interval' is auto. activated
     rdbTimeInterval.Checked = True
	End Sub

	
	''' <summary>
	''' Choosing or typing a user switches to the by-user option, whose CheckedChanged handler
	''' enables cmbUser.
	''' </summary>
	Private Sub cmbUser_Change()
		rdbUserObjects.Checked = True
	End Sub		
	
	Private Sub cmbUser_ComboboxClicked()
   	rdbUserObjects.Checked = True
	End Sub		
	
	Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
		
		'general data
		'-------------
		gSearchParams.SearchString = edtNameDesc.Text
		' CheckState 1 is Checked; an Indeterminate box (2) counts as not checked.
		If chkDescription.CheckState = 1 Then
			gSearchParams.SearchByDescription = True
		Else
			gSearchParams.SearchByDescription = False
		End If	
		If chkName.CheckState = 1 Then
			gSearchParams.SearchByName = True
		Else
			gSearchParams.SearchByName = False
		End If		

		'user data
		'---------
		If rdbUserObjects.Checked Then
			' Username is written only for the by-user option; with all users or by me it is left
			' as it was.
			gSearchParams.Username = cmbUser.Text
		End If
		
		'Zeitraum
		gSearchParams.TimeInt = "00"
		If rdbTimeInterval.Checked Then
			' Index n becomes the two-digit code of n+1, e.g. the default index 3 ("Last 7 days")
			' gives "04"; no selection (-1) keeps "00".
			Select Case cmbTimeInterval.SelectedIndex 
				Case 0
					gSearchParams.TimeInt = "01"
				Case 1
					gSearchParams.TimeInt = "02"
				Case 2
					gSearchParams.TimeInt = "03"
				Case 3
					gSearchParams.TimeInt = "04"
				Case 4
					gSearchParams.TimeInt = "05"
				Case 5
					gSearchParams.TimeInt = "06"
				Case 6
					gSearchParams.TimeInt = "07"
			End Select
		ElseIf rdbSpecTime.Checked Then
			' The dates are stored as DateTime.ToString text, so their format follows the current
			' culture.
			gSearchParams.DateFrom = dateFrom.Value.ToString			
			gSearchParams.DateTo = dateTo.Value.ToString
		End If

		' Index 2 sets both flags; with no selection neither flag is touched.
		If cmbUserEdit.SelectedIndex = 0 Then
         gSearchParams.SearchCreated = True
		ElseIf cmbUserEdit.SelectedIndex = 1 Then
         gSearchParams.SearchLastmod = True
		ElseIf cmbUserEdit.SelectedIndex = 2 Then
         gSearchParams.SearchCreated = True
         gSearchParams.SearchLastmod = True
		End If
		
		'General restrictions
		If chkInfoCube.CheckState = 1 Then
			' Only the InfoCube restriction is supported here, marked with parent type "IC";
			' unchecked clears both fields.
			gSearchParams.ParentObjName = edtInfoCube.Text
			gSearchParams.ParentObjType = "IC"
		Else
			gSearchParams.ParentObjName = ""
			gSearchParams.ParentObjType = ""
		End If		

		'history, save values
		cmbUser.HistorySaveToHistory()
		' History is written only on Search, so entries typed before a Cancel are not remembered.
		edtNameDesc.HistorySaveToHistory()
		edtInfoCube.HistorySaveToHistory()
		
		' The code is set before closing because the caller reads OKCode once the form is gone.
		pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
		Call HideForm()
		' Lets pending window messages, including the close, be processed before the handler
		' returns.
		System.Windows.Forms.Application.DoEvents()

	End Sub		
	
	''' <summary>
	''' Resets the text, name, user, time-code and created/modified criteria; the dates and parent
	''' object fields keep their values.
	''' </summary>
	Private Sub clearSearchParams() 
		gSearchParams.SearchString = ""
		gSearchParams.SearchByDescription = False
		gSearchParams.SearchByName = False
		
		gSearchParams.Username = ""
		
		gSearchParams.TimeInt = "00"
     
		gSearchParams.SearchCreated = False
		gSearchParams.SearchLastmod = False
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
		Call HideForm()
		System.Windows.Forms.Application.DoEvents()
	End Sub		
	
	Private Sub dateFrom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateFrom.ValueChanged
	End Sub	
	
	''' <summary>
	''' Clicking either date picker selects the specific-period option, whose handler enables both
	''' pickers.
	''' </summary>
	Private Sub dateFrom_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateFrom.Click
		rdbSpecTime.Checked = True	
	End Sub
	
	Private Sub DateTo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateTo.ValueChanged
	End Sub	
	
	Private Sub DateTo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dateTo.Click
		rdbSpecTime.Checked = True		
	End Sub
	
	''' <summary>
	''' Runs on every activation, so each input is cleared and its history reloaded each time.
	''' </summary>
	Private Sub BExSearchForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		'set registry entries for history
     
		'user
		cmbUser.Clear() 
		' The object type is appended to the key, e.g. "QU" gives "OSD30_SEARCHUSRQU", so each
		' object type keeps its own history.
		cmbUser.RegKeyAppKey = "OSD30_SEARCHUSR" & pObjectType 
		cmbUser.RegKeyValueKey = "OSD30_SEARCHUSR" & pObjectType 
		cmbUser.HistoryInit()	'load all values from registry
		
		edtNameDesc.Clear()
		edtNameDesc.RegKeyAppKey = "OSD30_SEARCHOBJ" & pObjectType 
		edtNameDesc.RegKeyValueKey = "OSD30_SEARCHOBJ" & pObjectType 
		edtNameDesc.HistoryInit()	'load all values from registry
	
		edtInfoCube.Clear()
		edtInfoCube.RegKeyAppKey = "OSD30_SEARCHSPEZ" & pObjectType 
		edtInfoCube.RegKeyValueKey = "OSD30_SEARCHSPEZ" & pObjectType 
		edtInfoCube.HistoryInit()	'load all values from registry

		' The query-specific frame stays visible only for "QU" and "DP"; nothing here makes it
		' visible again.
		If pObjectType <> "QU" And pObjectType <> "DP" Then
			fraQueryGeneral.Visible = False
		End If
		
		edtNameDesc.setFocus()

	End Sub		
	
	Private Sub BExSearchForm_Load(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
		' A fresh SearchParams is created on each load, so no criteria carry over from an earlier
		' instance of the form.
		gSearchParams = New SearchParams		

		'translate 'created or modified by' combobox
		Call InitTexts()
		
		' The order of these items fixes the meaning of the indexes tested in cmdSearch_Click: 0
		' created, 1 last modified, 2 both.
		cmbUserEdit.Items.Clear()
		cmbUserEdit.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_CREATED" , "Created"))
		cmbUserEdit.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_MODIFIED" , "Last Modified"))
		cmbUserEdit.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_CREATED_MODIFIED" , "Created or Last Modified"))
		cmbUserEdit.SelectedIndex = 2
		
		'time time interval combobox
		cmbTimeInterval.Items.Clear()
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_TODAY" , "Today"))
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_YESTERDAY" , "Yesterday"))
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_YESTERDAYTODAY" , "Today or Yesterday"))
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_7DAYS" , "Last 7 days"))
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_30DAYS" , "Last 30 days"))
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_90DAYS" , "Last 90 days"))
		cmbTimeInterval.Items.Add(BExTextPool.R3Text ("ID_OS30_DROPBOX_365DAYS" , "Last 365 days"))
		' Setting the index fires cmbTimeInterval_SelectedIndexChanged, which checks
		' rdbTimeInterval; rdbAllTime is checked afterwards so that the no-time-restriction
		' default wins.
		cmbTimeInterval.SelectedIndex = 3
		
		'time restriction
		rdbAllTime.Checked = True
		rdbAllUsers.Checked = True
		
		' The radio handlers enable these controls only when their option becomes checked, so the
		' defaults are also applied directly here.
		dateFrom.Enabled = False
		dateTo.Enabled = False
		cmbTimeInterval.Enabled = False
		cmbUser.Enabled = False

		' An OLE Automation date counts days as a double, so subtracting 30 gives the same time of
		' day 30 days earlier.
		dateFrom.Value = DateTime.FromOADate(Now().ToOADate() - 30)
		dateTo.Value = Now()
		
	End Sub	
	
	Private Sub HideForm() 
		Me.Close()
	End Sub	
	
	Private Sub BExSearchForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		pGlobalData = Nothing
	End Sub
#End Region

#Region "Public functions"
	Private Sub InitTexts()
	
		' "QU" and "DP" get only the form title, "VW" gets the control captions, and any other
		' type keeps the designer texts.
		Select Case pObjectType
			Case "QU", "DP"
				Me.Text 					= BExTextPool.R3Text("ID_OS30_CAP_SEARCH_FORM","Search for Queries") 'set correct form title for search form
			Case "VW"
         lblSearchString.Text = BExTextPool.R3Text("ID_OS30_CAP_SEARCH_STRING", "Search String")
         lblSearchIn.Text = BExTextPool.R3Text("ID_OS30_CAP_SEARCH_IN", "Search in")
         chkDescription.Text = BExTextPool.R3Text("ID_OS30_CHK_DESCRIPTION", "Description")
         chkName.Text = BExTextPool.R3Text("ID_OS30_CHK_NAME", "Technical Name")
         chkInfoCube.Text = BExTextPool.R3Text("ID_OS30_CAP_ONLY_IN_INFOCUBE", "Only Queries in InfoCube")
         cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
         cmdSearch.Text = BExTextPool.R3Text("ID_OS30_BUTTON_SEARCH", "Search for Queries")
         rdbAllUsers.Text = BExTextPool.R3Text("ID_OS30_ALL_USERS", "No user specific restriction")
         rdbMyObjects.Text = BExTextPool.R3Text("ID_OS30_BY_ME", "by me")
         rdbUserObjects.Text = BExTextPool.R3Text("ID_OS30_BY_USER", "by user")
         rdbAllTime.Text = BExTextPool.R3Text("ID_OS30_ALL_TIME", "No time restriction")
         rdbTimeInterval.Text = BExTextPool.R3Text("ID_OS30_TIME_INTERVAL", "Time Interval")
         lblFrom.Text = BExTextPool.R3Text("ID_OS30_LBL_FROM", "from")
         lblTo.Text = BExTextPool.R3Text("ID_OS30_LBL_TO", "to")
		End Select
	
	End Sub	
#End Region


#Region "Radio buttons"
	Private Sub rdbAllTime_CheckedChanged(ByVal iEventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbAllTime.CheckedChanged
		' CheckedChanged fires for the button losing the check and for the one gaining it; testing
		' the sender lets only the newly checked button act.
		If CType(iEventSender, System.Windows.Forms.RadioButton).Checked Then
       If rdbAllTime.Checked Then
         dateFrom.Enabled = False
         dateTo.Enabled = False
         cmbTimeInterval.Enabled = False
       End If
     End If

	End Sub

	''' <summary>
	''' "All users" and "by me" both disable cmbUser; only the by-user option enables it.
	''' </summary>
	Private Sub rdbAllUsers_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbAllUsers.CheckedChanged
		If CType(iEventSender, System.Windows.Forms.RadioButton).Checked Then
       If rdbAllUsers.Checked Then cmbUser.Enabled = False
     End If	
	End Sub

	Private Sub rdbMyObjects_CheckedChanged(ByVal iEventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdbMyObjects.CheckedChanged
		If CType(iEventSender, System.Windows.Forms.RadioButton).Checked Then
       If rdbMyObjects.Checked Then cmbUser.Enabled = False
     End If
	End Sub

	Private Sub rdbSpecTime_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbSpecTime.CheckedChanged
		If CType(iEventSender, System.Windows.Forms.RadioButton).Checked Then
       If rdbSpecTime.Checked Then
         dateFrom.Enabled = True
         dateTo.Enabled = True
         cmbTimeInterval.Enabled = False
       End If
     End If
	End Sub

	''' <summary>
	''' This is the only option that enables cmbTimeInterval, and it disables both date pickers.
	''' </summary>
	Private Sub rdbTimeInterval_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbTimeInterval.CheckedChanged
		If CType(iEventSender, System.Windows.Forms.RadioButton).Checked Then
       If rdbTimeInterval.Checked Then
         dateFrom.Enabled = False
         dateTo.Enabled = False
         cmbTimeInterval.Enabled = True
       End If
     End If	
  End Sub	

	Private Sub rdbUserObjects_CheckedChanged(ByVal iEventSender As System.Object, ByVal iEventArgs As System.EventArgs) Handles rdbUserObjects.CheckedChanged
		If CType(iEventSender, System.Windows.Forms.RadioButton).Checked Then
       If rdbUserObjects.Checked Then cmbUser.Enabled = True
     End If
  End Sub	
#End Region

End Class
