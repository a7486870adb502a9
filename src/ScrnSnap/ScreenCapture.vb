Imports System.Drawing
Imports System.Drawing.Imaging

Namespace ScrnSnap
''' <summary>
''' Copies screen pixels through GDI into a .NET Image.
''' </summary>
Public Class ScreenCapture

    ''' <summary>
    ''' AreaType 0 falls back to GlobalVar.Area. 1 captures the foreground window, 2 the whole
    ''' desktop, and 3 GlobalVar.ImageRect on the desktop. Any other value returns Nothing.
    ''' </summary>
    Public Function CaptureScreen(Optional ByVal AreaType As Integer = 0) As Image

        ' blank area type will use defualt setting
        If AreaType = 0 Then AreaType = GlobalVar.Area

        Select Case AreaType
            Case 1 'Active Window
                Return CaptureWindow(User32.GetForegroundWindow)
            Case 2 'Desktop
                Return CaptureWindow(User32.GetDesktopWindow)
            Case 3 'Custom
                Return CaptureRectArea(User32.GetDesktopWindow, GlobalVar.ImageRect)
            Case Else
        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' capRect is in the coordinates of the window's DC. The result is capRect's size, copied from
    ''' its X and Y offset.
    ''' </summary>
    Public Function CaptureRectArea(ByVal handle As IntPtr, ByVal capRect As Rectangle) As Image
        Dim hdcSrc As IntPtr = User32.GetWindowDC(handle)

        ' create a device context we can copy to
        Dim hdcDest As IntPtr = GDI32.CreateCompatibleDC(hdcSrc)

        ' create a bitmap we can copy it to
        Dim hBitmap As IntPtr = GDI32.CreateCompatibleBitmap(hdcSrc, capRect.Width, capRect.Height)

        ' select the bitmap object
        Dim hOld As IntPtr = GDI32.SelectObject(hdcDest, hBitmap)

        ' bitblt from screen to device context
        GDI32.BitBlt(hdcDest, 0, 0, capRect.Width, capRect.Height, hdcSrc, capRect.X, capRect.Y, GDI32.SRCCOPY)

        ' restore selection
        GDI32.SelectObject(hdcDest, hOld)

        ' cleanup 
        GDI32.DeleteDC(hdcDest)
        ' The GDI bitmap is deleted only after FromHbitmap has built the .NET image from it. The
        ' old selection is restored before DeleteDC, so the bitmap is no longer selected into a
        ' DC.
        User32.ReleaseDC(handle, hdcSrc)

        ' get a .NET image object for it
        Dim img As Image = Image.FromHbitmap(hBitmap)
        ' free up the Bitmap object
        GDI32.DeleteObject(hBitmap)

        Return img
    End Function

    Public Function CaptureWindow(ByVal handle As IntPtr) As Image
        ' get te hDC of the target window
        Dim hdcSrc As IntPtr = User32.GetWindowDC(handle)
        ' get the size
        Dim windowRect As New User32.RECT
        ' The window rectangle is in screen coordinates and includes borders and title bar.
        ' Example: left 100, right 900 gives width 800.
        User32.GetWindowRect(handle, windowRect)
        Dim width = windowRect.right - windowRect.left
        Dim height = windowRect.bottom - windowRect.top
        ' create a device context we can copy to
        Dim hdcDest As IntPtr = GDI32.CreateCompatibleDC(hdcSrc)
        ' create a bitmap we can copy it to
        Dim hBitmap As IntPtr = GDI32.CreateCompatibleBitmap(hdcSrc, width, height)
        ' select the bitmap object
        Dim hOld As IntPtr = GDI32.SelectObject(hdcDest, hBitmap)
        ' bitblt over
        GDI32.BitBlt(hdcDest, 0, 0, width, height, hdcSrc, 0, 0, GDI32.SRCCOPY)
        ' restore selection
        GDI32.SelectObject(hdcDest, hOld)
        ' cleanup 
        GDI32.DeleteDC(hdcDest)
        ' The window DC origin is the window's top-left corner, which is why the copy above starts
        ' at 0,0.
        User32.ReleaseDC(handle, hdcSrc)
        ' get a .NET image object for it
        Dim img As Image = Image.FromHbitmap(hBitmap)
        ' free up the Bitmap object
        GDI32.DeleteObject(hBitmap)
        Return img
    End Function

    ''' <summary>
    ''' The format of a save dialog's FilterIndex (1-based) in the program's filter order: PNG,
    ''' JPEG, BMP, GIF, TIFF, WMF, EMF.
    ''' </summary>
    Public Shared Function FilterFormat(ByVal filterIndex As Integer) As ImageFormat
        Return {ImageFormat.Png, ImageFormat.Jpeg, ImageFormat.Bmp, ImageFormat.Gif, ImageFormat.Tiff, ImageFormat.Wmf, ImageFormat.Emf}(filterIndex - 1)
    End Function

    Public Sub CaptureWindowToFile(ByVal handle As IntPtr, ByVal filename As String, ByVal format As System.Drawing.Imaging.ImageFormat)
        Dim img As Image = CaptureWindow(handle)
        img.Save(filename, format)
    End Sub

    Private Class User32

        Public Declare Function GetDesktopWindow Lib "user32.dll" () As IntPtr
        Public Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
        Public Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
        Public Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As IntPtr
        ''' <summary>
        ''' RECT fields must stay in the Win32 order left, top, right, bottom, because the call
        ''' fills them by reference.
        ''' </summary>
        Public Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef rect As RECT) As IntPtr
        Public Declare Function GetClientRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef rect As RECT) As IntPtr

        Public Structure RECT
            Public left As Integer
            Public top As Integer
            Public right As Integer
            Public bottom As Integer
        End Structure

    End Class

    Private Class GDI32

        ''' <summary>
        ''' Raster operation that copies source pixels directly to the destination.
        ''' </summary>
        Public Shared SRCCOPY As Int32 = &HCC0020

        Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hObject As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hObjectSource As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
        Public Declare Function CreateCompatibleBitmap Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
        Public Declare Function CreateCompatibleDC Lib "gdi32.dll" (ByVal hDC As IntPtr) As IntPtr
        Public Declare Function DeleteDC Lib "gdi32.dll" (ByVal hDC As IntPtr) As Boolean
        Public Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
        Public Declare Function SelectObject Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr

    End Class

    ''' <summary>
    ''' A failed capture or save is shown to the user with the exception's message.
    ''' </summary>
    Public Sub CaptureToFile(ByVal filename As String, ByVal format As System.Drawing.Imaging.ImageFormat)
        Try
            Dim img As Image = Me.CaptureScreen()

                If Frm_Main.MITEM_AutoSveImg.Checked Then
                    ' Auto Save Image to default location
                    img.Save(filename, format)
                Else
                    ' Customize file name and location to save photo
                    Dim fileDialog As New SaveFileDialog()
                    fileDialog.FileName = "MyImage"
                fileDialog.Filter = ("PNG File (*.png)|*.png|JPEG File (*.jpg)|*.jpg|BMP File (*.bmp)|*.bmp|GIF File (*.gif)|*.gif|TIFF File (*.tif)|*.tif|WMF File (*.wmf)|*.wmf|EMF File (*.emf)|*.emf")
                    If fileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        ' Saved in the format of the chosen filter.
                        img.Save(fileDialog.FileName, FilterFormat(fileDialog.FilterIndex))
                        ' Only this dialog branch records the path in the status bar and the
                        ' recent list.
                        Frm_Main.SB_PathPanel.Text = fileDialog.FileName
                        Frm_Main._MRU.AddItem(Frm_Main.SB_PathPanel.Text)
                    End If

                    ' Paint and the clipboard both take the path from the status bar text.
                    If Frm_Main.MITEM_LnchPaint.Checked Then Process.Start("mspaint.exe", """" & Frm_Main.SB_PathPanel.Text & """")
                    If Frm_Main.MITEM_CpyPath.Checked Then My.Computer.Clipboard.SetText(Frm_Main.SB_PathPanel.Text)
                End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
End Namespace
