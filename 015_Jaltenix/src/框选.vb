''' <summary>
''' Tool that marks shapes: two left clicks span a box.
''' </summary>
Public Class 框选
    Inherits CadApplication.CADDraw.ToolBase
    ''' <summary>
    ''' A leftover preview is dropped so that the first left click starts a new box.
    ''' </summary>
    Public Sub New(ByVal e As CadApplication.CADDraw.CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = CadApplication.CADDraw.MouseStyle.十
        CAD_Draw.EditeString = "框选"
        CAD_Draw.Cursor = 梁分析.Cursor十
        CAD_Draw.光标1 = CAD_Draw.Cursor
        If (CAD_Draw.CADTU IsNot Nothing) Then
            CAD_Draw.Document.Remove(CAD_Draw.CADTU)
            CAD_Draw.CADTU = Nothing
        End If
    End Sub
    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)

        ' The pending box is discarded and ZhuTooL3 takes over. No 撤销器.Pop is called here, as this
        ' tool makes no SaveCX.
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            If (CAD_Draw.CADTU IsNot Nothing) Then
                CAD_Draw.Document.Remove(CAD_Draw.CADTU)
                CAD_Draw.CADTU = Nothing
            End If
            CAD_Draw.BaseTool = New ZhuTooL3(CAD_Draw)
        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            If (CAD_Draw.CADTU Is Nothing) Then
                SelectUp()
                ' First click: a box from the mouse point to itself, blue, with Show set to 非显示;
                ' MouseMove then stretches its EndPoint.
                CAD_Draw.CADTU = New CadApplication.CADDraw.C_Box(CAD_Draw.MousePoint, CAD_Draw.MousePoint)
                CAD_Draw.Document.Add(CAD_Draw.CADTU)
                CType(Me.CAD_Draw.CADTU, CadApplication.CADDraw.C_Box).PenColor = Color.Blue
                CType(Me.CAD_Draw.CADTU, CadApplication.CADDraw.C_Box).Show = CadApplication.CADDraw.DisplayMode.非显示
            Else
                ' Second click: the Rectangle is read before the box leaves Document, so the box
                ' itself is never tested. Shapes outside it keep their Show unchanged.
                Dim r = CType(CAD_Draw.CADTU, CadApplication.CADDraw.C_Box).Rectangle
                CAD_Draw.Document.Remove(CAD_Draw.CADTU)
                CAD_Draw.CADTU = Nothing
                For i As Integer = 0 To CAD_Draw.Document.Count - 1
                    If CAD_Draw.Document(i).SurroundedBy(r) Then
                        ' Shapes with SurroundedBy(r) become 内定点: ZhuForm's 标注 gives such bars its bar type.
                        CAD_Draw.Document(i).Show = CadApplication.CADDraw.DisplayMode.内定点
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Both corners come from MouseDown, so nothing is done here.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal e As MouseEventArgs)

    End Sub
    Public Overrides Sub MouseMove(ByVal e As MouseEventArgs)
        If (CAD_Draw.CADTU IsNot Nothing) Then
            CAD_Draw.CADTU.EndPoint = CAD_Draw.MousePoint
        End If
    End Sub
End Class
