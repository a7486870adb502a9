''' <summary>
''' The global hotkey of the Key Settings tab, grabbed on the X root window by the user32 stand-in
''' (stubs/native/user32.c) and pressed with xdotool.
''' </summary>
Public Class HotkeyTests
    Implements IDisposable

    Private ReadOnly Helper As New CaptureTests()

    Public Sub Dispose() Implements IDisposable.Dispose
        Helper.Dispose()
    End Sub

    Private Function Shots() As Integer
        Return If(Directory.Exists(Helper.Folder), Directory.GetFiles(Helper.Folder).Length, 0)
    End Function

    <Fact>
    Public Sub PressingTheHotkeyCapturesAndChangingItFreesTheOldOne()
        Dim main = CaptureTests.Start(Helper.Folder, "AutoSave=True")
        Helper.Paint(Color.Red, New Rectangle(400, 400, 100, 100))

        ' started with Prnt Scrn and no modifiers
        CaptureTests.Xdo("key Print", 800)
        CaptureTests.AssertColour(Color.Red, CaptureTests.Picture(Path.Combine(Helper.Folder, "Snap1.png")), New Point(450, 450))

        main.CB_Ctrl.Checked = True
        main.CB_Alt.Checked = True
        main.CMB_KeyList.Text = "K"
        CaptureTests.Xdo("key Print", 800)
        Assert.Equal(1, Shots())
        CaptureTests.Xdo("key ctrl+alt+k", 800)
        Assert.True(File.Exists(Path.Combine(Helper.Folder, "Snap2.png")))

        main.CB_Shift.Checked = True
        CaptureTests.Xdo("key ctrl+alt+k", 800)
        Assert.Equal(2, Shots())
        CaptureTests.Xdo("key ctrl+alt+shift+k", 800)
        Assert.Equal(3, Shots())

        main.BTN_Reset.PerformClick()
        Assert.Equal("Prnt Scrn", main.CMB_KeyList.Text)
        CaptureTests.Xdo("key ctrl+alt+shift+k", 800)
        Assert.Equal(3, Shots())
        CaptureTests.Xdo("key Print", 800)
        Assert.Equal(4, Shots())
    End Sub
End Class
