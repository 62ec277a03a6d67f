#Region " Imports "

Imports System.Data.OleDb
Imports System.ComponentModel

#End Region
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.mnPrint = New System.Windows.Forms.MenuItem
        Me.mnFilter = New System.Windows.Forms.MenuItem
        Me.mnFont = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnRelation = New System.Windows.Forms.MenuItem
        Me.mnCmd = New System.Windows.Forms.MenuItem
        Me.mnConvert = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItemOracleView = New System.Windows.Forms.MenuItem
        Me.mnuCreateTable = New System.Windows.Forms.MenuItem
        Me.mnuDeleteTable = New System.Windows.Forms.MenuItem
        Me.MenuItem37 = New System.Windows.Forms.MenuItem
        Me.mnuCreateView = New System.Windows.Forms.MenuItem
        Me.mnuDeleteView = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.mnuCreateProc = New System.Windows.Forms.MenuItem
        Me.mnuDeleteProc = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.mnuCreateFunction = New System.Windows.Forms.MenuItem
        Me.mnuDeleteFunction = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.mnuCreatePackage = New System.Windows.Forms.MenuItem
        Me.mnuDeletePackage = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.mnuCreateTrigger = New System.Windows.Forms.MenuItem
        Me.mnuDeleteTrigger = New System.Windows.Forms.MenuItem
        Me.MenuItem45 = New System.Windows.Forms.MenuItem
        Me.mnuCreateSequence = New System.Windows.Forms.MenuItem
        Me.mnuDeleteSequence = New System.Windows.Forms.MenuItem
        Me.MenuItem44 = New System.Windows.Forms.MenuItem
        Me.mnuCreateType = New System.Windows.Forms.MenuItem
        Me.mnuDeleteType = New System.Windows.Forms.MenuItem
        Me.mnuDesignTable = New System.Windows.Forms.MenuItem
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.pnlNavigate = New System.Windows.Forms.Panel
        Me.tbxRowID = New System.Windows.Forms.TextBox
        Me.btnNavigateTop = New Dranelix.XPButton
        Me.btnNavigateUp = New Dranelix.XPButton
        Me.btnNavigateDn = New Dranelix.XPButton
        Me.btnNavigateBtn = New Dranelix.XPButton
        Me.lblNavigate = New System.Windows.Forms.Label
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlScript = New System.Windows.Forms.Panel
        Me.btnScript = New Dranelix.XPButton
        Me.lblScript = New System.Windows.Forms.Label
        Me.rchScript = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.tvwData = New System.Windows.Forms.TreeView
        Me.imgTreeList = New System.Windows.Forms.ImageList(Me._components)
        Me.imgList = New System.Windows.Forms.ImageList(Me._components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.SeprtrA = New System.Windows.Forms.ProgressBar
        Me.btnConnect = New System.Windows.Forms.PictureBox
        Me.btnTblDesign = New System.Windows.Forms.PictureBox
        Me.btnPrint = New System.Windows.Forms.PictureBox
        Me.btnFilter = New System.Windows.Forms.PictureBox
        Me.btnFont = New System.Windows.Forms.PictureBox
        Me.btnRship = New System.Windows.Forms.PictureBox
        Me.btnCmd = New System.Windows.Forms.PictureBox
        Me.btnConvert = New System.Windows.Forms.PictureBox
        Me.prgrBar = New System.Windows.Forms.ProgressBar
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblPrg = New System.Windows.Forms.Label
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.BtnTips = New System.Windows.Forms.ToolTip(Me._components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.pnlLeft.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlNavigate.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlScript.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem15, Me.MenuItemOracleView})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem30, Me.MenuItem4, Me.MenuItem22, Me.mnPrint, Me.mnFilter, Me.mnFont, Me.MenuItem9, Me.mnRelation, Me.mnCmd, Me.mnConvert, Me.MenuItem13, Me.MenuItem14})
        Me.MenuItem1.RadioCheck = True
        Me.MenuItem1.Text = "Database"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 0
        Me.MenuItem30.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MenuItem30.Text = "Connect to Database"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MenuItem4.Text = "Refresh"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 2
        Me.MenuItem22.Text = "-"
        '
        'mnPrint
        '
        Me.mnPrint.Index = 3
        Me.mnPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnPrint.Text = "Print"
        '
        'mnFilter
        '
        Me.mnFilter.Index = 4
        Me.mnFilter.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnFilter.Text = "Filter records"
        '
        'mnFont
        '
        Me.mnFont.Index = 5
        Me.mnFont.Text = "Font"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 6
        Me.MenuItem9.Text = "-"
        '
        'mnRelation
        '
        Me.mnRelation.Index = 7
        Me.mnRelation.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.mnRelation.Text = "Relationships"
        '
        'mnCmd
        '
        Me.mnCmd.Index = 8
        Me.mnCmd.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftC
        Me.mnCmd.Text = "Command window"
        '
        'mnConvert
        '
        Me.mnConvert.Index = 9
        Me.mnConvert.Text = "Convert to"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 10
        Me.MenuItem13.Text = "-"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 11
        Me.MenuItem14.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.MenuItem14.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem18})
        Me.MenuItem2.Text = "Tools"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 0
        Me.MenuItem18.Text = "Options"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem7, Me.MenuItem6})
        Me.MenuItem3.Text = "Help"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuItem5.Text = "Help"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "About Dranelix"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 3
        Me.MenuItem15.Shortcut = System.Windows.Forms.Shortcut.CtrlF9
        Me.MenuItem15.Text = "Identify Secure Code"
        '
        'MenuItemOracleView
        '
        Me.MenuItemOracleView.Index = 4
        Me.MenuItemOracleView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateTable, Me.mnuDeleteTable, Me.MenuItem37, Me.mnuCreateView, Me.mnuDeleteView, Me.MenuItem40, Me.mnuCreateProc, Me.mnuDeleteProc, Me.MenuItem39, Me.mnuCreateFunction, Me.mnuDeleteFunction, Me.MenuItem43, Me.mnuCreatePackage, Me.mnuDeletePackage, Me.MenuItem46, Me.mnuCreateTrigger, Me.mnuDeleteTrigger, Me.MenuItem45, Me.mnuCreateSequence, Me.mnuDeleteSequence, Me.MenuItem44, Me.mnuCreateType, Me.mnuDeleteType, Me.mnuDesignTable})
        Me.MenuItemOracleView.Text = "OracleViews"
        Me.MenuItemOracleView.Visible = False
        '
        'mnuCreateTable
        '
        Me.mnuCreateTable.Index = 0
        Me.mnuCreateTable.Text = "Create Table"
        '
        'mnuDeleteTable
        '
        Me.mnuDeleteTable.Index = 1
        Me.mnuDeleteTable.Text = "Delete Table"
        '
        'MenuItem37
        '
        Me.MenuItem37.Index = 2
        Me.MenuItem37.Text = "-"
        '
        'mnuCreateView
        '
        Me.mnuCreateView.Index = 3
        Me.mnuCreateView.Text = "Create View"
        '
        'mnuDeleteView
        '
        Me.mnuDeleteView.Index = 4
        Me.mnuDeleteView.Text = "Delete View"
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 5
        Me.MenuItem40.Text = "-"
        '
        'mnuCreateProc
        '
        Me.mnuCreateProc.Index = 6
        Me.mnuCreateProc.Text = "Create Procedure"
        '
        'mnuDeleteProc
        '
        Me.mnuDeleteProc.Index = 7
        Me.mnuDeleteProc.Text = "Delete Procedure"
        '
        'MenuItem39
        '
        Me.MenuItem39.Index = 8
        Me.MenuItem39.Text = "-"
        '
        'mnuCreateFunction
        '
        Me.mnuCreateFunction.Index = 9
        Me.mnuCreateFunction.Text = "Create Function"
        '
        'mnuDeleteFunction
        '
        Me.mnuDeleteFunction.Index = 10
        Me.mnuDeleteFunction.Text = "Delete Function"
        '
        'MenuItem43
        '
        Me.MenuItem43.Index = 11
        Me.MenuItem43.Text = "-"
        '
        'mnuCreatePackage
        '
        Me.mnuCreatePackage.Index = 12
        Me.mnuCreatePackage.Text = "Create Package"
        '
        'mnuDeletePackage
        '
        Me.mnuDeletePackage.Index = 13
        Me.mnuDeletePackage.Text = "Delete Package"
        '
        'MenuItem46
        '
        Me.MenuItem46.Index = 14
        Me.MenuItem46.Text = "-"
        '
        'mnuCreateTrigger
        '
        Me.mnuCreateTrigger.Index = 15
        Me.mnuCreateTrigger.Text = "Create Trigger"
        '
        'mnuDeleteTrigger
        '
        Me.mnuDeleteTrigger.Index = 16
        Me.mnuDeleteTrigger.Text = "Delete Trigger"
        '
        'MenuItem45
        '
        Me.MenuItem45.Index = 17
        Me.MenuItem45.Text = "-"
        '
        'mnuCreateSequence
        '
        Me.mnuCreateSequence.Index = 18
        Me.mnuCreateSequence.Text = "Create Sequence"
        '
        'mnuDeleteSequence
        '
        Me.mnuDeleteSequence.Index = 19
        Me.mnuDeleteSequence.Text = "Delete Sequence"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 20
        Me.MenuItem44.Text = "-"
        '
        'mnuCreateType
        '
        Me.mnuCreateType.Index = 21
        Me.mnuCreateType.Text = "Create Type"
        '
        'mnuDeleteType
        '
        Me.mnuDeleteType.Index = 22
        Me.mnuDeleteType.Text = "Delete Type"
        '
        'mnuDesignTable
        '
        Me.mnuDesignTable.Index = 23
        Me.mnuDesignTable.Text = "Design Table"
        '
        'pnlLeft
        '
        Me.pnlLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLeft.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1, Me.Splitter1, Me.tvwData})
        Me.pnlLeft.Location = New System.Drawing.Point(0, 55)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(720, 301)
        Me.pnlLeft.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ItemSize = New System.Drawing.Size(20, 12)
        Me.TabControl1.Location = New System.Drawing.Point(173, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(20, 2)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(543, 297)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlNavigate, Me.DataGrid1})
        Me.TabPage1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TabPage1.Location = New System.Drawing.Point(4, 16)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(535, 277)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Data"
        '
        'pnlNavigate
        '
        Me.pnlNavigate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNavigate.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbxRowID, Me.btnNavigateTop, Me.btnNavigateUp, Me.btnNavigateDn, Me.btnNavigateBtn, Me.lblNavigate})
        Me.pnlNavigate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavigate.Location = New System.Drawing.Point(0, 261)
        Me.pnlNavigate.Name = "pnlNavigate"
        Me.pnlNavigate.Size = New System.Drawing.Size(535, 16)
        Me.pnlNavigate.TabIndex = 3
        Me.pnlNavigate.Visible = False
        '
        'tbxRowID
        '
        Me.tbxRowID.BackColor = System.Drawing.SystemColors.Info
        Me.tbxRowID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbxRowID.Dock = System.Windows.Forms.DockStyle.Right
        Me.tbxRowID.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxRowID.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.tbxRowID.Location = New System.Drawing.Point(391, 0)
        Me.tbxRowID.Name = "tbxRowID"
        Me.tbxRowID.ReadOnly = True
        Me.tbxRowID.Size = New System.Drawing.Size(140, 10)
        Me.tbxRowID.TabIndex = 5
        Me.tbxRowID.Text = ""
        '
        'btnNavigateTop
        '
        Me.btnNavigateTop.BackColor = System.Drawing.SystemColors.Window
        Me.btnNavigateTop.ButtonTipText = ""
        Me.btnNavigateTop.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNavigateTop.Font = New System.Drawing.Font("Wingdings 3", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnNavigateTop.Image = Nothing
        Me.btnNavigateTop.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnNavigateTop.Name = "btnNavigateTop"
        Me.btnNavigateTop.Size = New System.Drawing.Size(15, 13)
        Me.btnNavigateTop.TabIndex = 1
        Me.btnNavigateTop.Text = "|"
        '
        'btnNavigateUp
        '
        Me.btnNavigateUp.BackColor = System.Drawing.SystemColors.Window
        Me.btnNavigateUp.ButtonTipText = ""
        Me.btnNavigateUp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNavigateUp.Font = New System.Drawing.Font("Wingdings 3", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnNavigateUp.Image = Nothing
        Me.btnNavigateUp.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnNavigateUp.Location = New System.Drawing.Point(14, 0)
        Me.btnNavigateUp.Name = "btnNavigateUp"
        Me.btnNavigateUp.Size = New System.Drawing.Size(15, 13)
        Me.btnNavigateUp.TabIndex = 2
        Me.btnNavigateUp.Text = "p"
        '
        'btnNavigateDn
        '
        Me.btnNavigateDn.BackColor = System.Drawing.SystemColors.Window
        Me.btnNavigateDn.ButtonTipText = ""
        Me.btnNavigateDn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNavigateDn.Font = New System.Drawing.Font("Wingdings 3", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnNavigateDn.Image = Nothing
        Me.btnNavigateDn.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnNavigateDn.Location = New System.Drawing.Point(28, 0)
        Me.btnNavigateDn.Name = "btnNavigateDn"
        Me.btnNavigateDn.Size = New System.Drawing.Size(15, 13)
        Me.btnNavigateDn.TabIndex = 3
        Me.btnNavigateDn.Text = "q"
        '
        'btnNavigateBtn
        '
        Me.btnNavigateBtn.BackColor = System.Drawing.SystemColors.Window
        Me.btnNavigateBtn.ButtonTipText = ""
        Me.btnNavigateBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnNavigateBtn.Font = New System.Drawing.Font("Wingdings 3", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnNavigateBtn.Image = Nothing
        Me.btnNavigateBtn.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnNavigateBtn.Location = New System.Drawing.Point(42, 0)
        Me.btnNavigateBtn.Name = "btnNavigateBtn"
        Me.btnNavigateBtn.Size = New System.Drawing.Size(15, 13)
        Me.btnNavigateBtn.TabIndex = 4
        Me.btnNavigateBtn.Text = "}"
        '
        'lblNavigate
        '
        Me.lblNavigate.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblNavigate.Location = New System.Drawing.Point(60, 0)
        Me.lblNavigate.Name = "lblNavigate"
        Me.lblNavigate.TabIndex = 0
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.PreferredColumnWidth = 65
        Me.DataGrid1.PreferredRowHeight = 10
        Me.DataGrid1.RowHeaderWidth = 10
        Me.DataGrid1.Size = New System.Drawing.Size(535, 277)
        Me.DataGrid1.TabIndex = 2
        Me.DataGrid1.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlScript})
        Me.TabPage2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TabPage2.Location = New System.Drawing.Point(4, 16)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(535, 277)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Script"
        '
        'pnlScript
        '
        Me.pnlScript.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlScript.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnScript, Me.lblScript, Me.rchScript})
        Me.pnlScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScript.Name = "pnlScript"
        Me.pnlScript.Size = New System.Drawing.Size(535, 277)
        Me.pnlScript.TabIndex = 0
        Me.pnlScript.Visible = False
        '
        'btnScript
        '
        Me.btnScript.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScript.BackColor = System.Drawing.SystemColors.Window
        Me.btnScript.ButtonTipText = ""
        Me.btnScript.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnScript.Image = Nothing
        Me.btnScript.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnScript.Location = New System.Drawing.Point(475, 3)
        Me.btnScript.Name = "btnScript"
        Me.btnScript.Size = New System.Drawing.Size(47, 18)
        Me.btnScript.TabIndex = 3
        Me.btnScript.Text = "Save"
        Me.btnScript.Visible = False
        '
        'lblScript
        '
        Me.lblScript.BackColor = System.Drawing.Color.SlateBlue
        Me.lblScript.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblScript.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScript.ForeColor = System.Drawing.Color.LemonChiffon
        Me.lblScript.Name = "lblScript"
        Me.lblScript.Size = New System.Drawing.Size(531, 23)
        Me.lblScript.TabIndex = 2
        Me.lblScript.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'rchScript
        '
        Me.rchScript.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.rchScript.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.rchScript.Location = New System.Drawing.Point(0, 19)
        Me.rchScript.Name = "rchScript"
        Me.rchScript.Size = New System.Drawing.Size(531, 254)
        Me.rchScript.TabIndex = 1
        Me.rchScript.Text = ""
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(169, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 297)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'tvwData
        '
        Me.tvwData.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvwData.FullRowSelect = True
        Me.tvwData.ImageList = Me.imgTreeList
        Me.tvwData.Indent = 16
        Me.tvwData.Name = "tvwData"
        Me.tvwData.Size = New System.Drawing.Size(169, 297)
        Me.tvwData.TabIndex = 0
        '
        'imgTreeList
        '
        Me.imgTreeList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgTreeList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgTreeList.ImageStream = CType(resources.GetObject("imgTreeList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTreeList.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgList.ImageSize = New System.Drawing.Size(18, 18)
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FloralWhite
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.SeprtrA, Me.btnConnect, Me.btnTblDesign, Me.btnPrint, Me.btnFilter, Me.btnFont, Me.btnRship, Me.btnCmd, Me.btnConvert, Me.prgrBar})
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(723, 36)
        Me.pnlTop.TabIndex = 3
        '
        'SeprtrA
        '
        Me.SeprtrA.Location = New System.Drawing.Point(153, 5)
        Me.SeprtrA.Name = "SeprtrA"
        Me.SeprtrA.Size = New System.Drawing.Size(1, 23)
        Me.SeprtrA.TabIndex = 10
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(4, 4)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(26, 25)
        Me.btnConnect.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnConnect.TabIndex = 5
        Me.btnConnect.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnConnect, "Connect to Oracle database")
        '
        'btnTblDesign
        '
        Me.btnTblDesign.Location = New System.Drawing.Point(34, 4)
        Me.btnTblDesign.Name = "btnTblDesign"
        Me.btnTblDesign.Size = New System.Drawing.Size(26, 25)
        Me.btnTblDesign.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTblDesign.TabIndex = 6
        Me.btnTblDesign.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnTblDesign, "Table Design")
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(64, 4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(26, 25)
        Me.btnPrint.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnPrint, "Print")
        '
        'btnFilter
        '
        Me.btnFilter.Location = New System.Drawing.Point(94, 4)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(26, 25)
        Me.btnFilter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnFilter.TabIndex = 8
        Me.btnFilter.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnFilter, "Filter records")
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(124, 4)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(26, 25)
        Me.btnFont.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnFont.TabIndex = 9
        Me.btnFont.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnFont, "Font")
        '
        'btnRship
        '
        Me.btnRship.Location = New System.Drawing.Point(158, 4)
        Me.btnRship.Name = "btnRship"
        Me.btnRship.Size = New System.Drawing.Size(26, 25)
        Me.btnRship.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnRship.TabIndex = 10
        Me.btnRship.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnRship, "Relationships")
        '
        'btnCmd
        '
        Me.btnCmd.Location = New System.Drawing.Point(188, 4)
        Me.btnCmd.Name = "btnCmd"
        Me.btnCmd.Size = New System.Drawing.Size(26, 25)
        Me.btnCmd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnCmd.TabIndex = 11
        Me.btnCmd.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnCmd, "Command-line window")
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(218, 4)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(26, 25)
        Me.btnConvert.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnConvert.TabIndex = 12
        Me.btnConvert.TabStop = False
        Me.BtnTips.SetToolTip(Me.btnConvert, "Convert to")
        '
        'prgrBar
        '
        Me.prgrBar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.prgrBar.Location = New System.Drawing.Point(220, 7)
        Me.prgrBar.Name = "prgrBar"
        Me.prgrBar.Size = New System.Drawing.Size(491, 18)
        Me.prgrBar.Step = 1
        Me.prgrBar.TabIndex = 1
        Me.prgrBar.Visible = False
        '
        'dlgSave
        '
        Me.dlgSave.FileName = "doc1"
        '
        'lblSource
        '
        Me.lblSource.BackColor = System.Drawing.SystemColors.Control
        Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSource.Location = New System.Drawing.Point(2, 36)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(716, 15)
        Me.lblSource.TabIndex = 4
        '
        'lblPrg
        '
        Me.lblPrg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrg.BackColor = System.Drawing.Color.Transparent
        Me.lblPrg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrg.Location = New System.Drawing.Point(677, 11)
        Me.lblPrg.Name = "lblPrg"
        Me.lblPrg.Size = New System.Drawing.Size(33, 14)
        Me.lblPrg.TabIndex = 7
        Me.lblPrg.Visible = False
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Location = New System.Drawing.Point(739, 0)
        Me.PrintPreviewDialog1.MaximumSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Opacity = 1
        Me.PrintPreviewDialog1.TransparencyKey = System.Drawing.Color.Empty
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        '
        'PageSetupDialog1
        '
        Me.PageSetupDialog1.Document = Me.PrintDocument1
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(723, 361)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPrg, Me.lblSource, Me.pnlTop, Me.pnlLeft})
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dranelix - Oracle database browser"
        Me.pnlLeft.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlNavigate.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlScript.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
