' Draws an outline around a window straight onto its window device context, and repaints the
' window later to remove the outline.
Imports System.Drawing.Graphics
Imports ScrnSnap.API.Windows

Namespace ScrnSnap
Public Class WindowHighlighter
    Public Shared Sub Highlight(ByVal hWnd As IntPtr)
        Dim windowRectangle As New Win32.Rect()
        Win32.GetWindowRect(hWnd, windowRectangle)

        Dim myPen As Pen
        If Frm_WinCap.CB_TransHighlight.Checked Then
            myPen = New Pen(Drawing.Color.Transparent)
        Else
            myPen = New Pen(System.Drawing.Color.Red, 1)
        End If
        '####################################################
        Dim windowDC As IntPtr = Win32.GetWindowDC(hWnd)
        If windowDC <> IntPtr.Zero Then
            Using g As Graphics = Graphics.FromHdc(windowDC)
                ' Window DC coordinates start at the window's top-left corner, and the -1 keeps
                ' the right and bottom edges inside it. A window from left 100 to right 500 gets a
                ' 399-pixel-wide rectangle that covers columns 0 to 399.
                g.DrawRectangle(myPen, 0, 0, windowRectangle.right - windowRectangle.left - 1, windowRectangle.bottom - windowRectangle.top - 1)
            End Using
        End If
        Win32.ReleaseDC(hWnd, windowDC)
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Invalidates the whole window, forces an immediate paint, then calls RedrawWindow with the
    ''' given flags so the drawn outline is painted over.
    ''' </summary>
    Public Shared Sub Refresh(ByVal hWnd As IntPtr)
        Win32.InvalidateRect(hWnd, IntPtr.Zero, 1)
        Win32.UpdateWindow(hWnd)
        Win32.RedrawWindow(hWnd, IntPtr.Zero, IntPtr.Zero, 1409)
    End Sub
End Class
End Namespace
