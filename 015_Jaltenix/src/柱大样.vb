' Holds one column detail drawing as a list of shapes and turns it into text rows. GetElement
' rebuilds the list from the Post.Execution collections, adding points first so the GGujin and
' GLagou shapes can refer to them by index. QZhu chains the line shapes into an ordered outline
' with GetPath, and SetLength walks that outline to alternate the Length flag of points lying near
' each side. Row and Row2 then join the name with grouped, counted tokens for points, GGujin and
' GLagou shapes, whose sizes come from distances between their points.
Imports System.Drawing

<Serializable()>
Public Class 柱大样 : Inherits List(Of CadApplication.CADDraw.BaseShape)
    Private _Name As String = ""
    Public Bgao As New BiaoZhuSB.ZhuBdao(""), GuLab As New BiaoZhuSB.Gujing("")
    Public Bao1 As Integer = 25, Bao2 As Integer = 15

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            ' Leading spaces are stripped on assignment, so the name follows "GJZ " in the row
            ' text without an extra gap; trailing spaces stay.
            _Name = LTrim(value)
        End Set
    End Property

    Public ReadOnly Property QZhu As List(Of PointF)
        Get
            ' A fresh list is passed because GetPath removes every segment from the list it
            ' receives.
            Dim lins = LineS.Select(Function(L) L.Line).ToList
            Return GetPath(lins)
        End Get
    End Property

    Public Sub GetElement()
        ' Clearing first and adding all points before any other shape keeps each point at the same
        ' index it has in Post.Execution.GPointS, which the corner and end lookups below rely on.
        Me.Clear()
        For i As Integer = 0 To Post.Execution.GPointS.Count - 1
            Dim P = Post.Execution.GPointS(i)
            Dim Pn As New GPoint(P.Pt.X, P.Pt.Y) With {.isX = P.FixedX, .isY = P.FixedY, .Typ = New BiaoZhuSB.Jb_Zj(P.Text)}
            Me.Add(Pn)
        Next
        For i As Integer = 0 To Post.Execution.BoxS.Count - 1
            Dim P = Post.Execution.BoxS(i)
            ' Corners are looked up by stored index into the points added above, passed in the
            ' order LB, LT, RT, RB.
            Dim p1 = Me.Item(P.LBpt.Index), p2 = Me.Item(P.LTpt.Index), p3 = Me.Item(P.RTpt.Index), p4 = Me.Item(P.RBpt.Index)
            Me.Add(New GGujin(p1, p2, p3, p4))
        Next
        For i As Integer = 0 To Post.Execution.HokS.Count - 1
            Dim P = Post.Execution.HokS(i)
            Dim p1 = Me.Item(P.LPt.Index), p2 = Me.Item(P.RPt.Index)
            Me.Add(New GLagou(p1, p2))
        Next
        For i As Integer = 0 To Post.Execution.GLineS.Count - 1
            Dim L = Post.Execution.GLineS(i)
            Me.Add(New GLine(L.SPoint.X, L.SPoint.Y, L.EPoint.X, L.EPoint.Y))
        Next
    End Sub

    ''' <summary>
    ''' Chains segments into one polyline: it starts with the first segment, then repeatedly appends
    ''' the remaining segment whose start or end is nearest the current last point, flipping it when
    ''' its end is nearer. The input list is emptied; an empty list gives an empty path.
    ''' </summary>
    Public Shared Function GetPath(ByVal LineS As List(Of X_Line)) As List(Of PointF)
        If LineS.Count = 0 Then Return New List(Of PointF)
        Dim Paths = New List(Of PointF)
        '朝一个方向添加
        Paths.Add(LineS(0).SPoint) : Paths.Add(LineS(0).EPoint) : LineS.RemoveAt(0)
' Each entry holds the distance to the segment's start, the distance to its end, and the segment
' index stored as a Single.
REINPUT: Dim dicts As New List(Of Single()) : For j As Integer = 0 To LineS.Count - 1 : dicts.Add({Geometry.GetLength(Paths.Last, LineS(j).SPoint), Geometry.GetLength(Paths.Last, LineS(j).EPoint), j})
        Next
        Dim min_x As Single = dicts.Min(Function(pt) pt(0)), min_y As Single = dicts.Min(Function(pt) pt(1))
        ' Ties favour the start, and First takes the earliest segment with that distance. A zero
        ' distance means the segment touches the path, so only its far end is added; otherwise
        ' both ends are added. Example: the path ends at (10,0) and the remaining segment is
        ' (10,10)-(10,0); end distance 0 beats start distance 10, so only (10,10) is appended.
        If min_x <= min_y Then
            Dim d = dicts.First(Function(f) f(0) = min_x), L As X_Line = LineS(d(2))
            If min_x > 0 Then
                Paths.Add(L.SPoint) : Paths.Add(L.EPoint)
            Else
                Paths.Add(L.EPoint)
            End If : LineS.RemoveAt(d(2))
        Else
            Dim d = dicts.First(Function(f) f(1) = min_y), L As X_Line = LineS(d(2))
            If min_y > 0 Then
                Paths.Add(L.EPoint) : Paths.Add(L.SPoint)
            Else
                Paths.Add(L.SPoint)
            End If : LineS.RemoveAt(d(2))
        End If
        ' Repeats until every segment has been used.
        If LineS.Count <> 0 Then GoTo REINPUT
        Return Paths
    End Function

    Public ReadOnly Property Gujin As IEnumerable(Of GGujin)
        Get
            Return Me.OfType(Of GGujin)
        End Get
    End Property

    Public ReadOnly Property Lagou As IEnumerable(Of GLagou)
        Get
            Return Me.OfType(Of GLagou)
        End Get
    End Property

    Public ReadOnly Property GPointS As IEnumerable(Of GPoint)
        Get
            Return Me.OfType(Of GPoint)
        End Get
    End Property

    Public ReadOnly Property LineS As IEnumerable(Of GLine)
        Get
            Return Me.OfType(Of GLine)
        End Get
    End Property

    Public Function MinX() As Single
        Return Me.GPointS.Min(Function(p) p.X)
    End Function

    Public Function MaxX() As Single
        Return Me.GPointS.Max(Function(p) p.X)
    End Function

    Public Function MinY() As Single
        Return Me.GPointS.Min(Function(p) p.Y)
    End Function

    Public Function MaxY() As Single
        Return Me.GPointS.Max(Function(p) p.Y)
    End Function

    ''' <summary>
    ''' Rounds to the nearest multiple of 10 with halves going up: 47 gives 4.7, truncated to 4,
    ''' digit 7, so 50; 45 gives 50; 43 gives 40. For negatives the digit is negative, so -47 gives
    ''' -40.
    ''' </summary>
    Public Shared Function Rounding(ByVal V As Integer) As Integer
        Dim Frtn As Single = V / 10, Fint As Integer = Fix(Frtn), Dcim As Integer = (Frtn - Fint) * 10
        Fint = Fint * 10
        If Dcim >= 5 Then Fint += 10
        Return Fint
    End Function

    '计算线数
    Public Sub SetLength()
        ' Flags are cleared first. Each outline side then alternates them, starting from whatever
        ' its first point already holds, so a corner set by an earlier side carries into the next.
        For i As Integer = 0 To GPointS.Count - 1 : GPointS(i).Length = False : Next
        '计算所有
        Dim LP = New J_LineS With {.PointS = QZhu}
        For Each Lin In LP.LineS
            Dim Lst = New List(Of GPoint)
            For j As Integer = 0 To GPointS.Count - 1
                ' Points within 50 units of the side count as lying on it.
                If LinNear(GPointS(j).Point, Lin, 50) Then Lst.Add(GPointS(j))
            Next
            ' Sorting by X, then by Y (OrderBy is stable), with each order reversed when the side
            ' runs toward smaller values, puts the points in order along the side's direction.
            Dim ptn As IEnumerable(Of GPoint) = Lst.OrderBy(Function(P) P.X)
            If Lin.SPoint.X > Lin.EPoint.X Then ptn = ptn.Reverse
            Dim ptnG As IEnumerable(Of GPoint) = ptn.OrderBy(Function(P) P.Y)
            If Lin.SPoint.Y > Lin.EPoint.Y Then ptnG = ptnG.Reverse
            If ptnG.Count > 0 Then
                Dim BD As Boolean = ptnG(0).Length
                For j As Integer = 0 To ptnG.Count - 1
                    ' In a single-line If the assignment is also conditional, so the first point
                    ' keeps its flag and later ones alternate: a first False gives True, False,
                    ' True and so on.
                    If j > 0 Then BD = Not BD : ptnG(j).Length = BD
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when pt is within L of the point Lin.RecentlyPt returns, and that point either lies on
    ''' Lin by Geometry.Contains or is within L of an end; distances equal to L fail.
    ''' </summary>
    Public Function LinNear(ByVal pt As PointF, ByVal Lin As X_Line, ByVal L As Integer) As Boolean
        Dim RT As Boolean = False, Jd = Lin.RecentlyPt(pt)
        If Geometry.GetLength(Jd, pt) < L Then
            If Geometry.Contains(Lin, Jd) OrElse
                Geometry.GetLength(Jd, Lin.SPoint) < L OrElse
                Geometry.GetLength(Jd, Lin.EPoint) < L Then RT = True
        End If
        Return RT
    End Function

    ''' <summary>
    ''' Row text is "GJZ ", the name and "套 ", followed by the point, GGujin and GLagou groups; Fen
    ''' is passed on to 主筋数据.
    ''' </summary>
    Default Public ReadOnly Property Row(ByVal Fen As Boolean) As String
        Get
            Return "GJZ " & Name & "套 " & Me.主筋数据(Fen) & 箍筋数据 & 拉筋数据
        End Get
    End Property

    Public ReadOnly Property Row2(ByVal Je) As String
        Get
            Dim dat As String = Me.插筋数据(Je)
            ' With no point tokens, Row2 yields an empty string instead of a row.
            If dat <> "" Then
                Return "GJZ " & Name & "套 " & dat & 箍筋数据 & 拉筋数据
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property 主筋数据(ByVal Fen As Boolean) As String
        Get
            ' Each point becomes a token of its type text, an optional Length mark and 上接. Equal
            ' tokens are merged as "-", the count and the token, in first-seen order; three
            ' identical "A-B+" tokens give "+G-3A-B+)".
            Dim Rtn As String = "+G", Dats As New List(Of String)
            For Each P In GPointS
                Dim pDat = P.sTyp.Text & "-"
                If Fen Then pDat &= If(P.Length, ",", "、")
                pDat &= P.上接 & "+"
                Dats.Add(pDat)
            Next
            For Each Dat In Dats.Distinct
                Dim Num = Dats.Sum(Function(U) If(U = Dat, 1, 0))
                Dat = "-" & Num & Dat : Rtn &= Dat
            Next : Return Rtn & ")"
        End Get
    End Property

    Public ReadOnly Property 插筋数据(ByVal Je) As String
        Get
            Dim Rtn As String = "+G", Dats As New List(Of String)
            For Each P In GPointS
                Dim pDat = P.sTyp.Text & "-"
                ' A point's own 下插 wins. Otherwise Je supplies the value: with two elements
                ' (UBound 1), Je(0) goes to points flagged Length and Je(1) to the rest, else
                ' Je(0) goes to all. With Je Nothing the point is left out, and no tokens at all
                ' make the result empty.
                If P.下插 <> "" Then
                    pDat &= P.下插 & "+"
                ElseIf Je IsNot Nothing Then
                    If UBound(Je) = 1 Then
                        pDat &= (If(P.Length, Je(0), Je(1))) & "+"
                    Else
                        pDat &= Je(0) & "+"
                    End If
                Else
                    pDat = ""
                End If
                If pDat <> "" Then Dats.Add(pDat)
            Next
            If Dats.Count > 0 Then
                For Each Dat In Dats.Distinct
                    Dim Num = Dats.Sum(Function(U) If(U = Dat, 1, 0))
                    Dat = "-" & Num & Dat : Rtn &= Dat
                Next : Rtn &= ")"
            Else : Rtn = ""
            End If
            Return Rtn
        End Get
    End Property

    ''' <summary>
    ''' Returns G's two side lengths as "smaller*larger". IsUP and IsBottom record whether another
    ''' element of f passes the isAbove tests against G's corners; G itself is skipped as judged by
    ''' Equals, and the loop stops once both flags are set.
    ''' </summary>
    Public Function GetHV(ByVal G As GGujin, ByVal f As IEnumerable(Of GGujin)) As String
        Dim IsUP As Boolean = False, IsBottom As Boolean = False
        For j As Integer = 0 To f.Count - 1 '是否在下面有
            Dim p = f(j)
            If Not p.Equals(G) Then
                If Geometry.isAbove(p(4), G.GPoint1.Point) _
                    And Geometry.isAbove(p(4), G.GPoint4.Point) _
                    And Geometry.isAbove(p(2), G.GPoint2.Point) _
                    And Geometry.isAbove(p(2), G.GPoint3.Point) Then
                    IsUP = True
                End If
                If Geometry.isAbove(p(1), G.GPoint1.Point) _
                    And Geometry.isAbove(p(1), G.GPoint2.Point) _
                    And Geometry.isAbove(p(3), G.GPoint4.Point) _
                    And Geometry.isAbove(p(3), G.GPoint3.Point) Then
                    IsBottom = True
                End If
                If IsUP And IsBottom Then Exit For
            End If
        Next

        Dim Len1 As Integer, Len2 As Integer, Width As Integer, Height As Integer
        ' Each side gets 40 added, and a side without the matching neighbour loses ZuShen.BF*2-20.
        ' For example, if BF were 30, a 600 side becomes 640 with the neighbour and 600 without.
        Len1 = (New X_Line(G.GPoint1.Point, G.GPoint2.Point).Length) + 40
        Len2 = New X_Line(G.GPoint2.Point, G.GPoint3.Point).Length + 40
        If Not IsUP Then Len2 -= (ZuShen.BF * 2 - 20)
        If Not IsBottom Then Len1 -= (ZuShen.BF * 2 - 20)
        Width = Math.Min(Len2, Len1)
        Height = Math.Max(Len2, Len1)
        Return Width & "*" & Height
    End Function

    Public ReadOnly Property 箍筋数据() As String
        Get
            Dim Rtn As String = "+K", Dats As New List(Of String)
            For Each P In Gujin
                Dim pDat = P.GuLab.Text3
                ' An empty label falls back to the class-level GuLab.
                If pDat = "" Then pDat = GuLab.Text3
                Dats.Add(pDat & "-" & GetHV(P, Gujin))
            Next
            For Each Dat In Dats.Distinct
                Dim Num = Dats.Sum(Function(U) If(U = Dat, 1, 0))
                ' Unlike the point group, each merged token ends in "+", and the group closes with
                ' "H)".
                Dat = "-" & Num & Dat & "+" : Rtn &= Dat
            Next : Return Rtn & "H)"
        End Get
    End Property

    Public ReadOnly Property 拉筋数据() As String
        Get
            Dim Rtn As String = "+L", Dats As New List(Of String)
            For Each P In Lagou
                ' The length is the end-to-end distance plus 30, rounded by CInt; labels fall back
                ' to the class-level GuLab as for GGujin.
                Dim Len1 As Integer = CInt(New X_Line(P.GPoint1.Point, P.GPoint2.Point).Length + 30), pDat = P.GuLab.Text3
                If pDat = "" Then pDat = GuLab.Text3
                Dats.Add(pDat & "-" & Len1)
            Next
            For Each Dat In Dats.Distinct
                Dim Num = Dats.Sum(Function(U) If(U = Dat, 1, 0))
                Dat = "-" & Num & Dat & "+" : Rtn &= Dat
            Next : Return Rtn & "H)"
        End Get
    End Property

End Class
