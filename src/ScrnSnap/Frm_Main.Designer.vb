Namespace ScrnSnap
Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MNU_File = New System.Windows.Forms.MenuItem
        Me.MITEM_Capture = New System.Windows.Forms.MenuItem
        Me.MITEM_WorkingArea = New System.Windows.Forms.MenuItem
        Me.MITEM_WebCap = New System.Windows.Forms.MenuItem
        Me.MITEM_ObjCap = New System.Windows.Forms.MenuItem
        Me.MITEM_FixedRegn = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MITEM_SaveTo = New System.Windows.Forms.MenuItem
        Me.MITEM_SaveClip = New System.Windows.Forms.MenuItem
        Me.MITEM_ClearClip = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MITEM_UpldFTP = New System.Windows.Forms.MenuItem
        Me.MenuItem57 = New System.Windows.Forms.MenuItem
        Me.MITEM_RcntImgs = New System.Windows.Forms.MenuItem
        Me.MITEM_RcntUplds = New System.Windows.Forms.MenuItem
        Me.MenuItem49 = New System.Windows.Forms.MenuItem
        Me.MITEM_Lang = New System.Windows.Forms.MenuItem
        Me.MITEM_Automatic = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MITEM_English = New System.Windows.Forms.MenuItem
        Me.MITEM_Spanish = New System.Windows.Forms.MenuItem
        Me.MITEM_Turkish = New System.Windows.Forms.MenuItem
        Me.MITEM_Chinese = New System.Windows.Forms.MenuItem
        Me.MITEM_Korean = New System.Windows.Forms.MenuItem
        Me.MITEM_Russian = New System.Windows.Forms.MenuItem
        Me.MITEM_Greek = New System.Windows.Forms.MenuItem
        Me.MenuItem52 = New System.Windows.Forms.MenuItem
        Me.MITEM_Exit = New System.Windows.Forms.MenuItem
        Me.MNU_Settings = New System.Windows.Forms.MenuItem
        Me.MITEM_TopMost = New System.Windows.Forms.MenuItem
        Me.MITEM_ToTray = New System.Windows.Forms.MenuItem
        Me.MITEM_StrtMini = New System.Windows.Forms.MenuItem
        Me.MITEM_StrtWindows = New System.Windows.Forms.MenuItem
        Me.MITEM_ConfirmClose = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MITEM_LnchPaint = New System.Windows.Forms.MenuItem
        Me.MITEM_LnchRcnt = New System.Windows.Forms.MenuItem
        Me.MITEM_ToImgur = New System.Windows.Forms.MenuItem
        Me.MITEM_AutoUpld = New System.Windows.Forms.MenuItem
        Me.MITEM_URLType = New System.Windows.Forms.MenuItem
        Me.MITEM_DirectLink = New System.Windows.Forms.MenuItem
        Me.MITEM_ShareLink = New System.Windows.Forms.MenuItem
        Me.MITEM_BBCode = New System.Windows.Forms.MenuItem
        Me.MITEM_Markdown = New System.Windows.Forms.MenuItem
        Me.MITEM_ToCntxtMnu = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.MITEM_UpldNow = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MITEM_AutoSveImg = New System.Windows.Forms.MenuItem
        Me.MITEM_PlySnd = New System.Windows.Forms.MenuItem
        Me.MITEM_ViewPath = New System.Windows.Forms.MenuItem
        Me.MITEM_CpyPath = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MITEM_UseDly = New System.Windows.Forms.MenuItem
        Me.MITEM_CapDly = New System.Windows.Forms.MenuItem
        Me.MNU_Help = New System.Windows.Forms.MenuItem
        Me.MITEM_About = New System.Windows.Forms.MenuItem
        Me.MITEM_Thanks = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.MITEM_Changelog = New System.Windows.Forms.MenuItem
        Me.MITEM_Readme = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.SB_PathPanel = New System.Windows.Forms.StatusBarPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.MyTabControl = New System.Windows.Forms.TabControl
        Me.TAB_KeySettings = New System.Windows.Forms.TabPage
        Me.GB_HotkeySettings = New System.Windows.Forms.GroupBox
        Me.LBL_PlusSign1 = New System.Windows.Forms.Label
        Me.LBL_PlusSign2 = New System.Windows.Forms.Label
        Me.BTN_Reset = New System.Windows.Forms.Button
        Me.CMB_KeyList = New System.Windows.Forms.ComboBox
        Me.LBL_Key = New System.Windows.Forms.Label
        Me.CB_Shift = New System.Windows.Forms.CheckBox
        Me.CB_Ctrl = New System.Windows.Forms.CheckBox
        Me.CB_Alt = New System.Windows.Forms.CheckBox
        Me.LBL_Modifiers = New System.Windows.Forms.Label
        Me.TAB_Region = New System.Windows.Forms.TabPage
        Me.GB_RegionToCapture = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CMB_ColorList = New ScrnSnap.ColorComboBox
        Me.NUD_Width = New System.Windows.Forms.NumericUpDown
        Me.LBL_Width = New System.Windows.Forms.Label
        Me.LBL_RectColor = New System.Windows.Forms.Label
        Me.RB_CustomCapture = New System.Windows.Forms.RadioButton
        Me.RB_ActiveWindow = New System.Windows.Forms.RadioButton
        Me.RB_FullScreen = New System.Windows.Forms.RadioButton
        Me.TAB_ImageFormat = New System.Windows.Forms.TabPage
        Me.GB_SaveImageAs = New System.Windows.Forms.GroupBox
        Me.LBL_ImageFilter = New System.Windows.Forms.Label
        Me.CMB_ImageFormat = New System.Windows.Forms.ComboBox
        Me.TAB_FilePath = New System.Windows.Forms.TabPage
        Me.GB_SaveImageTo = New System.Windows.Forms.GroupBox
        Me.TB_FileName = New System.Windows.Forms.TextBox
        Me.LBL_FileName = New System.Windows.Forms.Label
        Me.TB_FilePath = New System.Windows.Forms.TextBox
        Me.LBL_PathToSave = New System.Windows.Forms.Label
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.CMNU_CaptureScrn = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.CMNU_Restore = New System.Windows.Forms.MenuItem
        Me.CMNU_Exit = New System.Windows.Forms.MenuItem
        CType(Me.SB_PathPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MyTabControl.SuspendLayout()
        Me.TAB_KeySettings.SuspendLayout()
        Me.GB_HotkeySettings.SuspendLayout()
        Me.TAB_Region.SuspendLayout()
        Me.GB_RegionToCapture.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.NUD_Width, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_ImageFormat.SuspendLayout()
        Me.GB_SaveImageAs.SuspendLayout()
        Me.TAB_FilePath.SuspendLayout()
        Me.GB_SaveImageTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MNU_File, Me.MNU_Settings, Me.MNU_Help})
        '
        'MNU_File
        '
        Me.MNU_File.Index = 0
        Me.MNU_File.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MITEM_Capture, Me.MITEM_WorkingArea, Me.MITEM_WebCap, Me.MITEM_ObjCap, Me.MITEM_FixedRegn, Me.MenuItem5, Me.MITEM_SaveTo, Me.MITEM_SaveClip, Me.MITEM_ClearClip, Me.MenuItem25, Me.MITEM_UpldFTP, Me.MenuItem57, Me.MITEM_RcntImgs, Me.MITEM_RcntUplds, Me.MenuItem49, Me.MITEM_Lang, Me.MenuItem52, Me.MITEM_Exit})
        Me.MNU_File.Text = "&File"
        '
        'MITEM_Capture
        '
        Me.MITEM_Capture.Index = 0
        Me.MITEM_Capture.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.MITEM_Capture.Text = "Capture Screenshot"
        '
        'MITEM_WorkingArea
        '
        Me.MITEM_WorkingArea.Index = 1
        Me.MITEM_WorkingArea.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.MITEM_WorkingArea.Text = "Capture Working Area"
        '
        'MITEM_WebCap
        '
        Me.MITEM_WebCap.Index = 2
        Me.MITEM_WebCap.Text = "Web Capture..."
        '
        'MITEM_ObjCap
        '
        Me.MITEM_ObjCap.Index = 3
        Me.MITEM_ObjCap.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.MITEM_ObjCap.Text = "Win Object Capture..."
        '
        'MITEM_FixedRegn
        '
        Me.MITEM_FixedRegn.Index = 4
        Me.MITEM_FixedRegn.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.MITEM_FixedRegn.Text = "Fixed Region Capture"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.Text = "-"
        '
        'MITEM_SaveTo
        '
        Me.MITEM_SaveTo.Index = 6
        Me.MITEM_SaveTo.Text = "Save Images To..."
        '
        'MITEM_SaveClip
        '
        Me.MITEM_SaveClip.Index = 7
        Me.MITEM_SaveClip.Text = "Save Clipboard..."
        '
        'MITEM_ClearClip
        '
        Me.MITEM_ClearClip.Index = 8
        Me.MITEM_ClearClip.Text = "Clear Clipboard"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 9
        Me.MenuItem25.Text = "-"
        '
        'MITEM_UpldFTP
        '
        Me.MITEM_UpldFTP.Index = 10
        Me.MITEM_UpldFTP.Text = "Upload to FTP..."
        '
        'MenuItem57
        '
        Me.MenuItem57.Index = 11
        Me.MenuItem57.Text = "-"
        '
        'MITEM_RcntImgs
        '
        Me.MITEM_RcntImgs.Index = 12
        Me.MITEM_RcntImgs.Text = "Recent Images"
        '
        'MITEM_RcntUplds
        '
        Me.MITEM_RcntUplds.Index = 13
        Me.MITEM_RcntUplds.Text = "Recent Uploads..."
        '
        'MenuItem49
        '
        Me.MenuItem49.Index = 14
        Me.MenuItem49.Text = "-"
        '
        'MITEM_Lang
        '
        Me.MITEM_Lang.Index = 15
        Me.MITEM_Lang.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MITEM_Automatic, Me.MenuItem2, Me.MITEM_English, Me.MITEM_Spanish, Me.MITEM_Turkish, Me.MITEM_Chinese, Me.MITEM_Korean, Me.MITEM_Russian, Me.MITEM_Greek})
        Me.MITEM_Lang.Text = "Language"
        '
        'MITEM_Automatic
        '
        Me.MITEM_Automatic.Checked = True
        Me.MITEM_Automatic.Index = 0
        Me.MITEM_Automatic.RadioCheck = True
        Me.MITEM_Automatic.Text = "Automatic"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'MITEM_English
        '
        Me.MITEM_English.Index = 2
        Me.MITEM_English.Text = "English"
        '
        'MITEM_Spanish
        '
        Me.MITEM_Spanish.Index = 3
        Me.MITEM_Spanish.Text = "Español"
        '
        'MITEM_Turkish
        '
        Me.MITEM_Turkish.Index = 4
        Me.MITEM_Turkish.Text = "Türkçe"
        '
        'MITEM_Chinese
        '
        Me.MITEM_Chinese.Index = 5
        Me.MITEM_Chinese.Text = "中文"
        '
        'MITEM_Korean
        '
        Me.MITEM_Korean.Index = 6
        Me.MITEM_Korean.Text = "한국어"
        '
        'MITEM_Russian
        '
        Me.MITEM_Russian.Index = 7
        Me.MITEM_Russian.Text = "Pусский"
        '
        'MITEM_Greek
        '
        Me.MITEM_Greek.Index = 8
        Me.MITEM_Greek.Text = "Ελληνικά"
        '
        'MenuItem52
        '
        Me.MenuItem52.Index = 16
        Me.MenuItem52.Text = "-"
        '
        'MITEM_Exit
        '
        Me.MITEM_Exit.Index = 17
        Me.MITEM_Exit.Text = "Exit"
        '
        'MNU_Settings
        '
        Me.MNU_Settings.Index = 1
        Me.MNU_Settings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MITEM_TopMost, Me.MITEM_ToTray, Me.MITEM_StrtMini, Me.MITEM_StrtWindows, Me.MITEM_ConfirmClose, Me.MenuItem13, Me.MITEM_LnchPaint, Me.MITEM_LnchRcnt, Me.MITEM_ToImgur, Me.MenuItem16, Me.MITEM_AutoSveImg, Me.MITEM_PlySnd, Me.MITEM_ViewPath, Me.MITEM_CpyPath, Me.MenuItem29, Me.MITEM_UseDly, Me.MITEM_CapDly})
        Me.MNU_Settings.Text = "&Settings"
        '
        'MITEM_TopMost
        '
        Me.MITEM_TopMost.Index = 0
        Me.MITEM_TopMost.Text = "Always on Top"
        '
        'MITEM_ToTray
        '
        Me.MITEM_ToTray.Index = 1
        Me.MITEM_ToTray.Text = "Minimize to Tray"
        '
        'MITEM_StrtMini
        '
        Me.MITEM_StrtMini.Index = 2
        Me.MITEM_StrtMini.Text = "Start Minimized"
        '
        'MITEM_StrtWindows
        '
        Me.MITEM_StrtWindows.Index = 3
        Me.MITEM_StrtWindows.Text = "Start ScrnSnap with Windows"
        '
        'MITEM_ConfirmClose
        '
        Me.MITEM_ConfirmClose.Index = 4
        Me.MITEM_ConfirmClose.Text = "Confirm before Closing ScrnSnap"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 5
        Me.MenuItem13.Text = "-"
        '
        'MITEM_LnchPaint
        '
        Me.MITEM_LnchPaint.Index = 6
        Me.MITEM_LnchPaint.Text = "Launch Captured Images in Paint"
        '
        'MITEM_LnchRcnt
        '
        Me.MITEM_LnchRcnt.Index = 7
        Me.MITEM_LnchRcnt.Text = "Launch Recent Images in Paint"
        '
        'MITEM_ToImgur
        '
        Me.MITEM_ToImgur.Index = 8
        Me.MITEM_ToImgur.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MITEM_AutoUpld, Me.MITEM_URLType, Me.MITEM_ToCntxtMnu, Me.MenuItem35, Me.MITEM_UpldNow})
        Me.MITEM_ToImgur.Text = "Upload to Imgur"
        '
        'MITEM_AutoUpld
        '
        Me.MITEM_AutoUpld.Index = 0
        Me.MITEM_AutoUpld.Text = "Automatic Upload"
        '
        'MITEM_URLType
        '
        Me.MITEM_URLType.Index = 1
        Me.MITEM_URLType.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MITEM_DirectLink, Me.MITEM_ShareLink, Me.MITEM_BBCode, Me.MITEM_Markdown})
        Me.MITEM_URLType.Text = "URL Type"
        '
        'MITEM_DirectLink
        '
        Me.MITEM_DirectLink.Checked = True
        Me.MITEM_DirectLink.Index = 0
        Me.MITEM_DirectLink.Text = "Direct Link"
        '
        'MITEM_ShareLink
        '
        Me.MITEM_ShareLink.Index = 1
        Me.MITEM_ShareLink.Text = "Share Link"
        '
        'MITEM_BBCode
        '
        Me.MITEM_BBCode.Index = 2
        Me.MITEM_BBCode.Text = "BBCode (Forums)"
        '
        'MITEM_Markdown
        '
        Me.MITEM_Markdown.Index = 3
        Me.MITEM_Markdown.Text = "Markdown (Reddit)"
        '
        'MITEM_ToCntxtMnu
        '
        Me.MITEM_ToCntxtMnu.Index = 2
        Me.MITEM_ToCntxtMnu.Text = "Add to Explorer's Context Menu"
        '
        'MenuItem35
        '
        Me.MenuItem35.Index = 3
        Me.MenuItem35.Text = "-"
        '
        'MITEM_UpldNow
        '
        Me.MITEM_UpldNow.Index = 4
        Me.MITEM_UpldNow.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.MITEM_UpldNow.Text = "Upload Now"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 9
        Me.MenuItem16.Text = "-"
        '
        'MITEM_AutoSveImg
        '
        Me.MITEM_AutoSveImg.Checked = True
        Me.MITEM_AutoSveImg.Index = 10
        Me.MITEM_AutoSveImg.Text = "Auto Save Image"
        '
        'MITEM_PlySnd
        '
        Me.MITEM_PlySnd.Checked = True
        Me.MITEM_PlySnd.Index = 11
        Me.MITEM_PlySnd.Text = "Play Capturing Sound"
        '
        'MITEM_ViewPath
        '
        Me.MITEM_ViewPath.Checked = True
        Me.MITEM_ViewPath.Index = 12
        Me.MITEM_ViewPath.Text = "View Screenshot Path in Statusbar"
        '
        'MITEM_CpyPath
        '
        Me.MITEM_CpyPath.Index = 13
        Me.MITEM_CpyPath.Text = "Copy Image Path"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 14
        Me.MenuItem29.Text = "-"
        '
        'MITEM_UseDly
        '
        Me.MITEM_UseDly.Index = 15
        Me.MITEM_UseDly.Text = "Use Capturing Delay"
        '
        'MITEM_CapDly
        '
        Me.MITEM_CapDly.Index = 16
        Me.MITEM_CapDly.Text = "Capturing Delay..."
        '
        'MNU_Help
        '
        Me.MNU_Help.Index = 2
        Me.MNU_Help.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MITEM_About, Me.MITEM_Thanks, Me.MenuItem39, Me.MITEM_Changelog, Me.MITEM_Readme})
        Me.MNU_Help.Text = "&Help"
        '
        'MITEM_About
        '
        Me.MITEM_About.Index = 0
        Me.MITEM_About.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MITEM_About.Text = "About"
        '
        'MITEM_Thanks
        '
        Me.MITEM_Thanks.Index = 1
        Me.MITEM_Thanks.Text = "Thanks"
        '
        'MenuItem39
        '
        Me.MenuItem39.Index = 2
        Me.MenuItem39.Text = "-"
        '
        'MITEM_Changelog
        '
        Me.MITEM_Changelog.Index = 3
        Me.MITEM_Changelog.Text = "Changelog"
        '
        'MITEM_Readme
        '
        Me.MITEM_Readme.Index = 4
        Me.MITEM_Readme.Text = "Readme"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 164)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SB_PathPanel})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(301, 22)
        Me.StatusBar1.TabIndex = 0
        '
        'SB_PathPanel
        '
        Me.SB_PathPanel.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.SB_PathPanel.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.SB_PathPanel.Name = "SB_PathPanel"
        Me.SB_PathPanel.Text = "C:\"
        Me.SB_PathPanel.Width = 29
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.MyTabControl, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 185.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(301, 164)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'MyTabControl
        '
        Me.MyTabControl.Controls.Add(Me.TAB_KeySettings)
        Me.MyTabControl.Controls.Add(Me.TAB_Region)
        Me.MyTabControl.Controls.Add(Me.TAB_ImageFormat)
        Me.MyTabControl.Controls.Add(Me.TAB_FilePath)
        Me.MyTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTabControl.HotTrack = True
        Me.MyTabControl.Location = New System.Drawing.Point(3, 3)
        Me.MyTabControl.Name = "MyTabControl"
        Me.MyTabControl.SelectedIndex = 0
        Me.MyTabControl.ShowToolTips = True
        Me.MyTabControl.Size = New System.Drawing.Size(295, 158)
        Me.MyTabControl.TabIndex = 0
        '
        'TAB_KeySettings
        '
        Me.TAB_KeySettings.BackColor = System.Drawing.Color.White
        Me.TAB_KeySettings.Controls.Add(Me.GB_HotkeySettings)
        Me.TAB_KeySettings.Location = New System.Drawing.Point(4, 22)
        Me.TAB_KeySettings.Name = "TAB_KeySettings"
        Me.TAB_KeySettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_KeySettings.Size = New System.Drawing.Size(287, 132)
        Me.TAB_KeySettings.TabIndex = 0
        Me.TAB_KeySettings.Text = "Key Settings"
        '
        'GB_HotkeySettings
        '
        Me.GB_HotkeySettings.BackColor = System.Drawing.Color.White
        Me.GB_HotkeySettings.Controls.Add(Me.LBL_PlusSign1)
        Me.GB_HotkeySettings.Controls.Add(Me.LBL_PlusSign2)
        Me.GB_HotkeySettings.Controls.Add(Me.BTN_Reset)
        Me.GB_HotkeySettings.Controls.Add(Me.CMB_KeyList)
        Me.GB_HotkeySettings.Controls.Add(Me.LBL_Key)
        Me.GB_HotkeySettings.Controls.Add(Me.CB_Shift)
        Me.GB_HotkeySettings.Controls.Add(Me.CB_Ctrl)
        Me.GB_HotkeySettings.Controls.Add(Me.CB_Alt)
        Me.GB_HotkeySettings.Controls.Add(Me.LBL_Modifiers)
        Me.GB_HotkeySettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB_HotkeySettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_HotkeySettings.Location = New System.Drawing.Point(3, 3)
        Me.GB_HotkeySettings.Name = "GB_HotkeySettings"
        Me.GB_HotkeySettings.Size = New System.Drawing.Size(281, 126)
        Me.GB_HotkeySettings.TabIndex = 7
        Me.GB_HotkeySettings.TabStop = False
        Me.GB_HotkeySettings.Text = "Hotkey Settings"
        '
        'LBL_PlusSign1
        '
        Me.LBL_PlusSign1.AutoSize = True
        Me.LBL_PlusSign1.Location = New System.Drawing.Point(55, 37)
        Me.LBL_PlusSign1.Name = "LBL_PlusSign1"
        Me.LBL_PlusSign1.Size = New System.Drawing.Size(13, 13)
        Me.LBL_PlusSign1.TabIndex = 22
        Me.LBL_PlusSign1.Text = "+"
        '
        'LBL_PlusSign2
        '
        Me.LBL_PlusSign2.AutoSize = True
        Me.LBL_PlusSign2.Location = New System.Drawing.Point(125, 37)
        Me.LBL_PlusSign2.Name = "LBL_PlusSign2"
        Me.LBL_PlusSign2.Size = New System.Drawing.Size(13, 13)
        Me.LBL_PlusSign2.TabIndex = 21
        Me.LBL_PlusSign2.Text = "+"
        '
        'BTN_Reset
        '
        Me.BTN_Reset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_Reset.Location = New System.Drawing.Point(201, 71)
        Me.BTN_Reset.Name = "BTN_Reset"
        Me.BTN_Reset.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Reset.TabIndex = 20
        Me.BTN_Reset.Text = "&Reset"
        Me.BTN_Reset.UseVisualStyleBackColor = False
        '
        'CMB_KeyList
        '
        Me.CMB_KeyList.DropDownHeight = 100
        Me.CMB_KeyList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_KeyList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CMB_KeyList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMB_KeyList.FormattingEnabled = True
        Me.CMB_KeyList.IntegralHeight = False
        Me.CMB_KeyList.Items.AddRange(New Object() {"Prnt Scrn", "Insert", "Home", "End", "Num 0", "Num 1", "Num 2", "Num 3", "Num 4", "Num 5", "Num 6", "Num 7", "Num 8", "Num 9", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"})
        Me.CMB_KeyList.Location = New System.Drawing.Point(8, 72)
        Me.CMB_KeyList.Name = "CMB_KeyList"
        Me.CMB_KeyList.Size = New System.Drawing.Size(187, 21)
        Me.CMB_KeyList.TabIndex = 19
        '
        'LBL_Key
        '
        Me.LBL_Key.AutoSize = True
        Me.LBL_Key.Location = New System.Drawing.Point(5, 56)
        Me.LBL_Key.Name = "LBL_Key"
        Me.LBL_Key.Size = New System.Drawing.Size(28, 13)
        Me.LBL_Key.TabIndex = 18
        Me.LBL_Key.Text = "Key:"
        '
        'CB_Shift
        '
        Me.CB_Shift.AutoSize = True
        Me.CB_Shift.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_Shift.Location = New System.Drawing.Point(74, 35)
        Me.CB_Shift.Name = "CB_Shift"
        Me.CB_Shift.Size = New System.Drawing.Size(63, 18)
        Me.CB_Shift.TabIndex = 17
        Me.CB_Shift.Text = "SHIFT"
        Me.CB_Shift.UseVisualStyleBackColor = True
        '
        'CB_Ctrl
        '
        Me.CB_Ctrl.AutoSize = True
        Me.CB_Ctrl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_Ctrl.Location = New System.Drawing.Point(8, 35)
        Me.CB_Ctrl.Name = "CB_Ctrl"
        Me.CB_Ctrl.Size = New System.Drawing.Size(60, 18)
        Me.CB_Ctrl.TabIndex = 16
        Me.CB_Ctrl.Text = "CTRL"
        Me.CB_Ctrl.UseVisualStyleBackColor = True
        '
        'CB_Alt
        '
        Me.CB_Alt.AutoSize = True
        Me.CB_Alt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_Alt.Location = New System.Drawing.Point(143, 35)
        Me.CB_Alt.Name = "CB_Alt"
        Me.CB_Alt.Size = New System.Drawing.Size(52, 18)
        Me.CB_Alt.TabIndex = 15
        Me.CB_Alt.Text = "ALT"
        Me.CB_Alt.UseVisualStyleBackColor = True
        '
        'LBL_Modifiers
        '
        Me.LBL_Modifiers.AutoSize = True
        Me.LBL_Modifiers.Location = New System.Drawing.Point(5, 18)
        Me.LBL_Modifiers.Name = "LBL_Modifiers"
        Me.LBL_Modifiers.Size = New System.Drawing.Size(52, 13)
        Me.LBL_Modifiers.TabIndex = 14
        Me.LBL_Modifiers.Text = "Modifiers:"
        '
        'TAB_Region
        '
        Me.TAB_Region.BackColor = System.Drawing.Color.White
        Me.TAB_Region.Controls.Add(Me.GB_RegionToCapture)
        Me.TAB_Region.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Region.Name = "TAB_Region"
        Me.TAB_Region.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_Region.Size = New System.Drawing.Size(287, 132)
        Me.TAB_Region.TabIndex = 1
        Me.TAB_Region.Text = "Region"
        '
        'GB_RegionToCapture
        '
        Me.GB_RegionToCapture.BackColor = System.Drawing.Color.White
        Me.GB_RegionToCapture.Controls.Add(Me.Panel1)
        Me.GB_RegionToCapture.Controls.Add(Me.RB_CustomCapture)
        Me.GB_RegionToCapture.Controls.Add(Me.RB_ActiveWindow)
        Me.GB_RegionToCapture.Controls.Add(Me.RB_FullScreen)
        Me.GB_RegionToCapture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB_RegionToCapture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_RegionToCapture.Location = New System.Drawing.Point(3, 3)
        Me.GB_RegionToCapture.Name = "GB_RegionToCapture"
        Me.GB_RegionToCapture.Size = New System.Drawing.Size(281, 126)
        Me.GB_RegionToCapture.TabIndex = 1
        Me.GB_RegionToCapture.TabStop = False
        Me.GB_RegionToCapture.Text = "Region to Capture"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CMB_ColorList)
        Me.Panel1.Controls.Add(Me.NUD_Width)
        Me.Panel1.Controls.Add(Me.LBL_Width)
        Me.Panel1.Controls.Add(Me.LBL_RectColor)
        Me.Panel1.Location = New System.Drawing.Point(143, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(132, 84)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Visible = False
        '
        'CMB_ColorList
        '
        Me.CMB_ColorList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CMB_ColorList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ColorList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CMB_ColorList.FormattingEnabled = True
        Me.CMB_ColorList.Items.AddRange(New Object() {"Black", "Red", "Orange", "Blue", "Green"})
        Me.CMB_ColorList.Location = New System.Drawing.Point(6, 16)
        Me.CMB_ColorList.MyCustomColors = New String() {"Black", "Red", "Orange", "Blue", "Green"}
        Me.CMB_ColorList.Name = "CMB_ColorList"
        Me.CMB_ColorList.Size = New System.Drawing.Size(116, 21)
        Me.CMB_ColorList.TabIndex = 4
        '
        'NUD_Width
        '
        Me.NUD_Width.Location = New System.Drawing.Point(6, 56)
        Me.NUD_Width.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_Width.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_Width.Name = "NUD_Width"
        Me.NUD_Width.Size = New System.Drawing.Size(116, 20)
        Me.NUD_Width.TabIndex = 3
        Me.NUD_Width.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_Width.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LBL_Width
        '
        Me.LBL_Width.AutoSize = True
        Me.LBL_Width.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Width.Location = New System.Drawing.Point(3, 40)
        Me.LBL_Width.Name = "LBL_Width"
        Me.LBL_Width.Size = New System.Drawing.Size(38, 13)
        Me.LBL_Width.TabIndex = 2
        Me.LBL_Width.Text = "Width:"
        '
        'LBL_RectColor
        '
        Me.LBL_RectColor.AutoSize = True
        Me.LBL_RectColor.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RectColor.Location = New System.Drawing.Point(3, 0)
        Me.LBL_RectColor.Name = "LBL_RectColor"
        Me.LBL_RectColor.Size = New System.Drawing.Size(86, 13)
        Me.LBL_RectColor.TabIndex = 1
        Me.LBL_RectColor.Text = "Rectangle Color:"
        '
        'RB_CustomCapture
        '
        Me.RB_CustomCapture.AutoEllipsis = True
        Me.RB_CustomCapture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RB_CustomCapture.Location = New System.Drawing.Point(6, 70)
        Me.RB_CustomCapture.Name = "RB_CustomCapture"
        Me.RB_CustomCapture.Size = New System.Drawing.Size(131, 18)
        Me.RB_CustomCapture.TabIndex = 2
        Me.RB_CustomCapture.Text = "Custom Capture"
        Me.RB_CustomCapture.UseVisualStyleBackColor = True
        '
        'RB_ActiveWindow
        '
        Me.RB_ActiveWindow.AutoEllipsis = True
        Me.RB_ActiveWindow.BackColor = System.Drawing.Color.Transparent
        Me.RB_ActiveWindow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RB_ActiveWindow.Location = New System.Drawing.Point(6, 46)
        Me.RB_ActiveWindow.Name = "RB_ActiveWindow"
        Me.RB_ActiveWindow.Size = New System.Drawing.Size(131, 18)
        Me.RB_ActiveWindow.TabIndex = 1
        Me.RB_ActiveWindow.Text = "Active Window"
        Me.RB_ActiveWindow.UseVisualStyleBackColor = False
        '
        'RB_FullScreen
        '
        Me.RB_FullScreen.AutoEllipsis = True
        Me.RB_FullScreen.Checked = True
        Me.RB_FullScreen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.RB_FullScreen.Location = New System.Drawing.Point(6, 22)
        Me.RB_FullScreen.Name = "RB_FullScreen"
        Me.RB_FullScreen.Size = New System.Drawing.Size(131, 18)
        Me.RB_FullScreen.TabIndex = 0
        Me.RB_FullScreen.TabStop = True
        Me.RB_FullScreen.Text = "Full Screen"
        Me.RB_FullScreen.UseVisualStyleBackColor = True
        '
        'TAB_ImageFormat
        '
        Me.TAB_ImageFormat.BackColor = System.Drawing.Color.White
        Me.TAB_ImageFormat.Controls.Add(Me.GB_SaveImageAs)
        Me.TAB_ImageFormat.Location = New System.Drawing.Point(4, 22)
        Me.TAB_ImageFormat.Name = "TAB_ImageFormat"
        Me.TAB_ImageFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_ImageFormat.Size = New System.Drawing.Size(287, 132)
        Me.TAB_ImageFormat.TabIndex = 3
        Me.TAB_ImageFormat.Text = "Image Format"
        '
        'GB_SaveImageAs
        '
        Me.GB_SaveImageAs.BackColor = System.Drawing.Color.White
        Me.GB_SaveImageAs.Controls.Add(Me.LBL_ImageFilter)
        Me.GB_SaveImageAs.Controls.Add(Me.CMB_ImageFormat)
        Me.GB_SaveImageAs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB_SaveImageAs.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_SaveImageAs.Location = New System.Drawing.Point(3, 3)
        Me.GB_SaveImageAs.Name = "GB_SaveImageAs"
        Me.GB_SaveImageAs.Size = New System.Drawing.Size(281, 126)
        Me.GB_SaveImageAs.TabIndex = 2
        Me.GB_SaveImageAs.TabStop = False
        Me.GB_SaveImageAs.Text = "Save Image As"
        '
        'LBL_ImageFilter
        '
        Me.LBL_ImageFilter.AutoSize = True
        Me.LBL_ImageFilter.Location = New System.Drawing.Point(44, 31)
        Me.LBL_ImageFilter.Name = "LBL_ImageFilter"
        Me.LBL_ImageFilter.Size = New System.Drawing.Size(64, 13)
        Me.LBL_ImageFilter.TabIndex = 21
        Me.LBL_ImageFilter.Text = "Image Filter:"
        '
        'CMB_ImageFormat
        '
        Me.CMB_ImageFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ImageFormat.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CMB_ImageFormat.FormattingEnabled = True
        Me.CMB_ImageFormat.Items.AddRange(New Object() {"JPEG (*.jpg)", "Bitmap (*.bmp)", "PNG (*.png)", "GIF (*.gif)", "TIFF (*.tif)", "WMF (*.wmf)", "EMF (*.emf)"})
        Me.CMB_ImageFormat.Location = New System.Drawing.Point(47, 49)
        Me.CMB_ImageFormat.Name = "CMB_ImageFormat"
        Me.CMB_ImageFormat.Size = New System.Drawing.Size(187, 21)
        Me.CMB_ImageFormat.TabIndex = 20
        '
        'TAB_FilePath
        '
        Me.TAB_FilePath.BackColor = System.Drawing.Color.White
        Me.TAB_FilePath.Controls.Add(Me.GB_SaveImageTo)
        Me.TAB_FilePath.Location = New System.Drawing.Point(4, 22)
        Me.TAB_FilePath.Name = "TAB_FilePath"
        Me.TAB_FilePath.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_FilePath.Size = New System.Drawing.Size(287, 132)
        Me.TAB_FilePath.TabIndex = 4
        Me.TAB_FilePath.Text = "File Path"
        '
        'GB_SaveImageTo
        '
        Me.GB_SaveImageTo.BackColor = System.Drawing.Color.White
        Me.GB_SaveImageTo.Controls.Add(Me.TB_FileName)
        Me.GB_SaveImageTo.Controls.Add(Me.LBL_FileName)
        Me.GB_SaveImageTo.Controls.Add(Me.TB_FilePath)
        Me.GB_SaveImageTo.Controls.Add(Me.LBL_PathToSave)
        Me.GB_SaveImageTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB_SaveImageTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_SaveImageTo.Location = New System.Drawing.Point(3, 3)
        Me.GB_SaveImageTo.Name = "GB_SaveImageTo"
        Me.GB_SaveImageTo.Size = New System.Drawing.Size(281, 126)
        Me.GB_SaveImageTo.TabIndex = 3
        Me.GB_SaveImageTo.TabStop = False
        Me.GB_SaveImageTo.Text = "Save Image To"
        '
        'TB_FileName
        '
        Me.TB_FileName.Location = New System.Drawing.Point(9, 72)
        Me.TB_FileName.Name = "TB_FileName"
        Me.TB_FileName.Size = New System.Drawing.Size(263, 20)
        Me.TB_FileName.TabIndex = 24
        '
        'LBL_FileName
        '
        Me.LBL_FileName.AutoSize = True
        Me.LBL_FileName.Location = New System.Drawing.Point(6, 56)
        Me.LBL_FileName.Name = "LBL_FileName"
        Me.LBL_FileName.Size = New System.Drawing.Size(57, 13)
        Me.LBL_FileName.TabIndex = 23
        Me.LBL_FileName.Text = "File Name:"
        '
        'TB_FilePath
        '
        Me.TB_FilePath.BackColor = System.Drawing.Color.White
        Me.TB_FilePath.Location = New System.Drawing.Point(9, 33)
        Me.TB_FilePath.Name = "TB_FilePath"
        Me.TB_FilePath.ReadOnly = True
        Me.TB_FilePath.Size = New System.Drawing.Size(263, 20)
        Me.TB_FilePath.TabIndex = 22
        '
        'LBL_PathToSave
        '
        Me.LBL_PathToSave.AutoSize = True
        Me.LBL_PathToSave.Location = New System.Drawing.Point(6, 17)
        Me.LBL_PathToSave.Name = "LBL_PathToSave"
        Me.LBL_PathToSave.Size = New System.Drawing.Size(72, 13)
        Me.LBL_PathToSave.TabIndex = 21
        Me.LBL_PathToSave.Text = "Path to Save:"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMNU_CaptureScrn, Me.MenuItem23, Me.CMNU_Restore, Me.CMNU_Exit})
        '
        'CMNU_CaptureScrn
        '
        Me.CMNU_CaptureScrn.DefaultItem = True
        Me.CMNU_CaptureScrn.Index = 0
        Me.CMNU_CaptureScrn.Text = "Capture Screen"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 1
        Me.MenuItem23.Text = "-"
        '
        'CMNU_Restore
        '
        Me.CMNU_Restore.Index = 2
        Me.CMNU_Restore.Text = "Restore"
        '
        'CMNU_Exit
        '
        Me.CMNU_Exit.Index = 3
        Me.CMNU_Exit.Text = "Exit"
        '
        'Frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 186)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(317, 220)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ScrnSnap"
        CType(Me.SB_PathPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.MyTabControl.ResumeLayout(False)
        Me.TAB_KeySettings.ResumeLayout(False)
        Me.GB_HotkeySettings.ResumeLayout(False)
        Me.GB_HotkeySettings.PerformLayout()
        Me.TAB_Region.ResumeLayout(False)
        Me.GB_RegionToCapture.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.NUD_Width, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_ImageFormat.ResumeLayout(False)
        Me.GB_SaveImageAs.ResumeLayout(False)
        Me.GB_SaveImageAs.PerformLayout()
        Me.TAB_FilePath.ResumeLayout(False)
        Me.GB_SaveImageTo.ResumeLayout(False)
        Me.GB_SaveImageTo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
