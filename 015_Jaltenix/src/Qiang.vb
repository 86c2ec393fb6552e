' A Windows form for reading column drawings floor by floor from AutoCAD and editing them. Load
' puts the drawing canvas Cform into the right-hand pane and fills DataGridView1 with one row per
' floor from 层集. Each toolbar or menu handler either sets Cform.BaseTool to a different mouse tool
' or acts on Cform.Layers, the floor that is open now. Picking copies lines, polylines and text
' from AutoCAD into that floor. The text boxes store per-column values on the selected column, and
' the grid commands add, remove or copy floors at the top row.
Imports MappingCAD
Imports Wb_bangzhu.MResouces
Partial Public Class Qiang
    Inherits System.Windows.Forms.Form

    Friend WithEvents 下层柱ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 对称柱号ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents 导出柱料表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 导出插筋料表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 按柱号识别ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 设置ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 复制楼层ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub Qiang_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ZuShen.NewSZ()
        ' Cform must be docked and wired here before any handler runs, because every later handler
        ' reads Cform.Layers or Cform.SeleBaseShape.
        SplitContainer1.Panel2.Controls.Add(Cform)
        Cform.Dock = DockStyle.Fill
        Cform.Cursor = 梁分析.Cursor十
        Cform.光标1 = 梁分析.Cursor十
        Cform.BaseTool = New QiangTooL1(Cform)
        ' The canvas raises onSetControl after its view changes, and 控件排列 then moves Panel1 to
        ' follow its anchor shape.
        AddHandler Cform.onSetControl, AddressOf Me.控件排列
        AddHandler Cform.MouseDoubleClick, AddressOf CAD_MouseDoubleClick
        SplitContainer1.Panel2.Tag = Panel1
        层集 = New QandZTuS
        DataGridView1.RowCount = 层集.Count
        For i = 0 To 层集.Count - 1
            ' A row's Tag holds its floor object. 删除楼层 compares it with Cform.Layers, and 复制楼层
            ' clones it.
            DataGridView1.Rows(i).Tag = 层集(i)
            DataGridView1.Item(0, i).Value = 层集(i).Name
        Next
    End Sub
    '************菜单事件***********************
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Every handler has this guard, so with no floor open nothing runs except a message.
        If Cform.Layers IsNot Nothing Then
            拾取图()
            ' Focus comes back from AutoCAD, the default tool is restored, and the scale is set
            ' after 拾取图 has centred the view.
            AutoCADopen.SetForegroundWindow(Handle)
            Cform.BaseTool = New QiangTooL1(Cform)
            Cform.SetNewMatrix(0.02)
            Cform.DrawShap()
        Else
            梁分析.MsgRadio("请先创建或打开图纸")
        End If
    End Sub
    ''' <summary>
    ''' 从 CAD 拾取本层的图：选中的直线、多段线带着 CAD 图层名放进 Pub_layer 层，文字（Update = True）放进“柱名”层，
    ''' 替换上次拾取的；画布移到图的中心。什么也没选时原图不变。
    ''' </summary>
    Private Sub 拾取图()
        ' If the connection fails, the drawing and the view are left as they were.
        If Not AutoCADopen.连接CAD() Then Exit Sub
        Try
            ' A set of this name left from an earlier pick is removed first.
            AutoCADopen.AcadDet.SelectionSets("拾取图").Delete()
        Catch ex As Exception
        End Try
        Dim SelSet As Object = AutoCADopen.AcadDet.SelectionSets.Add("拾取图")
        SelSet.SelectOnScreen()
        AutoCADopen.MinCAD()
        ' L gets line shapes and Ts gets text, while Ps collects every point so the view can be
        ' fitted to the bounds.
        Dim L As New CadApplication.CADDraw.Layer, Ts As New CadApplication.CADDraw.Layer, Ps As New List(Of PointF)
        For i = 0 To SelSet.Count - 1
            Dim en As Object = SelSet.Item(i), s As BaseShape = Nothing
            ' Only lines, lightweight polylines and single-line text are taken; any other entity
            ' leaves s as Nothing and is skipped.
            Select Case en.EntityName
                Case "AcDbLine"
                    ' Only X and Y are read, so Z is dropped.
                    Dim J As New J_Line(en.StartPoint(0), en.StartPoint(1), en.EndPoint(0), en.EndPoint(1))
                    Ps.AddRange({J.SPoint, J.EPoint})
                    s = J
                Case "AcDbPolyline"
                    Dim J As New J_LineS(en.Coordinates)
                    ' The OR means the shape stays closed if either J_LineS already marks it
                    ' closed or the AutoCAD Closed flag is set.
                    J.Closed = J.Closed Or en.Closed
                    Ps.AddRange(J.PointS)
                    s = J
                Case "AcDbText"
                    ' Rotation arrives in radians and is stored in degrees, so π/2 becomes 90.
                    Dim T As New CAD_Text(AutoCADopen.转符(en.TextString), en.Height, en.Rotation * 180 / Math.PI, Color.White.ToArgb, 0, "", 0)
                    T.InsertionPoint = New PointF(en.InsertionPoint(0), en.InsertionPoint(1))
                    ' Update = True marks the text as picked, and 按柱号识别 only looks at text with
                    ' this flag.
                    T.Update = True
                    Ps.Add(T.InsertionPoint)
                    s = T
            End Select
            If s IsNot Nothing Then
                ' The AutoCAD layer name is kept on each shape.
                s.Layer = en.Layer
                If TypeOf s Is CAD_Text Then Ts.Add(s) Else L.Add(s)
            End If
        Next
        SelSet.Delete()
        ' An empty selection exits before the layers are replaced, so the previous drawing is
        ' kept.
        If Ps.Count = 0 Then Exit Sub
        Cform.Layers(Pub_layer) = L
        Cform.Layers("柱名") = Ts
        ' Ps gives the bounding box. For example, a line from (0,0) to (100,50) and text at
        ' (30,80) give (0,0) to (100,80).
        Cform.SetCenterMatrix(New PointF(Ps.Min(Function(p) p.X), Ps.Min(Function(p) p.Y)), New PointF(Ps.Max(Function(p) p.X), Ps.Max(Function(p) p.Y)))
    End Sub
    ''' <summary>文字是柱的编号：含本层的识别标记（Data(2)，如 Z），且在柱旁（QZhu.isNameText）</summary>
    Private Function XGTextAndZhu(ByVal Zhu As QZhu, ByVal Tet As CAD_Text) As Boolean
        ' InStr with CompareMethod.Text ignores case and matches anywhere in the text, so a mark
        ' "Z" matches "kz1".
        Return InStr(Tet.Text, CType(Cform.Layers, QandZTu).Data(2).Value, CompareMethod.Text) > 0 AndAlso Zhu.isNameText(Tet)
    End Function
    '下层柱所在的图层
    Const 柱表 As String = QandZTu.柱标注
    ''' <summary>
    ''' Switches the canvas to the QiangTooL3 tool.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        If Cform.Layers IsNot Nothing Then
            Cform.BaseTool = New QiangTooL3(Cform)
        Else
            梁分析.MsgRadio("请先创建或打开图纸")
        End If
    End Sub
    Private Sub 识别柱框ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 选择柱框ToolStripMenuItem.Click
        If Cform.Layers IsNot Nothing Then
            ' Switches the canvas to the frame-recognition tool.
            Cform.BaseTool = New 识别柱框(Cform)
        Else
            梁分析.MsgRadio("请先创建或打开图纸")
        End If
    End Sub
    Private Sub 识别引线ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 识别引线ToolStripMenuItem.Click
        If Cform.Layers IsNot Nothing Then
            ' Switches the canvas to the leader-recognition tool.
            Cform.BaseTool = New 识别引线(Cform)
        Else
            梁分析.MsgRadio("请先创建或打开图纸")
        End If
    End Sub
    Private Sub 按柱号识别ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 按柱号识别ToolStripMenuItem.Click
        If Cform.Layers IsNot Nothing Then
            ' The query is lazy and is evaluated again for each column. A text that matches
            ' several columns is passed to each of them.
            Dim texts = From ent In Cform.Layers("柱名").OfType(Of CAD_Text)() Where ent.Update = True
            ' Each shape in the column layer is cast to QZhu, so the loop only works if that layer
            ' holds nothing else.
            For Each ent As QZhu In Cform.Layers(QandZTu.柱标注)
                Dim texts1 = From item In texts Where XGTextAndZhu(ent, item)
                ent.GetNameText(texts1.ToList)
            Next
        Else
            梁分析.MsgRadio("请先创建或打开图纸")
        End If
    End Sub
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        If Cform.Layers IsNot Nothing Then
            ' The name layer's visibility follows the menu check state, then the canvas redraws.
            Cform.Layers("柱名").Show = ToolStripMenuItem2.Checked
            Cform.DrawShap()
        Else
            梁分析.MsgRadio("请先创建或打开图纸")
        End If
    End Sub
    Public Sub 控件排列(ByVal Cad As Object)
        ' Panel1.Tag holds a drawing-space point, and GetFromPoint turns it into a screen position
        ' for the panel.
        If Panel1.Visible And Panel1.Tag IsNot Nothing Then
            Dim pt = CType(Panel1.Tag, PointF)
            Dim p = Cform.GetFromPoint(pt.X, pt.Y)
            Panel1.Location = p
        End If
    End Sub
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If Cform.Layers IsNot Nothing Then
            ' With a shape selected, the shape is deleted, unless the second selected item is a
            ' Zhu_SZ; then only the column's 设置 is cleared. With nothing selected, the delete tool
            ' is switched on instead.
            If Cform.SeleBaseShape(0) IsNot Nothing Then
                If TypeOf Cform.SeleBaseShape(1) Is Zhu_SZ Then
                    CType(Cform.SeleBaseShape(0), QZhu).设置 = Nothing
                Else
                    Cform.Layers.Delete(Cform.SeleBaseShape(0))
                End If
                Cform.DrawShap()
            Else
                Cform.BaseTool = New 柱图删除(Cform)
            End If
        End If
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Sets the type on the selected column through a late-bound call.
        If TypeOf Cform.SeleBaseShape(0) Is QZhu Then Cform.SeleBaseShape(0).类型 = ComboBox1.Text
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If TypeOf Cform.SeleBaseShape(0) Is QZhu Then
            ' A value equal to the floor default is stored as "", so the column follows the floor.
            ' With a floor value of "3000", typing "3000" stores "" and typing "3200" stores
            ' "3200".
            If CType(Cform.Layers, QandZTu).柱筋长度 <> TextBox1.Text Then
                Cform.SeleBaseShape(0).柱筋长度 = TextBox1.Text
            Else
                Cform.SeleBaseShape(0).柱筋长度 = ""
            End If
        End If
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If TypeOf Cform.SeleBaseShape(0) Is QZhu Then
            ' Uses the same rule as 柱筋长度, this time against the floor's 插筋长度.
            If CType(Cform.Layers, QandZTu).插筋长度 <> TextBox2.Text Then
                Cform.SeleBaseShape(0).插筋长度 = TextBox2.Text
            Else
                Cform.SeleBaseShape(0).插筋长度 = ""
            End If
        End If
    End Sub
    Private Sub 新建楼层ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新建楼层ToolStripMenuItem.Click
        Dim CTU As New QandZTu
        ' SetValDGV stays False while the row is built and is set True again before the height
        ' cell is written.
        SetValDGV = False
        If DataGridView1.RowCount = 0 Then
            DataGridView1.RowCount = 1
        Else
            ' A copy of row 0 is inserted above it, so new floors always go on top, and its column
            ' 1 is made read-only. Only the first row of an empty grid gets column 1 = 0.
            DataGridView1.Rows.InsertCopies(0, 0, 1)
            DataGridView1.Rows(0).Cells(1).ReadOnly = True
        End If
        DataGridView1.Rows(0).Tag = CTU
        DataGridView1.Item(0, 0).Value = CTU.Name
        If DataGridView1.RowCount = 1 Then DataGridView1.Item(1, 0).Value = 0
        SetValDGV = True
        ' The height is divided by 1000, so 3000 shows as 3.
        DataGridView1.Item(2, 0).Value = CTU.Height / 1000
        格变色()
        Panel1.Visible = False
        算标高()
    End Sub
    Private Sub 删除楼层ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除楼层ToolStripMenuItem.Click

        If DataGridView1.SelectedCells.Count > 0 Then
            Dim i = DataGridView1.SelectedCells(0).RowIndex
            ' A row is removed only if it is the floor open now, which also closes the canvas. For
            ' other rows nothing is removed, but 算标高 still runs.
            If DataGridView1.Rows(i).Tag.Equals(Cform.Layers) Then
                Cform.Layers = Nothing
                Cform.DrawShap()
                DataGridView1.Rows.RemoveAt(i)
            End If
            算标高()
        End If
        Panel1.Visible = False
    End Sub
    Private Sub 复制楼层ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制楼层ToolStripMenuItem.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            Dim i = DataGridView1.SelectedCells(0).RowIndex
            ' Only the top row can be copied. A deep clone becomes the new top floor, and any
            ' other selected row does nothing.
            If i = 0 Then
                Dim TU = CType(梁分析.DepthClone(DataGridView1.Rows(i).Tag), QandZTu)
                SetValDGV = False
                DataGridView1.Rows.InsertCopies(0, 0, 1)
                DataGridView1.Rows(0).Cells(1).ReadOnly = True
                DataGridView1.Rows(0).Tag = TU
                DataGridView1.Item(0, 0).Value = TU.Name
                SetValDGV = True
                DataGridView1.Item(2, 0).Value = TU.Height / 1000
                格变色()
                Panel1.Visible = False
                算标高()
            Else
            End If
        End If
    End Sub
End Class
