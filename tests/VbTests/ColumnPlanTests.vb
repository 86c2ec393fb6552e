Imports CadApplication.CADDraw
Imports Jaltenix

''' <summary>柱 → 平面图 (Qiang), as 010 opens it, on a floor plan given to the CAD stand-in.</summary>
Public Class ColumnPlanTests
    Private ReadOnly Rows As New List(Of ArrayList)

    ''' <summary>
    ''' The plan: two columns (600 square, layer COLU), the first named KZ1 by the text beside it, a type text, three axes,
    ''' a wall 200 thick, then the extra entities; picked into a new floor and its column frames recognised.
    ''' </summary>
    Private Function OpenPlan(ParamArray extra() As String) As Qiang
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        Dim T = vbTab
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
        SwitchTo(q, 0)
        Ui.ClickItem(q, "ToolStripButton1")
        '识别柱框：点一个柱框，右键
        Ui.ClickItem(q, "选择柱框ToolStripMenuItem")
        Ui.Click(Cad(q), 0, 300)
        Ui.Click(Cad(q), 0, 300, MouseButtons.Right)
        Return q
    End Function

    Private Function Cad(q As Qiang) As CAD_Draw
        Return Ui.Member(q, "Cform")
    End Function

    ''' <summary>A click on the floor's row header.</summary>
    Private Sub SwitchTo(q As Qiang, row As Integer)
        Dim floors As DataGridView = Ui.Member(q, "DataGridView1")
        floors.ClearSelection()
        floors.Rows(row).Selected = True
        GetType(DataGridView).GetMethod("OnRowHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(floors, {New DataGridViewCellMouseEventArgs(-1, row, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
    End Sub

    <Fact>
    Public Sub Column_frames_are_recognised_and_named_by_the_texts_beside_them_and_by_leaders()
        '第二根柱由引线名：文字带 Φ，其下的引线伸到柱边
        Dim q = OpenPlan("AcDbText" & vbTab & "layer=TEXT" & vbTab & "at=7200,1800" & vbTab & "height=300" & vbTab & "text=KZ2 %%c22",
                         "AcDbPolyline" & vbTab & "layer=LEAD" & vbTab & "points=7300,1400 7700,1400 6300,300")
        Dim c = Cad(q)
        Dim cols = c.Layers(QandZTu.柱标注).Cast(Of QZhu).ToList
        Assert.Equal(2, cols.Count)
        Ui.ClickItem(q, "按柱号识别ToolStripMenuItem")
        Assert.Equal({"KZ1", ""}, cols.Select(Function(z) z.Name))
        Ui.ClickItem(q, "识别引线ToolStripMenuItem")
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
        Dim q = OpenPlan()
        Dim c = Cad(q)
        Ui.ClickItem(q, "按柱号识别ToolStripMenuItem")
        '对称柱号：框住 KZ1，点对称轴 x = 3300
        Ui.ClickItem(q, "对称柱号ToolStripMenuItem")
        Ui.Click(c, -200, -200)
        Ui.Click(c, 700, 700)
        Ui.Click(c, 3300, 4500)
        Dim cols = c.Layers(QandZTu.柱标注).Cast(Of QZhu).ToList
        Assert.Equal({"KZ1", "KZ1"}, cols.Select(Function(z) z.Name))
        '识别墙：点墙线，右键；中线在两线正中
        Ui.ClickItem(q, "ToolStripButton3")
        Ui.Click(c, 2000, 3000)
        Ui.Click(c, 2000, 3000, MouseButtons.Right)
        Dim wall = Assert.Single(c.Layers("识别线").OfType(Of Qqing))
        Assert.Equal({New PointF(1000, 3100), New PointF(5000, 3100)}, wall.LineS.PointS)
        '识别基点：两根轴线的交点 (-500, -500) 成为原点
        Ui.ClickItem(q, "ToolStripButton5")
        Ui.Click(c, 4000, -500)
        Ui.Click(c, -500, 1500)
        Assert.Equal(New PointF(500, 500), cols(0).LineS.PointS(0))
        Assert.Equal(New PointF(1150, 1150), c.Layers("柱名").OfType(Of CAD_Text).First.InsertionPoint)
        Assert.Single(c.Layers(Wb_bangzhu.Zs_Layer))
        q.Close()
    End Sub
End Class
