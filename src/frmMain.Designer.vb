Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmbMas As System.Windows.Forms.ComboBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmbMusic As System.Windows.Forms.ComboBox
	Public WithEvents txtto As System.Windows.Forms.TextBox
	Public WithEvents txtFrom As System.Windows.Forms.TextBox
	Public WithEvents cmdRun As System.Windows.Forms.Button
	Public WithEvents cmdBrowse As System.Windows.Forms.Button
	Public WithEvents txtDir As System.Windows.Forms.TextBox
	Public WithEvents txtURL As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents mnuExit As System.Windows.Forms.MenuItem
	Public WithEvents mnuFile As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelpHelp As System.Windows.Forms.MenuItem
	Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Public MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents stbar As System.Windows.Forms.StatusBar
	Friend WithEvents stBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents stBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lbLog As System.Windows.Forms.ListBox
    Friend WithEvents cbRetry As System.Windows.Forms.CheckBox
    Friend WithEvents lbltimes As System.Windows.Forms.Label
    Friend WithEvents nudRetries As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRun = New System.Windows.Forms.Button
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmbMas = New System.Windows.Forms.ComboBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmbMusic = New System.Windows.Forms.ComboBox
        Me.txtto = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.txtDir = New System.Windows.Forms.TextBox
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.stbar = New System.Windows.Forms.StatusBar
        Me.stBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.stBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.lbLog = New System.Windows.Forms.ListBox
        Me.nudRetries = New System.Windows.Forms.NumericUpDown
        Me.cbRetry = New System.Windows.Forms.CheckBox
        Me.lbltimes = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.stBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRetries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRun
        '
        Me.cmdRun.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRun.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRun.Enabled = False
        Me.cmdRun.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRun.Location = New System.Drawing.Point(176, 288)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRun.Size = New System.Drawing.Size(86, 27)
        Me.cmdRun.TabIndex = 6
        Me.cmdRun.Text = "Download"
        Me.ToolTip1.SetToolTip(Me.cmdRun, "Start the download")
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(504, 91)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 26)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.cmdBrowse, "Select the main folder under which your downloaded shiurim will be stored")
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(141, 26)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Download to Main Folder:"
        Me.ToolTip1.SetToolTip(Me.Label2, "Use the Browse button to select the folder")
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(63, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Masechta"
        Me.ToolTip1.SetToolTip(Me.Label1, "Pick the masechta you want to download from the drop-down")
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(504, 288)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(77, 27)
        Me.cmdHelp.TabIndex = 16
        Me.cmdHelp.Text = "Help..."
        '
        'cmbMas
        '
        Me.cmbMas.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMas.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMas.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMas.Location = New System.Drawing.Point(88, 25)
        Me.cmbMas.Name = "cmbMas"
        Me.cmbMas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMas.Size = New System.Drawing.Size(149, 22)
        Me.cmbMas.TabIndex = 14
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(280, 288)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(77, 27)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.Text = "Exit"
        '
        'cmbMusic
        '
        Me.cmbMusic.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMusic.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMusic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMusic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMusic.Location = New System.Drawing.Point(376, 25)
        Me.cmbMusic.Name = "cmbMusic"
        Me.cmbMusic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMusic.Size = New System.Drawing.Size(75, 22)
        Me.cmbMusic.TabIndex = 11
        Me.cmbMusic.Text = "Combo1"
        '
        'txtto
        '
        Me.txtto.AcceptsReturn = True
        Me.txtto.AutoSize = False
        Me.txtto.BackColor = System.Drawing.SystemColors.Window
        Me.txtto.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtto.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtto.Location = New System.Drawing.Point(184, 56)
        Me.txtto.MaxLength = 3
        Me.txtto.Name = "txtto"
        Me.txtto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtto.Size = New System.Drawing.Size(51, 20)
        Me.txtto.TabIndex = 10
        Me.txtto.Text = "100"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.AutoSize = False
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(88, 56)
        Me.txtFrom.MaxLength = 3
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(42, 20)
        Me.txtFrom.TabIndex = 9
        Me.txtFrom.Text = "1"
        '
        'txtDir
        '
        Me.txtDir.AcceptsReturn = True
        Me.txtDir.AutoSize = False
        Me.txtDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDir.Enabled = False
        Me.txtDir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDir.Location = New System.Drawing.Point(148, 91)
        Me.txtDir.MaxLength = 0
        Me.txtDir.Name = "txtDir"
        Me.txtDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDir.Size = New System.Drawing.Size(348, 26)
        Me.txtDir.TabIndex = 3
        Me.txtDir.Text = "c:\data\torah"
        '
        'txtURL
        '
        Me.txtURL.AcceptsReturn = True
        Me.txtURL.AutoSize = False
        Me.txtURL.BackColor = System.Drawing.SystemColors.Window
        Me.txtURL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtURL.Enabled = False
        Me.txtURL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtURL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtURL.Location = New System.Drawing.Point(16, 288)
        Me.txtURL.MaxLength = 0
        Me.txtURL.Name = "txtURL"
        Me.txtURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtURL.Size = New System.Drawing.Size(40, 27)
        Me.txtURL.TabIndex = 1
        Me.txtURL.Text = "eruvin"
        Me.txtURL.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(288, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(86, 17)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Audio Format:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(144, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(24, 18)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "To:"
        '
        'label4
        '
        Me.label4.BackColor = System.Drawing.SystemColors.Control
        Me.label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label4.Location = New System.Drawing.Point(8, 56)
        Me.label4.Name = "label4"
        Me.label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.label4.Size = New System.Drawing.Size(59, 16)
        Me.label4.TabIndex = 8
        Me.label4.Text = "From daf:"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "E&xit"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 1
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpHelp, Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpHelp
        '
        Me.mnuHelpHelp.Index = 0
        Me.mnuHelpHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 1
        Me.mnuAbout.Text = "&About Masechta Downloader..."
        '
        'stbar
        '
        Me.stbar.Location = New System.Drawing.Point(0, 327)
        Me.stbar.Name = "stbar"
        Me.stbar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.stBarPanel1, Me.stBarPanel2})
        Me.stbar.ShowPanels = True
        Me.stbar.Size = New System.Drawing.Size(592, 24)
        Me.stbar.TabIndex = 17
        Me.stbar.Text = "StatusBar1"
        '
        'stBarPanel1
        '
        Me.stBarPanel1.Width = 250
        '
        'stBarPanel2
        '
        Me.stBarPanel2.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.stBarPanel2.Width = 250
        '
        'lbLog
        '
        Me.lbLog.ItemHeight = 14
        Me.lbLog.Location = New System.Drawing.Point(16, 168)
        Me.lbLog.Name = "lbLog"
        Me.lbLog.Size = New System.Drawing.Size(480, 102)
        Me.lbLog.TabIndex = 18
        '
        'nudRetries
        '
        Me.nudRetries.Location = New System.Drawing.Point(280, 128)
        Me.nudRetries.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudRetries.Name = "nudRetries"
        Me.nudRetries.Size = New System.Drawing.Size(40, 20)
        Me.nudRetries.TabIndex = 19
        '
        'cbRetry
        '
        Me.cbRetry.Location = New System.Drawing.Point(16, 128)
        Me.cbRetry.Name = "cbRetry"
        Me.cbRetry.Size = New System.Drawing.Size(250, 24)
        Me.cbRetry.TabIndex = 20
        Me.cbRetry.Text = "Re-try an incomplete download hourly, up to "
        '
        'lbltimes
        '
        Me.lbltimes.Location = New System.Drawing.Point(336, 132)
        Me.lbltimes.Name = "lbltimes"
        Me.lbltimes.Size = New System.Drawing.Size(48, 16)
        Me.lbltimes.TabIndex = 21
        Me.lbltimes.Text = "times."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(528, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'frmMain
        '
        Me.AcceptButton = Me.cmdRun
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdHelp
        Me.ClientSize = New System.Drawing.Size(592, 351)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbltimes)
        Me.Controls.Add(Me.cbRetry)
        Me.Controls.Add(Me.nudRetries)
        Me.Controls.Add(Me.lbLog)
        Me.Controls.Add(Me.stbar)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmbMas)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmbMusic)
        Me.Controls.Add(Me.txtto)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.txtDir)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(12, 65)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Masechta Dowloader"
        CType(Me.stBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRetries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
