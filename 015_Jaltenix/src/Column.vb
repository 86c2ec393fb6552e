' Collects geometry from an AutoCAD drawing inside a user-picked boundary and stores it, scaled by
' Zom, in shared lists. Surround gathers picked points, turns them into boundary segments in
' LineS, then selects entities with the picked polygon and hands the selection to Extraction.
' Extraction sorts entities by type. Lines go to XLineS, while polylines and arcs go through
' CPolyline, which either keeps a short two-vertex polyline as a point in GPointS via AddGPot or
' wraps the entity as a Column_Polyline. The shared lists are never cleared here, so repeated runs
' accumulate.
Imports MappingCAD

Public Class Column
    ''' <summary>
    ''' Scale factor applied to coordinates read from the drawing; the picked coordinates passed to
    ''' the selection stay unscaled.
    ''' </summary>
    Public Shared Zom As Single = 1

    Public Sub New()

    End Sub

    Public Shared GPointS As New List(Of GPoint)
    Public Shared LineS As New List(Of X_LineD)
    Public Shared XLineS As New List(Of X_LineD)
    Public Shared PolylineS As New List(Of Column_Polyline)
    ''' <summary>
    ''' Adds Pt only when it lies at least 30 units from every stored point, and returns whether it
    ''' was added. With an empty list the point is always added. Example: with (0,0) stored, (20,10)
    ''' is about 22.4 away and is rejected.
    ''' </summary>
    Public Shared Function AddGPot(ByVal Pt As PointF) As Boolean
        Dim Acc As Boolean = True
        For i As Integer = 0 To GPointS.Count - 1
            Dim l As New X_Line(Pt, GPointS(i).Point)
            If l.Length < 30 Then                               '距离小于开口距离则返回不添加
                Acc = False
                Exit For
            End If
        Next

        If Acc Then
            GPointS.Add(New GPoint(Pt))            '添加角点集合
        End If
        Return Acc
    End Function

    Public Shared Sub CPolyline(ByVal PL)

        Dim P As Object = PL.Coordinates
        Dim UB As Integer = UBound(P)
        ' UB of 3 means four values, a two-vertex 2D polyline. If its scaled length is at most 30,
        ' only its midpoint is kept, subject to AddGPot's spacing rule; a longer one is dropped.
        ' Every other entity becomes a Column_Polyline.
        If UB = 3 Then
            Dim L As New X_Line(P(0) * Zom, P(1) * Zom, P(2) * Zom, P(3) * Zom)
            If L.Length <= 30 Then
                Dim t As PointF = L.Middle
                AddGPot(t)
            End If
        Else
            PolylineS.Add(New Column_Polyline(PL))
        End If

    End Sub

    Public Shared Sub Surround()
        Dim b As Boolean = AutoCADopen.连接CAD
        If b Then
            Try
                ' Any error while clearing is ignored so picking can still start.
                AutoCADopen.AcadDet.Utility("Select Object").Clear()    '清空选择
            Catch

            End Try
            Dim sPoint
            Dim pList As New List(Of Double)
            ' Each picked point appends its three values, x, y and z. Picking continues from the
            ' last point until GetPoint returns Nothing.
            sPoint = AutoCADopen.GetPoint("请拾取第一点:")
            If sPoint Is Nothing Then Exit Sub
            pList.AddRange(sPoint)
            Do While Not sPoint Is Nothing
                sPoint = AutoCADopen.GetPoint(sPoint, "")
                If Not sPoint Is Nothing Then
                    pList.AddRange(sPoint)
                End If
            Loop

            ' Fewer than six values means fewer than two points.
            If pList.Count < 6 Then Exit Sub

            ' Two points are read as opposite corners and expanded into five corners that close
            ' the rectangle. Example: picks (10,20) and (0,5) give
            ' (0,5),(0,20),(10,20),(10,5),(0,5).
            If pList.Count = 6 Then                             '选择类型为对角矩形则获取另外两点
                ' A pair sharing an x or y would give a zero-width rectangle, so the command ends.
                If pList(0) = pList(3) Or pList(1) = pList(4) Then Exit Sub
                Dim mX, mY, nX, nY As Double
                mX = Math.Min(pList(0), pList(3))
                mY = Math.Min(pList(1), pList(4))
                nX = Math.Max(pList(0), pList(3))
                nY = Math.Max(pList(1), pList(4))
                pList.Clear()
                pList.AddRange({mX, mY, 0, mX, nY, 0, nX, nY, 0, nX, mY, 0, mX, mY, 0})
            End If


            Dim LX As X_LineD
            ' Each point after the first yields a scaled segment from the previous point; i-3 and
            ' i-2 are the previous x and y.
            For i As Integer = 0 To pList.Count - 1 Step 3
                If Not i = 0 Then
                    LineS.Add(New X_LineD(pList(i - 3) * Zom, pList(i - 2) * Zom, pList(i) * Zom, pList(i + 1) * Zom))
                End If
            Next

            ' If the last segment's end lies more than 50 scaled units from the first segment's
            ' start, a closing segment is appended. The rectangle case already ends where it
            ' began, so nothing is added.
            LX = LineS(LineS.Count - 1)
            Dim P1X() As Double = LX.EPoint
            LX = LineS(0)
            Dim P1Y() As Double = LX.SPoint
            Dim L1 As New X_Line(P1X, P1Y)
            If L1.Length > 50 Then
                LineS.Add(New X_LineD(P1Y(0), P1Y(1), P1X(0), P1X(1)))
            End If


            Dim SST As Object
            SST = AutoCADopen.AcadDet.Utility.GetEntity("Select Object")
            ' The flattened, unscaled x,y,z list is passed as the selection polygon.
            SST.Select(6, pList.ToArray)
            If SST.Count = 0 Then Exit Sub

            Extraction(SST)
        End If
    End Sub

    Public Shared Sub Extraction(ByRef SST)

        ' Entities are dispatched by AutoCAD entity name; kinds not listed are ignored.
        For i As Integer = 0 To SST.Count - 1
            Select Case SST.Item(i).EntityName
                Case "AcDbLine"
                    Dim A As Object = SST.Item(i).StartPoint
                    Dim B As Object = SST.Item(i).EndPoint
                    Dim L As New X_LineD(A(0) * Zom, A(1) * Zom, B(0) * Zom, B(1) * Zom)
                    XLineS.Add(L)
                Case "AcDbPolyline"
                    CPolyline(SST.Item(i))
                Case "AcDbArc"
                    CPolyline(SST.Item(i))
                Case "AcDb2dPolyline"
                    CPolyline(SST.Item(i))
                Case "AcDbText"
                    Dim S As String = SST.Item(i).tExtstring
                Case Else

            End Select
        Next
        If LineS.Count = 0 Then Exit Sub

    End Sub

End Class

''' <summary>
''' Holds a polyline's vertices as scaled x,y arrays, with its layer and the start width of its
''' first segment.
''' </summary>
Public Structure Column_Polyline
    Dim Pts As List(Of Double())
    Dim Width As Double
    Dim Layer As String
    Public Sub New(ByVal PL)

        Pts = New List(Of Double())

        Dim P As Object = PL.Coordinates
        Dim UB As Integer = UBound(P)


        Select Case PL.EntityName
            Case "AcDbPolyline"
                ' Lightweight polylines store x,y pairs, so the step is 2. The other kinds store
                ' x,y,z triples, and z is dropped.
                For i As Integer = 0 To UB Step 2

                    Dim ST(1) As Double
                    ST(0) = P(i) * Column.Zom
                    ST(1) = P(i + 1) * Column.Zom
                    Pts.Add(ST)

                Next
            Case "AcDbArc", "AcDb2dPolyline"
                For i As Integer = 0 To UB Step 3

                    Dim ST(1) As Double
                    ST(0) = P(i) * Column.Zom
                    ST(1) = P(i + 1) * Column.Zom
                    Pts.Add(ST)

                Next
        End Select

        Layer = PL.Layer
        Dim SW As Double
        Dim EW As Double
        PL.GetWidth(0, SW, EW)
        Width = SW

        ' A closed entity gets its first vertex appended only when the last vertex is more than 5
        ' units away, so a shape that already repeats its start is not doubled.
        If PL.Closed Then
            Dim P1 As Double() = Pts(0)
            Dim P2 As Double() = Pts(Pts.Count - 1)
            Dim CL As New X_LineD(P1, P2)
            If CL.Length > 5 Then
                Pts.Add(P1)
            End If
        End If

    End Sub
End Structure

''' <summary>
''' A 2D segment from (X1,Y1) to (X2,Y2), stored as a value type.
''' </summary>
<Serializable()> _
Public Structure X_LineD
    Dim X1 As Double                         '直线起点的X坐标
    Dim Y1 As Double                         '直线起点的Y坐标
    Dim X2 As Double                         '直线尾点的X坐标
    Dim Y2 As Double                         '直线尾点的Y坐标
    Public Sub New(ByVal pt1() As Double, ByVal pt2() As Double)
        X1 = pt1(0)
        Y1 = pt1(1)
        X2 = pt2(0)
        Y2 = pt2(1)
    End Sub

    Public Sub New(ByVal nX1 As Double, ByVal nY1 As Double, ByVal nX2 As Double, ByVal nY2 As Double)
        X1 = nX1
        Y1 = nY1
        X2 = nX2
        Y2 = nY2
    End Sub
    Public Property SPoint() As Double()
        Get
            ' Get returns a fresh array, so changing its elements leaves the segment unchanged;
            ' assign the property to move the point.
            Return New Double() {X1, Y1}
        End Get
        Set(ByVal Value() As Double)
            X1 = Value(0)
            Y1 = Value(1)
        End Set
    End Property
    Public Property EPoint() As Double()
        Get
            Return New Double() {X2, Y2}
        End Get
        Set(ByVal Value() As Double)
            X2 = Value(0)
            Y2 = Value(1)
        End Set
    End Property
    '平移直线x,y长度
    Public Sub Offset(ByVal x As Double, ByVal y As Double)
        ' Because X_LineD is a structure, calling Offset on an element read from a List changes
        ' only that copy.
        X1 += x
        Y1 += y
        X2 += x
        Y2 += y
    End Sub

    '得到直线长度
    Public ReadOnly Property Length() As Double
        Get
            Return Math.Sqrt(Math.Pow(Math.Abs(X1 - X2), 2) + Math.Pow(Math.Abs(Y1 - Y2), 2))
        End Get
    End Property

    '直线是否与另一直线平行
    Public Function isParallel(ByVal L As X_Line) As Boolean
        Dim R As Boolean = False
        ' Vertical and horizontal cases are tested before slopes, so K is not used for a vertical
        ' line here. Slopes are compared with exact equality.
        If Me.X1 = Me.X2 Then
            If L.X1 = L.X2 Then R = True '如果另一直线起点终点的X坐标与输入直线相同，则平行
        ElseIf Me.Y1 = Me.Y2 Then
            If L.Y1 = L.Y2 Then R = True '如果另一直线起点终点的Y坐标与输入直线相同，则平行
        ElseIf Me.K = L.K Then
            R = True '如果斜率与另一直线斜率相同，则平行
        End If
        Return R
    End Function
    '直线中点
    Public ReadOnly Property Middle() As Double()
        Get
            Return New Double() {(X1 + X2) / 2, (Y1 + Y2) / 2}
        End Get
    End Property
    '斜率
    Public ReadOnly Property K() As Double
        Get
            ' Double division does not throw: a vertical line gives positive or negative infinity,
            ' and a zero-length line gives NaN.
            Return (Y2 - Y1) / (X2 - X1)
        End Get
    End Property

End Structure
