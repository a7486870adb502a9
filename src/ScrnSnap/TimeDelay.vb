' A dialog for choosing a capture delay, stored in Settings.ini under section Delay, key time1. On
' load it retitles itself for screenshot or video mode, depending on which option is checked on
' MyMainForm, and shows the saved value, defaulting to "0". Typing is limited to digits. The
' button is disabled while the box is empty, and clicking it saves the value and closes the
' dialog.
Namespace ScrnSnap
Public Class TimeDelay

    Private Declare Unicode Function WritePrivateProfileStringX Lib "Kernel32" Alias "WritePrivateProfileStringW" (ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String, ByVal INIPath As String) As Integer

    Private Declare Unicode Function GetPrivateProfileStringX Lib "Kernel32" Alias "GetPrivateProfileStringW" (ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String, ByVal TheValue As String, ByVal MaxSize As Integer, ByVal INIPath As String) As Integer

    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String
        Dim TheValue As String
        Dim ValueLength As Integer
        ' The API copies the value into this 1024-character buffer and returns how many characters
        ' it wrote, so Substring keeps only that part and drops the padding.
        TheValue = Space(1024)
        ValueLength = GetPrivateProfileStringX(SectionName, KeyName, DefaultValue, TheValue, TheValue.Length, INIPath)
        ' A result of 0, as with a missing key and an empty default, gives "".
        If ValueLength > 0 Then
            INIRead = TheValue.Substring(0, ValueLength)
        Else
            INIRead = ""
        End If
    End Function

    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String) As String
        INIRead = INIRead(INIPath, SectionName, KeyName, "")
    End Function

    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String) As String
        ' A Nothing key makes the Win32 API return every key name in the section, separated by
        ' null characters.
        INIRead = INIRead(INIPath, SectionName, Nothing, "")
    End Function

    Public Function INIRead(ByVal INIPath As String) As String
        ' A Nothing section makes the API return every section name.
        INIRead = INIRead(INIPath, Nothing, Nothing, "")
    End Function

    Public Sub INIWrite(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String)
        WritePrivateProfileStringX(SectionName, KeyName, TheValue, INIPath)
    End Sub

    Public Function App_Path() As String
        Return (AppDomain.CurrentDomain.BaseDirectory)
    End Function

    Private Sub TimeDelay_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If MyMainForm.rdoCheck.Checked = True Then
            Me.Text = "Screenshot"
            Button1.Text = "Start"
            Label2.Text = "Set the delay before start"
            Label1.Text = "Screenshot delay:"
        ElseIf MyMainForm.vidCheck.Checked = True Then
            Me.Text = "Recording Video"
            Button1.Text = "Record"
            Label2.Text = "Set the delay before record starts"
            Label1.Text = "Video Capture delay:"
        End If
        TextBox1.Text = INIRead(Application.StartupPath & "\Settings.ini", "Delay", "time1", "0")
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Backspace passes through so digits can be deleted; Handled suppresses every other
        ' non-numeric key.
        If e.KeyChar <> ControlChars.Back Then
            If Char.IsNumber(e.KeyChar) Then
            Else
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.TextChanged
        ' In VB, comparing a string to Nothing is true for an empty string, so clearing the box
        ' disables the button.
        If TextBox1.Text = Nothing Then
            Button1.Enabled = False
        Else
            Button1.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        INIWrite(App_Path() & "\Settings.ini", "Delay", "time1", TextBox1.Text)
        Me.Close()
    End Sub

End Class
End Namespace
