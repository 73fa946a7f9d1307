Option Strict Off
Option Explicit On

Friend Class BExOpenGlobals
	
	
	Public Const gcViewHistory As String = "H"
	Public Const gcViewSearch As String = "S"
	Public Const gcViewRoles As String = "R"
	Public Const gcViewFavorites As String = "F"
	''' <summary>
	''' Folders use "B" because "F" is already taken by favorites.
	''' </summary>
	Public Const gcViewFolders As String = "B"
	Public Const gcViewNone As String = "N"
    ''' <summary>
    ''' Tree view indices run 0 to 4 and are separate from the letter codes above.
    ''' </summary>
    Public Const gcTreeViewHistory As Short = 0
    Public Const gcTreeViewSearch As Short = 1
    Public Const gcTreeViewRoles As Short = 2
    Public Const gcTreeViewFavorites As Short = 3
    Public Const gcTreeViewInfoAreas As Short = 4
	
	Public Const gcObjViewHistory As String = "01"
	Public Const gcObjViewFavorites As String = "02"
	Public Const gcObjViewSearch As String = "03"
	Public Const gcObjViewRoles As String = "04"
	Public Const gcObjViewProps As String = "05"
	Public Const gcObjViewInfoAreas As String = "06"

    Public Const cModeDeleteFolder As String = "D" 'Constant for Internal Mode Delete Folder
    Public Const cModeSaveFolder As String = "F" 'Constant for Internal Mode Save Folder
    Public Const cModeSave As String = "S" 'Constant for Internal Mode Save
    Public Const cModeProperties As String = "P" 'Constant for Internal Mode Properties
    Public Const cModeCrystal As String = "C" 'Constant for Internal Mode Crystal OpenSave Dialog
    Public Const cModeOpen As Boolean = True 'Constant for Internal Mode Open
	
	
	
	Shared Function Maximum(ByVal iX As Integer, ByVal iY As Integer) As Integer
		
		' IIf evaluates both arguments and returns Object, converted back to Integer under Option
		' Strict Off; equal inputs return that value, e.g. Maximum(3, 7) = 7.
		Maximum = IIf(iX < iY, iY, iX)
		
	End Function
	
	Shared Function Minimum(ByVal iX As Integer, ByVal iY As Integer) As Integer
		
		' Same IIf conversion as Maximum; Minimum(3, 7) = 3.
		Minimum = IIf(iX < iY, iX, iY)
		
	End Function
End Class
