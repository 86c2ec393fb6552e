' Defines two value-type 2D line segments: X_LineF stores Single endpoints and exchanges them as
' PointF, while X_LineD stores Double endpoints and exchanges them as two-element arrays such as
' CAD {x, y, z} points. The geometry is built in layers. CrossProduct gives the side of the line a
' point lies on, Contains tests the endpoints' bounding box, and isAbove and isIntersect combine
' those two. Slope K feeds isParallel, IntersectPt and RecentlyPt, which all work on the infinite
' line through the segment. Angle places the start-to-end direction between 0 and 2π. In X_LineF,
' isMerge decides whether two segments can be joined, Merge builds the joined segment, and Offset
' returns a parallel copy.
Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' 线的结构
''' </summary>
<Serializable()> _
Public Structure X_LineF

 
    ''' <summary>
    ''' Start point (X1, Y1) and end point (X2, Y2). Offset, CrossProduct, Merge and Angle depend on
    ''' which end is the start.
    ''' </summary>
    Public X1, Y1, X2, Y2 As Single '起点 终点

    ''' <summary>
    ''' 初始化
    ''' </summary>
    Public Sub New(ByVal pt1 As System.Drawing.PointF, ByVal pt2 As System.Drawing.PointF)
        ' Every X_LineF constructor funnels through Initialize, so field assignment lives in one
        ' place.
        Call Me.Initialize(pt1.X, pt1.Y, pt2.X, pt2.Y)
    End Sub
    Public Sub New(ByVal nX1 As Single, ByVal nY1 As Single, ByVal nX2 As Single, ByVal nY2 As Single)
        Call Me.Initialize(nX1, nY1, nX2, nY2)
    End Sub
    'CAD 的点 {x, y, z}
    Public Sub New(ByVal pt1 As Double(), ByVal pt2 As Double())
        ' Only indexes 0 and 1 are read, so a 3D CAD point loses its z, and each array needs at
        ' least two entries. The Double values narrow to Single on the call.
        Call Me.Initialize(pt1(0), pt1(1), pt2(0), pt2(1))
    End Sub
    Private Sub Initialize(ByVal nX1 As Single, ByVal nY1 As Single, ByVal nX2 As Single, ByVal nY2 As Single)
        Me.X1 = nX1 : Me.Y1 = nY1
        Me.X2 = nX2 : Me.Y2 = nY2
    End Sub

    ''' <summary>
    ''' 位置
    ''' </summary>
    Public Property SPoint() As PointF
        Get
            ' Each getter builds a new PointF from the fields, so changing an endpoint means
            ' assigning the whole property.
            Return New PointF(Me.X1, Me.Y1)
        End Get
        Set(ByVal value As PointF)
            Me.X1 = value.X
            Me.Y1 = value.Y
        End Set
    End Property
    Public Property EPoint() As PointF
        Get
            Return New PointF(Me.X2, Me.Y2)
        End Get
        Set(ByVal value As PointF)
            Me.X2 = value.X
            Me.Y2 = value.Y
        End Set
    End Property

    ''' <summary>
    ''' 移动
    ''' </summary>
    ''' <param name="X">移动量</param>
    ''' <param name="Y">移动量</param>
    Public Sub Move(ByVal x As Single, ByVal y As Single)
        ' Both endpoints shift by the same amounts, so Length, K and Angle are unchanged.
        Me.X1 = Me.X1 + x
        Me.Y1 = Me.Y1 + y
        Me.X2 = Me.X2 + x
        Me.Y2 = Me.Y2 + y
    End Sub

    ''' <summary>
    ''' Same as Move. The overload with one argument instead returns a parallel line and leaves this
    ''' one alone.
    ''' </summary>
    Public Sub Offset(ByVal x As Single, ByVal y As Single)
        Move(x, y)
    End Sub
    ''' <summary>
    ''' 平行线：向左（沿线方向看）偏移 d，d 为负向右
    ''' </summary>
    Public Function Offset(ByVal d As Single) As X_LineF
        ' L is a copy of this structure, so moving it leaves the original untouched.
        Dim L As X_LineF = Me
        Dim len As Single = GetLength()
        ' (-dy, dx)/len is the unit normal turned 90 degrees counterclockwise in y-up axes. For
        ' example, (0,0)-(10,0) with d = 2 shifts by (0, 2). A zero-length line comes back
        ' unchanged.
        If len > 0 Then L.Move(-(Y2 - Y1) / len * d, (X2 - X1) / len * d)
        Return L
    End Function

    ''' <summary>
    ''' 可合并：L 的两端离本线（延长线）不过 d，且沿线与本段重叠或相隔不过 d
    ''' </summary>
    Public Function isMerge(ByVal L As X_LineF, ByVal d As Single) As Boolean
        Dim len As Single = GetLength()
        ' A zero-length line has no direction, so nothing merges with it.
        If len = 0 Then Return False
        Dim ux As Single = (X2 - X1) / len, uy As Single = (Y2 - Y1) / len
        ' Crossing each of L's endpoints with the unit direction (ux, uy) gives its perpendicular
        ' distance from the infinite line through this one. Either distance beyond d rejects the
        ' merge.
        If Math.Abs((L.X1 - X1) * uy - (L.Y1 - Y1) * ux) > d Or Math.Abs((L.X2 - X1) * uy - (L.Y2 - Y1) * ux) > d Then Return False
        ' t1 and t2 are L's endpoints projected along this line: 0 at (X1, Y1) and len at (X2,
        ' Y2).
        Dim t1 As Single = (L.X1 - X1) * ux + (L.Y1 - Y1) * uy, t2 As Single = (L.X2 - X1) * ux + (L.Y2 - Y1) * uy
        ' L's projected interval must come within d of [0, len]. For example, this (0,0)-(10,0), L
        ' (12,0)-(20,0) and d = 3 give t 12 and 20; 20 >= -3 and 12 <= 13, so true. With d = 1, 12
        ' > 11, so false.
        Return Math.Max(t1, t2) >= -d And Math.Min(t1, t2) <= len + d
    End Function
    ''' <summary>
    ''' 合并：两段四个端点沿本线方向的最前、最后两点
    ''' </summary>
    Public Function Merge(ByVal L As X_LineF) As X_LineF
        ' The direction is left unnormalised because only the order of the projections matters. x0
        ' and y0 are copied because a lambda inside a structure cannot refer to Me.
        Dim ux As Single = X2 - X1, uy As Single = Y2 - Y1, x0 As Single = X1, y0 As Single = Y1
        ' Sorting all four endpoints by their projection picks the two extremes and keeps this
        ' line's direction. For example, this (0,0)-(10,0) with L (8,0)-(15,0) orders 0, 8, 10, 15
        ' and gives (0,0)-(15,0).
        Dim pts = New PointF() {SPoint, EPoint, L.SPoint, L.EPoint}.OrderBy(Function(p) (p.X - x0) * ux + (p.Y - y0) * uy)
        ' On a zero-length line every key is 0, and OrderBy is stable, so the result is SPoint to
        ' L.EPoint.
        Return New X_LineF(pts.First, pts.Last)
    End Function

    ''' <summary>
    ''' 平行
    ''' </summary>
    Public Function isParallel(ByVal L As X_LineF) As Boolean
        Dim b As Boolean = False
        ' Vertical and horizontal cases are tested first, so K, which divides by X2 - X1, is only
        ' read for this line when it is neither. Slopes are compared exactly.
        If Me.X1 = Me.X2 Then  '竖直
            If L.X1 = L.X2 Then b = True
        ElseIf Me.Y1 = Me.Y2 Then '水平
            If L.Y1 = L.Y2 Then b = True
        Else
            If Me.K = L.K Then b = True
        End If
        Return b
    End Function

    ''' <summary>
    ''' XY变化大=1，XY变化=0 XY变化小=-1
    ''' </summary>
    Public ReadOnly Property isXY() As Integer
        Get
            ' Returns 1 when the line runs mostly along X, -1 when mostly along Y, and 0 at
            ' exactly 45 degrees or zero length. For example, (0,0)-(5,2) gives 1.
            Dim dx As Single = Math.Abs(Me.X1 - Me.X2)
            Dim dy As Single = Math.Abs(Me.Y1 - Me.Y2)
            If dx > dy Then Return 1
            If dx < dy Then Return -1
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 获得直线中点坐标
    ''' </summary>
    Public ReadOnly Property Middle() As PointF
        Get
            Dim pt As New PointF(Me.X1 + (Me.X2 - Me.X1) / 2, Me.Y1 + (Me.Y2 - Me.Y1) / 2)
            Return pt
        End Get
    End Property

    ''' <summary>
    ''' 获取最大的点
    ''' </summary>
    Public ReadOnly Property MaxPoint() As PointF
        Get
            ' MaxPoint and MinPoint are corners of the axis-aligned bounding box, not endpoints.
            ' For example, (0,5)-(4,1) gives max (4,5) and min (0,1).
            Dim dx As Single = Math.Max(Me.X1, Me.X2)
            Dim dy As Single = Math.Max(Me.Y1, Me.Y2)
            Dim Pt As New PointF(dx, dy)
            Return Pt
        End Get
    End Property
    ''' <summary>
    ''' 获取最小的点
    ''' </summary>
    Public ReadOnly Property MinPoint() As PointF
        Get
            Dim dx As Single = Math.Min(Me.X1, Me.X2)
            Dim dy As Single = Math.Min(Me.Y1, Me.Y2)
            Dim Pt As New PointF(dx, dy)
            Return Pt
        End Get
    End Property

    ''' <summary>
    ''' 获得直线的斜率
    ''' </summary>
    Public ReadOnly Property K() As Single
        Get
            ' For a vertical line, Single division gives infinity or NaN, which is why isParallel
            ' and RecentlyPt branch on X1 = X2 before reading K.
            Return (Me.Y2 - Me.Y1) / (Me.X2 - Me.X1)
        End Get
    End Property

    ''' <summary>
    ''' 求Pt在线行的右(1)、共线及线段上(0)、左(-1)
    ''' </summary>
    Public Function CrossProduct(ByVal Pt As PointF) As Integer
        ' c is the cross product of (Pt - start) with the direction. For example, line
        ' (0,0)-(10,0) and Pt (5,-1) give c = 5*0 - 10*(-1) = 10, so 1, right of the direction in
        ' y-up axes. 0 means Pt is on the infinite line, not necessarily within the segment.
        Dim c As Single = (Pt.X - Me.X1) * (Me.Y2 - Me.Y1) - (Me.X2 - Me.X1) * (Pt.Y - Me.Y1)
        If c > 0 Then Return 1
        If c < 0 Then Return -1
        Return 0
    End Function

    ''' <summary>
    ''' 是否包含在线段上
    ''' </summary>
    Public Function Contains(ByVal Pt As PointF) As Boolean
        ' This is only an inclusive bounding-box test, so it identifies points on the segment only
        ' when paired with a zero CrossProduct, as isAbove does.
        If (Pt.X >= Math.Min(Me.X1, Me.X2) And Pt.X <= Math.Max(Me.X1, Me.X2) And Pt.Y >= Math.Min(Me.Y1, Me.Y2) And Pt.Y <= Math.Max(Me.Y1, Me.Y2)) = True Then Return True
        Return False
    End Function

    ''' <summary>
    ''' 点是否在线上
    ''' </summary>
    Public Function isAbove(ByVal Pt As PointF) As Boolean
        If CrossProduct(Pt) = 0 And Contains(Pt) = True Then Return True
        Return False
    End Function

    ''' <summary>
    ''' 线段相交。1-相交 2-共线相交 0-不相交
    ''' </summary>
    Public Function isIntersect(ByVal line As X_LineF) As Integer
        ' i1 and i2 place the other segment's endpoints relative to this line; i3 and i4 do the
        ' reverse.
        Dim i1 As Integer = Me.CrossProduct(line.SPoint)
        Dim i2 As Integer = Me.CrossProduct(line.EPoint)
        Dim i3 As Integer = line.CrossProduct(Me.SPoint)
        Dim i4 As Integer = line.CrossProduct(Me.EPoint)

        ' A proper crossing: each segment's endpoints lie strictly on opposite sides of the other.
        If (i1 > 0 And i2 < 0 Or i1 < 0 And i2 > 0) And (i3 > 0 And i4 < 0 Or i3 < 0 And i4 > 0) Then
            Return 1
        ElseIf i1 = 0 And Me.Contains(line.SPoint) = True Then
            If i2 = 0 Then Return 2
            Return 1
        ElseIf i2 = 0 And Me.Contains(line.EPoint) = True Then
            If i1 = 0 Then Return 2
            Return 1
        ElseIf i3 = 0 And line.Contains(Me.SPoint) = True Then
            If i4 = 0 Then Return 2
            Return 1
        ElseIf i4 = 0 And line.Contains(Me.EPoint) = True Then
            If i3 = 0 Then Return 2
            Return 1
        End If
        Return 0
    End Function
    ''' <summary>
    ''' 线段与矩形相交：端点在矩形内，或与矩形某条边相交
    ''' </summary>
    Public Function isIntersect(ByVal rect As RectangleF) As Boolean
        ' A segment lying wholly inside the rectangle crosses no edge, so it is caught here.
        ' RectangleF.Contains excludes the right and bottom edges; endpoints lying on those edges
        ' are then caught by the edge tests.
        If rect.Contains(SPoint) Or rect.Contains(EPoint) Then Return True
        ' The four edges, in order: top, right, bottom, left.
        Dim edges() As X_LineF = {New X_LineF(rect.Left, rect.Top, rect.Right, rect.Top), New X_LineF(rect.Right, rect.Top, rect.Right, rect.Bottom),
                                  New X_LineF(rect.Right, rect.Bottom, rect.Left, rect.Bottom), New X_LineF(rect.Left, rect.Bottom, rect.Left, rect.Top)}
        ' Copied into a local because a lambda inside a structure cannot refer to Me.
        Dim line As X_LineF = Me
        Return edges.Any(Function(edge) line.isIntersect(edge) <> 0)
    End Function
    ''' <summary>
    ''' 求2条线交点
    ''' </summary>
    Public Function IntersectPt(ByVal line As X_LineF) As PointF
        ' This intersects the infinite lines, not the segments, so use isIntersect first when the
        ' segments themselves must touch. A vertical line supplies x directly to the other line's
        ' equation.
        Dim pt As New PointF
        If Me.X1 = Me.X2 Then  '竖直
            pt.X = Me.X1
            pt.Y = line.K * (pt.X - line.X1) + line.Y1
        ElseIf line.X1 = line.X2 Then '水平
            pt.X = line.X1
            pt.Y = Me.K * (pt.X - Me.X1) + Me.Y1
        ElseIf (line.X1 <> line.X2 And Me.X1 <> Me.X2) Then
            ' Solves Y1 + K1(x - X1) = line.Y1 + K2(x - line.X1) for x. For example, (0,0)-(1,1)
            ' and (0,2)-(2,0) give x = (2 - 0 + 0 - 0) / (1 - (-1)) = 1, so y = 1.
            pt.X = (line.Y1 - Me.Y1 + Me.K * Me.X1 - line.K * line.X1) / (Me.K - line.K)
            pt.Y = Me.K * (pt.X - Me.X1) + Me.Y1
        End If
        Return pt
    End Function

    ''' <summary>
    ''' 求线段长度
    ''' </summary>
    Public ReadOnly Property Length() As Single
        Get
            ' Euclidean distance between the endpoints. Offset, isMerge and Pickup callers use the
            ' GetLength form.
            Return GetLength()
        End Get
    End Property
    Public Function GetLength() As Single
        Return Math.Sqrt(Math.Pow(Math.Abs(Me.X1 - Me.X2), 2) + Math.Pow(Math.Abs(Me.Y1 - Me.Y2), 2))
    End Function

    ''' <summary>
    ''' 求直线上任意一点最近点坐标
    ''' </summary>
    Public Function RecentlyPt(ByVal pt As PointF) As PointF
        ' Returns the foot of the perpendicular from pt onto the infinite line, so it can lie
        ' beyond either endpoint.
        Dim x, y As Single
        If Me.X1 = Me.X2 Then
            x = Me.X1
            y = pt.Y
        ElseIf Me.Y1 = Me.Y2 Then
            x = pt.X
            y = Me.Y1
        Else
            ' Projection onto y = K(x - X1) + Y1. For example, line (0,0)-(1,1) with K = 1 and pt
            ' (2,0) gives x = (0 + 0 + 2) / 2 = 1 and y = 1.
            x = (Math.Pow(K, 2) * Me.X1 + Me.K * (pt.Y - Me.Y1) + pt.X) / (Math.Pow(K, 2) + 1)
            y = Me.K * (x - Me.X1) + Me.Y1
        End If
        Dim p As New PointF(x, y)
        Return p
    End Function

    ''' <summary>
    ''' 线的角度
    ''' </summary>
    Public ReadOnly Property Angle() As Double
        Get
            Dim Rad As Single
            ' atan(|dy|/|dx|) gives the first-quadrant angle, and the sign tests map it to 0 to 2π
            ' counterclockwise in y-up axes. For example, (0,0)-(-1,-1) gives π/4, then the third
            ' branch gives 5π/4. A leftward horizontal line gives π.
            Dim dx As Double = Math.Abs(Me.X2 - Me.X1)
            ' A vertical line gets a tiny dx, so atan comes out near π/2, giving about π/2 upward
            ' or 3π/2 downward. A zero-length line gives 0.
            If Me.X2 = Me.X1 Then dx = 1 / 100000000
            Dim tan As Double = Math.Abs(Me.Y2 - Me.Y1) / dx
            Dim atan As Double = Math.Atan(tan)
            Rad = atan
            If Me.X2 >= Me.X1 And Me.Y2 >= Me.Y1 Then '第1项
                Rad = atan
            ElseIf Me.X2 <= Me.X1 And Me.Y2 >= Me.Y1 Then '第2项
                Rad = Math.PI - atan
            ElseIf Me.X2 <= Me.X1 And Me.Y2 <= Me.Y1 Then '第3项
                Rad = Math.PI + atan
            ElseIf Me.X2 >= Me.X1 And Me.Y2 <= Me.Y1 Then '第四项
                Rad = Math.PI * 2 - atan
            End If
            Return Rad
        End Get
    End Property


End Structure

''' <summary>
''' DxdLine结构
''' </summary>
<Serializable()> _
Public Structure X_LineD
    ''' <summary>
    ''' Same endpoint layout as X_LineF in Double. Points go in and out as arrays with [0] = x and
    ''' [1] = y.
    ''' </summary>
    Public X1, Y1, X2, Y2 As Double

    ''' <summary>
    ''' 初始化线
    ''' </summary>
    ''' <param name="pt1">第一个点</param>
    ''' <param name="pt2">第二个点</param>
    Public Sub New(ByVal pt1 As Object, ByVal pt2 As Object)
        ' Late-bound indexing: pt1 and pt2 can be any indexable object with at least two numeric
        ' entries, such as CAD coordinate arrays. This relies on Option Strict Off and fails at
        ' run time otherwise.
        Me.X1 = pt1(0) : Me.Y1 = pt1(1)
        Me.X2 = pt2(0) : Me.Y2 = pt2(1)
    End Sub
    Public Sub New(ByVal nx1 As Double, ByVal ny1 As Double, ByVal nx2 As Double, ByVal ny2 As Double)
        Me.X1 = nx1 : Me.Y1 = ny1
        Me.X2 = nx2 : Me.Y2 = ny2
    End Sub
    Public Sub New(ByVal L As Object)
        ' L is read late-bound and must expose SPoint and EPoint that index like arrays, as
        ' another X_LineD does.
        Dim pt1 As Object = L.SPoint
        Dim pt2 As Object = L.EPoint
        Me.X1 = pt1(0) : Me.Y1 = pt1(1)
        Me.X2 = pt2(0) : Me.Y2 = pt2(1)
    End Sub
    ''' <summary>
    ''' 起点
    ''' </summary>
    Public Property SPoint() As Double()
        Get
            ' Each getter returns a new array, so writing into it leaves the line unchanged;
            ' assign a whole array to change the endpoint.
            Dim d(1) As Double
            d(0) = Me.X1 : d(1) = Me.Y1
            Return d
        End Get
        Set(ByVal value() As Double)
            ' Only indexes 0 and 1 are read, so a 3-element CAD point is accepted and its z is
            ' dropped.
            Me.X1 = value(0)
            Me.Y1 = value(1)
        End Set
    End Property
    ''' <summary>
    ''' 终点
    ''' </summary>
    Public Property EPoint() As Double()
        Get
            Dim d(1) As Double
            d(0) = Me.X2 : d(1) = Me.Y2
            Return d
        End Get
        Set(ByVal value() As Double)
            Me.X2 = value(0)
            Me.Y2 = value(1)
        End Set
    End Property

    ''' <summary>
    ''' 向左上角方向移动
    ''' </summary>
    ''' <param name="X">向左为正</param>
    ''' <param name="Y">向上为正</param>
    Public Sub Move(ByVal x As Double, ByVal y As Double)
        ' Adds x and y to both endpoints, shifting the line without changing its length or
        ' direction.
        Me.X1 = Me.X1 + x
        Me.Y1 = Me.Y1 + y
        Me.X2 = Me.X2 + x
        Me.Y2 = Me.Y2 + y
    End Sub

    ''' <summary>
    ''' 线的长度
    ''' </summary>
    Public ReadOnly Property Length() As Double
        Get
            Return Math.Sqrt(Math.Pow(Math.Abs(Me.X1 - Me.X2), 2) + Math.Pow(Math.Abs(Me.Y1 - Me.Y2), 2))
        End Get
    End Property
    ''' <summary>
    ''' XY变化大 1 XY变化X大 0 XY变化Y大 -1
    ''' </summary>
    Public ReadOnly Property isXY() As Integer
        Get
            Dim dx As Single = Math.Abs(Me.X1 - Me.X2)
            Dim dy As Single = Math.Abs(Me.Y1 - Me.Y2)
            If dx > dy Then Return 1
            If dx < dy Then Return -1
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' 线的中点
    ''' </summary>
    Public ReadOnly Property Middle() As Double()
        Get
            Dim dir(1) As Double
            dir(0) = Me.X1 + (Me.X2 - Me.X1) / 2
            dir(1) = Me.Y1 + (Me.Y2 - Me.Y1) / 2
            Return dir
        End Get
    End Property

    ''' <summary>
    ''' 获取最大的点
    ''' </summary>
    Public ReadOnly Property MaxPoint() As Double()
        Get
            Dim dx As Double = Math.Max(Me.X1, Me.X2)
            Dim dy As Double = Math.Max(Me.Y1, Me.Y2)
            Dim Pt(1) As Double
            Pt(0) = dx : Pt(1) = dy
            Return Pt
        End Get
    End Property
    ''' <summary>
    ''' 获取最小的点
    ''' </summary>
    Public ReadOnly Property MinPoint() As Double()
        Get
            Dim dx As Double = Math.Min(Me.X1, Me.X2)
            Dim dy As Double = Math.Min(Me.Y1, Me.Y2)
            Dim Pt(1) As Double
            Pt(0) = dx : Pt(1) = dy
            Return Pt
        End Get
    End Property
    ''' <summary>
    ''' 斜率
    ''' </summary>
    Public ReadOnly Property K() As Double
        Get
            ' Unlike X_LineF.K, a vertical line reports 0 here, the same value a horizontal line
            ' gives. That is why the methods below test X1 = X2 rather than K.
            If Me.X2 = Me.X1 Then Return 0
            Return (Me.Y2 - Me.Y1) / (Me.X2 - Me.X1)
        End Get
    End Property
    ''' <summary>
    ''' 2条线的交点坐标
    ''' </summary>
    Public Function IntersectPt(ByVal line As X_LineD) As Double()
        ' Same branches as X_LineF.IntersectPt in Double. Because line.K is 0 for a vertical line,
        ' the second branch takes x from line.X1 directly.
        Dim x, y As Double
        x = 0 : y = 0
        If Me.X1 = Me.X2 Then  '竖直
            x = Me.X1
            y = line.K * (x - line.X1) + line.Y1
        ElseIf line.X1 = line.X2 Then '水平
            x = line.X1
            y = Me.K * (x - Me.X1) + Me.Y1
        ElseIf (line.X1 <> line.X2 And Me.X1 <> Me.X2) Then
            x = (line.Y1 - Me.Y1 + Me.K * Me.X1 - line.K * line.X1) / (Me.K - line.K)
            y = Me.K * (x - Me.X1) + Me.Y1
        End If
        Dim dir(1) As Double
        dir(0) = x : dir(1) = y
        Return dir
    End Function
    ''' <summary>
    ''' 求Pt在线行的右(1)、共线及线段上(0)、左(-1)
    ''' </summary>
    Public Function CrossProduct(ByVal Pt() As Double) As Integer
        ' Same cross-product sign as X_LineF.CrossProduct, but c is held as Single, so the sign is
        ' read after narrowing.
        Dim c As Single = (Pt(0) - Me.X1) * (Me.Y2 - Me.Y1) - (Me.X2 - Me.X1) * (Pt(1) - Me.Y1)
        If c > 0 Then
            Return 1
        ElseIf c < 0 Then
            Return -1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' 是否包含在线段上
    ''' </summary>
    Public Function Contains(ByVal Pt() As Double) As Boolean
        If Pt(0) >= Math.Min(Me.X1, Me.X2) And Pt(0) <= Math.Max(Me.X1, Me.X2) And Pt(1) >= Math.Min(Me.Y1, Me.Y2) And Pt(1) <= Math.Max(Me.Y1, Me.Y2) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' 是否相交 1-相交 2-端点相交 0-不相交
    ''' </summary>
    Public Function isIntersect(ByVal line As X_LineD) As Integer
        ' Same tests as X_LineF.isIntersect with different codes: 1 is a proper crossing, 2 is an
        ' endpoint of one segment lying on the other, and 3 is both endpoints of one segment on
        ' the other's line, i.e. collinear.
        Dim i1 As Integer = Me.CrossProduct(line.SPoint)
        Dim i2 As Integer = Me.CrossProduct(line.EPoint)
        Dim i3 As Integer = line.CrossProduct(Me.SPoint)
        Dim i4 As Integer = line.CrossProduct(Me.EPoint)

        If (i1 > 0 And i2 < 0 Or i1 < 0 And i2 > 0) And (i3 > 0 And i4 < 0 Or i3 < 0 And i4 > 0) Then
            Return 1
        ElseIf i1 = 0 And Me.Contains(line.SPoint) = True Then
            If i2 = 0 Then Return 3
            Return 2
        ElseIf i2 = 0 And Me.Contains(line.EPoint) = True Then
            If i1 = 0 Then Return 3
            Return 2
        ElseIf i3 = 0 And line.Contains(Me.SPoint) = True Then
            If i4 = 0 Then Return 3
            Return 2
        ElseIf i4 = 0 And line.Contains(Me.EPoint) = True Then
            If i3 = 0 Then Return 3
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 求直线上任意一点最近点坐标
    ''' </summary>
    Public Function RecentlyPt(ByVal pt As Double()) As Double()
        ' Same perpendicular-foot projection as X_LineF.RecentlyPt, computed in Double.
        Dim x, y As Double
        If Me.X1 = Me.X2 Then
            x = Me.X1
            y = pt(1)
        ElseIf Me.Y1 = Me.Y2 Then
            x = pt(0)
            y = Me.Y1
        Else
            x = (Math.Pow(K, 2) * Me.X1 + Me.K * (pt(1) - Me.Y1) + pt(0)) / (Math.Pow(K, 2) + 1)
            y = Me.K * (x - Me.X1) + Me.Y1
        End If
       
        Dim p(1) As Double
        p(0) = x : p(1) = y
        Return p
    End Function

    ''' <summary>
    ''' 判断点是否在线上
    ''' </summary>
    Public Function isAbove(ByVal Pt() As Double) As Boolean
        If CrossProduct(Pt) = 0 And Contains(Pt) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' 线的角度
    ''' </summary>
    Public ReadOnly Property Angle() As Double
        Get
            Dim Rad As Single
            ' Same quadrant mapping as X_LineF.Angle. Rad is declared Single, so the returned
            ' Double carries only Single precision.
            Dim dx As Double = Math.Abs(Me.X2 - Me.X1)
            If Me.X2 = Me.X1 Then dx = 1 / 100000000
            Dim tan As Double = Math.Abs(Me.Y2 - Me.Y1) / dx
            Dim atan As Double = Math.Atan(tan)
            Rad = atan
            If Me.X2 >= Me.X1 And Me.Y2 >= Me.Y1 Then '第1项
                Rad = atan
            ElseIf Me.X2 <= Me.X1 And Me.Y2 >= Me.Y1 Then '第2项
                Rad = Math.PI - atan
            ElseIf Me.X2 <= Me.X1 And Me.Y2 <= Me.Y1 Then '第3项
                Rad = Math.PI + atan
            ElseIf Me.X2 >= Me.X1 And Me.Y2 <= Me.Y1 Then '第四项
                Rad = Math.PI * 2 - atan
            End If
            Return Rad
        End Get
    End Property
End Structure
