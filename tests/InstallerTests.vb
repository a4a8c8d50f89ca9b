''' <summary>
''' Runs ThaiInstaller.exe the way the installer package starts it, as its own process, beside data
''' files made here, with the user's application data in a temp folder.
''' </summary>
Public Class InstallerTests
  Implements IDisposable

  ''' <summary>
  ''' Each instance gets its own random root under the temp folder, and Dispose deletes that whole
  ''' tree, so no test sees another's files.
  ''' </summary>
  Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
  ''' <summary>
  ''' Field initialisers run in order before the constructor body, so the exe, dest and source
  ''' folders already exist when New copies into exeFolder.
  ''' </summary>
  Private ReadOnly exeFolder As String = Directory.CreateDirectory(Path.Combine(root, "exe")).FullName
  Private ReadOnly dest As String = Directory.CreateDirectory(Path.Combine(root, "dest")).FullName
  Private ReadOnly source As String = Directory.CreateDirectory(Path.Combine(root, "source")).FullName
  ''' <summary>
  ''' Only a path, not created here; its first part is the config folder that Run passes as
  ''' XDG_CONFIG_HOME, so anything found there came from the installer run.
  ''' </summary>
  Private ReadOnly settings As String = Path.Combine(root, "config", "EasyThai", "10")

  Public Sub New()
    File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ThaiInstaller.exe"), Path.Combine(exeFolder, "ThaiInstaller.exe"))
    For Each name In {"settings.xml", "dictionary.dictionary.lic", "data.bin", "data.int", "data.ser"}
      ' Each data file holds its own name as text, so the install test can tell which copy ended
      ' up where.
      File.WriteAllText(Path.Combine(exeFolder, name), name)
    Next
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Directory.Delete(root, True)
  End Sub

  Private Sub Run(ByVal mode As String)
    ' Builds the command line as "<exe>" mode "<dest>/" "<source>/", quoting each path and adding
    ' a trailing slash to both folders.
    Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}/"" ""{3}/""", Path.Combine(exeFolder, "ThaiInstaller.exe"), mode, dest, source))
    psi.UseShellExecute = False
    psi.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(root, "config")
    psi.EnvironmentVariables("MONO_IOMAP") = "all"
    Using p As Process = Process.Start(psi)
      ' A process killed after 60 s has exited but with a non-zero code, so a run left waiting on
      ' a dialog fails the assertion rather than hanging.
      If Not p.WaitForExit(60000) Then p.Kill()
      Assert.True(p.HasExited AndAlso p.ExitCode = 0, "a message box or error stopped " & mode)
    End Using
  End Sub

  <Fact>
  Public Sub InstallFillsTheSettingsFolderAndKeepsTheUsersSettings()
    ' The distinct timestamp lets the later assertion check that the modification time is carried
    ' over to the copy.
    File.SetLastWriteTime(Path.Combine(exeFolder, "data.bin"), New DateTime(2020, 1, 2))
    Directory.CreateDirectory(Path.Combine(source, "read"))
    File.WriteAllText(Path.Combine(source, "read", "words.txt"), "words")
    Run("install")
    For Each name In {"settings.xml", "dictionary.dictionary.lic", "data.bin", "data.int", "data.ser"}
      Assert.Equal(name, File.ReadAllText(Path.Combine(settings, name)))
    Next
    Assert.Equal(New DateTime(2020, 1, 2), File.GetLastWriteTime(Path.Combine(settings, "data.bin")))
    Assert.Equal("words", File.ReadAllText(Path.Combine(dest, "read", "words.txt")))

    ' The second install must leave the user's edited settings.xml in place rather than copying
    ' the original back.
    File.WriteAllText(Path.Combine(settings, "settings.xml"), "edited")
    Directory.Delete(Path.Combine(dest, "read"), True)
    Run("install")
    Assert.Equal("edited", File.ReadAllText(Path.Combine(settings, "settings.xml")))
  End Sub

  <Fact>
  Public Sub UninstallEndsThaishAndDeletesTheFolders()
    ' A copy of sleep under the name thaish, started with 60, keeps running for a minute unless
    ' the uninstaller ends it; the 5 s wait proves it was ended.
    File.Copy("/bin/sleep", Path.Combine(root, "thaish"))
    Directory.CreateDirectory(Path.Combine(dest, "read"))
    Directory.CreateDirectory(Path.Combine(dest, "upgrade-cache"))
    Using thaish As Process = Process.Start(New ProcessStartInfo(Path.Combine(root, "thaish"), "60") With {.UseShellExecute = False})
      Run("uninstall")
      Assert.True(thaish.WaitForExit(5000))
    End Using
    Assert.False(Directory.Exists(Path.Combine(dest, "read")))
    Assert.False(Directory.Exists(Path.Combine(dest, "upgrade-cache")))
  End Sub
End Class
