''' <summary>
''' Finds shell folders by their CSIDL number. The values of Environment.SpecialFolder are those
''' numbers, so 24 is the all-users Startup folder.
''' </summary>
Public Class ApiSpecialFoldersClass

	Public Function fGetSpecialFolderLocation(ByVal CSIDL As Integer, ByVal hwnd As Integer) As String
		Return Environment.GetFolderPath(CType(CSIDL, Environment.SpecialFolder))
	End Function

End Class
