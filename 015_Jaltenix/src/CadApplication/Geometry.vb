Imports System.Drawing
Namespace Global.CadApplication
    ''' <summary>
    ''' 几何计算：线段的函数交给 Chameleon.X_LineF（即 X_Line），这里只补两点距离和按线段调用的写法。
    ''' </summary>
    Public Module Geometry
        ''' <summary>
        ''' Straight-line distance by Pythagoras, worked in Double by Math.Sqrt and narrowed to
        ''' Single on return; for example (0,0) to (3,4) gives Sqrt(9 + 16) = 5.
        ''' </summary>
        Public Function GetLength(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
            Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
        End Function
        Public Function GetLength(ByVal p1 As PointF, ByVal p2 As PointF) As Single
            Return GetLength(p1.X, p1.Y, p2.X, p2.Y)
        End Function
        ''' <summary>
        ''' GetLeng and Distance below are further names for the same distance; Distance is an
        ''' extension method, so it can also be written p1.Distance(p2).
        ''' </summary>
        Public Function GetLeng(ByVal p1 As PointF, ByVal p2 As PointF) As Single
            Return GetLength(p1, p2)
        End Function
        <System.Runtime.CompilerServices.Extension()>
        Public Function Distance(ByVal p1 As PointF, ByVal p2 As PointF) As Single
            Return GetLength(p1, p2)
        End Function
        '点在线段上
        Public Function isAbove(ByVal L As X_Line, ByVal pt As PointF) As Boolean
            ' This and the line functions after it only forward to the X_Line method of the same
            ' name, so each result is whatever X_Line returns.
            Return L.isAbove(pt)
        End Function
        '点在线段的外框内
        Public Function Contains(ByVal L As X_Line, ByVal pt As PointF) As Boolean
            Return L.Contains(pt)
        End Function
        '点在线的右(1)、线上(0)、左(-1)
        Public Function CrossProduct(ByVal L As X_Line, ByVal pt As PointF) As Integer
            Return L.CrossProduct(pt)
        End Function
        ''' <summary>
        ''' Calls the same L.CrossProduct as CrossProduct above, so the two always return the same
        ''' value.
        ''' </summary>
        Public Function CrossProduct2(ByVal L As X_Line, ByVal pt As PointF) As Integer
            Return L.CrossProduct(pt)
        End Function
        Public Function RecentlyPt(ByVal L As X_Line, ByVal pt As PointF) As PointF
            Return L.RecentlyPt(pt)
        End Function
        Public Function IntersectPt(ByVal L1 As X_Line, ByVal L2 As X_Line) As PointF
            Return L1.IntersectPt(L2)
        End Function
        '1-相交 2-共线相交 0-不相交
        Public Function isIntersect(ByVal L1 As X_Line, ByVal L2 As X_Line) As Integer
            Return L1.isIntersect(L2)
        End Function
        '两段交叉（不算共线）
        Public Function isIntersect2(ByVal L1 As X_Line, ByVal L2 As X_Line) As Boolean
            ' True only when isIntersect returns 1; the collinear result 2 and the no-intersection
            ' result 0 both give False.
            Return L1.isIntersect(L2) = 1
        End Function
        Public Function isIntersect(ByVal L As X_Line, ByVal rect As RectangleF) As Boolean
            Return L.isIntersect(rect)
        End Function
    End Module

    ''' <summary>外框：由最小、最大角点给出的矩形</summary>
    <Serializable()>
    Public Structure X_Box
        ''' <summary>
        ''' The constructor stores the corners as given without reordering them, so Width and Height
        ''' can be negative; New X_Box(10, 0, 4, 5).Width is 4 - 10 = -6.
        ''' </summary>
        Public Xmin, Ymin, Xmax, Ymax As Single
        Public Sub New(ByVal nXmin As Single, ByVal nYmin As Single, ByVal nXmax As Single, ByVal nYmax As Single)
            Xmin = nXmin : Ymin = nYmin : Xmax = nXmax : Ymax = nYmax
        End Sub
        Public ReadOnly Property Width As Single
            Get
                Return Xmax - Xmin
            End Get
        End Property
        Public ReadOnly Property Height As Single
            Get
                Return Ymax - Ymin
            End Get
        End Property
    End Structure
End Namespace
