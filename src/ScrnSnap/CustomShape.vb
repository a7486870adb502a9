' Holds one drawn shape's pen, its Frm_Editor.ShapeType kind and its geometry as a GraphicsPath,
' so the three travel together as a single object.
Namespace ScrnSnap
Friend Class CustomShape
    Private _Pen As Pen
    Private _Shape As Frm_Editor.ShapeType
    ''' <summary>
    ''' The geometry is kept as a GraphicsPath, so one field can hold any outline, not just
    ''' rectangles or lines.
    ''' </summary>
    Private _Path As Drawing2D.GraphicsPath
    Public Property Pen() As Pen
        Get
            Return _Pen
        End Get
        Set(ByVal Value As Pen)
            _Pen = Value
        End Set
    End Property

    Public Property Shape() As Frm_Editor.ShapeType
        Get
            Return _Shape
        End Get
        Set(ByVal Value As Frm_Editor.ShapeType)
            _Shape = Value
        End Set
    End Property

    Public Property Path() As Drawing2D.GraphicsPath
        Get
            Return _Path
        End Get
        Set(ByVal Value As Drawing2D.GraphicsPath)
            _Path = Value
        End Set
    End Property
End Class
End Namespace
