' Converts choices from the settings UI into values for hotkeys and captures: an extension taken
' from a format string, a modifier mask built from three check states, a key code looked up from
' its display name, and a rectangle from two corner points. The modifier and key helpers write
' through ByRef arguments, so callers pass in the variable to fill.
Namespace ScrnSnap
Module HotkeySettings

    Public Function UseFormat(ByVal srcFormat As String) As String

        ' Takes the last four characters and keeps the first three, dropping one trailing
        ' character: "JPEG (*.jpg)" gives "jpg)" then "jpg". Right keeps strings shorter than four
        ' characters whole.
        Dim MyString As String = Right(srcFormat, 4)
        Return Left(MyString, 3)

    End Function

    Public Sub UseModifier(ByRef srcModifier As Integer, ByVal isALT As Boolean, ByVal isCTRL As Boolean, ByVal isSHIFT As Boolean)

        ' Starts from zero so earlier flags never carry over; with no box checked the result is 0,
        ' and each checked key adds its flag once.
        srcModifier = 0
        If isALT = True Then srcModifier += HotkeyModifierFlags.MOD_ALT
        If isCTRL = True Then srcModifier += HotkeyModifierFlags.MOD_CONTROL
        If isSHIFT = True Then srcModifier += HotkeyModifierFlags.MOD_SHIFT


    End Sub

    Public Sub UseKey(ByRef srcKey As Integer, ByVal Key As String)

        ' Display names are compared as listed; text that matches no case leaves srcKey with the
        ' value the caller passed in.
        Select Case Key
            Case "Prnt Scrn"
                srcKey = HotkeyFlags.Key_SNAPSHOT
            Case "Insert"
                srcKey = HotkeyFlags.Key_INSRT
            Case "Home"
                srcKey = HotkeyFlags.Key_HOME
            Case "End"
                srcKey = HotkeyFlags.Key_END

            Case "Num 0"
                srcKey = HotkeyFlags.Key_Num0
            Case "Num 1"
                srcKey = HotkeyFlags.Key_Num1
            Case "Num 2"
                srcKey = HotkeyFlags.Key_Num2
            Case "Num 3"
                srcKey = HotkeyFlags.Key_Num3
            Case "Num 4"
                srcKey = HotkeyFlags.Key_Num4
            Case "Num 5"
                srcKey = HotkeyFlags.Key_Num5
            Case "Num 6"
                srcKey = HotkeyFlags.Key_Num6
            Case "Num 7"
                srcKey = HotkeyFlags.Key_Num7
            Case "Num 8"
                srcKey = HotkeyFlags.Key_Num8
            Case "Num 9"
                srcKey = HotkeyFlags.Key_Num9

            Case "A"
                srcKey = HotkeyFlags.Key_A
            Case "B"
                srcKey = HotkeyFlags.Key_B
            Case "C"
                srcKey = HotkeyFlags.Key_C
            Case "D"
                srcKey = HotkeyFlags.Key_D
            Case "E"
                srcKey = HotkeyFlags.Key_E
            Case "F"
                srcKey = HotkeyFlags.Key_F
            Case "G"
                srcKey = HotkeyFlags.Key_G
            Case "H"
                srcKey = HotkeyFlags.Key_H
            Case "I"
                srcKey = HotkeyFlags.Key_I
            Case "J"
                srcKey = HotkeyFlags.Key_J
            Case "K"
                srcKey = HotkeyFlags.Key_K
            Case "L"
                srcKey = HotkeyFlags.Key_L
            Case "M"
                srcKey = HotkeyFlags.Key_M
            Case "N"
                srcKey = HotkeyFlags.Key_N
            Case "O"
                srcKey = HotkeyFlags.Key_O
            Case "P"
                srcKey = HotkeyFlags.Key_P
            Case "Q"
                srcKey = HotkeyFlags.Key_Q
            Case "R"
                srcKey = HotkeyFlags.Key_R
            Case "S"
                srcKey = HotkeyFlags.Key_S
            Case "T"
                srcKey = HotkeyFlags.Key_T
            Case "U"
                srcKey = HotkeyFlags.Key_U
            Case "V"
                srcKey = HotkeyFlags.Key_V
            Case "W"
                srcKey = HotkeyFlags.Key_W
            Case "X"
                srcKey = HotkeyFlags.Key_X
            Case "Y"
                srcKey = HotkeyFlags.Key_Y
            Case "Z"
                srcKey = HotkeyFlags.Key_Z
        End Select

    End Sub

    ''' <summary>
    ''' Accepts the two corners in any order, as when dragging up or left: (50,80) and (10,20) give
    ''' X=10, Y=20, Width=40, Height=60. The result is built in the implicit function variable, a
    ''' Rectangle structure that starts at zeros.
    ''' </summary>
    Public Function DrawRectangle(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Rectangle
        If X1 > X2 Then DrawRectangle.X = X2 Else DrawRectangle.X = X1
        If Y1 > Y2 Then DrawRectangle.Y = Y2 Else DrawRectangle.Y = Y1
        DrawRectangle.Width = Math.Abs(X2 - X1)
        DrawRectangle.Height = Math.Abs(Y2 - Y1)
    End Function

End Module
End Namespace
