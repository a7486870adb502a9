Namespace ScrnSnap
''' <summary>
''' A thin horizontal rule: a dark line over a light one across the control's width.
''' </summary>
Public Class Divider
    Inherits Control

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim y As Integer = Height \ 2
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Width, y)
        e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, Width, y + 1)
        MyBase.OnPaint(e)
    End Sub

End Class
End Namespace
