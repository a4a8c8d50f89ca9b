''' <summary>
''' Most tests run the splash screen's own main on the test thread; the loading-program test runs
''' SplashScreen.exe and the loading-program stand-in as processes, as the README starts them.
''' </summary>
Public Class SplashTests

  ''' <summary>
  ''' Runs start.main with args; every 100 ms check gets the form and the seconds since the start,
  ''' until check closes it. Asserts wait until main returns: a failure inside the message loop
  ''' would open a dialog. The form's timers are disposed afterwards, as the end of the process
  ''' would, so that they don't tick into the next test.
  ''' </summary>
  Private Shared Sub RunMain(ByVal args() As String, ByVal check As Action(Of start, Double))
    Dim clock As Stopwatch = Stopwatch.StartNew()
    Dim form As start = Nothing
    Using timer As New Timer With {.Interval = 100}
      AddHandler timer.Tick, Sub()
                               ' main's local form can't be reached from here, so it is looked up
                               ' among the open forms once it has been shown.
                               If form Is Nothing Then form = Application.OpenForms.OfType(Of start)().FirstOrDefault()
                               ' After the form closes, the timer can still tick until main
                               ' returns, so a disposed form is skipped.
                               If form Is Nothing OrElse form.IsDisposed Then Return
                               check(form, clock.Elapsed.TotalSeconds)
                               ' The 120 s cap closes the form if a check never does, so a failing
                               ' test ends instead of hanging.
                               If Not form.IsDisposed AndAlso clock.Elapsed.TotalSeconds > 120 Then form.Close()
                             End Sub
      timer.Start()
      ' main blocks in Application.Run on this thread, and the timer's ticks are handled by that
      ' same message loop.
      start.main(args)
    End Using
    CType(GetType(start).GetField("components", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(form), IDisposable).Dispose()
  End Sub

  Private Shared Sub Click(ByVal control As Control)
    ' OnClick is Protected, so reflection raises the Click event as a user click would, running
    ' the Handles handlers that call CloseMe.
    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
  End Sub

  Private Shared Function StartMono(ByVal exe As String, ByVal args As String) As Process
    ' The exe path is quoted but args is appended as it is, so "Dictionary 1.2 beta" reaches main
    ' as three arguments.
    Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe) & """ " & args) With {.UseShellExecute = False})
  End Function

  <Fact>
  Public Sub ShowsNameAndVersionThenGrowsAndPulses()
    Dim title As String = Nothing, version As String = Nothing, size As Size, shown As Boolean
    Dim colours As New HashSet(Of Color)
    RunMain({"Dictionary", "1.2", "beta"}, Sub(s, seconds)
                                             If title Is Nothing Then title = s.ApplicationTitle.Text : version = s.Version.Text
                                             ' Sampled only after 4 s, once timMain has started
                                             ' the growth at 2 s and timMain2 is pulsing the
                                             ' title.
                                             If seconds > 4 Then colours.Add(s.ApplicationTitle.ForeColor)
                                             If seconds > 6 Then size = s.Size : shown = s.rtbText.Visible : s.Close()
                                           End Sub)
    Assert.Equal(String.Format(SplashScreen.My.Resources.text.applicationIsLoading, "Dictionary"), title)
    Assert.Equal("Version 1.2 beta", version)
    Assert.Equal(New Size(480, 220), size)
    Assert.True(shown)
    Assert.True(colours.Count > 1, "the title's colour doesn't pulse")
  End Sub

  <Fact>
  Public Sub MissingArgumentsLeaveTheDefaults()
    Dim title As String = Nothing, version As String = Nothing
    RunMain({}, Sub(s, seconds)
                  If title Is Nothing Then title = s.ApplicationTitle.Text : version = s.Version.Text
                  If seconds > 4 Then s.Close()
                End Sub)
    Assert.Equal(String.Format(SplashScreen.My.Resources.text.applicationIsLoading, "..."), title)
    ' With no arguments ver and text stay empty, leaving two spaces in the formatted text.
    Assert.Equal("Version  ", version)
  End Sub

  <Fact>
  Public Sub TheLoadingProgramsMessageClosesTheSplash()
    Using splash As Process = StartMono("SplashScreen.exe", "Dictionary 1.2 beta")
      Try
        ' After 3 s the splash must still be running, since nothing has told it to close.
        Assert.False(splash.WaitForExit(3000))
        ' LoadingProgram.exe runs from the same folder as SplashScreen.exe, so it registers the
        ' same folder-derived message name.
        StartMono("LoadingProgram.exe", "").WaitForExit(30000)
        Assert.True(splash.WaitForExit(10000))
      Finally
        ' Killing in Finally keeps a failed assertion from leaving the splash running.
        If Not splash.HasExited Then splash.Kill()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub WithCloseIfFinishedUncheckedTheMessageHidesTheBoxAndAClickCloses()
    Dim hidden, closed As Boolean
    RunMain({}, Sub(s, seconds)
                  If seconds < 4 Then Return
                  s.chkCloseIfFinished.Checked = False
                  Dim folder As String = Path.GetDirectoryName(Application.ExecutablePath).Replace("\", "_")
                  ' RegisterWindowMessage returns the same number for the same string, so this
                  ' builds exactly the message WndProc compares against.
                  Dim m As Message = Message.Create(s.Handle, start.RegisterWindowMessage(folder), IntPtr.Zero, IntPtr.Zero)
                  GetType(start).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(s, {m})
                  ' With the box unchecked, the message must only set the flag and hide the box,
                  ' not close the form.
                  hidden = Not s.chkCloseIfFinished.Visible AndAlso Not s.IsDisposed
                  Click(s.Version)
                  closed = s.IsDisposed
                End Sub)
    Assert.True(hidden, "the message closed the form or left the box")
    Assert.True(closed, "the click after the message didn't close the form")
  End Sub

  <Fact>
  Public Sub AClickOffersTheControlBoxThenClosesAfterFortySeconds()
    Dim ignored, offered, closed As Boolean
    RunMain({}, Sub(s, seconds)
                  ' In the first second timMain2 isn't enabled yet, so CloseMe neither closes the
                  ' form nor offers the control box.
                  If seconds < 1 Then
                    Click(s.ApplicationTitle)
                    ignored = Not s.ControlBox AndAlso Not s.IsDisposed
                  ElseIf seconds > 5 AndAlso seconds < 6 Then
                    Click(s.Version)
                    offered = s.ControlBox AndAlso Not s.IsDisposed
                  ElseIf seconds > 44 Then
                    Click(s.rtbText)
                    closed = s.IsDisposed
                  End If
                End Sub)
    Assert.True(ignored, "an early click closed the form or offered the control box")
    Assert.True(offered, "a click in the enlarged phase didn't offer the control box")
    Assert.True(closed, "a click after 40 s didn't close the form")
  End Sub
End Class
