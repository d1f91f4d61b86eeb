Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors

Partial Class frmMainReader
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainReader))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReaderConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileNameFormat2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LabelFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PinkTagToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YellowTagToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DelayTimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DispayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BatchNumberPollingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RescanTimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SyncARGTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WebServiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.URLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UserNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NetworkDomainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckNavisionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.lblIPAddress = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblComputerName = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblDeviceName1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt01 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt11 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt21 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt31 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblDeviceName2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt02 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt12 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt22 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAnt32 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSQLServer = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSQLDatabase = New System.Windows.Forms.ToolStripStatusLabel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblImportStatus = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.lblExit = New Infragistics.Win.Misc.UltraLabel
        Me.lblEntry = New Infragistics.Win.Misc.UltraLabel
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.lblStatus = New Infragistics.Win.Misc.UltraLabel
        Me.dg = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.DelayTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SetupToolStripMenuItem, Me.ToolToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1202, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReaderConfigurationToolStripMenuItem, Me.DatabaseToolStripMenuItem, Me.ImportFileToolStripMenuItem, Me.LabelFormatToolStripMenuItem, Me.ModeToolStripMenuItem, Me.DelayTimerToolStripMenuItem, Me.WebServiceToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.SetupToolStripMenuItem.Text = "&Setup"
        '
        'ReaderConfigurationToolStripMenuItem
        '
        Me.ReaderConfigurationToolStripMenuItem.Name = "ReaderConfigurationToolStripMenuItem"
        Me.ReaderConfigurationToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ReaderConfigurationToolStripMenuItem.Text = "Configure Readers"
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        Me.DatabaseToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.DatabaseToolStripMenuItem.Text = "&Database"
        '
        'ImportFileToolStripMenuItem
        '
        Me.ImportFileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PathToolStripMenuItem, Me.FileNameToolStripMenuItem, Me.FileNameFormat2ToolStripMenuItem})
        Me.ImportFileToolStripMenuItem.Name = "ImportFileToolStripMenuItem"
        Me.ImportFileToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ImportFileToolStripMenuItem.Text = "Import File"
        '
        'PathToolStripMenuItem
        '
        Me.PathToolStripMenuItem.Name = "PathToolStripMenuItem"
        Me.PathToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.PathToolStripMenuItem.Text = "Path"
        '
        'FileNameToolStripMenuItem
        '
        Me.FileNameToolStripMenuItem.Name = "FileNameToolStripMenuItem"
        Me.FileNameToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.FileNameToolStripMenuItem.Text = "File Name For Pink Label"
        '
        'FileNameFormat2ToolStripMenuItem
        '
        Me.FileNameFormat2ToolStripMenuItem.Name = "FileNameFormat2ToolStripMenuItem"
        Me.FileNameFormat2ToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.FileNameFormat2ToolStripMenuItem.Text = "File Name For Yellow Label"
        '
        'LabelFormatToolStripMenuItem
        '
        Me.LabelFormatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PinkTagToolStripMenuItem, Me.YellowTagToolStripMenuItem})
        Me.LabelFormatToolStripMenuItem.Name = "LabelFormatToolStripMenuItem"
        Me.LabelFormatToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.LabelFormatToolStripMenuItem.Text = "Label File"
        '
        'PinkTagToolStripMenuItem
        '
        Me.PinkTagToolStripMenuItem.Name = "PinkTagToolStripMenuItem"
        Me.PinkTagToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.PinkTagToolStripMenuItem.Text = "Pink Tag"
        '
        'YellowTagToolStripMenuItem
        '
        Me.YellowTagToolStripMenuItem.Name = "YellowTagToolStripMenuItem"
        Me.YellowTagToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.YellowTagToolStripMenuItem.Text = "Yellow Tag"
        '
        'ModeToolStripMenuItem
        '
        Me.ModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserToolStripMenuItem})
        Me.ModeToolStripMenuItem.Name = "ModeToolStripMenuItem"
        Me.ModeToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ModeToolStripMenuItem.Text = "Mode"
        Me.ModeToolStripMenuItem.Visible = False
        '
        'UserToolStripMenuItem
        '
        Me.UserToolStripMenuItem.Name = "UserToolStripMenuItem"
        Me.UserToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.UserToolStripMenuItem.Text = "User"
        '
        'DelayTimerToolStripMenuItem
        '
        Me.DelayTimerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DispayToolStripMenuItem, Me.BatchNumberPollingToolStripMenuItem, Me.RescanTimerToolStripMenuItem, Me.SyncARGTToolStripMenuItem, Me.DelayTimeToolStripMenuItem})
        Me.DelayTimerToolStripMenuItem.Name = "DelayTimerToolStripMenuItem"
        Me.DelayTimerToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.DelayTimerToolStripMenuItem.Text = "Timers"
        '
        'DispayToolStripMenuItem
        '
        Me.DispayToolStripMenuItem.Name = "DispayToolStripMenuItem"
        Me.DispayToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.DispayToolStripMenuItem.Text = "System Check"
        '
        'BatchNumberPollingToolStripMenuItem
        '
        Me.BatchNumberPollingToolStripMenuItem.Name = "BatchNumberPollingToolStripMenuItem"
        Me.BatchNumberPollingToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.BatchNumberPollingToolStripMenuItem.Text = "Batch Number Polling"
        '
        'RescanTimerToolStripMenuItem
        '
        Me.RescanTimerToolStripMenuItem.Name = "RescanTimerToolStripMenuItem"
        Me.RescanTimerToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.RescanTimerToolStripMenuItem.Text = "Rescan Timer"
        '
        'SyncARGTToolStripMenuItem
        '
        Me.SyncARGTToolStripMenuItem.Name = "SyncARGTToolStripMenuItem"
        Me.SyncARGTToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.SyncARGTToolStripMenuItem.Text = "Sync ARGT"
        '
        'WebServiceToolStripMenuItem
        '
        Me.WebServiceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.URLToolStripMenuItem, Me.UserNameToolStripMenuItem, Me.PasswordToolStripMenuItem, Me.NetworkDomainToolStripMenuItem})
        Me.WebServiceToolStripMenuItem.Name = "WebServiceToolStripMenuItem"
        Me.WebServiceToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.WebServiceToolStripMenuItem.Text = "Web Service"
        '
        'URLToolStripMenuItem
        '
        Me.URLToolStripMenuItem.Name = "URLToolStripMenuItem"
        Me.URLToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.URLToolStripMenuItem.Text = "URL"
        '
        'UserNameToolStripMenuItem
        '
        Me.UserNameToolStripMenuItem.Name = "UserNameToolStripMenuItem"
        Me.UserNameToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.UserNameToolStripMenuItem.Text = "User Name"
        '
        'PasswordToolStripMenuItem
        '
        Me.PasswordToolStripMenuItem.Name = "PasswordToolStripMenuItem"
        Me.PasswordToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.PasswordToolStripMenuItem.Text = "Password"
        '
        'NetworkDomainToolStripMenuItem
        '
        Me.NetworkDomainToolStripMenuItem.Name = "NetworkDomainToolStripMenuItem"
        Me.NetworkDomainToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.NetworkDomainToolStripMenuItem.Text = "Network Domain"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckNavisionToolStripMenuItem})
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.ToolToolStripMenuItem.Text = "Tool"
        '
        'CheckNavisionToolStripMenuItem
        '
        Me.CheckNavisionToolStripMenuItem.Name = "CheckNavisionToolStripMenuItem"
        Me.CheckNavisionToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.CheckNavisionToolStripMenuItem.Text = "Check Navision"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblIPAddress, Me.lblComputerName, Me.lblDeviceName1, Me.lblAnt01, Me.lblAnt11, Me.lblAnt21, Me.lblAnt31, Me.lblDeviceName2, Me.lblAnt02, Me.lblAnt12, Me.lblAnt22, Me.lblAnt32, Me.lblSQLServer, Me.lblSQLDatabase})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 706)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1202, 24)
        Me.StatusStrip.TabIndex = 9
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'lblIPAddress
        '
        Me.lblIPAddress.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblIPAddress.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(66, 19)
        Me.lblIPAddress.Text = "IP Address"
        '
        'lblComputerName
        '
        Me.lblComputerName.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblComputerName.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblComputerName.Name = "lblComputerName"
        Me.lblComputerName.Size = New System.Drawing.Size(97, 19)
        Me.lblComputerName.Text = "ComputerName"
        '
        'lblDeviceName1
        '
        Me.lblDeviceName1.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDeviceName1.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblDeviceName1.Name = "lblDeviceName1"
        Me.lblDeviceName1.Size = New System.Drawing.Size(78, 19)
        Me.lblDeviceName1.Text = "DeviceName"
        '
        'lblAnt01
        '
        Me.lblAnt01.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt01.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt01.Name = "lblAnt01"
        Me.lblAnt01.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt01.Text = "Ant0"
        '
        'lblAnt11
        '
        Me.lblAnt11.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt11.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt11.Name = "lblAnt11"
        Me.lblAnt11.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt11.Text = "Ant1"
        '
        'lblAnt21
        '
        Me.lblAnt21.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt21.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt21.Name = "lblAnt21"
        Me.lblAnt21.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt21.Text = "Ant2"
        '
        'lblAnt31
        '
        Me.lblAnt31.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt31.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt31.Name = "lblAnt31"
        Me.lblAnt31.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt31.Text = "Ant3"
        '
        'lblDeviceName2
        '
        Me.lblDeviceName2.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDeviceName2.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblDeviceName2.Name = "lblDeviceName2"
        Me.lblDeviceName2.Size = New System.Drawing.Size(78, 19)
        Me.lblDeviceName2.Text = "DeviceName"
        '
        'lblAnt02
        '
        Me.lblAnt02.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt02.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt02.Name = "lblAnt02"
        Me.lblAnt02.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt02.Text = "Ant0"
        '
        'lblAnt12
        '
        Me.lblAnt12.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt12.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt12.Name = "lblAnt12"
        Me.lblAnt12.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt12.Text = "Ant1"
        '
        'lblAnt22
        '
        Me.lblAnt22.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt22.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt22.Name = "lblAnt22"
        Me.lblAnt22.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt22.Text = "Ant2"
        '
        'lblAnt32
        '
        Me.lblAnt32.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblAnt32.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblAnt32.Name = "lblAnt32"
        Me.lblAnt32.Size = New System.Drawing.Size(36, 19)
        Me.lblAnt32.Text = "Ant3"
        '
        'lblSQLServer
        '
        Me.lblSQLServer.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSQLServer.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblSQLServer.Name = "lblSQLServer"
        Me.lblSQLServer.Size = New System.Drawing.Size(64, 19)
        Me.lblSQLServer.Text = "SQLServer"
        '
        'lblSQLDatabase
        '
        Me.lblSQLDatabase.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSQLDatabase.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblSQLDatabase.Name = "lblSQLDatabase"
        Me.lblSQLDatabase.Size = New System.Drawing.Size(80, 19)
        Me.lblSQLDatabase.Text = "SQLDatabase"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1202, 682)
        Me.SplitContainer1.SplitterDistance = 253
        Me.SplitContainer1.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblImportStatus)
        Me.GroupBox1.Controls.Add(Me.UltraLabel2)
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Controls.Add(Me.lblExit)
        Me.GroupBox1.Controls.Add(Me.lblEntry)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(243, 151)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Photocell"
        '
        'lblImportStatus
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblImportStatus.Appearance = Appearance1
        Me.lblImportStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportStatus.Location = New System.Drawing.Point(7, 113)
        Me.lblImportStatus.Name = "lblImportStatus"
        Me.lblImportStatus.Size = New System.Drawing.Size(230, 32)
        Me.lblImportStatus.TabIndex = 5
        '
        'UltraLabel2
        '
        Appearance2.TextHAlignAsString = "Left"
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance2
        Me.UltraLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel2.Location = New System.Drawing.Point(6, 57)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(59, 32)
        Me.UltraLabel2.TabIndex = 4
        Me.UltraLabel2.Text = "Exit :"
        '
        'UltraLabel1
        '
        Appearance3.TextHAlignAsString = "Left"
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance3
        Me.UltraLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(6, 19)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(59, 32)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Entry :"
        '
        'lblExit
        '
        Appearance4.TextHAlignAsString = "Left"
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblExit.Appearance = Appearance4
        Me.lblExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExit.Location = New System.Drawing.Point(71, 57)
        Me.lblExit.Name = "lblExit"
        Me.lblExit.Size = New System.Drawing.Size(166, 32)
        Me.lblExit.TabIndex = 2
        Me.lblExit.Text = "Initialising..."
        '
        'lblEntry
        '
        Appearance5.TextHAlignAsString = "Left"
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblEntry.Appearance = Appearance5
        Me.lblEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntry.Location = New System.Drawing.Point(71, 19)
        Me.lblEntry.Name = "lblEntry"
        Me.lblEntry.Size = New System.Drawing.Size(166, 32)
        Me.lblEntry.TabIndex = 1
        Me.lblEntry.Text = "Initialising..."
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblStatus)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dg)
        Me.SplitContainer2.Size = New System.Drawing.Size(941, 678)
        Me.SplitContainer2.SplitterDistance = 59
        Me.SplitContainer2.TabIndex = 7
        '
        'lblStatus
        '
        Appearance6.TextHAlignAsString = "Left"
        Appearance6.TextVAlignAsString = "Middle"
        Me.lblStatus.Appearance = Appearance6
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(939, 57)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "UltraLabel1"
        '
        'dg
        '
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dg.DisplayLayout.Appearance = Appearance7
        Me.dg.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.dg.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dg.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.dg.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dg.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance9
        Me.dg.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dg.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.dg.DisplayLayout.MaxColScrollRegions = 1
        Me.dg.DisplayLayout.MaxRowScrollRegions = 1
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dg.DisplayLayout.Override.ActiveCellAppearance = Appearance11
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dg.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.dg.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dg.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Me.dg.DisplayLayout.Override.CardAreaAppearance = Appearance13
        Appearance14.BorderColor = System.Drawing.Color.Silver
        Appearance14.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dg.DisplayLayout.Override.CellAppearance = Appearance14
        Me.dg.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dg.DisplayLayout.Override.CellPadding = 0
        Appearance15.BackColor = System.Drawing.SystemColors.Control
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.dg.DisplayLayout.Override.GroupByRowAppearance = Appearance15
        Appearance16.TextHAlignAsString = "Left"
        Me.dg.DisplayLayout.Override.HeaderAppearance = Appearance16
        Me.dg.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dg.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.Color.Silver
        Me.dg.DisplayLayout.Override.RowAppearance = Appearance17
        Me.dg.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dg.DisplayLayout.Override.TemplateAddRowAppearance = Appearance18
        Me.dg.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dg.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 0)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(939, 613)
        Me.dg.TabIndex = 0
        Me.dg.Text = "UltraGrid1"
        '
        'DelayTimeToolStripMenuItem
        '
        Me.DelayTimeToolStripMenuItem.Name = "DelayTimeToolStripMenuItem"
        Me.DelayTimeToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.DelayTimeToolStripMenuItem.Text = "Delay Time"
        '
        'frmMainReader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1202, 730)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMainReader"
        Me.Text = "Knocking Box"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
