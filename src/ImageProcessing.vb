' Finds colored regions in bitmaps. RegionPixelCount flood-fills a copy of the image from a seed
' pixel and counts the pixels within a per-channel tolerance. ImgCorrelation slides a pattern over
' the image and sums products of gray levels. The findProbe variants test every pixel against
' color thresholds or an RGB distance and return the integer mean position of the matches. All
' findProbe variants collect the matching coordinates, sum them, divide by the count, and return
' (0, 0) when nothing matches. Later variants add Yellow painting, a second averaging pass inside
' a window, and byte reads of locked bitmap data.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class ImageProcessing
    ''' <summary>
    ''' Breadth-first flood fill from (x, y) over 4-connected neighbours. A pixel joins the region
    ''' when each of its R, G and B values differs from the seed color by less than d. With d = 10
    ''' and seed red 100, red 109 passes and red 110 fails. Out-of-range points are queued and then
    ''' skipped when they are dequeued. The seed itself is read before any range check, so x and y
    ''' must lie inside the bitmap.
    ''' </summary>
    Public Shared Function RegionPixelCount(ByVal bm As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal d As Integer) As Long
        'return the number of pixel in the region
        'flooding method  

        'define the max number object
        Dim maxPixelcount As Integer = 50000

        ' 50000 is only the starting capacity. The loop also stops once more than 50000 points are
        ' waiting, and the count reached so far is returned.
        Dim pixelList As New Queue(maxPixelcount)
        ' Counts on a copy, so the caller's bitmap is neither painted nor disposed.
        bm = New Bitmap(bm)
        ' With d of 0 or less, no pixel passes the tests, not even the seed, so the result is 0.
        Dim centerColor As Color = bm.GetPixel(x, y)
        Dim pixelCount As Long = 0
        pixelList.Enqueue(New Point(x, y))

        While (pixelList.Count > 0) And (pixelList.Count <= maxPixelcount)
            'Dequeue
            'get the current point in the queue and set it to checked
            Dim current As Point = pixelList.Dequeue()

            'out of range
            If (current.X < 0) Or (current.Y < 0) Or (current.X >= bm.Width) Or (current.Y >= bm.Height) Then
                Continue While
            End If

            'find the neighbor color
            Dim nextcolor As Color = bm.GetPixel(current.X, current.Y)

            'compare with the center color(true= same)
            If Math.Abs(CInt(centerColor.R) - nextcolor.R) < d Then
                If Math.Abs(CInt(centerColor.B) - nextcolor.B) < d Then
                    If Math.Abs(CInt(centerColor.G) - nextcolor.G) < d Then
                        ' Violet marks a pixel that has already been counted. A pixel that was
                        ' Violet in the input is also never counted.
                        If nextcolor.ToArgb() <> Color.Violet.ToArgb() Then

                            ' The dequeued point is no longer in the queue, so this skips it only
                            ' while another copy of it is still waiting. The last copy to be
                            ' dequeued is the one that counts it and paints it.
                            If Not pixelList.Contains(current) Then
                                Dim x1, y1 As Integer
                                x1 = current.X
                                y1 = current.Y
                                pixelCount += 1
                                ' Painting before queuing the neighbours means a neighbour that
                                ' re-adds this pixel will later see it fail the Violet test.
                                bm.SetPixel(x1, y1, Color.Violet)
                                pixelList.Enqueue(New Point(x1 + 1, y1))
                                pixelList.Enqueue(New Point(x1, y1 + 1))
                                pixelList.Enqueue(New Point(x1 - 1, y1))
                                pixelList.Enqueue(New Point(x1, y1 - 1))
                            End If
                        End If
                    End If
                End If
            End If

        End While
        ' Only the copy is disposed here, and the Violet marks painted above go with it.
        bm.Dispose()
        Return pixelCount
    End Function

    ''' <summary>
    ''' Returns a W by H matrix indexed (x, y). At each position whose pattern window lies wholly
    ''' inside the image, the value is the sum of image gray times pattern gray over the window,
    ''' where gray is (R + G + B) \ 3; for example, (10, 20, 31) gives 20. The window test depends
    ''' only on i and j, so it fails for every px and py near the edge, and those cells stay 0. With
    ''' PW = 5, the first and last two columns are 0.
    ''' </summary>
    Public Shared Function ImgCorrelation(ByVal bm As Bitmap, ByVal pattern As Bitmap) As Integer(,)
        'use patter match

        Dim W, H As Integer
        W = bm.Size.Width
        H = bm.Size.Height

        Dim PW, PH As Integer
        PW = pattern.Size.Width
        PH = pattern.Size.Height

        Dim cormtx As Integer(,)
        cormtx = New Integer(W - 1, H - 1) {}

        For i As Integer = 0 To W - 1

            Dim j As Integer = 0
            While j < H
                Dim iimw, iipw, ijmh, ijph As Integer
                iimw = i - (PW - 1) \ 2
                iipw = i + (PW - 1) \ 2
                ijmh = j - (PH - 1) \ 2
                ijph = j + (PH - 1) \ 2
                Dim cor As Integer
                Dim count As Integer
                cor = 0
                count = 0
                ' The loops run from -half to half. With PW = 5, half is 2 and px takes -2 to 2; an
                ' even width uses one column less than the pattern has.
                Dim px As Integer = -(PW - 1) \ 2
                While px <= (PW - 1) \ 2
                    Dim py As Integer = -(PH - 1) \ 2
                    While py <= (PH - 1) \ 2

                        If (iimw >= 0) And (iipw < W) And (ijmh >= 0) And (ijph < H) Then
                            Dim bp, c1 As Integer
                            bp = (CInt(bm.GetPixel(i + px, j + py).R) + bm.GetPixel(i + px, j + py).G + bm.GetPixel(i + px, j + py).B) \ 3
                            ' Pattern pixel (0, 0) lines up with the window's top-left corner,
                            ' because the pattern is read at (px + half, py + half).
                            c1 = (CInt(pattern.GetPixel(px + (PW - 1) \ 2, py + (PH - 1) \ 2).R) + pattern.GetPixel(px + (PW - 1) \ 2, py + (PH - 1) \ 2).G + pattern.GetPixel(px + (PW - 1) \ 2, py + (PH - 1) \ 2).B) \ 3
                            cor += bp * c1
                            count += 1
                        End If

                        py += 1
                    End While
                    px += 1
                End While
                cormtx(i, j) = cor
                j += 1
            End While
        Next
        Return cormtx

    End Function

    ''' <summary>
    ''' Scans all pixels and keeps those where every channel passes its own test. Letter i of op,
    ''' case-insensitive, applies to red, green and blue in that order: 'p' means the channel is
    ''' strictly above its threshold, and 'n' means strictly below. With op = "pnp" and thresholds
    ''' (200, 50, 100), pixel (220, 30, 150) matches.
    ''' </summary>
    Public Shared Function findProbe(ByVal bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal op As String) As Point
        'input the bitmap and search for the pixel with the specific threshold
        'use mapping method

        Dim ex As New Exception("Search Option Error!")
        Dim pixelcount As Integer = 5000
        Dim Xlist As New Queue(pixelcount)
        Dim ylist As New Queue(pixelcount)

        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height

        If op.Length <> 3 Then
            Throw ex
        End If

        For Ix = 0 To bmW - 1
            For Iy = 0 To bmH - 1

                'get the pixel
                Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                Const s As Integer = 3
                Dim isBiggerThan(s - 1) As Boolean
                Dim isPositive(s - 1) As Boolean


                'define search option
                For i = 0 To s - 1
                    ' The letters are parsed inside the pixel loop, so a letter other than p or n
                    ' is only reported when the bitmap has at least one pixel.
                    If op.Substring(i, 1).ToLower().Equals("p") Then
                        isPositive(i) = True
                    ElseIf op.Substring(i, 1).ToLower().Equals("n") Then
                        isPositive(i) = False
                    Else
                        Throw ex
                    End If
                Next

                'compare the threshold
                For i As Integer = 0 To s - 1
                    Dim tcolor As Integer = 0
                    Dim tthreshold As Integer = 0

                    Select Case i
                        'Threshold for red color
                        Case 0
                            tcolor = pixelcolor.R
                            tthreshold = r

                        'Threshold for green color
                        Case 1
                            tcolor = pixelcolor.G
                            tthreshold = g

                        'Threshold for blue color
                        Case 2
                            tcolor = pixelcolor.B
                            tthreshold = b

                    End Select

                    If isPositive(i) Then
                        isBiggerThan(i) = tcolor > tthreshold
                    Else
                        ' A channel exactly equal to its threshold fails both tests, so it never
                        ' matches.
                        isBiggerThan(i) = tcolor < tthreshold
                    End If
                Next

                If isBiggerThan(0) AndAlso isBiggerThan(1) AndAlso isBiggerThan(2) Then
                    Xlist.Enqueue(Ix)
                    ylist.Enqueue(Iy)
                End If
            Next
        Next

        Dim Xcount, Ycount As Integer
        Xcount = 0
        Ycount = 0
        ' The count is taken before the queues are drained, because draining empties Xlist.
        Dim PCount As Integer = Xlist.Count
        While Xlist.Count <> 0
            Xcount += Xlist.Dequeue
            Ycount += ylist.Dequeue
        End While

        ' With no match, both sums are 0 and the division is skipped, which gives (0, 0), the same
        ' point a lone match at the origin gives.
        If PCount > 0 Then
            ' Integer division truncates: matches at x = 3 and x = 4 give 3.
            Xcount \= PCount
            Ycount \= PCount
        End If

        Return New Point(Xcount, Ycount)

    End Function

    ''' <summary>
    ''' Applies the same per-channel test as findProbe, but op must be exactly one of the eight
    ''' lowercase strings. Anything else, including uppercase, throws before any pixel is read, even
    ''' on an empty bitmap.
    ''' </summary>
    Public Shared Function findProbe2(ByVal bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal op As String) As Point
        'find pixel with "p" or "n" comparation
        'use mapping method

        Dim ex As New Exception("Method Error!")
        Dim pixelcount As Integer = 5000
        Dim Xlist As New Queue(pixelcount)
        Dim ylist As New Queue(pixelcount)

        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height

        If op.Equals("ppp") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R > r Then
                        If pixelcolor.G > g Then
                            If pixelcolor.B > b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next
            'ppn
        ElseIf op.Equals("ppn") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R > r Then
                        If pixelcolor.G > g Then
                            If pixelcolor.B < b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

            'pnp
        ElseIf op.Equals("pnp") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R > r Then
                        If pixelcolor.G < g Then
                            If pixelcolor.B > b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

            'pnn
        ElseIf op.Equals("pnn") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R > r Then
                        If pixelcolor.G < g Then
                            If pixelcolor.B < b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

            'npp
        ElseIf op.Equals("npp") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R < r Then
                        If pixelcolor.G > g Then
                            If pixelcolor.B > b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

            'npn
        ElseIf op.Equals("npn") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R < r Then
                        If pixelcolor.G > g Then
                            If pixelcolor.B < b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

            'nnp
        ElseIf op.Equals("nnp") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R < r Then
                        If pixelcolor.G < g Then
                            If pixelcolor.B > b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

            'nnn
        ElseIf op.Equals("nnn") Then
            For Ix = 0 To bmW - 1
                For Iy = 0 To bmH - 1

                    'get the pixel
                    Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                    If pixelcolor.R < r Then
                        If pixelcolor.G < g Then
                            If pixelcolor.B < b Then
                                Xlist.Enqueue(Ix)
                                ylist.Enqueue(Iy)
                            End If
                        End If
                    End If
                Next
            Next

        Else
            Throw ex
        End If

        Dim Xcount, Ycount As Integer
        Xcount = 0
        Ycount = 0
        Dim PCount As Integer = Xlist.Count
        While Xlist.Count <> 0
            Xcount += Xlist.Dequeue
            Ycount += ylist.Dequeue
        End While

        If PCount > 0 Then
            Xcount \= PCount
            Ycount \= PCount
        End If

        Return New Point(Xcount, Ycount)

    End Function

    ''' <summary>
    ''' Keeps the pixels whose city-block distance to (r, g, b), the sum of the absolute channel
    ''' differences, is below distant. For target (255, 0, 0) and distant 40, pixel (240, 10, 5) has
    ''' distance 15 + 10 + 5 = 30 and matches. Returns the integer mean position, or (0, 0) when
    ''' nothing matches.
    ''' </summary>
    Public Shared Function findProbe3(ByVal bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal distant As Integer) As Point
        'average distant color
        'use mapping method

        Dim ex As New Exception("Method Error!")
        Dim pixelcount As Integer = 5000
        Dim Xlist As New Queue(pixelcount)
        Dim ylist As New Queue(pixelcount)

        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height

        For Ix = 0 To bmW - 1
            For Iy = 0 To bmH - 1

                'get the pixel
                Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                ' Byte minus Integer is evaluated as Integer, so each difference can go negative
                ' before Math.Abs.
                If Math.Abs(pixelcolor.R - r) + Math.Abs(pixelcolor.G - g) + Math.Abs(pixelcolor.B - b) < distant Then
                    Xlist.Enqueue(Ix)
                    ylist.Enqueue(Iy)
                End If

            Next
        Next

        Dim Xcount, Ycount As Integer
        Xcount = 0
        Ycount = 0
        Dim PCount As Integer = Xlist.Count
        While Xlist.Count <> 0
            Xcount += Xlist.Dequeue
            Ycount += ylist.Dequeue
        End While

        If PCount > 0 Then
            Xcount \= PCount
            Ycount \= PCount
        End If

        Return New Point(Xcount, Ycount)

    End Function

    ''' <summary>
    ''' Gives the same result as findProbe3, but the coordinates go into arrays sized for every
    ''' pixel, so p can reach bmW * bmH and still stay in range.
    ''' </summary>
    Public Shared Function findProbe4(ByVal bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal distant As Integer) As Point
        'average distant color (array check)

        Dim ex As New Exception("Method Error!")

        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height

        Dim XArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim YArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim p As Integer = 0

        For Ix = 0 To bmW - 1
            For Iy = 0 To bmH - 1

                'get the pixel
                Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                If Math.Abs(pixelcolor.R - r) + Math.Abs(pixelcolor.G - g) + Math.Abs(pixelcolor.B - b) < distant Then
                    XArr(p) = Ix
                    YArr(p) = Iy
                    p += 1
                End If

            Next
        Next

        Dim Xcount, Ycount As Integer
        Xcount = 0
        Ycount = 0
        Dim PCount As Integer = p

        For pp As Integer = 0 To p - 1
            Xcount += XArr(pp)
            Ycount += YArr(pp)
        Next
        If PCount > 0 Then
            Xcount \= PCount
            Ycount \= PCount
        End If

        Return New Point(Xcount, Ycount)

    End Function

    ''' <summary>
    ''' Uses the same test and mean as findProbe4, and also paints every matching pixel Yellow on
    ''' the caller's bitmap. Painting runs only after the scan, so the marks cannot change which
    ''' pixels match in this call, but a later call on the same bitmap sees them.
    ''' </summary>
    Public Shared Function findProbe5(ByRef bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal distant As Integer) As Point
        'average distant color (array check)

        Dim ex As New Exception("Method Error!")

        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height

        Dim XArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim YArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim p As Integer = 0

        For Ix = 0 To bmW - 1
            For Iy = 0 To bmH - 1

                'get the pixel
                Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                If Math.Abs(pixelcolor.R - r) + Math.Abs(pixelcolor.G - g) + Math.Abs(pixelcolor.B - b) < distant Then
                    XArr(p) = Ix
                    YArr(p) = Iy
                    p += 1
                End If

            Next
        Next

        Dim Xcount, Ycount As Integer
        Xcount = 0
        Ycount = 0
        Dim PCount As Integer = p

        For pp As Integer = 0 To p - 1
            bm.SetPixel(XArr(pp), YArr(pp), Color.Yellow)
            Xcount += XArr(pp)
            Ycount += YArr(pp)
        Next
        If PCount > 0 Then
            Xcount \= PCount
            Ycount \= PCount
        End If

        Return New Point(Xcount, Ycount)

    End Function

    ''' <summary>
    ''' Two-pass mean: first the mean of all pixels within distant of (r, g, b), then the mean of
    ''' only those matches inside a grid-wide window centered on the first mean. The second pass
    ''' drops far-off stray matches. Only pixels inside the window are painted. Returns (0, 0) when
    ''' the window holds no match.
    ''' </summary>
    Public Shared Function findProbe6(ByRef bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal distant As Integer, ByVal grid As Integer) As Point
        'average distant color (array check)

        Dim ex As New Exception("Method Error!")

        'bitmap size
        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height

        Dim XArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim YArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim p As Integer = 0

        'find the valud pixel point
        For Ix = 0 To bmW - 1
            For Iy = 0 To bmH - 1

                'get the pixel
                Dim pixelcolor As Color = bm.GetPixel(Ix, Iy)

                If Math.Abs(pixelcolor.R - r) + Math.Abs(pixelcolor.G - g) + Math.Abs(pixelcolor.B - b) < distant Then
                    XArr(p) = Ix
                    YArr(p) = Iy
                    p += 1
                End If

            Next
        Next

        'find the average point
        Dim Xcount, Ycount As Integer
        Xcount = 0
        Ycount = 0
        Dim PCount As Integer = p

        For pp As Integer = 0 To p - 1
            Xcount += XArr(pp)
            Ycount += YArr(pp)
        Next

        ' This first mean only centers the window; it is not returned.
        If PCount > 0 Then
            Xcount \= PCount
            Ycount \= PCount
        End If

        'for grid filtering
        Dim Xcount2, Ycount2, PCount2 As Integer
        Xcount2 = 0
        Ycount2 = 0
        PCount2 = 0

        'only pixel in a grid pixel window are used for computation 
        For pp As Integer = 0 To p - 1
            ' The bounds are strict, so the window spans grid - 1 pixels. With grid = 72 and
            ' Xcount = 100, x from 65 to 135 is kept.
            If XArr(pp) > Xcount - grid \ 2 Then
                ' This is the window's right edge. With an odd grid such as 5 and Xcount = 10, the
                ' kept x values are 9 to 12.
                If XArr(pp) < Xcount - grid \ 2 + grid Then
                    If YArr(pp) > Ycount - grid \ 2 Then
                        If YArr(pp) < Ycount - grid \ 2 + grid Then
                            'draw updated probe
                            bm.SetPixel(XArr(pp), YArr(pp), Color.Yellow)

                            Xcount2 += XArr(pp)
                            Ycount2 += YArr(pp)
                            PCount2 += 1
                        End If
                    End If
                End If
            End If
        Next
        If PCount2 > 0 Then
            Xcount2 \= PCount2
            Ycount2 \= PCount2
        End If

        Return New Point(Xcount2, Ycount2)

    End Function

    ''' <summary>
    ''' Computes the same two-pass window mean as findProbe6, without painting, and reads bytes from
    ''' LockBits data instead of calling GetPixel. The data is requested as 24-bit RGB, so the
    ''' 3-byte stepping holds whatever format the bitmap itself has. Rows are scanned top to bottom
    ''' here, which gives the same means as column order.
    ''' </summary>
    Public Shared Function findProbe7(ByRef bm As Bitmap, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal distant As Integer, ByVal grid As Integer) As Point
        'average distant color (array check)
        'direct access to the locked bitmap data

        Dim ex As New Exception("Method Error!")

        'common size
        Dim bmW As Integer = bm.Width
        Dim bmH As Integer = bm.Height
        Dim XArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim YArr As Integer() = New Integer(bmW * bmH - 1) {}
        Dim p As Integer = 0

        'initial
        Dim Xcount, Ycount, PCount As Integer
        Xcount = 0
        Ycount = 0
        PCount = 0

        Dim bmData As BitmapData = bm.LockBits(New Rectangle(0, 0, bmW, bmH), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        'get the bitmap data
        Dim stride As Integer = bmData.Stride
        ' Stride is the byte length of one row including padding. With bmW = 10, a row holds 30
        ' pixel bytes; if Stride is 32, nOffset is 2 and skips the padding at each row end.
        Dim Scan0 As IntPtr = bmData.Scan0

        'byte offset of the current pixel from Scan0
        Dim p2 As Integer = 0
        'this is a 24bit image, hence each pixel takes 3 bytes
        Dim nOffset As Integer = stride - bmW * 3

        'z and k mark the y and x of the picture respectively
        For z As Integer = 0 To bmH - 1
            For k As Integer = 0 To bmW - 1
                ' 24-bit data stores each pixel as blue, green, red, so offset +2 is red, +1 is
                ' green and +0 is blue.
                If Math.Abs(Marshal.ReadByte(Scan0, p2 + 2) - r) + Math.Abs(Marshal.ReadByte(Scan0, p2 + 1) - g) + Math.Abs(Marshal.ReadByte(Scan0, p2) - b) < distant Then
                    XArr(p) = k
                    YArr(p) = z
                    p += 1
                End If

                p2 += 3 'this is for pointer to next pixel
            Next
            p2 += nOffset 'this is for pointer to next line
        Next

        PCount = p
        For pp As Integer = 0 To p - 1
            Xcount += XArr(pp)
            Ycount += YArr(pp)
        Next

        If PCount > 0 Then
            Xcount \= PCount
            Ycount \= PCount
        End If

        p2 = 0

        'for grid filtering
        Dim Xcount2, Ycount2, PCount2 As Integer
        Xcount2 = 0
        Ycount2 = 0
        PCount2 = 0

        'only pixel in a grid pixel window are used for computation 
        For pp As Integer = 0 To p - 1
            If XArr(pp) > Xcount - grid \ 2 Then
                If XArr(pp) < Xcount - grid \ 2 + grid Then
                    If YArr(pp) > Ycount - grid \ 2 Then
                        If YArr(pp) < Ycount - grid \ 2 + grid Then
                            Xcount2 += XArr(pp)
                            Ycount2 += YArr(pp)
                            PCount2 += 1
                        End If
                    End If
                End If
            End If
        Next
        If PCount2 > 0 Then
            Xcount2 \= PCount2
            Ycount2 \= PCount2
        End If

        ' The point returned is the window mean, not the first mean.
        Xcount = Xcount2
        Ycount = Ycount2

        ' Releases the lock taken by LockBits so that the bitmap can be used normally again.
        bm.UnlockBits(bmData)
        Return New Point(Xcount, Ycount)

    End Function

End Class
