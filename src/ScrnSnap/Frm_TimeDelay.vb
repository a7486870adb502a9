' Lets the user set a delay in milliseconds, stored as Filters/TimeDelay in Settings.ini. On load
' it takes the UI language from whichever language item on Frm_Main is checked, copies that form's
' TopMost setting, and fills the box with the saved value. The box accepts only typed digits and
' Backspace, and OK stays disabled while it is empty. OK saves the text and closes the form.
Namespace ScrnSnap
Public Class Frm_TimeDelay

    Private Sub SetUICulture()
        Dim Resources As New System.Resources.ResourceManager("ScrnSnap.Frm_TimeDelay", GetType(Frm_TimeDelay).Assembly)

        ' UILang must be assigned before this call, because the culture is built from it and then
        ' used for every caption lookup below.
        _Culture = System.Globalization.CultureInfo.CreateSpecificCulture(UILang)

        Me.Text = Resources.GetString("Text", _Culture)
        Me.LBL_TimeBefore.Text = Resources.GetString("LBL_TimeBefore", _Culture)
        Me.LBL_Milliseconds.Text = Resources.GetString("LBL_Milliseconds", _Culture)
        Me.BTN_OK.Text = Resources.GetString("BTN_OK", _Culture)
    End Sub

    Private Sub TimeDelay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The checks run in order and the first checked item wins. If no item is checked, the
        ' designer captions stay as they are.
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

        If Frm_Main.TopMost Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If

        ' If the key is missing, the box shows "1000".
        TB_DelayValue.Text = Frm_Main.INIRead(Application.StartupPath & "/Settings.ini", "Filters", "TimeDelay", "1000")

    End Sub

    Private Sub TB_DelayValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TB_DelayValue.KeyPress
        ' Backspace and numeric characters pass through, and any other key press is swallowed by
        ' setting Handled.
        If e.KeyChar = ChrW(System.Windows.Forms.Keys.Back) Then
        ElseIf Char.IsNumber(e.KeyChar) = True Then
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub TB_DelayValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_DelayValue.TextChanged
        ' In VB, comparing a string to Nothing is also true for an empty string, so clearing the
        ' box disables OK.
        If Me.TB_DelayValue.Text = Nothing Then
            Me.BTN_OK.Enabled = False
        Else
            Me.BTN_OK.Enabled = True
        End If
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Frm_Main.INIWrite(Frm_Main.App_Path() & "/Settings.ini", "Filters", "TimeDelay", TB_DelayValue.Text)
        Me.Close()
    End Sub

End Class
End Namespace
