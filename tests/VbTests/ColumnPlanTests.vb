Imports CadApplication.CADDraw
Imports Jaltenix

''' <summary>柱 → 平面图 (Qiang), as 010 opens it, on a floor plan given to the CAD stand-in.</summary>
Public Class ColumnPlanTests
    ''' <summary>
    ''' Every table the plan raises through onSetDataTable is kept here, so the export checks read
    ''' the latest one.
    ''' </summary>
    Private ReadOnly Rows As New List(Of ArrayList)

    ''' <summary>
    ''' The plan: two columns (600 square, layer COLU), the first named KZ1 by the text beside it, a type text, three axes,
    ''' a wall 200 thick, then the extra entities; picked into a new floor and its column frames recognised.
    ''' </summary>
    Private Function OpenPlan(ParamArray extra() As String) As Qiang
        ' Each plan gets a fresh GUID-named directory under the temp folder.
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        Dim T = vbTab
        ' The first column covers 0..600 and the second covers 6000..6600, with KZ1 written beside
        ' the first at 650,650. The axes lie at y -500, x -500 and x 3300, and the two wall lines
        ' at y 3000 and 3200 are 200 apart.
        IO.File.WriteAllLines(dir & "/d.txt", {
            "AcDbPolyline" & T & "layer=COLU" & T & "points=0,0 600,0 600,600 0,600" & T & "closed=1",
            "AcDbPolyline" & T & "layer=COLU" & T & "points=6000,0 6600,0 6600,600 6000,600" & T & "closed=1",
            "AcDbText" & T & "layer=TEXT" & T & "at=650,650" & T & "height=300" & T & "text=KZ1",
            "AcDbText" & T & "layer=TEXT" & T & "at=3000,-3000" & T & "height=300" & T & "text=框架柱",
            "AcDbLine" & T & "layer=AXIS" & T & "from=-2000,-500" & T & "to=8000,-500",
            "AcDbLine" & T & "layer=AXIS" & T & "from=-500,-2000" & T & "to=-500,2000",
            "AcDbLine" & T & "layer=AXIS" & T & "from=3300,-2000" & T & "to=3300,5000",
            "AcDbLine" & T & "layer=WALL" & T & "from=1000,3000" & T & "to=5000,3000",
            "AcDbLine" & T & "layer=WALL" & T & "from=1000,3200" & T & "to=5000,3200"}.Concat(extra))
        IO.File.WriteAllLines(dir & "/p.txt", {"select all"})
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
        Dim q As New Qiang()
        AddHandler q.onSetDataTable, Sub(d) Rows.Add(d)
        梁分析.设置路径 = dir
        q.Show()
        Ui.ClickItem(q, "新建楼层ToolStripMenuItem")
        ' A new floor is made and selected before ToolStripButton1 picks the drawing into it.
        SwitchTo(q, 0)
        Ui.ClickItem(q, "ToolStripButton1")
        '识别柱框：点一个柱框，右键
        Ui.ClickItem(q, "选择柱框ToolStripMenuItem")
        ' The point (0,300) lies on the left edge of the first frame. Picking this one frame is
        ' enough for both frames to be recognised, as the first test's count of two shows.
        Ui.Click(Cad(q), 0, 300)
        Ui.Click(Cad(q), 0, 300, MouseButtons.Right)
        Return q
    End Function

    Private Function Cad(q As Qiang) As CAD_Draw
        Return Ui.Member(q, "Cform")
    End Function

    ''' <summary>A click on the floor's name.</summary>
    Private Sub SwitchTo(q As Qiang, row As Integer)
        Dim floors As DataGridView = Ui.Member(q, "DataGridView1")
        ' The cell is made current, and then the protected OnCellMouseClick is invoked through
        ' reflection as a left click at (5,5) in the name column of that row.
        floors.CurrentCell = floors(0, row)
        GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(floors, {New DataGridViewCellMouseEventArgs(0, row, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
    End Sub

    <Fact>
    Public Sub Column_frames_are_recognised_and_named_by_the_texts_beside_them_and_by_leaders()
        '第二根柱由引线名：文字带 Φ，其下的引线伸到柱边
        Dim q = OpenPlan("AcDbText" & vbTab & "layer=TEXT" & vbTab & "at=7200,1800" & vbTab & "height=300" & vbTab & "text=KZ2 %%c22",
                         "AcDbPolyline" & vbTab & "layer=LEAD" & vbTab & "points=7300,1400 7700,1400 6300,300")
        Dim c = Cad(q)
        Dim cols = c.Layers(QandZTu.柱标注).Cast(Of QZhu).ToList
        Assert.Equal(2, cols.Count)
        ' Recognition by name fills only the frame that has a text beside it, so the second name
        ' stays empty until leaders are read.
        Ui.ClickItem(q, "按柱号识别ToolStripMenuItem")
        Assert.Equal({"KZ1", ""}, cols.Select(Function(z) z.Name))
        Ui.ClickItem(q, "识别引线ToolStripMenuItem")
        ' The point (7500,1400) lies on the leader's level part from 7300 to 7700. The leader's
        ' last point, (6300,300), falls inside the second frame, so the text above the leader
        ' names that column.
        Ui.Click(c, 7500, 1400)
        Ui.Click(c, 7500, 1400, MouseButtons.Right)
        Assert.Equal({"KZ1", "KZ2 Φ22"}, cols.Select(Function(z) z.Name))
        '显示文字：文字层隐去、再显示
        Ui.ClickItem(q, "ToolStripMenuItem2")
        Assert.False(c.Layers("柱名").Show)
        Ui.ClickItem(q, "ToolStripMenuItem2")
        Assert.True(c.Layers("柱名").Show)
        q.Close()
    End Sub

    <Fact>
    Public Sub Mirrored_columns_take_the_name_walls_get_centre_lines_and_the_base_point_moves_the_floor()
        '一道斜墙（向右下）：一侧是相叠的两段，另一侧一整条
        Dim diag = Function(a As String, b As String) "AcDbLine" & vbTab & "layer=DIAG" & vbTab & "from=" & a & vbTab & "to=" & b
        ' The first two diagonals lie on one line of slope -0.75 and overlap from x 11600 to
        ' 12400, so they merge into 10000,3000 to 14000,0. The third diagonal is the other side,
        ' offset by (120,160), which puts it 200 away.
        Dim q = OpenPlan(diag("10000,3000", "12400,1200"), diag("11600,1800", "14000,0"), diag("10120,3160", "14120,160"))
        Dim c = Cad(q)
        Ui.ClickItem(q, "按柱号识别ToolStripMenuItem")
        '对称柱号：框住 KZ1，点对称轴 x = 3300
        Ui.ClickItem(q, "对称柱号ToolStripMenuItem")
        ' The box from (-200,-200) to (700,700) holds only KZ1. Mirrored about x 3300, its span
        ' 0..600 maps to 6000..6600, which is the second column, so that column takes the name
        ' KZ1.
        Ui.Click(c, -200, -200)
        Ui.Click(c, 700, 700)
        Ui.Click(c, 3300, 4500)
        Dim cols = c.Layers(QandZTu.柱标注).Cast(Of QZhu).ToList
        Assert.Equal({"KZ1", "KZ1"}, cols.Select(Function(z) z.Name))
        '识别墙：点墙线，右键；中线在两线正中
        Ui.ClickItem(q, "ToolStripButton3")
        ' Clicking (2000,3000) on one wall line pairs it with the line at y 3200, and the centre
        ' line lies at (3000 + 3200) / 2 = 3100.
        Ui.Click(c, 2000, 3000)
        Ui.Click(c, 2000, 3000, MouseButtons.Right)
        Dim wall = Assert.Single(c.Layers("识别线").OfType(Of Qqing))
        Assert.Equal({New PointF(1000, 3100), New PointF(5000, 3100)}, wall.LineS.PointS)
        '斜墙：相叠的两段并成一条，中线仍向右下
        Ui.ClickItem(q, "ToolStripButton3")
        ' The point (10800,2400) lies on the first diagonal. The merged side, moved by half the
        ' offset (60,80), gives the centre line (10060,3080) to (14060,80).
        Ui.Click(c, 10800, 2400)
        Ui.Click(c, 10800, 2400, MouseButtons.Right)
        Assert.Equal({New PointF(10060, 3080), New PointF(14060, 80)}, c.Layers("识别线").OfType(Of Qqing).Last.LineS.PointS)
        '识别基点：两根轴线的交点 (-500, -500) 成为原点
        Ui.ClickItem(q, "ToolStripButton5")
        ' The two clicks lie on the axes y -500 and x -500. Moving their crossing point to the
        ' origin shifts everything by (500,500), so the corner (0,0) goes to (500,500) and the KZ1
        ' text goes from (650,650) to (1150,1150).
        Ui.Click(c, 4000, -500)
        Ui.Click(c, -500, 1500)
        Assert.Equal(New PointF(500, 500), cols(0).LineS.PointS(0))
        Assert.Equal(New PointF(1150, 1150), c.Layers("柱名").OfType(Of CAD_Text).First.InsertionPoint)
        Assert.Single(c.Layers(Wb_bangzhu.Zs_Layer))
        q.Close()
    End Sub
    <Fact>
    Public Sub A_clicked_column_shows_its_type_and_lengths_and_marks_regions_and_deletes_take_effect()
        Dim q = OpenPlan()
        Dim c = Cad(q)
        SwitchTo(q, 0)
        '放置标记：点 KZ1 放下标记，再点空处落定
        Ui.ClickItem(q, "ToolStripButton7")
        Ui.Click(c, 300, 300)
        Ui.Click(c, 1500, -1500)
        Ui.Click(c, 1500, -1500, MouseButtons.Right)
        Dim kz1 As QZhu = c.Layers(QandZTu.柱标注)(0)
        Assert.InRange(kz1.设置.Point.X, 1450, 1550)
        '右键柱：面板显示其类型与本层的长度；改动只记在这根柱上
        Ui.Click(c, 300, 300)
        ' The type list holds only 框架柱, the one type text in the plan, and "×.×" in the length box
        ' means no length has been set.
        Ui.Click(c, 300, 300, MouseButtons.Right)
        Dim panel As Panel = Ui.Member(q, "Panel1"), type As ComboBox = Ui.Member(q, "ComboBox1"), len As TextBox = Ui.Member(q, "TextBox1")
        Assert.True(panel.Visible)
        Assert.Equal({"框架柱"}, type.Items.Cast(Of String))
        Assert.Equal("×.×", len.Text)
        type.SelectedIndex = 0
        ' Panel edits are written at once to kz1, and typing "×.×" back into the box stores an
        ' empty string.
        len.Text = "(3000、H3000)"
        Assert.Equal({"框架柱", "(3000、H3000)"}, {kz1.类型, kz1.柱筋长度})
        len.Text = "×.×"
        Assert.Equal("", kz1.柱筋长度)
        '放置区域：两点框一个区域；与之相交的第二个框不放
        Ui.ClickItem(q, "ToolStripButton8")
        ' Each region takes two clicks. The box (-1000,-1000)-(1000,1000) becomes 柱区域1, while the
        ' overlapping box (500,500)-(2000,2000) is not placed.
        Ui.Click(c, -1000, -1000)
        Ui.Click(c, 1000, 1000)
        Ui.Click(c, 500, 500)
        Ui.Click(c, 2000, 2000)
        Dim region = Assert.Single(c.Layers(QandZTu.柱大样).Cast(Of 柱区域))
        Assert.Equal("柱区域1", region.Name)
        '删除：选中的柱删去
        Ui.Click(c, 0, 0, MouseButtons.Right)
        Ui.Click(c, 6300, 300)
        Ui.ClickItem(q, "ToolStripButton4")
        Assert.Equal({kz1}, c.Layers(QandZTu.柱标注).Cast(Of QZhu))
        q.Close()
    End Sub

    <Fact>
    Public Sub Floors_are_made_copied_switched_deleted_saved_and_opened()
        Dim q = OpenPlan()
        Dim c = Cad(q)
        Dim floors As DataGridView = Ui.Member(q, "DataGridView1")
        Ui.ClickItem(q, "按柱号识别ToolStripMenuItem")
        '复制楼层：第一行复制成上一层，标高在下层之上
        floors.CurrentCell = floors(0, 0)
        Ui.ClickItem(q, "复制楼层ToolStripMenuItem")
        Ui.ClickItem(q, "新建楼层ToolStripMenuItem")
        Assert.Equal({"0", "3", "6"}, Enumerable.Range(0, 3).Reverse.Select(Function(i) CStr(floors(1, i).Value)))
        ' Row 1 holds the copy. It carries KZ1 and is a separate object from the floor below it in
        ' row 2.
        Dim copy As QandZTu = floors.Rows(1).Tag
        Assert.Equal("KZ1", CType(copy(QandZTu.柱标注)(0), QZhu).Name)
        Assert.NotSame(floors.Rows(2).Tag, copy)
        '层高改为 4 m：上面的标高随之改变
        floors(2, 1).Value = 4
        Assert.Equal("7", CStr(floors(1, 0).Value))
        '显示下层柱：换到复制出的一层，下层的柱叠在图上
        SwitchTo(q, 1)
        Assert.Same(copy, c.Layers)
        ' 下层柱 puts the 柱标注 layer of the floor below, in row 2, on the canvas as its Document.
        Ui.ClickItem(q, "下层柱ToolStripMenuItem")
        Assert.Same(CType(floors.Rows(2).Tag, QandZTu)(QandZTu.柱标注), c.Document)
        '保存，删去当前的一层，不先保存（否）就再打开；答“是”则先保存，再打开
        Dim file = IO.Path.Combine(梁分析.设置路径, "plan.zpt")
        Ui.SetMember(q, "FileString", file)
        ' The file is saved holding three floors at 0, 3 and 7.
        Ui.ClickItem(q, "保存ToolStripMenuItem")
        '打开：先答是否保存原来的文件，再在文件框里选存的文件
        Dim open = Sub(w As Qiang, answer As String)
                       Modal.Reply(Sub(box)
                                       Ui.AnswerFile(file)
                                       Modal.Controls(box).OfType(Of Button).First(Function(b) b.Text.Contains(answer)).PerformClick()
                                   End Sub)
                       Ui.ClickItem(w, "打开ToolStripMenuItem")
                   End Sub
        Dim deleteAndOpen = Sub(answer As String)
                                SwitchTo(q, 1)
                                Ui.ClickItem(q, "删除楼层ToolStripMenuItem")
                                Assert.Equal(2, floors.RowCount)
                                open(q, answer)
                            End Sub
        ' Answering "No" drops the two-floor state and brings back the saved floors 0, 3 and 7
        ' with KZ1. Answering "Yes" first saves the two floors over the file, so reopening it
        ' gives two rows.
        deleteAndOpen("No")
        Assert.Equal({"0", "3", "7"}, Enumerable.Range(0, 3).Reverse.Select(Function(i) CStr(floors(1, i).Value)))
        Assert.Equal("KZ1", CType(CType(floors.Rows(1).Tag, QandZTu)(QandZTu.柱标注)(0), QZhu).Name)
        deleteAndOpen("Yes")
        Assert.Equal(2, floors.RowCount)
        q.Close()
        '新开的窗口打开存的文件：改楼层名写回该层，改层高则上面的标高随之改变
        Dim q2 As New Qiang()
        q2.Show()
        Dim floors2 As DataGridView = Ui.Member(q2, "DataGridView1")
        open(q2, "No")
        ' Renaming the name cell of row 1 renames its QandZTu. Giving that bottom floor a height
        ' of 5 puts the floor above it at 5.
        floors2(0, 1).Value = "一层"
        Assert.Equal("一层", CType(floors2.Rows(1).Tag, QandZTu).Name)
        floors2(2, 1).Value = 5
        Assert.Equal("5", CStr(floors2(1, 0).Value))
        q2.Close()
    End Sub

    <Fact>
    Public Sub Details_are_placed_and_the_floor_goes_to_the_detail_table_and_to_CAD()
        Dim q = OpenPlan()
        Dim c = Cad(q)
        Ui.ClickItem(q, "按柱号识别ToolStripMenuItem")
        '新建柱大样：四边取图（其外框即柱的轮廓），保存
        ColumnDetailTests.Drawing("point 900,1900", "point 1600,2800", "cancel", "point 0,0")
        Dim zf = ColumnDetailTests.NewDetail(q, "Button4")
        CType(Ui.Member(zf, "Button2"), Button).PerformClick()
        zf.Close()
        '放置柱：选柱大样，点图上的角点；新柱替下与之相交的柱
        Dim tree As TreeView = Ui.Member(q, "TreeView2")
        tree.SelectedNode = tree.Nodes(0)
        ' With the saved detail selected, clicking the second column's corner (6000,0) places a
        ' new KZ1 there, which replaces the column it intersects.
        Ui.Click(c, 6000, 0)
        Ui.Click(c, 6000, 0, MouseButtons.Right)
        Dim cols = c.Layers(QandZTu.柱标注).Cast(Of QZhu).ToList
        Assert.Equal({"KZ1", "KZ1"}, cols.Select(Function(z) z.Name))
        Assert.Equal(New PointF(6000, 0), cols(1).LineS.PointS(0))
        Ui.ClickItem(q, "ToolStripButton8")
        Ui.Click(c, -1000, -1000)
        ' The region (-1000,-1000)-(7000,1000) takes in both columns.
        Ui.Click(c, 7000, 1000)
        '本层设置：柱筋长度、插筋长度
        Dim settings As DataGridView = Ui.Member(q, "DataGridView2")
        Dim values = {"(3000、H3000)", "(1000、H1000)"}
        For row = 0 To 1
            ' Each value is entered through BeginEdit and EndEdit so that it is committed like a
            ' typed edit, and row 0 becomes the floor's 柱筋长度.
            settings.CurrentCell = settings(1, row)
            settings.BeginEdit(True)
            settings.EditingControl.Text = values(row)
            settings.EndEdit()
        Next
        Assert.Equal("(3000、H3000)", CType(CType(Ui.Member(q, "DataGridView1"), DataGridView).Rows(0).Tag, QandZTu).柱筋长度)
        '出料表：区域里的柱，先是区域的标题行
        Ui.ClickItem(q, "导出柱料表ToolStripMenuItem")
        ' The first row of the table is the region's title row: its name followed by six empty
        ' cells.
        Assert.Equal({"柱区域1", "", "", "", "", "", ""}, Rows.Last()(0))
        ' The insert-bar export asks for a value in an input box, and the reply answers it with 0.
        Modal.Reply(Sub(box)
                        Modal.Controls(box).OfType(Of TextBox).First.Text = "0"
                        Modal.Controls(box).OfType(Of Button).First(Function(b) b.Text.Contains("OK")).PerformClick()
                    End Sub)
        Ui.ClickItem(q, "导出插筋料表ToolStripMenuItem")
        Assert.Equal({"柱区域1", "", "", "", "", "", ""}, Rows.Last()(0))
        '送到CAD：点一个基点，图、柱和区域以 Lisp 送去
        ToCAD.Drawing.Commands.Clear()
        Ui.ClickItem(q, "ToolStripButton9")
        Assert.Equal("pickset", ToCAD.Drawing.Commands(0))
        Assert.Contains("(list 6000,0)", ToCAD.Drawing.Commands(1))
        '图上的直线：颜色与两端点各以空格隔开
        Assert.Contains("(command""line"" 16777215 -2000,-500 8000,-500 ", ToCAD.Drawing.Commands(1))
        q.Close()
    End Sub
End Class
