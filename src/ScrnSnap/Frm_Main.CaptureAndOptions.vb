' Runs the main window's settings and capture commands. It covers language switching, loading
' settings at startup, saving at exit, hotkey, region and format options, and capture from the
' menu and tray. Each option is written to Settings.ini as soon as its control changes, and
' Frm_Main_Load reads the settings back. CheckParameters copies the controls into shared fields
' (Dir_Path, File_Prefix, File_Subfix, Area, XKey, FSModifiers) that every capture path reads, so
' it must run before a capture. A capture then goes to Frm_InvisibleCap.PrepareCap when Area is 3,
' or otherwise to MyIO.CreateFile followed by Cap_Screen.
Imports ScrnSnap.GlobalVar
Imports System.Drawing.Imaging
Imports System.Globalization

Namespace ScrnSnap
Partial Public Class Frm_Main
    Inherits System.Windows.Forms.Form

#Region "Language Settings"
    ''' <summary>
    ''' Switches the UI only when Korean is not already checked: it unchecks the other six items,
    ''' sets UILang and calls SetUICulture. Tab tooltips are turned off because no Korean tooltip
    ''' text is assigned here.
    ''' </summary>
    Private Sub MITEM_Korean_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Korean.Click
        If MITEM_Korean.Checked = False Then
            MITEM_Korean.Checked = True
            MITEM_Spanish.Checked = False
            MITEM_Greek.Checked = False
            MITEM_Turkish.Checked = False
            MITEM_Chinese.Checked = False
            MITEM_English.Checked = False
            MITEM_Russian.Checked = False
            MyTabControl.ShowToolTips = False
            UILang = "ko"
            SetUICulture()
        End If
        ' All seven flags are written on every click, even when nothing changed, so the INI always
        ' mirrors the menu with at most one True flag. Frm_Main_Load checks English first, so a
        ' stale English=True would override any other choice.
        INIWrite(App_Path() & "/Settings.ini", "Language", "English", MITEM_English.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)
    End Sub

    ''' <summary>
    ''' Same switching pattern as Korean, with "ru". Tab tooltips are turned on and their texts are
    ''' assigned after SetUICulture, so these strings are what the three tabs show after the switch.
    ''' </summary>
    Private Sub MITEM_Russian_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Russian.Click
        If MITEM_Russian.Checked = False Then
            MITEM_Russian.Checked = True
            MITEM_Spanish.Checked = False
            MITEM_Greek.Checked = False
            MITEM_Turkish.Checked = False
            MITEM_Chinese.Checked = False
            MITEM_Korean.Checked = False
            MITEM_English.Checked = False
            MyTabControl.ShowToolTips = True
            UILang = "ru"
            SetUICulture()
            TAB_KeySettings.ToolTipText = "Горячая клавиша"
            TAB_ImageFormat.ToolTipText = "Формат картинки"
            TAB_FilePath.ToolTipText = "Путь к файлу"
        End If

        ' Rewrites every language flag so the INI matches the menu's single checked item.
        INIWrite(App_Path() & "/Settings.ini", "Language", "English", MITEM_English.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)
    End Sub


    ''' <summary>
    ''' Same pattern with "el" and Greek tooltip texts, again assigned after SetUICulture has run.
    ''' </summary>
    Private Sub MITEM_Greek_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Greek.Click
        If MITEM_Greek.Checked = False Then
            MITEM_Greek.Checked = True
            MITEM_Spanish.Checked = False
            MITEM_English.Checked = False
            MITEM_Turkish.Checked = False
            MITEM_Chinese.Checked = False
            MITEM_Korean.Checked = False
            MITEM_Russian.Checked = False
            MyTabControl.ShowToolTips = True
            UILang = "el"
            SetUICulture()
            TAB_KeySettings.ToolTipText = "Ρυθμίσεις πλήκτρων"
            TAB_ImageFormat.ToolTipText = "Μορφή εικόνας"
            TAB_FilePath.ToolTipText = "Διαδρομή αρχείου"
        End If

        ' Persists all seven flags, keeping exactly one set when the switch happened.
        INIWrite(App_Path() & "/Settings.ini", "Language", "English", MITEM_English.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Spanish", MITEM_Spanish.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Turkish", MITEM_Turkish.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Chinese", MITEM_Chinese.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Korean", MITEM_Korean.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Russian", MITEM_Russian.Checked)
        INIWrite(App_Path() & "/Settings.ini", "Language", "Greek", MITEM_Greek.Checked)
    End Sub


#End Region

#Region "FormLoad"

    ''' <summary>
    ''' Startup order: language first, then event wiring, window size, the recent-images list, the
    ''' shared capture fields and INI settings, and finally the window state flags. PerformClick
    ''' runs the language handlers above, which also write the language flags back to the INI.
    ''' </summary>
    Private Sub Frm_Main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' INIRead's result is compared with True, and AutoDetect defaults to "True" when the key
        ' is missing. The OS UI culture's two-letter code then picks the item; for example "zh"
        ' selects Chinese, while an unlisted code such as "fr" falls through to English.
        If INIRead(Application.StartupPath & "/Settings.ini", "Language", "AutoDetect", "True") = True Then
            If CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "en" Then
                MITEM_English.PerformClick()
            ElseIf CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "es" Then
                MITEM_Spanish.PerformClick()
            ElseIf CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "tr" Then
                MITEM_Turkish.PerformClick()
            ElseIf CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "zh" Then
                MITEM_Chinese.PerformClick()
            ElseIf CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ko" Then
                MITEM_Korean.PerformClick()
            ElseIf CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ru" Then
                MITEM_Russian.PerformClick()
            ElseIf CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "el" Then
                MITEM_Greek.PerformClick()
            Else
                MITEM_English.PerformClick()
            End If
        Else
            ' With auto-detect off, the first flag that reads True wins, in this order. English
            ' defaults to "True" when absent, so an empty or missing file gives English. If every
            ' flag reads False, no item is clicked and the designer's language stays.
            If INIRead(Application.StartupPath & "/Settings.ini", "Language", "English", "True") = True Then
                MITEM_English.PerformClick()
            ElseIf INIRead(Application.StartupPath & "/Settings.ini", "Language", "Spanish", "False") = True Then
                MITEM_Spanish.PerformClick()
            ElseIf INIRead(Application.StartupPath & "/Settings.ini", "Language", "Turkish", "False") = True Then
                MITEM_Turkish.PerformClick()
            ElseIf INIRead(Application.StartupPath & "/Settings.ini", "Language", "Chinese", "False") = True Then
                MITEM_Chinese.PerformClick()
            ElseIf INIRead(Application.StartupPath & "/Settings.ini", "Language", "Korean", "False") = True Then
                MITEM_Korean.PerformClick()
            ElseIf INIRead(Application.StartupPath & "/Settings.ini", "Language", "Russian", "False") = True Then
                MITEM_Russian.PerformClick()
            ElseIf INIRead(Application.StartupPath & "/Settings.ini", "Language", "Greek", "False") = True Then
                MITEM_Greek.PerformClick()
            End If
        End If

        ' These handlers are attached here rather than with Handles, and SaveOnExit detaches the
        ' same three.
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
        AddHandler BackgroundWorker1.RunWorkerCompleted, AddressOf BackgroundWorker1_RunWorkerCompleted
        AddHandler NotifyIcon1.MouseDoubleClick, AddressOf NotifyIcon1_MouseDoubleClick
        ' Fixed starting size of the main window, in pixels.
        Width = 308
        Height = 210
        ' The recent-images list is bound to the MITEM_RcntImgs menu and loaded from an XML file
        ' in the startup folder. SaveOnExit writes it back.
        _MRU = New MRUMenu(MITEM_RcntImgs, Me)
        _MRU.FileName = Application.StartupPath & "/Recent Images.xml"
        _MRU.Load()

        ' CheckParameters fills the shared capture fields from the controls as they stand before
        ' ReadMyINISettings runs.
        CheckParameters()
        ReadMyINISettings()

        ' Disabling shortcuts turns off the text box's clipboard key combinations and its default
        ' context menu.
        TB_FileName.ShortcutsEnabled = False
        ' Setting Minimized raises Resize. With minimize-to-tray on and CapFromMenu False,
        ' Frm_Main_Resize then hides the window into the tray.
        If MITEM_StrtMini.Checked = True Then
            WindowState = FormWindowState.Minimized
        Else
            WindowState = FormWindowState.Normal
        End If
        If MITEM_TopMost.Checked = True Then
            TopMost = True
        Else
            TopMost = False
        End If
        If MITEM_ViewPath.Checked = True Then
            StatusBar1.ShowPanels = True
        Else
            StatusBar1.ShowPanels = False
        End If
        ' Any command-line argument triggers an immediate upload through the MITEM_UpldNow
        ' handler.
        If My.Application.CommandLineArgs.Count > 0 Then
            MITEM_UpldNow.PerformClick()
        End If
        ' Hide is posted with BeginInvoke so it runs after Load returns. Hiding directly inside
        ' Load would be undone when the form is first shown.
        If Me.Opacity = 0 Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
        ElseIf Me.Opacity = 100 Then
            Me.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Persists the text fields, rectangle filter settings, window position and recent-images list.
    ''' It is called only from Frm_Main_FormClosing, once closing is allowed.
    ''' </summary>
    Private Sub SaveOnExit()
        INIWrite(App_Path() & "/Settings.ini", "Misc", "FileName", TB_FileName.Text)
        INIWrite(App_Path() & "/Settings.ini", "Misc", "FilePath", TB_FilePath.Text)
        INIWrite(App_Path() & "/Settings.ini", "Filters", "RectWidth", NUD_Width.Value)
        INIWrite(App_Path() & "/Settings.ini", "Filters", "RectColor", CMB_ColorList.Text)
        ' A minimized window's location is saved only while the tray icon is visible.
        If Me.WindowState <> FormWindowState.Minimized OrElse NotifyIcon1.Visible = True Then
            INIWrite(App_Path() & "/Settings.ini", "AppSLP", "PosX", Me.Location.X)
            INIWrite(App_Path() & "/Settings.ini", "AppSLP", "PosY", Me.Location.Y)
        End If

        ' Detaching Resize first stops Frm_Main_Resize from re-showing the tray icon during
        ' shutdown.
        RemoveHandler Me.Resize, AddressOf Frm_Main_Resize
        ' Hiding the icon explicitly keeps it from lingering in the notification area after the
        ' process ends.
        If NotifyIcon1.Visible = True Then
            NotifyIcon1.Visible = False
        End If

        _MRU.Save()

        RemoveHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
        RemoveHandler BackgroundWorker1.RunWorkerCompleted, AddressOf BackgroundWorker1_RunWorkerCompleted
        RemoveHandler NotifyIcon1.MouseDoubleClick, AddressOf NotifyIcon1_MouseDoubleClick
    End Sub

    ''' <summary>
    ''' With confirmation on, Yes saves and lets the close proceed, and No sets e.Cancel so the form
    ''' stays open. With confirmation off, settings are saved without asking.
    ''' </summary>
    Private Sub Frm_Main_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If MITEM_ConfirmClose.Checked = True Then
            Select Case MsgBox(String_ConfirmCloseMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                Case MsgBoxResult.Yes
                    SaveOnExit()
                Case MsgBoxResult.No
                    e.Cancel = True
                Case Else
            End Select
        Else
            SaveOnExit()
        End If
    End Sub


#End Region

#Region "File Menu"

    ''' <summary>
    ''' Cancelling the folder dialog leaves the path unchanged. SaveModifiers still runs either way,
    ''' refreshing the shared fields and re-registering the hotkey if it differs.
    ''' </summary>
    Private Sub MITEM_SaveTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_SaveTo.Click
        Dim DirDialog As New FolderBrowserDialog
        DirDialog.Description = String_SelectOrCreateFolder
        If DirDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
        Else
            TB_FilePath.Text = DirDialog.SelectedPath
            SB_PathPanel.Text = TB_FilePath.Text
            INIWrite(App_Path() & "/Settings.ini", "Misc", "FilePath", TB_FilePath.Text)
        End If
        SaveModifiers()
    End Sub

#End Region

#Region "Capture"

#Region "Functions"
    ''' <summary>
    ''' Trimmed path and prefix go to Dir_Path and File_Prefix. The modifier checkboxes and key text
    ''' go through HotkeySettings with FSModifiers and XKey. The format text becomes File_Subfix,
    ''' and the radio buttons become Area.
    ''' </summary>
    Public Sub CheckParameters()
        Dir_Path = Trim(TB_FilePath.Text)
        File_Prefix = Trim(TB_FileName.Text)
        HotkeySettings.UseModifier(FSModifiers, CB_Alt.Checked, CB_Ctrl.Checked, CB_Shift.Checked)
        HotkeySettings.UseKey(XKey, CMB_KeyList.Text)
        File_Subfix = HotkeySettings.UseFormat(CMB_ImageFormat.Text)
        Area = MethodSelection()
    End Sub

    ''' <summary>
    ''' Maps the region radio buttons to a code: 1 active window, 2 full screen, 3 custom, 0 when
    ''' none is checked. Every capture path tests Area = 3 to route to the custom-region form.
    ''' </summary>
    Public Function MethodSelection() As Integer
        If RB_ActiveWindow.Checked = True Then
            Return 1
        ElseIf RB_FullScreen.Checked = True Then
            Return 2
        ElseIf RB_CustomCapture.Checked = True Then
            Return 3
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Maps the extension string to an ImageFormat; for example, "png" saves through
    ''' ImageFormat.Png. Any other string matches Case Else, so no file is written.
    ''' </summary>
    Public Sub Cap_Screen(ByVal FileName As String, ByVal File_Subfix As String)
        Dim myScreenCap As New ScreenCapture()
        Select Case File_Subfix
            Case "jpg"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Jpeg)
            Case "bmp"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Bmp)
            Case "png"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Png)
            Case "gif"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Gif)
            Case "tif"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Tiff)
            Case "wmf"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Wmf)
            Case "emf"
                myScreenCap.CaptureToFile(FileName, ImageFormat.Emf)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Hotkey capture. Custom mode hands off to PrepareCap(True), while the menu and tray paths
    ''' pass False. Otherwise MyIO.CreateFile builds the target name from the counter, folder,
    ''' prefix and extension, and Cap_Screen writes it.
    ''' </summary>
    Public Sub Hotkey_Press()
        If Area = 3 Then
            Frm_InvisibleCap.PrepareCap(True)
        Else
            Dim FileName As String = MyIO.CreateFile(Scrnshot_Counter, Dir_Path, File_Prefix, File_Subfix)
            Cap_Screen(FileName, File_Subfix)
        End If
    End Sub

#Disable Warning IDE1006
    ''' <summary>
    ''' Busy-waits for the given milliseconds while pumping the message loop, so the window keeps
    ''' repainting, for example finishing a minimize. Other event handlers, including another menu
    ''' click, can run during the wait.
    ''' </summary>
    Private Sub Wait(ByVal interval As Integer)
        Dim sw = New Stopwatch()
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval
            Application.DoEvents()
            ' Windows Forms gives the processor time to handle events
        Loop
        sw.Stop()
    End Sub
#Enable Warning IDE1006

    ''' <summary>
    ''' Fixed 500 ms pause built on Wait.
    ''' </summary>
    Public Sub DelayAfterCapturing()
        Wait(500)
    End Sub
#End Region
#Region "Via Menu"
    ''' <summary>
    ''' In VB, a string compares equal to Nothing when it is empty, so an empty path box triggers
    ''' the message. The tab control then switches to the page at index 3.
    ''' </summary>
    Private Sub MITEM_Capture_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Capture.Click
        If TB_FilePath.Text = Nothing Then
            MsgBox(String_ImagePathInvalid, MsgBoxStyle.Exclamation)
            MyTabControl.SelectedIndex = 3
            Exit Sub
        End If

        CheckParameters()
        ' CapFromMenu is set before minimizing so Frm_Main_Resize does not hide the window to the
        ' tray.
        CapFromMenu = True
        Me.WindowState = FormWindowState.Minimized

        ' Gives the minimize half a second to finish so the main window is not in the shot.
        Wait(500)

        If Area = 3 Then
            Frm_InvisibleCap.PrepareCap(False)
        Else
            Dim FileName As String = MyIO.CreateFile(Scrnshot_Counter, Dir_Path, File_Prefix, File_Subfix)
            Cap_Screen(FileName, File_Subfix)
            ' The recent-images entry is the status bar path panel's text, not FileName.
            _MRU.AddItem(SB_PathPanel.Text)
            ' The window is restored only if it is still minimized. CapFromMenu is cleared only
            ' inside this branch.
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
                CapFromMenu = False
            End If
            If MITEM_LnchPaint.Checked = True Then
                ' Quotes wrap the path so a file name with spaces reaches Paint as one argument.
                Process.Start("mspaint.exe", """" & FileName & """")
            End If
            ' Upload needs a network interface. A second capture while the worker is busy requests
            ' cancellation of the running upload instead of starting another.
            If MITEM_AutoUpld.Checked = True Then
                If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = True Then
                    If BackgroundWorker1.IsBusy = True Then
                        BackgroundWorker1.CancelAsync()
                    Else
                        BackgroundWorker1.RunWorkerAsync()
                        ' Shows the tray icon with an info balloon while the upload runs. The 1 ms
                        ' timeout is raised by the system to its own minimum display time.
                        NotifyIcon1.Visible = True
                        NotifyIcon1.Icon = Me.Icon
                        NotifyIcon1.ContextMenu = ContextMenu1
                        NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                        NotifyIcon1.BalloonTipTitle = "ScrnSnap"
                        NotifyIcon1.BalloonTipText = String_UploadingToImgur
                        NotifyIcon1.ShowBalloonTip(1)
                    End If
                Else
                    MsgBox(GlobalVar.String_NotConnected, Microsoft.VisualBasic.MsgBoxStyle.Exclamation, Nothing)
                End If
            End If
        End If
    End Sub


#End Region

#Region "Capture Settings"

    ''' <summary>
    ''' Switching radio buttons fires CheckedChanged on both the old and the new button. Each
    ''' handler refreshes Area through SaveModifiers and writes only its own flag.
    ''' </summary>
    Private Sub RB_FullScreen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RB_FullScreen.CheckedChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "RegionMode", "FullScreen", RB_FullScreen.Checked)
    End Sub

    ''' <summary>
    ''' Stores the active-window flag under the key "CurrentWindow".
    ''' </summary>
    Private Sub RB_ActiveWindow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RB_ActiveWindow.CheckedChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "RegionMode", "CurrentWindow", RB_ActiveWindow.Checked)
    End Sub

    ''' <summary>
    ''' Panel1 is visible only while custom capture is selected.
    ''' </summary>
    Private Sub RB_CustomCapture_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RB_CustomCapture.CheckedChanged
        If RB_CustomCapture.Checked = True Then
            Panel1.Visible = True
        Else
            Panel1.Visible = False
        End If
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "RegionMode", "Custom", RB_CustomCapture.Checked)
    End Sub

#End Region

#Region "Key Settings"

    ''' <summary>
    ''' A new key refreshes XKey and re-registers the hotkey if it no longer matches the registered
    ''' one, then stores the key text.
    ''' </summary>
    Private Sub CMB_KeyList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CMB_KeyList.SelectedIndexChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "Filters", "KeyVal", CMB_KeyList.Text)
    End Sub

#End Region

#Region "Image Format"

    ''' <summary>
    ''' The image format feeds File_Subfix through CheckParameters before the text is stored.
    ''' </summary>
    Private Sub CMB_ImageFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CMB_ImageFormat.SelectedIndexChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "Filters", "ImgFrmt", CMB_ImageFormat.Text)
    End Sub

#End Region
    ''' <summary>
    ''' Refreshes the shared fields, then re-registers the global hotkey only when the key or
    ''' modifiers differ from Key_Reg and KeyModifiers_Reg.
    ''' </summary>
    Public Sub SaveModifiers()
        Try
            CheckParameters()
            ' Because of operator precedence, `Key_Reg = XKey = False` reads as (Key_Reg = XKey) =
            ' False, meaning the keys differ. Or evaluates both sides, so a change in either the
            ' key or the modifiers triggers the unload and reload.
            If Key_Reg = XKey = False Or KeyModifiers_Reg = FSModifiers = False Then
                Frm_InvisibleHotkey.hotkey_unload()
                Frm_InvisibleHotkey.Hotkey_Load()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "KeyModifiers"
    ''' <summary>
    ''' Each modifier checkbox refreshes FSModifiers and re-registers the hotkey before storing its
    ''' own flag.
    ''' </summary>
    Private Sub CB_Alt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_Alt.CheckedChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "KeySettings", "ALT", CB_Alt.Checked)
    End Sub
    Private Sub CB_Ctrl_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_Ctrl.CheckedChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "KeySettings", "CTRL", CB_Ctrl.Checked)
    End Sub
    Private Sub CB_Shift_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_Shift.CheckedChanged
        SaveModifiers()
        INIWrite(App_Path() & "/Settings.ini", "KeySettings", "SHIFT", CB_Shift.Checked)
    End Sub

    ''' <summary>
    ''' Setting the key text and the checkboxes fires their change handlers only when a value
    ''' actually changes. The closing SaveModifiers also covers the case where nothing changed.
    ''' </summary>
    Private Sub BTN_Reset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Reset.Click
        CMB_KeyList.Text = "Prnt Scrn"
        CB_Shift.Checked = False
        CB_Alt.Checked = False
        CB_Ctrl.Checked = False
        SaveModifiers()
    End Sub

#End Region

#Region "Options"

    ''' <summary>
    ''' Toggles the window's TopMost together with the menu check, then stores the new state.
    ''' </summary>
    Private Sub MITEM_TopMost_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_TopMost.Click
        If MITEM_TopMost.Checked = False Then
            TopMost = True
            MITEM_TopMost.Checked = True
        Else
            TopMost = False
            MITEM_TopMost.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "TopMost", MITEM_TopMost.Checked)
    End Sub

    ''' <summary>
    ''' Only stores the flag. MITEM_Capture_Click reads it to open the saved image in Paint.
    ''' </summary>
    Private Sub MITEM_LnchPaint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_LnchPaint.Click
        If MITEM_LnchPaint.Checked = False Then
            MITEM_LnchPaint.Checked = True
        Else
            MITEM_LnchPaint.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "LaunchPaint", MITEM_LnchPaint.Checked)
    End Sub

    ''' <summary>
    ''' Shows or hides the status bar panels that display the save path, then stores the state.
    ''' </summary>
    Private Sub MITEM_ViewPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ViewPath.Click
        If MITEM_ViewPath.Checked = False Then
            MITEM_ViewPath.Checked = True
            StatusBar1.ShowPanels = True
        Else
            MITEM_ViewPath.Checked = False
            StatusBar1.ShowPanels = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "StatusPath", MITEM_ViewPath.Checked)
    End Sub

    ''' <summary>
    ''' Hides the window into the tray only when minimize-to-tray is on, the window is minimized,
    ''' and no menu capture is in progress.
    ''' </summary>
    Private Sub Frm_Main_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If MITEM_ToTray.Checked = True Then
            If Me.WindowState = FormWindowState.Minimized Then
                If CapFromMenu = False Then
                    Me.Hide()
                    NotifyIcon1.Visible = True
                    NotifyIcon1.Icon = Me.Icon
                    NotifyIcon1.ContextMenu = ContextMenu1
                    NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                    NotifyIcon1.BalloonTipTitle = "ScrnSnap"
                    NotifyIcon1.BalloonTipText = String_RunningInBackground
                    NotifyIcon1.ShowBalloonTip(1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only toggles and stores the flag that Frm_Main_Resize checks.
    ''' </summary>
    Private Sub MITEM_ToTray_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ToTray.Click
        If MITEM_ToTray.Checked = False Then
            MITEM_ToTray.Checked = True
        Else
            MITEM_ToTray.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "MinimizeToTray", MITEM_ToTray.Checked)
    End Sub

    ''' <summary>
    ''' A left double-click restores the window only when it is minimized. Show runs before
    ''' WindowState is set to Normal, and the tray icon is hidden in between.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.WindowState = FormWindowState.Minimized Then
                Me.Show()
                NotifyIcon1.Visible = False
                Me.WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the flag that Frm_Main_Load reads to start minimized.
    ''' </summary>
    Private Sub MITEM_StrtMini_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_StrtMini.Click
        If MITEM_StrtMini.Checked = False Then
            MITEM_StrtMini.Checked = True
        Else
            MITEM_StrtMini.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "StartMinimized", MITEM_StrtMini.Checked)
    End Sub

    ''' <summary>
    ''' DoEvents lets pending messages, such as the menu closing, be processed before the registry
    ''' work.
    ''' </summary>
    Private Sub MITEM_StrtWindows_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_StrtWindows.Click
        My.Application.DoEvents()
        Try
            If MITEM_StrtWindows.Checked = False Then
                MITEM_StrtWindows.Checked = True
                ' Checking writes the executable path under the current Run key's "ScrnSnap"
                ' value, opened writable.
                regShell = regKey.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                regShell.SetValue("ScrnSnap", Application.ExecutablePath)
                regShell.Close()
            Else
                MITEM_StrtWindows.Checked = False
                ' Unchecking overwrites the same value with "<NonRun>" rather than deleting it.
                regShell = regKey.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                regShell.SetValue("ScrnSnap", "<NonRun>")
                regShell.Close()
            End If
            ' This INI write is reached only when the registry step did not throw.
            INIWrite(App_Path() & "/Settings.ini", "MainSettings", "StartWithWindows", MITEM_StrtWindows.Checked)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the flag that Frm_Main_FormClosing reads before prompting.
    ''' </summary>
    Private Sub MITEM_ConfirmClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ConfirmClose.Click
        If MITEM_ConfirmClose.Checked = False Then
            MITEM_ConfirmClose.Checked = True
        Else
            MITEM_ConfirmClose.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "ConfirmOnClose", MITEM_ConfirmClose.Checked)
    End Sub

#End Region

#Region "Context Menu"

    ''' <summary>
    ''' Tray-menu capture: it checks the same empty-path guard, hides the window behind the tray
    ''' icon, waits, then captures. Only this path plays the shutter sound, and it neither restores
    ''' the window nor adds a recent-images entry.
    ''' </summary>
    Private Sub CMNU_CaptureScrn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMNU_CaptureScrn.Click
        If TB_FilePath.Text = Nothing Then
            MsgBox(String_ImagePathInvalid, MsgBoxStyle.Exclamation)
            MyTabControl.SelectedIndex = 3
            Exit Sub
        End If
        If Me.Visible = True Then
            Me.Visible = False
            NotifyIcon1.Visible = True
        End If
        CheckParameters()
        Wait(500)
        If Area = 3 Then
            Frm_InvisibleCap.PrepareCap(False)
        Else
            Dim FileName As String = MyIO.CreateFile(Scrnshot_Counter, Dir_Path, File_Prefix, File_Subfix)
            Cap_Screen(FileName, File_Subfix)
            If MITEM_PlySnd.Checked = True Then
                My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Application.Exit raises FormClosing on open forms, so the confirm prompt and SaveOnExit run
    ''' from there.
    ''' </summary>
    Private Sub MITEM_Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Exit.Click
        Application.Exit()
    End Sub

    Private Sub CMNU_Exit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMNU_Exit.Click
        ' The icon is hidden first, and comes back if closing is cancelled at the confirm prompt,
        ' so the hidden window can still be reached.
        NotifyIcon1.Visible = False
        MITEM_Exit.PerformClick()
        If Not IsDisposed Then NotifyIcon1.Visible = True
    End Sub

    ''' <summary>
    ''' Restores only a minimized window whose tray icon is showing, with the same order as the
    ''' double-click.
    ''' </summary>
    Private Sub CMNU_Restore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMNU_Restore.Click
        If Me.WindowState = FormWindowState.Minimized Then
            If NotifyIcon1.Visible = True Then
                Me.Show()
                NotifyIcon1.Visible = False
                Me.WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

#End Region

#Region "About"

    ''' <summary>
    ''' Stores the flag that CMNU_CaptureScrn_Click reads to play the shutter sound.
    ''' </summary>
    Private Sub MITEM_PlySnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_PlySnd.Click
        If MITEM_PlySnd.Checked = False Then
            MITEM_PlySnd.Checked = True
        Else
            MITEM_PlySnd.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "CaptureSound", MITEM_PlySnd.Checked)
    End Sub

    ''' <summary>
    ''' Shows the About form modally, blocking the main window until it closes.
    ''' </summary>
    Private Sub MITEM_About_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_About.Click
        Frm_About.ShowDialog()
    End Sub

    ''' <summary>
    ''' This handler only toggles and stores the flag; DelayAfterCapturing always waits a fixed 500
    ''' ms.
    ''' </summary>
    Private Sub MITEM_UseDly_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_UseDly.Click
        If MITEM_UseDly.Checked = False Then
            MITEM_UseDly.Checked = True
        Else
            MITEM_UseDly.Checked = False
        End If
        INIWrite(App_Path() & "/Settings.ini", "MainSettings", "CaptureDelay", MITEM_UseDly.Checked)
    End Sub

#End Region

End Class
End Namespace
