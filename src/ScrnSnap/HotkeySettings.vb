Namespace ScrnSnap
Module HotkeySettings

    ''' <summary>
    ''' Returns the three characters before the last one, for example "Image (*.png)" gives "png)"
    ''' and then "png".
    ''' </summary>
    Public Function UseFormat(ByVal srcFormat As String) As String

        Dim MyString As String = Right(srcFormat, 4)
        Return Left(MyString, 3)

    End Function

    ''' <summary>
    ''' Uses the same bit values as ModifierDefinitions: ALT 1, CTRL 2, SHIFT 4. CTRL+SHIFT gives 6,
    ''' and no modifiers gives 0.
    ''' </summary>
    Public Sub UseModifier(ByRef srcModifier As Integer, ByVal isALT As Boolean, ByVal isCTRL As Boolean, ByVal isSHIFT As Boolean)

        srcModifier = 0
        If isALT = True Then srcModifier += 1
        If isCTRL = True Then srcModifier += 2
        If isSHIFT = True Then srcModifier += 4


    End Sub

    ''' <summary>
    ''' Maps a key name to its Windows virtual-key code. Letters use their uppercase character codes
    ''' 65–90, and numpad keys use 96–105. An unlisted name leaves srcKey unchanged.
    ''' </summary>
    Public Sub UseKey(ByRef srcKey As Integer, ByVal Key As String)

        Select Case Key
            Case "Prnt Scrn"
                srcKey = 44
            Case "Insert"
                srcKey = 45
            Case "Home"
                srcKey = 36
            Case "End"
                srcKey = 35

            Case "Num 0"
                srcKey = 96
            Case "Num 1"
                srcKey = 97
            Case "Num 2"
                srcKey = 98
            Case "Num 3"
                srcKey = 99
            Case "Num 4"
                srcKey = 100
            Case "Num 5"
                srcKey = 101
            Case "Num 6"
                srcKey = 102
            Case "Num 7"
                srcKey = 103
            Case "Num 8"
                srcKey = 104
            Case "Num 9"
                srcKey = 105

            Case "A"
                srcKey = 65
            Case "B"
                srcKey = 66
            Case "C"
                srcKey = 67
            Case "D"
                srcKey = 68
            Case "E"
                srcKey = 69
            Case "F"
                srcKey = 70
            Case "G"
                srcKey = 71
            Case "H"
                srcKey = 72
            Case "I"
                srcKey = 73
            Case "J"
                srcKey = 74
            Case "K"
                srcKey = 75
            Case "L"
                srcKey = 76
            Case "M"
                srcKey = 77
            Case "N"
                srcKey = 78
            Case "O"
                srcKey = 79
            Case "P"
                srcKey = 80
            Case "Q"
                srcKey = 81
            Case "R"
                srcKey = 82
            Case "S"
                srcKey = 83
            Case "T"
                srcKey = 84
            Case "U"
                srcKey = 85
            Case "V"
                srcKey = 86
            Case "W"
                srcKey = 87
            Case "X"
                srcKey = 88
            Case "Y"
                srcKey = 89
            Case "Z"
                srcKey = 90
        End Select

    End Sub

    ''' <summary>
    ''' Turns two corner points into a rectangle with non-negative size, whichever way the drag
    ''' went. For example (50,40) and (10,10) give X 10, Y 10, Width 40, Height 30.
    ''' </summary>
    Public Function DrawRectangle(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Rectangle
        If X1 > X2 Then DrawRectangle.X = X2 Else DrawRectangle.X = X1
        If Y1 > Y2 Then DrawRectangle.Y = Y2 Else DrawRectangle.Y = Y1
        DrawRectangle.Width = Math.Abs(X2 - X1)
        DrawRectangle.Height = Math.Abs(Y2 - Y1)
    End Function

End Module
End Namespace
