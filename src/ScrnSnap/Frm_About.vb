' About dialog that shows its captions in the language checked in the main form's menu and copies
' that form's always-on-top setting. On load, the checked menu item picks a culture name and
' stores it in GlobalVar.UILang. SetUICulture then reads each caption from this form's resources
' for that culture. Finally the version label gets the product version appended, and OK closes the
' dialog.
Imports System.Globalization
Imports System.Resources

Namespace ScrnSnap
Public Class Frm_About

    Private Sub LLBL_Site_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_Site.LinkClicked
        ' Website linklabel
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The link is handed to xdg-open, which opens it with the desktop's default handler.
            Process.Start("xdg-open", "http://EvvaRen.com")
        End If
    End Sub

    Private Sub SetUICulture()
        ' CreateSpecificCulture turns a neutral name such as "es" into a specific culture, which
        ' is kept in shared GlobalVar state.
        GlobalVar._Culture = System.Globalization.CultureInfo.CreateSpecificCulture(GlobalVar.UILang)
        Dim _resources As New System.Resources.ResourceManager("ScrnSnap.Frm_About", GetType(Frm_About).Assembly)
        Me.Text = _resources.GetString("Text", GlobalVar._Culture)
        LBL_Dev.Text = _resources.GetString("LBL_Dev", GlobalVar._Culture)
        LBL_Website.Text = _resources.GetString("LBL_Website", GlobalVar._Culture)
        LBL_Version.Text = _resources.GetString("LBL_Version", GlobalVar._Culture)
        BTN_OK.Text = _resources.GetString("BTN_OK", GlobalVar._Culture)
        LBL_Copyright.Text = _resources.GetString("LBL_Copyright", GlobalVar._Culture)
    End Sub


    Private Sub Frm_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language
        If Frm_Main.MITEM_English.Checked = True Then
            GlobalVar.UILang = "en"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Spanish.Checked = True Then
            GlobalVar.UILang = "es"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Turkish.Checked = True Then
            GlobalVar.UILang = "tr"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Chinese.Checked = True Then
            GlobalVar.UILang = "zh-CN"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Korean.Checked = True Then
            GlobalVar.UILang = "ko"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Russian.Checked = True Then
            GlobalVar.UILang = "ru"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Greek.Checked = True Then
            GlobalVar.UILang = "el"
            SetUICulture()
        End If

        If Frm_Main.TopMost = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If

        ' Try to set version of app
        Try
            ' This appends to the localized caption, so it must run after SetUICulture or the
            ' version would be overwritten.
            LBL_Version.Text = LBL_Version.Text + Me.ProductVersion
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Me.Close()
    End Sub
End Class
End Namespace
