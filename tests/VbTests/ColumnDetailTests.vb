Imports CadApplication.CADDraw
Imports Jaltenix

''' <summary>柱大样 editor (ZhuForm) as the column plan (Qiang) opens it.</summary>
Public Class ColumnDetailTests
    ''' <summary>The CAD drawing: a 400 square column (four bars, one stirrup), its labels above it, a line 5000 long (entity 9); the picks.</summary>
    Friend Shared Sub Drawing(ParamArray picks() As String)
        ' Each call makes a fresh directory named by a new GUID under the temp folder, so the
        ' drawing and pick files of one test never overwrite those of another.
        Dim dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        Dim ents As New List(Of String)
        ' Each corner of the 400 square outline gets a polyline 20 long centred on it. For
        ' example, the corner (1000, 2000) gives the points 990,2000 and 1010,2000. These four
        ' polylines are the bars the first test counts.
        For Each p In {New PointF(1000, 2000), New PointF(1400, 2000), New PointF(1400, 2400), New PointF(1000, 2400)}
            ents.Add("AcDbPolyline" & vbTab & $"points={p.X - 10},{p.Y} {p.X + 10},{p.Y}")
        Next
        ' The closed outline covers 1000..1400 by 2000..2400, and it is the one stirrup that
        ' Assert.Single checks.
        ents.Add("AcDbPolyline" & vbTab & "points=1000,2000 1400,2000 1400,2400 1000,2400" & vbTab & "closed=1" & vbTab & "width=2")
        Dim y = 2450
        ' The three labels are stacked upwards at y 2450, 2550 and 2650, just above the outline's
        ' top edge at 2400, so a pick box reaching y 2800 takes in all of them.
        For Each t In {"KZ1", "%%1328@100/200", "-0.050~3.550"}
            ents.Add("AcDbText" & vbTab & $"at=1000,{y}" & vbTab & "height=50" & vbTab & "text=" & t) : y += 100
        Next
        ' This line is written ninth, after the four bar polylines, the outline and the three
        ' texts, so the pick "entity 9" selects it. Its length is the square root of 3000² +
        ' 4000², which is 5000.
        ents.Add("AcDbLine" & vbTab & "from=0,0" & vbTab & "to=3000,4000")
        IO.File.WriteAllLines(dir & "/d.txt", ents)
        IO.File.WriteAllLines(dir & "/p.txt", picks)
        ' The two paths travel through process-wide environment variables, so the latest Drawing
        ' call governs every CAD pick that follows until another call replaces them.
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
    End Sub

    ''' <summary>
    ''' The pick "select all" brings the whole drawing into the new detail: four bars, one stirrup
    ''' and the stirrup text in TextBox3. Saving with Button2 then adds a single tree node whose
    ''' text joins the name with the two elevations written as numbers.
    ''' </summary>
    <Fact>
    Public Sub A_new_detail_is_picked_from_CAD_and_saved_into_the_tree()
        Drawing("select all")
        Dim q = JaltenixTests.OpenQiang(), z = NewDetail(q)
        Assert.Equal(4, z(0).GPointS.Count)
        Assert.Single(z(0).Gujin)
        Assert.Equal("C8@100/200", CType(Ui.Member(z, "TextBox3"), TextBox).Text)
        CType(Ui.Member(z, "Button2"), Button).PerformClick()
        Dim tree As TreeView = Ui.Member(q, "TreeView2")
        Assert.Equal("KZ1,-0.05,3.55", tree.Nodes.Cast(Of TreeNode).Single.Text)
        z.Close() : q.Close()
    End Sub

    ''' <summary>柱大样 → 新建柱大样 at scale 1, the pick button pressed.</summary>
    Friend Shared Function NewDetail(q As Qiang, Optional pick As String = "Button1") As ZhuForm
        Ui.ClickItem(q, "新建柱大样ToolStripMenuItem")
        ' The editor the menu item just opened is taken as the last open ZhuForm.
        Dim z = Application.OpenForms.OfType(Of ZhuForm).Last
        ' TextBox5 holds the scale, and it is set before the pick button is pressed so that the
        ' pick uses a scale of 1.
        CType(Ui.Member(z, "TextBox5"), TextBox).Text = "1"
        ' An empty pick name opens the editor without picking, which the scale test relies on.
        If pick <> "" Then CType(Ui.Member(z, pick), Button).PerformClick()
        Return z
    End Function

    <Fact>
    Public Sub The_canvas_tools_edit_the_detail_and_undo()
        Drawing("select all")
        Dim q = JaltenixTests.OpenQiang(), z = NewDetail(q), cad As CAD_Draw = Ui.Member(z, "Cform")
        Dim dy As 柱大样 = z(0)
        ' ToolStripButton1 with the opposite corners (0,0) and (400,400) yields four lines. Each
        ' tool below is ended by a right click before the next one is chosen.
        Ui.ClickItem(z, "ToolStripButton1")
        Ui.Click(cad, 0, 0) : Ui.Click(cad, 400, 400)
        Assert.Equal(4, dy.LineS.Count)
        Ui.Click(cad, 100, 100, MouseButtons.Right)
        Ui.ClickItem(z, "ToolStripButton2")
        ' A tie drawn across the outline at x 200, from y -50 to 450, adds one tie and two points,
        ' which takes the point count from 4 to 6.
        Ui.Click(cad, 200, -50) : Ui.Click(cad, 200, 450)
        Assert.Single(dy.Lagou)
        Assert.Equal(6, dy.GPointS.Count)
        Ui.Click(cad, 100, 100, MouseButtons.Right)
        ' The text of ToolStripButton3 is the bar type that ToolStripButton4 applies to the point
        ' it is used on.
        CType(Ui.Member(z, "ToolStripButton3"), ToolStripItem).Text = "C25"
        Ui.ClickItem(z, "ToolStripButton4")
        Ui.Click(cad, 200, 200)
        Assert.Equal("C25", dy.GPointS.Last.sTyp.Text)
        Ui.Click(cad, 100, 100, MouseButtons.Right)
        Ui.ClickItem(z, "ToolStripButton5")
        ' ToolStripButton5 boxes from (-50,-50) to (50,450), which holds only the two points at x
        ' 0, so ToolStripButton4 then sets both of them to C22 at once.
        Ui.Click(cad, -50, -50) : Ui.Click(cad, 50, 450)
        CType(Ui.Member(z, "ToolStripButton3"), ToolStripItem).Text = "C22"
        Ui.ClickItem(z, "ToolStripButton4")
        Assert.Equal({"C22", "C22"}, dy.GPointS.Where(Function(p) p.X = 0).Select(Function(p) p.sTyp.Text))
        Ui.Click(cad, 100, 100, MouseButtons.Right)
        ' A click and then a right click on the point at (200,200) bring up the panel holding the
        ' 上接 box, and text typed there is written straight to the last point.
        Ui.Click(cad, 200, 200) : Ui.Click(cad, 200, 200, MouseButtons.Right)
        Dim up As TextBox = Ui.Member(z, "Cform1_Panel1_上")
        Assert.True(up.Parent.Visible)
        up.Text = "C25"
        Assert.Equal("C25", dy.GPointS.Last.上接)
        '料表行：钩端新加的点没有钢筋、箍筋拉钩没有自己的标注时也能写出
        Assert.Equal("GJZ 套 +G-2C22-+-4-+-1C25-C25+)+K-1-410*410+H)+L-1-430+H)", dy.Row(False))
        '箍筋横竖两向都有与它相叠的箍筋：两边都不扣
        Dim Pt = Function(x As Single, y As Single) New GPoint(x, y)
        ' G is a 300 square. wide overlaps it along x and tall overlaps it along y, and G itself
        ' is also in the list passed to GetHV.
        Dim G As New GGujin(Pt(300, 300), Pt(300, 600), Pt(600, 600), Pt(600, 300))
        Dim wide As New GGujin(Pt(0, 300), Pt(0, 600), Pt(900, 600), Pt(900, 300)), tall As New GGujin(Pt(300, 0), Pt(300, 900), Pt(600, 900), Pt(600, 0))
        Assert.Equal("340*340", dy.GetHV(G, {wide, tall, G}))
        ' ToolStripButton9 acts on the point at (200,200), after which the count is 6.
        ' ToolStripButton7 then raises the count to 7, ToolStripButton8 lowers it to 6 again, and
        ' ToolStripButton6 empties the detail.
        Ui.ClickItem(z, "ToolStripButton9")
        Ui.Click(cad, 200, 200)
        Ui.Click(cad, 100, 100, MouseButtons.Right) : Ui.Click(cad, 100, 100, MouseButtons.Right)
        Assert.Equal(6, dy.GPointS.Count)
        Ui.ClickItem(z, "ToolStripButton7")
        Assert.Equal(7, z(0).GPointS.Count)
        Ui.ClickItem(z, "ToolStripButton8")
        Assert.Equal(6, z(0).GPointS.Count)
        Ui.ClickItem(z, "ToolStripButton6")
        Assert.Empty(z(0))
        z.Close() : q.Close()
    End Sub

    <Fact>
    Public Sub Four_side_pick_reads_the_column_inside_the_picked_corners()
        ' The corners (900,1900) and (1600,2800) enclose the outline and all three labels, and
        ' "cancel" ends the pick.
        Drawing("point 900,1900", "point 1600,2800", "cancel")
        Dim q = JaltenixTests.OpenQiang(), z = NewDetail(q, "Button4")
        ' The four-side pick fills the name, stirrup text and elevations from the labels that lie
        ' inside the box.
        Assert.Equal({"KZ1", "C8@100/200", "-0.05,3.55"}, {"TextBox1", "TextBox3", "TextBox4"}.Select(Function(n) CType(Ui.Member(z, n), TextBox).Text))
        Assert.Equal(4, z(0).GPointS.Count)
        Assert.Single(z(0).Gujin)
        '取图框：两角点围成的四条边，已闭合不再补边
        Assert.Equal(4, z(0).LineS.Count)
        z.Close() : q.Close()
    End Sub

    <Fact>
    Public Sub The_scale_is_a_picked_lines_length_or_a_typed_length_over_two_points()
        ' The picks are used in order: "entity 9" goes to Button5, and then one pair of points
        ' goes to each press of Button6.
        Drawing("entity 9", "point 0,0", "point 300,400", "point 0,0", "point 300,400")
        Dim q = JaltenixTests.OpenQiang(), z = NewDetail(q, "")
        Dim scale As TextBox = Ui.Member(z, "TextBox5")
        CType(Ui.Member(z, "Button5"), Button).PerformClick()
        ' Button5 takes the length of the picked line, 5000, as the scale.
        Assert.Equal("5000", scale.Text)
        ' Modal.Reply answers the next modal box. The typed length 1000 over the points (0,0) and
        ' (300,400), which are 500 apart, gives a scale of 1000 / 500 = 2.
        Modal.Reply(Sub(box)
                        Modal.Controls(box).OfType(Of TextBox).Single.Text = "1000"
                        Modal.Controls(box).OfType(Of Button).First(Function(b) b.Text.Contains("OK")).PerformClick()
                    End Sub)
        CType(Ui.Member(z, "Button6"), Button).PerformClick()
        Assert.Equal("2", scale.Text)
        '再点两点而取消输入：比例不变
        Modal.Press("Cancel")
        CType(Ui.Member(z, "Button6"), Button).PerformClick()
        Assert.Equal("2", scale.Text)
        z.Close() : q.Close()
    End Sub

    <Fact>
    Public Sub A_detail_is_edited_from_the_tree_and_deleted()
        Drawing("select all")
        Dim q = JaltenixTests.OpenQiang(), z = NewDetail(q)
        ' The detail is saved and its editor closed before the tree is used, so the double click
        ' opens a new editor on the saved detail.
        CType(Ui.Member(z, "Button2"), Button).PerformClick()
        z.Close()
        Dim tree As TreeView = Ui.Member(q, "TreeView2")
        tree.SelectedNode = tree.Nodes(0)
        Modal.Reply(Sub(f)
                        CType(Ui.Member(f, "TextBox4"), TextBox).Text = "0,4.2"
                        CType(Ui.Member(f, "Button2"), Button).PerformClick()
                    End Sub)
        ' OnNodeMouseDoubleClick is protected, so it is called through reflection to raise the
        ' double click. The reply queued above changes the elevations to 0,4.2 and saves.
        GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree, {New TreeNodeMouseClickEventArgs(tree.Nodes(0), MouseButtons.Left, 2, 0, 0)})
        Assert.Equal("KZ1,0,4.2", tree.Nodes(0).Text)
        ' Deleting removes both the tree node and the entry in 柱表 of 层集.
        Ui.ClickItem(q, "删除柱大样ToolStripMenuItem")
        Assert.Empty(tree.Nodes)
        Assert.Empty(CType(Ui.Member(q, "层集"), QandZTuS).柱表)
        q.Close()
    End Sub

    <Fact>
    Public Sub Save_refuses_no_name_no_stirrup_a_reversed_elevation_and_a_second_detail_of_a_name()
        ' There are two picks because NewDetail runs twice, once for each editor.
        Drawing("select all", "select all")
        Dim q = JaltenixTests.OpenQiang(), z = NewDetail(q), tree As TreeView = Ui.Member(q, "TreeView2")
        ' The refused helper sets one box and queues a reply that records the message box text and
        ' presses its first button. It then presses Save and checks that a message appeared and
        ' that DialogResult stayed None. Finally it restores the box, so each case changes only
        ' one thing.
        Dim refused = Sub(f As ZhuForm, box As String, text As String)
                          Dim t As TextBox = Ui.Member(f, box), was = t.Text, asked = ""
                          t.Text = text
                          Modal.Reply(Sub(m)
                                          asked = m.Text
                                          Modal.Controls(m).OfType(Of Button).First.PerformClick()
                                      End Sub)
                          CType(Ui.Member(f, "Button2"), Button).PerformClick()
                          Assert.NotEqual("", asked)
                          Assert.Equal(DialogResult.None, f.DialogResult)
                          t.Text = was
                      End Sub
        refused(z, "TextBox1", "")
        refused(z, "TextBox3", "C8")
        ' Elevations with the top below the bottom are refused.
        refused(z, "TextBox4", "3.55,-0.05")
        Assert.Empty(tree.Nodes)
        CType(Ui.Member(z, "Button2"), Button).PerformClick()
        Assert.Single(tree.Nodes)
        Dim z2 = NewDetail(q)
        ' A second detail named KZ1 is refused even with valid elevations of 0,3. Button3 then
        ' cancels that editor, which leaves the tree with one node.
        refused(z2, "TextBox4", "0,3")
        CType(Ui.Member(z2, "Button3"), Button).PerformClick()
        Assert.Equal(DialogResult.Cancel, z2.DialogResult)
        Assert.Single(tree.Nodes)
        z.Close() : q.Close()
    End Sub
End Class
