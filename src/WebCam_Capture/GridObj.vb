' Divides a width-by-height image into square cells of gridSize pixels and keeps one integer per
' cell in gridArray and 100 slots per cell in signalArray. The constructor and resetData allocate
' both arrays with the same dimensions, which zeroes them. findGrid maps a pixel to its cell, and
' draw shades cells whose count is high onto a quarter-scale bitmap.
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Namespace WebCam_Capture
Public Class GridObj

    Public gridArray(,) As Integer
    Public signalArray(,,) As Integer
    Private gridWidth As Integer = 0
    Private gridHeight As Integer = 0
    Private gridSize As Integer = 0

    Public Sub New(ByVal gridSize As Integer, ByVal width As Integer, ByVal hight As Integer)
        ' Integer division drops partial cells, so 640 by 480 pixels with gridSize 40 gives 12
        ' rows by 16 columns.
        ReDim Me.gridArray(hight \ gridSize - 1, width \ gridSize - 1)
        ReDim Me.signalArray(hight \ gridSize - 1, width \ gridSize - 1, 99)
        Me.gridWidth = width
        Me.gridHeight = hight
        Me.gridSize = gridSize


    End Sub

    Public Function findGrid(ByVal grid As System.Drawing.Point) As System.Drawing.Point
        Dim x As Integer = grid.X \ Me.gridSize
        Dim y As Integer = grid.Y \ Me.gridSize
        Return New System.Drawing.Point(x, y)
    End Function

    ''' <summary>
    ''' X holds the row count and Y the column count, which is the reverse of findGrid, where X is
    ''' the column and Y the row.
    ''' </summary>
    Public Function returnSize() As System.Drawing.Point
        Dim x As Integer = Me.gridArray.GetLength(0)
        Dim y As Integer = Me.gridArray.GetLength(1)

        Return New System.Drawing.Point(x, y)
    End Function

    Public Sub resetData()
        ReDim Me.gridArray(Me.gridHeight \ Me.gridSize - 1, Me.gridWidth \ Me.gridSize - 1)
        ReDim Me.signalArray(Me.gridHeight \ Me.gridSize - 1, Me.gridWidth \ Me.gridSize - 1, 99)
    End Sub
    Public Sub draw(ByRef smallPicture As System.Drawing.Bitmap)
        Dim g As Graphics
        g = Graphics.FromImage(smallPicture)
        For i As Integer = 0 To Me.gridArray.GetLength(0) - 1
            For j As Integer = 0 To Me.gridArray.GetLength(1) - 1
                If Me.gridArray(i, j) > 4 Then

                    ' Only counts above 4 are drawn. A count of 5 gives red and blue 127, and a
                    ' count of 9 or more clamps to 0, which is pure green.
                    Dim number As Integer = 255 - (Me.gridArray(i, j) - 1) * 32
                    If number < 0 Then
                        number = 0
                    End If
                    Dim clr As Color = Color.FromArgb(number, 255, number)

                    ' Squares are gridSize\4 pixels on a side, so gridSize 40 draws 10-pixel
                    ' squares at (10j, 10i).
                    g.FillRectangle(New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, clr), (Me.gridSize \ 4) * j, (Me.gridSize \ 4) * i, Me.gridSize \ 4, Me.gridSize \ 4)
                End If
            Next
        Next
        g.Dispose()
    End Sub
End Class
End Namespace
