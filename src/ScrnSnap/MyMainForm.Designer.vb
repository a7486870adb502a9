Option Strict Off
Option Explicit On
Namespace ScrnSnap
Partial Class MyMainForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        'Required by the Windows Form Designer
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MyMainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnSSFile = New System.Windows.Forms.MenuItem
        Me.mnSSSnapNow = New System.Windows.Forms.MenuItem
        Me.mnSSSnapAFT = New System.Windows.Forms.MenuItem
        Me.mnSSSeqSnapNow = New System.Windows.Forms.MenuItem
        Me.mnSSSeqSnapAFT = New System.Windows.Forms.MenuItem
        Me.mnSSDVarTimer = New System.Windows.Forms.MenuItem
        Me.mnSSDRangeTimer = New System.Windows.Forms.MenuItem
        Me.mnSSHotkeys = New System.Windows.Forms.MenuItem
        Me.mnSSProjStart = New System.Windows.Forms.MenuItem
        Me.mnSSExit = New System.Windows.Forms.MenuItem
        Me.mnSSEdit = New System.Windows.Forms.MenuItem
        Me.mnSSERganIn = New System.Windows.Forms.MenuItem
        Me.mnSSERganInAll = New System.Windows.Forms.MenuItem
        Me.mnSSERganOut = New System.Windows.Forms.MenuItem
        Me.mnSSERganOutAll = New System.Windows.Forms.MenuItem
        Me.mnSSERHoriMirror = New System.Windows.Forms.MenuItem
        Me.mnSSERVertMirror = New System.Windows.Forms.MenuItem
        Me.mnSSERVertMirrorItem0 = New System.Windows.Forms.MenuItem
        Me.mnSSERClearAll = New System.Windows.Forms.MenuItem
        Me.mnSSERClearSequence = New System.Windows.Forms.MenuItem
        Me.mnSSERSequenceAfterSnap = New System.Windows.Forms.MenuItem
        Me.mnSSEROptions = New System.Windows.Forms.MenuItem
        Me.mnSSOpts = New System.Windows.Forms.MenuItem
        Me.mnSSOSetFolder = New System.Windows.Forms.MenuItem
        Me.mnSSOConciseFileName = New System.Windows.Forms.MenuItem
        Me.mnSSOAutoIncr = New System.Windows.Forms.MenuItem
        Me.mnSSODPSpecialThin = New System.Windows.Forms.MenuItem
        Me.mnSSODSpecialCompact = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhere = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem0 = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem1 = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem2 = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem3 = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem3Sub0 = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem3Sub1 = New System.Windows.Forms.MenuItem
        Me.mnSSWhoWhereItem3Sub2 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem7 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem8 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem9 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem10 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem10Sub0 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem10Sub1 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem10Sub2 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem11 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem12 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem13 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem14 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem15 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem16 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem17 = New System.Windows.Forms.MenuItem
        Me.mnSSEROptionsItem18 = New System.Windows.Forms.MenuItem
        Me.mnSSHelp = New System.Windows.Forms.MenuItem
        Me.mnSSHelpItem0 = New System.Windows.Forms.MenuItem
        Me.mnSSHelpItem1 = New System.Windows.Forms.MenuItem
        Me.mnSSHelpItem2 = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpGrp1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.btnBrowseToFolder = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.cbOpts_SetFolderOnFileOpen = New System.Windows.Forms.CheckBox
        Me.cbOpts_DisplayError = New System.Windows.Forms.CheckBox
        Me.cbOpts_DisplayTrivia = New System.Windows.Forms.CheckBox
        Me.lblWhatsAppening = New System.Windows.Forms.Label
        Me.tpGrp2 = New System.Windows.Forms.TabPage
        Me.gFontSettings = New System.Windows.Forms.GroupBox
        Me.Panel_cbOpts_AutoIncrGap = New System.Windows.Forms.Panel
        Me.FlatComboBox1 = New CustomControls.FlatComboBox
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.rbOpts_AutoIncrOptAlpha = New System.Windows.Forms.RadioButton
        Me.rbOpts_AutoIncrOptNumAlpha = New System.Windows.Forms.RadioButton
        Me.rbOpts_AutoIncrOptNum = New System.Windows.Forms.RadioButton
        Me.tpGrp3 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.FlatComboBox2 = New System.Windows.Forms.ComboBox
        Me.tpSingleshot = New System.Windows.Forms.TabPage
        Me.gHotkeySettings = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.mnContext = New System.Windows.Forms.ContextMenu
        Me.mnCNewFile = New System.Windows.Forms.MenuItem
        Me.mnCReopenFile = New System.Windows.Forms.MenuItem
        Me.mnCPreview = New System.Windows.Forms.MenuItem
        Me.mnCExit = New System.Windows.Forms.MenuItem
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpGrp1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpGrp2.SuspendLayout()
        Me.gFontSettings.SuspendLayout()
        Me.Panel_cbOpts_AutoIncrGap.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGrp3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpSingleshot.SuspendLayout()
        Me.gHotkeySettings.SuspendLayout()
        Me.SuspendLayout()
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSFile, Me.mnSSEROptions, Me.mnSSHelp})
        Me.mnSSFile.Index = 0
        Me.mnSSFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSSnapNow, Me.mnSSSnapAFT, Me.mnSSSeqSnapNow, Me.mnSSSeqSnapAFT, Me.mnSSDVarTimer, Me.mnSSDRangeTimer, Me.mnSSHotkeys, Me.mnSSProjStart, Me.mnSSExit, Me.mnSSEdit, Me.mnSSERganIn, Me.mnSSERganInAll, Me.mnSSERganOut, Me.mnSSERganOutAll, Me.mnSSERHoriMirror, Me.mnSSERVertMirror, Me.mnSSERClearSequence, Me.mnSSERSequenceAfterSnap})
        Me.mnSSFile.Text = StringTable.GetString(5222)
        Me.mnSSSnapNow.Index = 0
        Me.mnSSSnapNow.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.mnSSSnapNow.Text = StringTable.GetString(5236)
        Me.mnSSSnapAFT.Index = 1
        Me.mnSSSnapAFT.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.mnSSSnapAFT.Text = StringTable.GetString(5276)
        Me.mnSSSeqSnapNow.Index = 2
        Me.mnSSSeqSnapNow.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.mnSSSeqSnapNow.Text = StringTable.GetString(5308)
        Me.mnSSSeqSnapAFT.Index = 3
        Me.mnSSSeqSnapAFT.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.mnSSSeqSnapAFT.Text = StringTable.GetString(5346)
        Me.mnSSDVarTimer.Index = 4
        Me.mnSSDVarTimer.Text = StringTable.GetString(5392)
        Me.mnSSDRangeTimer.Index = 5
        Me.mnSSDRangeTimer.Text = StringTable.GetString(5398)
        Me.mnSSHotkeys.Index = 6
        Me.mnSSHotkeys.Text = StringTable.GetString(5436)
        Me.mnSSProjStart.Index = 7
        Me.mnSSProjStart.Text = StringTable.GetString(5474)
        Me.mnSSExit.Index = 8
        Me.mnSSExit.Text = StringTable.GetString(5480)
        Me.mnSSEdit.Index = 9
        Me.mnSSEdit.Text = StringTable.GetString(5514)
        Me.mnSSERganIn.Index = 10
        Me.mnSSERganIn.Text = StringTable.GetString(5520)
        Me.mnSSERganInAll.Index = 11
        Me.mnSSERganInAll.Text = StringTable.GetString(5556)
        Me.mnSSERganOut.Index = 12
        Me.mnSSERganOut.Text = StringTable.GetString(5562)
        Me.mnSSERganOutAll.Index = 13
        Me.mnSSERganOutAll.Text = StringTable.GetString(5592)
        Me.mnSSERHoriMirror.Index = 14
        Me.mnSSERHoriMirror.Text = StringTable.GetString(5624)
        Me.mnSSERVertMirror.Index = 15
        Me.mnSSERVertMirror.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSERVertMirrorItem0, Me.mnSSERClearAll})
        Me.mnSSERVertMirror.Text = StringTable.GetString(5630)
        Me.mnSSERVertMirrorItem0.Checked = True
        Me.mnSSERVertMirrorItem0.Index = 0
        Me.mnSSERVertMirrorItem0.Text = StringTable.GetString(5650)
        Me.mnSSERClearAll.Index = 1
        Me.mnSSERClearAll.Text = StringTable.GetString(5668)
        Me.mnSSERClearSequence.Index = 16
        Me.mnSSERClearSequence.Text = StringTable.GetString(5684)
        Me.mnSSERSequenceAfterSnap.Index = 17
        Me.mnSSERSequenceAfterSnap.Text = StringTable.GetString(5690)
        Me.mnSSEROptions.Index = 1
        Me.mnSSEROptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSOpts, Me.mnSSOSetFolder, Me.mnSSOConciseFileName, Me.mnSSOAutoIncr, Me.mnSSODPSpecialThin, Me.mnSSODSpecialCompact, Me.mnSSWhoWhere, Me.mnSSEROptionsItem7, Me.mnSSEROptionsItem8, Me.mnSSEROptionsItem9, Me.mnSSEROptionsItem10, Me.mnSSEROptionsItem11, Me.mnSSEROptionsItem12, Me.mnSSEROptionsItem13, Me.mnSSEROptionsItem14, Me.mnSSEROptionsItem15, Me.mnSSEROptionsItem16, Me.mnSSEROptionsItem17, Me.mnSSEROptionsItem18})
        Me.mnSSEROptions.Text = StringTable.GetString(5702)
        Me.mnSSOpts.Index = 0
        Me.mnSSOpts.Text = StringTable.GetString(5724)
        Me.mnSSOSetFolder.Index = 1
        Me.mnSSOSetFolder.Text = StringTable.GetString(5754)
        Me.mnSSOConciseFileName.Index = 2
        Me.mnSSOConciseFileName.Text = StringTable.GetString(5790)
        Me.mnSSOAutoIncr.Index = 3
        Me.mnSSOAutoIncr.Text = StringTable.GetString(5824)
        Me.mnSSODPSpecialThin.Index = 4
        Me.mnSSODPSpecialThin.Text = StringTable.GetString(5882)
        Me.mnSSODSpecialCompact.Index = 5
        Me.mnSSODSpecialCompact.Text = StringTable.GetString(5948)
        Me.mnSSWhoWhere.Index = 6
        Me.mnSSWhoWhere.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSWhoWhereItem0, Me.mnSSWhoWhereItem1, Me.mnSSWhoWhereItem2, Me.mnSSWhoWhereItem3})
        Me.mnSSWhoWhere.Text = StringTable.GetString(5954)
        Me.mnSSWhoWhereItem0.Checked = True
        Me.mnSSWhoWhereItem0.Index = 0
        Me.mnSSWhoWhereItem0.Text = StringTable.GetString(5992)
        Me.mnSSWhoWhereItem1.Checked = True
        Me.mnSSWhoWhereItem1.Index = 1
        Me.mnSSWhoWhereItem1.Text = StringTable.GetString(6042)
        Me.mnSSWhoWhereItem2.Index = 2
        Me.mnSSWhoWhereItem2.Text = StringTable.GetString(6076)
        Me.mnSSWhoWhereItem3.Index = 3
        Me.mnSSWhoWhereItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSWhoWhereItem3Sub0, Me.mnSSWhoWhereItem3Sub1, Me.mnSSWhoWhereItem3Sub2})
        Me.mnSSWhoWhereItem3.Text = StringTable.GetString(6082)
        Me.mnSSWhoWhereItem3Sub0.Checked = True
        Me.mnSSWhoWhereItem3Sub0.Index = 0
        Me.mnSSWhoWhereItem3Sub0.Text = StringTable.GetString(6116)
        Me.mnSSWhoWhereItem3Sub1.Index = 1
        Me.mnSSWhoWhereItem3Sub1.Text = StringTable.GetString(6130)
        Me.mnSSWhoWhereItem3Sub2.Index = 2
        Me.mnSSWhoWhereItem3Sub2.Text = StringTable.GetString(6142)
        Me.mnSSEROptionsItem7.Index = 7
        Me.mnSSEROptionsItem7.Text = StringTable.GetString(6152)
        Me.mnSSEROptionsItem8.Index = 8
        Me.mnSSEROptionsItem8.Text = StringTable.GetString(6158)
        Me.mnSSEROptionsItem9.Index = 9
        Me.mnSSEROptionsItem9.Text = StringTable.GetString(6224)
        Me.mnSSEROptionsItem10.Index = 10
        Me.mnSSEROptionsItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSEROptionsItem10Sub0, Me.mnSSEROptionsItem10Sub1, Me.mnSSEROptionsItem10Sub2})
        Me.mnSSEROptionsItem10.Text = StringTable.GetString(6286)
        Me.mnSSEROptionsItem10Sub0.Index = 0
        Me.mnSSEROptionsItem10Sub0.Text = StringTable.GetString(6320)
        Me.mnSSEROptionsItem10Sub1.Index = 1
        Me.mnSSEROptionsItem10Sub1.Text = StringTable.GetString(6356)
        Me.mnSSEROptionsItem10Sub2.Index = 2
        Me.mnSSEROptionsItem10Sub2.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.mnSSEROptionsItem10Sub2.Text = StringTable.GetString(6362)
        Me.mnSSEROptionsItem11.Index = 11
        Me.mnSSEROptionsItem11.Text = StringTable.GetString(6386)
        Me.mnSSEROptionsItem12.Checked = True
        Me.mnSSEROptionsItem12.Index = 12
        Me.mnSSEROptionsItem12.Text = StringTable.GetString(6392)
        Me.mnSSEROptionsItem13.Checked = True
        Me.mnSSEROptionsItem13.Index = 13
        Me.mnSSEROptionsItem13.Text = StringTable.GetString(6426)
        Me.mnSSEROptionsItem14.Checked = True
        Me.mnSSEROptionsItem14.Index = 14
        Me.mnSSEROptionsItem14.Text = StringTable.GetString(6470)
        Me.mnSSEROptionsItem15.Index = 15
        Me.mnSSEROptionsItem15.Text = StringTable.GetString(6540)
        Me.mnSSEROptionsItem16.Index = 16
        Me.mnSSEROptionsItem16.Text = StringTable.GetString(6574)
        Me.mnSSEROptionsItem17.Index = 17
        Me.mnSSEROptionsItem17.Text = StringTable.GetString(6580)
        Me.mnSSEROptionsItem18.Index = 18
        Me.mnSSEROptionsItem18.Text = StringTable.GetString(6622)
        Me.mnSSHelp.Index = 2
        Me.mnSSHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnSSHelpItem0, Me.mnSSHelpItem1, Me.mnSSHelpItem2})
        Me.mnSSHelp.Text = StringTable.GetString(6662)
        Me.mnSSHelpItem0.Index = 0
        Me.mnSSHelpItem0.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnSSHelpItem0.Text = StringTable.GetString(6676)
        Me.mnSSHelpItem1.Index = 1
        Me.mnSSHelpItem1.Text = StringTable.GetString(6690)
        Me.mnSSHelpItem2.Index = 2
        Me.mnSSHelpItem2.Text = StringTable.GetString(6696)
        Me.StatusBar1.Location = New System.Drawing.Point(0, 138)
        Me.StatusBar1.Name = StringTable.GetString(6712)
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel2, Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(301, 22)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = StringTable.GetString(6736)
        Me.StatusBarPanel2.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanel2.Name = StringTable.GetString(6750)
        Me.StatusBarPanel2.Text = StringTable.GetString(6784)
        Me.StatusBarPanel2.Width = 27
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel1.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.StatusBarPanel1.Name = StringTable.GetString(6798)
        Me.StatusBarPanel1.Text = StringTable.GetString(6832)
        Me.StatusBarPanel1.Width = 29
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = StringTable.GetString(6842)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(301, 138)
        Me.TableLayoutPanel1.TabIndex = 1
        Me.TabControl1.Controls.Add(Me.tpGrp1)
        Me.TabControl1.Controls.Add(Me.tpGrp2)
        Me.TabControl1.Controls.Add(Me.tpGrp3)
        Me.TabControl1.Controls.Add(Me.tpSingleshot)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = StringTable.GetString(6880)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(295, 132)
        Me.TabControl1.TabIndex = 0
        Me.tpGrp1.BackColor = System.Drawing.Color.White
        Me.tpGrp1.Controls.Add(Me.GroupBox1)
        Me.tpGrp1.Location = New System.Drawing.Point(4, 22)
        Me.tpGrp1.Name = StringTable.GetString(6906)
        Me.tpGrp1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGrp1.Size = New System.Drawing.Size(287, 106)
        Me.tpGrp1.TabIndex = 0
        Me.tpGrp1.Text = StringTable.GetString(6926)
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.btnBrowseToFolder)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.cbOpts_SetFolderOnFileOpen)
        Me.GroupBox1.Controls.Add(Me.cbOpts_DisplayError)
        Me.GroupBox1.Controls.Add(Me.cbOpts_DisplayTrivia)
        Me.GroupBox1.Controls.Add(Me.lblWhatsAppening)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = StringTable.GetString(6954)
        Me.GroupBox1.Size = New System.Drawing.Size(281, 100)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = StringTable.GetString(6976)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(55, 37)
        Me.Label37.Name = StringTable.GetString(7010)
        Me.Label37.Size = New System.Drawing.Size(13, 13)
        Me.Label37.TabIndex = 22
        Me.Label37.Text = StringTable.GetString(7026)
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(125, 37)
        Me.Label36.Name = StringTable.GetString(7032)
        Me.Label36.Size = New System.Drawing.Size(13, 13)
        Me.Label36.TabIndex = 21
        Me.Label36.Text = StringTable.GetString(7048)
        Me.btnBrowseToFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseToFolder.Location = New System.Drawing.Point(201, 70)
        Me.btnBrowseToFolder.Name = StringTable.GetString(7054)
        Me.btnBrowseToFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseToFolder.TabIndex = 20
        Me.btnBrowseToFolder.Text = StringTable.GetString(7072)
        Me.btnBrowseToFolder.UseVisualStyleBackColor = True
        Me.ComboBox1.DropDownHeight = 100
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBox1.Font = New System.Drawing.Font(StringTable.GetString(7088), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.IntegralHeight = False
        Me.ComboBox1.Items.AddRange(New Object() {StringTable.GetString(7104), StringTable.GetString(7126), StringTable.GetString(7142), StringTable.GetString(7154), StringTable.GetString(7160), StringTable.GetString(7166), StringTable.GetString(7172), StringTable.GetString(7178), StringTable.GetString(7184), StringTable.GetString(7190), StringTable.GetString(7196), StringTable.GetString(7202), StringTable.GetString(7208), StringTable.GetString(7214), StringTable.GetString(7220), StringTable.GetString(7226), StringTable.GetString(7232), StringTable.GetString(7238), StringTable.GetString(7244), StringTable.GetString(7250), StringTable.GetString(7256), StringTable.GetString(7262), StringTable.GetString(7268), StringTable.GetString(7274), StringTable.GetString(7280), StringTable.GetString(7286), StringTable.GetString(7292), StringTable.GetString(7298), StringTable.GetString(7304)})
        Me.ComboBox1.Location = New System.Drawing.Point(8, 72)
        Me.ComboBox1.Name = StringTable.GetString(7310)
        Me.ComboBox1.Size = New System.Drawing.Size(187, 21)
        Me.ComboBox1.TabIndex = 19
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(5, 56)
        Me.Label23.Name = StringTable.GetString(7336)
        Me.Label23.Size = New System.Drawing.Size(28, 13)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = StringTable.GetString(7352)
        Me.cbOpts_SetFolderOnFileOpen.AutoSize = True
        Me.cbOpts_SetFolderOnFileOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbOpts_SetFolderOnFileOpen.Location = New System.Drawing.Point(74, 35)
        Me.cbOpts_SetFolderOnFileOpen.Name = StringTable.GetString(7364)
        Me.cbOpts_SetFolderOnFileOpen.Size = New System.Drawing.Size(63, 18)
        Me.cbOpts_SetFolderOnFileOpen.TabIndex = 17
        Me.cbOpts_SetFolderOnFileOpen.Text = StringTable.GetString(7382)
        Me.cbOpts_SetFolderOnFileOpen.UseVisualStyleBackColor = True
        Me.cbOpts_DisplayError.AutoSize = True
        Me.cbOpts_DisplayError.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbOpts_DisplayError.Location = New System.Drawing.Point(8, 35)
        Me.cbOpts_DisplayError.Name = StringTable.GetString(7396)
        Me.cbOpts_DisplayError.Size = New System.Drawing.Size(60, 18)
        Me.cbOpts_DisplayError.TabIndex = 16
        Me.cbOpts_DisplayError.Text = StringTable.GetString(7418)
        Me.cbOpts_DisplayError.UseVisualStyleBackColor = True
        Me.cbOpts_DisplayTrivia.AutoSize = True
        Me.cbOpts_DisplayTrivia.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbOpts_DisplayTrivia.Location = New System.Drawing.Point(143, 35)
        Me.cbOpts_DisplayTrivia.Name = StringTable.GetString(7430)
        Me.cbOpts_DisplayTrivia.Size = New System.Drawing.Size(52, 18)
        Me.cbOpts_DisplayTrivia.TabIndex = 15
        Me.cbOpts_DisplayTrivia.Text = StringTable.GetString(7450)
        Me.cbOpts_DisplayTrivia.UseVisualStyleBackColor = True
        Me.lblWhatsAppening.AutoSize = True
        Me.lblWhatsAppening.Location = New System.Drawing.Point(5, 18)
        Me.lblWhatsAppening.Name = StringTable.GetString(7460)
        Me.lblWhatsAppening.Size = New System.Drawing.Size(52, 13)
        Me.lblWhatsAppening.TabIndex = 14
        Me.lblWhatsAppening.Text = StringTable.GetString(7476)
        Me.tpGrp2.BackColor = System.Drawing.Color.White
        Me.tpGrp2.Controls.Add(Me.gFontSettings)
        Me.tpGrp2.Location = New System.Drawing.Point(4, 22)
        Me.tpGrp2.Name = StringTable.GetString(7500)
        Me.tpGrp2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGrp2.Size = New System.Drawing.Size(287, 119)
        Me.tpGrp2.TabIndex = 1
        Me.tpGrp2.Text = StringTable.GetString(7520)
        Me.gFontSettings.BackColor = System.Drawing.Color.White
        Me.gFontSettings.Controls.Add(Me.Panel_cbOpts_AutoIncrGap)
        Me.gFontSettings.Controls.Add(Me.rbOpts_AutoIncrOptAlpha)
        Me.gFontSettings.Controls.Add(Me.rbOpts_AutoIncrOptNumAlpha)
        Me.gFontSettings.Controls.Add(Me.rbOpts_AutoIncrOptNum)
        Me.gFontSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gFontSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gFontSettings.Location = New System.Drawing.Point(3, 3)
        Me.gFontSettings.Name = StringTable.GetString(7536)
        Me.gFontSettings.Size = New System.Drawing.Size(281, 113)
        Me.gFontSettings.TabIndex = 1
        Me.gFontSettings.TabStop = False
        Me.gFontSettings.Text = StringTable.GetString(7558)
        Me.Panel_cbOpts_AutoIncrGap.Controls.Add(Me.FlatComboBox1)
        Me.Panel_cbOpts_AutoIncrGap.Controls.Add(Me.NumericUpDown2)
        Me.Panel_cbOpts_AutoIncrGap.Controls.Add(Me.Label21)
        Me.Panel_cbOpts_AutoIncrGap.Controls.Add(Me.Label22)
        Me.Panel_cbOpts_AutoIncrGap.Location = New System.Drawing.Point(118, 10)
        Me.Panel_cbOpts_AutoIncrGap.Name = StringTable.GetString(7596)
        Me.Panel_cbOpts_AutoIncrGap.Size = New System.Drawing.Size(157, 84)
        Me.Panel_cbOpts_AutoIncrGap.TabIndex = 3
        Me.Panel_cbOpts_AutoIncrGap.Visible = False
        Me.FlatComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.FlatComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FlatComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FlatComboBox1.FormattingEnabled = True
        Me.FlatComboBox1.Items.AddRange(New Object() {StringTable.GetString(7612), StringTable.GetString(7626), StringTable.GetString(7636), StringTable.GetString(7652), StringTable.GetString(7664)})
        Me.FlatComboBox1.Location = New System.Drawing.Point(4, 18)
        Me.FlatComboBox1.SetItemValues(New String() {StringTable.GetString(7678), StringTable.GetString(7692), StringTable.GetString(7702), StringTable.GetString(7718), StringTable.GetString(7730)})
        Me.FlatComboBox1.Name = StringTable.GetString(7744)
        Me.FlatComboBox1.Size = New System.Drawing.Size(148, 21)
        Me.FlatComboBox1.TabIndex = 4
        Me.NumericUpDown2.Location = New System.Drawing.Point(4, 60)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = StringTable.GetString(7780)
        Me.NumericUpDown2.Size = New System.Drawing.Size(148, 20)
        Me.NumericUpDown2.TabIndex = 3
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(1, 42)
        Me.Label21.Name = StringTable.GetString(7812)
        Me.Label21.Size = New System.Drawing.Size(38, 13)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = StringTable.GetString(7828)
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(1, 1)
        Me.Label22.Name = StringTable.GetString(7844)
        Me.Label22.Size = New System.Drawing.Size(86, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = StringTable.GetString(7860)
        Me.rbOpts_AutoIncrOptAlpha.AutoSize = True
        Me.rbOpts_AutoIncrOptAlpha.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpts_AutoIncrOptAlpha.Location = New System.Drawing.Point(6, 70)
        Me.rbOpts_AutoIncrOptAlpha.Name = StringTable.GetString(7896)
        Me.rbOpts_AutoIncrOptAlpha.Size = New System.Drawing.Size(106, 18)
        Me.rbOpts_AutoIncrOptAlpha.TabIndex = 2
        Me.rbOpts_AutoIncrOptAlpha.Text = StringTable.GetString(7920)
        Me.rbOpts_AutoIncrOptAlpha.UseVisualStyleBackColor = True
        Me.rbOpts_AutoIncrOptNumAlpha.AutoSize = True
        Me.rbOpts_AutoIncrOptNumAlpha.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpts_AutoIncrOptNumAlpha.Location = New System.Drawing.Point(6, 46)
        Me.rbOpts_AutoIncrOptNumAlpha.Name = StringTable.GetString(7952)
        Me.rbOpts_AutoIncrOptNumAlpha.Size = New System.Drawing.Size(103, 18)
        Me.rbOpts_AutoIncrOptNumAlpha.TabIndex = 1
        Me.rbOpts_AutoIncrOptNumAlpha.Text = StringTable.GetString(7976)
        Me.rbOpts_AutoIncrOptNumAlpha.UseVisualStyleBackColor = True
        Me.rbOpts_AutoIncrOptNum.AutoSize = True
        Me.rbOpts_AutoIncrOptNum.Checked = True
        Me.rbOpts_AutoIncrOptNum.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpts_AutoIncrOptNum.Location = New System.Drawing.Point(6, 22)
        Me.rbOpts_AutoIncrOptNum.Name = StringTable.GetString(8006)
        Me.rbOpts_AutoIncrOptNum.Size = New System.Drawing.Size(84, 18)
        Me.rbOpts_AutoIncrOptNum.TabIndex = 0
        Me.rbOpts_AutoIncrOptNum.TabStop = True
        Me.rbOpts_AutoIncrOptNum.Text = StringTable.GetString(8030)
        Me.rbOpts_AutoIncrOptNum.UseVisualStyleBackColor = True
        Me.tpGrp3.BackColor = System.Drawing.Color.White
        Me.tpGrp3.Controls.Add(Me.GroupBox2)
        Me.tpGrp3.Location = New System.Drawing.Point(4, 22)
        Me.tpGrp3.Name = StringTable.GetString(8056)
        Me.tpGrp3.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGrp3.Size = New System.Drawing.Size(287, 119)
        Me.tpGrp3.TabIndex = 3
        Me.tpGrp3.Text = StringTable.GetString(8076)
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.Label39)
        Me.GroupBox2.Controls.Add(Me.FlatComboBox2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = StringTable.GetString(8104)
        Me.GroupBox2.Size = New System.Drawing.Size(281, 113)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = StringTable.GetString(8126)
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(44, 31)
        Me.Label39.Name = StringTable.GetString(8156)
        Me.Label39.Size = New System.Drawing.Size(64, 13)
        Me.Label39.TabIndex = 21
        Me.Label39.Text = StringTable.GetString(8172)
        Me.FlatComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FlatComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FlatComboBox2.FormattingEnabled = True
        Me.FlatComboBox2.Items.AddRange(New Object() {StringTable.GetString(8202), StringTable.GetString(8240), StringTable.GetString(8282), StringTable.GetString(8318), StringTable.GetString(8354), StringTable.GetString(8392), StringTable.GetString(8430)})
        Me.FlatComboBox2.Location = New System.Drawing.Point(47, 49)
        Me.FlatComboBox2.Name = StringTable.GetString(8468)
        Me.FlatComboBox2.Size = New System.Drawing.Size(187, 21)
        Me.FlatComboBox2.TabIndex = 20
        Me.tpSingleshot.BackColor = System.Drawing.Color.White
        Me.tpSingleshot.Controls.Add(Me.gHotkeySettings)
        Me.tpSingleshot.Location = New System.Drawing.Point(4, 22)
        Me.tpSingleshot.Name = StringTable.GetString(8498)
        Me.tpSingleshot.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSingleshot.Size = New System.Drawing.Size(287, 119)
        Me.tpSingleshot.TabIndex = 4
        Me.tpSingleshot.Text = StringTable.GetString(8518)
        Me.gHotkeySettings.BackColor = System.Drawing.Color.White
        Me.gHotkeySettings.Controls.Add(Me.TextBox1)
        Me.gHotkeySettings.Controls.Add(Me.Label38)
        Me.gHotkeySettings.Controls.Add(Me.TextBox5)
        Me.gHotkeySettings.Controls.Add(Me.Label2)
        Me.gHotkeySettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gHotkeySettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gHotkeySettings.Location = New System.Drawing.Point(3, 3)
        Me.gHotkeySettings.Name = StringTable.GetString(8540)
        Me.gHotkeySettings.Size = New System.Drawing.Size(281, 113)
        Me.gHotkeySettings.TabIndex = 3
        Me.gHotkeySettings.TabStop = False
        Me.gHotkeySettings.Text = StringTable.GetString(8562)
        Me.TextBox1.Location = New System.Drawing.Point(9, 72)
        Me.TextBox1.Name = StringTable.GetString(8592)
        Me.TextBox1.Size = New System.Drawing.Size(263, 20)
        Me.TextBox1.TabIndex = 24
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 56)
        Me.Label38.Name = StringTable.GetString(8622)
        Me.Label38.Size = New System.Drawing.Size(57, 13)
        Me.Label38.TabIndex = 23
        Me.Label38.Text = StringTable.GetString(8638)
        Me.TextBox5.BackColor = System.Drawing.Color.White
        Me.TextBox5.Location = New System.Drawing.Point(9, 33)
        Me.TextBox5.Name = StringTable.GetString(8662)
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(263, 20)
        Me.TextBox5.TabIndex = 22
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 17)
        Me.Label2.Name = StringTable.GetString(8690)
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = StringTable.GetString(8706)
        Me.mnContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnCNewFile, Me.mnCReopenFile, Me.mnCPreview, Me.mnCExit})
        Me.mnCNewFile.DefaultItem = True
        Me.mnCNewFile.Index = 0
        Me.mnCNewFile.Text = StringTable.GetString(8736)
        Me.mnCReopenFile.Index = 1
        Me.mnCReopenFile.Text = StringTable.GetString(8768)
        Me.mnCPreview.Index = 2
        Me.mnCPreview.Text = StringTable.GetString(8774)
        Me.mnCExit.Index = 3
        Me.mnCExit.Text = StringTable.GetString(8792)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 160)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject(StringTable.GetString(8804)), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(317, 220)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = StringTable.GetString(8828)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.GetString(8852)
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpGrp1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpGrp2.ResumeLayout(False)
        Me.gFontSettings.ResumeLayout(False)
        Me.gFontSettings.PerformLayout()
        Me.Panel_cbOpts_AutoIncrGap.ResumeLayout(False)
        Me.Panel_cbOpts_AutoIncrGap.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGrp3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpSingleshot.ResumeLayout(False)
        Me.gHotkeySettings.ResumeLayout(False)
        Me.gHotkeySettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
End Namespace
