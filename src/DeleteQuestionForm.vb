' Modal dialog that asks how an object is to be deleted: completely, or only its reference in the
' role or favorites, chosen through two radio buttons. OK and Cancel each store a result code from
' BExLocalOpenSaveDialogConstants in pOKCode and then close the form. The caller reads OKCode and
' the radio buttons afterwards. All visible texts come from BExTextPool at Load, and each call
' passes a key and an English text.
Imports System.Runtime.InteropServices
Imports com.sap.bi.et.communication
Imports com.sap.bi.et.common.BExObjects
Friend Class DeleteQuestionForm
	Inherits System.Windows.Forms.Form

    Private pGlobalData As BExGlobal
    ''' <summary>
    ''' Starts at 0, which equals cOkClicked, so a fresh form closed from its title bar reports OK.
    ''' </summary>
    Private pOKCode As Short

    Public Property GlobalData() As BExGlobal
        Get
            Return pGlobalData
        End Get
        Set(ByVal Value As BExGlobal)
            pGlobalData = Value
        End Set
    End Property

    Public ReadOnly Property OKCode() As Short
        Get
            Return pOKCode
        End Get
    End Property
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        pOKCode = BExLocalOpenSaveDialogConstants.cCancelClicked
        ' Closing a modal dialog only hides it (Mono leaves the caller disabled after Hide), so the
        ' caller can still read OKCode and the radio buttons. Closing from the title bar sets no
        ' code and leaves the previous one.
        Me.Close()
        ' Processes pending window messages so the close takes effect before the click handler
        ' returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        pOKCode = BExLocalOpenSaveDialogConstants.cOkClicked
        Me.Close()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Re-applies the caption each time the form is activated, using the same key and text as Load.
    ''' </summary>
    Private Sub DeleteQuestionForm_Activated(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Activated
        Me.Text = BExTextPool.R3Text("ID_OS30_CAP_DELETE", "Delete")

    End Sub

	Private Sub DeleteQuestionForm_Load(ByVal iEventSender As Object, ByVal iEventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = BExTextPool.R3Text("ID_OS30_CAP_DELETE", "Delete")
        cmdOK.Text = BExTextPool.R3Text("ID_OS30_CMD_GO", "Ok")
        cmdCancel.Text = BExTextPool.R3Text("ID_OS30_CMD_CANCEL", "Cancel")
        rdbDeleteCompletely.Text = BExTextPool.R3Text("ID_OS30_RDB_COMPLETELY", "Delete Object")
        rdbDeleteFromRole.Text = BExTextPool.R3Text("ID_OS30_RDB_FROM_ROLE", "Delete only the reference in your role/favorite")
	End Sub

End Class
