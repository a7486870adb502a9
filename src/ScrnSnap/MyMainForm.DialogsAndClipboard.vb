' Handles the main form's menu commands: opening a help file found relative to the startup path,
' flipping four option check marks and saving each new state to an INI file under the application
' path, and showing the web capture, webcam, window capture and FTP upload forms modally. It also
' moves files and images through the clipboard. Messages to the user are picked by whichever
' language menu item is checked, so if neither is checked no message appears. A saved clipboard
' image becomes the path in the text box that the file-copy handler reads, and is added to the
' recent-file list.
Option Strict Off

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics


Imports ScrnSnap.BrariLio
Imports System.Runtime.InteropServices
Imports System.Collections.Specialized
Imports ProtectedStrings


Namespace ScrnSnap
Partial Public Class MyMainForm
    Inherits System.Windows.Forms.Form

    Private Sub OpenHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' One substring of the startup path is replaced before the help file name is appended;
            ' any failure to start the process, such as a missing file, lands in the catch block.
            Dim CurrentPath As String = Application.StartupPath.Replace(StringDecoder.Decode(21222), StringDecoder.Decode(21232))
            Process.Start(CurrentPath & StringDecoder.Decode(21248))
        Catch ex As Exception
            If (EnglishMenuItem.Checked) Then
                MsgBox(StringDecoder.Decode(21274), MsgBoxStyle.Exclamation)
            ElseIf (SecondLanguageMenuItem.Checked) Then
                MsgBox(StringDecoder.Decode(21328), MsgBoxStyle.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inverts the check mark, then stores the new Boolean under a fixed section and key; the other
    ''' three toggles follow the same pattern with their own keys.
    ''' </summary>
    Private Sub ToggleOption1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Option1MenuItem().Checked = False Then
            Option1MenuItem.Checked = True
        Else
            Option1MenuItem.Checked = False
        End If
        ' Written after the toggle so the stored value always matches what the menu now shows.
        INIWrite(App_Path() & StringDecoder.Decode(21384), StringDecoder.Decode(21414), StringDecoder.Decode(21442), Option1MenuItem.Checked)
    End Sub

    Private Sub ToggleOption2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Option2MenuItem().Checked = False Then
            Option2MenuItem.Checked = True
        Else
            Option2MenuItem.Checked = False
        End If
        INIWrite(App_Path() & StringDecoder.Decode(21474), StringDecoder.Decode(21504), StringDecoder.Decode(21532), Option2MenuItem.Checked)
    End Sub

    Private Sub ShowWebCapture_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' ShowDialog blocks this form until the capture window is closed.
        My.Forms.MyWebcapture.ShowDialog()
    End Sub

    Private Sub ShowWebcam_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        My.Forms.MyWebcam.ShowDialog()
    End Sub

    Private Sub ShowWindowCapture_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        My.Forms.MyWinCapture.ShowDialog()
    End Sub

    Private Sub CopyFileToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim files As StringCollection = New StringCollection
        files.Add(TextPictureBox1.Text)
        ' Places the single path from the text box on the clipboard as a file list, so pasting in
        ' a file manager copies that file. An empty path is rejected and its error shown.
        Try
            Clipboard.SetFileDropList(files)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ToggleOption3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Option3MenuItem.Checked = False Then
            Option3MenuItem.Checked = True
        Else
            Option3MenuItem.Checked = False
        End If
        INIWrite(App_Path() & StringDecoder.Decode(21562), StringDecoder.Decode(21592), StringDecoder.Decode(21620), Option3MenuItem.Checked)
    End Sub

    Private Sub ToggleOption4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Option4MenuItem.Checked = False Then
            Option4MenuItem.Checked = True
        Else
            Option4MenuItem.Checked = False
        End If
        INIWrite(App_Path() & StringDecoder.Decode(21650), StringDecoder.Decode(21680), StringDecoder.Decode(21708), Option4MenuItem.Checked)
    End Sub

    'Image Create From Clipboard
    Private Sub CreateImageFromClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any failure, from reading the clipboard to writing the file, is reported only by its
        ' exception message.
        Try

            ' Determine if there is an image in the Clipboard to save.
            If My.Computer.Clipboard.ContainsImage Then

                Dim pasteimage As Image = My.Computer.Clipboard.GetImage()

                Dim saveImageFileDlg As SaveFileDialog = New SaveFileDialog()
                ' Preset name and filter for the save dialog; the user may still change both.
                saveImageFileDlg.FileName = StringDecoder.Decode(21728)
                saveImageFileDlg.Filter = StringDecoder.Decode(21746)

                If saveImageFileDlg.ShowDialog() = DialogResult.OK Then
                    ' Save with only a file name does not take the format from the chosen
                    ' extension or filter.
                    pasteimage.Save(saveImageFileDlg.FileName)
                    ' The saved path becomes the current file, so the file-copy handler will then
                    ' place this image's file on the clipboard.
                    TextPictureBox1.Text = saveImageFileDlg.FileName
                    mruList.AddItem(TextPictureBox1.Text)
                End If
                ' Both objects are released whether the user saved or cancelled.
                saveImageFileDlg.Dispose()
                pasteimage.Dispose()
            Else
                If EnglishMenuItem.Checked Then
                    MsgBox(StringDecoder.Decode(22074), MsgBoxStyle.Exclamation)
                ElseIf SecondLanguageMenuItem.Checked Then
                    MsgBox(StringDecoder.Decode(22154), MsgBoxStyle.Exclamation)
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ClearClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Errors while clearing, such as the clipboard being held by another process, are
            ' ignored without any message.
            My.Computer.Clipboard.Clear()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowUploadFtp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        My.Forms.UploadFTP.ShowDialog()
    End Sub

End Class
End Namespace
