// Stand-in for AutoCADopen, the CAD-program wrapper of the VB parts (015 Jaltenix), over the same
// in-memory drawing and pick list as the ToCAD stand-in (see ToCAD.cs). AcadDet is the document,
// reached late-bound by its callers, with the member names they use:
//   SelectionSets.Add(name), Layouts.Add(name), Layouts(name), Utility.GetEntity(prompt): a selection
//   set (SelectOnScreen, Select / Set3DPolyline by window polygon, Count, Item, Delete / Erase).
//   The Layouts sets (ZuShen) give their count as EntityName and name entities McDb..., as that
//   program does; the others AcDb....
//   SendCommand(cmd) runs no command: the "variable name=value" lines at the head of the pick list
//   are the variables it leaves, which GetVariable reads.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using ToCAD;

public static class AutoCADopen
{
    public static object AcadDet;

    public static bool 连接CAD()
    {
        Apption.Connect(true, false);
        if (AcadDet == null) AcadDet = new AcadDocument();
        return true;
    }
    public static void MinCAD() { Apption.MinWindow(); }
    /// <summary>Gives the window back the focus after a pick; the in-memory drawing never takes it, so there is nothing to do.</summary>
    public static bool SetForegroundWindow(IntPtr hWnd) { return hWnd != IntPtr.Zero; }

    /// <summary>The picked point {x, y, z}; Nothing when the pick is cancelled.</summary>
    public static object GetPoint(string prompt) { return GetPoint(null, prompt); }
    public static object GetPoint(object basePoint, string prompt)
    {
        try { return Utility.GetPoint(prompt); } catch (COMException) { return null; }
    }
    public static object GetEntity(string prompt)
    {
        try { return new AcadEntity(Utility.GetEntity(prompt), "AcDb"); } catch (COMException) { return null; }
    }

    /// <summary>Writes a text at (x, y) of that height and colour index; align 0 left, 1 centre, 2 right (the drawing keeps left and right).</summary>
    public static void AcadDrawText(string text, double x, double y, double height, int color, int align)
    {
        Entity t = Document.AddText(text, new[] { x, y, 0.0 }, height);
        t.Color = color;
        if (align == 2) t.Alignment = Entity.acAlignment.acAlignmentRight;
    }
    /// <summary>转符 backwards, for writing into CAD: Φ ° ± and the grade letter between digits (4C25) as control codes.</summary>
    public static string 转符2(string s)
    {
        s = System.Text.RegularExpressions.Regex.Replace(s, "(?<=\\d)[A-D](?=\\d)", m => "%%13" + (m.Value[0] - 'A'));
        return s.Replace("Φ", "%%c").Replace("°", "%%d").Replace("±", "%%p");
    }

    /// <summary>CAD's control codes in a text: %%130-%%133 the bar grades A-D, %%c Φ, %%d °, %%p ±.</summary>
    public static string 转符(string s)
    {
        string[,] codes = { { "%%130", "A" }, { "%%131", "B" }, { "%%132", "C" }, { "%%133", "D" }, { "%%c", "Φ" }, { "%%C", "Φ" }, { "%%d", "°" }, { "%%D", "°" }, { "%%p", "±" }, { "%%P", "±" } };
        for (int i = 0; i < codes.GetLength(0); i++) s = s.Replace(codes[i, 0], codes[i, 1]);
        return s;
    }
}

public class AcadDocument
{
    readonly Dictionary<string, object> variables = new Dictionary<string, object>
        { { "perimeter", 0.0 }, { "lasterrorno", 0 }, { "lastlayer", "0" }, { "lastcolor", "" }, { "userl5", "" } };
    public AcadSets SelectionSets = new AcadSets("AcDb");
    public AcadSets Layouts = new AcadSets("McDb");
    public AcadUtility Utility = new AcadUtility();
    /// <summary>The drawing's layers by name (JiChu reads a layer's TrueColor).</summary>
    public AcadLayers Layers = new AcadLayers();

    public void SendCommand(string cmd)
    {
        Drawing.Load();
        while (Drawing.Picks.Count > 0 && Drawing.Picks.Peek().StartsWith("variable "))
        {
            string nv = Drawing.NextPick("variable");
            int eq = nv.IndexOf('=');
            variables[nv.Substring(0, eq).Trim()] = nv.Substring(eq + 1);
        }
    }
    public object GetVariable(string name) { return variables.TryGetValue(name.ToLower(), out object v) ? v : ""; }
    /// <summary>The expression (Lisp the plan sends, a variable it asks for) runs nowhere: it is kept in Drawing.Commands; its value is empty.</summary>
    public object Eval(string expr) { Drawing.Commands.Add(expr); return ""; }
}

public class AcadUtility
{
    public AcadSelection GetEntity(string prompt) { return new AcadSelection("AcDb"); }
    public double[] GetPoint(object basePoint = null, string prompt = "") { return Utility.GetPoint(prompt); }
}

public class AcadSets
{
    readonly Dictionary<string, AcadSelection> sets = new Dictionary<string, AcadSelection>();
    readonly string prefix;
    public AcadSets(string prefix) { this.prefix = prefix; }
    /// <summary>A set of that name may be made once, until it is deleted.</summary>
    public AcadSelection Add(string name)
    {
        if (sets.ContainsKey(name)) throw new COMException("Duplicate record name: " + name);
        var s = new AcadSelection(prefix);
        s.Deleted += () => sets.Remove(name);
        return sets[name] = s;
    }
    public AcadSelection this[string name] { get { if (!sets.TryGetValue(name, out var s)) throw new COMException("Key not found: " + name); return s; } }
}

public class AcadSelection
{
    readonly List<AcadEntity> items = new List<AcadEntity>();
    readonly string prefix;
    internal event Action Deleted;
    public AcadSelection(string prefix) { this.prefix = prefix; }

    public int Count { get { return items.Count; } }
    public int EntityName { get { return items.Count; } }
    public AcadEntity Item(int i) { return items[i]; }

    public void SelectOnScreen()
    {
        var s = new SelectionSet();
        s.SelectOnScreen();
        for (int i = 0; i < s.Count; i++) items.Add(new AcadEntity(s[i], prefix));
    }
    /// <summary>Mode 6 (window polygon): the entities that lie wholly inside the polygon of the {x, y, z} points.</summary>
    public void Select(int mode, double[] pts)
    {
        Drawing.Load();
        var poly = Enumerable.Range(0, pts.Length / 3).Select(i => new[] { pts[i * 3], pts[i * 3 + 1] }).ToList();
        foreach (Entity e in Drawing.Entities)
        {
            double[] b = e.GetBoundingBox();
            if (new[] { new[] { b[0], b[1] }, new[] { b[0], b[3] }, new[] { b[2], b[1] }, new[] { b[2], b[3] } }.All(p => Inside(poly, p)))
                items.Add(new AcadEntity(e, prefix));
        }
    }
    public void Set3DPolyline(int mode, double[] pts) { Select(mode, pts); }
    public void Clear() { items.Clear(); }
    public void Delete() { items.Clear(); Deleted?.Invoke(); }
    public void Erase() { Delete(); }

    static bool Inside(List<double[]> poly, double[] p)
    {
        bool c = false;
        for (int i = 0, j = poly.Count - 1; i < poly.Count; j = i++)
            if ((poly[i][1] > p[1]) != (poly[j][1] > p[1]) &&
                p[0] <= (poly[j][0] - poly[i][0]) * (p[1] - poly[i][1]) / (poly[j][1] - poly[i][1]) + poly[i][0]) c = !c;
        return c;
    }
}

public class AcadLayers
{
    public AcadLayer Item(string name) { return new AcadLayer { TrueColor = new AcadColor(ToCAD.Layers.Add(name).Color) }; }
}
public class AcadLayer { public AcadColor TrueColor; }

/// <summary>A colour index as its red, green and blue: 1-7 the standard colours, 256 (by layer) and 0 (by block) all 0.</summary>
public class AcadColor
{
    static readonly int[] rgb = { 0, 0xFF0000, 0xFFFF00, 0x00FF00, 0x00FFFF, 0x0000FF, 0xFF00FF, 0xFFFFFF };
    public int Red, Green, Blue;
    public AcadColor(int index)
    {
        int c = index > 0 && index < 8 ? rgb[index] : index == 0 || index == 256 ? 0 : 0xFFFFFF;
        Red = c >> 16; Green = (c >> 8) & 0xFF; Blue = c & 0xFF;
    }
}

/// <summary>One drawing object as the wrapper's callers read it.</summary>
public class AcadEntity
{
    readonly Entity e;
    readonly string prefix;
    public AcadEntity(Entity e, string prefix) { this.e = e; this.prefix = prefix; }
    public string EntityName { get { return prefix + e.ObjectName.Substring(4); } }
    public double[] StartPoint { get { return e.StartPoint; } }
    public double[] EndPoint { get { return e.EndPoint; } }
    public double[] Coordinates { get { return e.Coordinates; } }
    public bool Closed { get { return e.Closed; } }
    public double Thickness { get { return e.Thickness; } }
    public double Length { get { return e.Length; } }
    public string Layer { get { return e.Layer; } }
    public string ObjectName { get { return e.ObjectName; } }
    public AcadColor TrueColor { get { return new AcadColor(e.Color); } }
    public string TextString { get { return e.TextString; } }
    public double[] InsertionPoint { get { return e.InsertionPoint; } }
    public double Height { get { return e.Height; } }
    public double Rotation { get { return e.Rotation; } }
    /// <summary>A segment's start and end width (a polyline here has one width).</summary>
    public void GetWidth(int i, ref double start, ref double end) { start = end = e.ConstantWidth; }
}
