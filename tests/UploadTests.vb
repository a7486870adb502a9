''' <summary>
''' Gives the test process what stubs/start gives the program: the Imgur stand-in (stubs/imgur) as
''' http_proxy, stubs/bin (mspaint.exe, xdg-open) first on PATH, and their log.
''' </summary>
Public Module HostStandIns

    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDir, "..", "..", ".."))
    ''' <summary>A folder of these tests' own (ShotDir is shared with other test runs).</summary>
    Public ReadOnly MyDir As String = Path.Combine(Path.GetTempPath(), "scrnsnap-upload-tests")
    Public ReadOnly OpenLog As String = Path.Combine(Path.GetTempPath(), "scrnsnap-tests-opened.log")
    Public ReadOnly UploadLog As String = Path.Combine(AppDir, "Imgur Uploads.txt")
    Private Imgur As Process
    Public ImgurBase As String

    Public Sub UseStandIns()
        Directory.CreateDirectory(MyDir)
        If Imgur IsNot Nothing AndAlso Not Imgur.HasExited Then Return
        If Imgur Is Nothing Then
            Environment.SetEnvironmentVariable("PATH", Path.Combine(Root, "stubs", "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
            Environment.SetEnvironmentVariable("HOST_OPEN_LOG", OpenLog)
        End If
        Dim si As New ProcessStartInfo("mono", """" & Path.Combine(Root, "stubs", "imgur", "bin", "Debug", "Imgur.exe") & """ 0 """ & Path.Combine(Path.GetTempPath(), "imgur-standin-tests") & """ 600 stdin")
        si.UseShellExecute = False
        si.RedirectStandardInput = True
        si.RedirectStandardOutput = True
        Imgur = Process.Start(si)
        ImgurBase = Imgur.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("http_proxy", ImgurBase)
        Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
    End Sub

    ''' <summary>Disposes the dialogs these tests open, so that none is left to the finalizer.</summary>
    Public Sub CloseDialogs()
        With My.MyProject.Forms
            .Frm_About = Nothing
            .Frm_Thanks = Nothing
            .Frm_UploadFTP = Nothing
            .Frm_RecentUploads = Nothing
            .Frm_ImgurURL = Nothing
        End With
    End Sub

    ''' <summary>The lines the mspaint.exe and xdg-open stand-ins logged since the last call.</summary>
    Public Function Launched(ByVal expected As Integer) As String()
        Dim sw = Stopwatch.StartNew()
        Dim lines As String() = {}
        Do
            If File.Exists(OpenLog) Then lines = File.ReadAllLines(OpenLog)
            If lines.Length >= expected OrElse sw.ElapsedMilliseconds > 5000 Then Exit Do
            Pump(50)
        Loop
        File.Delete(OpenLog)
        Return lines
    End Function

    ''' <summary>Pumps until the condition holds, for at most the given time.</summary>
    Public Sub PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 20000)
        Dim sw = Stopwatch.StartNew()
        Do Until condition() OrElse sw.ElapsedMilliseconds > ms
            Pump(50)
        Loop
    End Sub

    ''' <summary>
    ''' Like WhenDialogOpens, for the next form of the given type (Mono shows a tray balloon as a
    ''' form too).
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   If shown Is Nothing Then Return
                                   timer.Dispose()
                                   answer(shown)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>StartMain's Settings.ini with more lines.</summary>
    Public Function Ini(ByVal more As String) As String
        Return DefaultIni(MyDir, more.Replace("|", vbLf))
    End Function

    ''' <summary>A small picture to upload.</summary>
    Public Function Picture(ByVal name As String) As String
        Directory.CreateDirectory(MyDir)
        Dim p = Path.Combine(MyDir, name)
        Using b As New Bitmap(12, 8)
            b.SetPixel(3, 2, Color.Red)
            b.Save(p, Imaging.ImageFormat.Png)
        End Using
        Return p
    End Function
End Module

''' <summary>Imgur uploads (Upload Now, auto-upload, command line), the link dialog and the log.</summary>
Public Class UploadTests
    Implements IDisposable

    Public Sub New()
        UseStandIns()
        File.Delete(UploadLog)
        File.Delete(OpenLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDialogs()
        CloseMain()
    End Sub

    ''' <summary>Settings > Imgur > Upload Now, then the link dialog's buttons and links.</summary>
    <Fact>
    Public Sub UploadNowShowsChosenLinkWhichCopiesOpensAndIsLogged()
        Dim f = StartMain()
        f.MITEM_ShareLink.PerformClick()
        Raise(f.MNU_Settings, "OnPopup", EventArgs.Empty)
        Assert.False(f.MITEM_UpldNow.Enabled)
        Dim pic = Picture("upload now.png")
        f.SB_PathPanel.Text = pic
        Raise(f.MNU_Settings, "OnPopup", EventArgs.Empty)
        Assert.True(f.MITEM_UpldNow.Enabled)

        Dim shown As String = Nothing, deleteLink As String = Nothing, opened As String() = Nothing
        WhenShown(Of ScrnSnap.Frm_ImgurURL)(Sub(u)
                            shown = u.LLBL_URL.Text
                            deleteLink = u.ImageToDelete
                            Assert.True(u.LLBL_URL.Enabled)
                            u.BTN_CopyURL.PerformClick()
                            Raise(u.LLBL_URL, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(u.LLBL_URL.Links(0), MouseButtons.Left))
                            opened = Launched(1)
                            Raise(u.LLBL_DeleteImage, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(u.LLBL_DeleteImage.Links(0), MouseButtons.Left))
                            opened = opened.Concat(Launched(1)).ToArray()
                            ClickButton(u, "Close")
                        End Sub)
        f.MITEM_UpldNow.PerformClick()
        PumpUntil(Function() opened IsNot Nothing)

        Assert.Matches("^" & ImgurBase & "[A-Za-z0-9]+$", shown)
        Assert.Equal(shown, Clipboard.GetText())
        Assert.Equal(New String() {"xdg-open " & shown, "xdg-open " & deleteLink}, opened)
        ' The direct link gives the uploaded picture, which is the file's.
        Dim direct = File.ReadAllLines(UploadLog).Single().Split("|"c)(1)
        Assert.Equal(shown & ".png", direct)
        Using uploaded = New Bitmap(New Net.WebClient().OpenRead(direct)), original = New Bitmap(pic)
            Assert.Equal(original.Size, uploaded.Size)
            Assert.Equal(Color.Red.ToArgb(), uploaded.GetPixel(3, 2).ToArgb())
        End Using
        Assert.Equal({DateTime.Now.ToString("MMMM dd, yyyy"), direct, deleteLink}, File.ReadAllLines(UploadLog).Single().Split("|"c))

        Dim listed As String() = Nothing
        WhenShown(Of ScrnSnap.Frm_RecentUploads)(Sub(d)
                            listed = d.LV_Uploads.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
                            d.Close()
                        End Sub)
        f.MITEM_RcntUplds.PerformClick()
        Assert.Equal(File.ReadAllLines(UploadLog).Single().Split("|"c), listed)

        ' an upload that fails shows why, and no link
        f.SB_PathPanel.Text = Path.Combine(MyDir, "missing.png")
        f.MITEM_UpldNow.PerformClick()
        Dim failure As String = Nothing
        WhenDialogOpens(Sub(d)
                            failure = MessageText(d)
                            d.Close()
                        End Sub)
        PumpUntil(Function() failure IsNot Nothing)
        Assert.Contains("missing.png", failure)
    End Sub

    ''' <summary>
    ''' A capture (File > Working Area, saved through its dialog) with Launch in Paint and auto-upload
    ''' on: Paint gets the file, the upload runs, and the link shows as Markdown, not a link to click.
    ''' </summary>
    <Fact>
    Public Sub CaptureLaunchesPaintAndAutoUploadsAsMarkdown()
        Dim f = StartMain(Ini("[MainSettings]|LaunchPaint=True|ImgurAutoUpload=True|[ImgurUpload]|DirectLink=False|Markdown=True"))
        Dim shot = Path.Combine(MyDir, "working area.png")
        File.Delete(shot)
        WhenDialogOpens(Sub(d)
                            AllControls(d).OfType(Of ComboBox)().First(Function(c) c.Text = "MyImage").Text = shot
                            ClickButton(d, "Save")
                        End Sub)
        Dim shown As String = Nothing, linkEnabled As Boolean = True
        WhenShown(Of ScrnSnap.Frm_ImgurURL)(Sub(d)
                                                shown = d.LLBL_URL.Text
                                                linkEnabled = d.LLBL_URL.Enabled
                                                ClickButton(d, "Close")
                                            End Sub)
        f.MITEM_WorkingArea.PerformClick()
        PumpUntil(Function() shown IsNot Nothing)

        Assert.True(File.Exists(shot))
        Assert.Equal(shot, f.SB_PathPanel.Text)
        Assert.Equal(New String() {"mspaint.exe " & shot}, Launched(1))
        Dim logged = File.ReadAllLines(UploadLog).Single().Split("|"c)
        Assert.Equal("[Imgur](" & logged(1) & ")", shown)
        Assert.False(linkEnabled)
    End Sub

    ''' <summary>
    ''' The link types act as one choice, kept in Settings.ini; with none in the file the direct
    ''' link is the one shown and clickable.
    ''' </summary>
    <Fact>
    Public Sub LinkTypeIsOneChoiceKeptInSettings()
        Dim f = StartMain()
        Assert.True(f.MITEM_DirectLink.Checked)
        Assert.False(f.MITEM_BBCode.Checked Or f.MITEM_ShareLink.Checked Or f.MITEM_Markdown.Checked)
        f.MITEM_BBCode.PerformClick()
        f.MITEM_BBCode.PerformClick()
        Assert.Equal({False, False, True, False}, {f.MITEM_DirectLink.Checked, f.MITEM_ShareLink.Checked, f.MITEM_BBCode.Checked, f.MITEM_Markdown.Checked})
        f = StartMain(File.ReadAllText(IniPath))
        Assert.Equal({False, False, True, False}, {f.MITEM_DirectLink.Checked, f.MITEM_ShareLink.Checked, f.MITEM_BBCode.Checked, f.MITEM_Markdown.Checked})
    End Sub

    ''' <summary>
    ''' ScrnSnap.exe picture.png, as the context menu runs it (through stubs/start): uploads with the
    ''' main window hidden, shows the link, and ends when the dialog closes; offline it ends at once.
    ''' </summary>
    <Fact>
    Public Sub CommandLineUploadShowsLinkThenEnds()
        Dim pic = Picture("command line.png")
        Dim programLog = Path.Combine(Root, "src", "bin", "Debug", "Imgur Uploads.txt")
        Dim before = If(File.Exists(programLog), File.ReadAllLines(programLog).Length, 0)
        Dim port = New Uri(ImgurBase).Port
        Dim mainWindows = XWindows("^Key Settings$", 0).Length
        Dim p = Process.Start(New ProcessStartInfo("bash", "-c ""IMGUR_PORT=" & port & " exec stubs/start '" & pic & "'""") With {.UseShellExecute = False, .WorkingDirectory = Root})
        Try
            Assert.NotEmpty(XWindows("^Imgur Link$", 30))
            Assert.Equal(mainWindows, XWindows("^Key Settings$", 0).Length)
            Dim lines = File.ReadAllLines(programLog)
            Assert.Equal(before + 1, lines.Length)
            Assert.NotEmpty(XWindows("^" & lines.Last().Split("|"c)(1).Replace(".", "\.") & "$", 0))
            Dim close = XWindows("^Close$", 0).Single()
            RunX("mousemove --window " & close & " 5 5 click 1")
            Assert.True(p.WaitForExit(10000))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try

        Dim offline = Process.Start(New ProcessStartInfo("unshare", "-n sh -c ""ip link set lo up && IMGUR_IDLE=2 exec stubs/start '" & pic & "'""") With {.UseShellExecute = False, .WorkingDirectory = Root})
        Assert.True(offline.WaitForExit(10000))
        Assert.Equal(0, offline.ExitCode)
    End Sub

    ''' <summary>Ids of the mapped X windows whose name matches, waiting up to the given seconds.</summary>
    Private Shared Function XWindows(ByVal name As String, ByVal seconds As Integer) As String()
        Dim sw = Stopwatch.StartNew()
        Do
            Dim ids = RunX("search --onlyvisible --name '" & name & "'").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ids.Length > 0 OrElse sw.Elapsed.TotalSeconds >= seconds Then Return ids
            Threading.Thread.Sleep(200)
        Loop
    End Function

    Private Shared Function RunX(ByVal args As String) As String
        Dim p = Process.Start(New ProcessStartInfo("bash", "-c ""xdotool " & args & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

End Class
