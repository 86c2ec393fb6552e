' Two mouse tools that read column outlines and their labels from a drawing. In each tool, left
' clicks pick a reference shape. A right click takes the layer of the first selected shape and
' runs recognition on the Pub_layer shapes of that layer, then hands control to QiangTooL1. 识别柱框
' wraps closed polylines as QZhu entries on the 柱标注 layer and removes overlapping ones. 识别引线
' traces leaders from "Φ" texts on the 柱名 layer and names the QZhu entries on 柱标注 whose outline a
' leader reaches, so it only names columns already placed there.
Imports CadApplication.CADDraw
Imports System.Drawing

Public Class 识别柱框
    Inherits ToolBase
    Dim PtLx As Single = 0
    Dim PtLy As Single = 0
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = MouseStyle.PerssLeftDraw
        CAD_Draw.EditeString = "点取参照柱框"
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A right click ends the tool. Recognition runs only when a shape is selected, but the
        ' tool is replaced by QiangTooL1 either way.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If CAD_Draw.SeleBaseShape(0) IsNot Nothing Then
                Dim lay As String = CAD_Draw.SeleBaseShape(0).Layer
                识别柱(lay)
            End If
            Me.LayersSelectUp()
            CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
        End If
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.LayersSelectUp()
            Pickup()
        End If
    End Sub
    Sub 识别柱(ByVal lay As String)
        Dim Bs = CAD_Draw.Layers(Pub_layer).Where(Function(B) B.Layer = lay)
        Dim Bzu As IEnumerable(Of J_Line) = Bs.OfType(Of J_Line)
        Dim Bzs As IEnumerable(Of J_LineS) = Bs.OfType(Of J_LineS)
        For i As Integer = 0 To Bzs.Count - 1
            ' Only closed polylines count as column outlines. Each run appends to 柱标注 without
            ' clearing it first.
            If Bzs(i).Closed Then CAD_Draw.Layers(QandZTu.柱标注).Add(New QZhu(Bzs(i)))
        Next
        ' Overlap removal. A column that still has an outline clears the outline of every other
        ' column it intersects, so the one met first survives. Columns already on the 柱标注 layer from
        ' earlier runs take part too.
        For i As Integer = 0 To CAD_Draw.Layers(QandZTu.柱标注).Count - 1
            Dim ZT As QZhu = CAD_Draw.Layers(QandZTu.柱标注)(i)
            If ZT.LineS IsNot Nothing Then
                For i2 As Integer = 0 To CAD_Draw.Layers(QandZTu.柱标注).Count - 1
                    Dim ZT2 As QZhu = CAD_Draw.Layers(QandZTu.柱标注)(i2)
                    ' The Equals check keeps a column from clearing its own outline. Example: A
                    ' overlaps B and B overlaps C. A clears B, B is then skipped because its
                    ' outline is gone, and C survives even though it touched B.
                    If ZT2.LineS IsNot Nothing And Not ZT.Equals(ZT2) Then
                        If ZT.LineS.isIntersect(ZT2.LineS) Then
                            ZT2.LineS = Nothing
                            Continue For
                        End If
                    End If

                Next
            End If
        Next
        ' The list is walked backwards so that RemoveAt does not shift entries that have not been
        ' visited yet.
        For i As Integer = CAD_Draw.Layers(QandZTu.柱标注).Count - 1 To 0 Step -1
            Dim ZT As QZhu = CAD_Draw.Layers(QandZTu.柱标注)(i)
            If ZT.LineS Is Nothing Then
                CAD_Draw.Layers(QandZTu.柱标注).RemoveAt(i)
                Continue For
            End If
        Next
    End Sub
End Class
''' <summary>
''' Same click handling as 识别柱框, but the right click assigns text labels to existing columns instead
''' of creating them.
''' </summary>
Public Class 识别引线
    Inherits ToolBase
    Dim PtLx As Single = 0
    Dim PtLy As Single = 0
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = MouseStyle.PerssLeftDraw
        CAD_Draw.EditeString = "点取引线"
    End Sub
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If CAD_Draw.SeleBaseShape(0) IsNot Nothing Then
                Dim lay As String = CAD_Draw.SeleBaseShape(0).Layer
                识别柱(lay)
            End If
            Me.LayersSelectUp()
            CAD_Draw.BaseTool = New QiangTooL1(CAD_Draw)
        End If
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.LayersSelectUp()
            Pickup()
        End If
    End Sub
    Sub 识别柱(ByVal lay As String)
        Dim Bs = CAD_Draw.Layers(Pub_layer).Where(Function(B) B.Layer = lay)
        Dim Bzu As IEnumerable(Of J_Line) = Bs.OfType(Of J_Line)
        Dim Bhi As New List(Of X_Line())
        Dim Bzi As List(Of X_Line) = (From xl As J_Line In Bzu Select xl.Line).ToList
        ' Each line takes the first remaining line that it intersects, giving a two-segment
        ' leader. A line with no partner is discarded. Example: with L1, L2 and L3, where L1
        ' crosses L3, L1 pairs with L3 and L2 is dropped.
        Do While Bzi.Count > 0
            Dim X As X_Line = Bzi(0)
            Bzi.RemoveAt(0)
            If Bzi.Count > 0 Then
                For i As Integer = 0 To Bzi.Count - 1
                    If Bzi(i).isIntersect(X) = 1 Then
                        Bhi.Add({X, Bzi(i)})
                        Bzi.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
            Continue Do
        Loop
        Dim Bzs As IEnumerable(Of J_LineS) = Bs.OfType(Of J_LineS)
        ' Open polylines serve as multi-segment leaders.
        Dim Bzsi As List(Of J_LineS) = (From w As J_LineS In Bzs Where w.Closed = False).ToList
        Dim yan = CAD_Draw.Layers("柱名").OfType(Of CAD_Text)
        Dim yanZ = From w As CAD_Text In yan Where InStr(w.Text, "Φ") > 0
        For i As Integer = 0 To yanZ.Count - 1
            Dim P As PointF = yanZ(i).InsertionPoint
            Dim sz = yanZ(i).Height
            Dim Xe As X_Line
            ' A 200-unit probe is offset by the text height. Example: insertion point (1000,500)
            ' with height 50 and no oblique angle gives the segment (1050,450)-(1050,250).
            ' Otherwise the probe runs right from (1050,550).
            If yanZ(i).ObliqueAngle = 0 Then
                Xe = New X_Line(P.X + sz, P.Y - sz, P.X + sz, P.Y - sz - 200)
            Else
                Xe = New X_Line(P.X + sz, P.Y + sz, P.X + sz + 200, P.Y + sz)
            End If
            Dim JL As Object = Nothing
            ' Polylines are tried before paired lines. If the probe touches one end segment, the
            ' opposite end segment is kept as the one reaching the column. The leader is then
            ' removed so that no other text can reuse it.
            For i2 As Integer = Bzsi.Count - 1 To 0 Step -1
                Dim bzi2 As List(Of X_Line) = Bzsi(i2).LineS
                If Xe.isIntersect(bzi2(0)) = 1 Then
                    JL = bzi2(bzi2.Count - 1)
                    Bzsi.RemoveAt(i2)
                    Exit For
                ElseIf Xe.isIntersect(bzi2(bzi2.Count - 1)) = 1 Then
                    JL = bzi2(0)
                    Bzsi.RemoveAt(i2)
                    Exit For
                End If
            Next
            If JL Is Nothing Then
                For i2 As Integer = Bhi.Count - 1 To 0 Step -1
                    Dim bzi2 As X_Line() = Bhi(i2)
                    If Xe.isIntersect(bzi2(0)) = 1 Then
                        JL = bzi2(1)
                        Bhi.RemoveAt(i2)
                        Exit For
                    ElseIf Xe.isIntersect(bzi2(1)) = 1 Then
                        JL = bzi2(0)
                        Bhi.RemoveAt(i2)
                        Exit For
                    End If
                Next
            End If
            If JL IsNot Nothing Then
                For j = 0 To CAD_Draw.Layers(QandZTu.柱标注).Count - 1
                    Dim ST As QZhu = CAD_Draw.Layers(QandZTu.柱标注)(j)
                    ' Only unnamed columns are labelled. Exit For leaves just the segment loop, so
                    ' every unnamed column the far segment crosses gets the same text.
                    If ST.Name = "" Then
                        Dim sl As List(Of X_Line) = ST.LineS.LineS
                        For j2 = 0 To sl.Count - 1
                            If JL.isIntersect(sl(j2)) = 1 Then
                                ST.Name = yanZ(i).Text
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        Next
    End Sub
End Class
