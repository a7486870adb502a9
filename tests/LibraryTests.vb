Imports UT_Module
Imports CG_Module
Imports WebCam_Capture

''' <summary>
''' The ultrasonic-testing library beside the program: speed table, echo analysis, thickness map
''' and chart, measurement files, webcam grid and image search. None of it needs the main window.
''' </summary>
Public Class LibraryTests

    ''' <summary>Runs f in dir; MaterialSpd reads MaterialSpeed.db from the current folder.</summary>
    Private Shared Function InFolder(Of T)(ByVal dir As String, ByVal f As Func(Of T)) As T
        ' The current directory is shared by the whole process, so the Finally block restores it
        ' even when f throws.
        Dim old = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Try
            Return f()
        Finally
            Environment.CurrentDirectory = old
        End Try
    End Function

    Private Shared Function NewFolder() As String
        ' The GUID keeps folders unique, and each caller deletes its folder when it is done.
        Dim dir = Path.Combine(Path.GetTempPath(), "scrnsnap-lib-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Private Shared Function Filled(ByVal w As Integer, ByVal h As Integer, ByVal c As Color) As Bitmap
        Dim bm As New Bitmap(w, h)
        Using g = Graphics.FromImage(bm)
            g.Clear(c)
        End Using
        Return bm
    End Function

    ' ---- 1. MaterialSpd ----

    <Fact>
    Public Sub MaterialSpdFindsShippedSpeedWithoutRegardToCase()
        ' BaseDirectory is the test output folder, where the shipped MaterialSpeed.db is read
        ' from.
        Dim m = InFolder(AppDomain.CurrentDomain.BaseDirectory, Function() New MaterialSpd())
        Assert.Equal(5920.0, m.getSpeed("steel"))
        Assert.Equal(1480.0, m.getSpeed("WATER"))
        Assert.Equal(5790.0, m.getSpeed("Stainless Steel"))
        ' An unknown material throws instead of returning a number.
        Assert.Throws(Of Exception)(Function() m.getSpeed("Unobtainium"))
    End Sub

    <Fact>
    Public Sub MaterialSpdTableEndsAtFirstEmptyLine()
        Dim dir = NewFolder()
        ' Reading stops at the empty line, so Lead is never loaded. Zinc is stored in lower case
        ' and Brass has a fractional speed.
        File.WriteAllText(Path.Combine(dir, "MaterialSpeed.db"), "zinc=4170" & vbLf & "Brass=4430.5" & vbLf & vbLf & "Lead=2160" & vbLf)
        Dim m = InFolder(dir, Function() New MaterialSpd())
        Assert.Equal(4170.0, m.getSpeed("Zinc"))
        Assert.Equal(4430.5, m.getSpeed("brass"))
        Assert.Throws(Of Exception)(Function() m.getSpeed("Lead"))
        Directory.Delete(dir, True)
    End Sub

    ' ---- 2. WaveFormAnalyzer ----

    ''' <summary>A triangle pulse of Samples + 1 = 11 values, and 800 received values holding it
    ''' (times sign) from sample 400 on.</summary>
    Private Shared Function Correlate(ByVal w As WaveFormAnalyzer, ByVal sign As Double) As Double()
        ' With Samples at 10, the pulse is 0,1,2,3,4,5,4,3,2,1,0.
        Dim pulse = Enumerable.Range(0, w.Samples + 1).Select(Function(i) 5.0 - Math.Abs(i - 5)).ToArray()
        Dim received(799) As Double
        For i = 0 To pulse.Length - 1
            ' The pulse occupies received(400) through received(410), so it peaks at 405.
            received(400 + i) = sign * pulse(i)
        Next
        Dim corr(799) As Double
        w.calCorrelation(pulse, received, corr, w.Samples)
        Return corr
    End Function

    <Fact>
    Public Sub WaveFormAnalyzerGivesEchoThickness()
        Dim w As New WaveFormAnalyzer With {.selMatSpd = 5920}
        Dim pos As Integer
        ' The peak of 85 clears the threshold of 40, and pos receives the echo position.
        Dim th = w.calThick(Correlate(w, 1), 40, pos)
        ' The peak (1+4+9+16+25+16+9+4+1 = 85) lies at 410; CorrPos = 410 - Samples + 12.
        Assert.Equal(412, pos)
        ' 412 / 20e6 = 20.6 µs, minus 8 µs gives 12.6 µs. Multiplying by 5920 and halving gives
        ' 0.037296.
        Assert.Equal(5920 * (412 / 20000000.0 - 0.000008) / 2, th, 12)
    End Sub

    <Fact>
    Public Sub WaveFormAnalyzerPeakRules()
        Dim w As New WaveFormAnalyzer With {.Sonic_Speed = 1480}
        ' An inverted echo counts by its absolute value.
        Dim corr = Correlate(w, -1)
        ' The inverted peak of -85 has an absolute value of 85, so it gives the same position,
        ' 412. The result is 1480 × 12.6 µs / 2 = 0.009324.
        Assert.Equal(1480 * (412 / 20000000.0 - 0.000008) / 2, w.calThick(corr, 40), 12)
        Dim pos As Integer
        ' A threshold of 86 is above the peak of 85, so no echo is found. Both the thickness and
        ' pos are -1, and the overload without pos also returns -1.
        Assert.Equal(-1.0, w.calThick(corr, 86, pos))
        Assert.Equal(-1, pos)
        Assert.Equal(-1.0, w.calThick(corr, 86))
    End Sub

    ' ---- 3. OutputWindow ----

    Private Shared ReadOnly Bg As Color = Color.FromArgb(0, 64, 0)
    ''' <summary>getColor(0) and getColor(255) of the default, gray, jet and inverted jet maps.</summary>
    Private Shared ReadOnly Lows As Color() = {Color.FromArgb(0, 0, 254), Color.FromArgb(0, 0, 0), Color.FromArgb(128, 0, 0), Color.FromArgb(127, 255, 255)}
    ''' <summary>
    ''' Index i of Lows and Highs matches colour map number i passed to DrawChart below.
    ''' </summary>
    Private Shared ReadOnly Highs As Color() = {Color.FromArgb(1, 254, 0), Color.FromArgb(255, 255, 255), Color.FromArgb(0, 0, 127), Color.FromArgb(255, 255, 128)}

    Private Shared Function Chart(ByVal ow As OutputWindow) As Bitmap
        ' DrawChart renders into the image of the PictureBox named PicImage, and this reads that
        ' image back.
        Return DirectCast(DirectCast(ow.Controls("PicImage"), PictureBox).Image, Bitmap)
    End Function

    Private Shared Sub AssertColor(ByVal expected As Color, ByVal actual As Color)
        ' Each channel may differ by up to 2, and alpha is not compared.
        Assert.True(Math.Abs(CInt(expected.R) - actual.R) <= 2 AndAlso Math.Abs(CInt(expected.G) - actual.G) <= 2 AndAlso
                    Math.Abs(CInt(expected.B) - actual.B) <= 2, $"expected {expected}, got {actual}")
    End Sub

    <Fact>
    Public Sub OutputWindowCalThickTrimsAndClamps()
        ' The array has two cells in one row, with room for ten readings each. itr gives how many
        ' readings of each cell are used.
        Dim th(1, 0, 9) As Integer
        Dim itr(1, 0) As Integer
        ' Sorted, these values are 0,100,400,400,400,400,400,400,900,1000.
        Dim a = {900, 400, 400, 400, 1000, 400, 400, 100, 0, 400}
        For k = 0 To 9
            th(0, 0, k) = a(k)
        Next
        th(1, 0, 0) = 30 : th(1, 0, 1) = 10 : th(1, 0, 2) = 20
        itr(0, 0) = 10 : itr(1, 0) = 3
        Using ow As New OutputWindow()
            ' The arguments are speed 5920, delay 8 µs and rate 20e6. The first cell works out to
            ' 5920 × (20 − 8) µs / 2 = 0.03552.
            Dim res = ow.calThick(th, itr, 5920, 0.000008, 20000000.0)
            ' Sorted indices 2 to 7 are all 400; the second cell's mean 20 falls before the delay.
            Assert.Equal(5920 * (400 / 20000000.0 - 0.000008) / 2, res(0, 0), 12)
            ' The second cell's mean of 20 gives 1 µs, which is less than the delay, so the result
            ' is 0 instead of a negative thickness.
            Assert.Equal(0.0, res(1, 0))
        End Using
    End Sub

    <Fact>
    Public Sub OutputWindowDrawChartDrawsBarsAndLegendInEachColourMap()
        ' Two columns, one row: a zero cell (one layer) and the maximum (50 layers). In the 576 by
        ' 336 control column c's tile starts at (245 + 13c, 173); the top face of a 50-layer bar is
        ' 49 px higher. The legend runs from value 0 at y 20 to 255 at y 275, x 521 to 531.
        Dim val = New Double(1, 0) {{0.0}, {0.0355}}
        Using ow As New OutputWindow()
            ' Colour maps 0 to 3 are checked against Lows and Highs.
            For cmap = 0 To 3
                ow.DrawChart(Bg, cmap, val)
                Dim bm = Chart(ow)
                ' Pixel (251, 175) lies inside column 0's tile (245 + 6), whose zero value takes
                ' the low colour.
                AssertColor(Lows(cmap), bm.GetPixel(251, 175))
                ' Column 1's tile starts at x 258, and y 126 = 175 − 49 lands on the top face of
                ' the 50-layer bar.
                AssertColor(Highs(cmap), bm.GetPixel(264, 126))
                ' Eight pixels above the bar's top face, only the background shows.
                AssertColor(Bg, bm.GetPixel(264, 118))
                ' Legend pixels at x 526 sit between 521 and 531. Value 0 is at y 20 and value 255
                ' at y 275.
                AssertColor(Lows(cmap), bm.GetPixel(526, 20))
                AssertColor(Highs(cmap), bm.GetPixel(526, 275))
            Next
            ' The legend is in millimetres: with a maximum of 0.0355 m the label at 128 reads 17.75.
            Using label = Filled(560, 320, Bg), g = Graphics.FromImage(label)
                ' The label is drawn on a background bitmap with the same smoothing, font, colour
                ' and position, so every pixel in the box must match the chart exactly.
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.DrawString((17.75).ToString("F2"), New Font("Century Gothic", 6), New SolidBrush(Color.FromArgb(255, 191, 255)), 536, 145)
                Dim shown = Chart(ow)
                For x = 536 To 559
                    For y = 145 To 170
                        Assert.Equal(label.GetPixel(x, y).ToArgb(), shown.GetPixel(x, y).ToArgb())
                    Next
                Next
            End Using
            ' Only maps 0 to 3 exist, so map 4 throws with this message.
            Dim ex = Assert.Throws(Of Exception)(Sub() ow.DrawChart(Bg, 4, val))
            Assert.Equal("Invalid colormap is selected", ex.Message)
        End Using
    End Sub

    <Fact>
    Public Sub OutputWindowDrawsAllZeroGridAndRedrawsOnScroll()
        Using ow As New OutputWindow()
            ' When every cell is zero, column 1 still shows the lowest jet colour at (264, 175).
            ow.DrawChart(Bg, OutputWindow.COLORMAP_JET, New Double(1, 0) {{0.0}, {0.0}})
            AssertColor(Lows(2), Chart(ow).GetPixel(264, 175))
            ' After calThick, scrolling redraws its result on black, 10 px per step.
            Dim th(1, 0, 0) As Integer
            ' Cell 0 has one reading of 0, which clamps to 0, and cell 1 has one reading of 400,
            ' which is the maximum.
            th(1, 0, 0) = 400
            ow.calThick(th, New Integer(1, 0) {{1}, {1}}, 5920, 0.000008, 20000000.0)
            ' Setting Value redraws the chart from the calThick result.
            DirectCast(ow.Controls("HScrollBar1"), HScrollBar).Value = 51
            Dim bm = Chart(ow)
            AssertColor(Color.Black, bm.GetPixel(264, 118))
            ' The bar's top is checked at x 254, ten pixels left of x 264, where the unscrolled
            ' tests found column 1. The background above it at (264, 118) is now black.
            AssertColor(Highs(2), bm.GetPixel(254, 126))
            ow.setBitmap(New Bitmap(64, 64))
            ' Whatever the size of the bitmap passed in, the chart image stays 480 by 320.
            Assert.Equal(New Size(480, 320), Chart(ow).Size)
        End Using
    End Sub

    ' ---- 4. FileManager ----

    <Fact>
    Public Sub FileManagerExportThenImportGivesSameValues()
        Dim dir = NewFolder()
        Dim file = Path.Combine(dir, "run.txt")
        Dim th(1, 2, 3) As Integer
        Dim itr(1, 2) As Integer
        For i = 0 To 1
            For j = 0 To 2
                ' (i + j) Mod 4 gives counts from 0 to 3, including an empty cell at (0, 0).
                itr(i, j) = (i + j) Mod 4
                For k = 0 To itr(i, j) - 1
                    ' The values 300 + 100i + 10j + k are distinct for every cell and reading.
                    th(i, j, k) = 100 * i + 10 * j + k + 300
                Next
            Next
        Next
        Dim bm = Filled(30, 20, Color.Red)
        Dim fm As New FileManager()
        fm.ExportFile(file, "Steel", Date.Now, 5920.5, 20000000.0, 0.000008, "Jet", th, itr, bm)

        Dim mat As String = Nothing, cmap As String = Nothing, spd, rate, delay As Double
        Dim th2(,,) As Integer = Nothing, itr2(,) As Integer = Nothing, bm2 As Bitmap = Nothing
        ' The outputs start as Nothing, so the import must create the arrays and the bitmap
        ' itself.
        fm.ImportFile(file, mat, spd, rate, delay, cmap, th2, itr2, bm2)
        Assert.Equal("Steel", mat)
        Assert.Equal(5920.5, spd)
        Assert.Equal(20000000.0, rate)
        Assert.Equal(0.000008, delay)
        Assert.Equal("Jet", cmap)
        Assert.Equal(itr, itr2)
        For i = 0 To 1
            For j = 0 To 2
                ' Only the first itr(i, j) readings are compared, since no others were written.
                For k = 0 To itr(i, j) - 1
                    Assert.Equal(th(i, j, k), th2(i, j, k))
                Next
            Next
        Next
        Assert.Equal(bm.Size, bm2.Size)
        ' A solid red pixel comes back with the same ARGB value.
        Assert.Equal(Color.Red.ToArgb(), bm2.GetPixel(5, 5).ToArgb())
        bm2.Dispose()
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FileManagerRejectsOtherFiles()
        Dim dir = NewFolder()
        Dim head = "***** device information *****" & vbLf & "Thickness (um):1" & vbLf & "Resolution (um):2" & vbLf & vbLf
        Dim n = 0
        ' The first body has only a material line and no device header. The other two have the
        ' header followed by different "number of th" lines.
        For Each body In {"Material:Steel" & vbLf, head & "number of th[=0,0,101" & vbLf, head & "number of th[=1,0,1" & vbLf & "5" & vbLf}
            n += 1
            Dim file = Path.Combine(dir, "bad" & n & ".txt")
            IO.File.WriteAllText(file, body & "mat data end" & vbLf)
            Dim mat As String = Nothing, cmap As String = Nothing, spd, rate, delay As Double
            Dim th(,,) As Integer = Nothing, itr(,) As Integer = Nothing, bm As Bitmap = Nothing
            ' Each of the three files must fail with the same message.
            Dim ex = Assert.Throws(Of Exception)(Sub() Call New FileManager().ImportFile(file, mat, spd, rate, delay, cmap, th, itr, bm))
            Assert.Equal("File Type Error", ex.Message)
        Next
        Directory.Delete(dir, True)
    End Sub

    ' ---- 5. GridObj ----

    <Fact>
    Public Sub GridObjSizesFromPictureAndShadesBusyCells()
        ' Partial cells are dropped: 650 by 490 in 16 px cells gives 30 rows by 40 columns.
        Dim grid As New GridObj(16, 650, 490)
        ' Partial cells are dropped: 490 / 16 gives 30 and 650 / 16 gives 40. The Point holds rows
        ' first, then columns.
        Assert.Equal(New Point(30, 40), grid.returnSize())
        ' Here the order is x first: 100 / 16 gives column 6 and 50 / 16 gives row 3.
        Assert.Equal(New Point(6, 3), grid.findGrid(New Point(100, 50)))
        grid.gridArray(1, 2) = 5
        ' gridArray is indexed by row, then column. Cell (1, 2) holds 5 and cell (0, 0) holds 4.
        grid.gridArray(0, 0) = 4
        Dim small = Filled(160, 120, Color.White)
        grid.draw(small)
        ' A quarter-scale 4 px square at (4 * column, 4 * row).
        Dim cells = Function(x0 As Integer, y0 As Integer) From x In Enumerable.Range(x0, 4), y In Enumerable.Range(y0, 4) Select small.GetPixel(x, y).ToArgb()
        ' Column 2, row 1 maps to (8, 4) in the quarter-scale picture, and its value of 5 shades
        ' it with black.
        Assert.Contains(Color.Black.ToArgb(), cells(8, 4))
        ' Cell (0, 0), which holds 4, stays white, and so does the untouched cell at column 3, row
        ' 1.
        Assert.All(cells(0, 0), Sub(c) Assert.Equal(Color.White.ToArgb(), c))
        Assert.All(cells(12, 4), Sub(c) Assert.Equal(Color.White.ToArgb(), c))
    End Sub

    ' ---- 6. ImageProcessing ----

    <Fact>
    Public Sub ImageProcessingCountsRegionCorrelatesAndFindsProbe()
        Dim bm = Filled(30, 20, Color.White)
        Using g = Graphics.FromImage(bm)
            g.FillRectangle(Brushes.Blue, 0, 0, 12, 20)
        End Using
        ' The blue fill is 12 by 20, or 240 pixels, connected to the start point (3, 3). The white
        ' pixels fall outside the tolerance of 10.
        Assert.Equal(240L, ImageProcessing.RegionPixelCount(bm, 3, 3, 10))
        ' The caller's bitmap stays usable and keeps its colours.
        Assert.Equal(Color.Blue.ToArgb(), bm.GetPixel(3, 3).ToArgb())
        ' A one-pixel pattern weighs each pixel alone: grey 30 times grey 2 everywhere.
        Dim corr = ImageProcessing.ImgCorrelation(Filled(3, 2, Color.FromArgb(30, 30, 30)), Filled(1, 1, Color.FromArgb(2, 2, 2)))
        ' Each value is 30 × 2 = 60.
        Assert.All(corr.Cast(Of Integer)(), Sub(c) Assert.Equal(60, c))

        Dim pic = Filled(60, 40, Color.Gray)
        Using g = Graphics.FromImage(pic)
            g.FillRectangle(Brushes.Red, 20, 10, 4, 4)
        End Using
        ' The red square covers 20 to 23 by 10 to 13. The point returned is one pixel right of and
        ' below its top-left corner.
        Assert.Equal(New Point(21, 11), ImageProcessing.findProbe(pic, 200, 50, 50, "pnn"))
        Dim ex = Assert.Throws(Of Exception)(Function() ImageProcessing.findProbe(pic, 200, 50, 50, "pxn"))
        ' "x" is not an accepted option letter.
        Assert.Equal("Search Option Error!", ex.Message)
    End Sub

    <Fact>
    Public Sub ImageProcessingRegionAndOptionRules()
        ' Counted pixels are painted Violet and skipped, also in a region close to violet.
        Dim bm = Filled(30, 20, Color.White)
        Using g = Graphics.FromImage(bm)
            g.FillRectangle(New SolidBrush(Color.FromArgb(232, 130, 238)), 10, 5, 8, 6)
        End Using
        ' The 8 by 6 fill gives 48 pixels. Violet is (238, 130, 238), so this fill lies within the
        ' tolerance of 10 of Violet, yet each of its pixels is still counted once.
        Assert.Equal(48L, ImageProcessing.RegionPixelCount(bm, 12, 7, 10))

        Dim pic = Filled(60, 40, Color.Gray)
        Using g = Graphics.FromImage(pic)
            g.FillRectangle(Brushes.Red, 41, 30, 2, 1)
        End Using
        ' Letters are case-insensitive; a wrong length is rejected; no match gives (0, 0).
        Assert.Equal(New Point(41, 30), ImageProcessing.findProbe(pic, 200, 50, 50, "PnN"))
        Assert.Throws(Of Exception)(Function() ImageProcessing.findProbe(pic, 200, 50, 50, "pn"))
        ' A search that finds no match gives (0, 0).
        Assert.Equal(New Point(0, 0), ImageProcessing.findProbe(pic, 250, 250, 250, "ppp"))
    End Sub

End Class
