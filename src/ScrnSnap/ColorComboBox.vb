Namespace ScrnSnap
''' <summary>
''' Owner-drawn list of colours: each item shows a swatch of the named colour beside its name.
''' </summary>
Public Class ColorComboBox
    Inherits ComboBox

    ''' <summary>
    ''' The colour names the list offers, as Color.FromName reads them.
    ''' </summary>
    Public Property MyCustomColors As String()

    Public Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim name As String = Items(e.Index).ToString()
            Dim swatch As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 20, e.Bounds.Height - 5)
            Using fill As New SolidBrush(Color.FromName(name))
                e.Graphics.FillRectangle(fill, swatch)
            End Using
            e.Graphics.DrawRectangle(Pens.Black, swatch)
            Using text As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(name, e.Font, text, swatch.Right + 4, e.Bounds.Y + 1)
            End Using
        End If
        e.DrawFocusRectangle()
        MyBase.OnDrawItem(e)
    End Sub

End Class
End Namespace
