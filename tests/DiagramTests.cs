/*
 * Opens DrawDiagram on a one-row detail grid and works it like a user. Toolbar buttons are clicked
 * through PerformClick, and the canvas, library box and number box get their mouse and key events
 * by reflection. Results are read from GetShapes, the grid cells, the library files under the
 * start-up folder and the CadDrawing entities. The canvas stores points at a third of their
 * pixels, so a click at 90,30 is saved as 30,10. Dispose resets the static roundCo so that a
 * changed value does not reach the next test.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DataTables;
using Diagram;
using Xunit;

/// <summary>The sketch editor opened on a detail-table grid, as the main window opens it.</summary>
[Collection("CAD")]
public class DiagramTests : IDisposable
{
    readonly Form form = new Form();
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table = new DetailTable();
    readonly TableSetup setup = new TableSetup();
    readonly DrawDiagram diagram;
    readonly Control canvas;

    public DiagramTests()
    {
        Publics.Acad.NewBoFang(); // as the main window does when it loads
        setup.SetValue(setup);
        table.t_setup = setup;
        form.Controls.Add(dgv);
        table.NewTable(dgv, 16);
        table.CurrentDataGridView(dgv, 16);
        form.Show();
        // The row gives the editor a spec and a count to compute with when a sketch is saved into
        // it.
        dgv.Rows.Add();
        dgv["Number10", 0].Value = "1L40X4";
        dgv["Number12", 0].Value = "2";
        diagram = new DrawDiagram(dgv);
        diagram.t_setup = setup;
        diagram.Show();
        // DoEvents lets the shown window finish loading before its controls are searched.
        Application.DoEvents();
        canvas = Find<Control>("pictureBox3");
    }

    public void Dispose() { diagram.Dispose(); form.Dispose(); DrawDiagram.roundCo = 3; }

    T Find<T>(string name) { return (T)(object)diagram.Controls.Find(name, true)[0]; }
    void Tool(string name) { Find<ToolStrip>("toolStrip1").Items[name].PerformClick(); }
    /// <summary>
    /// The On methods are protected, so reflection raises the events without real input.
    /// </summary>
    static void Raise(Control c, string on, EventArgs e) { typeof(Control).GetMethod(on, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(c, new object[] { e }); }
    void Down(int x, int y, MouseButtons b = MouseButtons.Left) { Raise(canvas, "OnMouseDown", new MouseEventArgs(b, 1, x, y, 0)); }
    void Move(int x, int y, MouseButtons b = MouseButtons.None) { Raise(canvas, "OnMouseMove", new MouseEventArgs(b, 0, x, y, 0)); }
    /// <summary>
    /// The pointer moves before the press, so the tool knows where the mouse is, as it would on
    /// screen.
    /// </summary>
    void Click(int x, int y) { Move(x, y); Down(x, y); }
    void Drag(int x1, int y1, int x2, int y2) { Down(x1, y1); Move(x2, y2, MouseButtons.Left); }
    string Cell(string column, int row) { return "" + dgv[column, row].Value; }
    void Library(int x, int y, MouseButtons b = MouseButtons.Left) { Raise(Find<Control>("pictureBox2"), "OnMouseDown", new MouseEventArgs(b, 1, x, y, 0)); }
    void Search(string number)
    {
        TextBox box = Find<TextBox>("textBoxNumber");
        box.Text = number;
        // Return on key up starts the search.
        Raise(box, "OnKeyUp", new KeyEventArgs(Keys.Return));
    }

    [Fact]
    public void Each_tool_draws_its_shape_and_the_saved_sketch_reloads_the_same()
    {
        // A right click ends the polyline.
        Tool("t_Line"); Click(90, 30); Click(180, 30); Click(180, 90); Down(180, 90, MouseButtons.Right);
        Tool("t_Rect"); Click(210, 30); Click(270, 90);
        Tool("t_Circle"); Click(330, 60); Click(360, 60);
        Tool("t_Arc"); Click(390, 30); Click(450, 90);
        Tool("t_Data"); Click(120, 60);
        Tool("t_String"); Click(300, 90);
        string[] shapes = diagram.GetShapes();
        // Every point is a third of its click: 330,60 and 360,60 become Circle110,20,120,20.
        Assert.Equal("30,10,60,10,60,30+Rect70,10,90,30+Circle110,20,120,20+W130,10,150,30", shapes[0]);
        Assert.Equal("A;文字", shapes[2]);

        diagram.SetShapes(shapes);
        diagram.FormPaint();
        Assert.Equal(shapes.Take(3), diagram.GetShapes().Take(3));
    }

    [Fact]
    public void Shapes_are_selected_moved_resized_turned_and_deleted()
    {
        Tool("t_Rect"); Click(90, 30); Click(180, 90);
        // Dragging inside the rectangle moves it by 30,9 pixels, stored as 10,3: 30,10,60,30
        // becomes 40,13,70,33.
        Drag(93, 60, 123, 69);
        diagram.FormPaint();
        // The press at 210,99 hits the moved bottom-right corner and drags it to 240,117, which is
        // stored as 80,39.
        Drag(210, 99, 240, 117);
        Assert.Equal("Rect40,13,80,39", diagram.GetShapes()[0]);

        Tool("t_Arc"); Click(300, 30); Click(390, 90);
        // The press on the arc's edge selects it, and each later press at its centre turns it;
        // after five presses its code has changed.
        Down(345, 87);
        diagram.FormPaint();
        for (int i = 0; i < 5; i++) Down(345, 60);
        Assert.EndsWith("+X100,10,130,30", diagram.GetShapes()[0]);

        // Delete removes the selected arc and leaves the rectangle.
        Tool("t_Delete");
        Assert.Equal("Rect40,13,80,39", diagram.GetShapes()[0]);
    }

    [Fact]
    public void A_rectangle_drawn_up_and_left_is_resized_by_its_bottom_right_handle()
    {
        // The corners are given bottom-right first, yet the rectangle is stored as 30,10,60,30, so
        // its bottom-right handle stays at 180,90.
        Tool("t_Rect"); Click(180, 90); Click(90, 30);
        Down(93, 60);
        diagram.FormPaint();
        Drag(180, 90, 210, 117);
        Assert.Equal("Rect30,10,70,39", diagram.GetShapes()[0]);
    }

    [Fact]
    public void The_nine_pixel_step_snaps_new_points_to_it()
    {
        Tool("t_fix9");
        Tool("t_Line"); Click(50, 50); Click(100, 50); Down(100, 50, MouseButtons.Right);
        // Each point snaps to the 9-pixel step before the third is taken: 50 goes to 54, giving
        // 18, and 100 goes to 99, giving 33.
        Assert.Equal("18,18,33,18", diagram.GetShapes()[0]);
    }

    [Fact]
    public void A_number_search_lists_the_matching_sketches_and_a_click_inserts_one_above_the_row()
    {
        Search("C3");
        // The first match is the top entry; it is inserted above the existing row, which moves to
        // row 1 with its spec.
        Library(10, 5);
        Assert.Equal("1003", Cell("Number3", 0));
        Assert.Equal("A;B;C", Cell("Number6", 0));
        Assert.Equal("A+B+C", Cell("Number7", 0));
        Assert.Equal("1L40X4", Cell("Number10", 1));
    }

    [Fact]
    public void Saving_into_the_row_computes_its_length_and_weight()
    {
        // As the main window hands a row's sketch over: shapes, positions, data, formula, height, row, number.
        diagram.SetShapes(new[] { "30,6,30,36,150,36", "22,16+90,24", "300;2000", "A+B", "45", "0", "1002" });
        // Confirm writes the sketch into row 0 and computes A+B = 300 + 2000 = 2300 and the weight
        // 2.3 m × 2 × 1.02 = 4.69.
        Tool("t_Confirm");
        Assert.Equal("30,6,30,36,150,36", Cell("Number4", 0));
        Assert.StartsWith("300;2000", Cell("Number6", 0));
        Assert.Equal("2300", Cell("Number11", 0));
        Assert.Equal("2", Cell("Number13", 0));
        Assert.Equal("4.69", Cell("Number14", 0));
    }

    [Fact]
    public void A_saved_sketch_joins_the_library_loads_back_and_a_right_click_deletes_it()
    {
        string jtk = Path.Combine(Application.StartupPath, "整体简图库", "8001.jtk");
        Tool("t_Rect"); Click(90, 30); Click(180, 90);
        Tool("t_Data"); Click(120, 60);
        Find<TextBox>("textBoxNumber").Text = "8001";
        Find<TextBox>("textBoxFormula").Text = "2*A";
        // 8001 lies in the 8000-9999 range, so the sketch is saved under that number as its own
        // file.
        Tool("t_Save");
        Assert.True(File.Exists(jtk));
        string[] saved = diagram.GetShapes();

        Tool("t_New");
        Tool("t_Reference");
        // Entries are 30 pixels tall, so y = 6 × 30 + 5 lands on the seventh, where the new sketch
        // is listed.
        Library(10, 6 * 30 + 5);
        Assert.Equal(saved.Take(3), diagram.GetShapes().Take(3));
        Assert.Equal("2*A", Find<TextBox>("textBoxFormula").Text);

        // The delete asks first, so OK is queued before the right click.
        Modal.Press("OK");
        Library(10, 6 * 30 + 5, MouseButtons.Right);
        Assert.False(File.Exists(jtk));

        // A number outside 8000-9999 is told, and the sketch takes the whole library's next number, after a search too.
        Search("C3");
        Find<TextBox>("textBoxNumber").Text = "12";
        Modal.Press("OK");
        Tool("t_Save");
        jtk = Path.Combine(Application.StartupPath, "整体简图库", "1007.jtk");
        Assert.True(File.Exists(jtk));
        // The file is removed so that the library stays as it was for other tests.
        File.Delete(jtk);
    }

    [Fact]
    public void The_library_goes_out_to_Excel_and_comes_back_as_the_library_file()
    {
        string dat = Path.Combine(Application.StartupPath, "整体简图库", "整体简图库.dat");
        // The library file is held in memory and written back in finally, because the test empties
        // it.
        byte[] original = File.ReadAllBytes(dat);
        try
        {
            Control label = Find<Control>("label_bh");
            Find<TextBox>("textBoxFormula").Text = "1234";
            Modal.Press("确定", "幽灵");
            // The first right click, with its reply queued, sends the library out.
            Raise(label, "OnMouseDown", new MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0));
            // With the file emptied, the rows read back can only come from what the second right
            // click brings in.
            File.WriteAllBytes(dat, new byte[0]);

            Find<TextBox>("textBoxFormula").Text = "5678";
            // The reply presses OK on the next box, types into the first text box of this one and
            // accepts it.
            Modal.Reply(box => { Modal.Press("OK"); box.Controls.OfType<TextBox>().First().Text = "破碎虚空"; box.AcceptButton.PerformClick(); });
            Raise(label, "OnMouseDown", new MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0));
            var back = (System.Data.DataTable)new Publics.Methods().BinaryDeserialize(dat);
            Assert.Equal(6, back.Rows.Count);
            Assert.Equal("Rect60,6,120,36", back.Select("序号 = '1004'")[0]["简图配置"]);
        }
        finally { File.WriteAllBytes(dat, original); }
    }

    [Fact]
    public void Shapes_picked_in_CAD_come_in_and_queued_sketches_are_drawn_into_CAD()
    {
        // The drawing has two lines and a dimension; the answers select all, cancel the next
        // prompt and give the point 0,0.
        CadDrawing.Open(
            "AcDbLine|start=0,0|end=3000,0\n" +
            "AcDbLine|start=3000,0|end=3000,1000\n" +
            "AcDbDimension|at=1500,100|height=100|text=3000\n",
            "select all", "cancel", "point 0,0");
        var height = (ToolStripComboBox)Find<ToolStrip>("toolStrip1").Items["tComboBox_height"];
        height.Text = "60";
        // With the height fixed, the box keeps 60 after the import, and every point stays between
        // 9 and 171 vertically.
        Tool("t_fixHeight");
        Tool("t_CadImport");
        Assert.Equal("60", height.Text);
        Assert.True(diagram.formShapes[0].pointList.All(p => p.Y >= 9 && p.Y <= 171));
        Assert.Equal(3, diagram.formShapes.Count);
        Assert.Equal("3000", ((SInput)diagram.formShapes[2]).str);

        // Export queues the library entries clicked next and draws them into CAD on Confirm; the
        // rectangle is left out.
        Tool("t_ExportCad");
        Library(10, 5);
        Library(10, 3 * 30 + 5); // 1004, a rectangle, which CAD does not get
        Tool("t_Confirm");
        Assert.Contains(CadDrawing.Entities(), e => e.StartsWith("AcDbPolyline") && e.Contains("points=1500,1050 7500,1050"));
    }

    [Fact]
    public void Help_says_when_its_document_is_missing()
    {
        Tool("t_help");
        Form help = Application.OpenForms.OfType<Wb_bangzhu.Form_help>().Single();
        Assert.StartsWith("帮助文档不存在", help.Controls[0].Text);
        help.Close();
    }

    [Fact]
    public void The_detail_grid_draws_a_sketchs_rectangles_circles_and_arcs()
    {
        var bmp = new System.Drawing.Bitmap(100, 40);
        using (var g = System.Drawing.Graphics.FromImage(bmp))
        {
            g.Clear(System.Drawing.Color.White);
            new Publics.Methods().DrawLines(g, System.Drawing.Pens.Black, 0, 0, "Rect10,10,30,20+Circle50,15,55,15+W60,10,80,20", 1f);
        }
        // A pixel counts as ink when its red part is below 128, so antialiased edges still count.
        Func<int, int, bool> ink = (x, y) => bmp.GetPixel(x, y).R < 128;
        Assert.True(ink(10, 15) && ink(30, 15));
        // The circle's left edge is inked at 45,15, while 45,10, outside the circle, stays light.
        Assert.True(ink(45, 15) && !ink(45, 10));
        // The arc has ink at its bottom middle, 70,20, but none at the top, 70,10.
        Assert.True(ink(70, 20) && !ink(70, 10));
    }
}
