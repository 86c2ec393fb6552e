using System;
using System.IO;
using System.Linq;
using ToCAD;

/// <summary>Gives the ToCAD stand-in a drawing and a pick list, as a user's CAD session would.</summary>
static class CadDrawing
{
    public static void Open(string drawing, params string[] picks)
    {
        string dir = Path.Combine(Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        File.WriteAllText(Path.Combine(dir, "drawing.txt"), drawing.Replace("|", "\t"));
        File.WriteAllLines(Path.Combine(dir, "picks.txt"), picks);
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", Path.Combine(dir, "drawing.txt"));
        Environment.SetEnvironmentVariable("TOCAD_PICKS", Path.Combine(dir, "picks.txt"));
        Apption.Connect(true, true);
    }

    /// <summary>The drawing as written out, one entity a line, without the layer table.</summary>
    public static string[] Entities()
    {
        return Drawing.Write().Split('\n').Where(l => l != "" && !l.StartsWith("LAYER")).ToArray();
    }
}
