' Lets the user press on the finder picture, drag across the screen and release over a window to
' capture an image of that window. A left press on the finder calls CaptureMouseLoc(True), which
' routes all mouse input to this form. WndProc then sends each mouse move to HandleMouseMovement,
' which tracks and highlights the window under the cursor and writes its handle into TB_Handle. A
' button release calls CaptureMouseLoc(False), which parses that handle, copies the window's
' pixels with GetWindowCaptureAsBitmap, and then saves, opens, copies or uploads the image
' according to the Frm_Main menu options. _isCapturing and _hPreviousWindow carry the drag state
' between these calls.
Imports System.IO
Imports System.Globalization
Imports System.Resources

Namespace ScrnSnap
Public Class Frm_WinCap

    ''' <summary>
    ''' True only between a left press on the finder and the next release, because CaptureMouseLoc
    ''' sets it as its last step; HandleMouseMovement ignores mouse moves while it is False.
    ''' </summary>
    Dim _isCapturing As Boolean

    ''' <summary>
    ''' The last window highlighted during a drag, or IntPtr.Zero when none is highlighted; it is
    ''' used to clear that highlight when the cursor moves on or the button is released.
    ''' </summary>
    Dim _hPreviousWindow As IntPtr

    Dim _cursorDefault As Cursor
    
    Dim _cursorFinder As Cursor


    '
    ' Constructor
    '-----------------------------------------------------------------------
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim _ms As New System.IO.MemoryStream(My.Resources.Finder)

        ' Whatever cursor is current when the form is built; it is restored when the drag ends.
        _cursorDefault = Cursor.Current
        ' The finder cursor is loaded from the embedded resource bytes through the memory stream
        ' above.
        _cursorFinder = New Cursor(_ms)

        '
        ' Set the picture box image as the default image
        '
        PB_Finder.Image = My.Resources.FinderHome

    End Sub

    ' Set the language
    '-----------------------------------------------------------------
    Private Sub SetUICulture()

        ' UILang must be set before this call; a code such as "zh-CN" becomes a specific culture,
        ' and each caption is then read by key from this form's resources.
        _Culture = CultureInfo.CreateSpecificCulture(UILang)
        Dim _RM As New ResourceManager("ScrnSnap.Frm_WinCap", GetType(ScrnSnap.Frm_WinCap).Assembly)

        Me.Text = _RM.GetString("Text", _Culture)
        GB_HandleFinder.Text = _RM.GetString("GB_HandleFinder", _Culture)
        GB_Options.Text = _RM.GetString("GB_Options", _Culture)
        LBL_Info.Text = _RM.GetString("LBL_Info", _Culture)
        CB_TransHighlight.Text = _RM.GetString("CB_TransHighlight", _Culture)
        CB_Hide.Text = _RM.GetString("CB_Hide", _Culture)
        BTN_OK.Text = _RM.GetString("BTN_OK", _Culture)
        ' These two strings are not captions; they are used later for the no-network message box
        ' and the upload balloon text.
        String_NotConnected = _RM.GetString("String_NotConnected", _Culture)
        String_UploadingToImgur = _RM.GetString("String_UploadingToImgur", _Culture)

    End Sub

    '
    ' Load Event
    '------------------------------------------------------------------------
    Private Sub Frm_WinCap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The stored text is converted with CBool, so "False" is used when the key is missing;
        ' setting Checked here can raise CB_TransHighlight_CheckedChanged, which writes the same
        ' value back.
        CB_TransHighlight.Checked = CBool(Frm_Main.INIRead(Application.StartupPath & "/Settings.ini", "ObjCap", "TransHighlight", "False"))
        ' If no language item is checked, SetUICulture is not called and the designer captions
        ' stay as they are.
        If Frm_Main.MITEM_English.Checked Then
            UILang = "en"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Spanish.Checked Then
            UILang = "es"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Turkish.Checked Then
            UILang = "tr"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Chinese.Checked Then
            UILang = "zh-CN"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Korean.Checked Then
            UILang = "ko"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Russian.Checked Then
            UILang = "ru"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Greek.Checked Then
            UILang = "el"
            SetUICulture()
        End If
        ' This form copies the main window's TopMost setting so it is not left behind a top-most
        ' main window.
        If Frm_Main.TopMost Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    '
    ' Form Closing Event
    '-----------------------------------------------------------------------
    Private Sub Frm_WinCap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' CB_Hide can hide the main window, so closing this form shows it again.
        If Not Frm_Main.Visible = True Then
            Frm_Main.Visible = True
        End If

    End Sub

    '
    ' Form Close Event
    '-----------------------------------------------------------------------
    Private Sub Frm_WinCap_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Releases the form's resources once it has closed.
        MyBase.Dispose()

    End Sub

    '
    ' Capture mouse location
    '-----------------------------------------------------------------------
    Private Sub CaptureMouseLoc(ByVal capturing As Boolean)

        ' SetCapture on this form's handle sends mouse messages here even while the cursor is over
        ' other windows, which is how WndProc sees the drag and the release.
        If capturing Then

            API.Windows.Win32.SetCapture(Me.Handle)

            '
            ' Set the default cursor to the finder
            '
            Cursor.Current = _cursorFinder

            '
            ' Set picturebox image to FinderGone
            '
            PB_Finder.Image = My.Resources.FinderGone

        Else

            ' Release the mouse capture
            API.Windows.Win32.ReleaseCapture()

            ' Set the default cursor to the default image
            Cursor.Current = _cursorDefault

            ' Try to get the handle
            Try

                ' If TB_Handle is empty or not a number, Parse throws and the outer Catch ignores
                ' the error, so a release without a target only resets the finder image and
                ' highlight.
                Dim handle As Integer = Integer.Parse(TB_Handle.Text)

                ' Get image of the selection and save it
                Dim bmp As Image = GetWindowCaptureAsBitmap(handle)

                ' A failure while saving, launching Paint, copying or uploading is shown and skips
                ' the remaining steps, but the finder image and highlight are still reset below.
                Try

                    ' Save screensnap
                    If Not bmp Is Nothing Then

                        ' Save screensnap
                        If Frm_Main.MITEM_AutoSveImg.Checked Then
                            ' Auto-save takes its path from MyIO.CreateFile using the counter,
                            ' folder, prefix and suffix settings, and skips the dialog.
                            Dim savePath As String = MyIO.CreateFile(Scrnshot_Counter, Dir_Path, File_Prefix, File_Subfix)

                            ' Save image
                            bmp.Save(savePath)

                        Else

                            ' Play snd next to the saveas function
                            If Frm_Main.MITEM_PlySnd.Checked Then
                                ' The shutter sound is played only on this save-as path.
                                My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)
                            End If

                            Dim SaveFile As New SaveFileDialog()
                            SaveFile.FileName = "MyImage"
                            ' FilterIndex is 1-based in this order, so choosing the JPEG entry
                            ' gives 2, which FilterFormat below turns into the save format.
                            SaveFile.Filter = "PNG File (*.png)|*.png|JPEG File (*.jpg)|*.jpg|BMP File (*.bmp)|*.bmp|GIF File (*.gif)|*.gif|TIFF File (*.tif)|*.tif|WMF File (*.wmf)|*.wmf|EMF File (*.emf)|*.emf"
                            If SaveFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                                ' Saved in the format of the chosen filter.
                                bmp.Save(SaveFile.FileName, ScreenCapture.FilterFormat(SaveFile.FilterIndex))

                                ' Set the path of the newly saved image
                                Frm_Main.SB_PathPanel.Text = SaveFile.FileName

                                ' Add the image to the recent images menu
                                Frm_Main._MRU.AddItem(Frm_Main.SB_PathPanel.Text)

                            End If
                            ' The dialog is disposed whether or not the user confirmed it.
                            SaveFile.Dispose()
                        End If

                        ' Paint and the clipboard both use the path shown in SB_PathPanel, which
                        ' the save-as branch above updates after a confirmed save.
                        If Frm_Main.MITEM_LnchPaint.Checked Then
                            ' Invoke MS Paint and load the image in MS Paint
                            Process.Start("mspaint.exe", ControlChars.Quote & Frm_Main.SB_PathPanel.Text & ControlChars.Quote)
                        End If

                        If Frm_Main.MITEM_CpyPath.Checked Then
                            My.Computer.Clipboard.SetText(Frm_Main.SB_PathPanel.Text)
                        End If

                        ' Start uploading the image
                        If Frm_Main.MITEM_AutoUpld.Checked Then

                            ' Without a network the user gets the localized not-connected message
                            ' and no upload starts.
                            If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then

                                ' If an upload is already running, this release cancels it instead
                                ' of starting a new one; otherwise the worker starts and the tray
                                ' balloon announces the upload.
                                If Frm_Main.BackgroundWorker1.IsBusy Then
                                    Frm_Main.BackgroundWorker1.CancelAsync()
                                Else
                                    Frm_Main.BackgroundWorker1.RunWorkerAsync()
                                    Frm_Main.NotifyIcon1.Visible = True
                                    Frm_Main.NotifyIcon1.Icon = Frm_Main.Icon
                                    Frm_Main.NotifyIcon1.ContextMenu = Frm_Main.ContextMenu1
                                    Frm_Main.NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                                    Frm_Main.NotifyIcon1.BalloonTipTitle = "ScrnSnap"
                                    Frm_Main.NotifyIcon1.BalloonTipText = String_UploadingToImgur
                                    Frm_Main.NotifyIcon1.ShowBalloonTip(1)
                                End If
                            Else
                                MsgBox(String_NotConnected, MsgBoxStyle.Exclamation)
                            End If
                        End If
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
                ' Runs after the inner Try, so the bitmap is disposed even when saving or
                ' uploading failed.
                If Not bmp Is Nothing Then bmp.Dispose()

            Catch ex As Exception
            End Try

            '
            ' Set the picture box image as the default image
            '
            PB_Finder.Image = My.Resources.FinderHome

            ' Make sure to unhighlight last highlighted window on mouse up
            If _hPreviousWindow <> IntPtr.Zero Then
                ' Refresh is called on the last highlighted window to clear its highlight, and the
                ' field is reset so the next drag starts with nothing highlighted.
                WindowHighlighter.Refresh(_hPreviousWindow)
                _hPreviousWindow = IntPtr.Zero
            End If

        End If

        ' Set last, so mouse tracking is active only while a finder drag is in progress.
        _isCapturing = capturing

    End Sub

    '
    ' Handle mouse movement and mouse up event
    '-----------------------------------------------------------------------
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' The base class handles the message first; any WM_LBUTTONUP this form receives then runs
        ' the release path.
        MyBase.WndProc(m)

        Select Case m.Msg

            Case &H202 ' WM_LBUTTONUP
                CaptureMouseLoc(False)
            Case &H200 ' WM_MOUSEMOVE
                HandleMouseMovement()

        End Select

    End Sub

    '
    ' Handle mouse movement event
    '-----------------------------------------------------------------------
    Private Sub HandleMouseMovement()

        If _isCapturing Then

            'Fetch the current window handle
            Try

                ' Cursor.Position is in screen coordinates; WindowFromPoint can return a child
                ' control rather than a top-level window, and IntPtr.Zero when no window is under
                ' the point.
                Dim hCurrentWindow As IntPtr = API.Windows.Win32.WindowFromPoint(Windows.Forms.Cursor.Position)

                ' The old highlight is cleared only when the cursor has moved to a different
                ' window; the current window is highlighted again on every move.
                If (_hPreviousWindow <> IntPtr.Zero AndAlso _hPreviousWindow <> hCurrentWindow) Then
                    WindowHighlighter.Refresh(_hPreviousWindow)
                End If

                If (hCurrentWindow = IntPtr.Zero) Then
                    TB_Handle.Text = Nothing
                Else

                    ' The handle is written as decimal text, so handle &HA0B2C shows as "658220";
                    ' CaptureMouseLoc parses this text back on release.
                    TB_Handle.Text = String.Format("{0}", hCurrentWindow.ToInt32().ToString())
                    _hPreviousWindow = hCurrentWindow

                    Dim rect As New API.Windows.Win32.Rect()
                    API.Windows.Win32.GetWindowRect(hCurrentWindow, rect)

                    WindowHighlighter.Highlight(hCurrentWindow)
                End If

            Catch ex As Exception
                Debug.WriteLine(ex)
            End Try

        End If

    End Sub

    '
    ' Finder mouse down event
    '----------------------------------------------------------------------
    Private Sub PB_Finder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PB_Finder.MouseDown

        ' Only the left button starts a drag.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            CaptureMouseLoc(True)
        End If

    End Sub

    '
    ' Button OK
    '----------------------------------------------------------------------------
    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click

        ' Shows the main window again in case CB_Hide hid it, then closes the form.
        If Not Frm_Main.Visible = True Then
            Frm_Main.Visible = True
        End If

        Me.Close()

    End Sub

    '
    ' Get the screenshot image
    '----------------------------------------------------------------------
    Public Shared Function GetWindowCaptureAsBitmap(ByVal handle As Integer) As Bitmap

        ' Rebuilds the window handle from the integer that was parsed out of TB_Handle.
        Dim hWnd As New IntPtr(handle)

        Dim rect As New API.Windows.Win32.Rect()

        ' GetWindowRect fails for a handle that is no longer valid, and the caller treats Nothing
        ' as "no image".
        If Not API.Windows.Win32.GetWindowRect(hWnd, rect) Then
            Return Nothing
        End If

        ' The bitmap covers the window's outer rectangle; a zero width or height makes the Bitmap
        ' constructor throw, and CaptureMouseLoc's outer Catch ignores that error.
        Dim bitmap As New Bitmap(rect.Width, rect.Height)

        Dim destGraphics As Graphics = Graphics.FromImage(bitmap)
        Dim destDc As IntPtr = destGraphics.GetHdc()
        ' GetWindowDC covers the whole window including its frame, so its origin matches the
        ' rectangle and the copy starts at 0,0 on both sides.
        Dim srcDc As IntPtr = API.Windows.Win32.GetWindowDC(hWnd)

        ' SRCCOPY
        API.Windows.Win32.BitBlt(destDc, 0, 0, rect.Width, rect.Height, srcDc, 0, 0, &HCC0020UI)

        ' The bitmap's device context must be released before the Graphics object is disposed, and
        ' the window DC goes back through ReleaseDC to match GetWindowDC.
        destGraphics.ReleaseHdc(destDc)
        API.Windows.Win32.ReleaseDC(hWnd, srcDc)
        destGraphics.Dispose()

        Return bitmap

    End Function

    '
    ' Hide the main window
    '----------------------------------------------------------------------------
    Private Sub CB_Hide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Hide.CheckedChanged

        ' Hiding the main window keeps it out of the way of the windows being captured; unchecking
        ' shows it again.
        If CB_Hide.Checked Then
            Frm_Main.Hide()
        Else
            Frm_Main.Visible = True
        End If

    End Sub

    '
    ' Transparent Highlight
    '----------------------------------------------------------------------------
    Private Sub CB_TransHighlight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_TransHighlight.CheckedChanged
        ' The value is stored as "True" or "False", which the Load handler reads back with CBool.
        Frm_Main.INIWrite(Frm_Main.App_Path() & "/Settings.ini", "ObjCap", "TransHighlight", CStr(CB_TransHighlight.Checked))
    End Sub

End Class

End Namespace
