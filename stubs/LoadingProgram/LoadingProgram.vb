''' <summary>
''' Stand-in for the program that the splash screen is shown for, which isn't part of this project.
''' Run from the splash screen's folder once "loaded", it does what frmStart.TellFormsToClose does:
''' it registers that folder's name, backslashes made underscores, and posts that message to the
''' applications, which closes the splash screen.
''' </summary>
Module LoadingProgram
  Sub Main()
    Const BSM_APPLICATIONS As Integer = &H8
    Const BSF_IGNORECURRENTTASK As Integer = &H2
    Const BSF_POSTMESSAGE As Integer = &H10
    Dim recipients As Integer = BSM_APPLICATIONS
    Dim folder As String = IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath).Replace("\", "_")
    ApiCallsClass.BroadcastSystemMessage(BSF_IGNORECURRENTTASK Or BSF_POSTMESSAGE, recipients, ApiCallsClass.RegisterWindowMessage(folder), 0, 0)
  End Sub
End Module
