Imports Jaltenix

''' <summary>The raft (筏板): FabanForm as 010 opens it, and FaBanFil's bar calculation over the bottom and top networks.</summary>
Public Class RaftTests
    ''' <summary>基础 → 筏板 as 010 opens it: New FabanForm, its onSetDataTable joined, 设置路径 set, shown.</summary>
    Private Function OpenRaft(rows As ArrayList) As FabanForm
        Dim f As New FabanForm()
        ' Every table the form hands out through onSetDataTable is appended to rows, which the
        ' tests then search for headings and bar rows.
        AddHandler f.onSetDataTable, Sub(d) rows.AddRange(d)
        梁分析.设置路径 = IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))
        f.Show()
        ' F2 is set after Show, so it replaces whatever value loading the settings produced.
        JiChu.筏设.F2 = "35*H" '筏板.set 中套筒接头的长：35 倍直径
        Return f
    End Function

    '筏板数据表里键入的配筋：下层 X、Y，上层 X、Y
    Private Sub Specs(f As FabanForm, ParamArray v() As String)
        ' Rows 3 to 6 of column 1 receive the four specs in the order they are passed.
        Dim grid As DataGridView = Ui.Member(f, "DataGridView1")
        For i = 0 To 3
            grid(1, 3 + i).Value = v(i)
        Next
    End Sub

    '一层的钢筋在料表上的行：编号的字头、下料长、规格、根数、备注
    Private Function Bars(layer As String) As String()
        ' Each bar becomes "prefix length spec count remark": the first cell of row 0, then cells
        ' 2 to 5 of GetRow. The list is sorted ordinally, so the comparison does not depend on the
        ' order in which bars were generated.
        Return JiChu.筏板.Layers(layer).Cast(Of 筏筋).Select(Function(b) b.GetRow(0)(0) & " " & String.Join(" ", b.GetRow.Skip(2).Take(4)).Trim).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray
    End Function

    <Fact>
    Public Sub An_L_shaped_raft_picked_from_CAD_gets_its_bottom_and_top_bars()
        '20000 x 3000 的板带，左边上接 8000 x 3000；左边是一段直线和多段线的一段，共线
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        ' The open polyline traces the whole outline except the left edge from y 56000 down to
        ' 53000. The separate line covers that edge and joins the polyline end to end.
        IO.File.WriteAllLines(dir & "/d.txt", {"AcDbPolyline" & vbTab & "layer=FB" & vbTab & "color=1" & vbTab & "points=100000,53000 100000,50000 120000,50000 120000,53000 108000,53000 108000,56000 100000,56000",
            "AcDbLine" & vbTab & "layer=FB" & vbTab & "from=100000,56000" & vbTab & "to=100000,53000"})
        IO.File.WriteAllLines(dir & "/p.txt", {"select all"})
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
        Dim f = OpenRaft(New ArrayList)
        Ui.ClickItem(f, "拾取ToolStripMenuItem")
        '颜色随层的线取层的颜色（白）
        Assert.Equal({Color.White.ToArgb, Color.Red.ToArgb}, JiChu.筏板.Layers("图1").Select(Function(s) s.PenColor.ToArgb))
        ' Edges are generated before any calculation.
        Ui.ClickItem(f, "生成边线ToolStripMenuItem")
        Specs(f, "C14@200", "C12@250", "C16@150", "C12@300")
        Ui.ClickItem(f, "计算ToolStripMenuItem")
        '离边 50；长过定尺 9000 的有接头，每个加 35d
        Dim bottom = {"I 20880 C14 15 接头:2", "I 7900 C14 15", "J 2900 C12 48", "J 5900 C12 32"}
        Assert.Equal(bottom, Bars("06筏板锚固X"))
        ' The top mesh follows the same rule with C16: 19900 + 2 × 35 × 16 = 21020, with 3000 /
        ' 150 = 20 bars. The C12@300 counts are 12000 / 300 = 40 and 8000 / 300 rounded up to 27.
        Assert.Equal({"筏 21020 C16 20 接头:2", "筏 2900 C12 40", "筏 5900 C12 27", "筏 7900 C16 20"}, Bars("07筏板锚固Y"))
        '再算一次，网不叠加
        Ui.ClickItem(f, "计算ToolStripMenuItem")
        ' The second result matches the first, so the old bars were replaced rather than added to.
        Assert.Equal(bottom, Bars("06筏板锚固X"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Bottom_bars_stop_at_a_pit_and_anchor_into_it_and_spacings_under_50_are_refused()
        Dim rows As New ArrayList
        Dim f = OpenRaft(rows)
        Dim fb = JiChu.筏板, gp As New Drawing2D.GraphicsPath
        gp.AddPolygon({New PointF(0, 0), New PointF(20000, 0), New PointF(20000, 6000), New PointF(0, 6000)})
        ' The outline is set directly as a 20000 × 6000 rectangle, without any pick from CAD.
        fb.GPath = gp
        '未填配筋：间距 0
        Modal.Reply(Sub(box)
                        Assert.Equal("间距应该大于50!", Ui.Member(box, "msgbox_text"))
                        Modal.Controls(box).OfType(Of Button).First.PerformClick()
                    End Sub)
        Ui.ClickItem(f, "计算ToolStripMenuItem")
        Assert.Empty(fb.Layers("06筏板锚固X"))
        '坑底 2000 见方，坑口每边再出 1000；锚固长 40d
        Dim pit As New FaKenFil With {.FaBan = fb, .WellBox = New RectangleF(9000, 2000, 2000, 2000)}
        pit.WellBox1 = New WellBox(pit.WellBox, 0)
        ' The bottom is at x 9000..11000 and y 2000..4000, so the mouth grown by 1000 spans x
        ' 8000..12000 and y 1000..5000.
        pit.WellBox2 = New WellBox(pit.WellBox, 1000)
        fb.JsList.Add(pit)
        fb.Data(2).Value = "40|"
        Specs(f, "C14@200", "C12@250", "C14@200", "C12@250")
        Ui.ClickItem(f, "计算ToolStripMenuItem")
        '过坑的筋断在坑口，伸进坑 40d（560、480）
        Assert.Equal({"I 20880 C14 10 接头:2", "I 8510 C14 20", "I 8510 C14 20", "J 1430 C12 16", "J 1430 C12 16", "J 5900 C12 64"}, Bars("06筏板锚固X"))
        ' The pit also gets its own X mesh.
        Assert.NotEmpty(pit.Wang_X)
        Ui.ClickItem(f, "输出ToolStripMenuItem")
        ' The first row handed out on output is the heading for the bottom bars.
        Assert.Equal("下皮筋根数", rows(0)(0))
        f.Close()
    End Sub
    <Fact>
    Public Sub A_pit_placed_on_a_picked_raft_gets_its_bars_and_the_raft_hands_out_its_rows()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllLines(dir & "/d.txt", {"AcDbPolyline" & vbTab & "layer=FB" & vbTab & "points=100000,50000 130000,50000 130000,70000 100000,70000" & vbTab & "closed=1"})
        IO.File.WriteAllLines(dir & "/p.txt", {"select all"})
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
        Dim rows As New ArrayList, f = OpenRaft(rows), cad As CadApplication.CADDraw.CAD_Draw = Ui.Member(f, "CAD")
        Dim grid As DataGridView = Ui.Member(f, "DataGridView1"), tree As TreeView = Ui.Member(f, "TreeView1")
        '筏板.set 写在还没有的设置文件夹里
        Assert.True(IO.File.Exists(梁分析.设置路径 & "/筏板.set"))
        '读不出的筏板.set 换成默认设置，写回
        IO.File.WriteAllText(梁分析.设置路径 & "/筏板.set", "damaged") : JiChu.Open_SZ()
        ' The value is written to disk and the in-memory settings are then dropped. Reading 12000
        ' back therefore proves it came from the file.
        JiChu.筏设.F4 = 12000 : JiChu.Serva_SZ()
        JiChu.筏设 = Nothing : JiChu.Open_SZ()
        Assert.Equal(12000, JiChu.筏设.F4)
        Ui.ClickItem(f, "拾取ToolStripMenuItem")
        '只拾到多段线时也移到原点
        Assert.Equal({0F, 0F}, JiChu.筏板.Layers("图1").Cast(Of J_LineS).Select(Function(l) {l.MinPoint.X, l.MinPoint.Y}).Single)
        Ui.ClickItem(f, "生成边线ToolStripMenuItem")
        '放置集水坑：两点框出坑底；树中列出，点它表中是它的数据
        Ui.ClickItem(f, "放置集水坑ToolStripMenuItem")
        ' The two clicks are opposite corners given in reverse order, and the pit box is
        ' normalised to the lower-left corner.
        Ui.Click(cad, 16000, 11000) : Ui.Click(cad, 14000, 9000)
        Dim pit = JiChu.筏板.JsList.Single
        Dim box = pit.WellBox
        ' Rounding to the nearest 100 absorbs the pixel rounding of the clicked points.
        Assert.Equal({14000, 9000, 2000, 2000}, {box.X, box.Y, box.Width, box.Height}.Select(Function(v) CInt(Math.Round(v / 100) * 100)))
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "ZK1")
        Assert.Equal("ZK1", grid(1, 0).Value)
        ' Returning to the root node makes the grid show the raft's data again, so Specs writes
        ' the raft's specs.
        tree.SelectedNode = tree.Nodes(0)
        Specs(f, "C14@200", "C12@250", "C16@150", "C12@300")
        Ui.ClickItem(f, "计算ToolStripMenuItem")
        Assert.NotEmpty(pit.Wang_X)
        Assert.NotEmpty(pit.Wang_Y)
        '显示：各层按菜单的勾
        Ui.ClickItem(f, "下层钢筋ToolStripMenuItem")
        Assert.False(JiChu.筏板.Layers("06筏板锚固X").Show)
        '料表：下层、上层的 X、Y 筋各在其标题下，集水坑的筋在后
        Ui.ClickItem(f, "输出ToolStripMenuItem")
        ' A heading is a string row whose second cell is empty. The index of each one is kept.
        Dim heads = rows.OfType(Of String()).Where(Function(r) r(1) = "").Select(Function(r) rows.IndexOf(r)).ToArray
        Assert.Equal({"下皮筋根数", "下皮筋根数距离", "上皮筋根数", "上皮筋根数距离"}, heads.Select(Function(i) rows(i)(0)))
        ' Each heading is followed by at least one bar row before the next heading.
        Assert.True(heads(1) - heads(0) > 1 And heads(3) - heads(2) > 1)
        Assert.Equal("C14", rows(heads(0) + 1)(3))
        ' The pit's bars come as a nested ArrayList after the raft rows, and its first row starts
        ' with ZK1_X.
        Assert.Equal("ZK1_X", rows.OfType(Of ArrayList).First()(0)(0))
        f.Close()
    End Sub

    <Fact>
    Public Sub The_edge_style_dialog_reads_back_both_values_of_a_double_flange()
        Dim f = OpenRaft(New ArrayList)
        ' Two rounds run: "300" sets the third combo item with the values 300 and 200 and
        ' confirms, and "" reopens the dialog to check both values, then cancels.
        For Each v In {"300", ""}
            Modal.Reply(Sub(d)
                            Dim top As ComboBox = Ui.Member(d, "CommBoxList1"), g As DataGridView = Ui.Member(d, "DataGridView1")
                            If v = "" Then
                                Assert.Equal({"300", "200"}, {g(1, 0).Value, g(1, 1).Value}.Select(Function(x) CStr(x)))
                                Ui.Member(d, "Cancel_Button").PerformClick()
                                Return
                            End If
                            top.SelectedIndex = 2
                            g(1, 0).Value = v : g(1, 1).Value = "200"
                            Ui.Member(d, "OK_Button").PerformClick()
                        End Sub)
            ' Each round's Reply is registered before this click opens the dialog.
            Ui.ClickItem(f, "设置ToolStripMenuItem")
        Next
        f.Close()
    End Sub
End Class
