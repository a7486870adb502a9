' Handles the main form's option toggles, capture start, exit paths and image upload. Each menu
' toggle flips its checked state and saves it as "True" or "False" under BehaviorSettings in the
' INI file at App_Path() & ConfigFileName. Uploads read the image file named in Addr_Box, post it
' base64-encoded as form data, and cut the image URL out of the XML reply. In the background
' route, StartBtn_Click starts UploadWorker, DoWork fills the URL field and history list through
' Invoke and rewrites history.txt, and RunWorkerCompleted shows either the error or the URL
' dialog.
Imports System.ComponentModel
Imports System.Net
Imports System.IO
Imports System.Web
Imports ScrnSnap.BrariLio

Namespace ScrnSnap
Partial Public Class MyMainForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set on each start-with-Windows toggle to the subkey opened from regKey; regKey itself is not
	''' assigned in this file.
	''' </summary>
	Public regShell As Microsoft.Win32.RegistryKey
	Public regKey As Microsoft.Win32.RegistryKey
	''' <summary>
	''' Used only by the history writer inside DoWork; the upload in UploadImage2Imgur declares its
	''' own local sw instead.
	''' </summary>
	Dim sw As System.IO.StreamWriter
	''' <summary>
	''' Hands the parsed image URL from UploadWorker_DoWork to UploadWorker_RunWorkerCompleted.
	''' </summary>
	Dim URL As String
	
	
	Private Sub LoadTrayMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If LoadTrayMenuItem.Checked = False Then
			LoadTrayMenuItem.Checked = True
		Else
			LoadTrayMenuItem.Checked = False
		End If
		' CStr of a Boolean gives "True" or "False", the form every toggle in this file stores.
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "LoadTrayOnClose", CStr(LoadTrayMenuItem.Checked))
	End Sub
	
	Private Sub MyNotifyIcon_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' Restores only a minimized window; the tray icon is hidden again once the form is back.
		If Me.WindowState = FormWindowState.Minimized Then
			Me.Show()
			NotifyIcon.Visible = False
			Me.WindowState = FormWindowState.Normal
		End If
	End Sub
	
	Private Sub ShowInTaskbarToolStripmenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If ShowInTaskbarToolStripmenuItem.Checked = False Then
			ShowInTaskbarToolStripmenuItem.Checked = True
		Else
			ShowInTaskbarToolStripmenuItem.Checked = False
		End If
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "ShowInTaskbar", CStr(ShowInTaskbarToolStripmenuItem.Checked))
	End Sub
	
	Private Sub StartWindowsTSmenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		System.Windows.Forms.Application.DoEvents()
		Try
			If CheckBoxStartWindows.Checked = False Then
				CheckBoxStartWindows.Checked = True
				' Turning the option on stores the executable path under ScheduledTaskName;
				' turning it off writes an empty string rather than removing the value.
				regShell = regKey.OpenSubKey(ScheduledTaskFolder, True)
				regShell.SetValue(ScheduledTaskName, System.Windows.Forms.Application.ExecutablePath)
			Else
				CheckBoxStartWindows.Checked = False
				regShell = regKey.OpenSubKey(ScheduledTaskFolder, True)
				regShell.SetValue(ScheduledTaskName, "")
			End If
			' Any exception, such as a subkey that cannot be opened, is swallowed; the checkbox
			' has already flipped by then and this INI write is skipped.
			INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "StartWindows", CStr(CheckBoxStartWindows.Checked))
		Catch ex As Exception
		End Try
	End Sub
	
	Private Sub MinimizeOnCloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If MinimizeOnCloseToolStripMenuItem.Checked = False Then
			MinimizeOnCloseToolStripMenuItem.Checked = True
		Else
			MinimizeOnCloseToolStripMenuItem.Checked = False
		End If
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "MinimizeOnClose", CStr(MinimizeOnCloseToolStripMenuItem.Checked))
	End Sub
	
	Private Sub btn_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' VB string comparison treats an empty Text as equal to Nothing, so an empty interval box
		' also lands here. The warning text depends on the capture mode, index 3 is preselected
		' for the next click, and nothing is captured.
		If cboInterval.Text = Nothing Then
			If rbtnCaptureArea.Checked = True Then
				MsgBox(labelNote.Text, MsgBoxStyle.Exclamation)
			ElseIf rbtnCaptureObject.Checked = True Then
				MsgBox(labelNote2.Text, MsgBoxStyle.Exclamation)
			End If
			cboInterval.SelectedIndex = 3
			Exit Sub
		End If
		
		Me.WindowState = FormWindowState.Minimized
		
		Read_parameters_from_screen()
		' Waits after minimizing so the window can leave the screen before the capture reads
		' parameters and grabs pixels.
		ThreadSleep(1000)
		
		' Destination type 3 hands the capture to InvisibleCap and skips file naming and the
		' shutter sound.
		If Form_Save_Options.DestinationType = 3 Then
			InvisibleCap.PrepareCap(False)
			Exit Sub
		End If
		
		Dim FN As String
		' The file name is built from the template and counter settings read into
		' Form_Save_Options just above, so Read_parameters_from_screen must run first.
		FN = GiveMeFileName(Form_Save_Options.TemplatePattern, Form_Save_Options.Dig_sw_ch, Form_Save_Options.BufPattern, Form_Save_Options.Dig_sw_fl)
		
		
		Call Cap_screen(FN, Form_Save_Options.Dig_sw_fl)
		
		If CaptureSoundCheckBox.Checked = True Then 'Play sound after capture if checkbox is checked
            My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)
		Else
			
		End If
	End Sub
	
	Private Sub close_Click(ByVal sender As System.Object, ByVal e As EventArgs)
		Dim Response As MsgBoxResult
		' With minimize-on-close set, the user confirms by Yes/No, with the prompt label chosen by
		' capture mode; No leaves the app running.
		If MinimizeOnCloseToolStripMenuItem.Checked = True Then
			If rbtnCaptureArea.Checked = True Then
				Response = MsgBox(labelOnClose.Text, MsgBoxStyle.Question + MsgBoxStyle.YesNo, labelOnClose2.Text)
			ElseIf rbtnCaptureObject.Checked = True Then
				Response = MsgBox(labelOnClose2.Text, MsgBoxStyle.Question + MsgBoxStyle.YesNo, labelOnClose2.Text)
			End If
			If Response = MsgBoxResult.Yes Then
				' End stops the program at once, so the window size and MRU list are saved before
				' it on both exit paths.
				INIWrite(App_Path() & ConfigFileName, "MainWindowSize", "mySize", WindowSizeLabel.Text)
				Me.NotifyIcon.Visible = False
				mruList.Save()
				End
			ElseIf Response = MsgBoxResult.No Then
				Exit Sub
			End If
		Else
			INIWrite(App_Path() & ConfigFileName, "MainWindowSize", "mySize", WindowSizeLabel.Text)
			mruList.Save()
			End
		End If
	End Sub
	
	Private Sub CloseAppToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' The tray icon is hidden before End so it does not stay in the notification area after
		' the process stops.
		Me.NotifyIcon.Visible = False
		End
	End Sub
	
	Private Sub NotifyIcon_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Me.WindowState = FormWindowState.Minimized Then
			Me.Show()
			NotifyIcon.Visible = False
			Me.WindowState = FormWindowState.Normal
		End If
	End Sub
	
	Private Sub CaptureSoundToolStripmenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If CaptureSoundCheckBox.Checked = False Then
			CaptureSoundCheckBox.Checked = True
		Else
			CaptureSoundCheckBox.Checked = False
		End If
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "CaptureSound", CStr(CaptureSoundCheckBox.Checked))
	End Sub
	
	Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
		About.ShowDialog()
	End Sub
	
	Private Sub ShowTrayTipMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If ShowTrayTipMenuItem.Checked = False Then
			ShowTrayTipMenuItem.Checked = True
		Else
			ShowTrayTipMenuItem.Checked = False
		End If
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "ShowTrayTip", CStr(ShowTrayTipMenuItem.Checked))
	End Sub
	
	Private Sub TimeDelayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		TimeDelay.ShowDialog()
	End Sub
	
	Private Sub UploadImage2Imgur()
		Try
			Dim APIKEY As String = "APIKEY"
			Dim srFile As FileStream = File.OpenRead(Addr_Box.Text)
			' The upper bound is Length - 1, so the array holds exactly the file's bytes; an empty
			' file gives a zero-length array and an empty image field.
			Dim fileBytes As Byte() = New [Byte](srFile.Length - 1) {}
			srFile.Read(fileBytes, 0, fileBytes.Length)
			srFile.Close()
			
			' Base64 output can contain "+", "/" and "=", which UrlEncode turns into %2b, %2f and
			' %3d so form decoding does not change them; a 3-byte file becomes 4 base64 characters
			' before encoding.
			Dim data As String = HttpUtility.UrlEncode("image", System.Text.Encoding.UTF8) + "=" + HttpUtility.UrlEncode(Convert.ToBase64String(fileBytes))
			data = data + "&" + HttpUtility.UrlEncode("key", System.Text.Encoding.UTF8) + "=" + HttpUtility.UrlEncode(APIKEY, System.Text.Encoding.UTF8)
			
			
			Dim request As HttpWebRequest = TryCast(System.Net.WebRequest.Create("http://api.imgur.com/2/upload.xml"), HttpWebRequest)
			request.Method = "POST"
			request.ContentType = "application/x-www-form-urlencoded"
			' Sends the body at once instead of first waiting for an HTTP 100-Continue reply.
			request.ServicePoint.Expect100Continue = False
			Dim sw As StreamWriter = New StreamWriter(request.GetRequestStream())
			sw.Write(data)
			sw.Close()
			Dim sr As StreamReader = New StreamReader(request.GetResponse().GetResponseStream())
			' The URL is the text after the first "<original>" up to the next "<", so a reply
			' holding "<original>abc</original>" yields "abc". A reply without that tag makes the
			' index fail, and the Catch below shows the error.
			Dim imageUrl As String = System.Text.RegularExpressions.Regex.Split(sr.ReadToEnd(), "<original>")(1).Split("<")(0)
			MyImgurImgs.txt_Img_URL.Text = imageUrl
			MyImgurImgs.ShowDialog()
		Catch ex As Exception
			' File, network and parse errors in this synchronous upload all end here as a message
			' box.
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		End Try
	End Sub
	
	Private Sub EnableTrayTipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If EnableTrayTipToolStripMenuItem.Checked = False Then
			EnableTrayTipToolStripMenuItem.Checked = True
		Else
			EnableTrayTipToolStripMenuItem.Checked = False
		End If
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "EnableTrayTip", CStr(EnableTrayTipToolStripMenuItem.Checked))
	End Sub
	
	Private Sub StartBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' Offline, nothing starts and a per-mode warning is shown; online, a second click while
		' the worker is busy requests cancellation instead of starting again.
		If My.Computer.Network.IsAvailable Then
			If UploadWorker.IsBusy Then
				'cancel and exit
				UploadWorker.CancelAsync()
			Else
				' Start the asynchronous operation.
				UploadWorker.RunWorkerAsync(Addr_Box.Text)
				' While the upload runs, a tray icon with a per-mode balloon is shown;
				' RunWorkerCompleted hides it again.
				NotifyIcon.Visible = True
				NotifyIcon.Icon = Me.Icon
				NotifyIcon.ContextMenu = TraymenuContext
				NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
				NotifyIcon.BalloonTipTitle = labelOnMinimize2.Text
				If rbtnCaptureArea.Checked = True Then
					NotifyIcon.BalloonTipText = labelOnMinimize.Text
				ElseIf rbtnCaptureObject.Checked = True Then
					NotifyIcon.BalloonTipText = labelOnMinimize4.Text
				End If
				NotifyIcon.ShowBalloonTip(1)
			End If
		Else
			If rbtnCaptureArea.Checked = True Then
				MsgBox(labelOnNoNetwork.Text, MsgBoxStyle.Exclamation)
			ElseIf rbtnCaptureObject.Checked = True Then
				MsgBox(labelOnNoNetwork2.Text, MsgBoxStyle.Exclamation)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Runs on the worker thread. The file path comes from e.Argument, taken when the upload
	''' started, so later edits to Addr_Box do not affect it.
	''' </summary>
	Private Sub UploadWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
		Try
			Dim worker As BackgroundWorker = TryCast(sender, BackgroundWorker)
			
			' Perform a time-consuming operation.
			Dim APIKEY As String = "APIKEY"
			' Same read, encode and POST steps as UploadImage2Imgur, except that the path comes
			' from the worker argument.
			Dim srFile As FileStream = File.OpenRead(CStr(e.Argument))
			Dim fileBytes As Byte() = New [Byte](srFile.Length - 1) {}
			srFile.Read(fileBytes, 0, fileBytes.Length)
			srFile.Close()

			Dim data As String = HttpUtility.UrlEncode("image", System.Text.Encoding.UTF8) + "=" + HttpUtility.UrlEncode(Convert.ToBase64String(fileBytes))
			data = data + "&" + HttpUtility.UrlEncode("key", System.Text.Encoding.UTF8) + "=" + HttpUtility.UrlEncode(APIKEY, System.Text.Encoding.UTF8)

			Dim request As HttpWebRequest = TryCast(System.Net.WebRequest.Create("http://api.imgur.com/2/upload.xml"), HttpWebRequest)
			request.Method = "POST"
			request.ContentType = "application/x-www-form-urlencoded"
			request.ServicePoint.Expect100Continue = False
			
			Dim requestWriter As StreamWriter = New StreamWriter(request.GetRequestStream())
			requestWriter.Write(data)
			requestWriter.Close()
			Dim sr As StreamReader = New StreamReader(request.GetResponse().GetResponseStream())
			' Same parse as the single-dialog upload. URL is only assigned here, and the completed
			' handler shows whatever it holds unless the upload failed.
			URL = System.Text.RegularExpressions.Regex.Split(sr.ReadToEnd(), "<original>")(1).Split("<")(0)
			' The forms and the list belong to the UI thread, so they are changed there.
			Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
			MyImgurImgs.txt_Img_URL.Text = URL
			MyPastURLs.lbPastUrls.Items.Add(URL)
			
			'history
            Try
                ' Opening the StreamWriter this way overwrites history.txt, so the whole list is
                ' written out again after each upload; write errors are ignored.
                sw = New System.IO.StreamWriter(Application.StartupPath & "\history.txt")
                For I As Integer = 0 To MyPastURLs.lbPastUrls.Items.Count - 1
                    sw.WriteLine(MyPastURLs.lbPastUrls.Items(I))
                Next
                sw.Close()
            Catch ex As Exception
            End Try
			End Sub))
            ' CancellationPending is checked only here, after the upload and list update are done,
            ' so a cancel request does not stop a transfer already under way.
            If worker.CancellationPending Then
				Exit Sub
			End If
        Catch ex As Exception
            ' Rethrown so the completed handler gets it in e.Error.
            Throw
        End Try
    End Sub
	
	Private Sub UploadWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
		' Raised on the thread that started the worker, so the form and tray icon can be touched
		' here directly.
		NotifyIcon.Visible = False
		If e.Error IsNot Nothing Then
			MsgBox(e.Error.Message, MsgBoxStyle.Critical)
			Exit Sub
		End If
		' DoWork already set this field through Invoke; it is set again from URL just before the
		' dialog opens.
		MyImgurImgs.txt_Img_URL.Text = URL
		MyImgurImgs.ShowDialog()
	End Sub
	
	Private Sub Mrumenu1_MruError(ByVal mruException As ScrnSnap.BrariLio.MRUMenu.MruException) Handles mruList.MruError
		Dim strError As String
		' Builds one multi-line message from the MRU error's type, message and inner exception.
		strError = "MRU Error" & vbCrLf
		strError += mruException.ErrorType.ToString + vbCrLf
		strError += "MruError Message: " + mruException.message + vbCrLf
		strError += "MruError InnerException: " + mruException.innerException
		MsgBox(strError, MsgBoxStyle.Critical, "MRU Error Caught")
	End Sub
	
	Private Sub mruList_mruItemClick(ByVal _filename As String) Handles mruList.mruItemClick
		Try
			' With the option checked, Explorer is given the path in quotes so spaces stay part of
			' one argument; otherwise the file opens with its associated program. Launch failures
			' are ignored.
			If IncludeHistoryONTopMenuItem.Checked Then
				Process.Start("explorer", """" & _filename & """")
			Else
				Process.Start(_filename)
			End If
		Catch ex As Exception
			'Not Handling Exceptions
		End Try
	End Sub
	
	Private Sub IncludeHistoryONTopMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If IncludeHistoryONTopMenuItem.Checked = False Then
			IncludeHistoryONTopMenuItem.Checked = True
		Else
			IncludeHistoryONTopMenuItem.Checked = False
		End If
		' Saved under the key "mruList.checked" rather than the menu item's name;
		' mruList_mruItemClick reads the checked state to choose how an entry opens.
		INIWrite(App_Path() & ConfigFileName, "BehaviorSettings", "mruList.checked", CStr(IncludeHistoryONTopMenuItem.Checked))
	End Sub
	
	Private Sub ShowMyImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		MyPastURLs.ShowDialog()
	End Sub
End Class
End Namespace
