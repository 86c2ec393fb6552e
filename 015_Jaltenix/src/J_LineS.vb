' Holds a polyline as an ordered list of points, optionally closed, and provides the drawing,
' hit-testing, snapping and export behaviour of a BaseShape. Edge-based members all start from
' LineS, which turns consecutive points into X_Line segments and adds a last-to-first segment when
' Closed is set, so any change to PointS or Closed changes every later result. Drawing scales a
' copied point array by the zoom factor, so stored coordinates stay unzoomed. The Lisp methods
' write the points, shifted by an offset, as AutoLISP PLINE command text.
Imports CadApplication.CadDraw

<Serializable()> Public Class J_LineS

    Inherits BaseShape

    ''' <summary>
    ''' Vertices in drawing order; when Closed is True the first point is not repeated at the end.
    ''' </summary>
    Public PointS As List(Of PointF)
    Public Sub New()
        MyBase.New()
        PointS = New List(Of PointF)
    End Sub

    ''' <summary>
    ''' p is read as a flat array of alternating X and Y values; non-arrays and arrays of three or
    ''' fewer elements give an empty shape. For 8 elements UBound is 7, (7 - 1) / 2 = 3, so pairs 0
    ''' to 3 make four points.
    ''' </summary>
    Public Sub New(ByVal p)
        MyBase.New()
        PointS = New List(Of PointF)
        If IsArray(p) Then
            If p.length > 3 Then
                For i As Integer = 0 To (UBound(p) - 1) / 2
                    Add(p(i * 2), p(i * 2 + 1))
                Next
                ' With at least three points, a last point within 5 units of the first on both
                ' axes marks the shape as closed and is dropped. For 0,0, 10,0, 10,10, 1,2 the
                ' point (1,2) is dropped, leaving a closed triangle.
                If p.length > 5 Then
                    If Math.Abs(PointS(0).X - PointS.Last.X) < 5 And Math.Abs(PointS(0).Y - PointS.Last.Y) < 5 Then
                        Closed = True
                        PointS.RemoveAt(PointS.Count - 1)
                    End If

                End If
            End If
        End If
    End Sub

    Public Sub Add(ByVal X As Single, ByVal Y As Single)
        Add(New PointF(X, Y))
    End Sub
    Public Sub Add(ByVal Pt As PointF)
        PointS.Add(Pt)
    End Sub
    ''' <summary>
    ''' Each output point is the input point reflected through the point that RecentlyPt returns for
    ''' it: (2·R.X − P.X, 2·R.Y − P.Y). For P (1,3) and R (1,0) the result is (1,−3). PointS itself
    ''' is not changed.
    ''' </summary>
    Public Function Mirror(ByVal L As J_Line) As List(Of PointF)
        Dim sls As New List(Of PointF)
        For i As Integer = 0 To PointS.Count - 1
            With L.Line.RecentlyPt(PointS(i))
                Dim xx As Single = .X - PointS(i).X
                Dim yy As Single = .Y - PointS(i).Y

                xx += .X
                yy += .Y
                sls.Add(New PointF(xx, yy))
            End With
        Next
        Return sls
    End Function

    ''' <summary>
    ''' X and Y are maximised separately, so this is the bounding-box corner rather than a vertex.
    ''' Enumerable.Max throws on an empty list.
    ''' </summary>
    Public ReadOnly Property MaxPoint As PointF
        Get
            Return New PointF(PointS.Max(Function(pt) pt.X), PointS.Max(Function(pt) pt.Y))
        End Get
    End Property
    Public ReadOnly Property MinPoint As PointF
        Get
            Return New PointF(Me.PointS.Min(Function(pt) pt.X), PointS.Min(Function(pt) pt.Y))
        End Get
    End Property

    ''' <summary>
    ''' Built fresh on each read, so edits to the returned list do not affect the shape. Fewer than
    ''' two points give an empty list. Three closed points give three segments.
    ''' </summary>
    Public ReadOnly Property LineS() As List(Of X_Line)
        Get
            Dim arr As New List(Of X_Line)
            If PointS.Count > 1 Then
                For i As Integer = 0 To PointS.Count - 2
                    arr.Add(New X_Line(PointS(i), PointS(i + 1)))
                Next
                If _Closed Then arr.Add(New X_Line(PointS.Last, PointS.First))
            End If
            Return arr
        End Get
    End Property

    Property Closed As Boolean

    ''' <summary>
    ''' ToArray yields a new array of PointF structures, so scaling it leaves PointS unchanged. With
    ''' Z = 2, (3,4) becomes (6,8).
    ''' </summary>
    ReadOnly Property PointArray(Optional ByVal Z As Single = 1) As PointF()
        Get

            Dim P() As PointF = PointS.ToArray()
            If Z <> 1 Then
                For i As Integer = 0 To PointS.Count - 1
                    P(i).X *= Z
                    P(i).Y *= Z
                Next
            End If
            Return P
        End Get
    End Property

    ''' <summary>
    ''' PointF is a structure, so each element is replaced with a new value rather than changed in
    ''' place. Move does the same work.
    ''' </summary>
    Public Sub Offset(ByVal x As Single, ByVal y As Single)
        Dim xx, yy As Single
        For i As Integer = 0 To PointS.Count - 1
            xx = PointS(i).X + x
            yy = PointS(i).Y + y
            PointS(i) = New PointF(xx, yy)
        Next
    End Sub


    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
        Dim xx, yy As Single
        For i As Integer = 0 To PointS.Count - 1
            xx = PointS(i).X + x
            yy = PointS(i).Y + y
            PointS(i) = New PointF(xx, yy)
        Next

    End Sub
    ''' <summary>
    ''' Needs two or more points. DrawPolygon adds the closing edge, so PointS never repeats the
    ''' first point.
    ''' </summary>
    Public Sub Draw2(ByVal g As Graphics, ByVal zoom As Single, ByVal newPen As Pen)

        If PointS.Count > 1 Then
            If Closed Then
                g.DrawPolygon(newPen, Me.PointArray(zoom))
            Else
                g.DrawLines(newPen, Me.PointArray(zoom))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each Virtual mode draws a solid coloured stroke and then a black 3-on, 3-off dashed stroke
    ''' over it. In Virtual1 the dashed pen is 1 wide whatever the zoom; in Virtual2 and Virtual3 it
    ''' is half the scaled weight.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)

        Select Case Me.Show
            Case DisplayMode.Nothing
            Case DisplayMode.Thin
                Using thinPen As New Pen(PenColor, Weight * zoom)
                    Draw2(g, zoom, thinPen)
                End Using
            Case DisplayMode.Virtual1
                Dim red As New Pen(PenColor, Weight * zoom)
                red.DashStyle = Drawing2D.DashStyle.Solid
                Draw2(g, zoom, red)

                Dim newPen As New Pen(Color.Black, 1)
                newPen.DashStyle = Drawing2D.DashStyle.Custom
                newPen.DashPattern = {3.0F, 3.0F}
                Draw2(g, zoom, newPen)
                red.Dispose()
                newPen.Dispose()
            Case DisplayMode.Virtual2
                Dim red As New Pen(PenColor, Weight * zoom)
                red.DashStyle = Drawing2D.DashStyle.Solid
                Draw2(g, zoom, red)

                Dim newPen As New Pen(Color.Black, Weight / 2 * zoom)
                newPen.DashStyle = Drawing2D.DashStyle.Custom
                newPen.DashPattern = {3.0F, 3.0F}
                Draw2(g, zoom, newPen)
                red.Dispose()
                newPen.Dispose()
            Case DisplayMode.Virtual3
                Dim red As New Pen(PenColor, Weight * zoom)
                red.DashStyle = Drawing2D.DashStyle.Solid
                Draw2(g, zoom, red)

                Dim newPen As New Pen(Color.Black, Weight / 2 * zoom)
                newPen.DashStyle = Drawing2D.DashStyle.Custom
                newPen.DashPattern = {3.0F, 3.0F}
                Draw2(g, zoom, newPen)
                red.Dispose()
                newPen.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Hidden shapes never report a hit. Segments are tested in order and the loop stops at the
    ''' first hit; the closing First-to-Last segment is tested only when no other segment hits.
    ''' </summary>
    Public Overrides Function IntersectsWith(ByVal rect As System.Drawing.RectangleF) As Boolean
        Dim re As Boolean = False
        If Show <> DisplayMode.Nothing Then
            If PointS.Count > 1 Then
                For i As Integer = 0 To PointS.Count - 2
                    re = (New J_Line(PointS(i), PointS(i + 1)).isIntersect(rect))
                    If re Then Exit For
                Next
                If re = False And _Closed Then re = New J_Line(PointS.First, PointS.Last).isIntersect(rect)


            End If
        End If
        Return re
    End Function
    ''' <summary>
    ''' Returns the first vertex in list order whose GetLeng value is 100 or less, not the nearest
    ''' one. When none qualifies it returns Nothing.
    ''' </summary>
    Public Overrides Function FindVertexPt(ByVal pot As PointF) As PointF?
        Dim rey As Object = Nothing
        For i As Integer = 0 To PointS.Count - 1
            If GetLeng(pot, PointS(i)) <= 100 Then
                rey = PointS(i)
                Exit For
            End If
        Next
        Return rey
    End Function
    ''' <summary>
    ''' Among the midpoints of all segments, including the closing one, it picks the one nearest
    ''' pot. The strict comparison keeps the earlier midpoint on ties.
    ''' </summary>
    Public Overrides Function FindMiddlePt(ByVal pot As PointF) As PointF?
        Dim lins = LineS
        Dim myPt As New List(Of PointF)
        For i As Integer = 0 To lins.Count - 1
            myPt.Add(lins(i).Middle)
        Next
        If myPt.Count = 0 Then Return Nothing
        Dim lenPt = myPt(0)
        For i As Integer = 1 To myPt.Count - 1
            If Distance(pot, lenPt) > Distance(pot, myPt(i)) Then lenPt = myPt(i)
        Next
        Return lenPt
    End Function
    ''' <summary>
    ''' Returns the first vertex inside box, or Nothing.
    ''' </summary>
    Public Overrides Function FindPoint(ByVal box As System.Drawing.RectangleF)
        Dim rey As Object = Nothing
        For i As Integer = 0 To PointS.Count - 1
            If box.Contains(PointS(i)) Then
                rey = PointS(i)
                Exit For
            End If
        Next
        Return rey
    End Function

    ''' <summary>
    ''' True as soon as any segment of this shape and any segment of ls give X_Line.isIntersect
    ''' above zero. Exit For leaves only the inner loop, so the outer loop checks re again. Nothing
    ''' gives False.
    ''' </summary>
    Public Function isIntersect(ByVal ls As J_LineS) As Boolean
        Dim re As Boolean = False
        If Not ls Is Nothing Then
            Dim lins As List(Of X_Line) = Me.LineS
            Dim oldLins As List(Of X_Line) = ls.LineS

            For Each l2 As X_Line In lins
                For Each l22 As X_Line In oldLins
                    If l2.isIntersect(l22) > 0 Then

                        re = True
                        Exit For
                    End If
                Next
                If re Then Exit For
            Next
        End If
        Return re
    End Function
    ''' <summary>
    ''' Returns the IntersectPt of the first segment that Geometry.isIntersect accepts, or Nothing.
    ''' </summary>
    Public Function LineIntersect(ByVal lin As X_Line)
        Dim pt = Nothing
        Dim nlin As List(Of X_Line) = Me.LineS
        For Each l As X_Line In nlin
            If Geometry.isIntersect(l, lin) Then
                pt = Geometry.IntersectPt(l, lin)
                Exit For
            End If
        Next
        Return pt
    End Function
    ''' <summary>
    ''' Segments whose K equals lin's K are skipped before IntersectPt is called. A point is kept
    ''' only when Geometry.Contains places it on that segment.
    ''' </summary>
    Public Function LineIntersect2(ByVal lin As X_Line)
        Dim pt = Nothing
        Dim nlin As List(Of X_Line) = Me.LineS
        For Each l As X_Line In nlin
            If l.K <> lin.K Then
                Dim k = Geometry.IntersectPt(l, lin)
                If Geometry.Contains(l, k) Then
                    pt = k
                    Exit For
                End If
            End If
        Next
        Return pt
    End Function

    ''' <summary>
    ''' Each coordinate is shifted by nx and ny before it is added to the text, because + binds
    ''' tighter than &amp;. The point count includes a repeated first point when closed. Fewer than
    ''' two points return "(".
    ''' </summary>
    Public Function Lisp(ByVal nx As Single, ByVal ny As Single) As String
        If PointS.Count > 1 Then
            Dim ss As String = "(command ""PLINE"""
            ss &= " 0,0 " & 公共.ColorTo16(PenColor) & " "
            Dim i As Integer = PointS.Count + If(_Closed, 1, 0)
            ss &= vbCrLf & i & " "
            For Each pt In PointS
                ss &= "(list " & pt.X + nx & "," & pt.Y + ny & ")"" 0,0,0," & Weight & "," & Weight & ","
            Next
            If _Closed Then ss &= "(list " & PointS(0).X + nx & "," & PointS(0).Y + ny & ")"" 0,0,0," & Weight & "," & Weight & ","
            ss &= " """"" & ")"
            Return ss
        End If
        Return "("
    End Function


    ''' <summary>
    ''' The placeholders in the template are replaced with the shifted point list, the point count
    ''' and the shifted first point. PointS(0) throws on an empty list.
    ''' </summary>
    Public Function Hatch_Lisp(ByVal nx As Single, ByVal ny As Single) As String

        Dim xx As String = "(command ""Pline"" PointNumber , LineList 0,0  "" 0,"" 0 , PointList)"
        Dim pts As String = ""
        For Each pt In PointS
            pts &= "(list " & pt.X + nx & "," & pt.Y + ny & ","
        Next
        xx = xx.Replace("PointList", pts)
        xx = xx.Replace("PointNumber", PointS.Count)
        xx = xx.Replace("LineList", "(list " & PointS(0).X + nx & "," & PointS(0).Y + ny & " ")
        Return xx
    End Function
 
End Class
