/*
 * Turns picked drawing entities into reinforcement data for the caller: symbol replacement,
 * merging split reinforcement labels, grid tables built from lines and texts, stacked label
 * strings, summed size texts, and slab bar lines with their labels. Each public method calls
 * BoFang or BoFang_bool, then takes a selection from mySelectionSets and walks it by index. The
 * fields c_Text, c_Line and c_PLine serve as shared working slots that many methods overwrite, so
 * none of them can be relied on to hold a value across calls. Label text is normalised with thgjfh
 * using the four symbol settings in g_setup before any pattern match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ToCAD;
using System.Windows.Forms;//添加之后可使用Application
using System.Drawing.Imaging;
using System.Collections;
using System.Data;
using System.Text.RegularExpressions;

namespace Publics
{
    public partial class Acad : Methods
    {
        /// <summary>
        /// 获取成功返回[x,y,距离],失败返回[x,y,0]
        /// </summary>
        /// <returns></returns>
        private double[] GetMarkedAttribute(Entity ent)
        {
            // Starts as [0,0,0], which is what an entity of none of the four handled types
            // returns.
            double[] XYZ = new double[3];
            double Distance = 0;
            if (ent.ObjectName == "AcDbAlignedDimension")
            {
                Entity ent2 = ent;
                string text = ent2.TextOverride;
                // The override is used only when it is all digits, so "1200" gives 1200, while ""
                // or "1200mm" falls back to the measured length.
                if (text != "" && Regex.IsMatch(text, @"^\d+$"))
                {
                    Distance = double.Parse(text);
                }
                else
                {
                    Distance = ent2.Measurement();
                }
                // The returned array is the text point with its third slot, the Z value, replaced
                // by the distance at the end.
                XYZ = ent2.TextPosition;
            }
            else if (ent.ObjectName == "AcDbRotatedDimension")
            {
                Entity ent2 = ent;
                string text = ent2.TextOverride;
                if (text != "" && Regex.IsMatch(text, @"^\d+$"))
                {
                    Distance = double.Parse(text);
                }
                else
                {
                    Distance = ent2.Measurement();
                }
                XYZ = ent2.TextPosition;
            }
            else if (ent.ObjectName == "AcDbText")
            {
                // Uses the shared c_Text field instead of a local, so c_Text still points at this
                // entity after the method returns.
                this.c_Text = ent;
                string text = this.c_Text.TextString.Trim();

                // The text is trimmed first, so " 300 " gives 300; any non-digit text leaves the
                // distance at 0 and the caller gets [x,y,0].
                if (text != "" && Regex.IsMatch(text, @"^\d+$"))
                {
                    Distance = double.Parse(text);
                }
                XYZ = this.c_Text.InsertionPoint;
            }
            else if (ent.ObjectName == "AcDbMText")
            {
                Entity ent2 = ent;
                string text = ent2.TextString;
                // Multiline text is read only when it contains "<>", and then the first run of
                // digits anywhere in it is taken, so "<> 250" gives 250.
                if (text != "" && Regex.IsMatch(text, @"<>"))
                {
                    System.Text.RegularExpressions.Match m = Regex.Match(text, @"\d+");
                    Distance = double.Parse(m.Value);
                }
                XYZ = ent2.InsertionPoint;
            }

            // Writes into the array that came from TextPosition or InsertionPoint.
            XYZ[2] = Distance;
            return XYZ;
        }
        /// <summary>
        /// 替换文字
        /// </summary>
        /// <param name="M"></param>
        /// <param name="progressBar1"></param>
        /// <param name="textBox2"></param>
        /// <param name="lab"></param>
        public void Replace(string[] M, ProgressBar progressBar1, TextBox textBox2, Label label3)
        {
            // Any exception ends the loop silently, and texts already changed stay changed.
            try
            {
                BoFang("MTE");
                SelectionSet Select = mySelectionSets("Text,MText", "");
                progressBar1.Maximum = Select.Count;
                progressBar1.Value = 0;
                progressBar1.Visible = true;
                // The bar is moved over textBox2 and sized to match it, so it covers that box
                // while running.
                progressBar1.Location = textBox2.Location;
                progressBar1.Size = textBox2.Size;
                for (int i = 0; i < Select.Count; i++)
                {
                    c_Text = Select[i];
                    // M must hold at least four entries, and empty ones are skipped; the
                    // replacements run in order, so if M[0] is part of M[2], the M[2] text is
                    // already gone when its turn comes.
                    if (M[0] != "") c_Text.TextString = c_Text.TextString.Replace(M[0], @"\U+0394");
                    if (M[1] != "") c_Text.TextString = c_Text.TextString.Replace(M[1], @"\U+03A6");
                    if (M[2] != "") c_Text.TextString = c_Text.TextString.Replace(M[2], @"\U+0394H");
                    if (M[3] != "") c_Text.TextString = c_Text.TextString.Replace(M[3], @"\U+0394C");
                    progressBar1.Value = i;
                    // The label counts from 1, while the bar value counts from 0.
                    label3.Text = "替换第" + (i + 1) + "个文字";
                }
            }
            catch
            {

            }
        }
        /// <summary>
        /// 配筋标注合并
        /// </summary>
        /// <param name="progressBar1"></param>
        /// <param name="textBox1"></param>
        ///
        public void peijinbiaozhuhebing(ProgressBar progressBar1, Label label1)
        {
            BoFang("MTE");
            SelectionSet Select = mySelectionSets("Text,MText", "");
            // Keeps only texts that begin with one or more C and a digit, as in "C8@150(10@200)",
            // or that begin with "@".
            ArrayList alttext = new ArrayList();
            for (int i = 0; i < Select.Count; i++)
            {
                c_Text = Select[i];
                if (Regex.IsMatch(c_Text.TextString, @"^C+\d+.*") || Regex.IsMatch(c_Text.TextString, @"^@.*"))
                {
                    alttext.Add(Select[i]);
                }
            }
            progressBar1.Maximum = alttext.Count;
            progressBar1.Value = 0;
            for (int i = 0; i < alttext.Count; i++)
            {
                try
                {
                    // Each outer pass looks for a tail: an "@" text with no parenthesised part.
                    c_Text = new Entity(alttext[i]);
                    //C8@150(10@200)
                    if (!Regex.IsMatch(c_Text.TextString, @".*\(.*\)") && Regex.IsMatch(c_Text.TextString, @"^@.*"))
                    {
                        double height = c_Text.Height;
                        // The rotation is truncated to an integer, so 1.57 radians becomes 1, and
                        // only heads with the same truncated value can match.
                        int rotation = (int)c_Text.Rotation;
                        double[] fen = c_Text.InsertionPoint;
                        for (int i2 = 0; i2 < alttext.Count; i2++)
                        {
                            Entity t2 = (Entity)alttext[i2];
                            int r2 = (int)t2.Rotation;
                            if (r2 == rotation && Regex.IsMatch(t2.TextString, @".*\(.*\)") && Regex.IsMatch(t2.TextString, @"^C+\d+.*"))
                            {
                                System.Drawing.Rectangle re;
                                // The integer rotation 0 (and 6, which is above 7π/4 ≈ 5.5) counts
                                // as horizontal; values 1 to 5 count as vertical.
                                if (rotation < Math.PI / 4 || rotation > Math.PI * 7 / 4)
                                {
                                    // For height 100 and a tail at (1000,500), the box spans x 370
                                    // to 930 and y 450 to 550, ending 0.7 heights before the tail,
                                    // so a head at (600,480) is found.
                                    re = new System.Drawing.Rectangle((int)(fen[0] - height * 9 * 0.7), (int)(fen[1] - height / 2), (int)(height * 8 * 0.7), (int)height);
                                }
                                else
                                {
                                    // The vertical case uses the same box turned along y, below
                                    // the tail and within half a height either side in x.
                                    re = new System.Drawing.Rectangle((int)(fen[0] - height / 2), (int)(fen[1] - height * 9 * 0.7), (int)height, (int)(height * 8 * 0.7));
                                }
                                int x = (int)t2.InsertionPoint[0];
                                int y = (int)t2.InsertionPoint[1];
                                // Coordinates are truncated to int, and Rectangle.Contains
                                // excludes the right and bottom edges.
                                if (re.Contains(x, y))
                                {
                                    // The tail, which starts with "@", is appended. The tail text
                                    // is emptied but not deleted from the drawing.
                                    t2.TextString = t2.TextString + c_Text.TextString;
                                    c_Text.TextString = "";

                                    //解决ArrayList删除索引8，8后面的位置变到索引7的问题=>先删最大的
                                    if (i2 > i)
                                    {
                                        alttext.RemoveAt(i2);
                                        alttext.RemoveAt(i);
                                        // The head's own pass is gone, so it is counted here.
                                        progressBar1.Value++;
                                    }
                                    else
                                    {
                                        alttext.RemoveAt(i);
                                        alttext.RemoveAt(i2);
                                        // Case i2 < i: one item before i was removed, so i steps
                                        // back once more; for i=5 and i2=2, i ends at 3 and the
                                        // loop's i++ resumes at 4, where the old item 6 now sits.
                                        i--;
                                    }
                                    i--;
                                    // Each tail merges into at most one head, the first one found.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (System.Exception e)
                {
                    // An error on one item is shown and the loop goes on with the next.
                    System.Windows.Forms.MessageBox.Show(e.Message);
                }
                label1.Text = "总共 " + progressBar1.Maximum + " 个。已处理 " + progressBar1.Value;
                // Progress advances once per outer pass, and once more for a merged head that
                // lay after its tail, so each text counts once and Value ends at Maximum.
                progressBar1.Value++;
            }
            label1.Text = "处理完成";

        }
        /// <summary>
        /// 筛取联梁表数据备取
        /// </summary>
        /// <returns></returns>
        public DataTable PickTableData()
        {
            // With nothing selected, an empty table with no columns is returned.
            DataTable dtAS = new DataTable();
            SelectionSet SSet = mySelectionSets("AcDbEntity,Line", "");
            int x = SSet.Count;
            if (x > 0)
            {
                BoFang_bool("PICKTABLEDATA");
                Double height = 0;
                List<string[]> abc = new List<string[]>();
                for (int i = 0; i < x; i++)
                {
                    if (SSet[i].ObjectName == "AcDbText")
                    {
                        c_Text = SSet[i];
                        // Only single-line texts are read; full-width "ＤＧ" and "ｄｇ" are then
                        // normalised to "DG".
                        string pj = thgjfh(c_Text.TextString, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                        pj = pj.Replace("ＤＧ", "DG");
                        pj = pj.Replace("ｄｇ", "DG");

                        double[] jd = c_Text.InsertionPoint;
                        // Coordinates are stored as whole-number strings and parsed back with
                        // int.Parse when the texts are placed.
                        string[] Dl = new string[] { pj, jd[0].ToString("0"), jd[1].ToString("0") };
                        //存储到列表
                        abc.Add(Dl);
                        // The height of the first text read becomes the tolerance for merging grid
                        // lines; with no texts it stays 0.
                        if (height == 0) height = c_Text.Height;
                    }
                }
                List<int> x1 = new List<int>();
                List<int> x2 = new List<int>();
                for (int i = 0; i < x; i++)
                {
                    if (SSet[i].ObjectName == "AcDbLine")
                    {
                        c_Line = SSet[i];
                        // A line that is more vertical than horizontal adds its start x as a
                        // column boundary; any other line adds its start y as a row boundary.
                        if (Math.Abs(c_Line.StartPoint[0] - c_Line.EndPoint[0]) < Math.Abs(c_Line.StartPoint[1] - c_Line.EndPoint[1]))
                        {
                            x1.Add((int)c_Line.StartPoint[0]);
                        }
                        else
                        {
                            x2.Add((int)c_Line.StartPoint[1]);
                        }
                    }
                }
                //将X坐标从小到大排列
                x1.Sort();
                //如果后面一个距离前面一个距离小于1*height，删去前面的一个
                for (int i = x1.Count - 2; i >= 0; i--)
                {
                    if (x1[i + 1] - x1[i] < height)
                    {
                        x1.RemoveAt(i);
                    }
                }
                //将Y坐标从小到大排列
                x2.Sort();
                //如果后面一个距离前面一个距离小于1*height，删去前面的一个
                for (int i = x2.Count - 2; i >= 0; i--)
                {
                    if (x2[i + 1] - x2[i] < height)
                    {
                        x2.RemoveAt(i);
                    }
                }

                // Rows now run from the top boundary down, so row j lies between x2[j] above and
                // x2[j+1] below.
                x2.Reverse();
                //创建表格
                for (int i = 0; i < x1.Count - 1; i++)
                {
                    // n boundaries give n-1 columns, named J0, J1 and so on.
                    dtAS.Columns.Add("J" + i);
                }
                for (int i = 0; i < x2.Count - 1; i++)
                {
                    DataRow dr = dtAS.NewRow();
                    dtAS.Rows.Add(dr);
                }
                for (int i = 0; i < abc.Count; i++)
                {
                    string pj = abc[i][0];
                    int X = int.Parse(abc[i][1]);
                    int Y = int.Parse(abc[i][2]);
                    // Scans from the lowest row upward for the first boundary above the text; with
                    // x2 = [300,200,100], Y=150 lands in row 1, Y=250 in row 0, and Y above 300 in
                    // no row.
                    for (int j = x2.Count - 2; j >= 0; j--)
                    {
                        if (Y < x2[j])
                        {
                            // Finds the first column boundary right of the text; with x1 =
                            // [0,100,200], X=150 gives column 1.
                            for (int j2 = 1; j2 < x1.Count; j2++)
                            {
                                if (X < x1[j2])
                                {
                                    // Cells already holding more than one character get the new
                                    // label appended after ";"; an empty or one-character cell is
                                    // overwritten.
                                    if (dtAS.Rows[j][j2 - 1].ToString().Length > 1)
                                        dtAS.Rows[j][j2 - 1] = dtAS.Rows[j][j2 - 1] + ";" + pj;
                                    else
                                        dtAS.Rows[j][j2 - 1] = pj;
                                    break;
                                }
                            }
                            // Once the row is found the search stops, even if no column matched,
                            // so such a text is dropped.
                            break;
                        }
                    }

                }
            }

            return dtAS;
        }
        /// <summary>
        /// Returns "" when nothing is selected.
        /// </summary>
        public string shiqulianliangshuju()
        {
            string strRuslt = "";
            // Builds a string of "D" labels stacked by height: lines run from top to bottom with
            // "\r" between them, and labels on one line are joined by "|".
            SelectionSet SSet = mySelectionSets("Text,MText", "");
            int x = SSet.Count;
            if (x > 0)
            {
                BoFang_bool("PICKTABLEDATA");
                Double height = 0;
                DataTable dt = new DataTable();
                dt.Columns.Add("pj", typeof(string));
                dt.Columns.Add("x", typeof(Double));
                dt.Columns.Add("y", typeof(Double));
                for (int i = 0; i < x; i++)
                {
                    if (SSet[i].ObjectName == "AcDbText")
                    {
                        c_Text = SSet[i];
                        //原字符转大写，去空格
                        string pj = thgjfh(c_Text.TextString, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                        // Only texts that, after thgjfh, are "D" followed by digits only, such as
                        // "D12", are kept.
                        if (Regex.IsMatch(pj, @"^D\d*$"))
                        {
                            if (height == 0) height = c_Text.Height;
                            DataRow Dl = dt.NewRow();
                            Dl["pj"] = pj;
                            double[] jd = c_Text.InsertionPoint;
                            Dl["x"] = Math.Round(jd[0]);
                            Dl["y"] = Math.Round(jd[1]);
                            //存储到列表
                            dt.Rows.Add(Dl);
                        }
                    }
                }
                dt.DefaultView.Sort = "x";
                // DefaultView.ToTable gives a new table in x order, which the pass below walks.
                DataTable dt1 = dt.DefaultView.ToTable();
                //如果后面一个与前面一个Y坐标相差小于1*height，前面一个取后面一个的Y坐标
                for (int i = dt1.Rows.Count - 2; i >= 0; i--)
                {
                    double y1 = double.Parse(dt1.Rows[i]["y"].ToString());
                    double y2 = double.Parse(dt1.Rows[i + 1]["y"].ToString());
                    if (Math.Abs(y2 - y1) < height)
                    {
                        dt1.Rows[i]["y"] = y2;
                    }
                }
                dt1.DefaultView.Sort = "y";
                DataTable dt2 = dt1.DefaultView.ToTable();

                if (dt2.Rows.Count > 0)
                {
                    // Starts from the highest y, the last row after sorting, and walks down.
                    strRuslt = dt2.Rows[dt2.Rows.Count - 1]["pj"].ToString();
                    for (int i = dt2.Rows.Count - 2; i >= 0; i--)
                    {
                        double y1 = double.Parse(dt2.Rows[i]["y"].ToString());
                        double y2 = double.Parse(dt2.Rows[i + 1]["y"].ToString());
                        // For two labels at y 500 and one at y 300, with height 20, the result is
                        // the two top labels joined by "|", then "\r", then the lower one.
                        if (y2 - y1 > height)
                            strRuslt += "\r" + dt2.Rows[i]["pj"].ToString();
                        else
                            strRuslt += "|" + dt2.Rows[i]["pj"].ToString();
                    }
                }

            }

            return strRuslt;

        }
        /// <summary>
        /// Returns five strings for the caller: the first pick's texts in slots 0 onward, then two
        /// sums of picked size texts in slots 3 and 4.
        /// </summary>
        public string[] shiquchengtaishuju()
        {
            // There are five slots. The first selection fills from index 0 upward, and slots 3 and
            // 4 are then overwritten by the two picked sizes. More than five picked objects
            // throws an index error.
            string[] Rv = new string[] { "", "", "", "", "" };
            BoFang("QUEDINGZHANTAILEFT");
            //检索集
            SelectionSet SSet = mySelectionSets("AcDbEntity,Text,Line,Circle", "");
            int x = SSet.Count;
            for (int i = 0; i < x; i++)
            {
                string str = "";
                //是否为多行文字
                if (SSet[i].ObjectName == "AcDbMText")
                {
                    Entity ent = SSet[i];
                    // Only the text after the last ';' is kept, dropping any prefix that ends in
                    // ';'.
                    string[] pj1 = ent.TextString.Split(';');
                    //ẜ0A14@100(10@100)/ẜ0A12@110等
                    str = pj1[pj1.Length - 1];
                }
                else
                {
                    c_Text = SSet[i];
                    str = c_Text.TextString.Trim();
                }

                // The first picked item is kept as read; later items pass through thgjfh.
                if (i > 0) str = thgjfh(str, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                Rv[i] = str;
            }
            BoFang("QUEDINGZHANTAIRIGHT");
            SSet = mySelectionSets("Text", "");
            int sum = 0;
            for (int i = 0; i < SSet.Count; i++)
            {
                // The size texts picked are read as numbers, rounded and summed to give the size.
                sum += (int)Math.Round((double)this.GetNumeric(SSet[i]));
            }
            // An empty selection leaves the sum at 0, so the slot holds "0".
            Rv[3] = sum + "";
            BoFang("QUEDINGZHANTAIPREVIEW");
            SSet = mySelectionSets("Text", "");
            sum = 0;
            for (int i = 0; i < SSet.Count; i++)
            {
                sum += (int)Math.Round((double)this.GetNumeric(SSet[i]));
            }
            Rv[4] = sum + "";
            return Rv;
        }
        /// <summary>
        /// Returns the slab bottom reinforcement text in the form "bar@spacing", taken from a
        /// picked text, a lookup in has_zdybh, or a value the user types.
        /// </summary>
        public string PickFloorReinforcingBars(string info, string wzmpj, Hashtable has_zdybh)
        {

            string s = "";
            //添加筛选配筋信息文字
            string pj = this.PickText(info, g_setup.sqhwzys);
            if (string.IsNullOrEmpty(pj))
            {
                // wzmpj is passed along with the prompt text.
                s = this.PromptInputString("筛选楼板底部" + wzmpj + "筛选点未获取到楼板配筋信息，手动添加！", wzmpj);
            }
            else
            {
                pj = thgjfh(pj, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                // Group 1 is the text before the parentheses, group 2 the digits inside, and group
                // 3 up to two letters or a double quote; "C10(150)" becomes "C10@150" and
                // "C10(150a)" becomes "C10a@150".
                string az = @"^([^\(\)]+)\((\d+)([a-zA-Z\x22]{0,2})\)$";
                if (Regex.IsMatch(pj, az))
                {
                    Match ma = Regex.Match(pj, az);
                    s = ma.Groups[1].Value + ma.Groups[3].Value + '@' + ma.Groups[2].Value;
                }
            }
            // A short text (1 to 5 characters) that did not match is treated as a custom number
            // and looked up in the hashtable.
            if (s == "" && pj.Length > 0 && pj.Length < 6)
            {
                try
                {
                    // A missing key makes the Hashtable indexer return null, so ToString throws
                    // and the catch asks the user instead.
                    s = has_zdybh[pj].ToString();
                }
                catch
                {
                    s = this.PromptInputString("没用自定义编号" + wzmpj, wzmpj);
                }
            }
            return s;
        }
        /// <summary>
        /// Returns one entry per picked polyline: an ArrayList of the diameter string and the flat
        /// coordinate array. Each polyline is also recoloured in the drawing.
        /// </summary>
        public ArrayList PickReinforcingBarsData(int color)
        {
            ArrayList list = new ArrayList();
            BoFang("REINFORCINGBARS");
            SelectionSet SSet = mySelectionSets("LwPolyline", "");
            //选择配筋钢筋
            for (int i = 0; i < SSet.Count; i++)
            {
                c_PLine = SSet[i];
                //钢筋直径
                string dj = ((long)c_PLine.Thickness).ToString("0.0");
                //端点坐标
                double[] zb = c_PLine.Coordinates;
                //设置钢筋颜色
                c_PLine.Color = color;
                ArrayList data = new ArrayList();
                data.Add(dj);
                data.Add(zb);
                list.Add(data);
            }
            return list;
        }
        /// <summary>
        /// Returns [vertical line positions, horizontal line positions, zbk, dbk], or a shorter
        /// list if a step fails.
        /// </summary>
        public ArrayList PickFloorData(string tc, string wzmpj, Hashtable has_zdybh, int gldyxt, bool sfsc)
        {
            ArrayList list = new ArrayList();
            List<double> x = new List<double>();
            List<double> y = new List<double>();
            string zbk = "";
            string dbk = "";
            try
            {
                BoFang("PICKFLOORA");
                //取检索集
                SelectionSet Select = mySelectionSets("Line,Text,MText,AcDbCircle", tc);
                int n = Select.Count;
                if (n > 0)
                {
                    BoFang_bool("PICKTABLEDATA");
                    for (int i = 0; i < n; i++)
                    {
                        if (Select[i].ObjectName == "AcDbCircle")
                        {
                            // With sfsc set, circles are deleted from the drawing, along with
                            // labels that matched the pattern below.
                            if (sfsc) Select[i].Delete();
                        }
                        else if (Select[i].ObjectName == "AcDbText" || Select[i].ObjectName == "AcDbMText")
                        {
                            c_Text = Select[i];
                            string pj = c_Text.TextString.Trim();
                            pj = thgjfh(pj, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                            string az = @"^([^\(\)]+)\((\d+)([a-zA-Z\x22]{0,2})\)$";
                            if (Regex.IsMatch(pj, az))
                            {
                                Match ma = Regex.Match(pj, az);
                                pj = ma.Groups[1].Value + ma.Groups[3].Value + '@' + ma.Groups[2].Value;
                                // Below 0.785 or above 5.5 radians counts as horizontal: the first
                                // matching horizontal label fills zbk, later ones dbk. Vertical
                                // labels always go to dbk, and a later text overwrites an earlier
                                // one.
                                if (c_Text.Rotation < 0.785 || c_Text.Rotation > 5.5)
                                {
                                    if (zbk == "")
                                        zbk = pj;
                                    else
                                        dbk = pj;
                                }
                                else
                                {
                                    dbk = pj;
                                }
                                if (sfsc) Select[i].Delete();
                            }
                            else
                            {
                                try
                                {
                                    // Texts that do not match are looked up as custom numbers, and
                                    // the result may hold both values separated by a comma; these
                                    // texts are not deleted.
                                    pj = has_zdybh[pj].ToString();
                                }
                                catch
                                {
                                    pj = this.PromptInputString("没用自定义编号" + wzmpj + "筛选点未获取到楼板配筋信息，手动添加！", wzmpj);
                                }
                                string[] zj = TextBoxValue(pj);
                                zbk = zj[0];
                                dbk = zj[1];
                            }
                        }
                        else if (Select[i].ObjectName == "AcDbLine")
                        {
                            c_Line = Select[i];
                            // Folds the angle into 0..π, so a line drawn downward counts the same
                            // as one drawn upward; 1.5 to 1.6 radians is taken as vertical.
                            double angle_modo = c_Line.Angle > Math.PI ? c_Line.Angle - Math.PI : c_Line.Angle;
                            //angle_modo接近90度视为竖直线
                            if (angle_modo > 1.5 && angle_modo < 1.6)
                            {
                                x.Add(c_Line.StartPoint[0]);
                            }
                            else
                            {
                                y.Add(c_Line.StartPoint[1]);
                            }
                        }
                    }
                }
                x.Sort();
                y.Sort();
                //防止两根筋贴一起导致纵筋或端筋数量多1
                List<double> x1 = new List<double>();
                // If no vertical line was picked, x[0] throws and the outer catch returns the list
                // still empty.
                x1.Add(x[0]);
                for (int i = 1; i < x.Count; i++)
                {
                    // Keeps a position only if it lies more than gldyxt past the last kept one; x
                    // = [0,5,300,600] with gldyxt 10 gives [0,300,600].
                    if (x[i] > (x1[x1.Count - 1] + gldyxt))
                    {
                        x1.Add(x[i]);
                    }
                }
                // With exactly three lines, a fourth is inserted 100 units in from the outer end
                // of the wider gap: [0,300,500] becomes [0,100,300,500].
                if (x1.Count == 3)
                {
                    if ((x1[1] - x1[0]) > (x1[2] - x1[1]))
                    {
                        x1.Insert(1, x1[0] + 100);
                    }
                    else
                    {
                        x1.Insert(2, x1[2] - 100);
                    }

                }
                list.Add(x1);
                List<double> y1 = new List<double>();
                y1.Add(y[0]);
                for (int i = 1; i < y.Count; i++)
                {
                    if (y[i] > (y1[y1.Count - 1] + gldyxt))
                    {
                        y1.Add(y[i]);
                    }
                }
                if (y1.Count == 3)
                {
                    if ((y1[1] - y1[0]) > (y1[2] - y1[1]))
                    {
                        y1.Insert(1, y1[0] + 100);
                    }
                    else
                    {
                        y1.Insert(2, y1[2] - 100);
                    }
                }
                list.Add(y1);
                list.Add(zbk);
                list.Add(dbk);

            }
            catch
            {

            }
            return list;

        }

        /// <summary>
        /// Splits "A,B" into ["A","B"]; text with no comma gives the same value in both slots, and
        /// text after a second comma is ignored.
        /// </summary>
        private string[] TextBoxValue(string pj)
        {
            string[] zhp = new string[2];

            string[] x = pj.Split(',');
            zhp[0] = x[0];
            if (x.Length > 1)
                zhp[1] = x[1];
            else
                zhp[1] = x[0];
            return zhp;
        }
        /// <summary>
        /// Returns [fx] alone when fx is 2. Otherwise it returns [fx, sorted line positions, wzkdb,
        /// b_k, reinforcement text, int array from fanhuichangdu], or an empty list when nothing
        /// usable was picked.
        /// </summary>
        public ArrayList GetFloorTopTteelData(int wzmcd, int color, bool sfsc, string wzmpj, Hashtable has_zdybh)
        {
            ArrayList list = new ArrayList();
            BoFang("TISHI--TOP1"); //选择板顶跳筋信息文字！
            SelectionSet Select = mySelectionSets("Line,LWPolyline,Text,MText,Dimension", "");
            int n = Select.Count;
            if (n > 0)
            {
                // fx is used as a coordinate index, so StartPoint[fx] takes x when fx is 0 and y
                // when it is 1.
                int fx = fanhuifangxiang(Select);
                //带钢筋时使用
                if (fx == 2)
                {
                    list.Add(fx);
                    return list;
                }
                List<double> backZzj = new List<double>();
                for (int i = 0; i < n; i++)
                {
                    if (Select[i].ObjectName == "AcDbLine")
                    {
                        c_Line = Select[i];
                        backZzj.Add(c_Line.StartPoint[fx]);
                    }
                }
                if (backZzj.Count == 0) return list;
                backZzj.Sort();

                //选择板顶大跳跳筋信息文字！
                double[] wzkdb = fanhuigangjinxianzuobiao(Select);
                //默认值
                int len = 150;
                int b_k = 0;

                // b_k 10 is used when wzkdb[0] and wzkdb[3] are both zero.
                if (wzkdb[0] == 0 && wzkdb[3] == 0)
                {
                    b_k = 10;
                }
                else
                {
                    //mc-...中线左边为负数代表左支座长度，右边为正数
                    double a = backZzj[0] - len;
                    double b = backZzj[backZzj.Count - 1] + len;
                    //板承估算线
                    double c = wzkdb[fx];
                    double d = wzkdb[2 + fx];
                    // With supports from 1000 to 4000, a is 850 and b is 4150, so c=900 and d=4100
                    // give 22. If only c lies inside, b_k is 21; if only d, 12; otherwise 11, and
                    // an exact d == b also falls to 11.
                    if (c > a && d < b)
                        b_k = 22;
                    else if (c > a && d > b)
                        b_k = 21;
                    else if (c < a && d < b)
                        b_k = 12;
                    else
                        b_k = 11;
                }
                list.Add(fx);
                list.Add(backZzj);
                list.Add(wzkdb);
                // b_k is boxed into the list here, so any change fanhuichangdu makes through ref
                // does not reach this entry.
                list.Add(b_k);
                //配筋
                string[] sd = fanhuipeijin(Select, color, wzmpj, has_zdybh);
                list.Add(sd[0]);
                // The list holds the wzkdb array itself: element changes made by fanhuichangdu
                // show in it, but a new array assigned through ref does not.
                int[] clrs = fanhuichangdu(Select, ref wzkdb, fx, backZzj[0], ref b_k, wzmcd, sd[1], color, sfsc);
                list.Add(clrs);
            }

            return list;
        }
    }
}
