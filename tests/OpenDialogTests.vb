' The open dialog's jobs (O1-O12 of the job list), run through BEXOpenDialog against the server
' stand-in and its sample data.
Imports com.sap.bi.et.common.BExDialogOpenSave
Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

Public Class OpenDialogTests
    Private mDialog As BEXOpenDialog

    Public Sub New()
        NewServer()
        mDialog = New BEXOpenDialog With {.ObjectType = "QU", .ShowFavorites = True, .EnableDisplay = True, .EnableChange = True, .EnableCreate = True, .EnableDelete = True}
    End Sub

    Private Function Form() As BExOpenForm
        Return Shown(Of BExOpenForm)()
    End Function

    Private Function Tree(ByVal iIndex As Integer) As xBExTableTree
        Return Form.ocxOpenCtrl.ocxTreeAr(iIndex)
    End Function

    Private Function ViewButton(ByVal iID As String) As Button
        Dim lBar = Form.ocxOpenCtrl.ocxButtonBar
        Return {lBar._cmdButton_0, lBar._cmdButton_1, lBar._cmdButton_2, lBar._cmdButton_3}.First(Function(b) CStr(b.Tag) = iID)
    End Function

    Private Function Cancel() As Boolean
        Form.cmdCancel.PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub O1_OpensOnTheServersHistoryWithTheButtonsOfTheType()
        Drive(AddressOf mDialog.Run,
              Function()
                  If Form() Is Nothing Then Return False
                  Assert.Equal("History", Form.lblView.Text)
                  Assert.Equal({"Sales by Customer", "Balance Sheet"}, Texts(Tree(0)))
                  Dim lBar = Form.ocxOpenCtrl.ocxButtonBar
                  Assert.Equal({"History", "Favorites", "Roles", "InfoAreas"}, {lBar._cmdButton_0, lBar._cmdButton_1, lBar._cmdButton_2, lBar._cmdButton_3}.Select(Function(b) b.Text))
                  Return Cancel()
              End Function)
        Assert.Equal(1, mDialog.OKCode)
    End Sub
End Class
