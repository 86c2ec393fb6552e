/*
 * Reads measurements and text from entities the user picks in the drawing through the ToCAD
 * interop, and writes labels and numbers back into it. PickTool runs one of several measuring
 * modes and returns each value it collects as a string. Liangbianhao_tongji filters the selected
 * texts by a prefix and splits them by rotation into two DataTables. It hands each table to
 * LiangBianhao, which groups equal texts, gives each group a number and draws an "n#" label and a
 * "(kP)" count label beside every text; when both tables are numbered, the second call starts
 * where the first ended. Zhubianhao numbers matching texts by position, and GetScale divides a
 * value read by GetNumeric by a length the user measures. The methods share the c_Text, c_Line,
 * c_Arc and c_PLine fields as scratch slots for the entity being handled.
 */
namespace Publics
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Runtime.CompilerServices;
    using System.Text.RegularExpressions;
    using System.Threading;
    using System.Windows.Forms;
    using ToCAD;

    public partial class Acad : Methods
    {
        /// <summary>
        /// Asks for a mode number, runs one measuring mode and returns the collected values as
        /// strings. Any exception ends the run, calls SetWindow(1), shows the message and returns
        /// whatever was collected so far. hxxk is the polyline width in mode 3, and bzzg is the
        /// label height passed to BiaoZhuChiCun and AddText.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public List<string> PickTool(double hxxk, double bzzg)
        {
            List<string> list = new List<string>();
            try
            {
                double[] array = new double[3];
                double[] pt = new double[3];
                double[] numArray3 = new double[3];
                // Only select[1] is read, to show the default in the prompt.
                string[] select = new string[] { "0", "矩形", "直线", "多段线", "圆弧和LWpolyline", "面积", "量角度" };
                int num = 1;
                try
                {
                    // If the prompt throws, num stays 1, so the text-reading mode is the default.
                    // A number with no branch below returns an empty list.
                    num = ToCAD.Utility.GetInteger("关键字(0.  文本,1.矩形,2.直线,3.多段线,4圆弧和LWpolyline,5.圈T桨,6.面积) <" + select[1] + ">?");
                }
                catch
                {
                }
                // Called once before branching, whatever mode is chosen.
                this.AddLayer("测量层", 3);
                if (num == 1)
                {
                    SelectionSet set = mySelectionSets("Text", "");
                    if (set.Count > 0)
                    {
                        BoFang_bool("警告.wav");
                    }
                    for (int i = 0; i < set.Count; i++)
                    {
                        this.c_Text = set[i];
                        list.Add(this.c_Text.TextString.Trim());
                    }
                    return list;
                }
                if (num == 2)
                {
                    // Mode 2 measures up to 100 separate two-point segments. The loop ends when
                    // GetPoint throws, for example when the user stops picking, and the catch
                    // returns the lengths gathered so far.
                    for (int i = 0; i < 100; i++)
                    {
                        try
                        {
                            array = ToCAD.Utility.GetPoint("请指定第一点:");
                            pt = ToCAD.Utility.GetPoint(array);
                            double num5 = Math.Abs((double) (array[0] - pt[0]));
                            double num6 = Math.Abs((double) (array[1] - pt[1]));
                            // The straight-line distance goes through ceiling(…, 5) before it is
                            // listed, dimensioned and drawn. For example, points (0,0) and (3,4)
                            // give a raw distance of 5.
                            double num7 = ceiling(Math.Sqrt((double) ((num5 * num5) + (num6 * num6))), 5);
                            list.Add(num7.ToString());
                            this.BiaoZhuChiCun(num7.ToString(), array, pt, bzzg);
                            this.c_Line = ToCAD.Document.AddLine(array, pt);
                        }
                        catch
                        {
                            return list;
                        }
                    }
                    return list;
                }
                if (num == 3)
                {
                    // values holds the picked vertices as flattened x,y pairs, which is the layout
                    // passed to AddLightWeightPolyline below.
                    List<double> values = new List<double>();
                    try
                    {
                        array = ToCAD.Utility.GetPoint("请指定第一点:");
                        values.Add(array[0]);
                        values.Add(array[1]);
                        BoFang_bool("警告.wav");
                        for (int i = 0; i < 100; i++)
                        {
                            // Each next point is picked relative to the previous one. The segment
                            // is measured and dimensioned, and its end becomes the start of the
                            // next segment. A failed pick drops into the empty catch, so the
                            // polyline is still built from the points already taken.
                            pt = ToCAD.Utility.GetPoint(array, "请指定下一点:");
                            BoFang_bool("警告.wav");
                            double num5 = Math.Abs((double) (array[0] - pt[0]));
                            double num6 = Math.Abs((double) (array[1] - pt[1]));
                            double num7 = ceiling(Math.Sqrt((double) ((num5 * num5) + (num6 * num6))), 5);
                            list.Add(num7.ToString());
                            this.BiaoZhuChiCun(num7.ToString(), array, pt, bzzg);
                            array = pt;
                            values.Add(array[0]);
                            values.Add(array[1]);
                        }
                    }
                    catch
                    {
                    }
                    // More than three numbers means at least two vertices; one segment gives four
                    // values. A single picked point draws nothing.
                    if (values.Count > 3)
                    {
                        double[] numArray7 = new double[values.Count];
                        values.CopyTo(numArray7);
                        this.c_PLine = ToCAD.Document.AddLightWeightPolyline(numArray7);
                        this.c_PLine.ConstantWidth = hxxk;
                        return list;
                    }
                    return list;
                }
                if (num == 4)
                {
                    // Mode 4 measures existing lines, arcs and polylines; any other entity type in
                    // the selection is skipped.
                    SelectionSet set = mySelectionSets("实体", "");
                    BoFang_bool("警告.wav");
                    for (int i = 0; i < set.Count; i++)
                    {
                        if (set[i].ObjectName == "AcDbLine")
                        {
                            this.c_Line = set[i];
                            double num7 = ceiling(this.c_Line.Length, 5);
                            array[0] = this.c_Line.StartPoint[0];
                            array[1] = this.c_Line.StartPoint[1];
                            pt[0] = this.c_Line.EndPoint[0];
                            pt[1] = this.c_Line.EndPoint[1];
                            list.Add(num7.ToString());
                            this.BiaoZhuChiCun(num7.ToString(), array, pt, bzzg);
                            continue;
                        }
                        if (set[i].ObjectName == "AcDbArc")
                        {
                            this.c_Arc = set[i];
                            double num8 = ceiling(this.c_Arc.ArcLength, 5);
                            array[0] = this.c_Arc.StartPoint[0];
                            array[1] = this.c_Arc.StartPoint[1];
                            pt[0] = this.c_Arc.EndPoint[0];
                            pt[1] = this.c_Arc.EndPoint[1];
                            list.Add(num8.ToString());
                            // Arcs are not dimensioned. Instead the user picks a point, and an
                            // "Arc(L = …)" text with the arc length is placed there.
                            numArray3 = ToCAD.Utility.GetPoint("请指定标注位置:");
                            ToCAD.Document.AddText("Arc(L = " + num8.ToString() + ")", numArray3, bzzg);
                            continue;
                        }
                        if (set[i].ObjectName != "AcDbPolyline")
                        {
                            continue;
                        }
                        this.c_PLine = set[i];
                        array[0] = this.c_PLine[0][0];
                        array[1] = this.c_PLine[0][1];
                        // Coordinates holds two numbers per vertex, so Length/2 − 1 is the last
                        // vertex index; for example, 8 coordinates give vertices 0..3, and the end
                        // point is vertex 3. The dimension spans the first to the last vertex,
                        // while its text is the full polyline length.
                        pt[0] = this.c_PLine[(this.c_PLine.Coordinates.Length / 2) - 1][0];
                        pt[1] = this.c_PLine[(this.c_PLine.Coordinates.Length / 2) - 1][1];
                        double num9 = ceiling(this.c_PLine.Length, 5);
                        list.Add(num9.ToString());
                        this.BiaoZhuChiCun(num9.ToString(), array, pt, bzzg);
                    }
                    return list;
                }
                if (num == 5)
                {
                    // Mode 5 only reads values and draws nothing. It takes the string of a Text,
                    // the last ';'-separated part of an MText string, and the Measurement of
                    // anything else.
                    SelectionSet set = mySelectionSets("Text,MTEXT,Dimension", "");
                    BoFang_bool("警告.wav");
                    for (int i = 0; i < set.Count; i++)
                    {
                        if (set[i].ObjectName == "AcDbText")
                        {
                            this.c_Text = set[i];
                            list.Add(this.c_Text.TextString.Trim());
                            continue;
                        }
                        if (set[i].ObjectName == "AcDbMText")
                        {
                            Entity entity = set[i];
                            string[] strArray = entity.TextString.Split(new char[] { ';' });
                            list.Add(strArray[strArray.Length - 1]);
                            continue;
                        }
                        Entity entity2 = set[i];
                        list.Add(entity2.Measurement().ToString());
                    }
                    return list;
                }
                if (num == 6)
                {
                    // Mode 6 labels each selected polyline with its area divided by 1,000,000 and
                    // rounded to three places. For example, an area of 2,345,678 becomes
                    // "2.346平方米" at a point the user picks.
                    SelectionSet set = mySelectionSets("AcDbPolyline", "");
                    BoFang_bool("警告.wav");
                    for (int i = 0; i < set.Count; i++)
                    {
                        this.c_PLine = set[i];
                        string str = (Math.Round((double) (this.c_PLine.Area / 1000000.0), 3)).ToString();
                        numArray3 = ToCAD.Utility.GetPoint("请指定标注位置:");
                        this.c_Text = ToCAD.Document.AddText(str + "平方米", numArray3, bzzg);
                        list.Add(str);
                    }
                    // Pauses two seconds and then falls through to the shared return.
                    Thread.Sleep(0x7d0);
                }
            }
            catch (Exception exception)
            {
                SetWindow(1);
                MessageBox.Show(exception.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            return list;
        }

        /// <summary>
        /// Numbers the selected texts whose first space-separated word contains xdzf but not the
        /// exclusion string str. bhsx is "自上而下", "自下而上" or "上下分别"; with the last, texts whose
        /// rotation is below 0.7854 or above 5.5 radians go to the first table and the rest go to
        /// the second. id is the first number used, and bzzg is the label height.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Liangbianhao_tongji(string xdzf, string bhsx, int id, int bzzg)
        {
            BoFang("Voice.wav");
            SelectionSet set = mySelectionSets("Text", "");
            if (set != null)
            {
                // Unless xdzf is "U-Liang", a text is excluded only if it contains "XXXXXXXX".
                // "U-Liang" instead searches for "L-Liang" and excludes texts containing "XXLLHH".
                string str = "XXXXXXXX";
                if (xdzf == "U-Liang")
                {
                    xdzf = "L-Liang";
                    str = "XXLLHH";
                }
                TextTypy("romans.shx", 0.8f);
                // LiangBianhao reads these columns by index: 0 text, 1–2 insertion point, 3
                // rotation, 4–5 coordinates divided by 1000 and truncated, 6 group marker and
                // later the number (sc), 7 repeat count (sx). table2 is cloned from it, so both
                // tables share this layout.
                DataTable table = new DataTable();
                table.Columns.Add("text", typeof(string));
                table.Columns.Add("x", typeof(double));
                table.Columns.Add("y", typeof(double));
                table.Columns.Add("rotate", typeof(double));
                table.Columns.Add("x1", typeof(double));
                table.Columns.Add("y1", typeof(double));
                table.Columns.Add("sc", typeof(int));
                table.Columns.Add("sx", typeof(int));
                DataTable table2 = table.Clone();
                // fontH takes the height of the first accepted text, and LiangBianhao uses it as
                // the offset for every label.
                double fontH = 0.0;
                for (int i = 0; i < set.Count; i++)
                {
                    this.c_Text = set[i];
                    string str2 = this.c_Text.TextString.Trim();
                    string[] strArray = str2.Split(new char[] { ' ' });
                    if (strArray[0].Contains(xdzf) && !strArray[0].Contains(str))
                    {
                        // For "上下分别" the two rotation tests are complementary, so each text lands
                        // in exactly one table. With "自上而下" or "自下而上", only one table gets rows.
                        if ((bhsx == "自上而下") || ((bhsx == "上下分别") && ((this.c_Text.Rotation < 0.7854) || (this.c_Text.Rotation > 5.5))))
                        {
                            DataRow row = table.NewRow();
                            row[0] = strArray[0].Trim();
                            double[] insertionPoint = this.c_Text.InsertionPoint;
                            row[1] = insertionPoint[0];
                            row[2] = insertionPoint[1];
                            row[3] = this.c_Text.Rotation;
                            row[4] = (int) (insertionPoint[0] / 1000.0);
                            row[5] = (int) (insertionPoint[1] / 1000.0);
                            row[6] = 0;
                            row[7] = 1;
                            table.Rows.Add(row);
                            if (fontH == 0.0)
                            {
                                fontH = this.c_Text.Height;
                            }
                        }
                        if ((bhsx == "自下而上") || ((bhsx == "上下分别") && ((this.c_Text.Rotation >= 0.7854) && (this.c_Text.Rotation <= 5.5))))
                        {
                            DataRow row2 = table2.NewRow();
                            row2[0] = strArray[0].Trim();
                            double[] insertionPoint = this.c_Text.InsertionPoint;
                            row2[1] = insertionPoint[0];
                            row2[2] = insertionPoint[1];
                            row2[3] = this.c_Text.Rotation;
                            row2[4] = (int) (insertionPoint[0] / 1000.0);
                            row2[5] = (int) (insertionPoint[1] / 1000.0);
                            row2[6] = 0;
                            row2[7] = 1;
                            table2.Rows.Add(row2);
                            if (fontH == 0.0)
                            {
                                fontH = this.c_Text.Height;
                            }
                        }
                    }
                }
                if (bhsx == "自上而下")
                {
                    if (table.Rows.Count > 0)
                    {
                        this.LiangBianhao(table, "自上而下", id, bzzg, fontH);
                    }
                }
                else if (bhsx == "自下而上")
                {
                    if (table2.Rows.Count > 0)
                    {
                        this.LiangBianhao(table2, "自下而上", id, bzzg, fontH);
                    }
                }
                else if (bhsx == "上下分别")
                {
                    if (table.Rows.Count > 0)
                    {
                        // The returned value is the next unused number, so numbering in the second
                        // table continues after the first. For example, id 1 with three groups in
                        // the first table makes the second table start at 4.
                        id = this.LiangBianhao(table, "自上而下", id, bzzg, fontH);
                    }
                    if (table2.Rows.Count > 0)
                    {
                        this.LiangBianhao(table2, "自下而上", id, bzzg, fontH);
                    }
                }
            }
        }

        /// <summary>
        /// Numbers one table of texts and draws its labels, then returns the next unused number.
        /// Rows with equal text that are adjacent after sorting form a group, and each group
        /// receives one number. Every text is labelled "n#" plus "(kP)", where k is the size of its
        /// group. The table needs at least one row, because the first row is read directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private int LiangBianhao(DataTable dt, string bhsx, int id, int bzzg, double fontH)
        {
            this.AddLayer("主编号", 4);
            string str = "sc";
            string str2 = "x";
            if (bhsx == "自下而上")
            {
                this.AddLayer("副编号", 1);
                str = "x";
                str2 = "sc";
            }
            // For "自下而上" the tie-break order of sc and x is swapped and the layer 副编号 is added. At
            // this point sc is still 0 in every row.
            dt.DefaultView.Sort = "x DESC," + str + "," + str2;
            DataTable table = dt.DefaultView.ToTable();
            string str3 = table.Rows[0][0].ToString();
            // 0x2710 marks a row as the start of a group; only marked rows receive a new number
            // further down.
            table.Rows[0][6] = 0x2710;
            table.Rows[0][7] = 1;
            int num = 1;
            for (int i = 1; i < table.Rows.Count; i++)
            {
                // Within a run of equal texts, the count moves forward and the previous row is
                // zeroed, so the last row of the run holds the run size. For example, texts A, A,
                // B leave counts 0, 2, 1 after this loop.
                if (str3.Equals(table.Rows[i][0].ToString()))
                {
                    num++;
                    table.Rows[i][7] = num;
                    table.Rows[i - 1][7] = 0;
                    continue;
                }
                str3 = table.Rows[i][0].ToString();
                table.Rows[i][6] = 0x2710;
                num = 1;
            }
            // Walking backward copies each run's size into its zeroed rows, so counts 0, 2, 1
            // become 2, 2, 1.
            for (int i = table.Rows.Count - 1; i >= 0; i--)
            {
                if (int.Parse(table.Rows[i][7].ToString()) > 0)
                {
                    num = int.Parse(table.Rows[i][7].ToString());
                }
                else
                {
                    table.Rows[i][7] = num;
                }
            }
            // Sorting by the marker column puts unmarked rows (0) ahead of marked ones. Group
            // starts are therefore numbered consecutively from id, in the order of this sort.
            table.DefaultView.Sort = str + "," + str2;
            DataTable table2 = table.DefaultView.ToTable();
            for (int i = 0; i < table2.Rows.Count; i++)
            {
                if (int.Parse(table2.Rows[i][6].ToString()) == 0x2710)
                {
                    table2.Rows[i][6] = id;
                    id++;
                }
            }
            // num3 is captured after numbering, so the caller can continue from the next number.
            int num3 = id;
            // In the grouping order again, when the checked sc value is positive, id becomes
            // table3's number for that row. Otherwise table3's row is given the id carried from
            // the rows before it.
            table2.DefaultView.Sort = "x DESC," + str + "," + str2;
            DataTable table3 = table2.DefaultView.ToTable();
            double[] pt = new double[3];
            for (int i = 0; i < table3.Rows.Count; i++)
            {
                if (int.Parse(table.Rows[i][6].ToString()) > 0)
                {
                    id = int.Parse(table3.Rows[i][6].ToString());
                }
                else
                {
                    table3.Rows[i][6] = id;
                }
                double num5 = double.Parse(table3.Rows[i][1].ToString());
                double num6 = double.Parse(table3.Rows[i][2].ToString());
                double num7 = double.Parse(table3.Rows[i][3].ToString());
                double num8 = num7;
                // A rotation between just over π/2 and 3π/2 has π taken off before π/2 is added.
                // For example, rotation 0 gives angle π/2, and rotation π gives 0 + π/2; both
                // place the label fontH straight up in +y.
                if (((num7 - 0.01) > Math.PI / 2) && (num7 <= 3 * Math.PI / 2))
                {
                    num8 -= Math.PI;
                }
                num8 += Math.PI / 2;
                pt[0] = num5 + (Math.Cos(num8) * fontH);
                pt[1] = num6 + (Math.Sin(num8) * fontH);
                this.c_Text = ToCAD.Document.AddText(id.ToString() + "#", pt, (double) bzzg);
                this.c_Text.Rotation = num7;
                // The count label is shifted along the text direction by (characters in id + 1) ×
                // (bzzg/1.7 truncated). For example, id 12 with bzzg 300 gives 3 × 176 = 528
                // drawing units.
                int num9 = (id.ToString().Length + 1) * ((int) (bzzg / 1.7));
                pt[0] += Math.Cos(num7) * num9;
                pt[1] += Math.Sin(num7) * num9;
                this.c_Text = ToCAD.Document.AddText("(" + table3.Rows[i][7].ToString() + "P)", pt, (double) bzzg);
                this.c_Text.Rotation = num7;
                // Only the count label gets color 6; the number label's color is left unset.
                this.c_Text.Color = 6;
            }
            return num3;
        }

        /// <summary>
        /// Numbers selected texts by position after asking for a rule of the form "filter+a+b". The
        /// part before the first '+' must appear in the text's first word; a is the first number,
        /// and b is passed as the label text height. Labels read "n#" and are assigned in order of
        /// x descending, then y.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Zhubianhao()
        {
            DataTable table = new DataTable();
            table.Columns.Add("text", typeof(string));
            table.Columns.Add("x", typeof(double));
            table.Columns.Add("y", typeof(double));
            table.Columns.Add("rotate", typeof(double));
            table.Columns.Add("highly", typeof(double));
            table.Columns.Add("x1", typeof(double));
            table.Columns.Add("y1", typeof(double));
            BoFang("Voice.wav");
            SelectionSet set = mySelectionSets("Text", "");
            if (set != null)
            {
                string input = PromptInputString("请指定截取字符字符验证方式：如 底板+1+500: 底板所有字符 , 底板+1:截取底板字符开始至末尾之间的数字,底板+1+500： 1代表：开始位置 1， 500 代表：自动编号的起始数字", "底板");
                string[] strArray = input.Split(new char[] { '+' });
                string str2 = strArray[0];
                string str3 = "XXXXXXXX";
                // "括号" searches for "(" and excludes texts containing "F12H34"; "U-Liang" is
                // handled as in Liangbianhao_tongji.
                if (str2 == "括号")
                {
                    str2 = "(";
                    str3 = "F12H34";
                }
                else if (str2 == "U-Liang")
                {
                    str2 = "L-Liang";
                    str3 = "XXLLHH";
                }
                // Without the second or third part, numbering starts at 1 and the label height is
                // 500; each given part is converted by IsNumeric.
                int num = 1;
                int num6 = 500;
                if (strArray.Length > 1)
                {
                    num = IsNumeric(strArray[1]);
                }
                if (strArray.Length > 2)
                {
                    num6 = IsNumeric(strArray[2]);
                }
                this.AddLayer("主编号", 3);
                int count = set.Count;
                for (int i = 0; i < count; i++)
                {
                    this.c_Text = set[i];
                    string str4 = this.c_Text.TextString.Trim();
                    string[] strArray2 = str4.Split(new char[] { ' ' });
                    if (strArray2[0].Contains(str2) && !strArray2[0].Contains(str3))
                    {
                        DataRow row = table.NewRow();
                        row["text"] = strArray2[0].Trim();
                        double[] insertionPoint = this.c_Text.InsertionPoint;
                        row["x"] = insertionPoint[0];
                        row["y"] = insertionPoint[1];
                        row["rotate"] = this.c_Text.Rotation;
                        row["highly"] = this.c_Text.Height;
                        row["x1"] = (int) (insertionPoint[0] / 1000.0);
                        row["y1"] = (int) (insertionPoint[1] / 1000.0);
                        table.Rows.Add(row);
                    }
                }
                table.DefaultView.Sort = "x DESC,y";
                DataTable table2 = table.DefaultView.ToTable();
                double[] pt = new double[3];
                this.TextTypy("romans.shx", 0.8f);
                for (int i = 0; i < table2.Rows.Count; i++)
                {
                    double num3 = double.Parse(table2.Rows[i]["x"].ToString());
                    double num4 = double.Parse(table2.Rows[i]["y"].ToString());
                    double num7 = double.Parse(table2.Rows[i]["rotate"].ToString());
                    // Every label uses the first sorted row's height, times 1.3, along the same
                    // perpendicular as in LiangBianhao. For example, height 200 puts each label
                    // 260 units above an unrotated text.
                    double num8 = double.Parse(table2.Rows[0]["highly"].ToString());
                    if (((num7 - 0.01) > Math.PI / 2) && (num7 <= 3 * Math.PI / 2))
                    {
                        num7 -= Math.PI;
                    }
                    num7 += Math.PI / 2;
                    pt[0] = num3 + (Math.Cos(num7) * num8) * 1.3;
                    pt[1] = num4 + (Math.Sin(num7) * num8) * 1.3;
                    this.c_Text = ToCAD.Document.AddText((num + i).ToString() + "#", pt, (double) num6);
                    // The label takes the text's original rotation, not the angle adjusted above.
                    this.c_Text.Rotation = double.Parse(table2.Rows[i]["rotate"].ToString());
                    this.c_Text.Color = 6;
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CadDataTableToExcel()
        {
        }

        /// <summary>
        /// Returns a scale factor taken from the first picked entity. Block references give their
        /// LinearScaleFactor. A Text or MText whose value from GetNumeric is positive gives that
        /// value divided by a length the user measures with MeasuringLength1; for example, "500"
        /// over a measured 250 gives 2. Any other type, a non-positive value or an exception gives
        /// 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public float GetScale()
        {
            float num = 1f;
            try
            {
                SelectionSet set = mySelectionSets("Text,MTEXT,Dimension", "");
                if (set[0].ObjectName == "AcDbBlockReference")
                {
                    Entity entity = set[0];
                    num = (float) entity.LinearScaleFactor;
                    return num;
                }
                if (set[0].ObjectName == "AcDbMInsertBlock")
                {
                    Entity entity = set[0];
                    num = (float) entity.LinearScaleFactor;
                    return num;
                }
                if ((set[0].ObjectName == "AcDbText") || (set[0].ObjectName == "AcDbMText"))
                {
                    float num2 = this.GetNumeric(set[0]);
                    if (num2 > 0f)
                    {
                        num = num2 / MeasuringLength1("请指定线的起点：", false);
                    }
                    return num;
                }
                return num;
            }
            catch
            {
                return num;
            }
        }

        /// <summary>
        /// Reads a number from an entity. For block references, a non-empty TextOverride that
        /// matches the pattern is parsed with int.Parse; otherwise Measurement is used. Text goes
        /// through IsNumeric, and MText uses its last ';'-separated part. Any other type gives 0,
        /// which GetScale treats as no value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private float GetNumeric(Entity ent)
        {
            float num = 0f;
            if (ent.ObjectName == "AcDbBlockReference")
            {
                Entity entity = ent;
                string textOverride = entity.TextOverride;
                if ((textOverride != "") && Regex.IsMatch(textOverride, @"-?\d+.?\d*(,|;|，|；| ||\t|\n|\r\n|\\^|_|\|="))
                {
                    return (float) int.Parse(textOverride);
                }
                return (float) entity.Measurement();
            }
            if (ent.ObjectName == "AcDbMInsertBlock")
            {
                Entity entity = ent;
                string textOverride = entity.TextOverride;
                if ((textOverride != "") && Regex.IsMatch(textOverride, @"-?\d+.?\d*(,|;|，|；| ||\t|\n|\r\n|\\^|_|\|="))
                {
                    return (float) int.Parse(textOverride);
                }
                return (float) entity.Measurement();
            }
            if (ent.ObjectName == "AcDbText")
            {
                c_Text = ent;
                string str2 = this.c_Text.TextString.Trim();
                num = IsNumeric(str2);
                return num;
            }
            if (ent.ObjectName == "AcDbMText")
            {
                Entity entity = ent;
                string str3 = entity.TextString;
                // MText strings can carry formatting codes ended by ';', so the last part is taken
                // as the visible text.
                string[] strArray = str3.Split(new char[] { ';' });
                string str = strArray[strArray.Length - 1];
                num = IsNumeric(str);
            }
            return num;
        }
    }
}
