Namespace ScrnSnap.API.Windows
''' <summary>
''' The user32 and gdi32 calls that the object capture and the window highlighter make.
''' </summary>
Public Class Win32

    ''' <summary>
    ''' Window rectangle in screen coordinates; the fields keep the Win32 order.
    ''' </summary>
    Public Structure Rect
        ''' <summary>
        ''' GetWindowRect fills these four fields through ByRef, so adding, removing or reordering
        ''' fields would put its values in the wrong members.
        ''' </summary>
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer

        ''' <summary>
        ''' Right is one past the last column, so the difference is the pixel count; a window from
        ''' left 800 to right 920 is 120 wide.
        ''' </summary>
        Public ReadOnly Property Width() As Integer
            Get
                Return right - left
            End Get
        End Property

        ''' <summary>
        ''' Bottom is one past the last row, so a window from top 200 to bottom 290 is 90 high.
        ''' </summary>
        Public ReadOnly Property Height() As Integer
            Get
                Return bottom - top
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' SetCapture sends later mouse input to hWnd even outside it, until ReleaseCapture.
    ''' </summary>
    Public Declare Function SetCapture Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Public Declare Function WindowFromPoint Lib "user32.dll" (ByVal pt As Point) As IntPtr
    Public Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef rect As Rect) As Boolean
    ''' <summary>
    ''' A DC from GetWindowDC covers the whole window, frame included, and must go back through
    ''' ReleaseDC with the same hWnd.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' IntPtr.Zero for lpRect marks the whole client area for repainting.
    ''' </summary>
    Public Declare Function InvalidateRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal lpRect As IntPtr, ByVal bErase As Integer) As Boolean
    Public Declare Function UpdateWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
    Public Declare Function RedrawWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal lprcUpdate As IntPtr, ByVal hrgnUpdate As IntPtr, ByVal flags As UInteger) As Boolean
    Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As UInteger) As Boolean

End Class
End Namespace
