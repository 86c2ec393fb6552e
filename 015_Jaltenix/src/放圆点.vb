''' <summary>
''' Tool for placing rebar dots. txt is the dot type carried by the preview dot as its Typ.
''' </summary>
Public Class 放圆点
    Inherits CadApplication.CADDraw.ToolBase
    ''' <summary>
    ''' Any earlier preview in CADTU is taken out of Document first. SaveCX runs before the new
    ''' preview dot is added, and MouseMove keeps that dot under the cursor.
    ''' </summary>
    Public Sub New(ByVal e As CadApplication.CADDraw.CAD_Draw, ByVal txt As BiaoZhuSB.Jb_Zj)
        CAD_Draw = e
        CAD_Draw.MStyle = CadApplication.CADDraw.MouseStyle.十
        CAD_Draw.EditeString = "放圆点"
        CAD_Draw.Cursor = 梁分析.CursorNull
        CAD_Draw.光标1 = CAD_Draw.Cursor
        If (CAD_Draw.CADTU IsNot Nothing) Then
            CAD_Draw.Document.Remove(CAD_Draw.CADTU)
        End If
        CAD_Draw.CADTU = New GPoint(CAD_Draw.MousePoint)
        CAD_Draw.CADTU.Typ = txt
        CType(CAD_Draw.ParentForm, ZhuForm).SaveCX()
        CAD_Draw.Document.Add(CAD_Draw.CADTU)
    End Sub
    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)

        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            ' Only when a preview exists is it removed and 撤销器.Pop called; the switch to ZhuTooL3
            ' happens either way.
            If (CAD_Draw.CADTU IsNot Nothing) Then
                CAD_Draw.Document.Remove(CAD_Draw.CADTU)
                CAD_Draw.CADTU = Nothing
                CType(CAD_Draw.ParentForm, ZhuForm).撤销器.Pop()
            End If
            SelectUp()
            CAD_Draw.BaseTool = New ZhuTooL3(CAD_Draw)
        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            Dim qidian As PointF = CAD_Draw.MousePoint
            SelectUp()
            ' The preview is itself a GPoint in Document, so Equals skips it. The first other dot
            ' within 30 units of the click only takes the preview's Typ, and flag = False stops a
            ' new dot from being added.
            Dim baseshapeE = CAD_Draw.Document.OfType(Of GPoint)()
            Dim flag As Boolean = True
            For i As Integer = 0 To baseshapeE.Count - 1
                If baseshapeE(i).Equals(CAD_Draw.CADTU) = False Then
                    If Geometry.GetLength(baseshapeE(i).Point, qidian) <= 30 Then
                        baseshapeE(i).Typ = DirectCast(CAD_Draw.CADTU.Typ, BiaoZhuSB.Jb_Zj)
                        flag = False
                        Exit For
                    End If
                End If
            Next
            If flag = True Then
                CType(CAD_Draw.ParentForm, ZhuForm).SaveCX()
                ' baseshapeD still includes the preview dot, which sits near the click.
                Dim baseshapeD = CAD_Draw.Document.OfType(Of GPoint)()
                Dim xs = baseshapeD.Select(Function(w) w.X).Distinct()
                Dim ys = baseshapeD.Select(Function(w) w.Y).Distinct()
                ' Snap X to the first distinct column within 30 units whose dots (at least two,
                ' sorted by Y) strictly span the click's Y. Example: dots (100,0) and (100,200)
                ' with a click at (120,50) give |20|<30 and 0<50<200, so X becomes 100.
                For i As Integer = 0 To xs.Count - 1
                    Dim xv As Single = xs(i)
                    If Math.Abs(qidian.X - xs(i)) < 30 Then
                        Dim zb = From w In baseshapeD Where w.X = xv Order By w.Y
                        If zb.Count > 1 Then
                            If qidian.Y > zb(0).Y And qidian.Y < zb.Last.Y Then
                                qidian.X = xv
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' Same test for rows, using the X that may already have snapped. Example: dots
                ' (0,300) and (200,300) with a click at (100,280) give |20|<30 and 0<100<200, so Y
                ' becomes 300.
                For i As Integer = 0 To ys.Count - 1
                    If Math.Abs(qidian.Y - ys(i)) < 30 Then
                        Dim yv As Single = ys(i)
                        Dim zb = From w In baseshapeD Where w.Y = yv Order By w.X
                        If zb.Count > 1 Then
                            If qidian.X > zb(0).X And qidian.X < zb.Last.X Then
                                qidian.Y = yv
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' The new dot copies the preview's Typ. 柱模块.圆点定位 is called only after the dot is
                ' in Document.
                Dim ZZZ As New GPoint(qidian)
                ZZZ.Typ = DirectCast(CAD_Draw.CADTU.Typ, BiaoZhuSB.Jb_Zj)
                CAD_Draw.Document.Add(ZZZ)
                柱模块.圆点定位(CAD_Draw)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Placing happens on MouseDown, so nothing is done here.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal e As MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As MouseEventArgs)
        If (CAD_Draw.CADTU IsNot Nothing) Then
            CAD_Draw.CADTU.Point = CAD_Draw.MousePoint
        End If
    End Sub
End Class
