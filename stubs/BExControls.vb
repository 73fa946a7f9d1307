' Stand-in for com.sap.bi.et.common.BExControls: an editable combo box that keeps the values
' entered in it in the current user's registry.
Imports Microsoft.Win32

Namespace com.sap.bi.et.common.BExControls

    Public Interface IBExBCRestriction
        Enum BExBCRestrictionMode
            None
            ModeAllowed
            History
        End Enum
    End Interface

    Public Class BExBCHistTextBox
        Inherits ComboBox

        Public Enum EnumHistoryAutoFilter
            None
            Disabled
            [False]
        End Enum

        Public Enum EnumHistoryRegistryMergeOrder
            NewestAsFirstLast
            CurrentHistoryFRegistryHistory
            Registry
        End Enum

        Public Enum EnumHistorySortOrder
            NewestAsFirstLast
            SortNewestToTop
            ValueOrderDescending
        End Enum

        Public Event Changed()

        Public Property BorderStyle As BorderStyle
        Public Property Charlist As String
        Public Property HistoryAging As TimeSpan
        Public Property HistoryAutoFilter As EnumHistoryAutoFilter
        Public Property HistoryLength As Integer = 15
        Public Property HistoryRegistryMergeOrder As EnumHistoryRegistryMergeOrder
        Public Property HistorySortOrder As EnumHistorySortOrder
        Public Property InitReg As String
        Public Property RestrictionMode As IBExBCRestriction.BExBCRestrictionMode
        Public Property RegKeyAppKey As String
        Public Property RegKeyValueKey As String

        Private Const cRegPath As String = "Software\BExHistory\"

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent Changed()
        End Sub

        Public Sub Clear()
            Items.Clear()
            Text = ""
        End Sub

        Public Sub setFocus()
            Focus()
        End Sub

        ''' <summary>Loads the stored values into the list, newest first.</summary>
        Public Sub HistoryInit()
            Items.Clear()
            Using lKey As RegistryKey = Registry.CurrentUser.OpenSubKey(cRegPath & RegKeyAppKey)
                If lKey Is Nothing Then Return
                Dim lValues As String() = TryCast(lKey.GetValue(RegKeyValueKey), String())
                If lValues IsNot Nothing Then Items.AddRange(lValues)
            End Using
        End Sub

        ''' <summary>Puts the current text first in the history and stores it.</summary>
        Public Sub HistorySaveToHistory()
            Dim lText As String = Trim(Text)
            If lText = "" Then Return
            Dim lValues As New List(Of String) From {lText}
            For Each lItem As Object In Items
                If CStr(lItem) <> lText And lValues.Count < HistoryLength Then lValues.Add(CStr(lItem))
            Next
            Using lKey As RegistryKey = Registry.CurrentUser.CreateSubKey(cRegPath & RegKeyAppKey)
                lKey.SetValue(RegKeyValueKey, lValues.ToArray(), RegistryValueKind.MultiString)
            End Using
            Items.Clear()
            Items.AddRange(lValues.ToArray())
            Text = lText
        End Sub
    End Class

End Namespace
