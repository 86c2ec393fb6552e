Imports CadApplication.CADDraw
''' <summary>
''' 梁的支座（柱）：Left、Right 是两边的跨，图上接在左边跨的右端；类型 "Z" 框架柱、"ZH"、"BK"、"梁"（次梁的支座）。
''' 上通：上部筋可穿过它到右边的跨。
''' </summary>
<Serializable()> Public Class 柱
    Inherits BaseShape
    ''' <summary>
    ''' Spans on either side; LPoint chains through Left, so both links must be set.
    ''' </summary>
    Public Left, Right As 跨
    Public Width As Single
    Public 类型 As String = "Z"
    Public 扭筋, 扭间距 As Object
    ''' <summary>
    ''' 上通 starts True, so top bars pass through unless it is cleared.
    ''' </summary>
    Public isGong As Boolean, MPoint As Single, 上通 As Boolean = True
    Public Sub New(ByVal w As Single)
        Width = w
        PenColor = Color.Gray
    End Sub
    ''' <summary>左边、右边的跨（与 跨.柱、跨.right柱 成串）</summary>
    Public ReadOnly Property 柱 As 跨
        Get
            Return Left
        End Get
    End Property
    Public ReadOnly Property right柱 As 跨
        Get
            Return Right
        End Get
    End Property
    Public ReadOnly Property LPoint As Single()
        Get
            ' A support with no left span is placed at the fixed point {200, 4800}. A 500-wide
            ' first column therefore runs from 200 to 700.
            If Left Is Nothing Then Return {200, 4800}
            Return Left.RPoint
        End Get
    End Property
    Public ReadOnly Property RPoint As Single()
        Get
            Dim l = LPoint
            ' Shifts only X by the support width; Y stays that of the left end.
            l(0) += Width
            Return l
        End Get
    End Property
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Dim p = LPoint
        Using pen As New Pen(If(Black, Color.Black, PenColor), 0)
            ' The box reaches 700 above and 200 below the support's Y, 900 high in all.
            g.DrawRectangle(pen, p(0) * zoom, (p(1) - 700) * zoom, Width * zoom, 900 * zoom)
        End Using
    End Sub
End Class

Partial Public Class 跨
    ''' <summary>梁宽中被占去的部分；剩余梁宽 = 梁宽 - Child</summary>
    Public Child As Integer
    Public ReadOnly Property 剩余梁宽 As Integer
        Get
            ' Example: a 300 width with Child 100 leaves 200.
            Return 梁宽 - Child
        End Get
    End Property
    ''' <summary>左、右支座（柱）</summary>
    Public ReadOnly Property 柱 As 柱
        Get
            Return Left
        End Get
    End Property
    Public ReadOnly Property right柱 As 柱
        Get
            Return Right
        End Get
    End Property
    ''' <summary>验标画在跨框的中线</summary>
    Public Sub FistDrawText(ByVal t As Object)
        ' X is kept; Y moves to the midpoint between the frame's two Y values.
        t.InsertionPoint = New PointF(t.InsertionPoint.X, (LRPoint(1) + LRPoint(3)) / 2)
    End Sub
    ''' <summary>摆放框和标注后画出：上左、上右在框上两端，上中在中部上方，下面的标注在框下，跨号在中部</summary>
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' r holds the frame as {x1, y1, x2, y2}; m is its horizontal middle.
        Dim r = LRPoint, m = (r(0) + r(2)) / 2
        ' The frame is re-placed on every draw, so it follows any change to the span's position.
        With CType(Controls(0), C_Rectangle)
            .StartPoint = New PointF(r(0), r(1)) : .EndPoint = New PointF(r(2), r(3))
        End With
        ' Index 0 is a placeholder so that at(i) lines up with Controls(i) for i = 1 to 5.
        Dim at As PointF() = {Nothing, New PointF(r(0) + 50, r(1) + 60), New PointF(r(2) - 50, r(1) + 60), New PointF(m, r(3) - 200), New PointF(m, r(1) + 60), New PointF(m, r(3) - 400)}
        For i = 1 To 5
            CType(Controls(i), CAD_Text).InsertionPoint = at(i)
        Next
        '下面的多行标注自下边往下排
        CType(Controls(5), CAD_Text).InsertionPoint.Y -= 140 * Split(BaZhu(5), 回车).Length
        IDname.InsertionPoint = New PointF(m, r(3) + 80)
        For Each c In Controls
            c.Draw(g, zoom, Black)
        Next
        ' The span number is drawn after all Controls so it sits on top.
        IDname.Draw(g, zoom, Black)
    End Sub
End Class
