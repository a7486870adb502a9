' Captures a web page into a PNG file. The Capture button checks for a network and an http, https
' or file address, then navigates a hidden WebBrowser and locks the inputs. When the page finishes
' loading, the completion handler draws only if isCaptureEvent was set by that click. DrawWebImage
' sizes the browser to the full page, renders it to a bitmap, overlays the guideline rectangles
' and saves under SavePath, asking before overwriting unless auto-overwrite is checked. It then
' clears the flag and loads about:blank, whose own completion event is ignored.
Imports System.IO
Imports System.Net.NetworkInformation

Namespace ScrnSnap
Public Class MyWebcapture
    Public isCaptureEvent As Boolean = False 'used for checking when document ok
    Public ImageCaptured As Boolean = False
    Public ServerReturn As Boolean = False
    ''' <summary>
    ''' Only entries equal to "PNG" produce a file in DrawWebImage; any other format name is passed
    ''' over.
    ''' </summary>
    Public arrayFormats As New ArrayList(New String() {"PNG"}) 'globaly setting documents format
    ''' <summary>
    ''' Each item is read as a "WIDTHxHEIGHT" string, split on the lowercase x.
    ''' </summary>
    Public arrayGuidlines As New ArrayList() 'geers te mark alle knipvlakken aan

    'own web-browser
    Dim WithEvents WebBrowser1 As New WebBrowser
    ''' <summary>
    ''' Read once when the form is built, so later edits to the main form's folder box do not reach
    ''' this form.
    ''' </summary>
    Public SavePath As String = MyMainForm.textFoldername.Text
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim iFile As New System.IO.FileInfo(FileFullPath)
        Return iFile.Exists

    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim iFolder As New System.IO.DirectoryInfo(FolderPath)
        Return iFolder.Exists

    End Function

    ''' <summary>
    ''' Attached in Load and detached in FormClosed rather than through a Handles clause.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        If (isCaptureEvent = True) Then
            DrawWebImage()
            buttonCapture.Enabled = True
            textDocumentURL.Enabled = True
            checkAutoOverwrite.Enabled = True
        End If
    End Sub


    Sub DrawWebImage() 'Offset To Bitmap

        While True
            Dim destbmp As Bitmap = Nothing
            Try
                Dim pageHeight, pageWidth As Integer
                ' The body's scroll rectangle gives the full page size, not just the visible part,
                ' so resizing the browser to it lets DrawToBitmap capture the whole page.
                pageHeight = WebBrowser1.Document.Body.ScrollRectangle.Height
                pageWidth = WebBrowser1.Document.Body.ScrollRectangle.Width
                WebBrowser1.Size = New System.Drawing.Size(pageWidth, pageHeight)
                destbmp = New Bitmap(pageWidth, pageHeight)
                WebBrowser1.DrawToBitmap(destbmp, New Rectangle(0, 0, destbmp.Width, destbmp.Height))

                Dim e As System.Collections.IEnumerator = arrayGuidlines.GetEnumerator
                While e.MoveNext
                    Dim g As Graphics = Graphics.FromImage(destbmp)
                    Dim ggg As Graphics = Graphics.FromImage(destbmp)
                    Dim arr As String()
                    ' For "800x600", arr is {"800", "600"}, giving a rectangle from 0,0 of width
                    ' 800 and height 600 with its label near y 593. A value above 32767 or a
                    ' non-number makes Convert.ToInt16 throw, which lands in the Catch.
                    arr = Split(e.Current, "x", , CompareMethod.Binary)
                    g.DrawRectangle(System.Drawing.Pens.Black, 0, 0, Convert.ToInt16(arr(0)), Convert.ToInt16(arr(1)))
                    ' The label is drawn twice, a dark copy offset one pixel right and down under
                    ' a white copy, so the text reads on light and dark pages.
                    ggg.DrawString(e.Current, New System.Drawing.Font("Ariel", 7, System.Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Color.FromArgb(200, 0, 0, 0)), 1, Convert.ToInt16(arr(1)) - 7)
                    ggg.DrawString(e.Current, New System.Drawing.Font("Ariel", 7, System.Drawing.FontStyle.Regular), New System.Drawing.SolidBrush(Color.FromArgb(200, 255, 255, 255)), 0, Convert.ToInt16(arr(1)) - 8)
                    g.Dispose()
                    ggg.Dispose()
                End While

                ' CreateDirectory also builds any missing parent folders.
                If Not FolderExists(SavePath) Then
                    System.IO.Directory.CreateDirectory(SavePath)
                End If

                Dim E2 As System.Collections.IEnumerator = arrayFormats.GetEnumerator 'for every arraylist item (is format name)
                While E2.MoveNext
                    Dim nFormat As Object = E2.Current
                    If nFormat = "PNG" Then
                        Dim existsAndDoSave As Boolean = False
                        ' The target path is SavePath, a backslash, the main form's filename text
                        ' and ".png".
                        If FileExists(SavePath & "\" & MyMainForm.textFilename.Text & ".png") Then
                            If checkAutoOverwrite.Checked Then 'file exists, but auto-overwrite checked
                                existsAndDoSave = True
                            Else
                                ' Answering No leaves existsAndDoSave False, so the existing file
                                ' is kept and the capture is still marked done.
                                Dim overwriteAnswer As MsgBoxResult = MsgBox("Filename """ & MyMainForm.textFilename.Text & """ already exists." & vbNewLine & "Overwrite?", MsgBoxStyle.YesNo)
                                If overwriteAnswer = MsgBoxResult.Yes Then
                                    existsAndDoSave = True
                                End If
                            End If
                        Else
                            existsAndDoSave = True
                        End If
                        If existsAndDoSave Then
                            destbmp.Save(SavePath & "\" & MyMainForm.textFilename.Text & ".png", System.Drawing.Imaging.ImageFormat.Png)
                        End If
                    End If
                End While 'arraylist item
                ' The Finally block disposes destbmp again; the second Dispose on a Bitmap is
                ' harmless.
                destbmp.Dispose()
                ImageCaptured = True
                ServerReturn = True
            Catch ex As Exception
                ' Both success and failure set ImageCaptured, so the surrounding loop ends after
                ' this pass; ServerReturn tells the two apart.
                ImageCaptured = True
                ServerReturn = False
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                If destbmp IsNot Nothing Then destbmp.Dispose()
            End Try
            If ImageCaptured = True Then
                Exit While
            End If
        End While
        isCaptureEvent = False
        buttonCapture.Enabled = True
        ' Loading about:blank fires DocumentCompleted again, but isCaptureEvent is already False,
        ' so no second capture happens.
        WebBrowser1.Navigate("about:blank") 'clear browser after every capture (WebException error)
    End Sub

    Private Sub CaptureButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonCapture.Click
        If NetworkInterface.GetIsNetworkAvailable() = True Then
            isCaptureEvent = True
            Dim isWebLocation As Integer
            If textDocumentURL.Text.StartsWith("http://") Then
            ElseIf textDocumentURL.Text.StartsWith("https://") Then
            ElseIf textDocumentURL.Text.StartsWith("file://") Then
            Else
                isWebLocation = 0
                GoTo GotoNoWebLocation
            End If
            isWebLocation = 1
GotoNoWebLocation:
            ' isWebLocation is used as a Boolean: 0 is False and 1 is True.
            If isWebLocation Then
                WebBrowser1.Navigate(textDocumentURL.Text)
                ' The inputs stay locked until the completion handler re-enables them after the
                ' capture.
                buttonCapture.Enabled = False
                textDocumentURL.Enabled = False
                checkAutoOverwrite.Enabled = False
            Else
                ' If neither language box is checked, no message is shown.
                If MyMainForm.checkEnglish.Checked Then
                    MsgBox("This is no internet weblocation or webfile.", MsgBoxStyle.Exclamation)
                ElseIf MyMainForm.checkDutch.Checked Then
                    MsgBox("Geen web-webadres of webbestand.", MsgBoxStyle.Exclamation)
                End If
            End If
        Else
            If MyMainForm.checkEnglish.Checked Then
                MsgBox("Not internet connection or disconnected." & Chr(13) & "Contact your Internet-Provider.", MsgBoxStyle.Exclamation)
            ElseIf MyMainForm.checkDutch.Checked Then
                MsgBox("Geen internetverbinding of disconnected." & Chr(13) & "Contacteer de Internet-Provider.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    'Reset Capture Button
    Private Sub TextDocumentURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textDocumentURL.TextChanged
        ' In Visual Basic an empty string equals Nothing, so clearing the box disables Capture.
        If textDocumentURL.Text = Nothing Then
            buttonCapture.Enabled = False
        Else
            buttonCapture.Enabled = True
        End If
    End Sub

    Private Sub MyWebcapture_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Detaching the handler added in Load stops a late page load from calling DrawWebImage on
        ' a closed form.
        RemoveHandler WebBrowser1.DocumentCompleted, AddressOf WebBrowser1_DocumentCompleted
        Dispose()
        Close()
    End Sub
    Private Sub MyWebcapture_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MyMainForm.checkEnglish.Checked Then
            Me.Text = " Web Snap..."
            buttonCapture.Text = "Capture"
            checkAutoOverwrite.Text = "Auto Overwrite"
            labelDocumentURL.Text = "Document URL"
        ElseIf MyMainForm.checkDutch.Checked Then
            Me.Text = " Webknip..."
            buttonCapture.Text = "Snap!"
            checkAutoOverwrite.Text = "Overschrijf"
            labelDocumentURL.Text = "Weblocatie"
        End If
        AddHandler WebBrowser1.DocumentCompleted, AddressOf WebBrowser1_DocumentCompleted
    End Sub
End Class
End Namespace
