' Loads and saves the main form's preferences in a Settings.ini file beside the program, and
' switches the interface language while it runs. The INIRead overloads all end in the
' four-argument version, which reads through GetPrivateProfileString, while INIWrite writes
' through WritePrivateProfileString. ReadMyINISettings pushes each stored value onto menu ticks,
' checkboxes, text fields and the window position. Each toggle handler flips its menu item and
' writes the new state straight back, so the file follows the menu. The language handlers set
' GlobalVar.UILang and then call SetUICulture, which reloads the captions and message strings from
' the form's resources for that culture.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation
Imports System.Globalization
Imports Microsoft.Win32


Namespace ScrnSnap
    Partial Public Class Frm_Main
        Inherits System.Windows.Forms.Form

#Region "Variables"

        ''' <summary>
        ''' Raises mruItemClick, which MruFileClicked handles to open a recently saved image.
        ''' </summary>
        Public WithEvents _MRU As Global.ScrnSnap.MRUMenu
        Friend WithEvents BackgroundWorker1 As New System.ComponentModel.BackgroundWorker
        Friend WithEvents NotifyIcon1 As New System.Windows.Forms.NotifyIcon
        Dim regKey As RegistryKey = Registry.CurrentUser
        ''' <summary>
        ''' Set by the constructor when the program was started with command-line arguments.
        ''' </summary>
        Dim CommandLineLnch As Boolean = False
        Dim CapFromMenu As Boolean = False
        ''' <summary>
        ''' Built once, when the form is created, from the folder the program started in.
        ''' </summary>
        Dim F_Path As String = Application.StartupPath & "\" & "Imgur Uploads.txt"
        Dim AllowedKeys As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789,.;'()[]{}`~!@#$%^&-=_+"
#End Region

#Region "Strings"

#End Region

#Region "INI Functions"


        ''' <summary>
        ''' Reads one key with an empty default, so a missing key yields an empty string.
        ''' </summary>
        Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String) As String
            Return INIRead(INIPath, SectionName, KeyName, "")
        End Function


        ''' <summary>
        ''' With the key passed as Nothing, GetPrivateProfileString returns every key name in the
        ''' section, separated by null characters, in one string.
        ''' </summary>
        Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String) As String
            Return INIRead(INIPath, SectionName, Nothing, "")
        End Function


        ''' <summary>
        ''' With both section and key passed as Nothing, the API returns the names of all sections
        ''' in the file, separated by null characters.
        ''' </summary>
        Public Function INIRead(ByVal INIPath As String) As String
            Return INIRead(INIPath, Nothing, Nothing, "")
        End Function


        ''' <summary>
        ''' Boolean and numeric values that callers pass arrive here as strings such as "True" or
        ''' "1". Under the Win32 rules, a Nothing key removes the whole section and a Nothing value
        ''' removes the key.
        ''' </summary>
        Public Sub INIWrite(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String)
            WritePrivateProfileString(SectionName, KeyName, TheValue, INIPath)
        End Sub

        ''' <summary>
        ''' Gives the base directory of the app domain, which is the folder the settings writes in
        ''' this file go to.
        ''' </summary>
        Public Function App_Path() As String
            Return AppDomain.CurrentDomain.BaseDirectory
        End Function

        ''' <summary>
        ''' Reads into a 1024-character buffer. The API returns the number of characters it copied,
        ''' not counting the closing null, so Substring drops the leftover padding, and a longer
        ''' value comes back cut short. A missing key gets the default copied in its place, so with
        ''' a default of "" the count is 0 and "" is returned. Example: a key holding True gives a
        ''' count of 4 and returns "True".
        ''' </summary>
        Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String
            Dim bytesReturned As Integer
            Dim temp As String = Space$(1024)
            bytesReturned = GetPrivateProfileString(SectionName, KeyName, DefaultValue, temp, temp.Length, INIPath)
            If (bytesReturned > 0) Then Return temp.Substring(0, bytesReturned)
            Return ""
        End Function

        ''' <summary>
        ''' Values come back as strings, and Visual Basic's implicit conversion turns them into
        ''' Boolean, Integer or Decimal. Both "True"/"False" and numeric text such as "0" or "1"
        ''' convert. Numeric defaults such as 0 are passed as the string "0", so an unset flag reads
        ''' as False.
        ''' </summary>
        Private Sub ReadMyINISettings()

            ' A failure at any point, such as stored text that will not convert or a width outside
            ' the NumericUpDown's range, shows a message box. Every setting after the one that
            ' failed is then left unread.
            Try
                ' A missing FirstRun key returns "True", so a fresh install takes this first
                ' branch.
                If INIRead(Application.StartupPath & "/Settings.ini", "AppSLP", "FirstRun", "True") Then

                    TB_FilePath.Text = My.Computer.FileSystem.SpecialDirectories.Desktop
                    SB_PathPanel.Text = TB_FilePath.Text
                    Me.CenterToScreen()
                    ' Stores "False", so later starts take the saved-settings branch.
                    INIWrite(Me.App_Path() & "/Settings.ini", "AppSLP", "FirstRun", CStr(False))

                Else

                    ' Falls back to the desktop when no path has been saved.
                    TB_FilePath.Text = INIRead(Application.StartupPath & "/Settings.ini", "Misc", "FilePath", My.Computer.FileSystem.SpecialDirectories.Desktop)
                    SB_PathPanel.Text = TB_FilePath.Text
                    ' Both coordinates default to "0", which is the screen's top-left corner when
                    ' none were saved. Each string is converted to Integer to build the Point.
                    Dim WindowsLocationPoint As New Point(INIRead(Application.StartupPath & "/Settings.ini", "AppSLP", "PosX", 0), INIRead(Application.StartupPath & "/Settings.ini", "AppSLP", "PosY", 0))
                    ' Mono centres a CenterScreen form after Load, which would undo the saved position.
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = WindowsLocationPoint
                End If

                'Readd checked preferences under Settings
                MITEM_TopMost.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "TopMost", 0)
                MITEM_ToTray.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "MinimizeToTray", 0)
                MITEM_StrtMini.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "StartMinimized", 0)
                MITEM_StrtWindows.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "StartWithWindows", 0)
                MITEM_ConfirmClose.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "ConfirmOnClose", 0)

                MITEM_LnchPaint.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "LaunchPaint", 0)
                MITEM_LnchRcnt.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "LaunchPaintRF", 0)
                ' Unlike the flags around it, the capture sound defaults to "1", so it starts
                ' switched on.
                MITEM_PlySnd.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "CaptureSound", 1)
                MITEM_ViewPath.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "StatusPath", 0)
                MITEM_UseDly.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "CaptureDelay", 0)

                MITEM_AutoUpld.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "ImgurAutoUpload", 0)
                MITEM_AutoSveImg.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "AutoSave", 0)
                MITEM_CpyPath.Checked = INIRead(Application.StartupPath & "/Settings.ini", "MainSettings", "CopyImagePath", 0)
                MITEM_ToCntxtMnu.Checked = INIRead(Application.StartupPath & "/Settings.ini", "ImgurUpload", "ImgurContextMenu", 0)


                'Read the rest of the settings
                'Keyboard settings
                CB_Ctrl.Checked = INIRead(Application.StartupPath & "/Settings.ini", "KeySettings", "CTRL", 0)
                CB_Shift.Checked = INIRead(Application.StartupPath & "/Settings.ini", "KeySettings", "SHIFT", 0)
                CB_Alt.Checked = INIRead(Application.StartupPath & "/Settings.ini", "KeySettings", "ALT", 0)
                ' The key, image-format and colour choices are restored by their displayed text
                ' rather than by list index.
                CMB_KeyList.Text = INIRead(Application.StartupPath & "/Settings.ini", "Filters", "KeyVal", 0)

                'Image Format settings
                CMB_ImageFormat.Text = INIRead(Application.StartupPath & "/Settings.ini", "Filters", "ImgFrmt", 0)

                'Region settings
                NUD_Width.Value = INIRead(Application.StartupPath & "/Settings.ini", "Filters", "RectWidth", 1)
                CMB_ColorList.Text = INIRead(Application.StartupPath & "/Settings.ini", "Filters", "RectColor", 0)

                ' Each capture mode is stored as its own flag, not as a single value, and the
                ' three flags are read one after another.
                RB_FullScreen.Checked = INIRead(Application.StartupPath & "/Settings.ini", "RegionMode", "FullScreen", 0)
                RB_ActiveWindow.Checked = INIRead(Application.StartupPath & "/Settings.ini", "RegionMode", "CurrentWindow", 0)
                RB_CustomCapture.Checked = INIRead(Application.StartupPath & "/Settings.ini", "RegionMode", "Custom", 0)

                ' The file-name prefix defaults to "Snap" when none has been saved.
                TB_FileName.Text = INIRead(Application.StartupPath & "/Settings.ini", "Misc", "FileName", "Snap")

                'Language Selection
                MITEM_Automatic.Checked = INIRead(Application.StartupPath & "/Settings.ini", "Language", "AutoDetect", True)
                ' AutoDetect and English both default to "True", so an untouched file starts with
                ' automatic detection and English ticked.
                MITEM_English.Checked = INIRead(Application.StartupPath & "/Settings.ini", "Language", "English", True)
                MITEM_Turkish.Checked = INIRead(Application.StartupPath & "/Settings.ini", "Language", "Turkish", False)
                MITEM_Chinese.Checked = INIRead(Application.StartupPath & "/Settings.ini", "Language", "Chinese", False)
                MITEM_Russian.Checked = INIRead(Application.StartupPath & "/Settings.ini", "Language", "Russian", False)
                MITEM_Greek.Checked = INIRead(Application.StartupPath & "/Settings.ini", "Language", "Greek", False)

                'Imgur Settings
                MITEM_DirectLink.Checked = INIRead(Application.StartupPath & "/Settings.ini", "ImgurUpload", "DirectLink", True)
                MITEM_ShareLink.Checked = INIRead(Application.StartupPath & "/Settings.ini", "ImgurUpload", "ShareLink", False)
                MITEM_BBCode.Checked = INIRead(Application.StartupPath & "/Settings.ini", "ImgurUpload", "BBCode", False)
                MITEM_Markdown.Checked = INIRead(Application.StartupPath & "/Settings.ini", "ImgurUpload", "Markdown", False)

                'Delay settings
                Frm_TimeDelay.TB_DelayValue.Text = INIRead(Application.StartupPath & "/Settings.ini", "Filters", "TimeDelay", "1000")

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try

        End Sub

        ''' <summary>
        ''' Opens a recent file in mspaint.exe when LaunchPaintRF is ticked, otherwise through
        ''' xdg-open. The path is wrapped in double quotes so a path containing spaces stays one
        ''' argument. Any failure to start, such as the program not being found, is swallowed and
        ''' nothing is shown.
        ''' </summary>
        Private Sub MruFileClicked(ByVal mruPath As String) Handles _MRU.mruItemClick
            Try
                If MITEM_LnchRcnt.Checked = True Then
                    Process.Start("mspaint.exe", """" + mruPath + """")
                Else
                    Process.Start("xdg-open", """" + mruPath + """")
                End If

            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region "Launch In Paint"

        ''' <summary>
        ''' Flips the tick itself and stores the new state as "True" or "False", the text that
        ''' ReadMyINISettings converts back on the next start.
        ''' </summary>
        Private Sub MITEM_LnchRcnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MITEM_LnchRcnt.Click
            If MITEM_LnchRcnt.Checked = False Then
                MITEM_LnchRcnt.Checked = True
            Else
                MITEM_LnchRcnt.Checked = False
            End If
            INIWrite(Me.App_Path & "/Settings.ini", "MainSettings", "LaunchPaintRF", MITEM_LnchRcnt.Checked)
        End Sub

#End Region

#Region "MyForm"

        ''' <summary>
        ''' Runs the designer setup first, because the controls must exist before anything touches
        ''' them. Any command-line argument counts as a command-line launch: the form is kept off
        ''' the taskbar and CommandLineLnch is set for use elsewhere.
        ''' </summary>
        Public Sub New()

            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            If My.Application.CommandLineArgs.Count > 0 Then
                ShowInTaskbar = False
                CommandLineLnch = True
            Else
                ShowInTaskbar = True
                CommandLineLnch = False
            End If

        End Sub

#End Region

#Region "Language Selection"

        ''' <summary>
        ''' Rebuilds the visible captions and message strings for GlobalVar.UILang.
        ''' CreateSpecificCulture turns a neutral name into a specific one, so "es" becomes es-ES,
        ''' while "zh-CN" is already specific. The ResourceManager reads the resources named
        ''' ScrnSnap.Frm_Main from this assembly. GetString falls back from the requested culture to
        ''' its parent and then to the neutral resources, so an untranslated key shows the neutral
        ''' text, and a key missing everywhere yields Nothing.
        ''' </summary>
        Private Sub SetUICulture()
            GlobalVar._Culture = System.Globalization.CultureInfo.CreateSpecificCulture(GlobalVar.UILang)

            Dim GenericRes As New Resources.ResourceManager("ScrnSnap.Frm_Main", GetType(Frm_Main).Assembly)

            'Controls
            MNU_File.Text = GenericRes.GetString("MNU_File", _Culture)
            MNU_Settings.Text = GenericRes.GetString("MNU_Settings", _Culture)
            MNU_Help.Text = GenericRes.GetString("MNU_Help", _Culture)
            MITEM_Capture.Text = GenericRes.GetString("MITEM_Capture", _Culture)
            MITEM_WorkingArea.Text = GenericRes.GetString("MITEM_WorkingArea", _Culture)
            MITEM_WebCap.Text = GenericRes.GetString("MITEM_WebCap", _Culture)
            MITEM_ObjCap.Text = GenericRes.GetString("MITEM_ObjCap", _Culture)
            MITEM_FixedRegn.Text = GenericRes.GetString("MITEM_FixedRegn", _Culture)
            MITEM_SaveTo.Text = GenericRes.GetString("MITEM_SaveTo", _Culture)
            MITEM_SaveClip.Text = GenericRes.GetString("MITEM_SaveClip", _Culture)
            MITEM_ClearClip.Text = GenericRes.GetString("MITEM_ClearClip", _Culture)
            MITEM_RcntImgs.Text = GenericRes.GetString("MITEM_RcntImgs", _Culture)
            MITEM_RcntUplds.Text = GenericRes.GetString("MITEM_RcntUplds", _Culture)
            MITEM_Lang.Text = GenericRes.GetString("MITEM_Lang", _Culture)
            MITEM_Automatic.Text = GenericRes.GetString("MITEM_Automatic", _Culture)
            MITEM_Exit.Text = GenericRes.GetString("MITEM_Exit", _Culture)
            MITEM_TopMost.Text = GenericRes.GetString("MITEM_TopMost", _Culture)
            MITEM_ToTray.Text = GenericRes.GetString("MITEM_ToTray", _Culture)
            MITEM_StrtMini.Text = GenericRes.GetString("MITEM_StrtMini", _Culture)
            MITEM_StrtWindows.Text = GenericRes.GetString("MITEM_StrtWindows", _Culture)
            MITEM_ConfirmClose.Text = GenericRes.GetString("MITEM_ConfirmClose", _Culture)
            MITEM_LnchPaint.Text = GenericRes.GetString("MITEM_LnchPaint", _Culture)
            MITEM_LnchRcnt.Text = GenericRes.GetString("MITEM_LnchRcnt", _Culture)
            MITEM_ToImgur.Text = GenericRes.GetString("MITEM_ToImgur", _Culture)
            MITEM_UpldFTP.Text = GenericRes.GetString("MITEM_UpldFTP", _Culture)
            MITEM_AutoUpld.Text = GenericRes.GetString("MITEM_AutoUpld", _Culture)
            MITEM_URLType.Text = GenericRes.GetString("MITEM_URLType", _Culture)
            MITEM_DirectLink.Text = GenericRes.GetString("MITEM_DirectLink", _Culture)
            MITEM_ShareLink.Text = GenericRes.GetString("MITEM_ShareLink", _Culture)
            MITEM_ToCntxtMnu.Text = GenericRes.GetString("MITEM_ToCntxtMnu", _Culture)
            MITEM_UpldNow.Text = GenericRes.GetString("MITEM_UpldNow", _Culture)
            MITEM_AutoSveImg.Text = GenericRes.GetString("MITEM_AutoSveImg", _Culture)
            MITEM_PlySnd.Text = GenericRes.GetString("MITEM_PlySnd", _Culture)
            MITEM_ViewPath.Text = GenericRes.GetString("MITEM_ViewPath", _Culture)
            MITEM_CpyPath.Text = GenericRes.GetString("MITEM_CpyPath", _Culture)
            MITEM_UseDly.Text = GenericRes.GetString("MITEM_UseDly", _Culture)
            MITEM_CapDly.Text = GenericRes.GetString("MITEM_CapDly", _Culture)
            MITEM_About.Text = GenericRes.GetString("MITEM_About", _Culture)
            MITEM_Thanks.Text = GenericRes.GetString("MITEM_Thanks", _Culture)
            MITEM_Changelog.Text = GenericRes.GetString("MITEM_Changelog", _Culture)
            MITEM_Readme.Text = GenericRes.GetString("MITEM_Readme", _Culture)
            CMNU_CaptureScrn.Text = GenericRes.GetString("CMNU_CaptureScrn", _Culture)
            CMNU_Restore.Text = GenericRes.GetString("CMNU_Restore", _Culture)
            CMNU_Exit.Text = GenericRes.GetString("CMNU_Exit", _Culture)
            ' Tab captions. Tab tooltips are not set here; the Spanish handler fills them itself
            ' after this routine runs.
            TAB_KeySettings.Text = GenericRes.GetString("TAB_KeySettings", _Culture)
            TAB_Region.Text = GenericRes.GetString("TAB_Region", _Culture)
            TAB_ImageFormat.Text = GenericRes.GetString("TAB_ImageFormat", _Culture)
            TAB_FilePath.Text = GenericRes.GetString("TAB_FilePath", _Culture)

            GB_HotkeySettings.Text = GenericRes.GetString("GB_HotkeySettings", _Culture)
            LBL_Modifiers.Text = GenericRes.GetString("LBL_Modifiers", _Culture)
            LBL_Key.Text = GenericRes.GetString("LBL_Key", _Culture)
            BTN_Reset.Text = GenericRes.GetString("BTN_Reset", _Culture)
            GB_RegionToCapture.Text = GenericRes.GetString("GB_RegionToCapture", _Culture)
            RB_FullScreen.Text = GenericRes.GetString("RB_FullScreen", _Culture)
            RB_ActiveWindow.Text = GenericRes.GetString("RB_ActiveWindow", _Culture)
            RB_CustomCapture.Text = GenericRes.GetString("RB_CustomCapture", _Culture)

            LBL_RectColor.Text = GenericRes.GetString("LBL_RectColor", _Culture)
            LBL_Width.Text = GenericRes.GetString("LBL_Width", _Culture)
            GB_SaveImageAs.Text = GenericRes.GetString("GB_SaveImageAs", _Culture)
            LBL_ImageFilter.Text = GenericRes.GetString("LBL_ImageFilter", _Culture)
            GB_SaveImageTo.Text = GenericRes.GetString("GB_SaveImageTo", _Culture)
            LBL_PathToSave.Text = GenericRes.GetString("LBL_PathToSave", _Culture)
            LBL_FileName.Text = GenericRes.GetString("LBL_FileName", _Culture)

            'Variables
            String_ConfirmCloseMsg = GenericRes.GetString("String_ConfirmCloseMsg", _Culture)
            ' Messages are kept in fields instead of being looked up where they are used, so they
            ' must be reloaded here for later dialogs to appear in the new language.
            String_NotConnected = GenericRes.GetString("String_NotConnected", _Culture)
            String_UploadingToImgur = GenericRes.GetString("String_UploadingToImgur", _Culture)
            String_ImagePathInvalid = GenericRes.GetString("String_ImagePathInvalid", _Culture)
            String_RunningInBackground = GenericRes.GetString("String_RunningInBackground", _Culture)
            String_ReadmeNotFound = GenericRes.GetString("String_ReadmeNotFound", _Culture)
            String_ChangelogNotFound = GenericRes.GetString("String_ChangelogNotFound", _Culture)
            String_NoImagesInClip = GenericRes.GetString("String_NoImagesInClip", _Culture)
            String_SelectOrCreateFolder = GenericRes.GetString("String_SelectOrCreateFolder", _Culture)
            String_FileNameIsEmpty = GenericRes.GetString("String_FileNameIsEmpty", _Culture)
            String_AdminPrivileges = GenericRes.GetString("String_AdminPrivileges", _Culture)

        End Sub

#End Region

#Region "Settings"

        ''' <summary>
        ''' Only flips and saves the AutoDetect flag; it changes no captions itself.
        ''' </summary>
        Private Sub MITEM_Automatic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MITEM_Automatic.Click
            If MITEM_Automatic.Checked = False Then
                MITEM_Automatic.Checked = True
            Else
                MITEM_Automatic.Checked = False
            End If
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "AutoDetect", MITEM_Automatic.Checked)

        End Sub

        ''' <summary>
        ''' Acts only when English is not already ticked, so a second click leaves it ticked and
        ''' changes nothing on screen. Otherwise it unticks every other language, hides the tab
        ''' tooltips and reloads the captions for "en". The INI writes below run in either case.
        ''' </summary>
        Private Sub MITEM_English_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MITEM_English.Click
            If MITEM_English.Checked = False Then
                MITEM_English.Checked = True

                MITEM_Spanish.Checked = False
                MITEM_Greek.Checked = False
                MITEM_Turkish.Checked = False
                MITEM_Chinese.Checked = False
                MITEM_Korean.Checked = False
                MITEM_Russian.Checked = False

                MyTabControl.ShowToolTips = False

                GlobalVar.UILang = "en"
                SetUICulture()

            End If

            ' Writing every language flag, not just English, stops a language the user switched
            ' away from from staying "True" in the file.
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "English", MITEM_English.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)

        End Sub

        ''' <summary>
        ''' Follows the English pattern with "es", but turns the tab tooltips on and fills them with
        ''' fixed Spanish text after SetUICulture, because that routine leaves tooltips alone.
        ''' </summary>
        Private Sub MITEM_Spanish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MITEM_Spanish.Click
            If MITEM_Spanish.Checked = False Then
                MITEM_Spanish.Checked = True

                MITEM_English.Checked = False
                MITEM_Greek.Checked = False
                MITEM_Turkish.Checked = False
                MITEM_Chinese.Checked = False
                MITEM_Korean.Checked = False
                MITEM_Russian.Checked = False

                MyTabControl.ShowToolTips = True

                GlobalVar.UILang = "es"
                SetUICulture()

                TAB_KeySettings.ToolTipText = "Configuración de Teclas"
                TAB_ImageFormat.ToolTipText = "Formato de Imagen"
                TAB_FilePath.ToolTipText = "Ruta del Archivo"

            End If
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "English", MITEM_English.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)

        End Sub

        ''' <summary>
        ''' Follows the same pattern for Turkish. The culture name "tr" becomes tr-TR in
        ''' SetUICulture, and the tab tooltips are hidden.
        ''' </summary>
        Private Sub MITEM_Turkish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MITEM_Turkish.Click
            If MITEM_Turkish.Checked = False Then
                MITEM_Turkish.Checked = True

                MITEM_Spanish.Checked = False
                MITEM_Greek.Checked = False
                MITEM_English.Checked = False
                MITEM_Chinese.Checked = False
                MITEM_Korean.Checked = False
                MITEM_Russian.Checked = False

                MyTabControl.ShowToolTips = False

                GlobalVar.UILang = "tr"
                SetUICulture()
            End If
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "English", MITEM_English.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)

        End Sub

        ''' <summary>
        ''' Follows the same pattern for Chinese, using the already specific culture name zh-CN, and
        ''' hides the tab tooltips.
        ''' </summary>
        Private Sub MITEM_Chinese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MITEM_Chinese.Click
            If MITEM_Chinese.Checked = False Then
                MITEM_Chinese.Checked = True

                MITEM_Korean.Checked = False
                MITEM_Spanish.Checked = False
                MITEM_Greek.Checked = False
                MITEM_Turkish.Checked = False
                MITEM_English.Checked = False
                MITEM_Russian.Checked = False

                MyTabControl.ShowToolTips = False

                GlobalVar.UILang = "zh-CN"
                SetUICulture()
            End If

            ' As in the other handlers, each of the seven language flags is written on every
            ' click, whether or not the selection changed.
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "English", MITEM_English.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
            INIWrite(Me.App_Path & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)
        End Sub
#End Region

    End Class

End Namespace
