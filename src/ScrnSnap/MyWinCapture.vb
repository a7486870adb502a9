' A window picker that copies a chosen window to a bitmap and saves or uploads it. Pressing the
' left button on PictureBox1 grabs mouse capture and swaps the cursor. While the button is held,
' mouse moves outline the window under the pointer and write its handle into TextBox1. Releasing
' the button ends capture, parses that handle back out of TextBox1 and copies the window with
' GetWindowCaptureAsBitmap. isCapturing and lastWindow carry state between these steps, and every
' save, sound, open, copy and upload option is read from MyMainForm's controls.
#Region ".Imports."
Imports System.IO
Imports System.Net.NetworkInformation
Imports ScrnSnap.CodeReflection.ScreenCapturingDemo

#End Region

Namespace ScrnSnap
Partial Public Class MyWinCapture
    Public Sub New()
        Me.InitializeComponent()

        '--Load the cursors.
        Dim s As New MemoryStream(My.Resources.Finder)
        ' The cursor current at construction is kept so that ending a capture can put it back.
        defaultCursor = Cursor.Current
        finderCursor = New Cursor(s)
        Me.PictureBox1.Image = My.Resources.FinderHome
    End Sub

    ''' <summary>
    ''' True from the left-button press on PictureBox1 until capture ends; it gates both
    ''' highlighting and the button-up handling.
    ''' </summary>
    Private isCapturing As Boolean
    ''' <summary>
    ''' Handle that is currently outlined, or zero when none; it must be refreshed to erase the
    ''' outline.
    ''' </summary>
    Private lastWindow As System.IntPtr
    Private defaultCursor As Cursor
    Private finderCursor As Cursor

    ''' <summary>
    ''' Passing True starts a pick. Passing False runs the whole capture, save and upload path, and
    ''' isCapturing changes only after that work is done.
    ''' </summary>
    Private Sub SetCapturing(capturing As Boolean)
        If capturing Then
            '--Start (highlight)
            Win32.SetCapture(Me.Handle) '--Capture events.
            Cursor.Current = Me.finderCursor
            Me.PictureBox1.Image = My.Resources.FinderGone '--Display empty image.
        Else
            '--Stop (finish)
            Win32.ReleaseCapture() '--Finished capturing, release events.
            Cursor.Current = Me.defaultCursor '--Change cursor back.
            '--Capture window of handle
            Try
                ' TextBox1 holds text such as "1234 (0x4D2)", and the first space-separated token
                ' "1234" becomes 1234. If the text is empty, Parse throws and the outer Catch ends
                ' the capture with no message.
                Dim hWnd As Integer = Integer.Parse(Me.TextBox1.Text.Split(" "c)(0))
                Dim img As Image = GetWindowCaptureAsBitmap(hWnd)
                Dim savePath As String = MyMainForm.txtSavePath.Text
                Dim saveName As String = MyMainForm.txtFileName.Text
                Try
                    If (img IsNot Nothing) Then
                        If MyMainForm.chkAutoSave.Checked Then
                            ' Auto-save skips the sound, dialog, open and copy-path steps, but the
                            ' upload step below still runs.
                            Dim f As String = GetAutoSaveFileName(AutoSaveCounter, AutoSaveFolder, AutoSavePrefix, AutoSaveFormat)
                            img.Save(f)
                        Else
                            If MyMainForm.chkPlaySound.Checked Then _
                                My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)

                            '--ok now we got the image. we can save it.
                            Dim dialog = New SaveFileDialog With {
                                .FileName = "Snap1",
                                .Filter = "PNG Picture (*.png)|*.png|JPG 24bit Picture (*.jpg)|*.jpg|GIF 256 Color Picture (*.gif)|*.gif|BMP 24bit Bitmap (*.bmp)|*.bmp|TIF 24bit Picture (*.tif)|*.tif|All Files (*.*)|*.*"
                            }
                            If (dialog.ShowDialog = DialogResult.OK) Then
                                ' FilterIndex is 1-based in the filter's order; All Files keeps PNG.
                                Dim formats() As Imaging.ImageFormat = {Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Gif, Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Tiff, Imaging.ImageFormat.Png}
                                ' For example, choosing GIF gives FilterIndex 3, which selects
                                ' formats(2), Gif.
                                img.Save(dialog.FileName, formats(dialog.FilterIndex - 1))
                                MyMainForm.txtLastFile.Text = dialog.FileName
                                MyMainForm.mruList.AddItem(MyMainForm.txtLastFile.Text)
                            End If
                            ' If the dialog was cancelled, txtLastFile still holds the previous
                            ' path, so open and copy act on the last file saved.
                            If MyMainForm.chkOpenAfterSave.Checked Then _
                                Process.Start(MyMainForm.txtLastFile.Text)

                            If MyMainForm.chkCopyPath.Checked Then _
                                My.Computer.Clipboard.SetText(MyMainForm.txtLastFile.Text)

                        End If

                        If MyMainForm.chkUpload.Checked Then
                            If NetworkInterface.GetIsNetworkAvailable Then
                                ' While an earlier upload is still running, this capture only asks
                                ' that upload to cancel and does not start a new one.
                                If MyMainForm.UploadWorker.IsBusy Then
                                    MyMainForm.UploadWorker.CancelAsync()
                                Else
                                    '--try to connect to the server
                                    MyMainForm.UploadWorker.RunWorkerAsync(MyMainForm.Addr_Box.Text)

                                    '--show a balloon tip here.
                                    MyMainForm.TrayIcon.Visible = True
                                    MyMainForm.TrayIcon.Icon = MyMainForm.Icon
                                    MyMainForm.TrayIcon.ContextMenu = MyMainForm.TrayMenu
                                    MyMainForm.TrayIcon.BalloonTipIcon = ToolTipIcon.Info
                                    MyMainForm.TrayIcon.BalloonTipTitle = "Image upload"
                                    If MyMainForm.mnuKorean.Checked Then
                                        MyMainForm.TrayIcon.BalloonTipText = "The selected image is being uploaded asynchronously to the server with some kind of a worker process."
                                    ElseIf MyMainForm.mnuEnglish.Checked Then
                                        MyMainForm.TrayIcon.BalloonTipText = "The screenshot is being uploaded to the server"
                                    End If
                                    MyMainForm.TrayIcon.ShowBalloonTip(1)
                                End If
                            Else
                                If MyMainForm.mnuKorean.Checked Then
                                    MsgBox("Sorry, Network is unavailable right now.", MsgBoxStyle.Exclamation)
                                ElseIf MyMainForm.mnuEnglish.Checked Then
                                    MsgBox("Network is unavailable..", MsgBoxStyle.Exclamation)
                                End If
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Save, open, clipboard and upload errors are shown here. Handle parsing and
                    ' bitmap errors fall to the outer Catch instead.
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            Catch ex As Exception
            End Try
            Me.PictureBox1.Image = My.Resources.FinderHome '--Show previous image.
            ' Erases any outline left from the last mouse move.
            If (Me.lastWindow <> IntPtr.Zero) Then
                WindowHighlighter.Refresh(Me.lastWindow)
                Me.lastWindow = IntPtr.Zero
            End If
        End If
        Me.isCapturing = capturing
    End Sub

    ''' <summary>
    ''' When the form is disposed during a drag, capture is ended so mouse capture is released and
    ''' the outline is erased.
    ''' </summary>
    Protected Sub Dispose1(ByVal disposing As Boolean)
        If disposing AndAlso (Me.components IsNot Nothing) Then
            Me.components.Dispose()
            If Me.isCapturing Then
                Me.SetCapturing(False)
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_LBUTTONUP = &H202, WM_MOUSEMOVE = &H200

        Select Case m.Msg

            ' Button-up only matters during a pick. Its SetCapturing(False) call performs the
            ' capture.
            Case WM_LBUTTONUP
                If Me.isCapturing Then
                    Me.SetCapturing(False)
                End If

            Case WM_MOUSEMOVE
                Me.HighlightWindowUnderCursor()
        End Select

        ' Base handling always runs, so these messages are observed but never swallowed.
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Runs on each mouse move during a pick and leaves lastWindow pointing at the window now
    ''' outlined.
    ''' </summary>
    Private Sub HighlightWindowUnderCursor()
        If Not Me.isCapturing Then
            Exit Sub
        End If
        Try
            Dim ptr As IntPtr = Win32.WindowFromPoint(Cursor.Position)
            ' The old outline is refreshed only when the pointer has reached a different window.
            ' Refreshing the same window would erase the outline it is about to redraw.
            If ((Me.lastWindow <> IntPtr.Zero) AndAlso (Me.lastWindow <> ptr)) Then
                WindowHighlighter.Refresh(Me.lastWindow)
            End If
            If (ptr = IntPtr.Zero) Then
                Me.TextBox1.Text = Nothing
            Else
                ' The handle appears as decimal, then hex, for example 1234 becomes "1234
                ' (0x4D2)". SetCapturing depends on the decimal part coming first.
                Me.TextBox1.Text = String.Format("{0} (0x{0:X})", ptr.ToInt32)
                Me.lastWindow = ptr
                Dim rc As New Win32.Rect
                Win32.GetWindowRect(ptr, rc)

                WindowHighlighter.Highlight(ptr)
            End If
        Catch ex As Exception

            ' Errors are only logged, so a failed highlight does not end the drag.
            Debug.WriteLine(ex)
        End Try
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseDown
        If (e.Button = MouseButtons.Left) Then
            Me.SetCapturing(True)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        If Not MyMainForm.Visible Then
            MyMainForm.Visible = True
        End If
        Me.Dispose()
        Me.Close()
    End Sub
    ''' <summary>
    ''' The window rectangle sets the bitmap size, including the frame, and the window DC is
    ''' block-copied into it. Nothing is returned when the rectangle cannot be read, and a
    ''' zero-sized rectangle makes the Bitmap constructor throw.
    ''' </summary>
    Public Shared Function GetWindowCaptureAsBitmap(ByVal handle As Integer) As Bitmap
        Dim ptr As New IntPtr(handle)
        Dim rc As New Win32.Rect
        If Not Win32.GetWindowRect(ptr, rc) Then
            Return Nothing
        End If

        Dim bmp As New Bitmap(rc.Width, rc.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim hdc As IntPtr = g.GetHdc
        Dim windowDC As IntPtr = Win32.GetWindowDC(ptr)
        Win32.BitBlt(hdc, 0, 0, rc.Width, rc.Height, windowDC, 0, 0, &HCC0020)
        ' The bitmap's HDC must be released before the Graphics is disposed. ReleaseDC pairs with
        ' GetWindowDC.
        g.ReleaseHdc(hdc)
        Win32.ReleaseDC(ptr, windowDC)
        g.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Hides the main form while the box is checked, so it stays out of the way of windows being
    ''' picked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        If Me.CheckBox1.Checked Then
            MyMainForm.Hide()
        Else
            MyMainForm.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Closing the picker by any route makes the main form visible again.
    ''' </summary>
    Private Sub MyWinCapture_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Not MyMainForm.Visible Then
            MyMainForm.Visible = True
        End If
        Me.Dispose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Captions follow the language menu. If neither language item is checked, the designer text
    ''' stays.
    ''' </summary>
    Private Sub MyWinCapture_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If MyMainForm.mnuKorean.Checked Then
            Me.Text = "덧창 캡처"
            Me.Button1.Text = "취소"
            Me.CheckBox1.Text = "스크린스냅 숨기기"
            Me.Label1.Text = "덧창 라벨 :"
        ElseIf MyMainForm.mnuEnglish.Checked Then
            Me.Text = "Window Capture"
            Me.Button1.Text = "Cancel"
            Me.CheckBox1.Text = "Hide ScrnSnap"
            Me.Label1.Text = "Window Label :"
        End If

    End Sub
End Class

End Namespace
