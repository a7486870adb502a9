' A full-screen, semi-transparent, topmost form that lets the user drag out a screen region. Load
' sizes it to span every monitor and builds the crosshair pen from the main form's settings.
' MouseDown records the anchor point, and MouseMove updates the selection rectangle in screen
' coordinates and lastP in client coordinates. Paint then dims everything except the dragged area,
' or draws a crosshair before any drag. FinishCap hides and closes the form, and calls back into
' the main form only when the capture was not started from a hotkey.
Namespace ScrnSnap
Public Class InvisibleCap
    ''' <summary>
    ''' Set on the first press and never cleared in this class, so from then on every mouse move
    ''' rebuilds rect.
    ''' </summary>
    Dim isDoneMouseDown As Boolean = False
    ''' <summary>
    ''' Screen coordinates of the press, taken from Cursor.Position; they anchor one corner of rect.
    ''' </summary>
    Dim mouseDownX As Integer
    Dim mouseDownY As Integer

    Dim isFromHotkey As Boolean
    ''' <summary>
    ''' Selection border in screen coordinates, normalised with Min/Max so its width and height are
    ''' never negative whichever way the user drags.
    ''' </summary>
    Dim rect As Rectangle
    Public lastLoc As Point
    Public lastSize As Size

    ''' <summary>
    ''' Switches Paint from crosshair mode to dim-with-hole mode once a button has been pressed.
    ''' </summary>
    Dim isSelecM As Boolean = False

    ''' <summary>
    ''' Client coordinates from mouse events; Load places the form at (0,0) so these line up with
    ''' the screen-based rect.
    ''' </summary>
    Dim startP As Point = Point.Empty
    Dim lastP As Point = Point.Empty

    Dim MyMainForm As MyMainForm
    Private pen As Pen
    ''' <summary>
    ''' Holds the size covering all monitors, computed in Load and copied into the form size.
    ''' </summary>
    Dim rect4CursorCross As New Rectangle

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Mouse-up is wired here instead of with a Handles clause; adding a Handles clause as well
        ' would run the handler twice.
        AddHandler Me.MouseUp, AddressOf FormCap_MouseUp
    End Sub

    ''' <summary>
    ''' Activate gives the form keyboard focus so the Space and Escape handling in KeyDown works.
    ''' </summary>
    Public Sub PrepareCap(Optional isFromHotkey As Boolean = True)
        Me.isFromHotkey = isFromHotkey
        Me.Visible = True
        Me.TopMost = True
        Activate()
    End Sub
    ''' <summary>
    ''' The main form is notified only on the non-hotkey path, so that it can resume after a capture
    ''' it started itself.
    ''' </summary>
    Public Sub FinishCap()
        Me.TopMost = False
        Me.Visible = False
        Me.Close()
        If Not Me.isFromHotkey Then
            My.Forms.MyMainForm.waitForCapFinished()
        End If
    End Sub
    ''' <summary>
    ''' Both Space and Escape cancel the capture through the same FinishCap path.
    ''' </summary>
    Private Sub FormCap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Space Then
            ' cancel the capture
            FinishCap()
        End If
        If e.KeyCode = Keys.Escape Then
            ' cancel the capture
            FinishCap()
        End If
    End Sub

    Private Sub FormCap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Me.isDoneMouseDown = True
        Dim cursorDown As New Point
        cursorDown = Cursor.Position
        mouseDownX = cursorDown.X
        mouseDownY = cursorDown.Y
        Debug.Print("MouseDown X: " & mouseDownX & " Y: " & mouseDownY)
        ' A right click cancels the capture, and the lines below still run on the closing form.
        If e.Button = MouseButtons.Right Then
            FinishCap()
        End If
        isSelecM = True
        'drag
        lastP = SetAndReturn(Of Point)(startP, e.Location)
    End Sub

    Private Sub FormCap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If isDoneMouseDown Then
            Dim cursorMove As New Point
            cursorMove = Cursor.Position
            ' Example: a press at (500,300) with the cursor at (200,400) gives a rect at (200,300)
            ' with width 300 and height 100.
            rect = Rectangle.FromLTRB(Math.Min(mouseDownX, cursorMove.X), Math.Min(mouseDownY, cursorMove.Y), Math.Max(mouseDownX, cursorMove.X), Math.Max(mouseDownY, cursorMove.Y))
            Me.Invalidate(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.Invalidate(rect)
            Debug.Print(cursorMove.X & " " & cursorMove.Y)
        End If
        ' lastP is updated on every move, with or without a press, so it drives both the crosshair
        ' and the free corner of the selection.
        lastP = e.Location
        Invalidate()
    End Sub

    Private Sub drawLine(e As PaintEventArgs)
        Dim pen As Pen

        ' Colour, width and dash style are read from the main form on each paint. A colour name
        ' outside the five listed draws nothing, and if no dash option is checked the pen keeps
        ' its default solid style.
        If My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Green" Then
            Dim greenBrush As New SolidBrush(Color.Green)
            pen = New Pen(greenBrush)
            pen.Width = Convert.ToSingle(My.Forms.MyMainForm.NUDInvibrd.Value)

            If My.Forms.MyMainForm.mInvi_rdoSolidLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Solid
            ElseIf My.Forms.MyMainForm.mInvi_tboxDashLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dash
            ElseIf My.Forms.MyMainForm.mInvi_tboxSdotd.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            e.Graphics.DrawRectangle(pen, rect)
        ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Red" Then
            Dim redBrush As New SolidBrush(Color.Red)
            pen = New Pen(redBrush)
            pen.Width = Convert.ToSingle(My.Forms.MyMainForm.NUDInvibrd.Value)

            If My.Forms.MyMainForm.mInvi_rdoSolidLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Solid
            ElseIf My.Forms.MyMainForm.mInvi_tboxDashLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dash
            ElseIf My.Forms.MyMainForm.mInvi_tboxSdotd.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            e.Graphics.DrawRectangle(pen, rect)
        ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Orange" Then
            Dim orangeBrush As New SolidBrush(Color.Orange)
            pen = New Pen(orangeBrush)
            pen.Width = Convert.ToSingle(My.Forms.MyMainForm.NUDInvibrd.Value)

            If My.Forms.MyMainForm.mInvi_rdoSolidLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Solid
            ElseIf My.Forms.MyMainForm.mInvi_tboxDashLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dash
            ElseIf My.Forms.MyMainForm.mInvi_tboxSdotd.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            e.Graphics.DrawRectangle(pen, rect)
        ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Blue" Then
            Dim blueBrush As New SolidBrush(Color.Blue)
            pen = New Pen(blueBrush)
            pen.Width = Convert.ToSingle(My.Forms.MyMainForm.NUDInvibrd.Value)

            If My.Forms.MyMainForm.mInvi_rdoSolidLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Solid
            ElseIf My.Forms.MyMainForm.mInvi_tboxDashLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dash
            ElseIf My.Forms.MyMainForm.mInvi_tboxSdotd.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            e.Graphics.DrawRectangle(pen, rect)
        ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Black" Then
            Dim blackBrush As New SolidBrush(Color.Black)
            pen = New Pen(blackBrush)
            pen.Width = Convert.ToSingle(My.Forms.MyMainForm.NUDInvibrd.Value)

            If My.Forms.MyMainForm.mInvi_rdoSolidLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Solid
            ElseIf My.Forms.MyMainForm.mInvi_tboxDashLine.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dash
            ElseIf My.Forms.MyMainForm.mInvi_tboxSdotd.Checked Then
                pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            e.Graphics.DrawRectangle(pen, rect)
        End If
    End Sub


    Private Sub FormCap_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' The border is drawn before the overlay, so the fill that follows paints over any part of
        ' it outside the selection hole.
        If My.Forms.MyMainForm.mInvi_chboxShowBorder.Checked Then
            drawLine(e)
        End If

        ' Starts with the whole form area; the selection is later cut out of it.
        Dim reg As New Region(Me.Bounds)
        If Me.isSelecM Then
            ' Getting a union of color overlay and current selection area
            Dim r As New Rectangle( _
                Math.Min(startP.X, lastP.X), Math.Min(startP.Y, lastP.Y), _
                Math.Abs(startP.X - lastP.X), Math.Abs(startP.Y - lastP.Y))


            ' Xor removes the overlap, leaving a hole. For example, startP (100,100) and lastP
            ' (40,160) give a hole at (40,100) of size 60×60.
            reg.Xor(r)

            ' Filling semitransparent color overlay leaving selection area transparent
            e.Graphics.FillRegion(Brushes.Black, reg)

        Else
            ' Before any press, the whole form gets a light gray wash instead of the dark overlay.
            e.Graphics.FillRegion(Brushes.LightGray, reg)

            ' The crosshair is only drawn before a drag starts. It uses the 1-pixel solid pen from
            ' Load, which is transparent when the center line option is off or the colour is not
            ' one of the five listed.
            e.Graphics.DrawLine(pen, lastP.X, 0, lastP.X, Me.Size.Height)
            e.Graphics.DrawLine(pen, 0, lastP.Y, Me.Size.Width, lastP.Y)
        End If

    End Sub

    ''' <summary>
    ''' Assigns through ByRef and returns the same value, so one call can set two fields.
    ''' </summary>
    Private Shared Function SetAndReturn(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function

    Private Sub InvisibleCap_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' At 30% opacity the black fill in Paint dims the screen instead of hiding it. White
        ' pixels become fully transparent through TransparencyKey.
        Me.Opacity = 0.3
        Me.TransparencyKey = Color.White 'Color.Transparent
        Me.Location = New Point(0, 0)
        Me.DoubleBuffered = True

        ' Create pen.
        If My.Forms.MyMainForm.Chk_clCenterLine.Checked Then
            ' The crosshair pen is always 1 pixel wide, and its colour follows the same names as
            ' the border colour.
            If My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Green" Then
                Dim greenBrush As New SolidBrush(Color.Green)
                pen = New Pen(greenBrush, 1)
            ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Red" Then
                Dim redBrush As New SolidBrush(Color.Red)
                pen = New Pen(redBrush, 1)
            ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Orange" Then
                Dim orangeBrush As New SolidBrush(Color.Orange)
                pen = New Pen(orangeBrush, 1)
            ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Blue" Then
                Dim blueBrush As New SolidBrush(Color.Blue)
                pen = New Pen(blueBrush, 1)
            ElseIf My.Forms.MyMainForm.mInvi_comboBorderColor.Text = "Black" Then
                Dim blackBrush As New SolidBrush(Color.Black)
                pen = New Pen(blackBrush, 1)
            Else
                pen = New Pen(Color.Transparent, 1)
            End If
        Else
            pen = New Pen(Color.Transparent, 1)
        End If
        ' This is applied after the branch, so it covers the transparent fallback pen too.
        pen.DashStyle = Drawing2D.DashStyle.Solid

        ' To Handle Multiple Monitor, Needs to Reconstruct Form & Bounds
        Dim width As Integer = 0
        Dim height As Integer = 0
        ' The covering size is the largest right and bottom edge of any monitor. For example, two
        ' 1920×1080 screens at X=0 and X=1920 give 3840×1080. A monitor at negative coordinates
        ' adds no extra size, because the form starts at (0,0).
        For Each screen As Screen In Screen.AllScreens
            Dim w As Integer = screen.Bounds.X + screen.Bounds.Width
            If w > width Then
                width = w
            End If
            Dim h As Integer = screen.Bounds.Y + screen.Bounds.Height
            If h > height Then
                height = h
            End If
        Next
        rect4CursorCross.X = 0
        rect4CursorCross.Y = 0
        rect4CursorCross.Width = width
        rect4CursorCross.Height = height
        ' The form is resized after the Location is set, so it spans from the origin to the far
        ' edges found above.
        Me.Size = New Size(rect4CursorCross.Width, rect4CursorCross.Height)
    End Sub
End Class
End Namespace
