/*
 * Runs Publics.Acad commands against the in-memory ToCAD drawing. Each test gives CadDrawing.Open
 * a drawing, with | between fields, and the pick answers in the order the command asks for them.
 * It then checks the returned value, or reads the drawing back through CadDrawing.Entities, which
 * lists entities in drawing order with the layer right after the type. The drawing, the picks and
 * their environment variables are shared by the whole process, so these tests sit in the CAD
 * collection, whose tests xUnit runs one at a time.
 */
using System.Data;
using System.Linq;
using Publics;
using Xunit;

[Collection("CAD")]
public class AcadTests
{
    readonly Acad cad = new Acad();

    public AcadTests()
    {
        // xUnit makes a new instance for each test, so NewBoFang runs before every test.
        Acad.NewBoFang();
    }

    [Fact]
    public void QuantityStatistics_counts_the_picked_labels_by_number()
    {
        // The bare string pick gives GetString an empty answer. The test expects "L-150 A" to be
        // counted with "L-150", and the line to be left out.
        CadDrawing.Open(
            "AcDbText|at=0,0|height=100|text=L-150 A\n" +
            "AcDbText|at=500,0|height=100|text=L-150\n" +
            "AcDbText|at=900,0|height=100|text=R-200\n" +
            "AcDbLine|from=0,0|to=10,0\n",
            "select all", "string");
        DataTable dt = cad.QuantityStatistics();
        Assert.Equal(2, dt.Rows.Count);
        Assert.Equal("R-200", dt.Rows[0]["编号"]);
        Assert.Equal(1, dt.Rows[0]["数量"]);
        Assert.Equal(200, dt.Rows[0]["爆管直径"]);
        Assert.Equal("L-150", dt.Rows[1]["编号"]);
        Assert.Equal(2, dt.Rows[1]["数量"]);
    }

    [Fact]
    public void ShanChuChongDieWenZi_deletes_a_repeated_label_on_top_of_another()
    {
        // KZ2 sits on the exact point of a KZ1, and the third KZ1 lies 800 away. The test expects
        // only one of the two KZ1 labels that are 2 and 1 units apart to go.
        CadDrawing.Open(
            "AcDbText|at=100,200|height=10|text=KZ1\n" +
            "AcDbText|at=102,201|height=10|text=KZ1\n" +
            "AcDbText|at=900,200|height=10|text=KZ1\n" +
            "AcDbText|at=100,200|height=10|text=KZ2\n",
            "select all");
        Assert.Equal(1, cad.ShanChuChongDieWenZi());
        var left = CadDrawing.Entities();
        Assert.Equal(2, left.Count(l => l.EndsWith("text=KZ1")));
        Assert.Single(left, l => l.EndsWith("text=KZ2"));
    }

    [Fact]
    public void Zhubianhao_numbers_the_matching_labels_from_right_to_left()
    {
        CadDrawing.Open(
            "AcDbText|at=1000,0|height=100|text=底板1\n" +
            "AcDbText|at=3000,0|height=100|text=底板2\n" +
            "AcDbText|at=2000,0|height=100|text=墙1\n",
            "select all", "string 底板+5+300");
        cad.Zhubianhao();
        // Document.Add appends, so the numbers the command places come after the three labels read
        // in. The rightmost match, at x=3000, gets the first number, 5.
        var added = CadDrawing.Entities().Skip(3).ToArray();
        Assert.Equal(2, added.Length);
        Assert.Contains("layer=主编号", added[0]);
        Assert.Contains("at=3000,130", added[0]);
        Assert.EndsWith("text=5#", added[0]);
        Assert.Contains("at=1000,130", added[1]);
        Assert.EndsWith("text=6#", added[1]);
    }

    [Fact]
    public void LayerSplit_moves_the_picked_layer_texts_by_direction()
    {
        // Select all also takes C, but the test expects it to keep its layer 其他, since it is not
        // on the picked 标注 layer.
        CadDrawing.Open(
            "AcDbText|layer=标注|at=0,0|height=100|rotation=0|text=A\n" +
            "AcDbText|layer=标注|at=0,0|height=100|rotation=1.5708|text=B\n" +
            "AcDbText|layer=其他|at=0,0|height=100|rotation=0|text=C\n",
            "entity 1", "select all");
        cad.LayerSplit();
        var e = CadDrawing.Entities();
        Assert.StartsWith("AcDbText\tlayer=横向文字", e[0]);
        Assert.StartsWith("AcDbText\tlayer=竖向文字", e[1]);
        Assert.StartsWith("AcDbText\tlayer=其他", e[2]);
    }

    [Fact]
    public void LayerSplit_ends_when_the_pick_is_cancelled()
    {
        // LayerSplit's first pick asks for an entity, so NextPick throws on the cancel line. The
        // test expects the command to return and leave the text on its layer.
        CadDrawing.Open("AcDbText|layer=标注|at=0,0|height=100|text=A\n", "cancel");
        cad.LayerSplit();
        Assert.StartsWith("AcDbText\tlayer=标注", CadDrawing.Entities()[0]);
    }

    [Fact]
    public void DimensionReinforcingBarsLength1_labels_each_long_segment()
    {
        // Count 12 from segment 1 on, a 250 lap: segment 1 gets half a lap added.
        CadDrawing.Open("AcDbPolyline|points=0,0 1000,0 1000,800|thickness=12030000000250\n", "select all");
        cad.DimensionReinforcingBarsLength1(50);
        var labels = CadDrawing.Entities().Skip(1).Select(l => l.Substring(l.LastIndexOf("text=") + 5)).ToArray();
        Assert.Equal(new[] { "1000", "925" }, labels);
    }

    [Fact]
    public void Wall_and_column_bar_picks_read_grade_diameter_and_spacing()
    {
        // The three calls use the three picks in turn. Drawing.Load reloads nothing while the
        // settings are unchanged, so a later connect keeps the picks queued.
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=C12@200\nAcDbText|at=0,0|height=100|text=C25\n",
            "entity 1", "entity 1", "entity 2");
        Assert.True(cad.ConnectCAD(new GlobalSetup()));
        Assert.Equal("C12@200", cad.PickWallReinforcingBars("拾取竖筋", "竖筋"));
        Assert.Equal("C12@200", cad.PickReinforcingBars("拾取钢筋", "C10@150"));
        Assert.Equal("C25", cad.PickReinforcingBars("拾取钢筋", "C10@150"));
    }
}
