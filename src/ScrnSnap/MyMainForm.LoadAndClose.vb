' Restores the main form's options from an INI file, applies them at load, and writes some of them
' back when the form closes. On load, the form attaches the background-worker and tray-icon
' handlers, sets its size and default paths, and builds the MRU menu. It then registers hotkeys,
' re-registering them if a modifier changed, calls LoadStartupOptions, and finally applies the
' minimize and top-most settings. On close, it writes selected INI keys, saves the MRU list,
' detaches the handlers and ends the process with End. Whether it asks first depends on
' radioButton1. Show_parameters_on_screen copies values held in RM into the text boxes.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports SnapDotNet
Imports screen_cap

Namespace ScrnSnap
Partial Public Class MyMainForm
    Inherits System.Windows.Forms.Form

    Public WithEvents mruList As BrariLio.MRUMenu

    ''' <summary>
    ''' Each value comes back from INIRead as a string in section "Startup" and is converted
    ''' implicitly to Boolean, Decimal or text. A stored value that cannot convert, such as "yes"
    ''' for a Checked property, throws. The remaining assignments are then skipped and a message box
    ''' shows the error.
    ''' </summary>
    Private Sub LoadStartupOptions()

        Try

            'load parameters 
            chxKeepOnTop.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "chxKeepOnTop", "False")
            chkAutoSave.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "AutoSave", "False")
            chkMinAfterSnap.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "MinAfterSnap", "False")
            chxSaveClp.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "AutoSaveToClipboard", "False")

            ' Setting Checked to True on a radio button clears the others in its container. So if
            ' two buttons sharing a container were both saved as True, the one assigned later
            ' stays checked.
            radioButton1.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton1", "False")
            radioButton2.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton2", "False")
            radioButton3.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton3", "False")

            radioButton4.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton4", "False")
            radioButton5.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton5", "False")
            radioButton6.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton6", "False")

            radioButton7.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton7", "False")
            radioButton8.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton8", "False")
            radioButton9.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton9", "False")

            chkDraw.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "chkDraw", "False")
            chkMosaic.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "chkMosaic", "False")

            radioButton12.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton12", "False")
            radioButton10.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton10", "False")
            radioButton11.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radioButton11", "False")

            cmbCustomeUpload.Text = INIRead(Application.StartupPath & AppSetup, "Startup", "cmbCustomeUpload", "Save And Open")
            txtFileName.Text = INIRead(Application.StartupPath & AppSetup, "Startup", "txtFileName", "New file")
            ' The string is converted to Decimal, so "5" gives 5. A value outside the control's
            ' Minimum to Maximum range throws and ends loading at this line.
            nudTimeOutValue.Value = INIRead(Application.StartupPath & AppSetup, "Startup", "nudTimeOutValue", "5")
            txtFtpPath.Text = INIRead(Application.StartupPath & AppSetup, "Startup", "txtFtpPath", "")

            radbtnSaveHttp.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radbtnSaveHttp", "False")
            radbtnSaveWebName.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radbtnSaveWebName", "False")
            radbtnSaveWebLocal.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "radbtnSaveWebLocal", "False")

            ' The FTP save path is read from key ftpSavePath_unLoad, the same key FormClosing
            ' writes on both of its exit paths.
            txtFtpSavePath.Text = INIRead(Application.StartupPath & AppSetup, "Startup", "ftpSavePath_unLoad", "")

            ' btnMinToTray's state is stored under key chxMutiToZip.
            btnMinToTray.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "chxMutiToZip", "False")
            chkMinOnStartup.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "MinOnStartup", "False")

            chxPngBg.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "ChxPngBg", "False")
            chxLastOpenDir.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "chxLastOpenDir", "False")
            chxEveryWebImageToZip.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "chxEveryWebImageToZip", "False")

        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub keepOnTopToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Debug.Print(cmbCustomeUpload.Text)
    End Sub

    '显示设置参数
    Public Sub Show_parameters_on_screen()

        ' The two save paths come straight from RM, replacing whatever the text boxes held.
        txtSavePath.Text = RM.SavePath
        txtFtpSavePath.Text = RM.FtpSavePath
        Dim s As String = GetModifierText(RM.Modifier2_pre, radioButton10.Checked, radioButton11.Checked, radioButton12.Checked)
        SetKeyText(RM.Modifier1_pre, cmbCustomeUpload.Text)
        s = s & cmbCustomeUpload.Text
        Debug.Print(cmbCustomeUpload.Text)
        Debug.Print(s)
        ' The file name box gets the current window title passed through FixFileName, replacing
        ' the txtFileName value LoadStartupOptions read from the INI file.
        txtFileName.Text = FixFileName(RM.CurrentWindowTitle)

    End Sub

    ''' <summary>
    ''' When radioButton1 is checked, the close is confirmed only if btnMinToTray or chkMinOnStartup
    ''' is checked. Otherwise Openreslut keeps its default 0, which is neither vbYes nor vbNo, so
    ''' the close goes ahead through the empty Else without writing anything.
    ''' </summary>
    Private Sub MyMainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        If Me.radioButton1.Checked = True Then
            Dim Openreslut As Microsoft.VisualBasic.MsgBoxResult
            If btnMinToTray.Checked = True Then
                Openreslut = MsgBox("Do you want to exit ?" & vbCr & vbCr & "Click Yes! will exit !", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Exit")
            ElseIf chkMinOnStartup.Checked = True Then
                Openreslut = MsgBox("Do you want to exit ?" & vbCr & vbCr & "Click Yes! will exit !", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Exit")
            End If

            If Openreslut = vbYes Then

                ' On Yes, only the FTP save path is written to the INI file.
                INIWrite(App_Path() & AppSetup, "Startup", "ftpSavePath_unLoad", Me.txtFtpSavePath.Text)

                ' End stops the process at once, so hiding the tray icon, saving the MRU list and
                ' detaching handlers must all happen before it.
                If Me.TrayIcon.Visible = True Then Me.TrayIcon.Visible = False
                mruList.Save()
                RemoveHandler Me.bgwSaveToFTP.DoWork, AddressOf bgwSaveToFTP_DoWork
                RemoveHandler Me.bgwSaveToFTP.RunWorkerCompleted, AddressOf bgwSaveToFTP_RunWorkerCompleted
                RemoveHandler Me.TrayIcon.MouseClick, AddressOf TrayIcon_MouseClick
                End

            ElseIf Openreslut = vbNo Then
                ' Cancelling the event keeps the form open.
                e.Cancel = True
            Else
            End If

        Else
            ' On this path four keys are written: keep-on-top, the FTP save path, the timeout and
            ' the upload choice. The other options LoadStartupOptions reads are not written by
            ' this handler.
            INIWrite(App_Path() & AppSetup, "Startup", "chxKeepOnTop", CStr(Me.chxKeepOnTop.Checked))
            INIWrite(App_Path() & AppSetup, "Startup", "ftpSavePath_unLoad", Me.txtFtpSavePath.Text)
            INIWrite(App_Path() & AppSetup, "Startup", "nudTimeOutValue", Me.nudTimeOutValue.Value)
            INIWrite(App_Path() & AppSetup, "Startup", "cmbCustomeUpload", Me.cmbCustomeUpload.Text)
            ' A Win32Exception raised while saving or detaching is swallowed. When nothing throws,
            ' End ends the process, so nothing after this point runs.
            Try
                mruList.Save()
                RemoveHandler Me.bgwSaveToFTP.DoWork, AddressOf bgwSaveToFTP_DoWork
                RemoveHandler Me.bgwSaveToFTP.RunWorkerCompleted, AddressOf bgwSaveToFTP_RunWorkerCompleted
                RemoveHandler Me.TrayIcon.MouseClick, AddressOf TrayIcon_MouseClick
                End

            Catch win32ex As System.ComponentModel.Win32Exception

            End Try

        End If

    End Sub

    Private Sub MyMainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This runs before LoadStartupOptions, so chkMinOnStartup still holds its designer value.
        ' When that value equals the stored MinOnStartup value, chkMinOnStartup's click is
        ' simulated; otherwise btnMinToTray's click is.
        If Me.chkMinOnStartup.Checked = INIRead(Application.StartupPath & AppSetup, "Startup", "MinOnStartup", "False") Then
            Me.chkMinOnStartup.PerformClick()
        Else
            Me.btnMinToTray.PerformClick()
        End If

        ' These handlers are attached here and removed in FormClosing before End.
        AddHandler Me.bgwSaveToFTP.DoWork, AddressOf bgwSaveToFTP_DoWork
        AddHandler Me.bgwSaveToFTP.RunWorkerCompleted, AddressOf bgwSaveToFTP_RunWorkerCompleted
        AddHandler Me.TrayIcon.MouseClick, AddressOf TrayIcon_MouseClick

        ' Sets a fixed 308 by 210 size and defaults both save paths to the desktop.
        Me.Width = 308
        Me.Height = 210
        Me.txtSavePath.Text = My.Computer.FileSystem.SpecialDirectories.Desktop
        Me.txtPublicSavePath.Text = Me.txtSavePath.Text
        ' The MRU menu hangs under filetoolstrip, keeps at most 5 entries, and is read from
        ' mruFilelist.txt in the startup folder. FormClosing saves it back.
        mruList = New BrariLio.MRUMenu(filetoolstrip, Me)
        mruList.FileName = Application.StartupPath & "\mruFilelist.txt"
        mruList.MaxItems = 5
        mruList.Load()

        InvisibleHotkey.Hotkey_Load()
        Read_parameters_from_screen()
        ' Hotkeys are registered first and re-registered only when a modifier differs from its
        ' _pre value. This check happens before the INI options are applied.
        If RM.Modifier1 <> RM.Modifier1_pre Or RM.Modifier2 <> RM.Modifier2_pre Then   ' 若自动热键获得改变
            InvisibleHotkey.hotkey_unload()
            InvisibleHotkey.Hotkey_Load()
        End If
        LoadStartupOptions()    'update the setup values
        ' These settings come from LoadStartupOptions, so they must be applied after it runs.
        If Me.chkMinAfterSnap.Checked = True Then

            Me.WindowState = FormWindowState.Minimized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
        If Me.chxKeepOnTop.Checked = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If

    End Sub
End Class
End Namespace
