Imports System.Globalization
Imports System.Resources
Imports System.Windows.Forms

Namespace ScrnSnap
Public Class Frm_ImgurURL
    Public ImageToDelete As String = Nothing

    ''' <summary>
    ''' An opacity other than 0 or 1 keeps the designer defaults: CenterParent and not TopMost.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        'Tests to see if the parent form started minimized to set this form to the center of screen
        If Frm_Main.Opacity = 0.0 Then
            Me.StartPosition = FormStartPosition.CenterScreen

            'Tests to see if the parent form is set to TopMost or not and adjusts this form accordingly
        ElseIf Frm_Main.Opacity = 1.0 Then
            Me.StartPosition = FormStartPosition.CenterParent
            If Frm_Main.TopMost Then
                Me.TopMost = True
            Else
                Me.TopMost = False
            End If
        End If
    End Sub
    '''''set this Form UI language
    Private Sub SetUICulture()
        ' This overwrites the shared GlobalVar._Culture, not just a culture for this form.
        GlobalVar._Culture = CultureInfo.CreateSpecificCulture(GlobalVar.UILang)
        Dim rm As New ResourceManager("ScrnSnap.Frm_ImgurURL", GetType(Frm_ImgurURL).Assembly)
        Me.Text = rm.GetString("Text", GlobalVar._Culture)
        LLBL_DeleteImage.Text = rm.GetString("LLBL_DeleteImage", GlobalVar._Culture)
        BTN_CopyURL.Text = rm.GetString("BTN_CopyURL", GlobalVar._Culture)
        BTN_Close.Text = rm.GetString("BTN_Close", GlobalVar._Culture)
    End Sub
    Private Sub Frm_ImgurURL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' In BBCode or Markdown mode the link is not clickable, but Copy URL still copies the
        ' label text.
        If Frm_Main.MITEM_BBCode.Checked OrElse Frm_Main.MITEM_Markdown.Checked Then
            LLBL_URL.Enabled = False
        Else
            LLBL_URL.Enabled = True
        End If
        ' If no language item is checked, SetUICulture is not called and the designer's English
        ' labels stay.
        If Frm_Main.MITEM_English.Checked Then
            GlobalVar.UILang = "en"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Spanish.Checked Then
            GlobalVar.UILang = "es"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Turkish.Checked Then
            GlobalVar.UILang = "tr"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Chinese.Checked Then
            GlobalVar.UILang = "zh-CN"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Korean.Checked Then
            GlobalVar.UILang = "ko"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Russian.Checked Then
            GlobalVar.UILang = "ru"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Greek.Checked Then
            GlobalVar.UILang = "el"
            SetUICulture()
        End If
    End Sub
    ''' <summary>
    ''' End stops the whole application when the main window was hidden before capture. The tray
    ''' icon is hidden first so it does not stay in the notification area.
    ''' </summary>
    Private Sub Frm_ImgurURL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'closes the application if user minimized the parent form before capture
        If Frm_Main.Opacity = 0.0 Then
            If Frm_Main.NotifyIcon1.Visible Then
                Frm_Main.NotifyIcon1.Visible = False
            End If
            End
        End If
    End Sub
    Private Sub LLBL_URL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LLBL_URL.LinkClicked
        Try
            ' Only a left click opens the link.
            If e.Button = MouseButtons.Left Then
                Process.Start("xdg-open", """" & LLBL_URL.Text & """") ' open in browser
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LLBL_DeleteImage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LLBL_DeleteImage.LinkClicked
        Try
            If e.Button = MouseButtons.Left Then
                ' If ImageToDelete was never set, xdg-open gets an empty argument and opens nothing.
                Process.Start("xdg-open", """" & ImageToDelete & """") ' open in browser
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BTN_CopyURL_Click(sender As Object, e As EventArgs) Handles BTN_CopyURL.Click
        Try
            'Copy the Imgur URL to the clipboard so the user can use it
            My.Computer.Clipboard.SetText(LLBL_URL.Text)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BTN_Close_Click(sender As Object, e As EventArgs) Handles BTN_Close.Click
        'Close this form
        Me.Close()
    End Sub
End Class
End Namespace
