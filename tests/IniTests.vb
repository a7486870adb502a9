''' <summary>
''' Settings.ini through the program's own INIRead/INIWrite, which call the kernel32 stand-in
''' (stubs/native/kernel32.c).
''' </summary>
Public Class IniTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own main form; the first two tests call INIRead and INIWrite on it
    ''' directly, without starting the program.
    ''' </summary>
    Private ReadOnly Main As New ScrnSnap.Frm_Main()
    ''' <summary>
    ''' A GUID in the name gives every test instance a file of its own, so tests that run side by
    ''' side never read each other's settings.
    ''' </summary>
    Private ReadOnly Ini As String = Path.Combine(Path.GetTempPath(), "scrnsnap-ini-" & Guid.NewGuid().ToString("N") & ".ini")

    Public Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete does not throw for a file that was never written, so this also works for a
        ' test that never wrote the file.
        File.Delete(Ini)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub KeepsNonAsciiText()
        ' The umlauts, the Turkish letters and the euro sign lie outside ASCII, so the value must
        ' come back character for character through both the write and the read.
        Main.INIWrite(Ini, "Misc", "FilePath", "/home/Müller/Masaüstü €")
        Assert.Equal("/home/Müller/Masaüstü €", Main.INIRead(Ini, "Misc", "FilePath"))
    End Sub

    <Fact>
    Public Sub MissingKeySectionOrFileGivesDefault()
        Main.INIWrite(Ini, "A", "K", "v")
        ' This covers three ways to miss: an absent key, an absent section, and an absent file
        ' (the path with ".none" added). Each one returns the supplied default.
        Assert.Equal("dflt", Main.INIRead(Ini, "A", "Nope", "dflt"))
        Assert.Equal("dflt", Main.INIRead(Ini, "Nope", "K", "dflt"))
        Assert.Equal("dflt", Main.INIRead(Ini & ".none", "A", "K", "dflt"))
        ' With no default argument, a missing key reads as the empty string.
        Assert.Equal("", Main.INIRead(Ini, "A", "Nope"))
    End Sub

    <Fact>
    Public Sub StartLoadsSettingsAndCloseWritesThemBack()
        Dim dir = Path.Combine(TestHost.ShotDir, "start")
        ' The ini text is in place before the form loads, so the asserts below check what the load
        ' step took from each section.
        Dim f = TestHost.StartMain(
            "[AppSLP]" & vbLf & "FirstRun=False" & vbLf & "PosX=123" & vbLf & "PosY=87" & vbLf &
            "[MainSettings]" & vbLf & "TopMost=True" & vbLf &
            "[Misc]" & vbLf & "FilePath=" & dir & vbLf & "FileName=Shot" & vbLf &
            "[Filters]" & vbLf & "ImgFrmt=GIF (*.gif)" & vbLf & "KeyVal=Prnt Scrn" & vbLf & "RectColor=Red" & vbLf &
            "[RegionMode]" & vbLf & "Custom=True" & vbLf &
            "[Language]" & vbLf & "AutoDetect=False" & vbLf & "English=True" & vbLf)
        Assert.Equal(New Point(123, 87), f.Location)
        Assert.True(f.MITEM_TopMost.Checked)
        Assert.True(f.TopMost)
        Assert.Equal(dir, f.TB_FilePath.Text)
        Assert.Equal("Shot", f.TB_FileName.Text)
        Assert.Equal("GIF (*.gif)", f.CMB_ImageFormat.Text)
        Assert.True(f.RB_CustomCapture.Checked)

        ' These changes are made after loading, so they can only reach the file if closing writes
        ' the settings back.
        f.TB_FileName.Text = "Renamed"
        f.Location = New Point(140, 90)
        TestHost.CloseMain()
        Dim lines = File.ReadAllLines(TestHost.IniPath)
        Assert.Contains("FileName=Renamed", lines)
        Assert.Contains("FilePath=" & dir, lines)
        Assert.Contains("PosX=140", lines)
        Assert.Contains("PosY=90", lines)
        ' TopMost was loaded and never changed, so this shows that closing also rewrites the
        ' values it did not touch.
        Assert.Contains("TopMost=True", lines)
    End Sub

    <Fact>
    Public Sub ExitWithConfirmKeepsRunningOnNoAndSavesOnYes()
        Dim f = TestHost.StartMain(TestHost.DefaultIni(TestHost.ShotDir, "[MainSettings]" & vbLf & "ConfirmOnClose=True" & vbLf & "AutoSave=True" & vbLf & "CaptureSound=False"))
        ' The handler is registered before the click because the click opens the confirmation box.
        TestHost.WhenDialogOpens(Sub(d) TestHost.ClickButton(d, "No"))
        f.MITEM_Exit.PerformClick()
        Assert.False(f.IsDisposed)

        ' from the tray, after its Capture Screen hid the window: No keeps the icon that leads back
        f.CMNU_CaptureScrn.PerformClick()
        Assert.False(f.Visible)
        TestHost.WhenDialogOpens(Sub(d) TestHost.ClickButton(d, "No"))
        f.CMNU_Exit.PerformClick()
        Assert.False(f.IsDisposed)
        ' Capture Screen has hidden the window, so the tray icon is the only way back. Answering
        ' No must leave it shown.
        Assert.True(f.NotifyIcon1.Visible)

        f.TB_FileName.Text = "AtExit"
        TestHost.WhenDialogOpens(Sub(d) TestHost.ClickButton(d, "Yes"))
        f.MITEM_Exit.PerformClick()
        ' Pending messages are pumped so that the close can finish before IsDisposed is checked.
        TestHost.Pump()
        Assert.True(f.IsDisposed)
        Assert.Contains("FileName=AtExit", File.ReadAllLines(TestHost.IniPath))
    End Sub
End Class
