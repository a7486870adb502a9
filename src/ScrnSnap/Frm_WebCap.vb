' Captures a whole web page as a PNG using an off-screen WebBrowser, and saves it to the folder
' and file name taken from the main form. Clicking Capture sets isCaptureEvent and navigates to
' the typed URL. The DocumentCompleted handler, attached at Load, calls DrawWebImage only while
' that flag is set. DrawWebImage sizes the browser to the page's full scroll size, renders it to a
' bitmap and saves it, asking first when the file exists. It then clears the flag and navigates to
' about:blank.
Imports System
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Resources
Imports System.Globalization

Namespace ScrnSnap
Public Class Frm_WebCap
    Public isCaptureEvent As Boolean = False
    Public ImageCaptured As Boolean = False
    Public ServerReturn As Boolean = False
    Private WithEvents WebBrowser1 As New System.Windows.Forms.WebBrowser()
    ''' <summary>
    ''' Read once when the form is constructed, so later edits to the main form's path box apply
    ''' only to a newly created form.
    ''' </summary>
    Public SavePath As String = Frm_Main.TB_FilePath.Text

    Public Sub New()
        InitializeComponent()
        ' Scrollbars are turned off so that the rendered bitmap contains only page content, and
        ' script error dialogs are suppressed so they cannot interrupt an unattended capture.
        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.ScrollBarsEnabled = False
        WebBrowser1.WebBrowserShortcutsEnabled = False
        WebBrowser1.TabStop = False
        WebBrowser1.IsWebBrowserContextMenuEnabled = False
        WebBrowser1.AllowWebBrowserDrop = False
    End Sub

    Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim f As New FileInfo(FileFullPath)
        Return f.Exists
    End Function

    Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim d As New DirectoryInfo(FolderPath)
        Return d.Exists
    End Function

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' The about:blank navigation at the end of DrawWebImage also raises this event, but by
        ' then the flag is cleared, so no second capture runs.
        If isCaptureEvent = True Then
            DrawWebImage()
            BTN_Capture.Enabled = True
            TB_URL.Enabled = True
            CB_Overwrite.Enabled = True
        End If
    End Sub

    Sub DrawWebImage()
        Dim OverwriteString1 As String = "Overwrite '"
        Dim OverwriteString2 As String = "Αντικατάσταση '"
        Dim WBImage As Bitmap = Nothing
        Do
            Try
                ' The body's scroll rectangle gives the full page size rather than the visible
                ' area. For example, a 1024 by 3000 page resizes the browser to 1024 by 3000 so
                ' that DrawToBitmap covers all of it.
                Dim IHeight As Integer = WebBrowser1.Document.Body.ScrollRectangle.Height
                Dim IWidth As Integer = WebBrowser1.Document.Body.ScrollRectangle.Width
                WebBrowser1.Size = New System.Drawing.Size(IWidth, IHeight)
                WBImage = New Bitmap(IWidth, IHeight)
                WebBrowser1.DrawToBitmap(WBImage, New Rectangle(0, 0, WBImage.Width, WBImage.Height))
                If FolderExists(SavePath) Then
                Else
                    Directory.CreateDirectory(SavePath)
                End If
                Dim OverwriteCheck As Boolean = False
                ' The target path is SavePath, the separator and the file name box plus ".png".
                ' For example, "C:\Shots" and "page" give "C:\Shots\page.png" on Windows.
                If FileExists(SavePath + IO.Path.DirectorySeparatorChar + Frm_Main.TB_FileName.Text + ".png") Then
                    ' A checked Overwrite box skips the prompt. Otherwise the prompt is shown in
                    ' Greek when the Greek menu item is checked, and in English in every other
                    ' case.
                    If CB_Overwrite.Checked = True Then
                        OverwriteCheck = True
                    Else
                        If Frm_Main.MITEM_Greek.Checked = True Then
                            Dim OverwriteWebImage As MsgBoxResult = MsgBox(OverwriteString2 + Frm_Main.TB_FileName.Text + ".png'?", MsgBoxStyle.YesNo)
                            If OverwriteWebImage = MsgBoxResult.Yes Then
                                OverwriteCheck = True
                            End If
                        Else
                            Dim OverwriteWebImage As MsgBoxResult = MsgBox(OverwriteString1 + Frm_Main.TB_FileName.Text + ".png'?", MsgBoxStyle.YesNo)
                            If OverwriteWebImage = MsgBoxResult.Yes Then
                                OverwriteCheck = True
                            End If
                        End If

                    End If
                Else
                    OverwriteCheck = True
                End If
                If OverwriteCheck = True Then
                    WBImage.Save(SavePath + IO.Path.DirectorySeparatorChar + Frm_Main.TB_FileName.Text + ".png", ImageFormat.Png)
                End If
                ' Both flags are set even when the user declines to overwrite, so ServerReturn
                ' being True does not prove that a file was written. Both the Try and the Catch
                ' paths set ImageCaptured, so the loop body runs once per call.
                ImageCaptured = True
                ServerReturn = True
            Catch ex As Exception
                ' Any failure, such as a missing Body, a zero-sized page that Bitmap rejects, or a
                ' failed save, is shown and ends the capture with ServerReturn set to False.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                ImageCaptured = True
                ServerReturn = False
            Finally
                ' The bitmap is released whether it was saved, skipped or failed.
                If WBImage IsNot Nothing Then WBImage.Dispose()
            End Try
        Loop Until ImageCaptured = True
        ' The flag is cleared before the blank navigation so that its completion event is ignored.
        isCaptureEvent = False
        BTN_Capture.Enabled = True
        WebBrowser1.Navigate("about:blank")
    End Sub

    Private Sub BTN_Capture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Capture.Click
        ' This only tests that some network interface is up; it does not check that the URL is
        ' reachable.
        If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
            Try
                ' The flag is set before navigating so that the resulting DocumentCompleted
                ' triggers the capture. The inputs stay disabled until the handler re-enables
                ' them.
                isCaptureEvent = True
                WebBrowser1.Navigate(TB_URL.Text)
                BTN_Capture.Enabled = False
                TB_URL.Enabled = False
                CB_Overwrite.Enabled = False
            Catch ex As Exception
                ' Navigate throws on a URL it cannot parse, and the message is chosen by the
                ' checked language item, falling back to English.
                If Frm_Main.MITEM_English.Checked = True Then
                    MsgBox("Unsupported URL format!", MsgBoxStyle.Exclamation)
                ElseIf Frm_Main.MITEM_Spanish.Checked = True Then
                    MsgBox("El Formato del URL no es Soportado", MsgBoxStyle.Exclamation)
                ElseIf Frm_Main.MITEM_Turkish.Checked = True Then
                    MsgBox("Uyumsuz URL biçimi!", MsgBoxStyle.Exclamation)
                ElseIf Frm_Main.MITEM_Chinese.Checked = True Then
                    MsgBox("网址格式不受支持!", MsgBoxStyle.Exclamation)
                ElseIf Frm_Main.MITEM_Korean.Checked = True Then
                    MsgBox("지원되지 않는 URL 형식입니다!", MsgBoxStyle.Exclamation)
                ElseIf Frm_Main.MITEM_Russian.Checked = True Then
                    MsgBox("Неподдерживаемый формат адреса!", MsgBoxStyle.Exclamation)
                ElseIf Frm_Main.MITEM_Greek.Checked = True Then
                    MsgBox("Μη υποστηριζόμενη μορφή URL!", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Unsupported URL format!", MsgBoxStyle.Exclamation)
                End If
            Finally
            End Try
        Else
            MsgBox(String_NotConnected, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub TB_URL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_URL.TextChanged
        ' In VB a string compared with Nothing matches an empty string, so clearing the box
        ' disables Capture.
        If TB_URL.Text = Nothing Then
            BTN_Capture.Enabled = False
        Else
            BTN_Capture.Enabled = True
        End If
    End Sub

    Private Sub SetUICulture()
        ' Loads this form's captions and the not-connected message for UILang from the form's
        ' resources.
        _Culture = CultureInfo.CreateSpecificCulture(UILang)
        Dim rm As New ResourceManager("ScrnSnap.Frm_WebCap", GetType(Frm_WebCap).Assembly)
        Me.Text = rm.GetString("Text", _Culture)
        BTN_Capture.Text = rm.GetString("BTN_Capture", _Culture)
        CB_Overwrite.Text = rm.GetString("CB_Overwrite", _Culture)
        LBL_URL.Text = rm.GetString("LBL_URL", _Culture)
        String_NotConnected = rm.GetString("String_NotConnected", _Culture)
    End Sub

    Private Sub Frm_WebCap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each language menu item maps to a culture name. If none is checked, SetUICulture is not
        ' called and the designer captions remain.
        If Frm_Main.MITEM_English.Checked = True Then
            UILang = "en"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Spanish.Checked = True Then
            UILang = "es"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Turkish.Checked = True Then
            UILang = "tr"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Chinese.Checked = True Then
            UILang = "zh-CN"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Korean.Checked = True Then
            UILang = "ko"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Russian.Checked = True Then
            UILang = "ru"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Greek.Checked = True Then
            UILang = "el"
            SetUICulture()
        End If
        ' The main form's TopMost setting is copied so that this form is not hidden behind it.
        If Frm_Main.TopMost = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
        ' The handler is attached here rather than through a Handles clause, and it is detached
        ' again in FormClosed.
        AddHandler WebBrowser1.DocumentCompleted, AddressOf WebBrowser1_DocumentCompleted
    End Sub

    ''' <summary>
    ''' Disposed once closed, so the next Web Capture builds the form anew.
    ''' </summary>
    Private Sub Frm_WebCap_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The handler is detached before Dispose so that no completion event reaches the disposed
        ' form.
        RemoveHandler WebBrowser1.DocumentCompleted, AddressOf WebBrowser1_DocumentCompleted
        Me.Dispose()
    End Sub

End Class
End Namespace
