' These are the main form's menu handlers for capture, clipboard, settings toggles and image
' upload to Imgur. An upload starts from Upload Now or from auto-upload after a working-area
' capture, and runs BackgroundWorker1. DoWork encodes the image at the status-bar path (or the
' first command-line argument) as base64 PNG and posts it. It then parses links out of the
' response into the shared fields DirectURL, ShareURL, BBCode, Markdown and DeleteURL, and appends
' them to the F_Path log. RunWorkerCompleted then shows the link picked by the checked format
' item. Toggle items flip their check mark and persist it to Settings.ini through INIWrite, and
' the four link-format items behave as one radio group.
Namespace ScrnSnap
Partial Public Class Frm_Main
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub MITEM_CapDly_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_CapDly.Click
        Frm_TimeDelay.ShowDialog()
    End Sub

    ''' <summary>
    ''' Flips the check mark and stores it under MainSettings/ImgurAutoUpload.
    ''' MITEM_WorkingArea_Click reads the same check mark to decide whether a saved capture is
    ''' uploaded at once.
    ''' </summary>
    Private Sub MITEM_AutoUpld_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_AutoUpld.Click
        If Not MITEM_AutoUpld.Checked Then
            MITEM_AutoUpld.Checked = True
        Else
            MITEM_AutoUpld.Checked = False
        End If
        INIWrite(App_Path() & ("/Settings.ini"), "MainSettings", "ImgurAutoUpload", MITEM_AutoUpld.Checked)
    End Sub

    ''' <summary>
    ''' A click while the worker is busy only requests cancellation. DoWork looks at
    ''' CancellationPending after the post and the log write, so that request does not stop an
    ''' upload already under way. Any exception here is swallowed, so a failed start shows nothing.
    ''' </summary>
    Private Sub MITEM_UpldNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_UpldNow.Click
        Try
            If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                If BackgroundWorker1.IsBusy Then
                    BackgroundWorker1.CancelAsync()
                Else
                    ' RunWorkerAsync throws if the worker is already running, which is why this
                    ' call sits in the not-busy branch. The tray balloon appears right after the
                    ' start, before any result exists.
                    BackgroundWorker1.RunWorkerAsync()
                    NotifyIcon1.Visible = True
                    NotifyIcon1.Icon = Me.Icon
                    NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                    NotifyIcon1.BalloonTipTitle = "ScrnSnap"
                    NotifyIcon1.BalloonTipText = GlobalVar.String_UploadingToImgur
                    NotifyIcon1.ShowBalloonTip(1)
                End If
            Else
                MsgBox(GlobalVar.String_NotConnected, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the file and disposes it once encoded, so the file is not held open after the call.
    ''' Whatever the source format, the bytes sent are PNG.
    ''' </summary>
    Public Overloads Function ToBase64Image(ByVal path As String) As String
        Using image = System.Drawing.Image.FromFile(path)
            Return ToBase64Image(image)
        End Using
    End Function

    ''' <summary>
    ''' Saves the image as PNG into memory and base64-encodes the bytes. Output length is 4 * ceil(n
    ''' / 3) characters, so 3000 PNG bytes give 4000 characters.
    ''' </summary>
    Public Overloads Function ToBase64Image(ByVal image As System.Drawing.Image) As String
        Using m = New System.IO.MemoryStream()
            image.Save(m, System.Drawing.Imaging.ImageFormat.Png)
            Dim imageBytes = m.ToArray()
            Dim base64String = System.Convert.ToBase64String(imageBytes)
            m.Close()
            Return base64String
        End Using
    End Function

    ''' <summary>
    ''' Runs on the worker thread and leaves its results in the form's shared link fields for
    ''' RunWorkerCompleted to read afterwards.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim backgroundWorker = TryCast(sender, System.ComponentModel.BackgroundWorker)

            Dim APIKeyValue As String = "YOUR_IMGUR_API_KEY"

            Dim strPath As String
            If CommandLineLnch = True Then
                ' GetFullPath resolves a relative argument against the current directory, so
                ' "shot.png" becomes a full path before it is loaded.
                strPath = System.IO.Path.GetFullPath(My.Application.CommandLineArgs.Item(0))
            Else
                strPath = SB_PathPanel.Text
            End If
            Dim base64 As String = ToBase64Image(strPath)


            ' The body is form-urlencoded, so the '+', '/' and '=' of base64 must be escaped. Left
            ' raw, a '+' would be read back as a space and corrupt the image.
            Dim postParameters = "image=" & System.Web.HttpUtility.UrlEncode(base64) & "&key=" & System.Web.HttpUtility.UrlEncode(APIKeyValue)
            Dim postData = System.Text.Encoding.UTF8.GetBytes(postParameters)

            Dim request = TryCast(System.Net.WebRequest.Create("http://imgur.com/api/upload"), System.Net.HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.UserAgent = "Mozilla/5.0 (Windows; U; MSIE 7.0; Windows NT 6.0; en-US)"
            ' ContentLength must equal the byte count written below, not the character count of
            ' postParameters.
            request.ContentLength = postData.Length
            ' Sends the body at once instead of first waiting for a 100 Continue reply.
            request.ServicePoint.Expect100Continue = False

            Dim requestStream = request.GetRequestStream()

            requestStream.Write(postData, 0, postData.Length)
            requestStream.Close()

            ' GetResponse throws on a non-success status. The Catch below hands it on to
            ' RunWorkerCompleted, which shows it instead of the links.
            Dim respStreamReader As System.IO.StreamReader = New System.IO.StreamReader((request.GetResponse).GetResponseStream)
            Dim readString As String = respStreamReader.ReadToEnd
            requestStream.Close()
            respStreamReader.Close()
            ' The greedy pattern runs from the first opening tag to the last closing tag on one
            ' line, since '.' does not cross newlines here. With no match, Value is empty and the
            ' field becomes empty. For example, "<original_image>abc</original_image>" gives
            ' "abc".
            DirectURL = System.Text.RegularExpressions.Regex.Match(readString, "<original_image>.*</original_image>").Value.Replace("</original_image>", "").Replace("<original_image>", "")
            ShareURL = System.Text.RegularExpressions.Regex.Match(readString, "<imgur_page>.*</imgur_page>").Value.Replace("<imgur_page>", "").Replace("</imgur_page>", "")
            ' BBCode and Markdown both wrap the direct link. "abc" becomes "[img]abc[/img]" and
            ' "[Imgur](abc)".
            BBCode = "[img]" & System.Text.RegularExpressions.Regex.Match(readString, "<original_image>.*</original_image>").Value.Replace("</original_image>", "").Replace("<original_image>", "") & "[/img]"
            Markdown = "[Imgur](" & System.Text.RegularExpressions.Regex.Match(readString, "<original_image>.*</original_image>").Value.Replace("</original_image>", "").Replace("<original_image>", "") & ")"
            DeleteURL = System.Text.RegularExpressions.Regex.Match(readString, "<delete_page>.*</delete_page>").Value.Replace("<delete_page>", "").Replace("</delete_page>", "")
            ' Appends when the log exists and creates it otherwise.
            Dim Boolean_IsFileExists As Boolean = False
            If System.IO.File.Exists(F_Path) Then
                Boolean_IsFileExists = True
            End If
            Using writer As New System.IO.StreamWriter(F_Path, Boolean_IsFileExists)
                ' Each log line is the date (full month name, two-digit day, four-digit year, in
                ' the current culture) followed by the direct and delete links, all separated by
                ' '|'.
                writer.WriteLine(DateTime.Now.ToString("MMMM dd, yyyy") & "|" & DirectURL & "|" & DeleteURL)
            End Using

            ' This is the only cancellation check, and it runs after the upload and the log write
            ' are done.
            If backgroundWorker.CancellationPending Then
                Return
            End If
        Catch ex As Exception
            ' Rethrown, the error reaches RunWorkerCompleted as e.Error.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends. A failed upload shows its error instead of the link
    ''' dialog, and a command-line upload then ends as the dialog's closing ends it. The tray icon
    ''' stays visible only while the form is hidden (Opacity 0).
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If Me.Opacity = 0.0 Then
            NotifyIcon1.Visible = True
        Else
            NotifyIcon1.Visible = False
        End If
        ' MNU_Settings_Popup disables Upload Now while the worker is busy, so it is enabled again
        ' here once the run ends.
        If MITEM_UpldNow.Enabled = False Then
            MITEM_UpldNow.Enabled = True
        End If
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
            If Me.Opacity = 0.0 Then
                NotifyIcon1.Visible = False
                End
            End If
            Return
        End If

        ' The first checked format wins. If none is checked, the label keeps whatever text it
        ' showed before.
        If MITEM_DirectLink.Checked = True Then
            Frm_ImgurURL.LLBL_URL.Text = DirectURL
        ElseIf MITEM_ShareLink.Checked = True Then
            Frm_ImgurURL.LLBL_URL.Text = ShareURL
        ElseIf MITEM_BBCode.Checked = True Then
            Frm_ImgurURL.LLBL_URL.Text = BBCode
        ElseIf MITEM_Markdown.Checked = True Then
            Frm_ImgurURL.LLBL_URL.Text = Markdown
        End If
        ' The delete link is passed on whatever format is shown.
        Frm_ImgurURL.ImageToDelete = DeleteURL
        ' Modal, so the main form waits until the link dialog is closed.
        Frm_ImgurURL.ShowDialog()
    End Sub

    Private Sub MITEM_RcntUplds_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_RcntUplds.Click
        Frm_RecentUploads.ShowDialog()
    End Sub

    Private Sub MITEM_Changelog_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Changelog.Click
        ' Every "Bin" in the startup path is replaced, so ".../App/Bin" becomes
        ' ".../App/Changelog".
        Dim ChangelogDir As String = Application.StartupPath.Replace("Bin", "Changelog")
        If System.IO.File.Exists(ChangelogDir & "\Changelog.txt") = True Then
            ' The path is wrapped in quotes so a path with spaces stays one argument.
            System.Diagnostics.Process.Start("xdg-open", """" & ChangelogDir & "/Changelog.txt""")
        Else
            MsgBox(String_ChangelogNotFound, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub MITEM_Readme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Readme.Click
        ' Builds the folder the same way as the changelog, swapping "Bin" for "Readme" in the
        ' startup path.
        Dim ReadmeDir As String = Application.StartupPath.Replace("Bin", "Readme")
        If System.IO.File.Exists(ReadmeDir & "\Readme.rtf") = True Then
            System.Diagnostics.Process.Start("xdg-open", """" & ReadmeDir & "/Readme.rtf""")
        Else
            MsgBox(String_ReadmeNotFound, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub MITEM_WebCap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_WebCap.Click
        Frm_WebCap.ShowDialog()
    End Sub

    Private Sub MITEM_ObjCap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ObjCap.Click
        Frm_WinCap.ShowDialog()
    End Sub

    Private Sub MITEM_CpyPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_CpyPath.Click
        If MITEM_CpyPath.Checked = False Then
            MITEM_CpyPath.Checked = True
        Else
            MITEM_CpyPath.Checked = False
        End If
        ' Stored under MainSettings/CopyImagePath. When checked, a saved working-area capture puts
        ' its path on the clipboard.
        INIWrite(App_Path() & ("/Settings.ini"), "MainSettings", "CopyImagePath", MITEM_CpyPath.Checked)
    End Sub


    Private Sub MITEM_AutoSveImg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_AutoSveImg.Click
        If MITEM_AutoSveImg.Checked = False Then
            MITEM_AutoSveImg.Checked = True
        Else
            MITEM_AutoSveImg.Checked = False
        End If
        ' Stored under MainSettings/AutoSave.
        INIWrite(App_Path() & ("/Settings.ini"), "MainSettings", "AutoSave", MITEM_AutoSveImg.Checked)
    End Sub

    ''' <summary>
    ''' MNU_File_Popup already disables this item when there is no image, but the clipboard can
    ''' change after the menu opens, so it is checked again.
    ''' </summary>
    Private Sub MITEM_SaveClip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_SaveClip.Click
        Try
            If My.Computer.Clipboard.ContainsImage = True Then
                Dim img_ClipboardImageSaver As System.Drawing.Image
                img_ClipboardImageSaver = My.Computer.Clipboard.GetImage()
                Dim Save_SaveClipboardImage As New SaveFileDialog
                Save_SaveClipboardImage.FileName = "MyImage"
                Save_SaveClipboardImage.Filter = "PNG File (*.png)|*.png|JPEG File (*.jpg)|*.jpg|BMP File (*.bmp)|*.bmp|GIF File (*.gif)|*.gif|TIFF File (*.tif)|*.tif|WMF File (*.wmf)|*.wmf|EMF File (*.emf)|*.emf"
                If Save_SaveClipboardImage.ShowDialog() = DialogResult.OK Then
                    ' The format comes from the dialog's 1-based FilterIndex through
                    ' ScreenCapture.FilterFormat, following the filter order above.
                    img_ClipboardImageSaver.Save(Save_SaveClipboardImage.FileName, ScreenCapture.FilterFormat(Save_SaveClipboardImage.FilterIndex))
                    ' Recording the path makes this file the target for Upload Now and adds it to
                    ' the recent list.
                    SB_PathPanel.Text = Save_SaveClipboardImage.FileName
                    _MRU.AddItem(SB_PathPanel.Text)
                End If
            Else
                MsgBox(String_NoImagesInClip, MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub MITEM_ClearClip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ClearClip.Click
        Try
            ' A clipboard that is busy or locked makes Clear throw, and that error is ignored.
            My.Computer.Clipboard.Clear()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MITEM_UpldFTP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_UpldFTP.Click
        Frm_UploadFTP.ShowDialog()
    End Sub

    Private Sub MITEM_FixedRegn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_FixedRegn.Click
        ' Show is non-modal, so the region form stays open while the main form is in use; custom
        ' capture is selected to go with it.
        Frm_FixedRegion.Show()
        If RB_CustomCapture.Checked = False Then
            RB_CustomCapture.Checked = True
        End If
    End Sub

    Private Sub MITEM_Thanks_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Thanks.Click
        Frm_Thanks.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates a bitmap the size of the rectangle and copies the screen pixels from its top-left
    ''' corner into (0,0). A rectangle at (0,0) sized 1920x1040 gives a 1920x1040 bitmap, and the
    ''' caller owns and must dispose it.
    ''' </summary>
    Private Function CaptureScreen(ByVal RegionRect As Rectangle) As Bitmap
        Dim ScreenshotBitmap As New Bitmap(RegionRect.Width, RegionRect.Height)
        Dim ScreenshotGraphics As Graphics = Graphics.FromImage(ScreenshotBitmap)
        ScreenshotGraphics.CopyFromScreen(RegionRect.X, RegionRect.Y, 0, 0, RegionRect.Size, CopyPixelOperation.SourceCopy)
        ScreenshotGraphics.Dispose()
        Return ScreenshotBitmap
    End Function

    ''' <summary>
    ''' Minimizes, waits, captures the primary screen's working area, then asks where to save. After
    ''' saving it records the path and runs the optional upload, editor launch and path copy, then
    ''' restores the window.
    ''' </summary>
    Private Sub MITEM_WorkingArea_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_WorkingArea.Click
        Try
            CapFromMenu = True
            ' Minimizing first, then waiting, keeps this form out of the captured image.
            Me.WindowState = FormWindowState.Minimized
            If MITEM_UseDly.Checked = True Then
                ' Val reads an empty or non-numeric delay as no delay.
                Wait(CInt(Val(Frm_TimeDelay.TB_DelayValue.Text)))
            Else
                ' Without a user delay, a fixed Wait(500) gives the minimize time to finish.
                Wait(500)
            End If

            Dim On_ScreenCapturePictureBox As New PictureBox
            On_ScreenCapturePictureBox.Image = CaptureScreen(Screen.PrimaryScreen.WorkingArea)

            If MITEM_PlySnd.Checked = True Then
                My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)
            End If

            If (On_ScreenCapturePictureBox.Image IsNot Nothing) Then
                Dim Save_ScreenCaptureSaveFileDialog As New SaveFileDialog()
                Save_ScreenCaptureSaveFileDialog.Filter = "PNG File (*.png)|*.png|JPEG File (*.jpg)|*.jpg|BMP File (*.bmp)|*.bmp|GIF File (*.gif)|*.gif|TIFF File (*.tif)|*.tif|WMF File (*.wmf)|*.wmf|EMF File (*.emf)|*.emf"
                Save_ScreenCaptureSaveFileDialog.AddExtension = True
                Save_ScreenCaptureSaveFileDialog.OverwritePrompt = True
                Save_ScreenCaptureSaveFileDialog.FileName = "MyImage"
                If Save_ScreenCaptureSaveFileDialog.ShowDialog() = DialogResult.OK Then
                    ' FilterIndex is 1-based and follows the filter string: 1 PNG, 2 JPEG, 3 BMP,
                    ' 4 GIF, 5 TIFF, 6 WMF, 7 EMF.
                    If Save_ScreenCaptureSaveFileDialog.FilterIndex = 1 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Png)
                    ElseIf Save_ScreenCaptureSaveFileDialog.FilterIndex = 2 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ElseIf Save_ScreenCaptureSaveFileDialog.FilterIndex = 3 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    ElseIf Save_ScreenCaptureSaveFileDialog.FilterIndex = 4 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                    ElseIf Save_ScreenCaptureSaveFileDialog.FilterIndex = 5 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Tiff)
                    ElseIf Save_ScreenCaptureSaveFileDialog.FilterIndex = 6 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Wmf)
                    ElseIf Save_ScreenCaptureSaveFileDialog.FilterIndex = 7 Then
                        On_ScreenCapturePictureBox.Image.Save(Save_ScreenCaptureSaveFileDialog.FileName, System.Drawing.Imaging.ImageFormat.Emf)
                    End If
                    ' The path must be set before the upload starts, because DoWork reads the file
                    ' to send from SB_PathPanel.
                    SB_PathPanel.Text = Save_ScreenCaptureSaveFileDialog.FileName
                    _MRU.AddItem(SB_PathPanel.Text)
                    If MITEM_AutoUpld.Checked = True Then
                        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                            If BackgroundWorker1.IsBusy Then
                                BackgroundWorker1.CancelAsync()
                            Else
                                BackgroundWorker1.RunWorkerAsync()
                                NotifyIcon1.Visible = True
                                NotifyIcon1.Icon = Me.Icon
                                ' Unlike Upload Now, this path also gives the tray icon
                                ' ContextMenu1.
                                NotifyIcon1.ContextMenu = ContextMenu1
                                NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
                                NotifyIcon1.BalloonTipTitle = "ScrnSnap"
                                NotifyIcon1.BalloonTipText = GlobalVar.String_UploadingToImgur
                                NotifyIcon1.ShowBalloonTip(1)
                            End If
                        Else
                            MsgBox(GlobalVar.String_NotConnected, MsgBoxStyle.Exclamation)
                        End If
                    End If
                    If MITEM_LnchPaint.Checked = True Then
                        ' Opens the saved file in the system paint program, with the path quoted
                        ' so spaces survive.
                        System.Diagnostics.Process.Start("mspaint.exe", Chr(34) & SB_PathPanel.Text & Chr(34))
                    End If
                    If MITEM_CpyPath.Checked = True Then
                        My.Computer.Clipboard.SetText(SB_PathPanel.Text)
                    End If
                End If
                ' The window is restored, and CapFromMenu cleared, only if it is still minimized;
                ' the same happens whether the save dialog was confirmed or cancelled.
                If Me.WindowState = FormWindowState.Minimized Then
                    Me.WindowState = FormWindowState.Normal
                    CapFromMenu = False
                End If
                Save_ScreenCaptureSaveFileDialog.Dispose()
                ' Disposing releases the captured bitmap, which CaptureScreen left to the caller.
                On_ScreenCapturePictureBox.Image.Dispose()
            End If
            On_ScreenCapturePictureBox.Dispose()
        Catch ex As Exception
            ' A failed capture or save is shown, and the window comes back as after a capture.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Me.WindowState = FormWindowState.Normal
            CapFromMenu = False
        End Try
    End Sub

    Private Sub TB_FileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TB_FileName.KeyPress
        ' Backspace is always let through. Any other key is suppressed (Handled = True) unless
        ' AllowedKeys contains it.
        Select Case e.KeyChar
            Case Convert.ToChar(Keys.Back)
                e.Handled = False
            Case Else
                e.Handled = Not AllowedKeys.Contains(e.KeyChar)
        End Select
    End Sub

    Private Sub TB_FileName_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TB_FileName.LostFocus
        ' In VB an empty string compares equal to Nothing, so clearing the box and leaving it
        ' resets the name to "Snap".
        If TB_FileName.Text = Nothing Then
            MsgBox(String_FileNameIsEmpty, MsgBoxStyle.Exclamation)
            TB_FileName.Text = "Snap"
        End If
    End Sub

    Private Sub MITEM_ToCntxtMnu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ToCntxtMnu.Click
        ' Without admin rights, the user is asked whether to restart elevated, and the default
        ' button is No.
        If My.User.IsInRole("administrators") = False Then
            Dim AdminPrivileges As DialogResult = MessageBox.Show(String_AdminPrivileges, "ScrnSnap", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If AdminPrivileges = Windows.Forms.DialogResult.No Then
                Exit Sub
            ElseIf AdminPrivileges = Windows.Forms.DialogResult.Yes Then
                ' Settings are saved before the new instance starts, and End then closes this one.
                SaveOnExit()
                Dim ElevatePermissions As New ProcessStartInfo()
                ' The "runas" verb is honoured only with shell execute on.
                ElevatePermissions.UseShellExecute = True
                ElevatePermissions.WorkingDirectory = Environment.CurrentDirectory
                ElevatePermissions.FileName = Application.ExecutablePath
                ElevatePermissions.Verb = "runas"
                Try
                    ' If the elevated start throws (for example, the prompt is declined), the sub
                    ' returns and this instance keeps running.
                    Process.Start(ElevatePermissions)
                Catch
                    Exit Sub
                End Try
                End
            End If
        Else
            ' With admin rights the item toggles: checking registers the file-type entry and
            ' unchecking removes it, and the state goes to ImgurUpload/ImgurContextMenu.
            Dim ImgurContextMenu As New ScrnSnap.FileAssociation
            If MITEM_ToCntxtMnu.Checked = False Then
                MITEM_ToCntxtMnu.Checked = True
                ImgurContextMenu.RegisterToType()
            Else
                MITEM_ToCntxtMnu.Checked = False
                ImgurContextMenu.RemoveFromType()
            End If
            INIWrite(App_Path() & ("/Settings.ini"), "ImgurUpload", "ImgurContextMenu", MITEM_ToCntxtMnu.Checked)
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        SaveModifiers()
    End Sub

    Private Sub MNU_File_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MNU_File.Popup
        ' Checked each time the menu opens, so both clipboard items follow whether the clipboard
        ' holds an image.
        If Clipboard.ContainsImage = True Then
            MITEM_SaveClip.Enabled = True
            MITEM_ClearClip.Enabled = True
        Else
            MITEM_SaveClip.Enabled = False
            MITEM_ClearClip.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' All four flags are written on every change, so the file always mirrors the whole radio
    ''' group.
    ''' </summary>
    Private Sub SaveImgurURLType()
        INIWrite(App_Path() & ("/Settings.ini"), "ImgurUpload", "DirectLink", MITEM_DirectLink.Checked)
        INIWrite(App_Path() & ("/Settings.ini"), "ImgurUpload", "ShareLink", MITEM_ShareLink.Checked)
        INIWrite(App_Path() & ("/Settings.ini"), "ImgurUpload", "BBCode", MITEM_BBCode.Checked)
        INIWrite(App_Path() & ("/Settings.ini"), "ImgurUpload", "Markdown", MITEM_Markdown.Checked)
    End Sub

    Private Sub MITEM_DirectLink_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_DirectLink.Click
        ' Clicking the item that is already checked changes nothing, so a click cannot leave the
        ' group empty; choosing one clears the other three.
        If MITEM_DirectLink.Checked = False Then
            MITEM_DirectLink.Checked = True
            MITEM_ShareLink.Checked = False
            MITEM_BBCode.Checked = False
            MITEM_Markdown.Checked = False
        End If
        SaveImgurURLType()
    End Sub

    Private Sub MITEM_ShareLink_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_ShareLink.Click
        If MITEM_ShareLink.Checked = False Then
            MITEM_ShareLink.Checked = True
            MITEM_DirectLink.Checked = False
            MITEM_BBCode.Checked = False
            MITEM_Markdown.Checked = False
        End If
        SaveImgurURLType()
    End Sub

    Private Sub MITEM_BBCode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_BBCode.Click
        If MITEM_BBCode.Checked = False Then
            MITEM_BBCode.Checked = True
            MITEM_DirectLink.Checked = False
            MITEM_ShareLink.Checked = False
            MITEM_Markdown.Checked = False
        End If
        SaveImgurURLType()
    End Sub


    Private Sub MITEM_Markdown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MITEM_Markdown.Click
        If MITEM_Markdown.Checked = False Then
            MITEM_Markdown.Checked = True
            MITEM_DirectLink.Checked = False
            MITEM_ShareLink.Checked = False
            MITEM_BBCode.Checked = False
        End If
        SaveImgurURLType()
    End Sub

    Private Sub MNU_Settings_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles MNU_Settings.Popup
        ' The pattern is unanchored and matches these extensions anywhere in the status text, so a
        ' saved path such as "a.png" enables Upload Now.
        Dim objRegEx As New System.Text.RegularExpressions.Regex(".jpg|.png|.bmp|.gif|.tif|.emf|.wmf")
        If objRegEx.IsMatch(SB_PathPanel.Text) Then
            ' Upload Now stays disabled while an upload runs; RunWorkerCompleted turns it back on.
            If BackgroundWorker1.IsBusy Then
                MITEM_UpldNow.Enabled = False
            Else
                MITEM_UpldNow.Enabled = True
            End If
        Else
            MITEM_UpldNow.Enabled = False
        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer's components and then always runs the base cleanup, even if the
        ' first step throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
