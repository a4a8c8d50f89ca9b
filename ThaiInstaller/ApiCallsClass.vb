''' <summary>
''' The user32 calls that frmStart.TellFormsToClose makes to reach the splash screen's WndProc.
''' </summary>
Public Class ApiCallsClass

	Public Declare Function RegisterWindowMessage Lib "user32.dll" Alias "RegisterWindowMessageA" (ByVal lpString As String) As Integer
	Public Declare Function BroadcastSystemMessage Lib "user32.dll" (ByVal dwFlags As Integer, ByRef lpdwRecipients As Integer, ByVal uiMessage As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

End Class
