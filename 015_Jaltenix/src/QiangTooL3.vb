' Four mouse-driven tools, each becoming CAD_Draw's BaseTool and, when it finishes, handing
' control to a new QiangTooL1. QiangTooL3 collects the lines on the layer of a picked shape, joins
' overlapping ones, and adds a centre line for each parallel pair about 200 apart to the "识别线"
' layer. 放置柱 drags a column outline by one anchor point, snaps it onto a hit point and replaces
' any column it overlaps. 柱图删除 hides or deletes a picked column, and 识别基点 shifts the whole drawing
' so the crossing of two picked axis lines becomes the origin.
Imports System.Drawing
Imports System.Windows.Forms
Imports CadApplication.CADDraw
''' <summary>
'''2015年12月10日
'''工具集4
''' </summary>
Public Class QiangTooL3
    Inherits ToolBase
    Dim PtLx As Single = 0
    Dim PtLy As Single = 0
    ''' <summary>
    ''' Select-only mode lets left clicks pick a shape whose layer the right click then analyses.
    ''' </summary>
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = MouseStyle.OnlySelect
        CAD_Draw.EditeString = "选择一个直线集合"
    End Sub
    Public Overrides Sub MouseDown(e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Slot 0 of SeleBaseShape holds the picked shape; with nothing picked the right click
            ' only deselects and leaves the tool.
            If CAD_Draw.SeleBaseShape(0) IsNot Nothing Then
                Dim LayerName As String = CAD_Draw.SeleBaseShape(0).Layer
                识别墙(LayerName)

            End If
            LayersSelectUp()

            CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            LayersSelectUp()
            Pickup()
        End If
    End Sub
    ''' <summary>
    ''' 识别墙
    ''' </summary>
    Public Sub 识别墙(ByVal lay As String)
        ' Only Pub_layer items whose Layer equals the picked shape's layer take part; single lines
        ' and line sets are flattened into one X_Line list.
        Dim TSL = From itms In CAD_Draw.Layers(Pub_layer) Where itms.Layer = lay
        Dim J_l As IEnumerable(Of J_Line) = TSL.OfType(Of J_Line)
        Dim J_SL As IEnumerable(Of J_LineS) = TSL.OfType(Of J_LineS)
        Dim XL_List As New List(Of X_Line)
        For i = 0 To J_l.Count - 1
            XL_List.Add(J_l(i).Line) '--> 将所有的独立直线加入
        Next
        For i = 0 To J_SL.Count - 1
            XL_List.AddRange(J_SL(i).LineS) '---> 将所有集合直线加入
        Next

        Dim EndList As New List(Of X_Line)
        ' Each pass takes the first line, absorbs into it every remaining line for which
        ' isIntersect returns 2, then moves the result to EndList, so the loop ends once the list
        ' is empty.
        Do While XL_List.Count <> 0
            Dim Xline As X_Line = XL_List(0) '--> 取得一个直线
            XL_List.RemoveAt(0) '--> 将其移除
            If XL_List.Count > 0 Then
                ' Walking backwards lets RemoveAt(i) drop an absorbed line without shifting the
                ' indices still to be visited.
                For i = XL_List.Count - 1 To 0 Step -1
                    If Xline.isIntersect(XL_List(i)) = 2 Then
                        Dim NewPoint(3) As Single
                        NewPoint(0) = Xline.X1
                        NewPoint(1) = Xline.X2
                        NewPoint(2) = XL_List(i).X1
                        NewPoint(3) = XL_List(i).X2
                        Dim Xmin = NewPoint.Min
                        NewPoint = New Single(3) {}
                        NewPoint(0) = Xline.X1
                        NewPoint(1) = Xline.X2
                        NewPoint(2) = XL_List(i).X1
                        NewPoint(3) = XL_List(i).X2
                        Dim Xmax = NewPoint.Max
                        NewPoint = New Single(3) {}
                        NewPoint(0) = Xline.Y1
                        NewPoint(1) = Xline.Y2
                        NewPoint(2) = XL_List(i).Y1
                        NewPoint(3) = XL_List(i).Y2
                        Dim Ymin = NewPoint.Min
                        NewPoint = New Single(3) {}
                        NewPoint(0) = Xline.Y1
                        NewPoint(1) = Xline.Y2
                        NewPoint(2) = XL_List(i).Y1
                        NewPoint(3) = XL_List(i).Y2
                        Dim Ymax = NewPoint.Max
                        ' The merged line spans the bounding box of both lines, along the diagonal
                        ' that matches their slope. Indices already passed are not checked again
                        ' against the grown line.
                        If (Xline.X2 - Xline.X1) * (Xline.Y2 - Xline.Y1) < 0 Then
                            ' For example, Xline (0,10)-(10,0) gives 10 * -10 < 0, so merging it
                            ' with (10,0)-(20,-10) yields (0,10)-(20,-10).
                            Xline = New X_Line(Xmin, Ymax, Xmax, Ymin)
                        Else
                            Xline = New X_Line(Xmin, Ymin, Xmax, Ymax)
                        End If
                        XL_List.RemoveAt(i)
                    End If
                Next
            End If
            ' Ends less than 2 apart in X are made equal, so a nearly vertical line becomes
            ' exactly vertical, e.g. X1 100 and X2 101.5 both become 101.5; Y is handled the same
            ' way below.
            If Math.Abs(Xline.X1 - Xline.X2) < 2 Then
                Xline.X1 = Xline.X2
            End If
            If Math.Abs(Xline.Y1 - Xline.Y2) < 2 Then
                Xline.Y1 = Xline.Y2
            End If
            EndList.Add(Xline)
        Loop

        ' Each unordered pair of joined lines is tested once, since j starts after i.
        For i = 0 To EndList.Count - 1
            Dim line1 As X_Line = EndList(i)
            For j = i + 1 To EndList.Count - 1
                Dim line2 As X_Line = EndList(j)
                If line1.isParallel(line2) Then
                    Dim NewList As New List(Of PointF)
                    Dim pt1 As PointF = line1.RecentlyPt(line2.SPoint)
                    ' MNe is the distance from line2's start to the point line1.RecentlyPt gives
                    ' for it; only pairs with 190 < MNe < 210 count as the two faces of one wall.
                    ' For example, if that point is (0,0) for lines (0,0)-(1000,0) and
                    ' (0,200)-(1000,200), MNe is 200 and the pair is used.
                    Dim MNe = ((New X_Line(line2.SPoint, pt1)).Length)
                    If MNe > 190 And MNe < 210 Then
                        ' Each endpoint is paired with its point on the other line, and the
                        ' midpoint is kept only when isAbove accepts that point; Distinct then
                        ' drops midpoints that coincide.
                        If line1.isAbove(pt1) Then
                            NewList.Add(New X_Line(line2.SPoint, pt1).Middle)
                        End If
                        Dim pt2 As PointF = line1.RecentlyPt(line2.EPoint)
                        If line1.isAbove(pt2) Then
                            NewList.Add(New X_Line(line2.EPoint, pt2).Middle)
                        End If
                        Dim pt3 As PointF = line2.RecentlyPt(Line1.SPoint)
                        If line2.isAbove(pt3) Then  '--> 点在第二个直线上
                            NewList.Add(New X_Line(line1.SPoint, pt3).Middle)
                        End If
                        Dim pt4 As PointF = line2.RecentlyPt(Line1.EPoint)
                        If line2.isAbove(pt4) Then '--->点在第二个直线上
                            NewList.Add(New X_Line(line1.EPoint, pt4).Middle)
                        End If
                        NewList = NewList.Distinct.ToList

                        ' Exactly two distinct midpoints are required before a centre line is
                        ' made; pairs giving fewer or more are skipped.
                        If NewList.Count = 2 Then
                            ' The centre line joins the midpoints of the two MinPoints and the two
                            ' MaxPoints, not the collected midpoints; for lines falling to the right
                            ' their Y values are swapped. In the example above it runs from (0,100)
                            ' to (1000,100).
                            Dim pt5 = (New X_Line(line1.MinPoint, line2.MinPoint)).Middle
                            Dim pt6 = (New X_Line(line1.MaxPoint, line2.MaxPoint)).Middle
                            If (line1.X2 - line1.X1) * (line1.Y2 - line1.Y1) < 0 Then
                                Dim y5 = pt5.Y : pt5.Y = pt6.Y : pt6.Y = y5
                            End If
                            Dim js_Line As New J_LineS

                            js_Line.PointS.Add(pt5)
                            js_Line.PointS.Add(pt6)
                            CAD_Draw.Layers("识别线").Add(New Qqing(js_Line))
                        End If
                    End If
                End If
            Next
        Next
    End Sub
End Class
''' <summary>
''' 2015年12月10日
''' 工具集4  放置柱
''' </summary>
Public Class 放置柱
Inherits ToolBase
    ''' <summary>
    ''' Ls is the outline being placed and is also shown as CAD_Draw.BaseShape, so moving its points
    ''' moves the preview.
    ''' </summary>
    Dim Ls As J_LineS
    Dim Zname As String = ""
    ''' <summary>
    ''' PId is the index in Ls.PointS of the anchor point that follows the mouse and snaps to the
    ''' hit point.
    ''' </summary>
    Dim PId As Integer = 0
    Dim Vtime As Integer = 0
    Public Sub New(ByVal e As CAD_Draw, ByVal Zu As 柱大样)
        CAD_Draw = e
        ' The template's name is kept so each placed column can carry it.
        Zname = Zu.Name
        Ls = New J_LineS
        Ls.PointS = Zu.QZhu
        CAD_Draw.BaseShape = Ls


        CAD_Draw.MStyle = MouseStyle.OnlySelect
        CAD_Draw.EditeString = "选择一个直线集合"
    End Sub
    Public Overrides Sub MouseDown(e As MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Clearing BaseShape removes the preview before control passes back to QiangTooL1.
            CAD_Draw.BaseShape = Nothing
            CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim CZ As Object = Nothing

            ' The first Pub_layer item whose FindPoint returns something for HitRect supplies the
            ' snap point; with no hit the tool beeps and places nothing.
            For Each itms In CAD_Draw.Layers(Pub_layer)
                CZ = itms.FindPoint(CAD_Draw.HitRect)
                If CZ IsNot Nothing Then Exit For

            Next

            If CZ IsNot Nothing Then
                Dim Vk As PointF = Ls.PointS(PId)
                ' Offsetting by the difference puts the anchor exactly on the hit point, e.g.
                ' anchor (5,5) and hit (105,40) shift every point by (100,35).
                Ls.Offset(CZ.x - Vk.X, CZ.y - Vk.Y)


                Dim NewZ As New QZhu(ZGDI.ZGDI.Copy(Ls))
                NewZ.Name = Zname
                ' Scanning backwards lets every existing column whose outline intersects the new
                ' one be removed in place, so the new column replaces all columns it overlaps.
                For i = CAD_Draw.Layers(Qz_Layer).Count - 1 To 0 Step -1


                    Dim TU As QZhu = CAD_Draw.Layers(Qz_Layer)(i)
                    If TU.LineS.isIntersect(NewZ.LineS) Then
                        CAD_Draw.Layers(Qz_Layer).RemoveAt(i)
                    End If
                Next

                CAD_Draw.Layers(Qz_Layer).Add(NewZ)

            Else
                Beep()
            End If
        End If

    End Sub
    Public Overrides Sub MouseMove(e As MouseEventArgs)
        Dim CurrentPt = CAD_Draw.MousePoint
        ' Only CAD_Draw.MousePoint is read here, which is why KeyDown can call this with Nothing
        ' to re-anchor the outline.
        If Ls Is Nothing = False Then

            Dim Vk As PointF = Ls.PointS(PId)
            Ls.Offset(CurrentPt.X - Vk.X, CurrentPt.Y - Vk.Y)
        End If
    End Sub
    Public Overrides Sub KeyDown(ByVal e As System.Windows.Forms.Keys)
        ' Arrow keys negate X or Y, mirroring the outline about an axis through the origin; the
        ' MouseMove call at the end brings the anchor back under the mouse, so the shape flips
        ' around it.
        If e = Keys.Left Or e = Keys.Right Then

            For i = 0 To Ls.PointS.Count - 1
                Ls.PointS(i) = New PointF(Ls.PointS(i).X * -1, Ls.PointS(i).Y)
            Next
        ElseIf e = Keys.Down Or e = Keys.Up Then
            For i = 0 To Ls.PointS.Count - 1
                Ls.PointS(i) = New PointF(Ls.PointS(i).X, Ls.PointS(i).Y * -1)
            Next

        ElseIf e = Keys.Space Then
            ' Space steps the anchor to the next point, wrapping from the last index back to 0.
            If PId = Ls.PointS.Count - 1 Then
                PId = 0
            Else
                PId += 1
            End If
        ElseIf e = (Keys.Shift Or Keys.Left) Or e = (Keys.Shift Or Keys.Right) Or e = (Keys.Shift Or Keys.Down) Or e = (Keys.Shift Or Keys.Up) Then
            ' Swapping X and Y reflects the outline across the line Y = X, e.g. (30,10) becomes
            ' (10,30).
            For i = 0 To Ls.PointS.Count - 1
                Ls.PointS(i) = New PointF(Ls.PointS(i).Y, Ls.PointS(i).X)
            Next
        End If
        MouseMove(Nothing)
        CAD_Draw.DrawShap()
    End Sub

End Class
''' <summary>
''' 2015年12月10日
''' 工具集4  删除柱图DEL
''' </summary>
Public Class 柱图删除
Inherits ToolBase
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.EditeString = "点击选中柱图,右键删除"
        ' Clearing BaseShape leaves no preview drawn while this tool is active.
        CAD_Draw.BaseShape = Nothing
    End Sub
    Public Overrides Sub MouseDown(e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If CAD_Draw.SeleBaseShape(0) IsNot Nothing Then
                ' When slot 1 of the selection is a Zhu_SZ, the column in slot 0 stays but loses
                ' its 设置 and is hidden; otherwise the shape in slot 0 is deleted from the layers.
                If TypeOf CAD_Draw.SeleBaseShape(1) Is Zhu_SZ Then
                    CType(CAD_Draw.SeleBaseShape(0), QZhu).设置 = Nothing
                    CType(CAD_Draw.SeleBaseShape(0), QZhu).Show = DisplayMode.None
                Else
                    CAD_Draw.Layers.Delete(CAD_Draw.SeleBaseShape(0))
                End If
                CAD_Draw.SeleBaseShape(0) = Nothing
            Else
                CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
            End If
            CAD_Draw.DrawShap()
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            LayersSelectUp()
            Pickup()
        End If
    End Sub
End Class
''' <summary>
''' 2015年12月10日
''' 工具集4
''' 识别基点
''' </summary>
Public Class 识别基点
Inherits ToolBase
    ''' <summary>
    ''' L1 holds the first picked axis; while it is Nothing the next J_Line pick becomes the first
    ''' axis.
    ''' </summary>
    Dim L1 As J_Line = Nothing
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = MouseStyle.OnlySelect
        CAD_Draw.EditeString = "选中第一根轴线"
    End Sub
    Public Overrides Sub MouseDown(e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            LayersSelectUp()
            CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Pickup()
            ' Picks that are not a J_Line are ignored, so the tool keeps waiting.
            If TypeOf CAD_Draw.SeleBaseShape(0) Is J_Line Then
                If L1 Is Nothing Then '-->当前轴线为第一根轴线
                    L1 = CAD_Draw.SeleBaseShape(0)
                    CAD_Draw.EditeString = "请选中第二根轴线！"
                Else
                    Dim L2 As J_Line = CAD_Draw.SeleBaseShape(0)
                    ' The second line must give isIntersect 1 and be a different object from L1;
                    ' picking the same line again shows the message and ends the tool.
                    If L1.Line.isIntersect(L2.Line) = 1 And L1.Equals(L2) = False Then
                        CAD_Draw.Layers(Zs_Layer).Clear()
                        Dim pt = L1.Line.IntersectPt(L2.Line)
                        ' Moving every layer by the negated crossing point makes it the new
                        ' origin, e.g. a crossing at (1200,800) shifts all shapes by (-1200,-800).
                        CType(CAD_Draw.Layers, QandZTu).Move(-pt.X, -pt.Y)
                        Dim JSP = New J_LineS
                        ' The red marker, on Zs_Layer cleared just before, has two 2500-long arms
                        ' along the negative X and Y axes meeting at the new origin.
                        JSP.Add(New PointF(-2500, 0))
                        JSP.Add(New PointF(0, 0))
                        JSP.Add(New PointF(0, -2500))
                        JSP.PenColor = Color.Red
                        JSP.Weight = 30
                        CAD_Draw.Layers(Zs_Layer).Add(JSP)
                    Else
                        MsgBox("这两根轴线并不相交！", MsgBoxStyle.OkOnly, "提示")
                    End If
                    ' Whether or not the lines cross, the second pick deselects and ends the tool.
                    LayersSelectUp()
                    CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
                End If

            End If
        End If
    End Sub
End Class
