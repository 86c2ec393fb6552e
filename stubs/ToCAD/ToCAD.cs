// Stand-in for ToCAD, the library through which Publics.Acad and CAD.Acad drive a running CAD
// program (the host). No CAD program is driven here: the drawing is kept in memory.
//
// Settings (environment variables):
//   TOCAD_DRAWING  a plain-text drawing loaded by Apption.Connect (one entity a line, see Drawing.Parse)
//   TOCAD_PICKS    a plain-text pick list, one answer a line, taken in order by the Utility.Get*
//                  prompts and by SelectOnScreen:
//                    point x,y[,z]        GetPoint
//                    entity N             GetEntity (N: the entity's number, 1-based, in drawing order)
//                    string text          GetString
//                    integer N            GetInteger ("integer" alone: no input, -1)
//                    select all | select N,N,...   SelectOnScreen (then filtered by type and layer)
//                    cancel               a cancelled pick
//                  When the list runs out, every pick answers as a cancelled one: Get* throw,
//                  SelectOnScreen selects nothing.
//   TOCAD_OUTPUT   where the drawing is written, in the same text form, when the process exits.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace ToCAD
{
    /// <summary>The in-memory drawing behind the stand-in.</summary>
    public static class Drawing
    {
        internal static readonly List<Entity> Entities = new List<Entity>();
        internal static readonly List<Layer> LayerList = new List<Layer>();
        internal static readonly List<TextStyle> Styles = new List<TextStyle>();
        internal static readonly Queue<string> Picks = new Queue<string>();
        /// <summary>The command lines sent to CAD (Document.SendCommand), in order; none of them runs here.</summary>
        public static readonly List<string> Commands = new List<string>();
        /// <summary>The prompts of the number picks (Utility.GetInteger), in order.</summary>
        public static readonly List<string> Prompts = new List<string>();
        internal static string CurrentLayer = "0";
        internal static string CurrentStyle = "Standard";
        static string loaded;
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        static Drawing()
        {
            AppDomain.CurrentDomain.ProcessExit += (s, e) =>
            {
                string output = Environment.GetEnvironmentVariable("TOCAD_OUTPUT");
                if (!string.IsNullOrEmpty(output)) File.WriteAllText(output, Write(), Encoding.UTF8);
            };
        }

        /// <summary>Loads the drawing and the picks that the settings name, unless they are loaded already.</summary>
        internal static void Load()
        {
            string drawing = Environment.GetEnvironmentVariable("TOCAD_DRAWING") ?? "";
            string picks = Environment.GetEnvironmentVariable("TOCAD_PICKS") ?? "";
            if (loaded == drawing + "|" + picks) return;
            loaded = drawing + "|" + picks;
            Entities.Clear(); LayerList.Clear(); Styles.Clear(); Picks.Clear(); Commands.Clear(); Prompts.Clear();
            CurrentLayer = "0";
            Layers.Add("0");
            if (drawing != "" && File.Exists(drawing)) Parse(File.ReadAllLines(drawing, Encoding.UTF8));
            if (picks != "" && File.Exists(picks))
                foreach (string line in File.ReadAllLines(picks, Encoding.UTF8))
                    if (line.Trim() != "" && !line.TrimStart().StartsWith("#")) Picks.Enqueue(line.Trim());
        }

        /// <summary>
        /// One entity a line: its ObjectName, then tab-separated key=value fields. Keys: layer, color,
        /// at, height, rotation, text, style, from, to, center, radius, start, end (radians), points
        /// (x,y x,y ...), closed, width, thickness, textat, override, scale. "LAYER\tname=..\tcolor=.."
        /// declares a layer (on=0: turned off).
        /// </summary>
        internal static void Parse(IEnumerable<string> lines)
        {
            foreach (string raw in lines)
            {
                if (raw.Trim() == "" || raw.TrimStart().StartsWith("#")) continue;
                string[] f = raw.Split('\t');
                var kv = new Dictionary<string, string>();
                for (int i = 1; i < f.Length; i++)
                {
                    int eq = f[i].IndexOf('=');
                    if (eq > 0) kv[f[i].Substring(0, eq).Trim()] = f[i].Substring(eq + 1);
                }
                string v;
                if (f[0] == "LAYER")
                {
                    Layer l = Layers.Add(kv["name"]);
                    if (kv.TryGetValue("color", out v)) l.Color = int.Parse(v, Inv);
                    if (kv.TryGetValue("on", out v)) l.LayerOn = v != "0";
                    continue;
                }
                var e = new Entity(f[0].Trim());
                e.Layer = kv.TryGetValue("layer", out v) ? v : "0";
                Layers.Add(e.Layer);
                if (kv.TryGetValue("color", out v)) e.Color = int.Parse(v, Inv);
                if (kv.TryGetValue("at", out v)) e.InsertionPoint = Point(v);
                if (kv.TryGetValue("height", out v)) e.Height = Num(v);
                if (kv.TryGetValue("rotation", out v)) e.Rotation = Num(v);
                if (kv.TryGetValue("text", out v)) e.TextString = v;
                if (kv.TryGetValue("style", out v)) e.StyleName = v;
                if (kv.TryGetValue("from", out v)) e.StartPoint = Point(v);
                if (kv.TryGetValue("to", out v)) e.EndPoint = Point(v);
                if (kv.TryGetValue("center", out v)) e.Center = Point(v);
                if (kv.TryGetValue("radius", out v)) e.Radius = Num(v);
                if (kv.TryGetValue("start", out v)) e.StartAngle = Num(v);
                if (kv.TryGetValue("end", out v)) e.EndAngle = Num(v);
                if (kv.TryGetValue("points", out v))
                    e.Coordinates = v.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).SelectMany(p => Point(p).Take(2)).ToArray();
                if (kv.TryGetValue("closed", out v)) e.Closed = v == "1" || v.ToLower() == "true";
                if (kv.TryGetValue("width", out v)) e.ConstantWidth = Num(v);
                if (kv.TryGetValue("thickness", out v)) e.Thickness = Num(v);
                if (kv.TryGetValue("textat", out v)) e.TextPosition = Point(v);
                if (kv.TryGetValue("override", out v)) e.TextOverride = v;
                if (kv.TryGetValue("scale", out v)) e.LinearScaleFactor = Num(v);
                Entities.Add(e);
            }
        }

        /// <summary>The drawing in the form that Parse reads.</summary>
        public static string Write()
        {
            var sb = new StringBuilder();
            foreach (Layer l in LayerList) sb.Append("LAYER\tname=" + l.Name + "\tcolor=" + l.Color + (l.LayerOn ? "" : "\ton=0") + "\n");
            foreach (Entity e in Entities)
            {
                sb.Append(e.ObjectName + "\tlayer=" + e.Layer + "\tcolor=" + e.Color);
                switch (e.ObjectName)
                {
                    case "AcDbText": case "AcDbMText":
                        sb.Append("\tat=" + Pt(e.InsertionPoint) + "\theight=" + N(e.Height) + "\trotation=" + N(e.Rotation) + "\tstyle=" + e.StyleName + "\ttext=" + e.TextString); break;
                    case "AcDbLine":
                        sb.Append("\tfrom=" + Pt(e.StartPoint) + "\tto=" + Pt(e.EndPoint)); break;
                    case "AcDbArc":
                        sb.Append("\tcenter=" + Pt(e.Center) + "\tradius=" + N(e.Radius) + "\tstart=" + N(e.StartAngle) + "\tend=" + N(e.EndAngle)); break;
                    case "AcDbCircle":
                        sb.Append("\tcenter=" + Pt(e.Center) + "\tradius=" + N(e.Radius)); break;
                    case "AcDbPolyline":
                        sb.Append("\tpoints=" + string.Join(" ", Enumerable.Range(0, e.Coordinates.Length / 2).Select(i => Pt(e[i])))
                            + "\tclosed=" + (e.Closed ? 1 : 0) + "\twidth=" + N(e.ConstantWidth) + "\tthickness=" + N(e.Thickness)); break;
                    default:
                        if (e.IsDimension)
                            sb.Append("\tfrom=" + Pt(e.StartPoint) + "\tto=" + Pt(e.EndPoint) + "\ttextat=" + Pt(e.TextPosition) + "\trotation=" + N(e.Rotation)
                                + "\tscale=" + N(e.LinearScaleFactor) + "\toverride=" + e.TextOverride);
                        else sb.Append("\tat=" + Pt(e.InsertionPoint) + "\trotation=" + N(e.Rotation));
                        break;
                }
                sb.Append("\n");
            }
            return sb.ToString();
        }

        internal static string NextPick(string kind)
        {
            Load();
            if (Picks.Count == 0) throw new COMException("Pick cancelled: " + kind);
            string p = Picks.Dequeue();
            string word = p.Split(' ')[0];
            if (word != kind) throw new COMException("Pick cancelled: asked for " + kind + ", the pick list gives " + p);
            return p.Substring(word.Length).Trim();
        }

        internal static double[] Point(string s)
        {
            double[] xy = s.Split(',').Select(Num).ToArray();
            return new[] { xy[0], xy.Length > 1 ? xy[1] : 0, xy.Length > 2 ? xy[2] : 0 };
        }
        static double Num(string s) { return double.Parse(s.Trim(), Inv); }
        static string N(double d) { return d.ToString("R", Inv); }
        static string Pt(double[] p) { return p == null ? "0,0" : N(p[0]) + "," + N(p[1]); }
    }

    public static class Apption
    {
        /// <summary>Attaches to the (in-memory) CAD program: loads the drawing and picks that the settings name.</summary>
        public static bool Connect(bool visible, bool newIfNone) { Drawing.Load(); return true; }
        public static void MinWindow() { }
        public static void MaxWindow() { }
    }

    public class Layer
    {
        public string Name { get; internal set; }
        public int Color { get; set; } = 7;
        public bool LayerOn { get; set; } = true;
        public override string ToString() { return Name; }
    }

    public static class Layers
    {
        /// <summary>Returns the layer of that name, made if it doesn't exist.</summary>
        public static Layer Add(string name)
        {
            Layer l = Drawing.LayerList.FirstOrDefault(x => x.Name == name);
            if (l == null) Drawing.LayerList.Add(l = new Layer { Name = name });
            return l;
        }
        public static int Count { get { return Drawing.LayerList.Count; } }
        public static Layer Item(int index) { return Drawing.LayerList[index]; }
    }

    public class FontType
    {
        public string Name { get; private set; }
        public FontType(string name) { Name = name; }
    }

    public class TextStyle
    {
        public string Name { get; internal set; }
        public FontType Font { get; set; }
        public string FontFile { get; set; }
        public string BigFontFile { get; set; }
        public double Width { get; set; } = 1;
    }

    public static class Document
    {
        public static void ActiveLayer(string name) { Layers.Add(name); Drawing.CurrentLayer = name; }
        public static void SendCommand(string cmd) { Drawing.Commands.Add(cmd); }
        public static void ActiveTextStyle(string name) { AddTextStyle(name); Drawing.CurrentStyle = name; }
        public static TextStyle AddTextStyle(string name)
        {
            TextStyle t = Drawing.Styles.FirstOrDefault(x => x.Name == name);
            if (t == null) Drawing.Styles.Add(t = new TextStyle { Name = name });
            return t;
        }
        public static Entity AddText(string text, double[] pt, double height)
        {
            return Add(new Entity("AcDbText") { TextString = text, InsertionPoint = (double[])pt.Clone(), Height = height, StyleName = Drawing.CurrentStyle });
        }
        public static Entity AddLine(double[] from, double[] to)
        {
            return Add(new Entity("AcDbLine") { StartPoint = (double[])from.Clone(), EndPoint = (double[])to.Clone() });
        }
        public static Entity AddLightWeightPolyline(double[] flatXY)
        {
            return Add(new Entity("AcDbPolyline") { Coordinates = (double[])flatXY.Clone() });
        }
        static Entity Add(Entity e)
        {
            e.Layer = Drawing.CurrentLayer;
            Drawing.Entities.Add(e);
            return e;
        }
    }

    public static class Utility
    {
        /// <summary>The angle of the line from p1 to p2, in radians, 0 to 2π.</summary>
        public static double AngleFromXAxis(double[] p1, double[] p2)
        {
            double a = Math.Atan2(p2[1] - p1[1], p2[0] - p1[0]);
            return a < 0 ? a + 2 * Math.PI : a;
        }
        public static int GetInteger(string prompt)
        {
            Drawing.Prompts.Add(prompt);
            string v = Drawing.NextPick("integer");
            return v == "" ? -1 : int.Parse(v, CultureInfo.InvariantCulture);
        }
        public static string GetString(bool allowSpaces, string prompt)
        {
            string v = Drawing.NextPick("string");
            return allowSpaces ? v : v.Split(' ')[0];
        }
        public static Entity GetEntity(string prompt)
        {
            int n = int.Parse(Drawing.NextPick("entity"), CultureInfo.InvariantCulture);
            if (n < 1 || n > Drawing.Entities.Count) throw new COMException("Pick cancelled: nothing picked");
            return Drawing.Entities[n - 1];
        }
        public static double[] GetPoint(string prompt) { return Drawing.Point(Drawing.NextPick("point")); }
        public static double[] GetPoint(double[] basePoint, string prompt) { return GetPoint(prompt); }
        public static double[] GetPoint(double[] basePoint) { return GetPoint(""); }
    }

    public class SelectionSet
    {
        readonly List<Entity> items = new List<Entity>();
        public int Count { get { return items.Count; } }
        public Entity this[int index] { get { return items[index]; } }

        public void SelectOnScreen() { SelectOnScreen(new short[0], new object[0]); }

        /// <summary>
        /// Group 0 filters by entity type: a comma list of DXF names (TEXT, LINE, ...), ObjectNames
        /// (AcDbText, ...; AcDbEntity: any) or the wrapper's Chinese names (文本, 直线, 圆弧, 实体); a word that names
        /// no type leaves the type free. Group 8 filters by layer.
        /// </summary>
        public void SelectOnScreen(short[] dxfCodes, object[] values)
        {
            items.Clear();
            Drawing.Load();
            string pick;
            try { pick = Drawing.NextPick("select"); } catch (COMException) { return; }
            IEnumerable<Entity> found = Drawing.Entities;
            if (pick != "all")
            {
                var ids = pick.Split(new[] { ',', ' ' }, StringSplitOptions.RemoveEmptyEntries).Select(s => int.Parse(s) - 1);
                found = ids.Where(i => i >= 0 && i < Drawing.Entities.Count).Select(i => Drawing.Entities[i]);
            }
            for (int i = 0; i < dxfCodes.Length; i++)
            {
                string v = Convert.ToString(values[i]);
                if (dxfCodes[i] == 8) found = found.Where(e => e.Layer == v);
                else if (dxfCodes[i] == 0)
                {
                    var names = v.Split(',').Select(TypeNames).ToList();
                    if (names.All(n => n != null)) found = found.Where(e => names.Any(n => n.Contains(e.ObjectName) || n.Contains("*")));
                }
            }
            items.AddRange(found.ToList());
        }

        static string[] TypeNames(string t)
        {
            switch (t.Trim().ToUpperInvariant())
            {
                case "TEXT": case "文本": return new[] { "AcDbText", "AcDbMText" };
                case "MTEXT": return new[] { "AcDbMText" };
                case "LINE": case "直线": return new[] { "AcDbLine" };
                case "ARC": case "圆弧": return new[] { "AcDbArc" };
                case "CIRCLE": return new[] { "AcDbCircle" };
                case "LWPOLYLINE": return new[] { "AcDbPolyline" };
                case "POINT": return new[] { "AcDbPoint" };
                case "INSERT": return new[] { "AcDbBlockReference", "AcDbMInsertBlock" };
                case "DIMENSION": return new[] { "AcDbRotatedDimension", "AcDbAlignedDimension", "AcDbDimension" };
                case "*": case "实体": case "ACDBENTITY": return new[] { "*" };
            }
            return t.Trim().StartsWith("AcDb") ? new[] { t.Trim() } : null;
        }
    }

    public class Entity
    {
        public enum acAlignment { acAlignmentLeft, acAlignmentRight, acAlignmentBottomLeft, acAlignmentBottomRight }

        /// <summary>What one drawing object holds; every Entity made from it shares it.</summary>
        class Data
        {
            public string ObjectName, Layer = "0", TextString = "", TextOverride = "", StyleName = "Standard";
            public int Color = 256;
            public acAlignment Alignment;
            public double Height, Rotation, Radius, StartAngle, EndAngle, ConstantWidth, Thickness, LinearScaleFactor = 1;
            public double[] InsertionPoint = new double[3], StartPoint = new double[3], EndPoint = new double[3],
                Center = new double[3], TextPosition = new double[3], Coordinates = new double[0];
            public bool Closed;
        }
        readonly Data d;

        internal Entity(string objectName) { d = new Data { ObjectName = objectName }; }
        /// <summary>Another handle to the same drawing object.</summary>
        public Entity(object entity) { d = ((Entity)entity).d; }

        public override bool Equals(object obj) { return obj is Entity e && e.d == d; }
        public override int GetHashCode() { return d.GetHashCode(); }

        public string ObjectName { get { return d.ObjectName; } }
        internal bool IsDimension { get { return d.ObjectName.EndsWith("Dimension"); } }
        public int Color { get { return d.Color; } set { d.Color = value; } }
        public string Layer { get { return d.Layer; } set { ToCAD.Layers.Add(value); d.Layer = value; } }
        public string TextString { get { return d.TextString; } set { d.TextString = value; } }
        internal string StyleName { get { return d.StyleName; } set { d.StyleName = value; } }
        public acAlignment Alignment { get { return d.Alignment; } set { d.Alignment = value; } }
        public double[] InsertionPoint { get { return d.InsertionPoint; } set { d.InsertionPoint = value; } }
        public double Height { get { return d.Height; } set { d.Height = value; } }
        public double Rotation { get { return d.Rotation; } set { d.Rotation = value; } }
        public double Radius { get { return d.Radius; } set { d.Radius = value; } }
        internal double StartAngle { get { return d.StartAngle; } set { d.StartAngle = value; } }
        internal double EndAngle { get { return d.EndAngle; } set { d.EndAngle = value; } }
        public double[] Center { get { return d.Center; } set { d.Center = value; } }
        public double ConstantWidth { get { return d.ConstantWidth; } set { d.ConstantWidth = value; } }
        /// <summary>Kept exactly: the program stores up to 15 digits of data in it.</summary>
        public double Thickness { get { return d.Thickness; } set { d.Thickness = value; } }
        public double[] Coordinates { get { return d.Coordinates; } set { d.Coordinates = value; } }
        public bool Closed { get { return d.Closed; } set { d.Closed = value; } }
        public string TextOverride { get { return d.TextOverride; } set { d.TextOverride = value; } }
        public double[] TextPosition { get { return d.TextPosition; } set { d.TextPosition = value; } }
        public double LinearScaleFactor { get { return d.LinearScaleFactor; } set { d.LinearScaleFactor = value; } }

        /// <summary>Vertex i of a polyline.</summary>
        public double[] this[int vertex] { get { return new[] { d.Coordinates[vertex * 2], d.Coordinates[vertex * 2 + 1], 0 }; } }
        public double[] get_Coordinate(int vertex) { return this[vertex]; }

        public double[] StartPoint
        {
            get
            {
                if (d.ObjectName == "AcDbArc") return new[] { d.Center[0] + d.Radius * Math.Cos(d.StartAngle), d.Center[1] + d.Radius * Math.Sin(d.StartAngle), 0 };
                if (d.ObjectName == "AcDbPolyline") return this[0];
                return d.StartPoint;
            }
            set { d.StartPoint = value; }
        }
        public double[] EndPoint
        {
            get
            {
                if (d.ObjectName == "AcDbArc") return new[] { d.Center[0] + d.Radius * Math.Cos(d.EndAngle), d.Center[1] + d.Radius * Math.Sin(d.EndAngle), 0 };
                if (d.ObjectName == "AcDbPolyline") return this[d.Coordinates.Length / 2 - 1];
                return d.EndPoint;
            }
            set { d.EndPoint = value; }
        }
        double Sweep { get { double s = d.EndAngle - d.StartAngle; return s < 0 ? s + 2 * Math.PI : s; } }
        public double ArcLength { get { return d.Radius * Sweep; } }
        public double Angle { get { return Utility.AngleFromXAxis(StartPoint, EndPoint); } }
        public double Length
        {
            get
            {
                if (d.ObjectName == "AcDbArc") return ArcLength;
                if (d.ObjectName != "AcDbPolyline") return Dist(StartPoint, EndPoint);
                int n = d.Coordinates.Length / 2;
                double len = 0;
                for (int i = 1; i < n; i++) len += Dist(this[i - 1], this[i]);
                if (d.Closed && n > 2) len += Dist(this[n - 1], this[0]);
                return len;
            }
        }
        /// <summary>Polylines are measured as closed, as CAD does.</summary>
        public double Area
        {
            get
            {
                if (d.ObjectName == "AcDbCircle") return Math.PI * d.Radius * d.Radius;
                if (d.ObjectName != "AcDbPolyline") return 0;
                int n = d.Coordinates.Length / 2;
                double a = 0;
                for (int i = 0; i < n; i++)
                {
                    double[] p = this[i], q = this[(i + 1) % n];
                    a += p[0] * q[1] - q[0] * p[1];
                }
                return Math.Abs(a) / 2;
            }
        }
        /// <summary>A dimension's measured distance: along its rotation for a rotated one, point to point for an aligned one.</summary>
        public double Measurement()
        {
            if (d.ObjectName == "AcDbRotatedDimension")
                return Math.Abs((d.EndPoint[0] - d.StartPoint[0]) * Math.Cos(d.Rotation) + (d.EndPoint[1] - d.StartPoint[1]) * Math.Sin(d.Rotation));
            return Dist(d.StartPoint, d.EndPoint);
        }

        /// <summary>[minX, minY, maxX, maxY]; a text is taken as 0.7 × height wide a character.</summary>
        public double[] GetBoundingBox()
        {
            var pts = new List<double[]>();
            switch (d.ObjectName)
            {
                case "AcDbText": case "AcDbMText":
                    double w = d.TextString.Length * d.Height * 0.7;
                    foreach (var c in new[] { new[] { 0.0, 0 }, new[] { w, 0 }, new[] { w, d.Height }, new[] { 0.0, d.Height } })
                        pts.Add(new[] { d.InsertionPoint[0] + c[0] * Math.Cos(d.Rotation) - c[1] * Math.Sin(d.Rotation),
                                        d.InsertionPoint[1] + c[0] * Math.Sin(d.Rotation) + c[1] * Math.Cos(d.Rotation) });
                    break;
                case "AcDbPolyline":
                    for (int i = 0; i < d.Coordinates.Length / 2; i++) pts.Add(this[i]);
                    break;
                case "AcDbCircle": case "AcDbArc":
                    pts.Add(new[] { d.Center[0] - d.Radius, d.Center[1] - d.Radius });
                    pts.Add(new[] { d.Center[0] + d.Radius, d.Center[1] + d.Radius });
                    break;
                case "AcDbLine":
                    pts.Add(d.StartPoint); pts.Add(d.EndPoint);
                    break;
                default:
                    pts.Add(d.InsertionPoint);
                    if (IsDimension) { pts.Add(d.StartPoint); pts.Add(d.EndPoint); }
                    break;
            }
            return new[] { pts.Min(p => p[0]), pts.Min(p => p[1]), pts.Max(p => p[0]), pts.Max(p => p[1]) };
        }

        public void Delete() { Drawing.Entities.RemoveAll(e => e.d == d); }

        /// <summary>Turns the object about basePoint by angle (radians).</summary>
        public void Rotate(double[] basePoint, double angle)
        {
            Func<double[], double[]> r = p => new[] {
                basePoint[0] + (p[0] - basePoint[0]) * Math.Cos(angle) - (p[1] - basePoint[1]) * Math.Sin(angle),
                basePoint[1] + (p[0] - basePoint[0]) * Math.Sin(angle) + (p[1] - basePoint[1]) * Math.Cos(angle), 0 };
            d.InsertionPoint = r(d.InsertionPoint);
            d.StartPoint = r(d.StartPoint);
            d.EndPoint = r(d.EndPoint);
            d.Center = r(d.Center);
            d.TextPosition = r(d.TextPosition);
            for (int i = 0; i < d.Coordinates.Length / 2; i++)
            {
                double[] p = r(this[i]);
                d.Coordinates[i * 2] = p[0];
                d.Coordinates[i * 2 + 1] = p[1];
            }
            d.Rotation += angle;
            d.StartAngle += angle;
            d.EndAngle += angle;
        }

        static double Dist(double[] a, double[] b) { return Math.Sqrt((a[0] - b[0]) * (a[0] - b[0]) + (a[1] - b[1]) * (a[1] - b[1])); }
    }
}
