Imports System
Imports System.ComponentModel
Imports System.Management
Imports System.Text

''' <summary>
''' Runs as the installer's custom action. main reads a mode and two folders from the command line
''' and does the install, uninstall/rollback or commit work, while the form only closes on OK.
''' Install fills a per-version folder under the user's application data with settings, licence and
''' data files, then copies the read folder and opens its rights. Uninstall stops processes and
''' deletes shortcuts and folders, and commit aligns file times. The version key and settings folder
''' are computed at type load, and dataBinPath must be set before copyBinFile runs.
''' </summary>
Public Class frmStart

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Const START_HELP As String = "thaish"
	Const START_HELP_EXT As String = ".exe"
	Private Shared dotNetPath As New System.Text.StringBuilder(1024)
	Private Shared version As String = System.Reflection.Assembly.GetEntryAssembly().FullName.Substring(System.Reflection.Assembly.GetEntryAssembly().FullName.IndexOf("ersion=") + ("ersion=").Length, 4).Replace(".", "")
	''' <summary>
	''' Per-version settings folder, such as ...\EasyThai\12, so different versions keep separate
	''' settings and data files.
	''' </summary>
	Private Shared SettingsPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "EasyThai\" & version)
	Private Shared settingsFile As String = "settings.xml"
	Private Shared licFile As String = "dictionary.dictionary.lic"


	Private Shared dataBinPath As String
	Private Shared dotNetPathSize As Integer

	''' <summary>
	''' Queries WMI for the operating system and returns its service pack as "major.minor", such as
	''' "3.0". With several rows the last one wins, and with no rows it returns an empty string.
	''' </summary>
	Private Shared Function GetServicePack() As String
		Dim result As String = ""
		Dim objectItem As ManagementObject
		Dim query As New ObjectQuery("SELECT * FROM Win32_OperatingSystem")
		Dim search As New ManagementObjectSearcher(query)
		For Each objectItem In search.Get()
			result = objectItem("ServicePackMajorVersion").ToString() & "." & objectItem("ServicePackMinorVersion").ToString()
		Next
		search = Nothing
		query = Nothing
		Return result
	End Function


	''' <summary>
	''' Keeps the first two letters of the culture name, so "th-TH" gives "th". A shorter name makes
	''' Substring throw, and the default "en" is kept.
	''' </summary>
	Private Shared Function Language() As String


		Dim lang As String = "en"
		Dim culture = System.Globalization.CultureInfo.CurrentCulture.Name
		Try
			lang = culture.Substring(0, 2)
		Catch ex As Exception

		End Try
		Return lang
	End Function

	''' <summary>
	''' Returns True for any major version above 5, and for 5.x when minor ≥ 1 and the service pack
	''' major is at least 2. For example, 5.1 with "3.0" passes. An empty service pack string makes
	''' Integer.Parse throw.
	''' </summary>
	Public Shared Function isWinXP_SP2orHigher() As Boolean
		If (Environment.OSVersion.Version.Major > 5) Then
			Return True
		End If
		If (Environment.OSVersion.Version.Major >= 5) Then
			If (Environment.OSVersion.Version.Minor >= 1) Then
				Dim servicePack = GetServicePack()
				If (Integer.Parse(servicePack.Split("."c)(0)) >= 2) Then
					Return True
				End If
			End If
		End If
		Return False
	End Function

	<STAThread()> _
	Public Shared Sub main(ByVal args() As String)
		System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.CurrentCulture
		Try
			' The arguments are mode, destination and source, in that order, and fewer than three
			' lands in the outer message. Both folders are joined to names by plain concatenation,
			' so they must end with a separator.
			Dim mode As String = args(0)
			Dim pathFrom As String = args(2)
			Dim PathTo As String = args(1)
			If (Not pathFrom = String.Empty And Not PathTo = String.Empty) Then
				If mode = "install" Then
					' The app is started silently and the startup shortcut copied only when the
					' major version is 5 or lower.
					If (OSVersion = OSVersions.XP) Or (OSVersion = OSVersions.LessThanXP) Then
						startThaiExe(PathTo)
						addPreload(True)
					End If
					' The copies below skip files that already exist, so a reinstall keeps the
					' user's settings and licence.
					If Not (System.IO.File.Exists(SettingsPath & "\" & settingsFile)) Then
						System.IO.Directory.CreateDirectory(SettingsPath)
					End If
					If Not (System.IO.File.Exists(SettingsPath & "\" & settingsFile)) Then
						System.IO.File.Copy(System.IO.Path.Combine(Application.StartupPath, settingsFile), SettingsPath & "\" & settingsFile, True)
					End If
					If Not (System.IO.File.Exists(SettingsPath & "\" & licFile)) Then
						System.IO.File.Copy(System.IO.Path.Combine(Application.StartupPath, licFile), SettingsPath & "\" & licFile, True)
					End If

					' copyBinFile takes its destination folder from this path, so it must be
					' assigned first. A failed copy isn't caught here; it jumps to the outer
					' handler and skips the read folder steps.
					dataBinPath = System.IO.Path.Combine(SettingsPath, "data.bin")

					copyBinFile("data.bin")
					copyBinFile("data.int")
					copyBinFile("data.ser")

					'  pre salika files must change owner
					Try
						Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(pathFrom & "read", PathTo & "read")
					Catch ex As Exception
						MessageBox.Show("Salika is not installed.")
					End Try

					Try
						' A False result becomes an exception that is swallowed, so a rights
						' failure never stops the install.
						Dim success As Boolean = Utils.setFullControlForBuiltinUsers(System.IO.Path.Combine(PathTo, "read"))
						If Not (success) Then
							Throw New Exception("")
						End If
					Catch ex As Exception

					End Try

				ElseIf mode = "uninstall" Or mode = "rollback" Then
					' kill the processes
					Try
						' Each kill has its own Try, so one failure still lets the next kill and
						' the cleanup run.
						Processes.KillProcess(START_HELP)
					Catch ex As Exception

					End Try
					Try
						Processes.KillProcess("EasyThai")
					Catch ex As Exception

					End Try


					'try to remove the added startup shortcuts
					Dim special As ApiSpecialFoldersClass = New ApiSpecialFoldersClass
					'startup link for the current user
					Try
						Dim tmp = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)
						System.IO.File.Delete(System.IO.Path.Combine(tmp, "thaish.lnk"))
					Catch ex As Exception

					End Try

					'startup link for all users
					Try
						Dim tmp = special.fGetSpecialFolderLocation(Environment.SpecialFolder.CommonStartup, 0)
						System.IO.File.Delete(System.IO.Path.Combine(tmp, "thaish.lnk"))

					Catch ex As Exception

					End Try

					Try
						' A missing cache folder is ignored, while a failure on the read folder
						' shows a message.
						Microsoft.VisualBasic.FileIO.FileSystem.DeleteDirectory(PathTo & "upgrade-cache", Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
					Catch ex As Exception

					End Try

					Try
						Microsoft.VisualBasic.FileIO.FileSystem.DeleteDirectory(PathTo & "read", Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
					Catch ex As Exception
						MessageBox.Show("Salika is not installed.")
					End Try

				ElseIf mode = "commit" Then
					' Sets each data file's creation time to its last write time. Each file has
					' its own Try, so a missing file doesn't skip the rest.
					Dim tmp As String
					Try
						tmp = System.IO.Path.Combine(PathTo, "data.bin")
						System.IO.File.SetCreationTime(tmp, System.IO.File.GetLastWriteTime(tmp))
					Catch ex As Exception

					End Try
					Try
						tmp = System.IO.Path.Combine(PathTo, "data.int")
						System.IO.File.SetCreationTime(tmp, System.IO.File.GetLastWriteTime(tmp))
					Catch ex As Exception

					End Try
					Try
						tmp = System.IO.Path.Combine(PathTo, "data.ser")
						System.IO.File.SetCreationTime(tmp, System.IO.File.GetLastWriteTime(tmp))
					Catch ex As Exception

					End Try

				End If
			End If

		Catch ex As Exception
			MessageBox.Show("Can only run from the installer.")
		End Try
	End Sub

	''' <summary>
	''' Copies the shortcut from the installer folder into the user's Startup folder, overwriting
	''' any existing copy, or deletes it when disabled. It returns False only if the file call
	''' throws.
	''' </summary>
	Public Shared Function addPreload(ByVal enabled As Boolean) As Boolean
		Dim STARTUP_PATH = System.Environment.GetFolderPath(Environment.SpecialFolder.Startup)
		If enabled = True Then
			Try
				System.IO.File.Copy(Application.StartupPath & "\thaish.lnk", STARTUP_PATH & "\thaish.lnk", True)
			Catch ex As Exception
				Return False
			End Try
		Else
			Try
				System.IO.File.Delete(STARTUP_PATH & "\thaish.lnk")
			Catch ex As Exception
				Return False
			End Try
		End If
		Return True
	End Function


	''' <summary>
	''' Copies the file from the installer folder into dataBinPath's folder, overwriting it, then
	''' puts the source's creation and write times on the copy.
	''' </summary>
	Private Shared Sub copyBinFile(ByVal fileName As String)
		Dim tmp As String
		Dim destPath As String

		tmp = System.IO.Path.Combine(Application.StartupPath, fileName)
		destPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(dataBinPath), fileName)

		System.IO.File.Copy(tmp, destPath, True)
		System.IO.File.SetCreationTime(destPath, System.IO.File.GetCreationTime(tmp))
		System.IO.File.SetLastWriteTime(destPath, System.IO.File.GetLastWriteTime(tmp))
	End Sub

	''' <summary>
	''' Runs ngen.exe from the dotNetPath folder on the quoted path, hidden, and waits; a start
	''' failure is shown with the path.
	''' </summary>
	Private Shared Sub runNgen(ByVal assemblyPath As String)
		Dim p As System.Diagnostics.Process
		Dim psi As New System.Diagnostics.ProcessStartInfo(dotNetPath.ToString & "ngen.exe", " " & ControlChars.Quote & assemblyPath & ControlChars.Quote)
		psi.WindowStyle = ProcessWindowStyle.Hidden
		Try
			p = System.Diagnostics.Process.Start(psi)
			p.WaitForExit()
		Catch ex As Exception
			MessageBox.Show(assemblyPath & ":::: " & ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Starts EasyThai.exe with the argument silent and doesn't wait for it.
	''' </summary>
	Private Shared Sub startThaiExe(ByVal path As String)
		Dim p As System.Diagnostics.Process

		Dim psi As New System.Diagnostics.ProcessStartInfo(path & "EasyThai.exe")
		psi.Arguments = "silent"
		psi.WindowStyle = ProcessWindowStyle.Hidden
		p = System.Diagnostics.Process.Start(psi)
	End Sub

	''' <summary>
	''' Runs the three installers in order, each one waited on before the next.
	''' </summary>
	Private Shared Sub installMSAgent(ByVal path As String)
		Dim p As System.Diagnostics.Process

		Dim psi As New System.Diagnostics.ProcessStartInfo(path & "MSAgent\msa_spchapi.exe")
		psi.WindowStyle = ProcessWindowStyle.Normal
		p = System.Diagnostics.Process.Start(psi)
		p.WaitForExit()

		psi = New System.Diagnostics.ProcessStartInfo(path & "MSAgent\msa_lhttsged.exe")
		psi.Arguments = "/Q"
		psi.WindowStyle = ProcessWindowStyle.Normal
		p = System.Diagnostics.Process.Start(psi)
		p.WaitForExit()

		psi = New System.Diagnostics.ProcessStartInfo(path & "MSAgent\msa_AgtX0407.exe")
		psi.WindowStyle = ProcessWindowStyle.Normal
		p = System.Diagnostics.Process.Start(psi)
		p.WaitForExit()
	End Sub


	Public Enum OSVersions
		LessThanXP
		XP
		Vista
		HigherThanVista
	End Enum

	''' <summary>
	''' Only the major version counts, so 6.1 gives Vista and 10.0 gives HigherThanVista.
	''' </summary>
	Public Shared ReadOnly Property OSVersion() As OSVersions
		Get
			Select Case Environment.OSVersion.Version.Major
				Case Is < 5
					Return OSVersions.LessThanXP
				Case 5
					Return OSVersions.XP
				Case 6
					Return OSVersions.Vista
				Case Else
					Return OSVersions.HigherThanVista
			End Select
		End Get
	End Property

	''' <summary>
	''' Registers a message named after the exe folder with backslashes made underscores (C:\App
	''' becomes C:_App) and posts it to applications, skipping the current task.
	''' </summary>
	Private Shared Sub TellFormsToClose()
		Dim messageName As String
		messageName = System.IO.Path.GetDirectoryName(Application.ExecutablePath).Replace("\", "_")
		Dim message As Integer = ApiCallsClass.RegisterWindowMessage(messageName)
		Const BSM_APPLICATION As Integer = 8
		Const BSF_IGNORECURRENTTASK As Integer = &H2
		Const BSF_POSTMESSAGE As Integer = &H10

		Dim uFlags As Integer = 0
		uFlags = uFlags Or BSF_IGNORECURRENTTASK
		uFlags = uFlags Or BSF_POSTMESSAGE

		Dim Recp As Integer
		Recp = BSM_APPLICATION
		Dim ret As Integer

		ret = ApiCallsClass.BroadcastSystemMessage(uFlags, Recp, message, 0, 0)

	End Sub

	Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Close()
	End Sub

End Class
