' Turns a grid of per-cell thickness values into a pseudo-3D stacked chart with a colour legend,
' drawn into a PictureBox. calThick reduces repeated per-cell readings to one thickness each and
' keeps the result in thick. DrawChart then scales the values against their maximum via
' zeroing2mapping, colours them through getColor and draws them with DrawChartCore. maxColor is
' written by zeroing2mapping and read when the legend labels are drawn later in the same pass. The
' scroll bars shift the chart and redraw it from thick with the last colour map, so scroll redraws
' do nothing until calThick has run.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace CG_Module

''' <summary>
''' Summary description for OutputWindow.
''' </summary>
Public Class OutputWindow

#Region "Variables"
    ''' <summary>
    ''' Colour map selectors accepted by getColor; any other value makes it throw.
    ''' </summary>
    Public Const COLORMAP_DEFAULT As Integer = 0
    Public Const COLORMAP_GRAY As Integer = 1
    Public Const COLORMAP_JET As Integer = 2
    Public Const COLORMAP_INVERTJET As Integer = 3

    ''' <summary>
    ''' Last colour map passed to DrawChartCore, reused when a scroll redraws the chart.
    ''' </summary>
    Private colormapNo As Integer
    Private BufferBitmap As Bitmap
    ''' <summary>
    ''' Each unit of scroll value away from 50 moves the chart by this value / 100, which is 10
    ''' pixels.
    ''' </summary>
    Private scrollBarX_Max As Integer = 1000
    Private scrollBarY_Max As Integer = 1000
    ''' <summary>
    ''' Largest value found by the last zeroing2mapping call, or 1 if that was 0; it scales the
    ''' legend labels.
    ''' </summary>
    Private maxColor As Double
    ''' <summary>
    ''' Last result of calThick; the scroll handlers redraw from it and skip while it is Nothing.
    ''' </summary>
    Private thick As Double(,)
#End Region

#Region "コンストラクタ＆デストラクタ"
    Public Sub New()
        MyBase.New()

        '
        ' この呼び出しは、Windows.Forms フォーム デザイナで必要です。
        '
        InitializeComponent()

    End Sub

#End Region

#Region "関数"
    ''' <summary>
    ''' Scales every value to 0..255 relative to the grid maximum; for a maximum of 0.04, a cell of
    ''' 0.02 gives Fix(127.5) = 127. The array needs at least one element because a(0,0) seeds the
    ''' search.
    ''' </summary>
    Private Function zeroing2mapping(ByVal a As Double(,)) As Integer(,)
        Dim b As Integer(,) = New Integer(a.GetLength(0) - 1, a.GetLength(1) - 1) {}
        maxColor = a(0, 0)

        For i As Integer = 0 To a.GetLength(0) - 1
            For j As Integer = 0 To a.GetLength(1) - 1
                If a(i, j) > maxColor Then maxColor = a(i, j)
            Next
        Next

        ' An all-zero grid would divide by zero here; using 1 maps every cell to 0 instead.
        If maxColor = 0 Then maxColor = 1

        For i As Integer = 0 To a.GetLength(0) - 1
            For j As Integer = 0 To a.GetLength(1) - 1
                b(i, j) = CType(Fix(a(i, j) / maxColor * 255), Integer)
            Next
        Next

        Return b
    End Function

    ''' <summary>
    ''' Complements each RGB channel, so labels and markers contrast with the background or the cell
    ''' colour.
    ''' </summary>
    Private Function invertColor(ByVal col As Color) As Color
        Return Color.FromArgb(255 - col.R, 255 - col.G, 255 - col.B)
    End Function

    Private Function getColor(ByVal colval As Integer, ByVal cno As Integer) As Color

        Dim r As Integer
        Dim g As Integer
        Dim b As Integer

        If cno = COLORMAP_DEFAULT Then
            ' Default map: levels below 128 fade from blue to red (0 gives 0,0,254 and 127 gives
            ' 254,0,0), and levels above fade from red to green (255 gives 1,254,0).
            If colval < 128 Then
                r = colval * 2
                g = 0
                b = (127 - colval) * 2
            Else
                r = 255 - (colval - 128) * 2
                g = (colval - 128) * 2
                b = 0
            End If
        ElseIf cno = COLORMAP_GRAY Then
            r = colval
            g = colval
            b = colval
        ElseIf cno = COLORMAP_JET OrElse cno = COLORMAP_INVERTJET Then
            ' Jet runs in reverse, so high levels land at the blue end: input 255 becomes 0 and
            ' gives 0,0,127, while input 0 becomes 255 and gives 128,0,0. The five bands are 32,
            ' 64, 64, 64 and 32 levels wide.
            colval = 255 - colval
            If colval < 32 Then
                r = 0
                g = 0
                b = CType(Fix(colval / 31 * 127 + 127), Integer)
            ElseIf colval < 96 Then
                r = 0
                g = CType(Fix((colval - 32) / 63 * 255), Integer)
                b = 255
            ElseIf colval < 160 Then
                r = CType(Fix((colval - 96) / 63 * 255), Integer)
                g = 255
                b = 255 - CType(Fix((colval - 96) / 63 * 255), Integer)
            ElseIf colval < 224 Then
                r = 255
                g = 255 - CType(Fix((colval - 160) / 63 * 255), Integer)
                b = 0
            Else
                r = 255 - CType(Fix((colval - 224) / 31 * 127), Integer)
                g = 0
                b = 0
            End If
            ' Inverted jet is the same ramp with every channel complemented.
            If cno = COLORMAP_INVERTJET Then
                r = 255 - r
                g = 255 - g
                b = 255 - b
            End If
        Else
            Throw New Exception("Invalid colormap is selected")
        End If

        Return Color.FromArgb(r, g, b)
    End Function
#End Region

#Region "プロシージャ"
    Public Sub DrawChart(ByVal bg As Color, ByVal cmap As Integer, ByVal val As Double(,))
        Dim g1 As Graphics = PicImage.CreateGraphics()
        ' Draws to the screen and to BufferBitmap at once; the bitmap is assigned to
        ' PicImage.Image so the chart survives repaints; the one it replaces is disposed.
        Dim old As Bitmap = BufferBitmap
        BufferBitmap = New Bitmap(PicImage.Size.Width, PicImage.Size.Height)
        Dim g2 As Graphics = Graphics.FromImage(BufferBitmap)
        DrawChartCore(g1, g2, bg, cmap, val)
        g1.Dispose()
        g2.Dispose()
        If old IsNot Nothing Then old.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub DrawChart(ByVal bg As Color, ByVal cmap As Integer, ByVal val As Double(,), ByVal pt As Point, ByVal top As Boolean)
        ' Draws to the bitmap only; PicImage shows it once DrawChartCore assigns it, and the
        ' previous one is disposed.
        Dim old As Bitmap = BufferBitmap
        BufferBitmap = New Bitmap(PicImage.Size.Width, PicImage.Size.Height)
        Dim g As Graphics = Graphics.FromImage(BufferBitmap)
        DrawChartCore(g, bg, cmap, val, pt, top)
        g.Dispose()
        If old IsNot Nothing Then old.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the same chart onto both surfaces. Each cell is a parallelogram 10 pixels wide and 5
    ''' high, columns are 13 pixels apart, and each later row starts 10 pixels lower and 5 further
    ''' right, which gives the skewed floor.
    ''' </summary>
    Private Sub DrawChartCore(ByRef g As Graphics, ByRef g2 As Graphics, ByVal bg As Color, ByVal cmap As Integer, ByVal val As Double(,))
        colormapNo = cmap
        g.Clear(bg)
        g2.Clear(bg)

        Dim num As Integer = 0
        Dim sb As SolidBrush
        Dim zeromap As Integer(,) = zeroing2mapping(val)
        Dim x As Integer = zeromap.GetLength(0)
        Dim y As Integer = zeromap.GetLength(1)

        ' Centres the grid in the control, then shifts it by the scroll offsets: with HScrollBar1
        ' at 60 the chart moves 100 pixels left, and at 50 it stays centred.
        Dim ofs_x As Integer = (Me.Size.Width - 18 * x) \ 2 - 30 - CType(Fix((HScrollBar1.Value - 50) * scrollBarX_Max / 100), Integer)
        Dim ofs_y As Integer = (Me.Size.Height - 10 * y) \ 2 - CType(Fix((VScrollBar1.Value - 50) * scrollBarY_Max / 100), Integer)

        ' k is the 1-based row, which is the second array index; the corner points are rebuilt for
        ' each row and overwritten for each cell.
        For k As Integer = 1 To y
            Dim pp1 As New Point(20, 20)
            Dim pp2 As New Point(40, 20)
            Dim pp3 As New Point(45, 30)
            Dim pp4 As New Point(25, 30)
            Dim ps As Point() = {pp1, pp2, pp3, pp4}

            g.SmoothingMode = SmoothingMode.AntiAlias
            g2.SmoothingMode = SmoothingMode.AntiAlias
            ' i advances 13 pixels per column, so i \ 13 is the 0-based column index.
            For i As Integer = 0 To 13 * x - 1 Step 13
                ps(0).X = ofs_x + i + k * 5
                ps(1).X = ofs_x + i + 10 + k * 5
                ps(2).X = ofs_x + i + 13 + k * 5
                ps(3).X = ofs_x + i + 3 + k * 5
                ps(0).Y = ofs_y + 10 * k
                ps(1).Y = ofs_y + 10 * k
                ps(2).Y = ofs_y + 5 + 10 * k
                ps(3).Y = ofs_y + 5 + 10 * k

                ' A cell's height is its level scaled to 0..50 layers, at least 1, so level 127
                ' gives Fix(24.9) = 24 layers. Each layer is drawn 1 pixel above the last, and all
                ' layers are hatched except the topmost, which is solid.
                num = zeromap(i \ 13, k - 1)
                sb = New SolidBrush(getColor(num, cmap))
                num = CType(Fix(num / 255 * 50), Integer)
                If num = 0 Then num = 1
                For j As Integer = 0 To num - 1
                    ' Row numbers go to the left of the first column and column numbers below the
                    ' last row, drawn once per cell at its base layer.
                    If j = 0 AndAlso i = 0 Then
                        g.DrawString(Convert.ToString(k), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), ps(0).X - 15, ps(0).Y - 2)
                        g2.DrawString(Convert.ToString(k), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), ps(0).X - 15, ps(0).Y - 2)
                    End If
                    If j = 0 AndAlso k = y Then
                        g.DrawString(Convert.ToString((i \ 13) + 1), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), ps(0).X + 4, ps(0).Y + 10)
                        g2.DrawString(Convert.ToString((i \ 13) + 1), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), ps(0).X + 4, ps(0).Y + 10)
                    End If
                    If j = num - 1 Then
                        g.FillPolygon(sb, ps)
                        g2.FillPolygon(sb, ps)
                    Else
                        g.FillPolygon(New HatchBrush(HatchStyle.Percent50, sb.Color), ps)
                        g2.FillPolygon(New HatchBrush(HatchStyle.Percent50, sb.Color), ps)
                    End If
                    ' Lifts the polygon one pixel for the next layer.
                    For l As Integer = 0 To ps.Length - 1
                        ps(l).Y = ps(l).Y - 1
                    Next
                Next
            Next
        Next
        ' Clears an 85-pixel strip on the right so that cells drawn under it do not show behind
        ' the legend.
        g2.FillRectangle(New SolidBrush(bg), Me.Size.Width - 85, 0, Me.Size.Width, Me.Size.Height)
        g.FillRectangle(New SolidBrush(bg), Me.Size.Width - 85, 0, Me.Size.Width, Me.Size.Height)
        ' Legend bar: one line per level, from level 0 at y 20 to level 255 at y 275.
        For i As Integer = 0 To 256 - 1
            g.DrawLine(New Pen(New SolidBrush(getColor(i, cmap)), 1), Me.Size.Width - 45, 20 + i, Me.Size.Width - 55, 20 + i)
            g2.DrawLine(New Pen(New SolidBrush(getColor(i, cmap)), 1), Me.Size.Width - 45, 20 + i, Me.Size.Width - 55, 20 + i)
        Next
        For ii As Integer = 0 To 256 Step 32
            ' Labels every 32 steps in millimetres, from 0 at the top to maxColor * 1000 at the
            ' bottom (calThick gives metres); with maxColor 0.05 the label at 128 reads 25.00.
            Dim tmp As Double = (ii / 256) * maxColor * 1000
            g.DrawString(tmp.ToString("F2"), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 40, 17 + ii)
            g2.DrawString(tmp.ToString("F2"), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 40, 17 + ii)
        Next
        g.DrawString("[mm]", New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 55, 281)
        g2.DrawString("[mm]", New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 55, 281)
        g.DrawString("Maximum thickness", New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 75, 5)
        g2.DrawString("Maximum thickness", New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 75, 5)

        PicImage.Image = BufferBitmap
    End Sub

    ''' <summary>
    ''' Bitmap-only variant that can mark one cell. pt holds a 1-based row in X and a 1-based column
    ''' in Y, so a point such as (-1,-1) marks nothing. With top False the marked column is drawn in
    ''' the inverted colour; with top True only its top face gets an inverted cross.
    ''' </summary>
    Private Sub DrawChartCore(ByRef g As Graphics, ByVal bg As Color, ByVal cmap As Integer, ByVal val As Double(,), ByVal pt As Point, ByVal top As Boolean)
        colormapNo = cmap
        g.Clear(bg)

        Dim num As Integer = 0
        Dim sb As SolidBrush
        Dim zeromap As Integer(,) = zeroing2mapping(val)
        Dim x As Integer = zeromap.GetLength(0)
        Dim y As Integer = zeromap.GetLength(1)

        Dim ofs_x As Integer = (Me.Size.Width - 18 * x) \ 2 - 30 - CType(Fix((HScrollBar1.Value - 50) * scrollBarX_Max / 100), Integer)
        Dim ofs_y As Integer = (Me.Size.Height - 10 * y) \ 2 - CType(Fix((VScrollBar1.Value - 50) * scrollBarY_Max / 100), Integer)

        For k As Integer = 1 To y
            Dim pp1 As New Point(20, 20)
            Dim pp2 As New Point(40, 20)
            Dim pp3 As New Point(45, 30)
            Dim pp4 As New Point(25, 30)
            Dim ps As Point() = {pp1, pp2, pp3, pp4}

            g.SmoothingMode = SmoothingMode.AntiAlias
            For i As Integer = 0 To 13 * x - 1 Step 13
                ps(0).X = ofs_x + i + k * 5
                ps(1).X = ofs_x + i + 10 + k * 5
                ps(2).X = ofs_x + i + 13 + k * 5
                ps(3).X = ofs_x + i + 3 + k * 5
                ps(0).Y = ofs_y + 10 * k
                ps(1).Y = ofs_y + 10 * k
                ps(2).Y = ofs_y + 5 + 10 * k
                ps(3).Y = ofs_y + 5 + 10 * k

                num = zeromap(i \ 13, k - 1)
                sb = New SolidBrush(getColor(num, cmap))
                num = CType(Fix(num / 255 * 50), Integer)
                ' Replacing sb here colours every layer of the marked column, hatched ones
                ' included.
                If (pt.X = k AndAlso pt.Y = (i \ 13) + 1 AndAlso pt.X >= 0 AndAlso pt.Y >= 0 AndAlso Not top) Then
                    sb = New SolidBrush(invertColor(sb.Color))
                End If
                If num = 0 Then num = 1
                For j As Integer = 0 To num - 1
                    If j = 0 AndAlso i = 0 Then
                        g.DrawString(Convert.ToString(k), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), ps(0).X - 15, ps(0).Y - 2)
                    End If
                    If j = 0 AndAlso k = y Then
                        g.DrawString(Convert.ToString((i \ 13) + 1), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), ps(0).X + 4, ps(0).Y + 10)
                    End If
                    If j = num - 1 Then
                        g.FillPolygon(sb, ps)
                        ' The cross joins opposite corners of the solid top face and is drawn
                        ' after it so that it stays visible.
                        If (pt.X = k AndAlso pt.Y = (i \ 13) + 1 AndAlso pt.X >= 0 AndAlso pt.Y >= 0) Then
                            If (top) Then
                                g.DrawLine(New Pen(New SolidBrush(invertColor(sb.Color)), 2), ps(0), ps(2))
                                g.DrawLine(New Pen(New SolidBrush(invertColor(sb.Color)), 2), ps(1), ps(3))
                            End If
                        End If
                    Else
                        g.FillPolygon(New HatchBrush(HatchStyle.Percent50, sb.Color), ps)
                    End If
                    For l As Integer = 0 To ps.Length - 1
                        ps(l).Y = ps(l).Y - 1
                    Next
                Next
            Next
        Next
        g.FillRectangle(New SolidBrush(bg), Me.Size.Width - 85, 0, Me.Size.Width, Me.Size.Height)
        For i As Integer = 0 To 256 - 1
            g.DrawLine(New Pen(New SolidBrush(getColor(i, cmap)), 1), Me.Size.Width - 45, 20 + i, Me.Size.Width - 55, 20 + i)
        Next
        For ii As Integer = 0 To 256 Step 32
            Dim tmp As Double = (ii / 256) * maxColor * 1000
            g.DrawString(tmp.ToString("F2"), New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 40, 17 + ii)
        Next
        g.DrawString("[mm]", New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 55, 281)
        g.DrawString("Maximum thickness", New Font("Century Gothic", 6), New SolidBrush(invertColor(bg)), Me.Size.Width - 75, 5)
        PicImage.Image = BufferBitmap
    End Sub

    ''' <summary>
    ''' Reduces each cell's readings to one thickness. th holds cell (i, j)'s sample positions in
    ''' its third index, and thItr says how many are valid. Those entries are sorted ascending in
    ''' the caller's array, then indices Fix(n * 0.25) to Fix(n * 0.75) are averaged, dropping the
    ''' outer quarters; for n = 10 that is indices 2 to 7, six values. A count of 0 or 1 averages
    ''' element 0 alone.
    ''' </summary>
    Public Function calThick(ByVal th As Integer(,,), ByVal thItr As Integer(,), ByVal sonicSpd As Double, ByVal timeDelay As Double, ByVal sampling_rate As Double) As Double(,)
        Dim res As Double(,) = New Double(th.GetLength(0) - 1, th.GetLength(1) - 1) {}
        For i As Integer = 0 To res.GetLength(0) - 1
            For j As Integer = 0 To res.GetLength(1) - 1
                Dim k As Integer = 0
                While k < thItr(i, j) - 1
                    Dim l As Integer = k + 1
                    While l < thItr(i, j)
                        If th(i, j, k) > th(i, j, l) Then
                            swap2(th(i, j, k), th(i, j, l))
                        End If
                        l += 1
                    End While
                    k += 1
                End While
                Dim avg As Double = 0
                Dim num As Integer = 0
                k = CType(Fix(thItr(i, j) * 0.25), Integer)
                While k <= CType(Fix(thItr(i, j) * 0.75), Integer)
                    avg += th(i, j, k)
                    num += 1
                    k += 1
                End While
                res(i, j) = avg / num
            Next
        Next
        For i As Integer = 0 To res.GetLength(0) - 1
            For j As Integer = 0 To res.GetLength(1) - 1
                ' Converts the mean sample position to a one-way distance: with speed 5900, 400
                ' samples at 20,000,000 per second and a delay of 0.000008, (0.00002 - 0.000008) *
                ' 5900 / 2 = 0.0354. Results below zero, where the echo comes before the delay,
                ' are set to 0.
                res(i, j) = sonicSpd * (res(i, j) / sampling_rate - timeDelay) / 2
                If (res(i, j) < 0) Then res(i, j) = 0
            Next
        Next
        thick = res
        Return res
    End Function

    Public Sub setBg(ByVal c As Color)
        PicImage.BackColor = c
    End Sub

    ''' <summary>
    ''' Shows a 3:2 thumbnail sized to the box height; a height of 200 gives 300 by 200.
    ''' </summary>
    Public Sub setBitmap(ByVal bm As Bitmap)
        PicImage.Image = bm.GetThumbnailImage((PicImage.Height \ 2) * 3, PicImage.Height, Nothing, IntPtr.Zero)
    End Sub

#End Region

#Region "イベントハンドラ"
    '***** Common function *****
    Private Sub swap2(ByRef a As Integer, ByRef b As Integer)
        ' Exchanges the two arguments; calThick passes array elements ByRef, so the swap lands in
        ' th.
        Dim t As Integer
        t = a
        a = b
        b = t
    End Sub
    Private Sub HScrollBar1_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
    End Sub
    ''' <summary>
    ''' Redraws on a black background with the last colour map and no marked cell.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If thick Is Nothing Then Return
        DrawChart(Color.Black, colormapNo, thick, New Point(-1, -1), True)
    End Sub

    ''' <summary>
    ''' Same redraw as for the horizontal bar, reached from the vertical bar's scroll event.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
        If thick Is Nothing Then Return
        DrawChart(Color.Black, colormapNo, thick, New Point(-1, -1), True)
    End Sub

#End Region

End Class

End Namespace ' CG_Module
