Imports System.Drawing.Imaging

''' <summary>
''' Screen, window and region capture through the program's menus, on the user32 and gdi32
''' stand-ins (stubs/native). Each job captures forms of a known colour at a known place.
''' </summary>
Public Class CaptureTests
    Implements IDisposable

    ''' <summary>
    ''' Every form that Paint shows is kept here so that Dispose can close them when the test ends.
    ''' </summary>
    Private ReadOnly Shown As New List(Of Form)
    ''' <summary>
    ''' Each instance gets its own new subfolder of ShotDir, so numbered auto-save names start again
    ''' at Snap1.png in every test.
    ''' </summary>
    Friend ReadOnly Folder As String = Path.Combine(ShotDir, Guid.NewGuid().ToString("N"))

    ''' <summary>Starts the main window saving PNG files into the folder, with the given [MainSettings].</summary>
    Friend Shared Function Start(ByVal folder As String, ByVal settings As String) As ScrnSnap.Frm_Main
        ' CaptureSound=False comes first; the caller's settings follow as further lines of the
        ' same section, joined with vbLf, and an empty string just adds an empty line.
        Return StartMain(DefaultIni(folder, "[MainSettings]" & vbLf & "CaptureSound=False" & vbLf & settings))
    End Function

    ''' <summary>Shows a borderless form of one colour at the given screen rectangle.</summary>
    Friend Function Paint(ByVal c As Color, ByVal r As Rectangle) As Form
        ' Manual start position makes the form use the given Bounds rather than a place Windows
        ' Forms picks.
        Dim f As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .BackColor = c, .Bounds = r, .ShowInTaskbar = False}
        f.Show()
        ' Bounds are set again after Show, so the form ends at r even if showing it moved or
        ' resized it.
        f.Bounds = r
        Shown.Add(f)
        ' The pause lets the form paint before any capture reads the screen.
        Pump(300)
        Return f
    End Function

    ''' <summary>Runs xdotool, then lets the program handle what it did.</summary>
    Friend Shared Sub Xdo(ByVal args As String, Optional ByVal ms As Integer = 200)
        ' xdotool is started directly, not through a shell, with args as its command line.
        Using p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False})
            ' Waiting in 10 ms slices with DoEvents keeps the program's UI thread handling the
            ' input xdotool sends; one blocking WaitForExit would stall it until xdotool ended.
            Do Until p.WaitForExit(10)
                Application.DoEvents()
            Loop
        End Using
        Pump(ms)
    End Sub

    ''' <summary>The saved picture, read without keeping the file open.</summary>
    Friend Shared Function Picture(ByVal file As String) As Bitmap
        ' The failure message names the missing file.
        Assert.True(IO.File.Exists(file), file & " missing")
        ' The file is read wholly into memory first, so no handle on it stays open once the method
        ' returns.
        Using s As New MemoryStream(IO.File.ReadAllBytes(file))
            Return New Bitmap(s)
        End Using
    End Function

    ''' <summary>
    ''' ARGB values are compared because Color equality also compares names, so Color.Red would not
    ''' equal a pixel read back as FF FF 00 00.
    ''' </summary>
    Friend Shared Sub AssertColour(ByVal c As Color, ByVal bmp As Bitmap, ParamArray points As Point())
        For Each p In points
            Assert.Equal(c.ToArgb(), bmp.GetPixel(p.X, p.Y).ToArgb())
        Next
    End Sub

    ''' <summary>Answers Mono's save dialog with a name and a file type (1-based, as FilterIndex).</summary>
    Friend Shared Sub SaveAs(ByVal name As String, Optional ByVal type As Integer = 1)
        ' The handler must be registered before the click that opens the dialog, which is why
        ' callers call SaveAs before PerformClick.
        WhenDialogOpens(Sub(d)
                            Dim boxes = AllControls(d).OfType(Of ComboBox)().ToList()
                            ' The editable DropDown box is the file-name entry.
                            boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = name
                            ' The file-type list is picked as the last box holding seven items;
                            ' type - 1 turns the 1-based index into SelectedIndex, so type 3
                            ' yields the BMP files the tests check.
                            boxes.Last(Function(b) b.Items.Count = 7).SelectedIndex = type - 1
                            ClickButton(d, "Save")
                        End Sub)
    End Sub

    ''' <summary>
    ''' Closing the painted forms and the main window leaves nothing on screen to show up in the
    ''' next test's captures.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Shown
            f.Dispose()
        Next
        CloseMain()
    End Sub

    <Fact>
    Public Sub CaptureFullScreenActiveWindowAndCustomRegionIntoNumberedFiles()
        Dim main = Start(Folder, "AutoSave=True" & vbLf & "CopyImagePath=True" & vbLf & "StatusPath=True")
        ' The red form covers screen pixels 700 to 899 across and 300 to 449 down.
        Dim red = Paint(Color.Red, New Rectangle(700, 300, 200, 150))

        main.MITEM_Capture.PerformClick()
        Dim shot = Picture(Path.Combine(Folder, "Snap1.png"))
        ' A full-screen capture is the screen's size, which this test takes as 1280 by 1024.
        Assert.Equal(New Size(1280, 1024), shot.Size)
        AssertColour(Color.Red, shot, New Point(700, 300), New Point(899, 449))
        ' The pixel just left of the form must not be red, which shows that the capture is not
        ' shifted.
        Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(699, 300).ToArgb())
        ' CopyImagePath puts the saved file's full path on the clipboard.
        Assert.Equal(Path.Combine(Folder, "Snap1.png"), Clipboard.GetText())

        ' an existing file is skipped; the tray item captures the focused window
        IO.File.WriteAllText(Path.Combine(Folder, "Snap2.png"), "")
        main.RB_ActiveWindow.Checked = True
        ' The form's handle is passed to xdotool as a decimal window id, so the red form becomes
        ' the focused window.
        Xdo("windowfocus " & red.Handle.ToString())
        main.CMNU_CaptureScrn.PerformClick()
        ' Snap2.png already exists, so auto-save skips that number and writes Snap3.png.
        shot = Picture(Path.Combine(Folder, "Snap3.png"))
        Assert.Equal(New Size(200, 150), shot.Size)
        AssertColour(Color.Red, shot, New Point(0, 0), New Point(199, 149))
        ' Recent-image menu items hold their file paths in Tag; the skipped Snap2.png must not
        ' appear among them.
        Assert.DoesNotContain(Path.Combine(Folder, "Snap2.png"), main.MITEM_RcntImgs.MenuItems.Cast(Of MenuItem)().Select(Function(m) CStr(m.Tag)))
        main.Visible = True

        ' custom: drag on the overlay
        main.RB_CustomCapture.Checked = True
        main.MITEM_Capture.PerformClick()
        ' The pause lets the region overlay appear before the mouse moves.
        Pump(300)
        Xdo("mousemove 720 320")
        Xdo("mousedown 1")
        Xdo("mousemove 750 340")
        Xdo("mousemove 760 350")
        ' Dragging from (720, 320) to (760, 350) selects 40 by 30 pixels, all inside the red form;
        ' the long wait after the release gives the capture time to be saved.
        Xdo("mouseup 1", 1200)
        shot = Picture(Path.Combine(Folder, "Snap4.png"))
        Assert.Equal(New Size(40, 30), shot.Size)
        AssertColour(Color.Red, shot, New Point(0, 0), New Point(39, 29))
    End Sub

    <Fact>
    Public Sub CaptureWithoutAutoSaveAsksWhereAndCopiesThePath()
        Dim main = Start(Folder, "AutoSave=False" & vbLf & "CopyImagePath=True")
        Paint(Color.Lime, New Rectangle(500, 500, 100, 100))
        ' The folder must exist before the save dialog can write into it.
        Directory.CreateDirectory(Folder)
        Dim file = Path.Combine(Folder, "asked.bmp")
        SaveAs(file, 3)
        main.MITEM_Capture.PerformClick()
        Assert.Equal(ImageFormat.Bmp.Guid, Picture(file).RawFormat.Guid)
        ' The lime form spans 500 to 599 on both axes, and a full-screen capture keeps screen
        ' coordinates, so (550, 550) falls inside it.
        AssertColour(Color.Lime, Picture(file), New Point(550, 550))
        Assert.Equal(file, main.SB_PathPanel.Text)
        Assert.Equal(file, Clipboard.GetText())
    End Sub

    ''' <summary>
    ''' Capture delay on with no delay value in Settings.ini captures at once; a save folder that
    ''' can't be written to (/proc, not even by root) gets a message saying why nothing was saved.
    ''' </summary>
    <Fact>
    Public Sub CaptureWithoutDelayValueSavesAndFailedSaveSaysWhy()
        ' The Replace adds an empty TimeDelay= line under the [Filters] header of DefaultIni, so
        ' capture delay is on with no value; it depends on DefaultIni holding "[Filters]" followed
        ' by vbLf.
        Dim main = StartMain(DefaultIni(Folder, "[MainSettings]" & vbLf & "CaptureSound=False" & vbLf & "AutoSave=True" & vbLf & "CaptureDelay=True").Replace("[Filters]" & vbLf, "[Filters]" & vbLf & "TimeDelay=" & vbLf))
        main.MITEM_Capture.PerformClick()
        Assert.True(File.Exists(Path.Combine(Folder, "Snap1.png")))

        main = Start("/proc", "AutoSave=True")
        Dim shown As String = Nothing
        WhenDialogOpens(Sub(d)
                            shown = MessageText(d)
                            d.Close()
                        End Sub)
        main.MITEM_Capture.PerformClick()
        ' Only the fact that a message was shown is checked, not its wording.
        Assert.NotNull(shown)
    End Sub

    <Fact>
    Public Sub CaptureWithoutFolderWarnsAndShowsTheFolderTab()
        Dim main = Start("", "AutoSave=True")
        Dim text As String = Nothing
        WhenDialogOpens(Sub(d)
                            text = MessageText(d)
                            ClickButton(d, "OK")
                        End Sub)
        main.MITEM_Capture.PerformClick()
        Assert.Contains("path to save images is not valid", text)
        ' Tab index 3 is the one the warning switches to.
        Assert.Equal(3, main.MyTabControl.SelectedIndex)
    End Sub

    <Fact>
    Public Sub WorkingAreaIsSavedInTheFormatPicked()
        Dim main = Start(Folder, "")
        Paint(Color.Blue, New Rectangle(600, 600, 100, 100))
        Directory.CreateDirectory(Folder)
        ' The name is given without an extension; the file appears as area.bmp, so the extension
        ' comes from the type picked.
        SaveAs(Path.Combine(Folder, "area"), 3)
        main.MITEM_WorkingArea.PerformClick()
        Dim shot = Picture(Path.Combine(Folder, "area.bmp"))
        Assert.Equal(ImageFormat.Bmp.Guid, shot.RawFormat.Guid)
        AssertColour(Color.Blue, shot, New Point(650, 650))
    End Sub

    <Fact>
    Public Sub ObjectCaptureSavesTheWindowReleasedOn()
        Dim main = Start(Folder, "AutoSave=True")
        Dim green = Paint(Color.Green, New Rectangle(800, 200, 120, 90))
        Dim hidden As Boolean
        ' Drags the finder onto the green window and releases it there; answer runs before the release.
        Dim drag = Sub(d As Form, answer As Action)
                       Dim finder = AllControls(d).First(Function(x) x.Name = "PB_Finder")
                       ' Integer division gives the centre pixel of the finder, turned into screen
                       ' coordinates for xdotool.
                       Dim p = finder.PointToScreen(New Point(finder.Width \ 2, finder.Height \ 2))
                       Xdo("mousemove " & p.X & " " & p.Y)
                       Xdo("mousedown 1")
                       ' Both points lie inside the green form, which spans 800 to 919 across and
                       ' 200 to 289 down.
                       Xdo("mousemove 850 240")
                       Xdo("mousemove 860 250")
                       ' The save dialog opens only after the release, so an answer that registers
                       ' a dialog handler must run before it.
                       answer()
                       Xdo("mouseup 1", 500)
                       ClickButton(d, "OK")
                   End Sub
        WhenDialogOpens(Sub(d)
                            Dim c = AllControls(d)
                            CType(c.First(Function(x) x.Name = "CB_TransHighlight"), CheckBox).Checked = True
                            CType(c.First(Function(x) x.Name = "CB_Hide"), CheckBox).Checked = True
                            hidden = Not main.Visible
                            drag(d, Sub() Return)
                        End Sub)
        main.MITEM_ObjCap.PerformClick()
        Assert.True(hidden)
        Assert.True(main.Visible)
        Dim shot = Picture(Path.Combine(Folder, "Snap1.png"))
        ' The form is borderless, so its client size, 120 by 90, is the whole window, and the last
        ' pixel is (119, 89).
        Assert.Equal(green.ClientSize, shot.Size)
        AssertColour(Color.Green, shot, New Point(0, 0), New Point(119, 89))
        ' The highlight choice made in the dialog is written to Settings.ini.
        Assert.Equal("True", main.INIRead(IniPath, "ObjCap", "TransHighlight"))

        ' without auto-save a dialog asks, and the file is of the type picked there
        main.MITEM_AutoSveImg.PerformClick()
        WhenDialogOpens(Sub(d) drag(d, Sub() SaveAs(Path.Combine(Folder, "window.bmp"), 3)))
        main.MITEM_ObjCap.PerformClick()
        shot = Picture(Path.Combine(Folder, "window.bmp"))
        Assert.Equal(ImageFormat.Bmp.Guid, shot.RawFormat.Guid)
        AssertColour(Color.Green, shot, New Point(0, 0), New Point(119, 89))
    End Sub

    <Fact>
    Public Sub FixedRegionSavesTheAreaUnderTheFrame()
        Dim main = Start(Folder, "AutoSave=True")
        main.Location = New Point(0, 0)
        ' The frame opens in the screen's middle; this window lies under its left half only.
        Paint(Color.Blue, New Rectangle(300, 250, 340, 520))
        ' The reference screenshot is taken before the overlay opens, so the expected pixels show
        ' what lies under the frame without it.
        Dim screen As New Bitmap(Windows.Forms.Screen.PrimaryScreen.Bounds.Width, Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
        Using g = Graphics.FromImage(screen)
            g.CopyFromScreen(0, 0, 0, 0, screen.Size)
        End Using
        main.MITEM_FixedRegn.PerformClick()
        Pump(500)
        Dim overlay = Application.OpenForms.OfType(Of ScrnSnap.Frm_FixedRegion)().Single()
        ' As on a machine whose other screen lies left of and above this one.
        overlay.Location = New Point(-100, -50)
        Pump(300)
        ' The frame rectangle is read after the move, so the expected area follows the overlay.
        Dim frame = overlay.RectangleToScreen(overlay.FixedRegionCap1.Bounds)
        ' The overlay's only button starts the capture.
        AllControls(overlay).OfType(Of Button)().Single().PerformClick()
        Dim shot = Picture(Path.Combine(Folder, "Snap1.png"))
        Assert.Equal(frame.Size, shot.Size)
        For y = 0 To frame.Height - 1
            For x = 0 To frame.Width - 1
                Assert.Equal(screen.GetPixel(frame.X + x, frame.Y + y).ToArgb(), shot.GetPixel(x, y).ToArgb())
            Next
        Next
        ' The frame's top-left corner lies over the blue form.
        AssertColour(Color.Blue, shot, New Point(0, 0))
    End Sub

    ''' <summary>
    ''' File > Web Capture saves the whole page, taller than the screen, as the file name's PNG in the
    ''' save folder (through the browser-engine stand-in, stubs/webkit); a second capture asks before
    ''' overwriting, and No keeps the first file.
    ''' </summary>
    <Fact>
    Public Sub WebCaptureSavesTheWholePageAndAsksBeforeOverwriting()
        Directory.CreateDirectory(Folder)
        Dim page = Path.Combine(Folder, "page.html")
        ' A zero body margin keeps layout coordinates equal to image pixels: the page is 1500
        ' pixels tall, and the green square fills 100 to 149 across and 1200 to 1249 down.
        File.WriteAllText(page, "<html><body style=""margin:0""><div style=""height:1500px""></div>" &
                                "<div style=""position:absolute;left:100px;top:1200px;width:50px;height:50px;background:#00ff00""></div></body></html>")
        Dim main = Start(Folder, "")
        Dim saved = Path.Combine(Folder, "Snap.png")
        Dim first As Byte() = Nothing, enabled = False, asked As String = Nothing
        WhenShown(Of ScrnSnap.Frm_WebCap)(Sub(d)
                                              ' With overwrite off, the second capture of the same
                                              ' name has to ask.
                                              d.CB_Overwrite.Checked = False
                                              d.TB_URL.Text = "file://" & page
                                              d.BTN_Capture.PerformClick()
                                              ' A re-enabled URL box marks the end of the capture,
                                              ' and the file must exist by then.
                                              PumpUntil(Function() File.Exists(saved) AndAlso d.TB_URL.Enabled)
                                              first = File.ReadAllBytes(saved)
                                              enabled = d.BTN_Capture.Enabled AndAlso d.CB_Overwrite.Enabled
                                              ' The No answer is registered before the second
                                              ' click, whose question it closes.
                                              WhenDialogOpens(Sub(m)
                                                                  asked = MessageText(m)
                                                                  ClickButton(m, "No")
                                                              End Sub)
                                              d.BTN_Capture.PerformClick()
                                              PumpUntil(Function() d.TB_URL.Enabled)
                                              d.Close()
                                          End Sub)
        main.MITEM_WebCap.PerformClick()
        Assert.True(enabled)
        Using shot As New Bitmap(New MemoryStream(first))
            ' wkhtmltoimage lays pages out 1024 pixels wide.
            Assert.Equal(New Size(1024, 1500), shot.Size)
            AssertColour(Color.Lime, shot, New Point(100, 1200), New Point(149, 1249))
            ' (99, 1200) is just left of the square and (150, 1250) just past its lower-right
            ' corner; both must stay white.
            AssertColour(Color.White, shot, New Point(99, 1200), New Point(150, 1250))
        End Using
        Assert.Equal("Overwrite 'Snap.png'?", asked)
        ' After No, the file still holds the first capture's bytes.
        Assert.Equal(first, File.ReadAllBytes(saved))
    End Sub

    <Fact>
    Public Sub WebCaptureShowsItsMessageForAnAddressThatIsNoUri()
        Dim main = Start(Folder, "")
        Dim shown As String = Nothing, enabled = False
        WhenShown(Of ScrnSnap.Frm_WebCap)(Sub(d)
                                              d.TB_URL.Text = "not a url"
                                              WhenDialogOpens(Sub(m)
                                                                  shown = MessageText(m)
                                                                  ClickButton(m, "OK")
                                                              End Sub)
                                              d.BTN_Capture.PerformClick()
                                              ' The controls must be enabled again once the error
                                              ' message has been closed.
                                              enabled = d.TB_URL.Enabled AndAlso d.BTN_Capture.Enabled AndAlso d.CB_Overwrite.Enabled
                                              d.Close()
                                          End Sub)
        main.MITEM_WebCap.PerformClick()
        Assert.Equal("Unsupported URL format!", shown)
        Assert.True(enabled)
    End Sub

End Class
