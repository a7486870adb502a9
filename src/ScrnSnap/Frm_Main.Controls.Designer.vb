Namespace ScrnSnap
Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MNU_File As System.Windows.Forms.MenuItem
    Friend WithEvents MNU_Help As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MyTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TAB_KeySettings As System.Windows.Forms.TabPage
    Friend WithEvents TAB_Region As System.Windows.Forms.TabPage
    Friend WithEvents GB_RegionToCapture As System.Windows.Forms.GroupBox
    Friend WithEvents RB_CustomCapture As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ActiveWindow As System.Windows.Forms.RadioButton
    Friend WithEvents RB_FullScreen As System.Windows.Forms.RadioButton
    Friend WithEvents GB_HotkeySettings As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Reset As System.Windows.Forms.Button
    Friend WithEvents CMB_KeyList As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_Key As System.Windows.Forms.Label
    Friend WithEvents CB_Shift As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Ctrl As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Alt As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_Modifiers As System.Windows.Forms.Label
    Friend WithEvents TAB_ImageFormat As System.Windows.Forms.TabPage
    Friend WithEvents GB_SaveImageAs As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_ImageFormat As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_ImageFilter As System.Windows.Forms.Label
    Friend WithEvents TAB_FilePath As System.Windows.Forms.TabPage
    Friend WithEvents GB_SaveImageTo As System.Windows.Forms.GroupBox
    Friend WithEvents TB_FileName As System.Windows.Forms.TextBox
    Friend WithEvents LBL_FileName As System.Windows.Forms.Label
    Friend WithEvents TB_FilePath As System.Windows.Forms.TextBox
    Friend WithEvents LBL_PathToSave As System.Windows.Forms.Label
    Friend WithEvents MNU_Settings As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Capture As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_SaveTo As System.Windows.Forms.MenuItem
    Friend WithEvents LBL_PlusSign1 As System.Windows.Forms.Label
    Friend WithEvents LBL_PlusSign2 As System.Windows.Forms.Label
    Friend WithEvents MITEM_TopMost As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LBL_RectColor As System.Windows.Forms.Label
    Friend WithEvents LBL_Width As System.Windows.Forms.Label
    Friend WithEvents NUD_Width As System.Windows.Forms.NumericUpDown
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_LnchPaint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ViewPath As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ToTray As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_StrtMini As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_StrtWindows As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_ConfirmClose As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents CMNU_CaptureScrn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents CMNU_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents CMNU_Restore As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_PlySnd As System.Windows.Forms.MenuItem
    Friend WithEvents MITEM_About As System.Windows.Forms.MenuItem
End Class
End Namespace
