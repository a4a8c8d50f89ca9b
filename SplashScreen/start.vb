Imports System.IO, System.Runtime.InteropServices, System.Text

Public NotInheritable Class start
  Inherits ExtForm

  ''' <summary>
  ''' Explicit layout places the four Byte fields over the same four bytes as Value, so writing
  ''' Value lets each byte be read on its own; Blue sits at offset 0, the lowest byte of Value on a
  ''' little-endian machine, and Red at offset 2.
  ''' </summary>
  <StructLayout(LayoutKind.Explicit)>
  Public Structure ARGBColor
    <FieldOffset(2)>
    Public Red As Byte
    <FieldOffset(1)>
    Public Green As Byte
    <FieldOffset(0)>
    Public Blue As Byte
    <FieldOffset(3)>
    Public Alpha As Byte
    ' define the same 4 Byte fields as a single integer
    <FieldOffset(&H0)>
    Public Value As Integer
  End Structure
  ''' <summary>
  ''' Windows returns the same message number for the same string in every process, so a sender that
  ''' registers the same string can reach WndProc.
  ''' </summary>
  Public Declare Function RegisterWindowMessage Lib "user32.dll" Alias "RegisterWindowMessageA" (ByVal lpString As String) As Integer

  Public Enum Constants
    BSM_ALLCOMPONENTS = &H0
    BSM_APPLICATIONS = &H8
    BSM_ALLDESKTOPS = &H10
    BSM_INSTALLABLEDRIVERS = &H4
    BSM_NETDRIVER = &H2
    BSM_VXDS = &H1

    BSF_FLUSHDISK = &H4
    BSF_FORCEIFHUNG = &H20
    BSF_IGNORECURRENTTASK = &H2
    BSF_NOHANG = &H8
    BSF_NOTIMEOUTIFNOTHUNG = &H40
    BSF_POSTMESSAGE = &H10
    BSF_QUERY = &H1

    BSF_MSGSRV32ISOK_BIT = 31
    BSF_MSGSRV32ISOK = &H80000000
  End Enum

  Public Enum LockCode
    LSFW_LOCK = 1
    LSFW_UNLOCK = 2
  End Enum

  ''' <summary>
  ''' Shared so that main can read localised strings before any form exists.
  ''' </summary>
  Private Shared res As New System.Resources.ResourceManager("SplashScreen.text", System.Reflection.Assembly.GetExecutingAssembly())

  ''' <summary>
  ''' Set only in WndProc; once True, the next CloseMe call closes the form.
  ''' </summary>
  Private MainFormMessageReceived As Boolean = False

  ''' <summary>
  ''' Grows only in timMain2_Tick, so it counts time since the enlarged phase began; with the
  ''' designer interval of 200, the 40000 limit in CloseMe is reached after 200 ticks.
  ''' </summary>
  Private millisecondsRunning As Long = 0
  Private colorDiff As Double = 10
  Private r, g, b, rOrig As Integer

  <STAThread()> _
  Shared Sub main(ByVal args() As String)
    ' Makes resource lookups follow the user's regional culture.
    System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.CurrentCulture
    Dim s As New start
    Dim anw As String = "..."
    ' A missing argument throws IndexOutOfRangeException, which leaves the "..." default.
    Try
      anw = args(0)
    Catch ex As Exception
      'ignore
    End Try
    s.ApplicationTitle.Text = String.Format(res.GetString("applicationIsLoading"), anw)
    Dim ver As String = ""
        Dim text As String = ""
    ' With only two arguments, ver is set before args(2) throws, so text stays empty.
    Try
            ver = args(1)
      text = args(2)
    Catch ex As Exception
      'ignore
    End Try
    ' The designer text of Version is the format template: {0} takes ver and {1} takes text.
    s.Version.Text = String.Format(s.Version.Text, ver, text)
    s.Show()
    s.Refresh()
    Application.Run(s)
  End Sub
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    ' Add any initialization after the InitializeComponent() call.
    timMain.Interval = 2000
    timMain.Enabled = True
    timMain.Start()
    rtbText.Visible = False
    rtbText.Rtf = res.GetString("loadingInformationRtf")
  End Sub

  ''' <summary>
  ''' Stop makes this run only once.
  ''' </summary>
  Private Sub timMain_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timMain.Tick
    changeSize(40, 40, 480, 220)
    rtbText.Visible = True
    timMain.Stop()
  End Sub

  ''' <summary>
  ''' timMain2.Enabled must be set here, because CloseMe offers the control box only while it is
  ''' True.
  ''' </summary>
  Protected Overrides Sub OnChangeSizeDone()
    TableLayoutPanel2.RowStyles(1).Height = 20
    BgPanel1.Refresh()
    timMain2.Enabled = True
    timMain2.Start()
  End Sub
  Private Sub ApplicationTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplicationTitle.Click
    CloseMe()
  End Sub
  ''' <summary>
  ''' Each repaint of BgPanel1, including the one from OnChangeSizeDone, also tries to close the
  ''' form.
  ''' </summary>
  Private Sub BgPanel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles BgPanel1.Paint
    CloseMe()
  End Sub
  Private Sub Version_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Version.Click
    CloseMe()
  End Sub
  Private Sub rtbText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbText.Click
    CloseMe()
  End Sub
  ''' <summary>
  ''' Calling this again is harmless, because the control box is offered only while ControlBox is
  ''' False.
  ''' </summary>
  Private Sub CloseMe()
    If MainFormMessageReceived Or millisecondsRunning > 40000 Then
      Me.Close()
    Else
      If timMain2.Enabled AndAlso Not ControlBox Then
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        ControlBox = True
      End If
    End If
  End Sub
  Private Sub start_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    rtbText.Refresh()
  End Sub
  ''' <summary>
  ''' If the captured byte is 0, rOrig is read again on every tick. Example: with rOrig 100, r
  ''' climbs 110 to 200, reverses at 200, falls back to 100 and reverses again. Color.FromArgb only
  ''' accepts 0 to 255, so rOrig + 100 has to stay within that range.
  ''' </summary>
  Private Sub timMain2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timMain2.Tick
    millisecondsRunning += timMain2.Interval
    If rOrig = 0 Then
      Dim x As New ARGBColor
      x.Value = ApplicationTitle.ForeColor.ToArgb
      rOrig = x.Red
      r = rOrig
    End If
    r += colorDiff
    If r <= rOrig Or r >= (rOrig + 100) Then
      colorDiff = -colorDiff
    End If
    ApplicationTitle.ForeColor = Color.FromArgb(r, r, r)
  End Sub
  ''' <summary>
  ''' The sender must register the executable's directory with every backslash replaced by an
  ''' underscore. MyBase.WndProc is always called, so normal message handling goes on.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    Dim messageName As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath).Replace("\", "_")
    Dim msg As Integer = RegisterWindowMessage(messageName)
    If m.Msg = msg Then
      MainFormMessageReceived = True
      If chkCloseIfFinished.Checked Then
        Me.Close()
      Else
        chkCloseIfFinished.Visible = False
      End If
    End If
    MyBase.WndProc(m)
  End Sub
  Private Sub start_MouseMove(sender As Object, e As MouseEventArgs) Handles rtbText.MouseMove, Me.MouseMove
  End Sub
  Private Sub start_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
  End Sub
End Class
