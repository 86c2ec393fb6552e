' Circle shape on the BaseShape model, defined by centre InPoint and Radius, from which it derives
' its bounding box, drawing and hit test. Draw scales every coordinate by the zoom factor z,
' outlines in Normal or dashed Edit mode, and fills when Fill is set. Pickup reduces the pick
' rectangle to a centre point and a tolerance, then compares that point's distance from the centre
' with the radius. Move shifts the centre, then calls the base move with the same offsets.
Imports System.ComponentModel
Imports System.Drawing

<Serializable()>
Public Class Y_Circle
    Inherits BaseShape

    ''' <summary>
    ''' Centre of the circle in unscaled model coordinates.
    ''' </summary>
    Public InPoint As PointF

    Private isFill As Boolean
    ''' <summary>
    ''' DisplayName, Description and Category control how a PropertyGrid lists this property.
    ''' </summary>
    <DisplayName("填充"), Description("是否填充圆的内部"), Category("外观")>
    Public Property Fill() As Boolean
        Get
            Return isFill
        End Get
        Set(ByVal value As Boolean)
            isFill = value
        End Set
    End Property
    Private _Radius As Single
    ''' <summary>
    ''' 半径
    ''' </summary>
    <Description("圆的半径"), Category("外观"), DisplayName("半径")>
    Public Property Radius() As Single
        Get
            Return _Radius
        End Get
        Set(ByVal value As Single)
            _Radius = value
        End Set
    End Property

    Public Sub New(ByVal pt As PointF, ByVal R As Single)
        Me.InPoint = pt
        Me.Radius = R
    End Sub

    Public Overrides Sub Draw(g As Graphics, z As Single)
        ' A zero or negative radius draws nothing, fill included.
        If Radius <= 0 Then Exit Sub

        ' Other Show values skip the outline but still fill when Fill is set.
        Select Case Show
            Case DrawType.Normal
                ' A pen width of 0 draws one pixel wide at any zoom.
                Dim p As New Pen(Color, 0)
                g.DrawArc(p, (InPoint.X - Radius) * z, (InPoint.Y - Radius) * z, Radius * 2 * z, Radius * 2 * z, 0, 360)
                p.Dispose()
            Case DrawType.Edit '编辑模式
                Dim p2 As New Pen(Color, 0)
                p2.DashStyle = Drawing2D.DashStyle.Custom
                p2.DashPattern = New Single() {3, 3}
                g.DrawArc(p2, (InPoint.X - Radius) * z, (InPoint.Y - Radius) * z, Radius * 2 * z, Radius * 2 * z, 0, 360)
                p2.Dispose()
        End Select
        If isFill Then
            Using b As New System.Drawing.SolidBrush(Me.Color)
                g.FillEllipse(b, (InPoint.X - Radius) * z, (InPoint.Y - Radius) * z, Radius * 2 * z, Radius * 2 * z)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' 拾取
    ''' </summary>
    Public Overrides Function Pickup(ByVal rect As RectangleF, ByVal isOpen As Boolean) As Boolean
        If isOpen And Lock Then Return False ' 锁定
        If Show = DrawType.Hit Then Return False

        ' t is half the rectangle's width, and PT is its centre computed from the width on both
        ' axes, so the pick area is treated as a square around the cursor.
        Dim t As Single = rect.Width / 2
        Dim PT As New PointF(rect.X + t, rect.Y + t)
        Dim L As New X_LineF(Me.InPoint, PT)
        Dim Tl As Single = L.GetLength() '点到圆心位置
        ' A filled circle is hit anywhere within radius + t of the centre; an outline is hit only
        ' in the ring from radius - t to radius + t. For example, with radius 10 and t 2, a point
        ' 11 away hits either way, but a point 5 away hits only when filled.
        If Fill Then
            If Tl <= Me.Radius + t Then Return True
        Else
            If Tl >= Me.Radius - t And Tl <= Me.Radius + t Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' 移动
    ''' </summary>
    Public Overrides Sub Move(ByVal nX As Single, ByVal nY As Single)
        ' The centre moves first, then MyBase.Move runs with the same offsets.
        InPoint.X += nX : InPoint.Y += nY

        MyBase.Move(nX, nY)
    End Sub

    ''' <summary>
    ''' 模型的最大点
    ''' </summary>
    Public Overrides Function MaxPoint() As PointF
        ' The bounding-box corners are the centre plus or minus the radius on both axes.
        Dim Pt As New PointF(Me.InPoint.X + Me.Radius, Me.InPoint.Y + Me.Radius)
        Return Pt
    End Function
    ''' <summary>
    ''' 模型的最小点
    ''' </summary>
    Public Overrides Function MinPoint() As PointF
        Dim Pt As New PointF(Me.InPoint.X - Me.Radius, Me.InPoint.Y - Me.Radius)
        Return Pt
    End Function
    Public Overrides Sub GetGripPoints(ByRef list As System.Collections.Generic.List(Of GPoint))

    End Sub
    Public Overrides Sub MoveGripPointsAt(ByVal i As Integer, ByVal nX As Single, ByVal nY As Single)

    End Sub
End Class
