Namespace ScrnSnap
''' <summary>
''' Lists the upload log "Imgur Uploads.txt" that BackgroundWorker1_DoWork appends to, one
''' "date|direct link|delete link" line per upload.
''' </summary>
Public Class Frm_RecentUploads

    Private Sub SetUICulture()
        _Culture = System.Globalization.CultureInfo.CreateSpecificCulture(UILang)
        Dim rm As New System.Resources.ResourceManager("ScrnSnap.Frm_RecentUploads", GetType(Frm_RecentUploads).Assembly)
        Me.Text = rm.GetString("Text", _Culture)
        CH_Date.Text = rm.GetString("CH_Date", _Culture)
        CH_DirectLink.Text = rm.GetString("CH_DirectLink", _Culture)
        CH_DeleteLink.Text = rm.GetString("CH_DeleteLink", _Culture)
        BTN_Close.Text = rm.GetString("BTN_Close", _Culture)
    End Sub

    Private Sub Frm_RecentUploads_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' UILang holds the language the main window last switched to.
        If UILang IsNot Nothing Then SetUICulture()
        TopMost = Frm_Main.TopMost
        LV_Uploads.Items.Clear()
        Dim logPath As String = IO.Path.Combine(Application.StartupPath, "Imgur Uploads.txt")
        If Not IO.File.Exists(logPath) Then Return
        For Each line As String In IO.File.ReadAllLines(logPath)
            Dim fields() As String = line.Split("|"c)
            If fields.Length = 3 Then LV_Uploads.Items.Add(New ListViewItem(fields))
        Next
    End Sub

    Private Sub BTN_Close_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Close.Click
        Me.Close()
    End Sub

End Class
End Namespace
