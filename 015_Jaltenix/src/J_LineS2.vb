' Models an open or closed polyline whose vertices are C_PointF shapes held in the inherited
' Controls list, and also a small two-point shape. Vertices come from a flat coordinate array or
' from Add calls. LineS turns them into X_Line segments, adding a last-to-first segment when
' Closed is set, and the hit tests, midpoint snap and intersection queries all walk that segment
' list. Drawing scales vertices through PointArray and picks pens by the Show mode, while Lisp and
' Hatch_Lisp turn the same vertices into LISP command text shifted by an offset. JiaJing keeps two
' point slots plus a BiaoZhuSB.Gjing value.
Imports System.Xml.Serialization
Imports CadApplication.CADDraw
<Serializable()> Public Class J_LineS2
    Inherits BaseShape
    Public Property Closed As Boolean
    ''' <summary>
    ''' Indexes Controls directly, so i must run from 0 to Count-1.
    ''' </summary>
    Default Public ReadOnly Property PointS(ByVal i As Int32) As C_PointF
        Get
            Return Controls(i)
        End Get
    End Property
    Public ReadOnly Property Count() As Int32
        Get
            Return Controls.Count
        End Get
    End Property
    Sub New()
        MyBase.New()
        Controls = New List(Of BaseShape)
    End Sub
''' <summary>
''' Reads p as x,y pairs: with UBound 5 (six numbers) the loop runs i = 0 to 2 and adds (p0,p1),
''' (p2,p3), (p4,p5). Non-arrays, or arrays with UBound 3 or less, leave the shape empty.
''' </summary>
Sub New(ByVal p)
        MyBase.New()
        Controls = New List(Of BaseShape)
        If IsArray(p) Then
            If p.GetUpperBound(0) > 3 Then
                Dim i As Int32
                For i = 0 To (UBound(p) - 1) / 2
                    Me.Add(p(i * 2), p(i * 2 + 1))
                Next
                ' The ring test runs only when UBound is above 5. If the last vertex lies within 5
                ' units of the first on both X and Y, the shape is marked Closed and the duplicate
                ' end vertex is dropped, so LineS supplies the closing edge instead.
                If p.GetUpperBound(0) > 5 Then
                    If Math.Abs(Me.PointS(0).X - Me.PointS(Controls.Count - 1).X) < 5 And Math.Abs(Me.PointS(0).Y - Me.PointS(Controls.Count - 1).Y) < 5 Then
                        Me.Closed = True
                        Controls.RemoveAt(Controls.Count - 1)
                    End If
                End If
            End If
        End If
    End Sub
    Sub Add(ByVal X As Single, ByVal Y As Single)
        Controls.Add(New C_PointF(X, Y))
    End Sub
    Sub Add(ByVal Pt As PointF)
        Add(Pt.X, Pt.Y)
    End Sub
    ''' <summary>
    ''' Reflects each vertex B through the point D that RecentlyPt gives on L.Line, computing 2D -
    ''' B; for example B=(1,2) and D=(3,2) give (5,2). The vertices themselves are left unchanged.
    ''' </summary>
    Function Mirror(ByVal L As J_Line) As List(Of PointF)
        Dim Mirror_Ps As New List(Of PointF)
        For i As Int32 = 0 To Controls.Count - 1
            Dim Xiaob As X_Line = L.Line
            Dim D As PointF = Xiaob.RecentlyPt(Me(i).Point)
            Dim B As PointF = Me(i).Point
            Dim k As Single = D.X - B.X
            Dim j As Single = D.Y - B.Y
            k += D.X
            j += D.Y
            Mirror_Ps.Add(New PointF(k, j))
        Next
        Return Mirror_Ps
    End Function
    ''' <summary>顶点乘以 Z 的画布点</summary>
    Public ReadOnly Property PointArray(ByVal Z As Single) As PointF()
        Get
            Return Controls.OfType(Of C_PointF).Select(Function(p) New PointF(p.X * Z, p.Y * Z)).ToArray
        End Get
    End Property
    ''' <summary>
    ''' X and Y maxima are taken separately, so the result is a bounding-box corner and need not be
    ''' a vertex: points (0,5) and (4,1) give (4,5). An empty list makes Max throw.
    ''' </summary>
    Public ReadOnly Property MaxPoint As PointF
        Get
            Dim x As Single = Me.Controls.OfType(Of C_PointF).Max(Function(pt As C_PointF) pt.X)
            Dim y As Single = Me.Controls.OfType(Of C_PointF).Max(Function(pt As C_PointF) pt.Y)
            Return New PointF(x, y)
        End Get
    End Property
    Public ReadOnly Property MinPoint As PointF
        Get
            Dim x As Single = Me.Controls.OfType(Of C_PointF).Min(Function(pt As C_PointF) pt.X)
            Dim y As Single = Me.Controls.OfType(Of C_PointF).Min(Function(pt As C_PointF) pt.Y)
            Return New PointF(x, y)
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh list on each call: n vertices give n-1 segments, plus one last-to-first
    ''' segment when Closed, so a closed triangle yields 3. Fewer than two vertices give an empty
    ''' list.
    ''' </summary>
    Public ReadOnly Property LineS As List(Of X_Line)
        Get
            Dim ls As New List(Of X_Line)
            If (Controls.Count > 1) Then
                For I As Int32 = 0 To Controls.Count - 2
                    ls.Add(New X_Line(Me(I).Point, Me(I + 1).Point))
                Next
                If Me.Closed Then ls.Add(New X_Line(Me(Me.Controls.Count - 1).Point, Me(0).Point))
            End If
            Return ls
        End Get
    End Property
    ''' <summary>
    ''' Replaces each vertex with a new C_PointF rather than changing it, so references to the old
    ''' vertex objects keep their old coordinates; Move does the same.
    ''' </summary>
    Sub Offset(ByVal x As Single, ByVal y As Single)
        For i As Int32 = 0 To Controls.Count - 1
            Dim nx As Single = Me(i).X + x
            Dim ny As Single = Me(i).Y + y
            Controls(i) = New C_PointF(nx, ny)
        Next
    End Sub
    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
        For i As Int32 = 0 To Controls.Count - 1
            Dim nx As Single = Me(i).X + x
            Dim ny As Single = Me(i).Y + y
            Controls(i) = New C_PointF(nx, ny)
        Next
    End Sub
    ''' <summary>
    ''' Needs at least two vertices. DrawPolygon joins the last vertex back to the first, while
    ''' DrawLines leaves the figure open.
    ''' </summary>
    Sub Draw2(ByVal g As Graphics, ByVal zoom As Single, ByVal newPen As Pen)
        If Controls.Count > 1 Then
            If Closed Then
                g.DrawPolygon(newPen, PointArray(zoom))
            Else
                g.DrawLines(newPen, PointArray(zoom))
            End If
        End If
    End Sub
    Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Select Case Me.Show
            Case DisplayMode.Visible
                Using VisPen As New Pen(PenColor, Weight * zoom)
                    Draw2(g, zoom, VisPen)
                End Using
            ' NoMode draws nothing.
            Case DisplayMode.NoMode
            ' Draws the solid line first, then lays a black 1-pixel pen with dashes of 3 on and 3
            ' off over it; this dash pen's width does not follow zoom.
            Case DisplayMode.Hidden
                Dim SPen As New Pen(PenColor, Weight * zoom)
                SPen.DashStyle = Drawing2D.DashStyle.Solid
                Draw2(g, zoom, SPen)
                Dim hidPen As New Pen(Color.Black, 1)
                hidPen.DashStyle = Drawing2D.DashStyle.Custom
                hidPen.DashPattern = {3, 3}
                Draw2(g, zoom, hidPen)
                SPen.Dispose()
                hidPen.Dispose()
            Case DisplayMode.ShortShow '虚线折线
                Dim SPen As New Pen(PenColor, Weight * zoom)
                SPen.DashStyle = Drawing2D.DashStyle.Solid
                Draw2(g, zoom, SPen)
                ' Here the dashed overlay is half the line weight and scales with zoom.
                Dim hidPen As New Pen(Color.Black, Weight / 2 * zoom)
                hidPen.DashStyle = Drawing2D.DashStyle.Custom
                hidPen.DashPattern = {3, 3}
                Draw2(g, zoom, hidPen)
                SPen.Dispose()
                hidPen.Dispose()
                ' Each vertex takes this shape's display mode before drawing, so the vertex
                ' markers follow the line's mode.
                For Each pt As C_PointF In Controls
                    pt.Show = Show
                    pt.Draw(g, zoom)
                Next
            Case DisplayMode.D_Break '虚线折线
                Dim newPen As New Pen(PenColor, Weight * zoom)
                newPen.DashStyle = Drawing2D.DashStyle.Solid
                Draw2(g, zoom, newPen)
                Dim newPen2 As New Pen(Color.Black, Weight / 2 * zoom)
                newPen2.DashStyle = Drawing2D.DashStyle.Custom
                newPen2.DashPattern = {3, 3}
                Draw2(g, zoom, newPen2)
                newPen.Dispose()
                newPen2.Dispose()
        End Select
    End Sub
    ''' <summary>
    ''' Tests each segment against rect through J_Line.isIntersect and stops at the first hit. The
    ''' closing segment is tested only when Closed and nothing has hit yet. Shapes in NoMode, or
    ''' with fewer than two vertices, never intersect.
    ''' </summary>
    Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
        Dim Intersect As Boolean = False
        If Me.Show <> DisplayMode.NoMode Then
            If Count > 1 Then
                For I As Int32 = 0 To Count - 2
                    Intersect = New J_Line(Me(I).Point, Me(I + 1).Point).isIntersect(rect)
                    If Intersect Then Exit For
                Next
                If Not Intersect And Closed Then
                    Intersect = New J_Line(Me(Controls.Count - 1).Point, Me(0).Point).isIntersect(rect)
                End If
            End If
        End If
        Return Intersect
    End Function
    ''' <summary>
    ''' Returns the first vertex in list order whose GetLeng to pot is at most 100, not the nearest
    ''' one, or Nothing when none qualifies.
    ''' </summary>
    Public Overrides Function FindVertexPt(ByVal pot As PointF) As Nullable(Of PointF)
        Dim PolyPt As New Object
        PolyPt = Nothing
        For i As Int32 = 0 To Controls.Count - 1
            If GetLeng(pot, Me(i).Point) <= 100 Then
                PolyPt = Me(i)
                Exit For
            End If
        Next
        Return PolyPt
    End Function
    ''' <summary>
    ''' Picks the segment midpoint closest to pot, including the closing segment when Closed. The
    ''' strict &gt; keeps the earlier midpoint on ties, and fewer than two vertices give Nothing.
    ''' </summary>
    Public Overrides Function FindMiddlePt(ByVal pot As PointF) As Nullable(Of PointF)
        Dim LS As List(Of X_Line) = Me.LineS
        Dim MidpointS As New List(Of PointF)
        For i As Int32 = 0 To LS.Count - 1
            MidpointS.Add(LS(i).Middle)
        Next
        If MidpointS.Count = 0 Then Return Nothing
        Dim NowPt As PointF = MidpointS(0)
        For i As Int32 = 1 To MidpointS.Count - 1
            If pot.Distance(NowPt) > pot.Distance(MidpointS(i)) Then
                NowPt = MidpointS(i)
            End If
        Next
        Return NowPt
    End Function
    ''' <summary>
    ''' As in FindVertexPt, the first vertex in list order that lies inside box wins.
    ''' </summary>
    Public Overrides Function FindPoint(ByVal box As System.Drawing.RectangleF) As Object
        Dim PolyPt As New Object
        PolyPt = Nothing
        For i As Int32 = 0 To Controls.Count - 1
            If box.Contains(Me(i).Point) Then
                PolyPt = Me(i)
                Exit For
            End If
        Next
        Return PolyPt
    End Function
    ''' <summary>
    ''' Compares every segment of this shape with every segment of ls, treating a positive
    ''' X_Line.isIntersect result as a crossing, and leaves both loops on the first one. A Nothing
    ''' argument gives False.
    ''' </summary>
    Overloads Function isIntersect(ByVal ls As J_LineS) As Boolean
        Dim IsIn As Boolean = False
        If Not ls Is Nothing Then
            Dim MyLine As List(Of X_Line) = Me.LineS
            Dim MoveLine As List(Of X_Line) = ls.LineS
            For Each ll As X_Line In MyLine
                For Each lll As X_Line In MoveLine
                    If ll.isIntersect(lll) > 0 Then
                        IsIn = True
                        Exit For
                    End If
                Next
                If IsIn Then Exit For
            Next
        End If
        Return IsIn
    End Function
    ''' <summary>
    ''' Returns the IntersectPt of lin with the first segment, in vertex order, that
    ''' Geometry.isIntersect accepts, or Nothing otherwise. With no declared type, the result is an
    ''' Object.
    ''' </summary>
    Function LineIntersect(ByVal lin As X_Line)
        Dim ls As List(Of X_Line) = Me.LineS
        Dim pS As System.Drawing.PointF
        Dim nulpS As New Object
        nulpS = Nothing
        For Each lll As X_Line In ls
            If Geometry.isIntersect(lll, lin) Then
                pS = Geometry.IntersectPt(lll, lin)
                nulpS = pS
                Exit For
            End If
        Next
        Return nulpS
    End Function
    '曲线交点函数，只要直线与线段无交点，返回值就为空
    Function LineIntersect2(ByVal lin As X_Line)
        Dim ls As List(Of X_Line) = Me.LineS
        Dim pS As System.Drawing.PointF
        Dim nulpS As New Object
        nulpS = Nothing
        For Each lll As X_Line In ls
            ' Segments with the same K as lin are skipped before IntersectPt is called. The found
            ' point must then lie on this shape's segment according to Geometry.Contains, and
            ' there is no such test against lin.
            If lll.K <> lin.K Then
                pS = Geometry.IntersectPt(lll, lin)
                If Geometry.Contains(lll, pS) Then
                    nulpS = pS
                    Exit For
                End If
            End If
        Next
        Return nulpS
    End Function
    ''' <summary>
    ''' Starts a PLINE command, then adds a colour, a point count, and one entry per vertex shifted
    ''' by nx, ny, with Weight as both widths. Fewer than two vertices return an empty string.
    ''' </summary>
    Function Lisp(ByVal nx As Single, ByVal ny As Single) As String
        If Controls.Count > 1 Then
            Lisp = ("(command " & Chr(34) & ("._PLINE") & Chr(34))
            Lisp += (" (list " & Chr(34) & "_C" & Chr(34) & "  " & CStr(ColorTo16(Color.Black)) & ("))"))
            ' The first vertex is counted again when Closed, so a closed triangle gives 4,
            ' matching the extra entry that repeats vertex 0.
            Dim pcnt As Int32 = Controls.Count + If(Closed, 1, 0)
            Lisp += (" (list " & Chr(34) & "_P" & Chr(34) & "  " & CStr(pcnt) & ("))"))
            For Each ppt As C_PointF In Controls
                Lisp += "(list " & Chr(34) & "_W" & Chr(34) & "  " & CStr(ppt.X + nx) & " " & CStr(ppt.Y + ny) & " (list " & Chr(34) & "_W" & Chr(34) & "  " & CStr(Weight) & " " & CStr(Weight) & ("))")
            Next
            If Closed Then
                Lisp += "(list " & Chr(34) & "_W" & Chr(34) & "  " & CStr(Me(0).X + nx) & " " & CStr(Me(0).Y + ny) & " (list " & Chr(34) & "_W" & Chr(34) & "  " & CStr(Weight) & " " & CStr(Weight) & ("))")
            End If
            Lisp += " " & Chr(34) & " _c " & Chr(34) & ")"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Fills a BOUNDARY template: every ^ in it, including those before x and y, is replaced by the
    ''' vertex list shifted by nx, ny, and _B then becomes the vertex count.
    ''' </summary>
    Function Hatch_Lisp(ByVal nx As Single, ByVal ny As Single) As String
        Dim sBoundary = "(BOUNDARY _P 0 _B " & "^" & " " & "^x " & "^y " & "^^ )"
        Dim str As String = ""
        For Each ppt As C_PointF In Controls
            str += "(list " & Chr(34) & "_W" & Chr(34) & "  " & CStr(ppt.X + nx) & " " & CStr(ppt.Y + ny) & ("))")
        Next
        sBoundary = sBoundary.Replace("^", str)
        sBoundary = sBoundary.Replace("_B", CStr(Me.Controls.Count))
        sBoundary = sBoundary.Replace("^)", " (list " & Chr(34) & "_W" & Chr(34) & "  " & CStr(Me(0).X + nx) & " " & CStr(Me(0).Y + ny) & "))")
        Return sBoundary
    End Function
End Class
''' <summary>
''' Two-point shape tied to a BiaoZhuSB.Gjing value, drawn by default in magenta with weight 50.
''' </summary>
Public Class JiaJing
    Inherits CadApplication.CADDraw.BaseShape
    Public Gjing As BiaoZhuSB.Gjing
    Public Sub New(ByVal gj As BiaoZhuSB.Gjing)
        MyBase.New()
        Controls = New List(Of BaseShape)
        ' Both slots are created here so that Point1 and Point2 can index Controls(0) and
        ' Controls(1) without a range check.
        Dim p1 As New C_PointF()
        Dim p2 As New C_PointF()
        Controls.Add(p1)
        Controls.Add(p2)
        Me.Gjing = gj
        Me.Weight = 50
        Me.PenColor = Color.Magenta
    End Sub
    Public Property Point1 As C_PointF
        Get
            Return Controls(0)
        End Get
        Set(ByVal value As C_PointF)
            Controls(0) = value
        End Set
    End Property
    Public Property Point2 As C_PointF
        Get
            Return Controls(1)
        End Get
        Set(ByVal value As C_PointF)
            Controls(1) = value
        End Set
    End Property
End Class
