Namespace ScrnSnap
''' <summary>
''' The capture frame on the fixed-region overlay. Dragging inside it moves it, dragging its
''' bottom-right grip resizes it, and its Capture button raises CaptureImage.
''' </summary>
Public Class FixedRegionCap
    Inherits UserControl

    Public Event CaptureImage(ByVal sender As Object, ByVal e As EventArgs)

    Private Const GripSize As Integer = 12
    Private WithEvents BTN_Capture As New Button
    Private _dragStart As Point
    Private _sizeStart As Size
    Private _moving, _resizing As Boolean

    Public Sub New()
        BorderStyle = BorderStyle.FixedSingle
        BTN_Capture.Text = "Capture"
        BTN_Capture.AutoSize = True
        BTN_Capture.Anchor = AnchorStyles.None
        Controls.Add(BTN_Capture)
    End Sub

    ''' <summary>
    ''' Re-centres the Capture button on every layout, including each resize. For example, a
    ''' 200-pixel-wide frame with a 60-pixel button puts the button at x = 70.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        BTN_Capture.Location = New Point((Width - BTN_Capture.Width) \ 2, (Height - BTN_Capture.Height) \ 2)
        MyBase.OnLayout(e)
    End Sub

    Private Sub BTN_Capture_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Capture.Click
        RaiseEvent CaptureImage(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The grip is the 12 by 12 pixel square in the bottom-right corner, in client coordinates.
    ''' </summary>
    Private Function OnGrip(ByVal p As Point) As Boolean
        Return p.X >= Width - GripSize AndAlso p.Y >= Height - GripSize
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' Screen coordinates are used because the control moves under the mouse while
            ' dragging, which would shift e.Location.
            _dragStart = Cursor.Position
            _sizeStart = Size
            ' Only one of the two flags is set by a left press, and OnMouseUp clears both.
            _resizing = OnGrip(e.Location)
            _moving = Not _resizing
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        Dim now As Point = Cursor.Position
        If _moving Then
            ' Moves by the distance since the last move event, then resets the start point so the
            ' steps do not add up twice.
            Location = New Point(Left + now.X - _dragStart.X, Top + now.Y - _dragStart.Y)
            _dragStart = now
        ElseIf _resizing Then
            ' Resizing measures from the size and point taken at the press, so _dragStart is not
            ' updated here.
            Size = New Size(_sizeStart.Width + now.X - _dragStart.X, _sizeStart.Height + now.Y - _dragStart.Y)
        Else
            Cursor = If(OnGrip(e.Location), Cursors.SizeNWSE, Cursors.SizeAll)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _moving = False
        _resizing = False
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' i takes 3, 7 and 11, drawing three diagonal grip lines.
        For i As Integer = 3 To GripSize Step 4
            e.Graphics.DrawLine(SystemPens.ControlDark, Width - i, Height - 2, Width - 2, Height - i)
        Next
        MyBase.OnPaint(e)
    End Sub

End Class
End Namespace
