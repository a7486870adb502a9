Imports System.Security.Principal
Imports Microsoft.Win32

''' <summary>
''' Jobs handed to the host: the context menu entry and Start with Windows (registry,
''' administrators), Paint and the default program, the Help menu, and the FTP upload.
''' </summary>
Public Class HostJobsTests
    Implements IDisposable

    Private ReadOnly Types As String() = {".jpg", ".jpeg", ".bmp", ".png", ".gif", ".tif", ".wmf", ".emf"}
    Private Ftp As Process

    Public Sub New()
        UseStandIns()
        File.Delete(OpenLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDialogs()
        CloseMain()
        Threading.Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity(""), {})
        ' timeout passes the TERM on to the server.
        If Ftp IsNot Nothing AndAlso Not Ftp.HasExited Then Process.Start("kill", CStr(Ftp.Id)).WaitForExit()
    End Sub

    Private Function IniValue(ByVal section As String, ByVal key As String) As String
        Return My.MyProject.Forms.Frm_Main.INIRead(IniPath, section, key)
    End Function

    ''' <summary>
    ''' Settings > Imgur > Add to context menu: an administrator's click writes the entry for the
    ''' eight image types and a second removes it; anyone else is asked to elevate, and No leaves
    ''' everything as it was.
    ''' </summary>
    <Fact>
    Public Sub ContextMenuEntryNeedsAdministrators()
        Dim f = StartMain()
        Threading.Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity(Environment.UserName), {})
        Dim question As String = Nothing
        WhenDialogOpens(Sub(d)
                            question = MessageText(d)
                            ClickButton(d, "No")
                        End Sub)
        f.MITEM_ToCntxtMnu.PerformClick()
        Assert.Contains(New Resources.ResourceManager("ScrnSnap.Frm_Main", GetType(ScrnSnap.Frm_Main).Assembly).GetString("String_AdminPrivileges"), question)
        Assert.False(f.MITEM_ToCntxtMnu.Checked)
        Assert.DoesNotContain(Types, Function(t) ScrnSnap.FileAssociation.IsRegistered("SystemFileAssociations\" & t, "Upload to Imgur"))

        ' stubs/host-setup puts the user in the administrators group.
        Threading.Thread.CurrentPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())
        f.MITEM_ToCntxtMnu.PerformClick()
        Assert.True(f.MITEM_ToCntxtMnu.Checked)
        For Each t In Types
            Using k = Registry.ClassesRoot.OpenSubKey("SystemFileAssociations\" & t & "\shell\Upload to Imgur\command")
                Assert.Equal("""" & Application.ExecutablePath & """ ""%1""", k.GetValue(Nothing))
            End Using
        Next
        Assert.Equal("True", IniValue("ImgurUpload", "ImgurContextMenu"))
        f.MITEM_ToCntxtMnu.PerformClick()
        Assert.DoesNotContain(Types, Function(t) ScrnSnap.FileAssociation.IsRegistered("SystemFileAssociations\" & t, "Upload to Imgur"))
        Assert.Equal("False", IniValue("ImgurUpload", "ImgurContextMenu"))
    End Sub

    ''' <summary>Settings > Start with Windows writes and clears the Run value; the choice outlives a restart.</summary>
    <Fact>
    Public Sub StartWithWindowsWritesRunValueKeptInSettings()
        Dim f = StartMain()
        f.MITEM_StrtWindows.PerformClick()
        Using run = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            Assert.Equal(Application.ExecutablePath, run.GetValue("ScrnSnap"))
        End Using
        f = StartMain(File.ReadAllText(IniPath))
        Assert.True(f.MITEM_StrtWindows.Checked)
        f.MITEM_StrtWindows.PerformClick()
        Using run = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            Assert.Equal("<NonRun>", run.GetValue("ScrnSnap"))
        End Using
        Assert.Equal("False", IniValue("MainSettings", "StartWithWindows"))
    End Sub

    ''' <summary>A recent image opens in Paint with Launch recent in Paint, else in the default program.</summary>
    <Fact>
    Public Sub RecentImageOpensInPaintOrDefaultProgram()
        Dim f = StartMain()
        Dim pic = Picture("recent one.png")
        f._MRU.AddItem(pic)
        f.MITEM_RcntImgs.MenuItems(0).PerformClick()
        Assert.Equal(New String() {"xdg-open " & pic}, Launched(1))
        f.MITEM_LnchRcnt.PerformClick()
        f.MITEM_RcntImgs.MenuItems(0).PerformClick()
        Assert.Equal(New String() {"mspaint.exe " & pic}, Launched(1))
    End Sub

    ''' <summary>Help > About (version, website link), Thanks, Changelog and Readme.</summary>
    <Fact>
    Public Sub HelpMenuOpensAboutThanksChangelogAndReadme()
        Dim f = StartMain()
        Dim version As String = Nothing
        WhenShown(Of ScrnSnap.Frm_About)(Sub(d)
                                             version = d.LBL_Version.Text
                                             Raise(d.LLBL_Site, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(d.LLBL_Site.Links(0), MouseButtons.Left))
                                             d.BTN_OK.PerformClick()
                                         End Sub)
        f.MITEM_About.PerformClick()
        Assert.EndsWith(" " & GetType(ScrnSnap.Frm_Main).Assembly.GetName().Version.ToString(), version)
        Assert.Equal(New String() {"xdg-open http://EvvaRen.com"}, Launched(1))

        Dim thanks = 0
        WhenShown(Of ScrnSnap.Frm_Thanks)(Sub(d)
                                              thanks = d.ListView1.Items.Count
                                              d.BTN_OK.PerformClick()
                                          End Sub)
        f.MITEM_Thanks.PerformClick()
        Assert.NotEqual(0, thanks)

        f.MITEM_Changelog.PerformClick()
        Assert.Equal(New String() {"xdg-open " & AppDir & "/Changelog.txt"}, Launched(1))
        f.MITEM_Readme.PerformClick()
        Assert.Equal(New String() {"xdg-open " & AppDir & "/Readme.rtf"}, Launched(1))
    End Sub

    ''' <summary>Without Changelog.txt or Readme.rtf beside the program, Help says so.</summary>
    <Fact>
    Public Sub MissingChangelogOrReadmeShowsItsMessage()
        Dim f = StartMain()
        Dim texts As New Resources.ResourceManager("ScrnSnap.Frm_Main", GetType(ScrnSnap.Frm_Main).Assembly)
        For Each item In {New With {.Menu = f.MITEM_Changelog, .File = "Changelog.txt", .Message = "String_ChangelogNotFound"},
                          New With {.Menu = f.MITEM_Readme, .File = "Readme.rtf", .Message = "String_ReadmeNotFound"}}
            File.Move(Path.Combine(AppDir, item.File), Path.Combine(AppDir, item.File & ".away"))
            Try
                Dim shown As String = Nothing
                WhenDialogOpens(Sub(d)
                                    shown = MessageText(d)
                                    ClickButton(d, "OK")
                                End Sub)
                item.Menu.PerformClick()
                Assert.Contains(texts.GetString(item.Message), shown)
            Finally
                File.Move(Path.Combine(AppDir, item.File & ".away"), Path.Combine(AppDir, item.File))
            End Try
        Next
        Assert.Empty(Launched(0))
    End Sub

    ''' <summary>Starts an FTP server on 127.0.0.1 (it stops itself after two minutes) and returns its port.</summary>
    Private Function StartFtp(ByVal folder As String) As Integer
        Directory.CreateDirectory(folder)
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Ftp = Process.Start(New ProcessStartInfo("timeout", "120 /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p " & port & " -u scrn -P snap -w -d " & folder) With {.UseShellExecute = False, .RedirectStandardError = True})
        Ftp.BeginErrorReadLine()
        PumpUntil(Function()
                      Try
                          Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                          End Using
                          Return True
                      Catch ex As Net.Sockets.SocketException
                          Return False
                      End Try
                  End Function, 10000)
        Return port
    End Function

    ''' <summary>File > Upload to FTP with the given password; returns the message shown.</summary>
    Private Function UploadToFtp(ByVal f As ScrnSnap.Frm_Main, ByVal port As Integer, ByVal password As String) As String
        Dim shown As String = Nothing
        WhenShown(Of ScrnSnap.Frm_UploadFTP)(Sub(d)
                                                 d.TB_Server.Text = "127.0.0.1:" & port
                                                 d.TB_User.Text = "scrn"
                                                 d.TB_Password.Text = password
                                                 WhenDialogOpens(Sub(m)
                                                                     shown = MessageText(m)
                                                                     ClickButton(m, "OK")
                                                                 End Sub)
                                                 d.BTN_Upload.PerformClick()
                                                 d.Close()
                                             End Sub)
        f.MITEM_UpldFTP.PerformClick()
        Return shown
    End Function

    ''' <summary>File > Upload to FTP puts the last image on the server.</summary>
    <Fact>
    Public Sub UploadToFtpPutsFileOnServer()
        Dim f = StartMain()
        Dim folder = Path.Combine(MyDir, "ftp-" & Guid.NewGuid().ToString("N"))
        Dim port = StartFtp(folder)
        f.SB_PathPanel.Text = Picture("to ftp.png")
        Dim shown = UploadToFtp(f, port, "snap")
        Assert.Contains("226", shown)
        Assert.Equal(File.ReadAllBytes(f.SB_PathPanel.Text), File.ReadAllBytes(Path.Combine(folder, "to ftp.png")))
    End Sub

    ''' <summary>
    ''' A wrong password shows the server's refusal and uploads nothing; with no server listening,
    ''' the message says why the connection failed.
    ''' </summary>
    <Fact>
    Public Sub UploadToFtpFailuresShowTheReason()
        Dim f = StartMain()
        Dim folder = Path.Combine(MyDir, "ftp-" & Guid.NewGuid().ToString("N"))
        Dim port = StartFtp(folder)
        f.SB_PathPanel.Text = Picture("to ftp.png")
        Dim shown = UploadToFtp(f, port, "wrong")
        Assert.Contains("530", shown)
        Assert.Empty(Directory.GetFiles(folder))

        Process.Start("kill", CStr(Ftp.Id)).WaitForExit()
        Ftp.WaitForExit()
        Assert.Contains("connect", UploadToFtp(f, port, "snap"))
    End Sub

End Class
