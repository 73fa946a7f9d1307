' The start: does the caller's part of the open and save dialogs.
'   Example.exe open <TYPE>   Example.exe save <TYPE>
Imports com.sap.bi.et.common.BExDialogOpenSave

Module Program
    ''' <summary>
    ''' Expects two arguments, an action and a type code. Any first argument other than "open" runs
    ''' the save dialog, so "Example.exe remove QU" opens the save dialog for QU.
    ''' </summary>
    Sub Main(ByVal iArgs As String())
        ' With fewer than two arguments, only the usage line is printed and no dialog is shown.
        If iArgs.Length < 2 Then
            Console.WriteLine("usage: Example.exe open|save <TYPE>")
            Return
        End If
        If iArgs(0) = "open" Then
            Dim lDialog As New BEXOpenDialog
            ' This gives the dialog its GlobalData before Run passes it on to the open form.
            lDialog.CreateBExGlobalResource()
            ' For a code outside the open dialog's twelve, such as "open XX", a message box
            ' appears and Run still goes ahead with no type set.
            lDialog.ObjectType = iArgs(1)
            ' These flags are only stored here and copied to the form inside Run, so they must be
            ' set before Run.
            lDialog.EnableDisplay = True
            lDialog.EnableChange = True
            lDialog.EnableCreate = True
            lDialog.EnableDelete = True
            lDialog.ShowFavorites = True
            lDialog.Run()
            Console.WriteLine("OKCode=" & lDialog.OKCode & " ClickedButton=" & lDialog.ClickedButton)
            ' Closing the dialog by the window's X leaves no selected item.
            If lDialog.SelectedItem IsNot Nothing Then
                With lDialog.SelectedItem
                    Console.WriteLine("text=" & .text & " Techname=" & .Techname & " UID=" & .UID & " ObjectType=" & .ObjectType & " SAPGuid=" & .SAPGuid)
                End With
            End If
        Else
            Dim lDialog As New BExSaveDialog
            ' The save dialog accepts fewer codes: "save VW" is refused with a message box, though
            ' "open VW" is accepted.
            lDialog.ObjectType = iArgs(1)
            lDialog.CheckObject = True
            lDialog.EnableObjectSelection = True
            lDialog.Description = "New " & iArgs(1) & " object"
            lDialog.Run()
            Console.WriteLine("OKCode=" & lDialog.OKCode)
            With lDialog.SavedObject
                Console.WriteLine("text=" & .text & " Techname=" & .Techname & " TreeID=" & .TreeID & " Role=" & .Role & " Node=" & .Node & " Overwritten=" & .Overwritten)
            End With
        End If
    End Sub
End Module
