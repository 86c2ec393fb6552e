Imports CadApplication
Imports CadApplication.CADDraw
Imports Jaltenix

''' <summary>015's drawing library: the geometry and the canvas that every Jaltenix window rests on.</summary>
Public Class JaltenixTests
    <Fact>
    Public Sub Geometry_meets_crosses_offsets_and_reads_labels()
        ' Line a lies on the x-axis from 0 to 100 and b is vertical at x = 50 from -50 to 50, so
        ' they cross at (50, 0). isIntersect reports that crossing as 1.
        Dim a As New Chameleon.X_LineF(0, 0, 100, 0), b As New Chameleon.X_LineF(50, -50, 50, 50)
        Assert.Equal(1, Geometry.isIntersect(a, b))
        Assert.Equal(New PointF(50, 0), Geometry.IntersectPt(a, b))
        ' This is a 30-40-50 right triangle: √(30² + 40²) = 50.
        Assert.Equal(50.0F, Geometry.GetLength(New PointF(0, 0), New PointF(30, 40)))
        ' Offset(20) shifts the horizontal line by +20 in Y, so the start moves from (0, 0) to (0,
        ' 20) and the length stays 100.
        Dim up = a.Offset(20)
        Assert.Equal(New PointF(0, 20), up.SPoint)
        Assert.Equal(100.0F, up.Length)
        ' The diagonal passes through (50, 50), which lies inside the pick square spanning 48..52
        ' on both axes, so it counts as a hit.
        Assert.True(New GLine(0, 0, 100, 100).IntersectsWith(New RectangleF(48, 48, 4, 4)))
        ' The line stays at y = 0, but the pick square spans y 5..9, so a shape is only hit when
        ' the small square actually touches it.
        Assert.False(New J_Line(0, 0, 100, 0).IntersectsWith(New RectangleF(48, 5, 4, 4)))
        '框只在边上被拾取，框内不拾取
        Dim box As New C_Box(New PointF(100, 100), New PointF(0, 0))
        ' The corners are given bottom-right first, and Rectangle still reports top-left (0, 0)
        ' with size 100 × 100.
        Assert.Equal(New RectangleF(0, 0, 100, 100), box.Rectangle)
        ' The square spans x -3..3 and so straddles the left edge at x = 0.
        Assert.True(box.IntersectsWith(New RectangleF(-3, 47, 6, 6)))
        ' The square spans 47..53, which lies wholly inside the box and away from every edge.
        Assert.False(box.IntersectsWith(New RectangleF(47, 47, 6, 6)))
        ' The elevation text is read in metres and stored in millimetres as Long, so -0.05 gives
        ' -50 and 3.55 gives 3550. In "C8@100/200" the number after the grade letter is ZJ, and
        ' the spacings before and after the slash are J1 and J2.
        Dim bd As New BiaoZhuSB.ZhuBdao("-0.05~3.55"), gj As New BiaoZhuSB.Gujing("C8@100/200")
        Assert.Equal({-50L, 3550L}, {bd.Sb, bd.Eb})
        Assert.Equal({8, 100, 200}, {gj.ZJ, gj.J1, gj.J2})
        ' Jb_Zj keeps only the number after the grade letter.
        Assert.Equal(25, New BiaoZhuSB.Jb_Zj("C25").ZJ)
    End Sub

    ''' <summary>
    ''' This test needs a real, shown form so that the canvas gets a handle and a client size before
    ''' any mouse events are raised.
    ''' </summary>
    <Fact>
    Public Sub The_canvas_draws_picks_moves_and_deletes_shapes_on_its_layers()
        Dim cad As New CAD_Draw With {.Dock = DockStyle.Fill}
        Dim form As New Form With {.Width = 600, .Height = 500}
        form.Controls.Add(cad)
        form.Show()
        Dim line As New GLine(0, 0, 200, 0), box As New C_Box(New PointF(100, 100), New PointF(300, 200))
        ' The line on this layer sits at y = 50. The checks that follow expect it to be neither
        ' picked nor drawn, because the layer's Show is False.
        Dim hidden As New Layer From {New GLine(0, 50, 200, 50)}
        hidden.Show = False
        cad.Layers = New Layers From {{"线", New Layer From {line}}, {"框", New Layer From {box}}, {"隐", hidden}}
        ' Zoom is 1 and the drawing point (150, 100) is placed at the centre of the canvas.
        cad.SetCenterMatrix(1, 150, 100)
        Dim tool As New ToolBase
        ' Pickup below works on the tool attached to the canvas and uses the last mouse position
        ' sent to the canvas.
        cad.BaseTool = tool
        '拾取：线、框的角点（子图形），隐藏层上的线不拾取
        Ui.Mouse(cad, "OnMouseMove", MouseButtons.None, 150, 0)
        ' The picked shape becomes SeleBaseShape(0) and its Show switches to Select.
        ' LayersSelectUp then returns it to Normal.
        tool.Pickup()
        Assert.Same(line, cad.SeleBaseShape(0))
        Assert.Equal(DisplayMode.Select, line.Show)
        tool.LayersSelectUp()
        Assert.Equal(DisplayMode.Normal, line.Show)
        ' The point (300, 200) is the box's second corner, so the pick returns both the box and
        ' that corner's sub-shape.
        Ui.Mouse(cad, "OnMouseMove", MouseButtons.None, 300, 200)
        tool.Pickup()
        Assert.Same(box, cad.SeleBaseShape(0))
        Assert.Same(box.Controls(1), cad.SeleBaseShape(1))
        ' The point (100, 50) lies only on the hidden layer's line, which is why nothing is
        ' picked.
        Ui.Mouse(cad, "OnMouseMove", MouseButtons.None, 100, 50)
        ' The earlier selection is cleared first, so SeleBaseShape(0) shows only the result of
        ' this pick.
        tool.LayersSelectUp()
        tool.Pickup()
        Assert.Null(cad.SeleBaseShape(0))
        '移动角点改框的大小；删除
        Dim sized = 0
        AddHandler box.onSizeChanged, Sub(s) sized += 1
        ' Moving the corner (300, 200) by (50, 100) puts it at (350, 300). The box from (100, 100)
        ' therefore grows to 250 × 200, and onSizeChanged fires exactly once.
        CType(box.Controls(1), C_PointF).Move(50, 100)
        Assert.Equal(New RectangleF(100, 100, 250, 200), box.Rectangle)
        Assert.Equal(1, sized)
        ' Delete is given only the shape and removes it from whichever layer holds it.
        cad.Layers.Delete(line)
        Assert.Empty(cad.Layers("线"))
        '画：框画在图上它的位置，隐藏层不画
        Dim bmp As New Bitmap(400, 400)
        Using g = Graphics.FromImage(bmp)
            ' Drawing at scale 1 with no transform makes drawing units equal pixels.
            cad.Layers.Draw(g, 1)
        End Using
        ' After the resize, (200, 100) lies on the box's top edge, which runs along y = 100 from x
        ' 100 to 350.
        Assert.Equal(Color.White.ToArgb, bmp.GetPixel(200, 100).ToArgb)
        ' (100, 50) lies on the hidden layer's line, so it stays untouched.
        Assert.Equal(0, bmp.GetPixel(100, 50).ToArgb)
        Dim wall As New J_LineS
        wall.PointS.AddRange({New PointF(0, 300), New PointF(300, 300)})
        wall.Draw(Graphics.FromImage(bmp), 1)
        ' (150, 300) lies midway along the two-point polyline from (0, 300) to (300, 300).
        Assert.NotEqual(0, bmp.GetPixel(150, 300).ToArgb)
        '滚轮放大时鼠标下的图上点不动
        Dim at = cad.GetFromPoint(120, 80)
        ' OnMouseWheel is protected, so it is called through reflection. A delta of 120 is one
        ' wheel notch.
        GetType(Control).GetMethod("OnMouseWheel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cad, {New MouseEventArgs(MouseButtons.None, 0, at.X, at.Y, 120)})
        ' One notch multiplies the zoom from 1 by 1.25.
        Assert.Equal(1.25F, cad.Zoom)
        ' Mapping the same pixel back must land within one unit of (120, 80), the tolerance
        ' allowing for whole-pixel rounding.
        Dim back = cad.GetMousePoint(at.X, at.Y)
        Assert.InRange(back.X, 119, 121)
        Assert.InRange(back.Y, 79, 81)
        form.Close()
    End Sub

    ''' <summary>
    ''' A fresh temp folder for 设置路径 keeps this test's settings files from mixing with other tests.
    ''' </summary>
    <Fact>
    Public Sub The_joint_settings_dialog_saves_and_reloads_the_search_sizes()
        梁分析.设置路径 = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        '读不出的柱设置.set：用默认值，照样能保存
        IO.File.WriteAllText(梁分析.设置路径 & "/柱设置.set", "damaged")
        ' The reply has to be registered before ShowDialog, because ShowDialog blocks. The timer
        ' in Modal then finds the dialog and edits it on the UI thread.
        ZuShen.NewSZ()
        Modal.Reply(Sub(f)
                        ' The first field shows the default 25 even though the file on disk could
                        ' not be read.
                        Assert.Equal("25", f.Controls.Find("TextBox1", True)(0).Text)
                        f.Controls.Find("TextBox1", True)(0).Text = "30"
                        f.Controls.Find("TextBox3", True)(0).Text = "60"
                        f.Controls.Find("TextBox6", True)(0).Text = "࿧25"
                        f.Controls.Find("TextBox7", True)(0).Text = "࿧28"
                        CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                    End Sub)
        Assert.Equal(DialogResult.OK, New ZszDialog().ShowDialog())
        ' BF is reset, so the value checked next can only come from the saved file, not from
        ' memory.
        ZuShen.BF = 0
        ZuShen.NewSZ()
        ' BF comes from TextBox1 and FindL from TextBox3.
        Assert.Equal({30, 60}, {ZuShen.BF, ZuShen.FindL})
        '再打开、确定：箍筋上、下的接头仍在
        Modal.Press("确定")
        Call New ZszDialog().ShowDialog()
        ZuShen.NewSZ()
        ' Left(v, 3) keeps the first three characters of each joint entry, and both entries are
        ' still present after an unedited save.
        Assert.Equal({"H_长", "H_短"}, ZuShen.主筋接头.Values.Select(Function(v) Left(v, 3)))
        '同一接头写了两遍：照样保存
        Modal.Reply(Sub(f)
                        f.Controls.Find("TextBox6", True)(0).Text = "࿧25࿧25"
                        CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                    End Sub)
        ' Even with the entry entered twice in TextBox6, the dialog still closes with OK.
        Assert.Equal(DialogResult.OK, New ZszDialog().ShowDialog())
    End Sub

    <Fact>
    Public Sub The_information_dialog_reads_walls_and_a_depth_from_CAD()
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        ' Each file stands for the variables one CAD pick returns. The first pick carries a layer,
        ' a colour, a perimeter of 12.5 and lasterrorno -1.
        IO.File.WriteAllLines(dir & "/1.txt", {"variable lastlayer=Q-KJ-RED", "variable lastcolor=red", "variable perimeter=12.5", "variable lasterrorno=-1"})
        IO.File.WriteAllLines(dir & "/2.txt", {"variable lastlayer=Q-KJ-BLUE", "variable lasterrorno=0", "variable userl5=1"})
        IO.File.WriteAllLines(dir & "/3.txt", {"variable lastlayer=WALL"})
        Dim q = OpenQiang(), got As New List(Of String)
        Modal.Reply(Sub(f)
                        For i = 1 To 4
                            ' TOCAD_PICKS points the CAD bridge at the file for this click.
                            ' Math.Min makes the fourth click reuse 3.txt.
                            Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/" & Math.Min(i, 3) & ".txt")
                            ' The third pick is on the layer WALL, which produces a message box,
                            ' so its OK press is queued before that click.
                            If i = 3 Then Modal.Press("OK")
                            ' "1213"(i - 1) picks the button digit for each round, giving Button1,
                            ' Button2, Button1 and Button3 in turn.
                            CType(f.Controls.Find("Button" & "1213"(i - 1), True)(0), Button).PerformClick()
                            got.Add(f.Controls.Find("TextBox1", True)(0).Text)
                        Next
                        f.Close()
                    End Sub)
        ' Clicking this toolbar button opens the dialog that the queued Reply is waiting for.
        Ui.ClickItem(q, "ToolStripButton10")
        '开间（AREA2）不抹去墙体面积（AREA1）；别的层上的墙只得一句提示；进深示出所选的层
        Dim area = " AREA1= 原墙  ;red ; 12.5 ; 户界墙 ;  AREA2= 新墙  ;red ; 12.5 ; 洞口 ;"
        ' Skip(1) drops the text captured after the first click. The next two captures hold the
        ' same two-entry text, and the last holds the chosen layer.
        Assert.Equal({area, area, "WALL"}, got.Skip(1))
        q.Close()
    End Sub

    ''' <summary>柱 → 平面图 as 010 opens it: New Qiang, its onSetDataTable joined, 设置路径 set, shown.</summary>
    Friend Shared Function OpenQiang() As Qiang
        Dim q As New Qiang()
        ' The handler only checks that any table handed out is not Nothing.
        AddHandler q.onSetDataTable, Sub(d) Assert.NotNull(d)
        梁分析.设置路径 = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        ' Show creates the window's controls and its canvas, which the tests then read through
        ' Ui.Member.
        q.Show()
        Return q
    End Function

    <Fact>
    Public Sub The_column_plan_opens_with_its_canvas_and_makes_a_floor()
        Dim q = OpenQiang()
        ' Exactly one CAD_Draw must sit in Panel2 of the split container.
        Dim cad = Assert.Single(CType(Ui.Member(q, "SplitContainer1"), SplitContainer).Panel2.Controls.OfType(Of CAD_Draw))
        Assert.Equal(DockStyle.Fill, cad.Dock)
        Assert.IsType(Of QiangTooL1)(cad.BaseTool)
        Dim floors As DataGridView = Ui.Member(q, "DataGridView1")
        Assert.Equal(0, floors.RowCount)
        Ui.ClickItem(q, "新建楼层ToolStripMenuItem")
        ' The first three cells of the new floor row are read as strings.
        Assert.Equal({"柱", "0", "3"}, {floors(0, 0).Value, floors(1, 0).Value, floors(2, 0).Value}.Select(Function(v) CStr(v)))
        ' The row's Tag holds the floor's drawing. The next test shows that this same object
        ' becomes the canvas's Layers when the row is chosen.
        Assert.IsType(Of QandZTu)(floors.Rows(0).Tag)
        q.Close()
    End Sub

    <Fact>
    Public Sub The_floor_drawing_is_picked_from_CAD_onto_the_canvas()
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        ' Each line of d.txt is one entity, with tab-separated fields: a closed 600 × 600 polyline
        ' on COLU, a horizontal line on AXIS, a text on TEXT, and a circle with no layer field.
        IO.File.WriteAllLines(dir & "/d.txt", {"AcDbPolyline" & vbTab & "layer=COLU" & vbTab & "points=10000,20000 10600,20000 10600,20600 10000,20600" & vbTab & "closed=1",
            "AcDbLine" & vbTab & "layer=AXIS" & vbTab & "from=9000,20300" & vbTab & "to=12000,20300", "AcDbText" & vbTab & "layer=TEXT" & vbTab & "at=10700,20700" & vbTab & "height=300" & vbTab & "text=KZ1 %%c25", "AcDbCircle" & vbTab & "center=0,0" & vbTab & "radius=5"})
        IO.File.WriteAllLines(dir & "/p.txt", {"select all"})
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
        Dim q = OpenQiang()
        Dim cad As CAD_Draw = Ui.Member(q, "Cform")
        Ui.ClickItem(q, "新建楼层ToolStripMenuItem")
        Dim floors As DataGridView = Ui.Member(q, "DataGridView1")
        floors.Rows(0).Selected = True
        '选楼层：画布换成这一层
        GetType(DataGridView).GetMethod("OnRowHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(floors, {New DataGridViewCellMouseEventArgs(-1, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
        Assert.Same(floors.Rows(0).Tag, cad.Layers)
        ' ToolStripButton1 reads the picked entities through the two files named in the
        ' environment variables.
        Ui.ClickItem(q, "ToolStripButton1")
        Dim L = cad.Layers(Wb_bangzhu.Pub_layer)
        ' Only the polyline and the line land in Pub_layer, in file order. The text goes to the
        ' layer 柱名.
        Assert.Equal({"COLU", "AXIS"}, L.Select(Function(s) s.Layer))
        Assert.True(CType(L(0), J_LineS).Closed)
        Dim t = CType(Assert.Single(cad.Layers("柱名")), CAD_Text)
        ' The %%c in the CAD text is expected to come back as Φ.
        Assert.Equal({"KZ1 Φ25", "True"}, {t.Text, CStr(t.Update)})
        '画布以 1:50 显示图的中心
        Assert.Equal(0.02F, cad.Zoom)
        ' The pick spans x 9000..12000 and y 20000..20700 (the polyline, the axis line and the
        ' text point), so the canvas centre should map to about (10500, 20350).
        Dim c = cad.GetMousePoint(cad.Width / 2, cad.Height / 2)
        Assert.InRange(c.X, 10490, 10510)
        Assert.InRange(c.Y, 20340, 20360)
        '再拾取而什么也没选：原图不变
        Ui.ClickItem(q, "ToolStripButton1")
        ' The layer must be the very same object as before, not a new, empty one.
        Assert.Same(L, cad.Layers(Wb_bangzhu.Pub_layer))
        q.Close()
    End Sub

    <Fact>
    Public Sub Beam_labels_give_name_section_and_bars_by_row()
        ' Only the name before the section is returned, and the stirrup line after the line break
        ' is ignored.
        Assert.Equal("KL1(2A)", BiaoZhuSB.Get_Lname("KL1(2A) 300x600" & vbCrLf & "C8@100/200(2)"))
        Assert.Equal("KL2(3)", BiaoZhuSB.Get_Lname("KL2(3)300X700"))
        ' CText_3 turns the full-width digits and × into plain text before Jiemian parses it. The
        ' value after the slash becomes H2, while H1 takes H.
        Dim jm As New BiaoZhuSB.Jiemian(BiaoZhuSB.CText_3("３００×７００/５００"))
        Assert.Equal({300, 700, 700, 500}, {jm.W, jm.H, jm.H1, jm.H2})
        '下部筋 2/4：第一排（最下）4 根；截面、G 腰筋不算
        Dim dn As New BiaoZhuSB.GjingP("300x600" & vbCrLf & "6c25 2/4" & vbCrLf & "G4C12", True)
        Assert.Equal(6, dn.Sum)
        Assert.Equal(4, dn.GetN(1).SL)
        Assert.Null(dn.GetN(1))
        Assert.Equal(1, dn.Count)
        '上;下 两部，上部第一个数是第一排
        Dim up As New BiaoZhuSB.GjingP("2C25+2C22 2/2;4C25", False)
        Assert.Equal("2C25", up.GetN(1).Text)
        Assert.Equal("2C22", up.GetN(2).Text)
        ' Indexing with True returns the part after the semicolon, and its first row has 4 bars.
        Assert.Equal(4, up(True).GetN(1).SL)
    End Sub

    <Fact>
    Public Sub Formulas_raft_specs_and_slope_planes()
        ' (600 - 20) / 2 = 290, returned as text.
        Assert.Equal("290", ZGDI.Formula.Eval("(600-20)/2"))
        ' Eval2 answers a comparison with "yes" or "no": 500 ≥ 450 gives yes, and 300 < 250 gives
        ' no.
        Assert.Equal({"yes", "no"}, {ZGDI.Formula.Eval2("600-100>=450"), ZGDI.Formula.Eval2("300<250")})
        Assert.Equal("C14", ZGDI.SHandle.GetGG("C14@200"))
        Assert.Equal({14, 200}, {ZGDI.SHandle.GetZj("C14@200"), ZGDI.SHandle.GetSpa("C14@200")})
        ' Text with no grade letter and no diameter yields an empty string.
        Assert.Equal("", ZGDI.SHandle.GetGG("@@@@"))
        '坡面 x + z = 0
        Dim pl As New My_DirectX.Plane(New My_DirectX.Point3(0, 0, 0), New My_DirectX.Point3(100, 0, -100), New My_DirectX.Point3(0, 100, 0))
        ' The segment runs from z = 100 to z = 0, yet the point returned is at z = -50. InPoint
        ' therefore treats the segment as an unbounded line.
        Assert.Equal(New My_DirectX.Point3(50, 50, -50), pl.InPoint(New My_DirectX.Line3(50, 50, 100, 50, 50, 0)).Value)
        ' The y-axis satisfies x + z = 0 everywhere, so it lies in the plane and no single meeting
        ' point is returned.
        Assert.Null(pl.InPoint(New My_DirectX.Line3(0, 0, 0, 0, 100, 0)))
        ' The distance from (0, 0, 100) to x + z = 0 is |0 + 100| / √2 ≈ 70.71, compared to 2
        ' decimal places.
        Assert.Equal(70.71F, pl.Length(New My_DirectX.Point3(0, 0, 100)), 2)
    End Sub
End Class
