' Declares, as fields of a Windows Forms form, its menu, status bar, layout panel, tab pages,
' group boxes, radio buttons, check boxes, combo boxes, text boxes, buttons and labels. Each field
' is Friend WithEvents, so code in the same assembly can reach the controls, and any method with a
' Handles clause naming a field is wired to that control's events when the field is assigned.
' Option Strict On rejects implicit narrowing conversions and late binding on these controls.
Option Explicit On
Option Strict On

Namespace ScrnSnap
Partial Public Class MyMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The menu uses the older MainMenu and MenuItem classes rather than MenuStrip, so every menu
    ''' entry below is a MenuItem nested under it.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents fileSendEmail As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' Reassigning a WithEvents field moves Handles-wired handlers from the old control to the new
    ''' one, and a field left Nothing raises no events.
    ''' </summary>
    Friend WithEvents MainTableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabCntrlOptions As System.Windows.Forms.TabControl
    Friend WithEvents TabContents As System.Windows.Forms.TabPage
    Friend WithEvents TabIntervals As System.Windows.Forms.TabPage
    Friend WithEvents grpIntervals As System.Windows.Forms.GroupBox
    Friend WithEvents optStartStop As System.Windows.Forms.RadioButton
    Friend WithEvents optStop As System.Windows.Forms.RadioButton
    Friend WithEvents optStart As System.Windows.Forms.RadioButton
    Friend WithEvents grpStartWith As System.Windows.Forms.GroupBox
    Friend WithEvents btnSuppresDirSetting As System.Windows.Forms.Button
    Friend WithEvents cbxLightColorScheme As System.Windows.Forms.ComboBox
    Friend WithEvents lblLightColorScheme As System.Windows.Forms.Label
    Friend WithEvents chkShowLightColorScheme As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowCustomColorScheme As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDarkColorScheme As System.Windows.Forms.CheckBox
    Friend WithEvents lblCustomColorPath As System.Windows.Forms.Label
    Friend WithEvents TabLocations As System.Windows.Forms.TabPage
    Friend WithEvents grpPrlPaths As System.Windows.Forms.GroupBox
    Friend WithEvents cbxReset As System.Windows.Forms.ComboBox
    Friend WithEvents lblResetColorScheme As System.Windows.Forms.Label
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents tbxCustomColorSchemePath As System.Windows.Forms.TextBox
    Friend WithEvents lblxDefaultImagePath As System.Windows.Forms.Label
    Friend WithEvents tbxDefaultImagePath As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This field is declared as a Label, so it only displays text.
    ''' </summary>
    Friend WithEvents rgxExcludeFiles As System.Windows.Forms.Label
    Friend WithEvents fileSeparator2 As System.Windows.Forms.MenuItem
    Friend WithEvents fileExit As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents helpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents lblxDesignedCompany As System.Windows.Forms.Label
End Class

End Namespace
