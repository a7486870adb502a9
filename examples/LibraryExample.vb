Imports UT_Module
Imports CG_Module
Imports WebCam_Capture

''' <summary>
''' Uses each class of the ultrasonic-testing library on data it makes itself: two waveforms with
''' an echo, a thickness grid, a measurement file and a picture with a red probe marker. Run it in
''' the folder that holds MaterialSpeed.db; it writes measurement.txt, measurement.bmp, chart.png
''' and grid.png there.
''' </summary>
Module LibraryExample

    Sub Main()
        ' Sonic speed table (m/s) from MaterialSpeed.db in the working folder.
        Dim speed As Double = New MaterialSpd().getSpeed("steel")
        Console.WriteLine("Steel: {0} m/s", speed)

        ' The sent pulse (Samples + 1 values) and a received trace holding its echo at sample 400.
        Dim analyzer As New WaveFormAnalyzer With {.selMatSpd = speed}
        Dim sent = Enumerable.Range(0, analyzer.Samples + 1).Select(Function(i) Math.Cos((i - 5) * Math.PI / 2.5) * Math.Sin(i * Math.PI / 10)).ToArray()
        Dim received(799) As Double
        For i = 0 To sent.Length - 1
            received(400 + i) = 0.6 * sent(i)
        Next
        Dim corr(799) As Double
        analyzer.calCorrelation(sent, received, corr, analyzer.Samples)
        Dim pos As Integer
        Dim thick = analyzer.calThick(corr, 1.0, pos)
        Console.WriteLine("Echo: position {0}, thickness {1:F2} mm", pos, thick * 1000)

        ' A 6 by 4 grid of echo positions, ten readings a cell, one of them a stray reading.
        Dim rnd As New Random(1)
        Dim th(5, 3, 9) As Integer
        Dim itr(5, 3) As Integer
        For x = 0 To 5
            For y = 0 To 3
                itr(x, y) = 10
                For k = 0 To 9
                    th(x, y, k) = 360 + 12 * x - 8 * y + rnd.Next(-3, 4)
                Next
                th(x, y, rnd.Next(10)) = 790
            Next
        Next
        Dim chart As New OutputWindow()
        Dim grid = chart.calThick(th, itr, speed, analyzer.Probe_Delay_Time, analyzer.Sampling_Rate)
        Console.WriteLine("Thickness map [mm], trimmed mean of each cell:")
        For Each row In Enumerable.Range(0, 4)
            Console.WriteLine("  " & String.Join(" ", Enumerable.Range(0, 6).Select(Function(x) (grid(x, row) * 1000).ToString("F2"))))
        Next
        chart.DrawChart(Color.Black, OutputWindow.COLORMAP_JET, grid)
        DirectCast(chart.Controls("PicImage"), PictureBox).Image.Save("chart.png", Imaging.ImageFormat.Png)
        Console.WriteLine("Chart saved as chart.png")

        ' A camera picture with a red probe marker, found by its colour.
        Dim picture As New Bitmap(320, 240)
        Using g = Graphics.FromImage(picture)
            g.Clear(Color.Gray)
            g.FillRectangle(Brushes.Red, 150, 100, 12, 12)
        End Using
        Dim probe = ImageProcessing.findProbe(picture, 200, 50, 50, "pnn")
        Console.WriteLine("Probe marker: centre {0}, {1} pixels", probe, ImageProcessing.RegionPixelCount(picture, probe.X, probe.Y, 30))

        ' Counts the probe's grid cell over eight frames as it moves right, then shades the cells
        ' counted more than four times on a quarter-size picture.
        Dim cells As New GridObj(16, picture.Width, picture.Height)
        For f = 0 To 7
            Using g = Graphics.FromImage(picture)
                g.Clear(Color.Gray)
                g.FillRectangle(Brushes.Red, 150 + 3 * f, 100, 12, 12)
            End Using
            Dim c = cells.findGrid(ImageProcessing.findProbe(picture, 200, 50, 50, "pnn"))
            cells.gridArray(c.Y, c.X) += 1
        Next
        Dim small As New Bitmap(picture.Width \ 4, picture.Height \ 4)
        Using g = Graphics.FromImage(small)
            g.Clear(Color.White)
        End Using
        cells.draw(small)
        small.Save("grid.png", Imaging.ImageFormat.Png)
        Console.WriteLine("Grid: {0} rows by {1} columns, probe cells counted: {2}; grid.png saved", cells.returnSize().X, cells.returnSize().Y,
                          String.Join(", ", From r In Enumerable.Range(0, cells.returnSize().X), c In Enumerable.Range(0, cells.returnSize().Y)
                                            Where cells.gridArray(r, c) > 0 Select $"({r},{c})={cells.gridArray(r, c)}"))

        ' A measurement file, written and read back.
        Dim files As New FileManager()
        files.ExportFile("measurement.txt", "Steel", Date.Now, speed, analyzer.Sampling_Rate, analyzer.Probe_Delay_Time, "Jet", th, itr, picture)
        Dim mat As String = Nothing, cmap As String = Nothing, spd, rate, delay As Double
        Dim th2(,,) As Integer = Nothing, itr2(,) As Integer = Nothing, bm As Bitmap = Nothing
        files.ImportFile("measurement.txt", mat, spd, rate, delay, cmap, th2, itr2, bm)
        Dim same = Enumerable.Range(0, 6).All(Function(x) Enumerable.Range(0, 4).All(Function(y) itr2(x, y) = itr(x, y) AndAlso
                       Enumerable.Range(0, 10).All(Function(k) th2(x, y, k) = th(x, y, k))))
        Console.WriteLine("measurement.txt read back: {0}, {1} m/s, {2} Hz, delay {3} s, {4}, {5} by {6} cells, values {7}, picture {8}",
                          mat, spd, rate, delay, cmap, itr2.GetLength(0), itr2.GetLength(1), If(same, "the same", "DIFFERENT"), bm.Size)
    End Sub

End Module
