Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveLayoutAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReformatNodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterLicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel = New System.Windows.Forms.Panel()
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.CmbSearchLocation1 = New System.Windows.Forms.ComboBox()
        Me.CmbSearchLocation2 = New System.Windows.Forms.ComboBox()
        Me.CmbSearchSpeed = New System.Windows.Forms.ComboBox()
        Me.ButSearchReset = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtLog = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ButOptimize = New System.Windows.Forms.Button()
        Me.ButTestAll = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtPacketCount = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LblFilterMessage = New System.Windows.Forms.Label()
        Me.GrpDetails = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblNodeid = New System.Windows.Forms.Label()
        Me.LabelManufacturer = New System.Windows.Forms.Label()
        Me.LblManufacturer = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblSpeed = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LblLibrary = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LblNeighbors = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtClasses = New System.Windows.Forms.TextBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GrpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.TabIndex = 0
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.SaveLayoutAsToolStripMenuItem, Me.LoadLayoutToolStripMenuItem, Me.DeleteLayoutToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveLayoutAsToolStripMenuItem
        '
        Me.SaveLayoutAsToolStripMenuItem.Name = "SaveLayoutAsToolStripMenuItem"
        Me.SaveLayoutAsToolStripMenuItem.Text = "Save Layout &As..."
        '
        'LoadLayoutToolStripMenuItem
        '
        Me.LoadLayoutToolStripMenuItem.Name = "LoadLayoutToolStripMenuItem"
        Me.LoadLayoutToolStripMenuItem.Text = "&Load Layout"
        '
        'DeleteLayoutToolStripMenuItem
        '
        Me.DeleteLayoutToolStripMenuItem.Name = "DeleteLayoutToolStripMenuItem"
        Me.DeleteLayoutToolStripMenuItem.Text = "&Delete Layout..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.ResetDefaultsToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Text = "&Options..."
        '
        'ResetDefaultsToolStripMenuItem
        '
        Me.ResetDefaultsToolStripMenuItem.Name = "ResetDefaultsToolStripMenuItem"
        Me.ResetDefaultsToolStripMenuItem.Text = "&Reset Defaults"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateNowToolStripMenuItem, Me.ReformatNodesToolStripMenuItem, Me.ToolStripSeparator4, Me.ReportToolStripMenuItem, Me.FilterToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'UpdateNowToolStripMenuItem
        '
        Me.UpdateNowToolStripMenuItem.Name = "UpdateNowToolStripMenuItem"
        Me.UpdateNowToolStripMenuItem.Text = "&Update Now"
        '
        'ReformatNodesToolStripMenuItem
        '
        Me.ReformatNodesToolStripMenuItem.Name = "ReformatNodesToolStripMenuItem"
        Me.ReformatNodesToolStripMenuItem.Text = "Re&format Nodes"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        Me.ReportToolStripMenuItem.Text = "&Report..."
        '
        'FilterToolStripMenuItem
        '
        Me.FilterToolStripMenuItem.Name = "FilterToolStripMenuItem"
        Me.FilterToolStripMenuItem.Text = "&Filter..."
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.RegisterLicenseToolStripMenuItem, Me.ToolStripSeparator3, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'RegisterLicenseToolStripMenuItem
        '
        Me.RegisterLicenseToolStripMenuItem.Name = "RegisterLicenseToolStripMenuItem"
        Me.RegisterLicenseToolStripMenuItem.Text = "Register &License..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'Panel
        '
        Me.Panel.Controls.AddRange(New System.Windows.Forms.Control() {Me.TxtSearch, Me.CmbSearchLocation1, Me.CmbSearchLocation2, Me.CmbSearchSpeed, Me.ButSearchReset, Me.GroupBox1, Me.GroupBox2, Me.GroupBox3, Me.GrpDetails})
        Me.Panel.Size = New System.Drawing.Size(0, 250)
        Me.Panel.Name = "Panel"
        Me.Panel.TabIndex = 1
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Bottom
        '
        'TxtSearch
        '
        Me.TxtSearch.Location = New System.Drawing.Point(8, 6)
        Me.TxtSearch.Size = New System.Drawing.Size(170, 22)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.TabIndex = 2
        '
        'CmbSearchLocation1
        '
        Me.CmbSearchLocation1.Location = New System.Drawing.Point(186, 6)
        Me.CmbSearchLocation1.Size = New System.Drawing.Size(150, 24)
        Me.CmbSearchLocation1.Name = "CmbSearchLocation1"
        Me.CmbSearchLocation1.TabIndex = 3
        Me.CmbSearchLocation1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'CmbSearchLocation2
        '
        Me.CmbSearchLocation2.Location = New System.Drawing.Point(344, 6)
        Me.CmbSearchLocation2.Size = New System.Drawing.Size(150, 24)
        Me.CmbSearchLocation2.Name = "CmbSearchLocation2"
        Me.CmbSearchLocation2.TabIndex = 4
        Me.CmbSearchLocation2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'CmbSearchSpeed
        '
        Me.CmbSearchSpeed.Location = New System.Drawing.Point(502, 6)
        Me.CmbSearchSpeed.Size = New System.Drawing.Size(90, 24)
        Me.CmbSearchSpeed.Name = "CmbSearchSpeed"
        Me.CmbSearchSpeed.TabIndex = 5
        Me.CmbSearchSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSearchSpeed.Items.AddRange(New Object() {"SPEED", "100K", "40K", "9.6K"})
        '
        'ButSearchReset
        '
        Me.ButSearchReset.Location = New System.Drawing.Point(600, 5)
        Me.ButSearchReset.Size = New System.Drawing.Size(70, 26)
        Me.ButSearchReset.Name = "ButSearchReset"
        Me.ButSearchReset.TabIndex = 6
        Me.ButSearchReset.Text = "Reset"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TxtLog})
        Me.GroupBox1.Location = New System.Drawing.Point(4, 34)
        Me.GroupBox1.Size = New System.Drawing.Size(520, 212)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.Text = "Log"
        '
        'TxtLog
        '
        Me.TxtLog.Location = New System.Drawing.Point(6, 18)
        Me.TxtLog.Size = New System.Drawing.Size(508, 188)
        Me.TxtLog.Name = "TxtLog"
        Me.TxtLog.TabIndex = 8
        Me.TxtLog.Multiline = True
        Me.TxtLog.ReadOnly = True
        Me.TxtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButOptimize, Me.ButTestAll, Me.ButCancel, Me.Label1, Me.TxtPacketCount})
        Me.GroupBox2.Location = New System.Drawing.Point(530, 34)
        Me.GroupBox2.Size = New System.Drawing.Size(200, 150)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.Text = "Actions"
        '
        'ButOptimize
        '
        Me.ButOptimize.Location = New System.Drawing.Point(10, 20)
        Me.ButOptimize.Size = New System.Drawing.Size(180, 28)
        Me.ButOptimize.Name = "ButOptimize"
        Me.ButOptimize.TabIndex = 10
        Me.ButOptimize.Text = "Optimize"
        '
        'ButTestAll
        '
        Me.ButTestAll.Location = New System.Drawing.Point(10, 52)
        Me.ButTestAll.Size = New System.Drawing.Size(180, 28)
        Me.ButTestAll.Name = "ButTestAll"
        Me.ButTestAll.TabIndex = 11
        Me.ButTestAll.Text = "Test All"
        '
        'ButCancel
        '
        Me.ButCancel.Location = New System.Drawing.Point(10, 84)
        Me.ButCancel.Size = New System.Drawing.Size(180, 28)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.TabIndex = 12
        Me.ButCancel.Text = "Cancel"
        Me.ButCancel.Enabled = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 121)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Packets:"
        '
        'TxtPacketCount
        '
        Me.TxtPacketCount.Location = New System.Drawing.Point(85, 118)
        Me.TxtPacketCount.Size = New System.Drawing.Size(60, 22)
        Me.TxtPacketCount.Name = "TxtPacketCount"
        Me.TxtPacketCount.TabIndex = 14
        Me.TxtPacketCount.Text = "10"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblFilterMessage})
        Me.GroupBox3.Location = New System.Drawing.Point(530, 188)
        Me.GroupBox3.Size = New System.Drawing.Size(200, 58)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.Text = "Filter"
        '
        'LblFilterMessage
        '
        Me.LblFilterMessage.Location = New System.Drawing.Point(6, 18)
        Me.LblFilterMessage.Size = New System.Drawing.Size(188, 34)
        Me.LblFilterMessage.Name = "LblFilterMessage"
        Me.LblFilterMessage.TabIndex = 16
        Me.LblFilterMessage.Text = "No filter applied"
        '
        'GrpDetails
        '
        Me.GrpDetails.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.LblName, Me.Label4, Me.LblNodeid, Me.LabelManufacturer, Me.LblManufacturer, Me.Label3, Me.LblVersion, Me.Label5, Me.LblSpeed, Me.Label7, Me.LblLibrary, Me.Label8, Me.LblNeighbors, Me.Label6, Me.TxtClasses})
        Me.GrpDetails.Location = New System.Drawing.Point(736, 34)
        Me.GrpDetails.Size = New System.Drawing.Size(440, 212)
        Me.GrpDetails.Name = "GrpDetails"
        Me.GrpDetails.TabIndex = 17
        Me.GrpDetails.Text = "Node Details"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 20)
        Me.Label2.Size = New System.Drawing.Size(95, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Name:"
        '
        'LblName
        '
        Me.LblName.Location = New System.Drawing.Point(105, 20)
        Me.LblName.Size = New System.Drawing.Size(325, 18)
        Me.LblName.Name = "LblName"
        Me.LblName.TabIndex = 19
        Me.LblName.AutoEllipsis = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Size = New System.Drawing.Size(95, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Node ID:"
        '
        'LblNodeid
        '
        Me.LblNodeid.Location = New System.Drawing.Point(105, 40)
        Me.LblNodeid.Size = New System.Drawing.Size(325, 18)
        Me.LblNodeid.Name = "LblNodeid"
        Me.LblNodeid.TabIndex = 21
        Me.LblNodeid.AutoEllipsis = True
        '
        'LabelManufacturer
        '
        Me.LabelManufacturer.Location = New System.Drawing.Point(8, 60)
        Me.LabelManufacturer.Size = New System.Drawing.Size(95, 18)
        Me.LabelManufacturer.Name = "LabelManufacturer"
        Me.LabelManufacturer.TabIndex = 22
        Me.LabelManufacturer.Text = "Manufacturer:"
        '
        'LblManufacturer
        '
        Me.LblManufacturer.Location = New System.Drawing.Point(105, 60)
        Me.LblManufacturer.Size = New System.Drawing.Size(325, 18)
        Me.LblManufacturer.Name = "LblManufacturer"
        Me.LblManufacturer.TabIndex = 23
        Me.LblManufacturer.AutoEllipsis = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Size = New System.Drawing.Size(95, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Version:"
        '
        'LblVersion
        '
        Me.LblVersion.Location = New System.Drawing.Point(105, 80)
        Me.LblVersion.Size = New System.Drawing.Size(325, 18)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.TabIndex = 25
        Me.LblVersion.AutoEllipsis = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 100)
        Me.Label5.Size = New System.Drawing.Size(95, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Speed:"
        '
        'LblSpeed
        '
        Me.LblSpeed.Location = New System.Drawing.Point(105, 100)
        Me.LblSpeed.Size = New System.Drawing.Size(325, 18)
        Me.LblSpeed.Name = "LblSpeed"
        Me.LblSpeed.TabIndex = 27
        Me.LblSpeed.AutoEllipsis = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 120)
        Me.Label7.Size = New System.Drawing.Size(95, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Library:"
        '
        'LblLibrary
        '
        Me.LblLibrary.Location = New System.Drawing.Point(105, 120)
        Me.LblLibrary.Size = New System.Drawing.Size(325, 18)
        Me.LblLibrary.Name = "LblLibrary"
        Me.LblLibrary.TabIndex = 29
        Me.LblLibrary.AutoEllipsis = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 140)
        Me.Label8.Size = New System.Drawing.Size(95, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Neighbors:"
        '
        'LblNeighbors
        '
        Me.LblNeighbors.Location = New System.Drawing.Point(105, 140)
        Me.LblNeighbors.Size = New System.Drawing.Size(325, 18)
        Me.LblNeighbors.Name = "LblNeighbors"
        Me.LblNeighbors.TabIndex = 31
        Me.LblNeighbors.AutoEllipsis = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 160)
        Me.Label6.Size = New System.Drawing.Size(120, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Command Classes:"
        '
        'TxtClasses
        '
        Me.TxtClasses.Location = New System.Drawing.Point(8, 179)
        Me.TxtClasses.Size = New System.Drawing.Size(424, 28)
        Me.TxtClasses.Name = "TxtClasses"
        Me.TxtClasses.TabIndex = 33
        Me.TxtClasses.Multiline = True
        Me.TxtClasses.ReadOnly = True
        Me.TxtClasses.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.TabIndex = 34
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        '
        'FrmMain
        '
        Me.ClientSize = New System.Drawing.Size(1184, 761)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Z-Seer+"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GrpDetails.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
