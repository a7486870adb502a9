''' <summary>
''' Settings.ini through the program's own INIRead/INIWrite, which call the kernel32 stand-in
''' (stubs/native/kernel32.c).
''' </summary>
Public Class IniTests
    Implements IDisposable

    Private ReadOnly Main As New ScrnSnap.Frm_Main()
    Private ReadOnly Ini As String = Path.Combine(Path.GetTempPath(), "scrnsnap-ini-" & Guid.NewGuid().ToString("N") & ".ini")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Ini)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub WritesFileAndReadsBackIgnoringCase()
        Assert.False(File.Exists(Ini))
        Main.INIWrite(Ini, "Misc", "FileName", "  Snap shot ")
        Assert.True(File.Exists(Ini))
        Assert.Equal("Snap shot", Main.INIRead(Ini, "Misc", "FileName"))
        Main.INIWrite(Ini, "Misc", "FilePath", "/tmp/x")
        Main.INIWrite(Ini, "MISC", "filename", "Other")

        Assert.Equal("Other", Main.INIRead(Ini, "misc", "FILENAME"))
        Assert.Equal("/tmp/x", Main.INIRead(Ini, "Misc", "FilePath"))
        Assert.Equal({"[Misc]", "FileName=Other", "FilePath=/tmp/x"}, File.ReadAllLines(Ini))
    End Sub

    <Fact>
    Public Sub KeepsNonAsciiText()
        Main.INIWrite(Ini, "Misc", "FilePath", "/home/Müller/Masaüstü €")
        Assert.Equal("/home/Müller/Masaüstü €", Main.INIRead(Ini, "Misc", "FilePath"))
    End Sub

    <Fact>
    Public Sub MissingKeySectionOrFileGivesDefault()
        Main.INIWrite(Ini, "A", "K", "v")
        Assert.Equal("dflt", Main.INIRead(Ini, "A", "Nope", "dflt"))
        Assert.Equal("dflt", Main.INIRead(Ini, "Nope", "K", "dflt"))
        Assert.Equal("dflt", Main.INIRead(Ini & ".none", "A", "K", "dflt"))
        Assert.Equal("", Main.INIRead(Ini, "A", "Nope"))
    End Sub

    <Fact>
    Public Sub ListsKeysAndSections()
        File.WriteAllText(Ini, "[One]" & vbLf & " a = 1 " & vbLf & "; note" & vbLf & "B=""2""" & vbLf & vbLf & "[Two]" & vbLf & "c=3" & vbLf)
        Assert.Equal("1", Main.INIRead(Ini, "one", "A"))
        Assert.Equal("2", Main.INIRead(Ini, "One", "b"))
        Assert.Equal("a" & vbNullChar & "B" & vbNullChar, Main.INIRead(Ini, "One"))
        Assert.Equal("One" & vbNullChar & "Two" & vbNullChar, Main.INIRead(Ini))
        Assert.Equal("", Main.INIRead(Ini, "Three"))
    End Sub

    <Fact>
    Public Sub DeletesKeyAndSectionKeepingOtherLines()
        File.WriteAllText(Ini, "; top" & vbLf & "[One]" & vbLf & "a=1" & vbLf & "b=2" & vbLf & "[Two]" & vbLf & "c=3" & vbLf)
        Main.INIWrite(Ini, "one", "A", Nothing)
        Main.INIWrite(Ini, "TWO", Nothing, Nothing)
        Main.INIWrite(Ini, "One", "d", "4")
        Assert.Equal({"; top", "[One]", "b=2", "d=4"}, File.ReadAllLines(Ini))
    End Sub

    <Fact>
    Public Sub StartLoadsSettingsAndCloseWritesThemBack()
        Dim dir = Path.Combine(TestHost.ShotDir, "start")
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

        f.TB_FileName.Text = "Renamed"
        f.Location = New Point(140, 90)
        TestHost.CloseMain()
        Dim lines = File.ReadAllLines(TestHost.IniPath)
        Assert.Contains("FileName=Renamed", lines)
        Assert.Contains("FilePath=" & dir, lines)
        Assert.Contains("PosX=140", lines)
        Assert.Contains("PosY=90", lines)
        Assert.Contains("TopMost=True", lines)
    End Sub
End Class
