' Shows a form stretched over the combined area of the screens, with the FixedRegionCap1 frame
' centered on it. When the frame raises CaptureImage, the pixels under the frame are copied into a
' bitmap and handed to Frm_Main. A double-click on the frame also captures, but only after a left
' press on the form. After a capture the form closes with OK. Space or Escape closes it without
' capturing.
Imports System.Drawing.Imaging

Namespace ScrnSnap
''' <summary>
''' Creates a semi-transparent form covering all screens, from which
''' the area under the hosted capture frame is captured
''' </summary>
Public Class Frm_FixedRegion
    ''' <summary>
    ''' Set by a left press on the form and cleared by the frame's double-click handler, so a
    ''' double-click captures only after such a press.
    ''' </summary>
    Private _isDrawing As Boolean = False

    Private _endPoint As New Point
    Private _starting As New Point


    Dim _x, _y As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Sizing runs here, before Load, which centers the frame using this size.
        CreateOverlayAllScreens()

        '' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)

        FixedRegionCap1.Visible = True
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Width is the sum of all screen widths and Height the sum of all heights. The origin is the
    ''' smallest screen X and Y, never above zero because both start at 0. Two 1920x1080 screens at
    ''' X 0 and 1920 give a 3840x2160 form at (0,0).
    ''' </summary>
    Private Sub CreateOverlayAllScreens()
        Dim sumheight As Integer = 0
        Dim sumwidth As Integer = 0
        Dim minX As Integer = 0
        Dim minY As Integer = 0
        For Each Scrn As Screen In Screen.AllScreens
            If Scrn.Bounds.X < minX Then minX = Scrn.Bounds.X
            If Scrn.Bounds.Y < minY Then minY = Scrn.Bounds.Y
            sumheight += Scrn.Bounds.Height
            sumwidth += Scrn.Bounds.Width
        Next
        Height = sumheight
        Width = sumwidth
        Left = minX
        Top = minY
    End Sub

    ''' <summary>
    ''' Makes the overlay invisible and hides it before the screen is copied, so the overlay is not
    ''' in the image.
    ''' </summary>
    Public Sub CaptureImage()
        Opacity = 0
        Hide()
        Frm_Main.DelayAfterCapturing()

        ' The frame's bounds are relative to this form; CopyFromScreen needs screen coordinates.
        Dim captureRect As Rectangle = Me.RectangleToScreen(Me.FixedRegionCap1.Bounds)

        ' The bitmap has the frame's screen size, and CopyFromScreen writes at (0,0), so the image
        ' holds exactly the frame's area.
        Using bmpScreen As New Bitmap(captureRect.Width, captureRect.Height, PixelFormat.Format32bppArgb)
            Using grpBitmap As Graphics = Graphics.FromImage(bmpScreen)

                grpBitmap.CopyFromScreen(captureRect.Left, captureRect.Top, _
                                         0, 0, captureRect.Size)
                ' The path is built from the counter, directory, prefix and suffix settings, and
                ' the same path goes to Cap_Screen and to Paint.
                Dim s As String = MyIO.CreateFile(Scrnshot_Counter, _
                                                  Dir_Path, File_Prefix, File_Subfix)
                GlobalVar.ImageRect = captureRect
                Debug.Print("draw at (" & GlobalVar.ImageRect.X & "," & GlobalVar.ImageRect.Y & ") (" & _
                            GlobalVar.ImageRect.Width & "x" & GlobalVar.ImageRect.Height & ")")
                Frm_Main.Cap_Screen(s, GlobalVar.File_Subfix)

                ' The path is quoted so Paint receives it as one argument even if it contains
                ' spaces.
                If Frm_Main.MITEM_LnchPaint.Checked Then Process.Start("mspaint.exe", ControlChars.Quote & s & ControlChars.Quote)

                If Frm_Main.MITEM_AutoUpld.Checked Then Frm_Main.MITEM_UpldNow.PerformClick()
            End Using
        End Using


        ' OK tells a caller using ShowDialog that a capture happened.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub FixedRegion_KeyDown(ByVal sender As Object, _
                                    ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Space Then Me.Close()
        If e.KeyCode = Keys.Escape Then Me.Close()

    End Sub

    Private Sub FixedRegion_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load
        ' The \ operator is integer division while / gives a Double, and the result is rounded on
        ' assignment. A 3840-wide form and a 301-wide frame give 1920 - 150.5 = 1769.5, stored as
        ' 1770.
        FixedRegionCap1.Left = Me.Width \ 2 - FixedRegionCap1.Width / 2
        FixedRegionCap1.Top = Me.Height \ 2 - FixedRegionCap1.Height / 2
    End Sub

    Private Sub FixedRegion_MouseDown(ByVal sender As Object, _
                                      ByVal e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _isDrawing = True

            _starting = e.Location
        End If
    End Sub

    Private Sub FixedRegion_MouseMove(ByVal sender As Object, _
                                      ByVal e As MouseEventArgs) Handles Me.MouseMove

        ' Keeps the latest pointer position and forces a repaint on every move.
        _x = e.X
        _y = e.Y
        _endPoint = e.Location
        Invalidate()
    End Sub

    Private Sub FixedRegionCap1_CaptureImage(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) _
                      Handles FixedRegionCap1.CaptureImage
        CaptureImage()
    End Sub


    Private Sub FixedRegionCap1_DoubleClick(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                    Handles FixedRegionCap1.DoubleClick
        ' Without a prior left press on the form, the double-click does nothing.
        If _isDrawing Then
            _isDrawing = False
            CaptureImage()
            TopMost = False
            Visible = False
        End If

    End Sub
End Class
End Namespace
