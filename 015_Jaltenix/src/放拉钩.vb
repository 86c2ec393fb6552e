''' <summary>
''' Tool for drawing a 拉钩 with two left clicks. The first click adds a C_Line preview from the click
''' to itself, and MouseMove drags its EndPoint. The second click turns the preview into an
''' axis-aligned X_Line, hands it to 柱模块.添加拉钩 and removes the preview. A right click drops a pending
''' preview, calls 撤销器.Pop only in that case, and switches to ZhuTooL3.
''' </summary>
Public Class 放拉钩
    Inherits CadApplication.CADDraw.ToolBase
    Public Sub New(ByVal e As CadApplication.CADDraw.CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = CadApplication.CADDraw.MouseStyle.十
        CAD_Draw.Cursor = 梁分析.Cursor十
        CAD_Draw.EditeString = "放拉钩"
        CAD_Draw.光标1 = CAD_Draw.Cursor
        CAD_Draw.光标1 = CAD_Draw.Cursor
        If (CAD_Draw.CADTU IsNot Nothing) Then
            CAD_Draw.Document.Remove(CAD_Draw.CADTU)
            CAD_Draw.CADTU = Nothing
        End If
    End Sub

    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)

        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            '取消拉钩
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
            If (CAD_Draw.CADTU Is Nothing) Then

                CAD_Draw.CADTU = New CadApplication.CADDraw.C_Line(qidian, qidian)
                ' SaveCX runs once per started line, and the right-click Pop runs only while such
                ' a line is pending.
                CType(CAD_Draw.ParentForm, ZhuForm).SaveCX()
                CAD_Draw.Document.Add(CAD_Draw.CADTU)
            Else
                Dim X, Y, Z, W As Single
                X = CType(CAD_Draw.CADTU, CadApplication.CADDraw.C_Line).StartPoint.X
                Y = CType(CAD_Draw.CADTU, CadApplication.CADDraw.C_Line).StartPoint.Y
                Z = CType(CAD_Draw.CADTU, CadApplication.CADDraw.C_Line).EndPoint.X
                W = CType(CAD_Draw.CADTU, CadApplication.CADDraw.C_Line).EndPoint.Y
                ' The longer axis picks the direction. From (0,0) to (50,10), 50>10 gives a
                ' horizontal line at the end Y, (0,10)-(50,10). Otherwise a vertical line is made
                ' at the end X, keeping both Ys.
                If Math.Abs(Z - X) > Math.Abs(W - Y) Then
                    Dim xline As New X_Line(X, W, Z, W)
                    柱模块.添加拉钩(CAD_Draw, xline)
                Else
                    Dim xline As New X_Line(Z, Y, Z, W)
                    柱模块.添加拉钩(CAD_Draw, xline)
                End If
                CAD_Draw.Document.Remove(CAD_Draw.CADTU)
                CAD_Draw.CADTU = Nothing
            End If
        End If
    End Sub

    Public Overrides Sub MouseUp(ByVal e As MouseEventArgs)

    End Sub

    Public Overrides Sub MouseMove(ByVal e As MouseEventArgs)
        If (CAD_Draw.CADTU IsNot Nothing) Then
            CAD_Draw.CADTU.EndPoint = CAD_Draw.MousePoint
        End If
    End Sub
End Class
