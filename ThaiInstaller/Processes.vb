Imports Microsoft.VisualBasic.FileIO
Imports System.Management
''' <summary>
''' Lists and stops running processes. getProcessesExe walks a Toolhelp snapshot through the
''' kernel32 declarations below. KillProcess and KillMeIfApplicationAlreadyRuns use the managed
''' Process class, matching by name without extension, and the installer's uninstall path calls
''' KillProcess.
''' </summary>
Public Class Processes

	Private Const MAX_PATH As Integer = 260
	Private Const TH32CS_SNAPHEAPLIST As Long = &H1
	Private Const TH32CS_SNAPPROCESS As Long = &H2
	Private Const TH32CS_SNAPTHREAD As Long = &H4
	Private Const TH32CS_SNAPMODULE As Long = &H8
	Private Const TH32CS_SNAPALL As Long = TH32CS_SNAPHEAPLIST Or TH32CS_SNAPMODULE Or TH32CS_SNAPPROCESS Or TH32CS_SNAPTHREAD
	Private Const TH32CS_INHERIT As Long = &H80000000


	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
	Private Structure PROCESSENTRY32
		Dim dwSize As Integer
		Dim cntUsage As Integer
		Dim th32ProcessID As Integer
		Dim th32DefaultHeapID As IntPtr
		Dim th32ModuleID As Integer
		Dim cntThreads As Integer
		Dim th32ParentProcessID As Integer
		Dim pcPriClassBase As Integer
		Dim dwFlags As Integer
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=MAX_PATH)> Dim szExeFile() As Char
	End Structure
	Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Integer
	Private Declare Function CreateToolhelp32Snapshot Lib "kernel32" (ByVal dwFlags As Integer, ByVal th32ProcessID As Integer) As IntPtr
	Private Declare Function Process32First Lib "kernel32" (ByVal hSnapshot As IntPtr, ByRef lppe As PROCESSENTRY32) As Integer
	Private Declare Function Process32Next Lib "kernel32" (ByVal hSnapshot As IntPtr, ByRef lppe As PROCESSENTRY32) As Integer

	''' <summary>
	''' Takes a snapshot and walks it from Process32First until Process32Next returns 0, trimming
	''' each exe name at its first null character, then closes the handle. A zero handle gives an
	''' empty list.
	''' </summary>
	Public Function getProcessesExe() As ArrayList
		Dim hSnapShot As IntPtr
		Dim bContinue As Long
		Dim uProcess As PROCESSENTRY32
		Dim processes As New ArrayList()
		uProcess.dwSize = Marshal.SizeOf(uProcess)
		hSnapShot = CreateToolhelp32Snapshot(TH32CS_SNAPALL, 0)
		If Not hSnapShot = 0 Then
			bContinue = Process32First(hSnapShot, uProcess)
			While (Not bContinue = 0)
				processes.Add(Left(uProcess.szExeFile, InStr(uProcess.szExeFile, vbNullChar) - 1))
				bContinue = Process32Next(hSnapShot, uProcess)
			End While
			bContinue = CloseHandle(hSnapShot)
		End If
		Return processes
	End Function


	''' <summary>
	''' Kills every process with the name, showing a message for each one that fails and carrying on
	''' with the rest. It always returns an empty string.
	''' </summary>
	Public Shared Function KillProcess(ByVal name As String) As String
		Dim myProcesses() As Process
		myProcesses = System.Diagnostics.Process.GetProcessesByName(name)
		Dim proc As Process
		For Each proc In myProcesses
			Try
				proc.Kill()
			Catch ex As Exception
				MessageBox.Show(String.Format("Process: '{0}'{1}{2}", name, vbCrLf, ex.Message))
			End Try
		Next
		Return ""
	End Function

	''' <summary>
	''' When more than one process has the name, only the current one is killed, so a second
	''' instance ends and the first keeps running.
	''' </summary>
	Public Shared Function KillMeIfApplicationAlreadyRuns(ByVal name As String) As String
		Dim myProcesses() As Process
		myProcesses = System.Diagnostics.Process.GetProcessesByName(name)

		If myProcesses.Length > 1 Then
			Dim proc As Process
			For Each proc In myProcesses
				If proc.Id = Process.GetCurrentProcess.Id Then
					proc.Kill()
				End If
			Next
		End If
		Return ""
	End Function

End Class
