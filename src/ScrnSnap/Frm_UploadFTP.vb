Imports System.Net

Namespace ScrnSnap
''' <summary>
''' Uploads an image, by default the last saved one, to an FTP server.
''' </summary>
Public Class Frm_UploadFTP

    ''' <summary>
    ''' Only SetUICulture fills these two messages, so if UILang is Nothing they stay Nothing.
    ''' </summary>
    Private String_ServerEmpty, String_UploadDone As String

    Private Sub SetUICulture()
        _Culture = System.Globalization.CultureInfo.CreateSpecificCulture(UILang)
        Dim rm As New System.Resources.ResourceManager("ScrnSnap.Frm_UploadFTP", GetType(Frm_UploadFTP).Assembly)
        Me.Text = rm.GetString("Text", _Culture)
        LBL_File.Text = rm.GetString("LBL_File", _Culture)
        LBL_Server.Text = rm.GetString("LBL_Server", _Culture)
        LBL_User.Text = rm.GetString("LBL_User", _Culture)
        LBL_Password.Text = rm.GetString("LBL_Password", _Culture)
        BTN_Upload.Text = rm.GetString("BTN_Upload", _Culture)
        String_ServerEmpty = rm.GetString("String_ServerEmpty", _Culture)
        String_UploadDone = rm.GetString("String_UploadDone", _Culture)
    End Sub

    Private Sub Frm_UploadFTP_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' UILang holds the language the main window last switched to.
        If UILang IsNot Nothing Then SetUICulture()
        TopMost = Frm_Main.TopMost
        ' Starts from the path in the main window's status bar, which holds the last saved image;
        ' the user may edit it.
        TB_File.Text = Frm_Main.SB_PathPanel.Text
    End Sub

    Private Sub BTN_Upload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Upload.Click
        Dim server As String = Trim(TB_Server.Text)
        ' Trim runs first, so a server box holding only spaces counts as empty and no request is
        ' made.
        If server = "" Then
            MsgBox(String_ServerEmpty, MsgBoxStyle.Exclamation)
            Return
        End If
        If Not server.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then server = "ftp://" & server
        Try
            Dim request = CType(WebRequest.Create(server.TrimEnd("/"c) & "/" & IO.Path.GetFileName(TB_File.Text)), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.UploadFile
            request.Credentials = New NetworkCredential(TB_User.Text, TB_Password.Text)
            ' The whole file is read into memory before the connection opens, so a missing file
            ' fails here.
            Dim data() As Byte = IO.File.ReadAllBytes(TB_File.Text)
            Using stream = request.GetRequestStream()
                stream.Write(data, 0, data.Length)
            End Using
            ' The upload finishes when the stream is closed above; only then is the server's reply
            ' read.
            Using response = CType(request.GetResponse(), FtpWebResponse)
                MsgBox(String_UploadDone & Environment.NewLine & response.StatusDescription, MsgBoxStyle.Information)
            End Using
        Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso CType(ex.Response, FtpWebResponse).StatusDescription <> ""
            ' When the server sent an FTP reply, its status text is shown instead of the exception
            ' message.
            MsgBox(CType(ex.Response, FtpWebResponse).StatusDescription, MsgBoxStyle.Critical)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
End Namespace
