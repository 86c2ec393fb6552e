' Edits the drawing document of a CADDraw.CAD_Draw form, treated as a 柱大样, by adding GPoint
' markers, GLagou ties and GLine edges derived from the sides of the document's GGujin objects.
' New points always go through AddGPoint, so nearby points collapse into one shared instance. 添加拉钩
' is the main entry: it adds a tie, then 圆点定位 flags points via 点定位/定位/isGLine and spaces runs of
' points evenly with 排列. 柱捕捉 separately turns the mouse position into a grid-snapped or
' line-snapped point.
Imports System.Math
Imports CadApplication
Imports CadApplication.GDIDraw


Module 柱模块

    ''' <summary>
    ''' Scans existing GPoints and stops at the first whose GetLength to pt is at most 30. That
    ''' point replaces the caller's pt through ByRef, so callers go on using the stored instance.
    ''' Only when no match is found is pt appended to the document.
    ''' </summary>
    Public Sub AddGPoint(Cform As CADDraw.CAD_Draw, ByRef pt As GPoint)

        Dim isAdd As Boolean = True
        Dim Gpts = Cform.Document.OfType(Of GPoint)()
        For i = 0 To Gpts.Count - 1
            If GetLength(Gpts(i).Point, pt.Point) <= 30 Then
                isAdd = False
                pt = Gpts(i)
                Exit For
            End If
        Next
        If isAdd Then
            Cform.Document.Add(pt)

        End If
    End Sub

    ''' <summary>
    ''' For every other GGujin, tests the sides of Gu picked by tj against two opposite sides of the
    ''' other one, and adds a point at each crossing. tj needs at least four entries: tj(0), tj(1),
    ''' tj(2) and tj(3) enable sides 1, 2, 3 and 4 of Gu.
    ''' </summary>
    Public Sub 添加交点钢筋(Cform As CADDraw.CAD_Draw, ByRef Gu As GGujin, tj() As Integer)
        Dim Gujins = Cform.Document.OfType(Of GGujin)

        For i = 0 To Gujins.Count - 1

            If Not Gujins(i).Equals(Gu) Then

                If tj(0) = 1 Then

                    ''___________________________________大样相交
                    Dim Lin = Gu(1)
                    ' The point is assembled from Gu's corner X and the other GGujin's corner Y
                    ' rather than from IntersectPt. It is then deduplicated through AddGPoint.
                    If Lin.isIntersect(Gujins(i)(2)) = 1 Then
                        Dim pt As New GPoint(Gu.GPoint1.X, Gujins(i).GPoint2.Y)
                        AddGPoint(Cform, pt)
                    End If
                    If Lin.isIntersect(Gujins(i)(4)) = 1 Then
                        Dim pt As New GPoint(Gu.GPoint1.X, Gujins(i).GPoint1.Y)
                        AddGPoint(Cform, pt)
                    End If
                End If

                If tj(2) = 1 Then

                    ''___________________________________大样相交
                    Dim Lin = Gu(3)
                    If Lin.isIntersect(Gujins(i)(2)) = 1 Then
                        Dim pt As New GPoint(Gu.GPoint4.X, Gujins(i).GPoint2.Y)
                        AddGPoint(Cform, pt)
                    End If
                    If Lin.isIntersect(Gujins(i)(4)) = 1 Then
                        Dim pt As New GPoint(Gu.GPoint4.X, Gujins(i).GPoint1.Y)
                        AddGPoint(Cform, pt)
                    End If
                End If
                ' Sides 2 and 4 are tested against the other's sides 1 and 3. Here the X comes
                ' from the other GGujin and the Y from Gu.
                If tj(1) = 1 Then

                    ''___________________________________大样相交
                    Dim Lin = Gu(2)
                    If Lin.isIntersect(Gujins(i)(1)) = 1 Then
                        Dim pt As New GPoint(Gujins(i).GPoint1.X, Gu.GPoint2.Y)
                        AddGPoint(Cform, pt)
                    End If
                    If Lin.isIntersect(Gujins(i)(3)) = 1 Then
                        Dim pt As New GPoint(Gujins(i).GPoint3.X, Gu.GPoint2.Y)
                        AddGPoint(Cform, pt)
                    End If
                End If

                If tj(3) = 1 Then

                    ''___________________________________大样相交
                    Dim Lin = Gu(4)
                    If Lin.isIntersect(Gujins(i)(1)) = 1 Then
                        Dim pt As New GPoint(Gujins(i).GPoint1.X, Gu.GPoint1.Y)
                        AddGPoint(Cform, pt)
                    End If
                    If Lin.isIntersect(Gujins(i)(3)) = 1 Then
                        Dim pt As New GPoint(Gujins(i).GPoint4.X, Gu.GPoint1.Y)
                        AddGPoint(Cform, pt)
                    End If
                End If

            End If

        Next
    End Sub


    ''' <summary>
    ''' Collects where Ln crosses the GGujin sides and adds one GLagou from the lowest to the
    ''' highest crossing. It then re-spaces points and recalculates lengths, and it does this even
    ''' when no tie was added.
    ''' </summary>
    Public Sub 添加拉钩(Cform As CADDraw.CAD_Draw, ByRef Ln As X_Line)

        Dim Gujins = Cform.Document.OfType(Of GGujin)
        Dim Xs As New List(Of Single)
        For i = 0 To Gujins.Count - 1

            ' A horizontal Ln is tested against sides 1 and 3 and its crossing X values are kept.
            ' Otherwise sides 2 and 4 are tested and the Y values are kept.
            If Ln.Y1 = Ln.Y2 Then
                If Ln.isIntersect(Gujins(i)(1)) = 1 Then
                    Dim pt As PointF = Ln.IntersectPt(Gujins(i)(1))
                    Xs.Add(pt.X)
                End If

                If Ln.isIntersect(Gujins(i)(3)) = 1 Then
                    Dim pt As PointF = Ln.IntersectPt(Gujins(i)(3))
                    Xs.Add(pt.X)
                End If
            Else
                If Ln.isIntersect(Gujins(i)(2)) = 1 Then
                    Dim pt As PointF = Ln.IntersectPt(Gujins(i)(2))
                    Xs.Add(pt.Y)
                End If

                If Ln.isIntersect(Gujins(i)(4)) = 1 Then
                    Dim pt As PointF = Ln.IntersectPt(Gujins(i)(4))
                    Xs.Add(pt.Y)
                End If
            End If

        Next
        ' Sorting before Distinct makes GLs(0) and GLs.Last the extreme crossings. For example, X
        ' values 400, 100, 250, 100 give {100, 250, 400}, so the tie runs from 100 to 400.
        Xs.Sort()
        Dim GLs = Xs.Distinct
        ' With fewer than two distinct crossings no tie is made.
        If GLs.Count > 1 Then

            If Ln.Y1 = Ln.Y2 Then
                Dim PTs As New GPoint(GLs(0), Ln.Y1)
                Dim PTe As New GPoint(GLs.Last, Ln.Y1)
                AddGPoint(Cform, PTs)
                AddGPoint(Cform, PTe)
                Cform.Document.Add(New GLagou(PTs, PTe))
            Else
                Dim PTs As New GPoint(Ln.X1, GLs(0))
                Dim PTe As New GPoint(Ln.X1, GLs.Last)
                AddGPoint(Cform, PTs)
                AddGPoint(Cform, PTe)
                Cform.Document.Add(New GLagou(PTs, PTe))
            End If
        End If
        圆点定位(Cform)
        ' The cast throws if the document is not a 柱大样.
        CType(Cform.Document, 柱大样).SetLength()

    End Sub





    ''' <summary>
    ''' Merges L into the first document GLine that isMerge accepts with tolerance 5, replacing that
    ''' line's geometry. When a merge happens, L itself is never added to the document.
    ''' </summary>
    Public Sub Add边线(Cform As CADDraw.CAD_Draw, ByRef L As GLine)

        Dim isAdd As Boolean = True

        For i = 0 To Cform.Document.Count - 1

            If TypeOf Cform.Document(i) Is GLine Then
                Dim GLine As GLine = Cform.Document(i)

                If GLine.Line.isMerge(L.Line, 5) Then
                    GLine.Line = GLine.Line.Merge(L.Line)
                    isAdd = False
                    Exit For
                End If

            End If
        Next
        If isAdd Then
            Cform.Document.Add(L)

        End If
    End Sub

    ''' <summary>框的四条边作为边线加入柱大样（与已有边线相接的并入）</summary>
    Public Sub AddGLine(Cform As CADDraw.CAD_Draw, ByVal R As RectangleF)
        ' Each edge starts where the previous one ends, so top, right, bottom and left form a
        ' closed loop.
        For Each L In {New GLine(R.Left, R.Top, R.Right, R.Top), New GLine(R.Right, R.Top, R.Right, R.Bottom), New GLine(R.Right, R.Bottom, R.Left, R.Bottom), New GLine(R.Left, R.Bottom, R.Left, R.Top)}
            Add边线(Cform, L)
        Next
    End Sub

    ''' <summary>
    ''' Splits every pair of crossing GLines at their intersection, then deletes any GLine that
    ''' touches a side of any GGujin.
    ''' </summary>
    Public Sub 切除边线(Cform As CADDraw.CAD_Draw)
        ' The loop bounds are read once, so the pieces appended below are not revisited in this
        ' pass.
        For i = 0 To Cform.Document.Count - 1
            If TypeOf Cform.Document(i) Is GLine Then
                Dim Ln As GLine = Cform.Document(i)
                For j = 0 To Cform.Document.Count - 1
                    If TypeOf Cform.Document(j) Is GLine And (Not Ln.Equals(Cform.Document(j))) Then
                        Dim Lin As GLine = Cform.Document(j)
                        If isIntersect2(Ln.Line, Lin.Line) Then
                            Dim pt = Lin.Line.IntersectPt(Ln.Line)
                            '切除边线
                            Dim SLn As New GLine(Ln.Line.X1, Ln.Line.Y1, pt.X, pt.Y)
                            Dim ELn As New GLine(Lin.Line.X1, Lin.Line.Y1, pt.X, pt.Y)
                            ' Both originals now start at the crossing, while SLn and ELn keep the
                            ' parts from the old start points up to it.
                            Ln.Line.SPoint = pt
                            Lin.Line.SPoint = pt
                            Cform.Document.Add(SLn)
                            Cform.Document.Add(ELn)
                        End If
                    End If
                Next

            End If
        Next
        Dim Gs = Cform.Document.OfType(Of GGujin)

        ' Walking backwards keeps RemoveAt from shifting lines that have not been checked yet.
        For j = Cform.Document.Count - 1 To 0 Step -1
            If TypeOf Cform.Document(j) Is GLine Then
                Dim Ln As GLine = Cform.Document(j)
                For i = 0 To Gs.Count - 1
                    Dim L_ = Gs(i)(1)
                    Dim L_2 = Gs(i)(2)
                    Dim L_3 = Gs(i)(3)
                    Dim L_4 = Gs(i)(4)
                    If L_.isIntersect(Ln.Line) Or L_2.isIntersect(Ln.Line) Or L_3.isIntersect(Ln.Line) Or L_4.isIntersect(Ln.Line) Then
                        Cform.Document.RemoveAt(j)
                        Exit For
                    End If

                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the snapped point. With a C_Box it snaps to a grid relative to the box start;
    ''' otherwise it snaps to nearby GLines and applies any McP override.
    ''' </summary>
    Public Function 柱捕捉(CAD_Draw As CADDraw.CAD_Draw, CADTU As Object, Optional McP As Object = Nothing) As PointF

        Dim pt As PointF = CAD_Draw.MousePoint
        If CADTU IsNot Nothing Then
            Dim cb = CType(CADTU, CADDraw.C_Box).StartPoint
            Dim Ln_X = pt.X - cb.X
            Dim Ln_Y = pt.Y - cb.Y

            ' Each axis uses step 50 beyond 200 units and 10 otherwise, truncating toward zero.
            ' For example, start (0,0) and mouse (237,-43) give 4*50=200 and -4*10=-40, so the
            ' result is (200,-40).
            Dim k_ = If(System.Math.Abs(Ln_X) > 200, 50, 10)
            Dim l_ = If(System.Math.Abs(Ln_Y) > 200, 50, 10)

            Dim fx = Ln_X / k_

            Dim x_ = CInt(Truncate(fx))

            Dim fy = Ln_Y / l_

            Dim y_ = CInt(Truncate(fy))

            Dim tux As Single = x_ * k_

            pt.X = cb.X + tux

            Dim tuy As Single = y_ * l_

            pt.Y = cb.Y + tuy

        Else
            ' The first GLine within 50 wins, checking its start point before its end point and
            ' both before the nearest point on it.
            For Each Gj In CAD_Draw.Document

                If TypeOf Gj Is GLine Then
                    Dim Gln As GLine = Gj
                    If GetLength(Gln.Line.SPoint, pt) < 50 Then
                        pt = Gln.Line.SPoint
                        Exit For
                    ElseIf GetLength(Gln.Line.EPoint, pt) < 50 Then
                        pt = Gln.Line.EPoint
                        Exit For
                    Else
                        Dim _mp = Geometry.RecentlyPt(Gln.Line, pt)
                        If GetLength(_mp, pt) < 50 Then
                            pt = _mp
                            Exit For
                        End If
                    End If
                End If


            Next


            If McP IsNot Nothing Then
                Dim _point As PointF = McP

                ' A zero component of McP leaves that coordinate alone, so McP cannot force a
                ' coordinate to 0.
                If _point.X <> 0 Then
                    pt.X = _point.X
                End If
                If _point.Y <> 0 Then
                    pt.Y = _point.Y
                End If

            End If

        End If

        Return pt

    End Function

    ''' <summary>
    ''' Flags points first with 点定位, then evens out the spacing of points that share an X or share a
    ''' Y.
    ''' </summary>
    Public Sub 圆点定位(Cform As CADDraw.CAD_Draw)


        Dim Gpts = Cform.Document.OfType(Of GPoint)
        ' PointYS holds distinct X values and PointXS holds distinct Y values; each selects a
        ' column or a row.
        Dim PointYS = (From f In Gpts Select f.X).Distinct
        Dim PointXS = (From f In Gpts Select f.Y).Distinct


        点定位(CType(Cform.Document, 柱大样))

        ' Walks each column in Y order, building a run of points. At each isY-flagged point the
        ' run is spaced by 排列 and restarted from that point, so runs share their flagged ends.
        ' Points after the last flagged one stay unchanged.
        For i = 0 To PointYS.Count - 1

            Dim At = PointYS(i)
            Dim iY = (From f In Gpts Where f.X = At Order By f.Y)
            Dim y As New List(Of GPoint)
            For j = 0 To iY.Count - 1
                y.Add(iY(j))
                If iY(j).isY Then
                    If y.Count > 1 Then
                        排列(y, False)
                        y.Clear()
                        y.Add(iY(j))
                    End If
                End If
            Next

        Next

        For i = 0 To PointXS.Count - 1

            Dim Xt = PointXS(i)
            Dim iX = (From f In Gpts Where f.Y = Xt Order By f.X)
            Dim x As New List(Of GPoint)
            For j = 0 To iX.Count - 1
                x.Add(iX(j))
                If iX(j).isX Then
                    If x.Count > 1 Then
                        排列(x, True)
                        x.Clear()
                        x.Add(iX(j))
                    End If
                End If
            Next

        Next


    End Sub

    ''' <summary>
    ''' Keeps the first and last points fixed and spaces the interior ones evenly along X when b is
    ''' true, or along Y when b is false. For example, Y values 0, 30, 100, 120 give step 120/3=40,
    ''' so the middle points become 40 and 80. Lists of two or fewer points are left alone.
    ''' </summary>
    Public Sub 排列(Kb As List(Of GPoint), b As Boolean)

        If Kb.Count > 2 Then

            If b Then
                Dim s = Kb(0).X
                Dim e = Kb(Kb.Count - 1).X
                Dim n = (e - s) / (Kb.Count - 1)
                For i = 1 To Kb.Count - 2
                    Kb(i).X = s + (n * i)
                Next
            Else
                Dim s = Kb(0).Y
                Dim e = Kb(Kb.Count - 1).Y
                Dim n = (e - s) / (Kb.Count - 1)
                For i = 1 To Kb.Count - 2
                    Kb(i).Y = s + (n * i)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' For each side of each GGujin (index 0 to 3), finds the first LineS entry that isGLine
    ''' accepts for that direction and flags points near it with 定位.
    ''' </summary>
    Public Sub 点定位(TU As 柱大样)

        Dim Ns As New List(Of X_Line())
        For i = 0 To TU.Gujin.Count - 1
            Ns.Add({TU.Gujin(i)(1), TU.Gujin(i)(2), TU.Gujin(i)(3), TU.Gujin(i)(4)})
        Next
        For j = 0 To Ns.Count - 1
            For i = 0 To 3
                For x = 0 To TU.LineS.Count - 1
                    If isGLine(TU.LineS(x), Ns(j)(i), i) Then
                        定位(TU.LineS(x), i, TU)
                        Exit For
                    End If
                Next

            Next

        Next


    End Sub

    ''' <summary>
    ''' Flags only points whose nearest point on GLine is under 50 away, and only ever sets flags to
    ''' True.
    ''' </summary>
    Public Sub 定位(GLine As GLine, fa As Integer, TU As 柱大样)

        For x = 0 To TU.GPointS.Count - 1
            Dim pt = TU.GPointS(x)
            Dim Pt_ = GLine.Line.RecentlyPt(pt.Point)
            If GetLength(Pt_, pt.Point) < 50 Then
                Dim X1 = Pt_.X
                Dim Y1 = Pt_.Y
                Dim isEnd = False
                ' fa picks which side of the point the line must lie on: lower X for 0, higher Y
                ' for 1, higher X for 2 and lower Y for 3. Cases 0 and 2 set isX, and cases 1 and
                ' 3 set isY.
                Select Case fa
                    Case 0
                        If Pt_.X < pt.X Then pt.isX = True
                    Case 1
                        If Pt_.Y > pt.Y Then pt.isY = True
                    Case 2
                        If Pt_.X > pt.X Then pt.isX = True
                    Case 3
                        If Pt_.Y < pt.Y Then pt.isY = True
                End Select
            End If
        Next

    End Sub


    ''' <summary>
    ''' Accepts GLine as the boundary beside side Lin when the two do not intersect and GLine's
    ''' start lies on the fa side of Lin's start. It then counts endpoints of either line lying
    ''' within 60 of the other line.
    ''' </summary>
    Public Function isGLine(GLine As GLine, Lin As X_Line, fa As Integer) As Boolean
        Dim Sum As Integer = 0
        If Lin.isIntersect(GLine.Line) = 0 Then
            Dim b As Boolean = False
            Select Case fa
                Case 0
                    If GLine.Line.X1 < Lin.X1 Then b = True
                Case 1
                    If GLine.Line.Y1 > Lin.Y1 Then b = True
                Case 2
                    If GLine.Line.X1 > Lin.X1 Then b = True
                Case 3
                    If GLine.Line.Y1 < Lin.Y1 Then b = True
            End Select
            If b Then
                If isNear(Lin.SPoint, GLine.Line, 60) Then Sum = Sum + 1
                If isNear(Lin.EPoint, GLine.Line, 60) Then Sum = Sum + 1


                If isNear(GLine.Line.SPoint, Lin, 60) Then Sum = Sum + 1
                If isNear(GLine.Line.EPoint, Lin, 60) Then Sum = Sum + 1
            End If

        End If

        ' At least two of the four endpoint checks must hold, for example a parallel line that
        ' runs past both ends of the side.
        If Sum > 1 Then Return True Else Return False

    End Function

    ''' <summary>
    ''' True when the closest point on Lin, which must lie within Lin per Geometry.Contains, is
    ''' strictly closer than L to pt.
    ''' </summary>
    Public Function isNear(pt As PointF, Lin As X_Line, L As Integer) As Boolean
        Dim b = False
        Dim P_ = Lin.RecentlyPt(pt)
        If Geometry.Contains(Lin, P_) Then
            If GetLength(P_, pt) < L Then
                b = True
            End If
        End If
        Return b
    End Function

End Module
