Partial Class start
  Inherits ExtForm

  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
  Friend WithEvents Version As System.Windows.Forms.Label
  Friend WithEvents BgPanel1 As BgPanel
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Private components As System.ComponentModel.IContainer
  Friend WithEvents rtbText As System.Windows.Forms.RichTextBox
  Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents timMain2 As System.Windows.Forms.Timer
  Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents chkCloseIfFinished As System.Windows.Forms.CheckBox
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(start))
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.BgPanel1 = New SplashScreen.BgPanel()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
    Me.ApplicationTitle = New System.Windows.Forms.Label()
    Me.rtbText = New System.Windows.Forms.RichTextBox()
    Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
    Me.Version = New System.Windows.Forms.Label()
    Me.chkCloseIfFinished = New System.Windows.Forms.CheckBox()
    Me.timMain = New System.Windows.Forms.Timer(Me.components)
    Me.timMain2 = New System.Windows.Forms.Timer(Me.components)
    Me.tooTips = New System.Windows.Forms.ToolTip(Me.components)
    Me.TableLayoutPanel1.SuspendLayout()
    Me.BgPanel1.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TableLayoutPanel2.SuspendLayout()
    Me.TableLayoutPanel3.SuspendLayout()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.BgPanel1, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 1)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 2
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
    '
    'BgPanel1
    '
    Me.BgPanel1.Controls.Add(Me.PictureBox1)
    resources.ApplyResources(Me.BgPanel1, "BgPanel1")
    Me.BgPanel1.Name = "BgPanel1"
    Me.TableLayoutPanel1.SetRowSpan(Me.BgPanel1, 2)
    '
    'PictureBox1
    '
    resources.ApplyResources(Me.PictureBox1, "PictureBox1")
    Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
    Me.PictureBox1.Image = My.Resources.Resources.status_anim
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.TabStop = False
    '
    'TableLayoutPanel2
    '
    Me.TableLayoutPanel2.BackColor = System.Drawing.SystemColors.ControlDark
    resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
    Me.TableLayoutPanel2.ColumnCount = 1
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel2.Controls.Add(Me.ApplicationTitle, 0, 1)
    Me.TableLayoutPanel2.Controls.Add(Me.rtbText, 0, 0)
    Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
    Me.TableLayoutPanel2.RowCount = 2
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
    '
    'ApplicationTitle
    '
    resources.ApplyResources(Me.ApplicationTitle, "ApplicationTitle")
    Me.ApplicationTitle.BackColor = System.Drawing.SystemColors.ControlDark
    Me.ApplicationTitle.Name = "ApplicationTitle"
    '
    'rtbText
    '
    Me.rtbText.BackColor = System.Drawing.SystemColors.ControlDark
    Me.rtbText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.rtbText.Cursor = System.Windows.Forms.Cursors.Arrow
    resources.ApplyResources(Me.rtbText, "rtbText")
    Me.rtbText.Name = "rtbText"
    Me.rtbText.ReadOnly = True
    '
    'TableLayoutPanel3
    '
    Me.TableLayoutPanel3.BackColor = System.Drawing.SystemColors.ControlDark
    resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
    Me.TableLayoutPanel3.ColumnCount = 2
    Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
    Me.TableLayoutPanel3.Controls.Add(Me.Version, 0, 0)
    Me.TableLayoutPanel3.Controls.Add(Me.chkCloseIfFinished, 1, 0)
    Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
    Me.TableLayoutPanel3.RowCount = 1
    Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    '
    'Version
    '
    resources.ApplyResources(Me.Version, "Version")
    Me.Version.BackColor = System.Drawing.SystemColors.ControlDark
    Me.Version.Name = "Version"
    '
    'chkCloseIfFinished
    '
    resources.ApplyResources(Me.chkCloseIfFinished, "chkCloseIfFinished")
    Me.chkCloseIfFinished.Checked = True
    Me.chkCloseIfFinished.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkCloseIfFinished.Name = "chkCloseIfFinished"
    Me.tooTips.SetToolTip(Me.chkCloseIfFinished, resources.GetString("chkCloseIfFinished.ToolTip"))
    Me.chkCloseIfFinished.UseVisualStyleBackColor = True
    '
    'timMain
    '
    Me.timMain.Interval = 300
    '
    'timMain2
    '
    Me.timMain2.Interval = 200
    '
    'start
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ControlBox = False
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "start"
    Me.ShowInTaskbar = False
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.BgPanel1.ResumeLayout(False)
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TableLayoutPanel2.ResumeLayout(False)
    Me.TableLayoutPanel2.PerformLayout()
    Me.TableLayoutPanel3.ResumeLayout(False)
    Me.TableLayoutPanel3.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents tooTips As System.Windows.Forms.ToolTip

  Friend WithEvents timMain As System.Windows.Forms.Timer
End Class
