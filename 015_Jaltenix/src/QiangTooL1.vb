' Interactive pick-and-edit tool for the drawing canvas. A left click picks into CAD_Draw's two
' selection slots, a left drag moves what was picked, and a right click opens the editor panel
' held in CAD_Draw.Parent.Tag when a QZhu is picked. MouseDown records the anchor that MouseMove
' turns into per-event deltas, so dragging depends on a prior left press. MouseMove treats slot 0
' as the owning shape and slot 1 as the item being moved.
Imports CadApplication.CADDraw
Public Class QiangTooL1
    Inherits ToolBase

    Private PtLx As Single = 0.0#
    Private PtLy As Single = 0.0#
    Private Text = Nothing
    ''' <summary>
    ''' Clears both selection slots and the edit state so nothing picked under a previous tool stays
    ''' selected or draggable.
    ''' </summary>
    Public Sub New(ByVal e0 As CAD_Draw)
        CAD_Draw = e0
        CAD_Draw.MStyle = MouseStyle.点选
        CAD_Draw.EditeString = ""
        CAD_Draw.BaseShape = Nothing
        CAD_Draw.SeleBaseShape(0) = Nothing
        CAD_Draw.SeleBaseShape(1) = Nothing
    End Sub

    Private Mouse_X As Single
    Private Mouse_Y As Single
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If CAD_Draw.Layers Is Nothing Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not TypeOf CAD_Draw.SeleBaseShape(0) Is QZhu Then
                CAD_Draw.Parent.Tag.Visible = False
                LayersSelectUp()
            Else
                Dim f As QZhu = CAD_Draw.SeleBaseShape(0)
                Dim b = CType(CAD_Draw.Parent.Tag, System.Windows.Forms.Panel)
                Dim p = CType(f.LineS.MaxPoint, PointF)
                Dim r = CAD_Draw.GetFromPoint(p.X, p.Y)
                b.Location = e.Location
                b.Visible = True
                b.Tag = p
                b.Controls(5).Text = CAD_Draw.SeleBaseShape(0).类型

                ' The two length boxes are editable only when the column has settings. An empty
                ' per-column value falls back to the layer-wide QandZTu value, so the box shows
                ' the length that applies instead of a blank.
                If Not CType(CAD_Draw.SeleBaseShape(0), QZhu).设置 Is Nothing Then
                    b.Controls(2).Enabled = True
                    b.Controls(0).Enabled = True
                    Dim str As String = CAD_Draw.SeleBaseShape(0).柱筋长度
                    If str = "" Then str = CType(CAD_Draw.Layers, QandZTu).柱筋长度
                    b.Controls(2).Text = str
                    str = CAD_Draw.SeleBaseShape(0).插筋长度
                    If str = "" Then str = CType(CAD_Draw.Layers, QandZTu).插筋长度
                    b.Controls(0).Text = str
                Else
                    b.Controls(2).Text = ""
                    b.Controls(0).Text = ""
                    b.Controls(2).Enabled = False
                    b.Controls(0).Enabled = False
                End If
            End If
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Mouse_X = CAD_Draw.MousePoint.X
            Mouse_Y = CAD_Draw.MousePoint.Y

            CAD_Draw.Parent.Tag.Visible = False
            LayersSelectUp()
            Pickup()
        End If
    End Sub

    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Delta from the last accepted anchor. For example, anchor (100,100) and mouse
            ' (130,100) give x 30, y 0.
            Dim x As Single = CAD_Draw.MousePoint.X - Mouse_X
            Dim y As Single = CAD_Draw.MousePoint.Y - Mouse_Y
            If TypeOf CAD_Draw.SeleBaseShape(1) Is Zhu_SZ Then
                CType(CAD_Draw.SeleBaseShape(1), Zhu_SZ).Move(x, y)
            End If
            Dim foll As Boolean = False
            ' Moves the region's point, then tests the region's rectangle against every other 柱区域
            ' in the layer, skipping itself through Equals. Any overlap undoes the move, so a drag
            ' step cannot leave two regions overlapping.
            If TypeOf CAD_Draw.SeleBaseShape(0) Is 柱区域 And TypeOf CAD_Draw.SeleBaseShape(1) Is C_PointF Then
                CType(CAD_Draw.SeleBaseShape(1), C_PointF).Move(x, y)
                Dim f = CType(CAD_Draw.SeleBaseShape(0), 柱区域)
                For i = 0 To CAD_Draw.Layers("柱区域").Count - 1
                    If Not CAD_Draw.Layers("柱区域")(i).Equals(f) Then
                        If f.Rectangle.IntersectsWith(CType(CAD_Draw.Layers("柱区域")(i), C_Box).Rectangle) Then
                            foll = True
                            Exit For
                        End If
                    End If
                Next i
                If foll Then
                    CType(CAD_Draw.SeleBaseShape(1), C_PointF).Move(-x, -y)
                End If
            End If

            ' The anchor advances only after an accepted step. With anchor (100,100), a blocked
            ' move to (130,100) followed by the mouse at (140,100) retries the full offset of 40.
            If Not foll Then
                Mouse_X = CAD_Draw.MousePoint.X
                Mouse_Y = CAD_Draw.MousePoint.Y
            End If
        End If
    End Sub
End Class
