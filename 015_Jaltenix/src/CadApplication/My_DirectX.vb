Namespace Global.My_DirectX
    ''' <summary>空间点（筏板、集水坑的坡面计算）</summary>
    <Serializable()>
    Public Structure Point3
        Public X, Y, Z As Single
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Structure

    ''' <summary>空间线段 SPoint-EPoint</summary>
    <Serializable()>
    Public Class Line3
        Public SPoint, EPoint As Point3
        Public Sub New(ByVal p1 As Point3, ByVal p2 As Point3)
            SPoint = p1 : EPoint = p2
        End Sub
        Public Sub New(ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single)
            Me.New(New Point3(x1, y1, z1), New Point3(x2, y2, z2))
        End Sub
        Public ReadOnly Property Length As Single
            Get
                ' Euclidean length in 3D, worked in Double and narrowed to Single on return.
                Return Math.Sqrt((EPoint.X - SPoint.X) ^ 2 + (EPoint.Y - SPoint.Y) ^ 2 + (EPoint.Z - SPoint.Z) ^ 2)
            End Get
        End Property
    End Class

    ''' <summary>过三点的平面：法向 N（(p2-p1)×(p3-p1)），N·P = D</summary>
    <Serializable()>
    Public Class Plane
        Private NX, NY, NZ, D As Double
        Public Sub New(ByVal p1 As Point3, ByVal p2 As Point3, ByVal p3 As Point3)
            Dim ax = p2.X - p1.X, ay = p2.Y - p1.Y, az = p2.Z - p1.Z, bx = p3.X - p1.X, by = p3.Y - p1.Y, bz = p3.Z - p1.Z
            ' N is the cross product a × b of the two edge vectors from p1; for three collinear or
            ' coincident points N is zero and no plane is defined.
            NX = ay * bz - az * by : NY = az * bx - ax * bz : NZ = ax * by - ay * bx
            D = NX * p1.X + NY * p1.Y + NZ * p1.Z
        End Sub
        '点到平面的距离
        Public Function Length(ByVal p As Point3) As Single
            ' Dividing |N·p − D| by |N| makes up for the unnormalised normal; with p1 = (0,0,0),
            ' p2 = (1,0,0), p3 = (0,1,0) we get N = (0,0,1) and D = 0, so p = (5,5,3) gives 3.
            Return Math.Abs(NX * p.X + NY * p.Y + NZ * p.Z - D) / Math.Sqrt(NX * NX + NY * NY + NZ * NZ)
        End Function
        '线（两端延长）与平面的交点；平行时 Nothing
        Public Function InPoint(ByVal L As Line3) As Point3?
            Dim dx = L.EPoint.X - L.SPoint.X, dy = L.EPoint.Y - L.SPoint.Y, dz = L.EPoint.Z - L.SPoint.Z
            ' k is N·(EPoint − SPoint); when it is near zero the line runs parallel to the plane
            ' or has zero length, and Nothing is returned.
            Dim k = NX * dx + NY * dy + NZ * dz
            If Math.Abs(k) < 0.000000001 Then Return Nothing
            ' t places the point with SPoint at 0 and EPoint at 1 and is not clamped; line
            ' (0,0,5)-(0,0,1) against plane z = 0 gives k = -4, t = -5 / -4 = 1.25, point (0,0,0).
            Dim t = (D - NX * L.SPoint.X - NY * L.SPoint.Y - NZ * L.SPoint.Z) / k
            Return New Point3(L.SPoint.X + t * dx, L.SPoint.Y + t * dy, L.SPoint.Z + t * dz)
        End Function
    End Class
End Namespace
