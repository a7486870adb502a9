' Runs a full-desktop, semi-transparent overlay on which the user drags out a rectangle to
' capture. Mouse down records the start point, mouse move updates the cursor point and repaints,
' and mouse up hands the screen-space rectangle to Frm_Main.Cap_Screen and saves the result.
' Painting dims everything outside the selection, draws a crosshair through the cursor, and labels
' the selection with its size. The form's fields are shared between these handlers, so the
' mouse-down handler must run before move and up have a valid start point. PrepareCap sets whether
' the capture came from the hotkey, and FinishCap reads that flag when deciding whether to call
' Frm_Main.DelayAfterCapturing.
Namespace ScrnSnap
Public Class Frm_InvisibleCap
    Private CapStarted As Boolean = False
    Private _isDrawing As Boolean = False, _X As Integer, _Y As Integer, _Hotkey As Boolean
    Private _DrawRect As Rectangle
    Public LastLoc As Point
    Public LastSize As Size

    Private _MD As Boolean = False
    Private _MP As Point = Point.Empty
    Private _MDP As Point = Point.Empty
    Dim Spoint As New Point
    Dim Epoint As New Point

    Private _P As Pen
    Private _Bounds As Rectangle = New Rectangle()

    ''' <summary>
    ''' Sizes the form from (0,0) to the furthest right and bottom edge of all screens. For example,
    ''' a 1920x1080 screen at (0,0) plus a 1280x1024 screen at (1920,0) give X = 3200 and Y = 1080,
    ''' so the form is 3200x1080.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.TopMost = True
        Me.Opacity = 0.4
        Me.DoubleBuffered = True
        Dim X As Integer = 0, Y As Integer = 0
        For Each Screen As Screen In Screen.AllScreens
            Dim W As Integer = Screen.Bounds.X + Screen.Bounds.Width
            If W > X Then
                X = W
            End If
            Dim H As Integer = Screen.Bounds.Y + Screen.Bounds.Height
            If H > Y Then
                Y = H
            End If
        Next
        Me._Bounds.X = 0
        Me._Bounds.Y = 0
        Me._Bounds.Width = X
        Me._Bounds.Height = Y
        Me.Size = New Size(Me._Bounds.Width, Me._Bounds.Height)
    End Sub

    ''' <summary>
    ''' Chooses the crosshair and outline colour by exact text match on the main form's colour list.
    ''' The pen width is then taken from NUD_Width.
    ''' </summary>
    Private Sub Frm_InvisibleCap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Frm_Main.CMB_ColorList.Text = "Green" Then
            Dim mygreenbrush As New SolidBrush(Color.Green)
            _P = New Pen(mygreenbrush, 1)
        ElseIf Frm_Main.CMB_ColorList.Text = "Red" Then
            Dim myredbrush As New SolidBrush(Color.Red)
            _P = New Pen(myredbrush, 1)
        ElseIf Frm_Main.CMB_ColorList.Text = "Orange" Then
            Dim myorangebrush As New SolidBrush(Color.Orange)
            _P = New Pen(myorangebrush, 1)
        ElseIf Frm_Main.CMB_ColorList.Text = "Blue" Then
            Dim mybluebrush As New SolidBrush(Color.Blue)
            _P = New Pen(mybluebrush, 1)
        ElseIf Frm_Main.CMB_ColorList.Text = "Black" Then
            Dim myblackbrush As New SolidBrush(Color.Black)
            _P = New Pen(myblackbrush, 1)
        End If

        _P.DashStyle = Drawing2D.DashStyle.Solid
        _P.Width = Frm_Main.NUD_Width.Value
    End Sub

    ''' <summary>
    ''' The flag stored here is read later by FinishCap to decide whether to call
    ''' Frm_Main.DelayAfterCapturing.
    ''' </summary>
    Public Sub PrepareCap(Optional ByVal isFromHotkey As Boolean = True)
        _Hotkey = isFromHotkey
        Me.Visible = True
        Me.TopMost = True
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Either Space or Escape disposes the overlay at once, so no file is created and nothing is
    ''' captured.
    ''' </summary>
    Private Sub Frm_InvisibleCap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Space Then
            Me.Dispose()
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The overlay is hidden and closed before the delay runs.
    ''' </summary>
    Public Sub FinishCap()
        Me.TopMost = False
        Me.Visible = False
        Me.Close()

        If Not _Hotkey Then
            Frm_Main.DelayAfterCapturing()
        End If
    End Sub
    ''' <summary>
    ''' _X and _Y are the start point in screen coordinates, used for the capture rectangle. Spoint,
    ''' _MDP and _MP are the start point in client coordinates, used for drawing. Any button other
    ''' than the left one cancels the capture through FinishCap.
    ''' </summary>
    Private Sub Frm_InvisibleCap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            CapStarted = True
            _isDrawing = True
            Spoint = e.Location
            Dim Pt As New Point
            Pt = Cursor.Position
            _X = Pt.X
            _Y = Pt.Y

            _MD = True
            _MP = InlineAssignHelper(_MDP, e.Location)
        Else
            CapStarted = False
            Me.FinishCap()
            _MD = False
        End If
    End Sub

    ''' <summary>
    ''' _DrawRect is rebuilt only while a drag is in progress. The crosshair point is updated on
    ''' every move, and the whole form is invalidated so the lines follow the cursor.
    ''' </summary>
    Private Sub Frm_InvisibleCap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim Pt As New Point

        If CapStarted Then
            Pt = Cursor.Position
            _DrawRect = HotkeySettings.DrawRectangle(_X, _Y, Pt.X, Pt.Y)
            Me.Invalidate(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.Invalidate(_DrawRect)
        End If
        _MP = e.Location
        Epoint = e.Location
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' FinishCap hides the overlay before Cap_Screen runs. ImageRect receives the screen-space
    ''' rectangle built during mouse move.
    ''' </summary>
    Private Sub Frm_InvisibleCap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        CapStarted = False
        Me.FinishCap()
        Dim ScreenshotPath As String = MyIO.CreateFile(Scrnshot_Counter, Dir_Path, File_Prefix, File_Subfix)
        ImageRect = _DrawRect

        Frm_Main.Cap_Screen(ScreenshotPath, File_Subfix)
        If Frm_Main.MITEM_AutoUpld.Checked = True Then
            Frm_Main.MITEM_UpldNow.PerformClick()
        End If
        If Frm_Main.MITEM_LnchPaint.Checked = True Then
            ' The path is wrapped in quote characters so that a path containing spaces reaches
            ' Paint as one argument.
            Process.Start("mspaint.exe", Chr(34) & ScreenshotPath & Chr(34))
        End If
        _MD = False

        ' Converts the start and end corners into a top-left point and a size. For example, a
        ' press at (100,50) and release at (40,200) give LastLoc (40,50) and LastSize (60,150).
        LastLoc = New Point(Math.Min(_MDP.X, _MP.X), Math.Min(_MDP.Y, _MP.Y))
        LastSize = New Size(Math.Abs(_MDP.X - _MP.X), Math.Abs(_MDP.Y - _MP.Y))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Xor of the form bounds with the selection leaves a hole, so only the area outside the
    ''' selection is filled dark gray. Together with the 0.4 opacity, this dims everything except
    ''' the chosen area.
    ''' </summary>
    Private Sub Frm_InvisibleCap_Paint(ByVal sender As Object, ByVal e As Windows.Forms.PaintEventArgs) Handles Me.Paint

        _isDrawing = True
        Dim area = New Region(Me.Bounds)
        If _MD Then
            Dim rect = New Rectangle(Math.Min(_MDP.X, _MP.X), Math.Min(_MDP.Y, _MP.Y), Math.Abs(_MDP.X - _MP.X), Math.Abs(_MDP.Y - _MP.Y))
            area.Xor(rect)
        End If
        e.Graphics.FillRegion(Brushes.DarkGray, area)
        area.Dispose()

        e.Graphics.DrawLine(_P, _MP.X, 0, _MP.X, Me.Size.Height)
        e.Graphics.DrawLine(_P, 0, _MP.Y, Me.Size.Width, _MP.Y)

        DrawSelectedRegion(e.Graphics)

    End Sub

    ''' <summary>
    ''' Assigns and returns in one expression, which lets the mouse-down handler give _MDP and _MP
    ''' the same point.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' The size label is drawn 10 pixels beyond the bottom-right corner, in the language whose menu
    ''' item is checked. If none is checked, only the outline is drawn.
    ''' </summary>
    Private Sub DrawSelectedRegion(ByVal G As Graphics)
        Dim RSel As Rectangle = GetRectangle(Epoint, Spoint)

        If _isDrawing Then
            If _MD Then
                G.DrawRectangle(_P, RSel)
                Dim LabelBrush As New SolidBrush(_P.Color)
                If Frm_Main.MITEM_English.Checked = True Then
                    G.DrawString(String.Format("Width : {0} Height : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                ElseIf Frm_Main.MITEM_Spanish.Checked = True Then
                    G.DrawString(String.Format("Anchura : {0} Altura : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                ElseIf Frm_Main.MITEM_Turkish.Checked = True Then
                    G.DrawString(String.Format("Genislik : {0} Yükseklik : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                ElseIf Frm_Main.MITEM_Chinese.Checked = True Then
                    G.DrawString(String.Format("宽度 : {0} 高度 : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                ElseIf Frm_Main.MITEM_Korean.Checked = True Then
                    G.DrawString(String.Format("너비 : {0} 신장 : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                ElseIf Frm_Main.MITEM_Russian.Checked = True Then
                    G.DrawString(String.Format("ширина : {0} высота : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                ElseIf Frm_Main.MITEM_Greek.Checked = True Then
                    G.DrawString(String.Format("πλάτος : {0} ύψος : {1}", RSel.Width, RSel.Height), Me.Font, LabelBrush, New Point(RSel.Right + 10, RSel.Bottom + 10))
                End If
                LabelBrush.Dispose()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Orders two corners into a rectangle with non-negative size. For example, p1 (30,80) and p2
    ''' (10,20) give X 10, Y 20, Width 20, Height 60. Equal coordinates give a width or height of
    ''' zero.
    ''' </summary>
    Private Function GetRectangle(ByVal p1 As Point, ByVal p2 As Point) As Rectangle
        Dim rect As New Rectangle
        If p1.X < p2.X Then
            rect.X = p1.X
            rect.Width = p2.X - p1.X
        Else
            rect.X = p2.X
            rect.Width = p1.X - p2.X
        End If

        If p1.Y < p2.Y Then
            rect.Y = p1.Y
            rect.Height = p2.Y - p1.Y
        Else
            rect.Y = p2.Y
            rect.Height = p1.Y - p2.Y
        End If
        Return rect
    End Function
End Class
End Namespace
