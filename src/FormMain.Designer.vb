Option Strict Off
Option Explicit On 

Partial Class FormMain
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Private WithEvents mnuExit As System.Windows.Forms.MenuItem
	Private WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Private WithEvents mnuDisclaimer As System.Windows.Forms.MenuItem
	Private WithEvents mnuUpdates As System.Windows.Forms.MenuItem
	Private WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Private WithEvents mnuSep As System.Windows.Forms.MenuItem
	Private WithEvents mnuSep1 As System.Windows.Forms.MenuItem
	Private WithEvents mnuSep2 As System.Windows.Forms.MenuItem
	Private WithEvents mnuFile As System.Windows.Forms.MenuItem
	Private WithEvents MainMenu As System.Windows.Forms.MainMenu
	Private WithEvents mnuPrint As System.Windows.Forms.MenuItem
	Private WithEvents mnuPrintSetup As System.Windows.Forms.MenuItem
	Private WithEvents mnuLanguage As System.Windows.Forms.MenuItem
	Private WithEvents mnuDataLanguage As System.Windows.Forms.MenuItem
	Private WithEvents mnuInterfaceLanguage As System.Windows.Forms.MenuItem
	
	Private WithEvents cbHIN As System.Windows.Forms.ComboBox
	Private WithEvents btnSearch As System.Windows.Forms.Button
	Private WithEvents btnReset As System.Windows.Forms.Button
	Private WithEvents cbERIC As System.Windows.Forms.ComboBox
	Private WithEvents cbNumber As System.Windows.Forms.ComboBox
	Private WithEvents cbName As System.Windows.Forms.ComboBox
	Private WithEvents cbLabel As System.Windows.Forms.ComboBox
	Private WithEvents sb As System.Windows.Forms.StatusBar
	Private WithEvents rbAny As System.Windows.Forms.RadioButton
	Private WithEvents rbAll As System.Windows.Forms.RadioButton
	Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Private WithEvents sbp As System.Windows.Forms.StatusBarPanel
	Private WithEvents dgSearch As System.Windows.Forms.DataGrid
	Private WithEvents tTip As System.Windows.Forms.ToolTip
	Private WithEvents Panel1 As System.Windows.Forms.Panel
	Private WithEvents lblName As System.Windows.Forms.Label
	Private WithEvents lblADR As System.Windows.Forms.Label
	Private WithEvents lblNumber As System.Windows.Forms.Label
	Private WithEvents Panel2 As System.Windows.Forms.Panel
	Private WithEvents lblERIC As System.Windows.Forms.Label
	Private WithEvents lblHIN As System.Windows.Forms.Label
	Private WithEvents Timer1 As System.Windows.Forms.Timer
	Private WithEvents Timer2 As System.Windows.Forms.Timer
	Friend WithEvents pDoc As System.Drawing.Printing.PrintDocument
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
		Me.MainMenu = New System.Windows.Forms.MainMenu
		Me.mnuFile = New System.Windows.Forms.MenuItem
		Me.mnuPrint = New System.Windows.Forms.MenuItem
		Me.mnuPrintSetup = New System.Windows.Forms.MenuItem
		Me.mnuSep = New System.Windows.Forms.MenuItem
		Me.mnuExit = New System.Windows.Forms.MenuItem
		Me.mnuLanguage = New System.Windows.Forms.MenuItem
		Me.mnuDataLanguage = New System.Windows.Forms.MenuItem
		Me.mnuInterfaceLanguage = New System.Windows.Forms.MenuItem
		Me.mnuHelp = New System.Windows.Forms.MenuItem
		Me.mnuDisclaimer = New System.Windows.Forms.MenuItem
		Me.mnuSep1 = New System.Windows.Forms.MenuItem
		Me.mnuUpdates = New System.Windows.Forms.MenuItem
		Me.mnuSep2 = New System.Windows.Forms.MenuItem
		Me.mnuAbout = New System.Windows.Forms.MenuItem
		Me.cbHIN = New System.Windows.Forms.ComboBox
		Me.sb = New System.Windows.Forms.StatusBar
		Me.sbp = New System.Windows.Forms.StatusBarPanel
		Me.btnSearch = New System.Windows.Forms.Button
		Me.btnReset = New System.Windows.Forms.Button
		Me.cbERIC = New System.Windows.Forms.ComboBox
		Me.cbLabel = New System.Windows.Forms.ComboBox
		Me.cbNumber = New System.Windows.Forms.ComboBox
		Me.cbName = New System.Windows.Forms.ComboBox
		Me.rbAny = New System.Windows.Forms.RadioButton
		Me.rbAll = New System.Windows.Forms.RadioButton
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.dgSearch = New System.Windows.Forms.DataGrid
		Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lblName = New System.Windows.Forms.Label
		Me.lblADR = New System.Windows.Forms.Label
		Me.lblNumber = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.lblERIC = New System.Windows.Forms.Label
		Me.lblHIN = New System.Windows.Forms.Label
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
		Me.pDoc = New System.Drawing.Printing.PrintDocument
		CType(Me.sbp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.dgSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.SuspendLayout()
		'
		'MainMenu
		'
		Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuLanguage, Me.mnuHelp})
		'
		'mnuFile
		'
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrint, Me.mnuPrintSetup, Me.mnuSep, Me.mnuExit})
		Me.mnuFile.Text = "&File"
		'
		'mnuPrint
		'
		Me.mnuPrint.Index = 0
		Me.mnuPrint.Text = "&Print..."
		'
		'mnuPrintSetup
		'
		Me.mnuPrintSetup.Index = 1
		Me.mnuPrintSetup.Text = "Print &Setup..."
		'
		'mnuSep
		'
		Me.mnuSep.Index = 2
		Me.mnuSep.Text = "-"
		'
		'mnuExit
		'
		Me.mnuExit.Index = 3
		Me.mnuExit.Text = "&Exit"
		'
		'mnuLanguage
		'
		Me.mnuLanguage.Index = 1
		Me.mnuLanguage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDataLanguage, Me.mnuInterfaceLanguage})
		Me.mnuLanguage.Text = "&Language"
		'
		'mnuDataLanguage
		'
		Me.mnuDataLanguage.Index = 0
		Me.mnuDataLanguage.Text = "Data Language"
		'
		'mnuInterfaceLanguage
		'
		Me.mnuInterfaceLanguage.Index = 1
		Me.mnuInterfaceLanguage.Text = "Interface Language"
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 2
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDisclaimer, Me.mnuSep1, Me.mnuUpdates, Me.mnuSep2, Me.mnuAbout})
		Me.mnuHelp.Text = "&Help"
		'
		'mnuDisclaimer
		'
		Me.mnuDisclaimer.Index = 0
		Me.mnuDisclaimer.Text = "&Disclaimer"
		'
		'mnuSep1
		'
		Me.mnuSep1.Index = 1
		Me.mnuSep1.Text = "-"
		'
		'mnuUpdates
		'
		Me.mnuUpdates.Index = 2
		Me.mnuUpdates.Text = "&Check for updates"
		Me.mnuUpdates.Visible = False
		'
		'mnuSep2
		'
		Me.mnuSep2.Index = 3
		Me.mnuSep2.Text = "-"
		Me.mnuSep2.Visible = False
		'
		'mnuAbout
		'
		Me.mnuAbout.Index = 4
		Me.mnuAbout.Text = "&About"
		'
		'cbHIN
		'
		Me.cbHIN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbHIN.Location = New System.Drawing.Point(240, 40)
		Me.cbHIN.Name = "cbHIN"
		Me.cbHIN.Size = New System.Drawing.Size(80, 21)
		Me.cbHIN.TabIndex = 4
		'
		'sb
		'
		Me.sb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.sb.Dock = System.Windows.Forms.DockStyle.None
		Me.sb.Location = New System.Drawing.Point(0, 488)
		Me.sb.Name = "sb"
		Me.sb.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbp})
		Me.sb.ShowPanels = True
		Me.sb.Size = New System.Drawing.Size(790, 24)
		Me.sb.SizingGrip = False
		Me.sb.TabIndex = 1
		Me.sb.Text = "Ready"
		'
		'sbp
		'
		Me.sbp.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.sbp.MinWidth = 0
		Me.sbp.Width = 790
		'
		'btnSearch
		'
		Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnSearch.Enabled = False
		Me.btnSearch.Location = New System.Drawing.Point(668, 16)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(112, 28)
		Me.btnSearch.TabIndex = 8
		Me.btnSearch.Tag = "58"
		Me.btnSearch.Text = "Find Now"
		'
		'btnReset
		'
		Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnReset.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnReset.Location = New System.Drawing.Point(668, 48)
		Me.btnReset.Name = "btnReset"
		Me.btnReset.Size = New System.Drawing.Size(112, 28)
		Me.btnReset.TabIndex = 9
		Me.btnReset.Tag = "57"
		Me.btnReset.Text = "New Search"
		'
		'cbERIC
		'
		Me.cbERIC.Location = New System.Drawing.Point(240, 64)
		Me.cbERIC.Name = "cbERIC"
		Me.cbERIC.Size = New System.Drawing.Size(80, 21)
		Me.cbERIC.TabIndex = 5
		'
		'cbLabel
		'
		Me.cbLabel.Location = New System.Drawing.Point(96, 64)
		Me.cbLabel.Name = "cbLabel"
		Me.cbLabel.Size = New System.Drawing.Size(72, 21)
		Me.cbLabel.TabIndex = 3
		'
		'cbNumber
		'
		Me.cbNumber.Location = New System.Drawing.Point(96, 40)
		Me.cbNumber.Name = "cbNumber"
		Me.cbNumber.Size = New System.Drawing.Size(72, 21)
		Me.cbNumber.TabIndex = 2
		'
		'cbName
		'
		Me.cbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbName.DropDownWidth = 500
		Me.cbName.Location = New System.Drawing.Point(96, 16)
		Me.cbName.Name = "cbName"
		Me.cbName.Size = New System.Drawing.Size(564, 21)
		Me.cbName.TabIndex = 1
		'
		'rbAny
		'
		Me.rbAny.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.rbAny.Checked = True
		Me.rbAny.Location = New System.Drawing.Point(16, 96)
		Me.rbAny.Name = "rbAny"
		Me.rbAny.Size = New System.Drawing.Size(764, 24)
		Me.rbAny.TabIndex = 6
		Me.rbAny.TabStop = True
		Me.rbAny.Tag = "56"
		Me.rbAny.Text = "Select substances matching any of the criteria"
		'
		'rbAll
		'
		Me.rbAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.rbAll.Location = New System.Drawing.Point(16, 120)
		Me.rbAll.Name = "rbAll"
		Me.rbAll.Size = New System.Drawing.Size(764, 24)
		Me.rbAll.TabIndex = 7
		Me.rbAll.Tag = "55"
		Me.rbAll.Text = "Select substances matching all of the criteria"
		'
		'GroupBox1
		'
		Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
		Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(792, 4)
		Me.GroupBox1.TabIndex = 20
		Me.GroupBox1.TabStop = False
		'
		'dgSearch
		'
		Me.dgSearch.AllowNavigation = False
		Me.dgSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dgSearch.CaptionVisible = False
		Me.dgSearch.DataMember = ""
		Me.dgSearch.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.dgSearch.Location = New System.Drawing.Point(3, 152)
		Me.dgSearch.Name = "dgSearch"
		Me.dgSearch.ParentRowsBackColor = System.Drawing.SystemColors.WindowText
		Me.dgSearch.ParentRowsVisible = False
		Me.dgSearch.ReadOnly = True
		Me.dgSearch.RowHeadersVisible = False
		Me.dgSearch.RowHeaderWidth = 0
		Me.dgSearch.Size = New System.Drawing.Size(789, 336)
		Me.dgSearch.TabIndex = 21
		Me.dgSearch.Visible = False
		'
		'tTip
		'
		Me.tTip.AutoPopDelay = 5000
		Me.tTip.InitialDelay = 500
		Me.tTip.ReshowDelay = 500
		Me.tTip.ShowAlways = True
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.lblName)
		Me.Panel1.Controls.Add(Me.lblADR)
		Me.Panel1.Controls.Add(Me.lblNumber)
		Me.Panel1.Location = New System.Drawing.Point(12, 12)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(80, 76)
		Me.Panel1.TabIndex = 24
		'
		'lblName
		'
		Me.lblName.AutoSize = True
		Me.lblName.Location = New System.Drawing.Point(0, 6)
		Me.lblName.Name = "lblName"
		Me.lblName.Size = New System.Drawing.Size(34, 16)
		Me.lblName.TabIndex = 18
		Me.lblName.Tag = "64"
		Me.lblName.Text = "Name"
		'
		'lblADR
		'
		Me.lblADR.AutoSize = True
		Me.lblADR.Location = New System.Drawing.Point(0, 54)
		Me.lblADR.Name = "lblADR"
		Me.lblADR.Size = New System.Drawing.Size(59, 16)
		Me.lblADR.TabIndex = 17
		Me.lblADR.Tag = "62"
		Me.lblADR.Text = "ADR Label"
		'
		'lblNumber
		'
		Me.lblNumber.AutoSize = True
		Me.lblNumber.Location = New System.Drawing.Point(0, 30)
		Me.lblNumber.Name = "lblNumber"
		Me.lblNumber.Size = New System.Drawing.Size(64, 16)
		Me.lblNumber.TabIndex = 16
		Me.lblNumber.Tag = "63"
		Me.lblNumber.Text = "UN Number"
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.lblERIC)
		Me.Panel2.Controls.Add(Me.lblHIN)
		Me.Panel2.Location = New System.Drawing.Point(172, 40)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(64, 48)
		Me.Panel2.TabIndex = 25
		'
		'lblERIC
		'
		Me.lblERIC.AutoSize = True
		Me.lblERIC.Location = New System.Drawing.Point(0, 28)
		Me.lblERIC.Name = "lblERIC"
		Me.lblERIC.Size = New System.Drawing.Size(31, 16)
		Me.lblERIC.TabIndex = 10
		Me.lblERIC.Tag = "60"
		Me.lblERIC.Text = "ERIC"
		'
		'lblHIN
		'
		Me.lblHIN.AutoSize = True
		Me.lblHIN.Location = New System.Drawing.Point(0, 4)
		Me.lblHIN.Name = "lblHIN"
		Me.lblHIN.Size = New System.Drawing.Size(24, 16)
		Me.lblHIN.TabIndex = 9
		Me.lblHIN.Tag = "61"
		Me.lblHIN.Text = "HIN"
		'
		'Timer1
		'
		Me.Timer1.Enabled = True
		'
		'FormMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnReset
		Me.ClientSize = New System.Drawing.Size(792, 513)
		Me.Controls.Add(Me.sb)
		Me.Controls.Add(Me.dgSearch)
		Me.Controls.Add(Me.rbAny)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.rbAll)
		Me.Controls.Add(Me.cbName)
		Me.Controls.Add(Me.cbLabel)
		Me.Controls.Add(Me.cbNumber)
		Me.Controls.Add(Me.cbERIC)
		Me.Controls.Add(Me.btnReset)
		Me.Controls.Add(Me.btnSearch)
		Me.Controls.Add(Me.cbHIN)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Panel2)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Menu = Me.MainMenu
		Me.MinimumSize = New System.Drawing.Size(460, 245)
		Me.Name = "FormMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Prinodor LandaNex Offline"
		CType(Me.sbp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.dgSearch, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region

End Class
