''' <summary>
''' Jobs of the main window that need no capture: the file-name field, the clipboard items, the
''' recent-images list and the capture-delay dialog.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds this class anew for each test, so each test gets a fresh main window; StartMain
    ''' first closes any window left over and rewrites Settings.ini.
    ''' </summary>
    Private ReadOnly Main As ScrnSnap.Frm_Main = TestHost.StartMain()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes and disposes the window after each test, so the next StartMain builds a new one.
        TestHost.CloseMain()
    End Sub

    ''' <summary>
    ''' Sends the key through the box's protected OnKeyPress, as typing would. The result is True
    ''' when no handler set Handled, that is, when the box keeps the character: "a" gives True and
    ''' "*" gives False.
    ''' </summary>
    Private Function Typed(ByVal box As TextBox, ByVal key As Char) As Boolean
        Dim e As New KeyPressEventArgs(key)
        TestHost.Raise(box, "OnKeyPress", e)
        Return Not e.Handled
    End Function

    <Fact>
    Public Sub FileNameTakesAllowedKeysAndEmptyBecomesSnap()
        Assert.True(Typed(Main.TB_FileName, "a"c))
        Assert.True(Typed(Main.TB_FileName, "_"c))
        Assert.True(Typed(Main.TB_FileName, ChrW(Keys.Back)))
        ' Every character here, space included, must be refused; the doubled quote stands for one
        ' quote character, and the character also serves as the assertion's failure message.
        For Each forbidden In "\/:*?""<>| "
            Assert.False(Typed(Main.TB_FileName, forbidden), forbidden)
        Next

        Dim message As String = Nothing
        ' The answer must be registered before the focus loss, because the message box opens
        ' modally inside the OnLostFocus call and the timer answers it from that modal loop.
        TestHost.WhenDialogOpens(Sub(d)
                                     message = TestHost.MessageText(d)
                                     TestHost.ClickButton(d, "OK")
                                 End Sub)
        Main.TB_FileName.Text = ""
        TestHost.Raise(Main.TB_FileName, "OnLostFocus", EventArgs.Empty)
        Assert.Contains("file name is empty", message)
        Assert.Equal("Snap", Main.TB_FileName.Text)
    End Sub

    <Fact>
    Public Sub SaveClipboardSavesThePictureAndClearEmptiesIt()
        Dim pic As New Bitmap(8, 6)
        pic.SetPixel(2, 3, Color.Red)
        pic.SetPixel(7, 5, Color.Blue)
        ' saved has no extension because the file read back later is saved plus ".png".
        Dim given = Path.Combine(TestHost.ShotDir, "clip-given.png"), saved = Path.Combine(TestHost.ShotDir, "clip-saved")
        pic.Save(given, Imaging.ImageFormat.Png)
        ' Deleting the old output first keeps a file from an earlier run from passing the checks.
        File.Delete(saved & ".png")
        ' xclip stays in the background, holding the clipboard, as another program would.
        Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -t image/png -i " & given) With {.UseShellExecute = False}).WaitForExit()
        ' Enabled is checked after the File menu's popup is raised, and the assertions expect both
        ' items enabled once the clipboard holds a picture.
        TestHost.Raise(Main.MNU_File, "OnPopup", EventArgs.Empty)
        Assert.True(Main.MITEM_SaveClip.Enabled)
        Assert.True(Main.MITEM_ClearClip.Enabled)

        CaptureTests.SaveAs(saved)
        Main.MITEM_SaveClip.PerformClick()
        Dim back = CaptureTests.Picture(saved & ".png")
        Assert.Equal(pic.Size, back.Size)
        CaptureTests.AssertColour(Color.Red, back, New Point(2, 3))
        CaptureTests.AssertColour(Color.Blue, back, New Point(7, 5))
        ' Pixel (0,0) was never set, so it keeps the new bitmap's zero colour; a save that lost
        ' the alpha channel would fail here.
        CaptureTests.AssertColour(Color.FromArgb(0), back, New Point(0, 0))

        Main.MITEM_ClearClip.PerformClick()
        TestHost.Raise(Main.MNU_File, "OnPopup", EventArgs.Empty)
        Assert.False(Main.MITEM_SaveClip.Enabled)
        Assert.False(Main.MITEM_ClearClip.Enabled)
    End Sub

    <Fact>
    Public Sub RecentImagesMoveToTopSaveLoadAndClear()
        Dim a = Path.Combine(TestHost.ShotDir, "a.png"), b = Path.Combine(TestHost.ShotDir, "b.png")
        File.WriteAllText(a, "")
        File.WriteAllText(b, "")
        Dim menu = Main.MITEM_RcntImgs
        Main._MRU.AddItem(a)
        Main._MRU.AddItem(b)
        Main._MRU.AddItem(a)
        ' Adding a a second time moves it to the top rather than listing it twice, so the first
        ' two items are a then b.
        Assert.Equal({a, b}, menu.MenuItems.Cast(Of MenuItem)().Take(2).Select(Function(m) CStr(m.Tag)))
        Dim clearItem = menu.MenuItems(menu.MenuItems.Count - 1)
        Assert.Equal("Clear Recent Images", clearItem.Text)

        Main._MRU.Save()
        Dim other As New MenuItem()
        ' A second menu on a new MenuItem reads the same file, which checks that Save wrote both
        ' paths in order.
        Dim reloaded As New ScrnSnap.MRUMenu(other, Main) With {.FileName = Main._MRU.FileName}
        reloaded.Load()
        Assert.Equal({a, b}, other.MenuItems.Cast(Of MenuItem)().Take(2).Select(Function(m) CStr(m.Tag)))
        ' with relative paths, a file in the program's folder is saved too
        reloaded.StoreRelativePaths = True
        reloaded.AddItem(TestHost.AppDir & "\a.png")
        reloaded.Save()

        ' Clearing asks first, and answering Yes must empty the menu and disable it.
        TestHost.WhenDialogOpens(Sub(d) TestHost.ClickButton(d, "Yes"))
        clearItem.PerformClick()
        Assert.Equal(0, menu.MenuItems.Count)
        Assert.False(menu.Enabled)
    End Sub

    <Fact>
    Public Sub CaptureDelayTakesDigitsOnlyAndKeepsTheValue()
        TestHost.WhenDialogOpens(Sub(d)
                                     Dim delay = CType(d, ScrnSnap.Frm_TimeDelay)
                                     ' This runs inside the dialog's modal loop: a digit is kept
                                     ' and a letter is refused.
                                     Assert.True(Typed(delay.TB_DelayValue, "7"c))
                                     Assert.False(Typed(delay.TB_DelayValue, "x"c))
                                     delay.TB_DelayValue.Text = ""
                                     Assert.False(delay.BTN_OK.Enabled)
                                     delay.TB_DelayValue.Text = "2500"
                                     delay.BTN_OK.PerformClick()
                                 End Sub)
        Main.MITEM_CapDly.PerformClick()
        ' The accepted value must be written to Settings.ini under Filters/TimeDelay.
        Assert.Equal("2500", Main.INIRead(TestHost.IniPath, "Filters", "TimeDelay"))
        Dim shown As String = Nothing
        TestHost.WhenDialogOpens(Sub(d)
                                     shown = CType(d, ScrnSnap.Frm_TimeDelay).TB_DelayValue.Text
                                     d.Close()
                                 End Sub)
        ' Reopening the dialog must show 2500 again, not a default.
        Main.MITEM_CapDly.PerformClick()
        Assert.Equal("2500", shown)
    End Sub
End Class
