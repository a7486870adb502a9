' Shows a credits list of contributor names and their roles, then translates the form's labels
' into the language picked on the main form. The Load handler fills the ListView and gives it the
' Explorer visual style through SetWindowTheme. It then maps the checked language menu item to a
' culture code in UILang and calls SetUICulture, which reads the matching strings from the
' "ScrnSnap.Frm_Thanks" resources. Finally the dialog copies the main form's TopMost setting so it
' appears above or alongside it the same way.
Imports System.Globalization
Imports System.Resources

Namespace ScrnSnap
Public Class Frm_Thanks

    Public Declare Unicode Function SetWindowTheme Lib "uxtheme" (ByVal hWnd As IntPtr, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal textSubAppName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal textSubIdList As String) As Integer

    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' CreateSpecificCulture turns a neutral code such as "en" into a specific culture.
    ''' ResourceManager then looks up each control's text for that culture, falling back to the
    ''' neutral resources when a culture has no entry.
    ''' </summary>
    Private Sub SetUICulture()

        _Culture = CultureInfo.CreateSpecificCulture(UILang)
        Dim resources As ResourceManager = New ResourceManager("ScrnSnap.Frm_Thanks", GetType(Frm_Thanks).Assembly)

        Me.Text = resources.GetString("Text", _Culture)
        BTN_OK.Text = resources.GetString("BTN_OK", _Culture)
        ColumnHeader1.Text = resources.GetString("ColumnHeader1", _Culture)
        ColumnHeader2.Text = resources.GetString("ColumnHeader2", _Culture)
        LBL_Top.Text = resources.GetString("LBL_Top", _Culture)
        LBL_Bottom.Text = resources.GetString("LBL_Bottom", _Culture)

    End Sub

    Private Sub FrmThanks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ListView1.Items.Clear()
        ListView1.View = View.Details
        ' Passing "explorer" with no ID list applies the Explorer visual style to the list.
        SetWindowTheme(ListView1.Handle, "explorer", Nothing)

        Dim ListItem_1 As ListViewItem
        Dim ListItem_2 As ListViewItem
        Dim ListItem_3 As ListViewItem
        Dim ListItem_4 As ListViewItem
        Dim ListItem_5 As ListViewItem
        Dim ListItem_6 As ListViewItem
        Dim ListItem_7 As ListViewItem

        ' Each row is a name with its role as a second-column subitem.
        ListItem_1 = ListView1.Items.Add("Pavel Orlov")
        ListItem_1.SubItems.Add("Russian localization")
        ListItem_2 = ListView1.Items.Add("ByteSmith 12")
        ListItem_2.SubItems.Add("Contributing to ScrnSnap")
        ListItem_3 = ListView1.Items.Add("Kerem")
        ListItem_3.SubItems.Add("Turkish localization")
        ListItem_4 = ListView1.Items.Add("translator.example")
        ListItem_4.SubItems.Add("Greek localization")
        ListItem_5 = ListView1.Items.Add("小明 (Xiaoming)")
        ListItem_5.SubItems.Add("Chinese (simplified) localization")
        ListItem_6 = ListView1.Items.Add("小红 (Xiaohong)")
        ListItem_6.SubItems.Add("Chinese (simplified) localization")
        ListItem_7 = ListView1.Items.Add("Carlos R.")
        ListItem_7.SubItems.Add("Spanish localization")
        ' Reusing ListItem_7 does not touch the row added before it, because Items.Add has already
        ' inserted that row into the list.
        ListItem_7 = ListView1.Items.Add("mKwon")
        ListItem_7.SubItems.Add("Korean localization")

        ' If no language item is checked, UILang keeps its previous value and SetUICulture is not
        ' called, so the designer text stays.
        If Frm_Main.MITEM_English.Checked = True Then
            UILang = "en"
            Call SetUICulture()
        ElseIf Frm_Main.MITEM_Spanish.Checked = True Then
            UILang = "es"
            Call SetUICulture()
        ElseIf Frm_Main.MITEM_Turkish.Checked = True Then
            UILang = "tr"
            Call SetUICulture()
        ElseIf Frm_Main.MITEM_Chinese.Checked = True Then
            UILang = "zh-CN"
            Call SetUICulture()
        ElseIf Frm_Main.MITEM_Korean.Checked = True Then
            UILang = "ko"
            Call SetUICulture()
        ElseIf Frm_Main.MITEM_Russian.Checked = True Then
            UILang = "ru"
            Call SetUICulture()
        ElseIf Frm_Main.MITEM_Greek.Checked = True Then
            UILang = "el"
            Call SetUICulture()
        End If

        If Frm_Main.TopMost = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub
End Class
End Namespace
