' Stand-in for com.sap.bi.et.common.CACommonGuiServices.UseListDialog: a plain dialog that lists
' the objects that still use the object given to SetObjectInfo.
Imports com.sap.bi.et.Communication.RZX2

Namespace com.sap.bi.et.common.CACommonGuiServices

    Public Class UseListDialog
        Private mTitle As String
        Public UseList As RSZW_USELISTTable

        Public Sub SetObjectInfo(ByVal iObjType As String, ByVal iText As String, ByVal iTechname As String)
            mTitle = iTechname & " (" & iText & ") " & iObjType
        End Sub

        Public Sub Run()
            Using lForm As New Form With {.Text = "Where-Used List: " & mTitle, .Width = 420, .Height = 260, .StartPosition = FormStartPosition.CenterScreen}
                Dim lList As New ListBox With {.Dock = DockStyle.Fill, .Name = "lstUseList"}
                Dim lOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                For Each lRow As RSZW_USELIST In UseList
                    lList.Items.Add(lRow.OBJTYPE & "  " & lRow.OBJTECHNAME & "  " & lRow.OBJTEXT)
                Next
                lForm.Controls.Add(lList)
                lForm.Controls.Add(lOK)
                lForm.AcceptButton = lOK
                lForm.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace
