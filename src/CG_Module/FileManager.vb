' Saves and loads a line-based text format: a header of "label:value" lines ended by a blank line,
' then one "number of th[=I,J,count" record per grid cell followed by count integer lines, then
' "mat data end" and a line naming a companion bitmap. ExportFile writes exactly the layout
' ImportFile parses, so a label or separator changed in one must change in the other. ImportFile
' sizes its arrays from the two dimension lines in the header before reading any record.
Option Explicit On
Option Strict On
Imports System.IO
Namespace CG_Module
Public Class FileManager
    Dim FileToRead As System.IO.StreamReader
    Dim FileToWrite As System.IO.StreamWriter


    ' Save as native format
    ' ----------------------------------------------------
    Public Sub ExportFile(ByVal filepath As String, ByVal mat As String, ByVal d As Date, ByVal SonicSpd As Double, ByVal sampling As Double, ByVal delay As Double, ByVal cmap As String, ByRef th(,,) As Integer, ByRef itr(,) As Integer, ByRef bm As System.Drawing.Bitmap)
        Dim I As Integer, J As Integer, K As Integer
        Dim splfile() As String

        FileToWrite = New StreamWriter(filepath, False)
        Try

            FileToWrite.WriteLine("***** device information *****")

            FileToWrite.WriteLine("Material:" + mat)
            FileToWrite.WriteLine("Sonic Speed:" + SonicSpd.ToString)
            ' The grid's two dimension lengths are written under these labels, and ImportFile
            ' reads them back as the array sizes.
            FileToWrite.WriteLine("Thickness (um):" + itr.GetLength(0).ToString)
            FileToWrite.WriteLine("Resolution (um):" + itr.GetLength(1).ToString)
            FileToWrite.WriteLine("Sampling Rate (ms):" + sampling.ToString)
            FileToWrite.WriteLine("Time Resolution (us):" + delay.ToString)
            FileToWrite.WriteLine("Color Pallet:" + cmap)

            FileToWrite.WriteLine("")

            ' Write Data to file
            For I = 0 To itr.GetLength(0) - 1
                For J = 0 To itr.GetLength(1) - 1
                    FileToWrite.WriteLine("number of th[=" + I.ToString + "," + J.ToString + "," + itr(I, J).ToString)
                    ' Only the first itr(I, J) entries of the third dimension are written, so the
                    ' count on the record line tells the reader how many value lines follow.
                    For K = 0 To itr(I, J) - 1
                        FileToWrite.WriteLine(th(I, J, K).ToString)
                    Next K
                Next J
            Next I

            FileToWrite.WriteLine("mat data end")
            ' The bitmap name is the last path segment up to its first dot, so
            ' "C:\data\scan.v1.txt" gives "scan.bmp". Because the name is relative, the bitmap is
            ' saved in and later loaded from the process's current directory.
            splfile = filepath.Split("\"c)
            splfile = splfile(splfile.Length - 1).Split("."c)

            FileToWrite.WriteLine("Bitmap file=" + splfile(0) + ".bmp")
            bm.Save(splfile(0) + ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)

        Finally
            FileToWrite.Close()
        End Try
    End Sub

    ' Open native format
    ' ----------------------------------------------------
    Public Sub ImportFile(ByVal filepath As String, ByRef mat As String, ByRef SonicSpd As Double, ByRef sampling As Double, ByRef delay As Double, ByRef cmap As String, ByRef th(,,) As Integer, ByRef itr(,) As Integer, ByRef bm As System.Drawing.Bitmap)
        Dim tmp() As String
        Dim line As String, data As String
        Dim I As Integer, J As Integer, K As Integer
        Dim msiz As Integer, nsiz As Integer

        msiz = 0
        nsiz = 0
        FileToRead = New StreamReader(filepath)
        Try

            line = FileToRead.ReadLine
            If line.Trim.Equals("***** device information *****") = False Then
                Throw (New Exception("File Type Error"))
            End If

            ' Read Header
            Do
                ' Lines are matched on the text before the first colon, and unknown labels are
                ' ignored. The blank line ExportFile writes has an empty first part, which ends
                ' the loop.
                line = FileToRead.ReadLine
                tmp = line.Split(":"c)

                If tmp(0) = "Material" Then
                    mat = tmp(1)
                ElseIf tmp(0) = "Sonic Speed" Then
                    SonicSpd = Convert.ToDouble(tmp(1))
                ElseIf tmp(0) = "Sampling Rate (ms)" Then
                    sampling = Convert.ToDouble(tmp(1))
                ElseIf tmp(0) = "Time Resolution (us)" Then
                    delay = Convert.ToDouble(tmp(1))
                ElseIf tmp(0) = "Color Pallet" Then
                    If tmp.Length > 1 Then
                        cmap = tmp(1)
                    End If
                ElseIf tmp(0) = "Thickness (um)" Then
                    msiz = Convert.ToInt32(tmp(1))
                ElseIf tmp(0) = "Resolution (um)" Then
                    nsiz = Convert.ToInt32(tmp(1))
                End If

            Loop Until tmp(0) = ""

            ' The product is taken in Long so it cannot overflow before the check. For example,
            ' 5000 by 5000 cells times 100 slots is 2,500,000,000, which is above Integer.MaxValue
            ' and is rejected.
            If msiz < 0 OrElse nsiz < 0 OrElse CLng(msiz) * CLng(nsiz) * 100L > Integer.MaxValue Then
                Throw (New Exception("File Type Error"))
            End If

            ' Each cell gets a fixed 100 slots, so the record check below accepts counts from 0 to
            ' 100 only.
            ReDim th(msiz - 1, nsiz - 1, 99)
            ReDim itr(msiz - 1, nsiz - 1)

            line = FileToRead.ReadLine
            Do
                tmp = line.Split("="c)
                If tmp(0) = "number of th[" Then

                    data = tmp(1)
                    tmp = data.Split(","c)
                    I = Convert.ToInt32(tmp(0))
                    J = Convert.ToInt32(tmp(1))
                    K = Convert.ToInt32(tmp(2))
                    If I < 0 OrElse I >= msiz OrElse J < 0 OrElse J >= nsiz OrElse K < 0 OrElse K > th.GetLength(2) Then
                        Throw (New Exception("File Type Error"))
                    End If
                    ' A cell with no record keeps the zero count that ReDim gives it.
                    itr(I, J) = K

                    For K = 0 To itr(I, J) - 1
                        line = FileToRead.ReadLine
                        th(I, J, K) = Convert.ToInt32(line)
                    Next K
                End If
                line = FileToRead.ReadLine
            Loop Until line = "mat data end"


            line = FileToRead.ReadLine
            tmp = line.Split("="c)

            ' If loading or casting fails, bm is set to Nothing. If this line is not a bitmap
            ' entry, bm keeps the caller's value.
            If tmp(0) = "Bitmap file" Then
                Try
                    bm = DirectCast(Image.FromFile(tmp(1)), System.Drawing.Bitmap)
                Catch
                    bm = Nothing
                End Try
            End If

        Finally
            FileToRead.Close()
        End Try

    End Sub

End Class
End Namespace
