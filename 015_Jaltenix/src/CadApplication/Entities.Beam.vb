Imports System.Drawing
Namespace Global.CadApplication.CADDraw
    Partial Public Class BaseShape
        ''' <summary>附带的数（如验标的长度）</summary>
        Public Tag1 As Single
    End Class

    Partial Public Class CAD_Text
        ''' <summary>多行文字（就地编辑时多行）</summary>
        Public Multiline As Boolean
        ''' <summary>画出之前报一次：持有者借此摆放文字</summary>
        Public Event FistDrawText(ByVal t As Object)
        ''' <summary>
        ''' Two slots, indexes 0 and 1; any other index throws.
        ''' </summary>
        Private _Format(1) As Integer
        ''' <summary>跨的标注：宽度比例 WidthScale 是百分数（"100"），画布上总按 100% 画</summary>
        Public Sub New(ByVal Text As String, ByVal Height As Single, ByVal Angle As Single, ByVal WidthScale As String, ByVal Align As Integer, ByVal FontName As String, ByVal Mode As Integer)
            ' Passes white as the colour, and the remaining arguments are reordered to fit the
            ' main constructor.
            Me.New(Text, Height, Angle, Color.White.ToArgb, Align, FontName, Mode)
        End Sub
        ''' <summary>文字的样式：(1) = 1 时外加一个圆圈（跨号）</summary>
        Public Property Format(ByVal i As Integer) As Integer
            Get
                Return _Format(i)
            End Get
            Set(ByVal value As Integer)
                _Format(i) = value
            End Set
        End Property
    End Class

    Partial Public Class C_Rectangle
        ''' <summary>宽：改变时左下角不动</summary>
        Public Shadows Property Width As Single
            Get
                Return Rectangle.Width
            End Get
            Set(ByVal value As Single)
                ' Keeps Location (the minimum corner) and the height, and only moves the opposite
                ' corner.
                Rect = New RectangleF(Rectangle.Location, New SizeF(value, Rectangle.Height))
            End Set
        End Property
        Public Property Rect As RectangleF
            Get
                Return Rectangle
            End Get
            Set(ByVal value As RectangleF)
                ' Start becomes the minimum corner and End becomes the maximum corner. Each corner
                ' setter raises onSizeChanged, so one set raises it twice.
                StartPoint = value.Location
                EndPoint = New PointF(value.Right, value.Bottom)
            End Set
        End Property
    End Class
End Namespace
