/*
 * Reads reinforcement and member annotations from CAD entities the user selects and turns them
 * into the values the drawing code works with. The helper routines scan a SelectionSet entity by
 * entity. The first line gives a direction code, polylines give an edge of their bounding box, and
 * text or dimension entities give a reinforcement spec or lengths. Matched entities are often
 * moved to the 钢筋 or 钢筋侧面 layer, recolored or deleted. The Pick methods make their own selections
 * through mySelectionSets, test each text against regular expressions in a fixed order and fill
 * ref strings, several of which are only written while still empty. The c_Line, c_PLine and c_Text
 * fields are shared scratch slots that several methods overwrite, and the text-reading loops
 * swallow per-entity errors so one bad entity does not stop a scan.
 */
using System;
using System.Management; //导入 WMI命名空间
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.Speech;
using System.Speech.Synthesis;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using System.Windows;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Linq;

using ToCAD;
using System.Collections;

namespace Publics
{
    public partial class Acad: Methods
    {

        /// <summary>
        /// Classifies the first AcDbLine in the selection by comparing its x and y extents with a
        /// 5-unit tolerance. It returns 0 when the line runs along y, 1 when it runs along x, and 2
        /// when both extents exceed 5, i.e. the line is slanted. With no line in the set the
        /// default 1 is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        int fanhuifangxiang(SelectionSet mySel)
        {
            var resut = 1; //0--纵向 1--横向 2--横向低墙高
            for (int i = 0; i < mySel.Count; i++)
            {
                if (mySel[i].ObjectName == "AcDbLine")
                {
                    c_Line = mySel[i];
                    var cha_Line_x = Math.Abs(c_Line.StartPoint[0] - c_Line.EndPoint[0]);
                    var cha_Line_y = Math.Abs(c_Line.StartPoint[1] - c_Line.EndPoint[1]);
                    // Equal extents fall to the else branch. Example: (0,0)-(3,1000) gives dx 3
                    // and dy 1000, so 0; (0,0)-(1000,20) gives dy 20 > 5, so 2.
                    if (cha_Line_x < cha_Line_y)//
                    {
                        if (cha_Line_x > 5)
                        {
                            resut = 2;
                        }
                        else
                        {
                            resut = 0;//纵向
                        }
                    }
                    else//
                    {
                        if (cha_Line_y > 5)
                        {
                            resut = 2;
                        }
                        else
                        {
                            resut = 1;//横向
                        }
                    }
                    // Only the first line counts; every later line in the set is ignored.
                    break;
                }
            }
            return resut;
        }
        /// <summary>
        /// 返回轮廓线坐标（可能需要离墙外或墙中）
        /// </summary>
        /// <param name="mySel"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        double[] fanhuigangjinxianzuobiao(SelectionSet mySel)
        {
            // Returns one edge of a polyline's bounding box as {x1, y1, x2, y2}: the top edge when
            // the box is wider than tall, otherwise the left edge. Polylines are read in order and
            // each overwrites the result. The value therefore comes from the last polyline read,
            // up to and including the first one with fewer than 13 coordinate values, which is
            // also deleted. With no polyline all four values stay 0.
            double[] resut = new double[4];
            for (int i = 0; i < mySel.Count; i++)
            {
                if (mySel[i].ObjectName == "AcDbPolyline")
                {
                    c_PLine = mySel[i];
                    double[] xy = c_PLine.GetBoundingBox();//最小点x，最小点y，最大点x，最大点y
                    double[] min = new double[] { xy[0], xy[1] };
                    double[] max = new double[] { xy[2], xy[3] };

                    double axd_x = max[0] - min[0];
                    double axd_y = max[1] - min[1];

                    // Example: a box (0,0)-(3000,400) is wider than tall and yields {0, 400, 3000,
                    // 400}; a box (0,0)-(400,3000), or a square, yields the left edge, here {0, 0,
                    // 0, 3000}.
                    if (axd_x > axd_y) //横向
                    {
                        resut[0] = min[0];
                        resut[1] = max[1];
                        resut[2] = max[0];
                        resut[3] = max[1];
                    }
                    else
                    {
                        resut[0] = min[0];
                        resut[1] = min[1];
                        resut[2] = min[0];
                        resut[3] = max[1];
                    }
                    // Coordinates is read before Delete, and the break right after stops the scan,
                    // so the deleted entity is not touched again.
                    if (c_PLine.Coordinates.Length < 13)
                    {
                        mySel[i].Delete(); //删掉钢筋轮廓线的外框矩形
                        break;
                    }
                }
            }
            return resut;
        }
        /// <summary>
        /// Takes the first text or mtext that looks like a reinforcement value and returns it in
        /// resut[0]; resut[1] is set only from the has_zdybh lookup. A text qualifies if it
        /// contains 根 or φ, or if IsNumeric gives under 400. The text is first passed through
        /// thgjfh with the four g_setup symbol settings. A matched entity gets the color and, on
        /// the pattern path, a layer chosen by its rotation (below 1 gives 钢筋). When no text
        /// qualifies, both entries stay empty strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        string[] fanhuipeijin(SelectionSet mySel, int color, string wzmpj, Hashtable has_zdybh)
        {
            string[] resut = new string[] { "", "" };
            for (int i = 0; i < mySel.Count; i++)
            {
                try
                {
                    if (mySel[i].ObjectName == "AcDbText" || mySel[i].ObjectName == "AcDbMText")
                    {
                        c_Text = mySel[i];
                        var str = c_Text.TextString.Trim();

                        if (str.Contains("根") || str.Contains("φ") || IsNumeric(str) < 400)//可能是配筋值
                        {
                            resut[0] = thgjfh(str,
                            g_setup.yjgfh,
                            g_setup.ejgfh,
                            g_setup.sjgfh,
                            g_setup.sijgfh);

                            string reg = @"(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D*|)(?<s>\D*|)(?<u>\D*|)(?<m>\d+|)(?<n>\S*)";
                            // The pattern is not anchored and only the c group must match
                            // something, so any normalized text containing a digit matches; text
                            // with no digit goes to the next branch.
                            if (System.Text.RegularExpressions.Regex.IsMatch(resut[0], reg))
                            {
                                System.Text.RegularExpressions.Match m1 = System.Text.RegularExpressions.Regex.Match(resut[0], reg);
                                // The spec is rebuilt from the count (v), the grade symbol (g),
                                // the diameter (c) and the spacing (f, m), e.g. "C10@150";
                                // trailing groups are dropped.
                                resut[0] = m1.Groups["v"].Value + m1.Groups["g"].Value + m1.Groups["c"].Value + m1.Groups["f"].Value + m1.Groups["m"].Value;
                                if (c_Text.Rotation < 1)
                                {
                                    mySel[i].Layer = ("钢筋");
                                }
                                else
                                {
                                    mySel[i].Layer = ("钢筋侧面");
                                }
                                mySel[i].Color = color;
                            }
                            else if (resut.Length > 0 && resut.Length < 6)
                            {
                                // Since resut holds two entries, every text the pattern rejects
                                // lands here. The raw trimmed text is looked up in has_zdybh, and
                                // its value is split on a space into the spec and a second part. A
                                // missing key gives null, whose ToString throws, and the catch
                                // then asks the user for the value with wzmpj as the default.
                                try
                                {
                                    var s = has_zdybh[str].ToString().Split(' ');
                                    resut[0] = s[0];
                                    if (s.Length > 1) resut[1] = s[1];
                                    mySel[i].Color = color;
                                }
                                catch
                                {
                                    resut[0] = PromptInputString("不能识别配筋值, 请输入" + wzmpj, wzmpj);
                                }
                            }
                            else
                            {
                                resut[0] = "未输入配筋值";
                            }
                            // The break ends the scan after the first qualifying text, whichever
                            // branch handled it; an exception thrown earlier in the try skips to
                            // the next entity instead.
                            break;
                        }
                    }
                }
                catch
                {

                }
            }
            return resut;
        }
        /// <summary>
        /// Reads up to two lengths from text and dimension entities, one on each side of coordinate
        /// left along axis xy (0 for x, 1 for y), and returns them as {before, after}. The ref wz
        /// is a mode code that the method also rewrites. Mode 22 skips the scan, while modes 11, 12
        /// and 21 fill missing sides from wzmcd or zdybhcd. Mode 10 records a label position in
        /// pl_xy and then turns wz into 11, 12, 21 or 22. Matched entities are deleted when sfsc is
        /// true, otherwise moved to a layer by axis and recolored.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        int[] fanhuichangdu(SelectionSet mySel, ref double[] pl_xy, int xy, double left, ref int wz,
            int wzmcd, string zdybhcd, int color, bool sfsc)
        {
            int[] resut = new int[] { 0, 0 };
            // wz1 and wz2 hold the lengths found before and after left; 0 means none found, which
            // the mode handling below relies on.
            int wz1 = 0; int wz2 = 0;

            if (wz != 22)
            {
                for (int i = 0; i < mySel.Count; i++)
                {
                    try
                    {
                        if (mySel[i].ObjectName == "AcDbText" || mySel[i].ObjectName == "AcDbMText" || mySel[i].ObjectName == "AcDbAlignedDimension" || mySel[i].ObjectName == "AcDbRotatedDimension")
                        {
                            double[] marked = GetMarkedAttribute(mySel[i]);
                            // Only values above 90 are taken. Each hit overwrites its side, so the
                            // last entity found on a side wins.
                            if (marked[2] > 90)//可能是字高
                            {
                                // An entity whose coordinate on axis xy is below left counts as
                                // the first length; anything else counts as the second.
                                if (marked[xy] < left)
                                {
                                    wz1 = ceiling(marked[2], 5);//找到正四舍五入
                                }
                                else
                                {
                                    wz2 = ceiling(marked[2], 5);//找到正四舍五入
                                }

                                // With xy = 1 the point moves left by the height of c_Text plus
                                // 150 and keeps its y; with xy = 0 it keeps its x and moves up by
                                // the same amount. Example: xy 0, height 250 and a mark at (1000,
                                // 2000) give (1000, 2400).
                                if (wz == 10)
                                {
                                    //线外
                                    pl_xy[0] = marked[0] - (c_Text.Height + 150) * xy;
                                    pl_xy[1] = marked[1] + (c_Text.Height + 150) * (1 - xy);
                                }
                                //删除该文字注释或更换图层
                                if (sfsc)
                                {
                                    mySel[i].Delete();//删除该文字注释
                                }
                                else
                                {
                                    if (xy == 0) mySel[i].Layer = ("钢筋");
                                    else mySel[i].Layer = ("钢筋侧面");
                                    mySel[i].Color = color;
                                }

                            }
                        }
                    }
                    catch
                    {

                    }
                }
            }

            // These fill-ins run after the scan and use its results; modes 12 and 21 act only when
            // the side they need is still 0. int.Parse throws FormatException on a non-numeric
            // zdybhcd, and no catch surrounds these lines.
            if (wz == 11)
            {
                // Nothing found: both sides get half of zdybhcd (integer division), or wzmcd when
                // zdybhcd is empty. Example: "3000" gives 1500 and 1500.
                if (wz1 == 0 && wz2 == 0)
                {
                    if (zdybhcd != "")
                    {
                        wzmcd = int.Parse(zdybhcd) / 2;
                    }
                    wz1 = wzmcd;
                    wz2 = wz1;
                }
                else if (wz1 == 0 || wz2 == 0)
                {
                    // One side found: both sides take that value, halved by integer division when
                    // it exceeds the outline's longer span minus 400. Example: pl_xy {0, 0, 3000,
                    // 0} gives a limit of 2600, so a single 2800 becomes 1400 on each side.
                    wz1 = Math.Max(wz1, wz2);

                    double cha_line_xy = Math.Abs(pl_xy[2] - pl_xy[0]);
                    double cha_line_y = Math.Abs(pl_xy[3] - pl_xy[1]);
                    double cha_line_min = Math.Max(cha_line_xy, cha_line_y) - 400;
                    if (wz1 > cha_line_min)
                        wz1 = wz1 / 2;
                    wz2 = wz1;
                }
            }
            else if (wz == 12 && wz1 == 0)
            {
                if (zdybhcd != "")
                {
                    wzmcd = int.Parse(zdybhcd);
                }
                wz1 = wzmcd;
            }
            else if (wz == 21 && wz2 == 0)
            {
                if (zdybhcd != "")
                {
                    wzmcd = int.Parse(zdybhcd);
                }
                wz2 = wzmcd;
            }
            else if (wz == 10)
            {
                // Mode 10 only classifies: both sides found becomes 11, none becomes 22, only the
                // second becomes 21, and only the first becomes 12. The caller sees the new mode
                // through the ref parameter, while the lengths are returned as found.
                if (wz1 > 0 && wz2 > 0) wz = 11;
                else if (wz1 == 0 && wz2 == 0) wz = 22;
                else if (wz1 == 0) wz = 21;
                else wz = 12;
            }

            resut[0] = wz1;
            resut[1] = wz2;
            return resut;
        }
        /// <summary>
        /// 画轻型多段线
        /// </summary>
        /// <param name="pl">坐标数组</param>
        /// <param name="zdkj">1--闭合</param>
        /// <param name="layerName">图层名，默认STEEL</param>
        /// <param name="width">线宽</param>
        /// <param name="bh">线型比</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DrawPolyLine(double[] pl, int zdkj, string layerName, double width, double bh)
        {
            // Draws a lightweight polyline from the flat coordinate array, switching to layerName
            // first unless it is empty. The new entity is kept in the shared c_PLine field, which
            // the next method that uses it overwrites.
            if (layerName != "")
                Document.ActiveLayer(layerName);
            c_PLine = Document.AddLightWeightPolyline(pl);
            c_PLine.ConstantWidth = width;
            c_PLine.Thickness = bh;
        }
        /// <summary>
        /// 拾取梁数据
        /// </summary>
        /// <param name="lianghao">返回梁号</param>
        /// <param name="sl">横截面数量</param>
        /// <param name="jiemian">横截面</param>
        /// <param name="gujin">箍筋状态</param>
        /// <param name="mianjin">梁面筋</param>
        /// <param name="dijin">梁底筋</param>
        /// <param name="spj">顶部侧面配筋</param>
        /// <param name="lagou">梁底部侧面配筋</param>
        /// <param name="color">颜色</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void PickTieBeamData(ref string lianghao, ref int sl, ref string jiemian, ref string gujin,
                                        ref string mianjin, ref string dijin, ref string spj, ref string lagou, int color)
        {
            // Scans the selected texts for beam annotations and fills the ref strings. Each text
            // is tested against the identification patterns first, and only a text matching none
            // of them is read as reinforcement. Identification hits can combine in one text, e.g.
            // a beam name with a span count. The body for each text sits in a try whose empty
            // catch skips that text on any error.
            SelectionSet mySel = mySelectionSets("AcDbText", "");
            int i = mySel.Count;
            string[] a = new string[2];
            for (int ii = 0; ii < i; ii++)
            {
                try
                {
                    c_Text = mySel[ii];
                    string str = c_Text.TextString.Trim();
                    bool yizx = false;

                    //梁号
                    string reg = @"^[A-Za-z][\S].*(\（.*\）)?";
                    // Beam names, a letter followed by a non-space, are appended, so lianghao
                    // accumulates across texts; a text starting with '(' is put in front of it.
                    if (System.Text.RegularExpressions.Regex.IsMatch(str, reg))
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        lianghao = lianghao + m.Value;
                        yizx = true;
                    }
                    //跨号
                    reg = @"^\(.*\)";
                    if (System.Text.RegularExpressions.Regex.IsMatch(str, reg))
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        lianghao = m.Value + lianghao;
                        yizx = true;
                    }
                    //截面尺寸
                    reg = @"^(?<v>\d{1,})[-－—▬─↔－ーー~\- ](?<g>\d{1,})";
                    // Section: two digit runs joined by one dash, tilde or space, e.g. "300-600"
                    // becomes "300×600". Texts with 根 are bar counts and are excluded, and a later
                    // match replaces an earlier one.
                    if (!str.Contains("根") && System.Text.RegularExpressions.Regex.IsMatch(str, reg)) //不能出现根
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        jiemian = m.Groups["v"].Value + "×" + m.Groups["g"].Value;
                        yizx = true;
                    }
                    //横截面数量
                    reg = @"\d{1,}(?=跨)";
                    // Digits followed by 跨 give the span count, e.g. "3跨" sets sl to 3. A digit
                    // run too long for int makes int.Parse throw, and the catch then drops the
                    // text.
                    if (System.Text.RegularExpressions.Regex.IsMatch(str, reg))
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        sl = int.Parse(m.Value);
                        yizx = true;
                    }
                    if (!yizx)
                    {
                        string strgj = thgjfh(str,
                        g_setup.yjgfh,
                        g_setup.ejgfh,
                        g_setup.sjgfh,
                        g_setup.sijgfh);
                        //箍筋
                        reg = @"^(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D*|)(@|@@)(?<s>\d+)(?<m>\D*|)(?<n>\S*)";
                        // Stirrups need an @ after the bar; on a match, the continue skips the
                        // remaining patterns for this text.
                        if (System.Text.RegularExpressions.Regex.IsMatch(strgj, reg))
                        {
                            System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(strgj, reg);
                            // Rebuilt as the stirrup data reads it, e.g. "C10@100/200(2)".
                            gujin = m.Groups["v"].Value + m.Groups["g"].Value + m.Groups["c"].Value + m.Groups["f"].Value + "@" + m.Groups["s"].Value + m.Groups["m"].Value + m.Groups["n"].Value;
                            c_Text.Color = color;
                            continue;
                        }
                        //拉筋
                        reg = @"^(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D*|)(?=\*)(?<=\*)(?<s>\d+)(?<m>\D*|)(?<n>\S*)";
                        if (System.Text.RegularExpressions.Regex.IsMatch(strgj, reg))
                        {
                            System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(strgj, reg);
                            string reg_str = m.Groups["v"].Value + m.Groups["g"].Value + m.Groups["c"].Value + "@" + m.Groups["s"].Value + m.Groups["m"].Value + m.Groups["n"].Value;
                            if (m.Groups["n"].Value != "") reg_str = reg_str + "×" + m.Groups["n"].Value;

                            if ((gjzj(reg_str) > 10 && spj == "")) spj = reg_str;
                            else lagou = reg_str;
                            c_Text.Color = color;
                            continue;
                        }
                        //上/下
                        reg = @"^(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D*|)(?=(/|／))(?<=(/|／))(?<s>\d+)(?<m>\D*|)(?<n>\S*)";
                        if (System.Text.RegularExpressions.Regex.IsMatch(strgj, reg))
                        {
                            System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(strgj, reg);
                            spj = m.Groups["v"].Value + m.Groups["g"].Value + m.Groups["c"].Value + m.Groups["f"].Value;
                            c_Text.Color = color;
                            continue;
                        }
                        Regex re = new Regex(@"(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D*|)(?<s>\D*|)(?<u>\D*|)(?<m>\d+|)(?<n>\S*)");
                        // Any other text with a digit is split into matches. Each match gives
                        // count, grade and diameter, plus '/' and the f group when f is not empty,
                        // and fills the first empty one of mianjin, dijin and spj. Example: a
                        // normalized "4C25" as the first such text sets mianjin to "4C25". Once
                        // all three hold values, further matches are dropped.
                        for (Match item = re.Match(strgj); item.Success; item = item.NextMatch())
                        {
                            string r_str = item.Groups["v"].Value + item.Groups["g"].Value + item.Groups["c"].Value;

                            if (item.Groups["f"].Value != "") r_str = r_str + "/" + item.Groups["f"].Value;

                            if (mianjin == "") mianjin = r_str;
                            else if (dijin == "") dijin = r_str;
                            else if (spj == "") spj = r_str;
                            c_Text.Color = color;
                        }
                    }
                    else
                        c_Text.Color = color;
                }
                catch
                {

                }
            }
        }

        /// <summary>
        /// 拾取柱数据
        /// </summary>
        /// <param name="zhuhao">返回柱号</param>
        /// <param name="jiemian">尺寸</param>
        /// <param name="jiaojin">角筋</param>
        /// <param name="Bce">Bce</param>
        /// <param name="Hce">Hce</param>
        /// <param name="gjlx">柱类型</param>
        /// <param name="gujin1">箍筋1</param>
        /// <param name="gujin2">箍筋2</param>
        /// <param name="gujin3">箍筋3/其他</param>
        /// <param name="color">颜色</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void PickPillarData(string goujian, ref string zhuhao, ref string jiemian, ref string jiaojin, ref string Bce, ref string Hce,
                                        ref string gjlx, ref string gujin1, ref string gujin2, ref string gujin3, int color)
        {
            // Reads a column's annotations from one selection of texts, mtexts and rotated
            // dimensions and fills the ref strings. It uses the same order as the beam picker:
            // identify first, then read reinforcement. For a 地连墙 member with no section found, two
            // more selections are made through GetSize to build it. Errors on a single entity are
            // swallowed and the loop moves on.
            BoFang("请选择柱");
            SelectionSet mySel = mySelectionSets("AcDbText, AcDbMText, AcDbRotatedDimension", "");
            int i = mySel.Count;
            string[] a = new string[2];
            for (int ii = 0; ii < i; ii++)
            {
                try
                {
                    bool yizx = false;
                    string str = "";
                    // For MText only the part after the last ';' is kept, which drops leading
                    // format codes such as \A1; in front of the visible text.
                    if (mySel[ii].ObjectName == "AcDbMText")
                    {
                        Entity m_text = mySel[ii];
                        var str_arr = m_text.TextString.Split(';');
                        str = str_arr[str_arr.Length - 1];
                    }
                    else
                    {
                        c_Text = mySel[ii];
                        str = c_Text.TextString.Trim();
                    }

                    //柱号
                    string reg = @"^[A-Za-z][\S]{3,8}";
                    // A column name is a letter followed by 3 to 8 non-space characters, e.g.
                    // "KZ12". Only the matched part is kept, and a later match replaces it.
                    if (System.Text.RegularExpressions.Regex.IsMatch(str, reg))
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        zhuhao = m.Value;
                        yizx = true;
                    }
                    //截面尺寸
                    reg = @"^(?<v>\d{1,})[-－—▬─↔－ーー~\- ](?<g>\d{1,})";
                    if (System.Text.RegularExpressions.Regex.IsMatch(str, reg))
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        jiemian = m.Groups["v"].Value + "×" + m.Groups["g"].Value;
                        yizx = true;
                    }
                    //标高
                    reg = @"^[+-][0-9]{1,}\.[0]{3}[~～-]{1}[+-][0-9]{1,}\.[0]{3}";
                    if (System.Text.RegularExpressions.Regex.IsMatch(str, reg) && str.Length < 10)
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(str, reg);
                        gjlx = m.Groups["v"].Value + "×" + m.Groups["g"].Value;
                        yizx = true;
                    }
                    if (!yizx)
                    {
                        string strgj = thgjfh(str,
                        g_setup.yjgfh,
                        g_setup.ejgfh,
                        g_setup.sjgfh,
                        g_setup.sijgfh);
                        //箍筋
                        reg = @"^(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D*|)(@|@@)(?<s>\d+)(?<m>\D*|)(?<n>\S*)";
                        // Stirrups fill gujin1, then gujin2, then gujin3, and each further stirrup
                        // text overwrites gujin3. Example: "C10@100/200" gives an empty v, g C, c
                        // 10, s 100, m "/" and n 200, so it is rebuilt unchanged. A non-empty f
                        // group is appended after a '/'.
                        if (System.Text.RegularExpressions.Regex.IsMatch(strgj, reg))
                        {
                            System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(strgj, reg);
                            string reg_str = m.Groups["v"].Value + m.Groups["g"].Value + m.Groups["c"].Value + "@" + m.Groups["s"].Value + m.Groups["m"].Value + m.Groups["n"].Value;
                            if (m.Groups["f"].Value != "") reg_str = reg_str + "/" + m.Groups["f"].Value;
                            if (gujin1 == "") gujin1 = reg_str;
                            else if (gujin2 == "") gujin2 = reg_str;
                            else gujin3 = reg_str;
                            c_Text.Color = color;
                            continue;
                        }
                        //角筋
                        Regex re = new Regex(@"(?<v>\d{0,})(?<g>\D*|)(?<c>\d+)(?<f>\D|)(?<n>\S*)");
                        // Otherwise each non-empty match fills jiaojin, then Bce, then Hce, with
                        // later matches replacing Hce. Example: "4C25" as the first such text sets
                        // jiaojin to "4C25".
                        for (Match item = re.Match(strgj); item.Success; item = item.NextMatch())
                        {
                            if (item.Value != "")
                            {
                                if (jiaojin == "") jiaojin = item.Value;
                                else if (Bce == "") Bce = item.Value;
                                else Hce = item.Value;
                                c_Text.Color = color;
                            }
                        }
                    }
                    else
                        c_Text.Color = color;
                }
                catch
                {

                }
            }
            // The wall section is joined as the GetSize("g") result × the GetSize("strut") result,
            // in that order, and each call makes its own user selection.
            if (jiemian == "" && goujian == "地连墙")
            {
                jiemian = GetSize("g") + "×" + GetSize("strut");
            }
        }
        /// <summary>
        /// Collects the values of the selected dimensions or texts, together with their text
        /// positions, and returns them as one string. A single entity gives its value alone.
        /// Several values are sorted by x for "g" or by y for any other wz and joined with '/', and
        /// an empty selection gives an empty string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        string GetSize(string wz)
        {
            string resut = "";
            //返回尺寸
            DataTable w_h = new DataTable();
            w_h.Columns.Add("size", typeof(int));
            w_h.Columns.Add("x", typeof(double));
            w_h.Columns.Add("y", typeof(double));

            if (wz == "g") BoFang("请选择单元梁尺寸");
            else if (wz == "strut") BoFang("请选择腰梁尺寸");

            SelectionSet mySel = mySelectionSets("AcDbRotatedDimension", "");
            int selCount = mySel.Count;

            for (int i = 0; i < selCount; i++)
            {
                DataRow r = w_h.NewRow();
                if (mySel[i].ObjectName == "AcDbAlignedDimension")
                {
                    Entity m_alignedDimension = mySel[i];
                    string sszzhi = m_alignedDimension.TextOverride;
                    // A text override counts only when it is a whole number without a leading
                    // zero, e.g. "600". Any other override, including an empty one, falls back to
                    // the rounded result of Measurement().
                    if (sszzhi != "" && Regex.IsMatch(sszzhi, @"^[1-9]\d{0,}$"))
                    {
                        r[0] = int.Parse(sszzhi);
                    }
                    else
                    {
                        r[0] = Math.Round(m_alignedDimension.Measurement());
                    }
                    double[] m_Point = m_alignedDimension.TextPosition;
                    r[1] = m_Point[0];
                    r[2] = m_Point[1];
                }
                else if (mySel[i].ObjectName == "AcDbRotatedDimension")
                {
                    Entity m_rotatedDimension = mySel[i];
                    string sszzhi = m_rotatedDimension.TextOverride;
                    if (sszzhi != "" && Regex.IsMatch(sszzhi, @"^[1-9]\d{0,}$"))
                    {
                        r[0] = int.Parse(sszzhi);
                    }
                    else
                    {
                        r[0] = Math.Round(m_rotatedDimension.Measurement());
                    }
                    double[] m_Point = m_rotatedDimension.TextPosition;
                    r[1] = m_Point[0];
                    r[2] = m_Point[1];
                }
                else if (mySel[i].ObjectName == "AcDbText")
                {
                    c_Text = mySel[i];
                    string str = c_Text.TextString.Trim();
                    r[0] = IsNumeric(str);
                    double[] m_Point = c_Text.InsertionPoint;
                    r[1] = m_Point[0];
                    r[2] = m_Point[1];
                }
                else if (mySel[i].ObjectName == "AcDbMText")
                {
                    Entity m_text = mySel[i];
                    var str_arr = m_text.TextString.Split(';');
                    var str = str_arr[str_arr.Length - 1];
                    r[0] = IsNumeric(str);
                    double[] m_Point = m_text.InsertionPoint;
                    r[1] = m_Point[0];
                    r[2] = m_Point[1];
                }
                w_h.Rows.Add(r);
            }

            // Example with wz "g": 600 at x 10 and 400 at x 0 sort to "400/600".
            if (w_h.Rows.Count == 1) resut = w_h.Rows[0][0].ToString();
            else
            {
                //横向最小点，纵向最小点
                if (wz == "g") w_h.DefaultView.Sort = "x ASC";
                else w_h.DefaultView.Sort = "y ASC";

                DataTable new_w_h = w_h.DefaultView.ToTable();
                string[] arr_size = new string[new_w_h.Rows.Count];
                for (int i = 0; i < new_w_h.Rows.Count; i++)
                {
                    arr_size[i] = new_w_h.Rows[i][0].ToString();
                }
                resut = string.Join("/", arr_size);
            }
            return resut;
        }

        /// <summary>
        /// Overload that only reads corner and side bars from a fresh selection. Each text is
        /// normalized by thgjfh, checked against the bar pattern and rebuilt through gjjb. The
        /// results fill jiaojin, Bce and Hce in that order, with later hits overwriting Hce.
        /// Entities that fail to read are skipped by the empty catch.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void PickPillarData(ref string jiaojin, ref string Bce, ref string Hce, int color)
        {
            BoFang("请选择角筋");
            SelectionSet mySel = mySelectionSets("AcDbText, AcDbMText, AcDbRotatedDimension", "");
            int i = mySel.Count;
            for (int ii = 0; ii < i; ii++)
            {
                try
                {
                    c_Text = mySel[ii];
                    string str = c_Text.TextString.Trim();
                    //角筋
                    string strgj = thgjfh(str,
                       g_setup.yjgfh,
                       g_setup.ejgfh,
                       g_setup.sjgfh,
                       g_setup.sijgfh);

                    string reg = @"^(d|\d{1,})(?<c>\d+)([#＃]|4[BＢb]|5[BＢb])";
                    if (System.Text.RegularExpressions.Regex.IsMatch(strgj, reg))
                    {
                        System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(strgj, reg);
                        strgj = m.Groups["v"].Value + gjjb(strgj) + m.Groups["g"].Value;
                        if (jiaojin == "") jiaojin = strgj;
                        else if (Bce == "") Bce = strgj;
                        else Hce = strgj;
                    }
                }
                catch
                {

                }
            }
        }
        /// <summary>
        /// Builds a section string from two selections of rotated dimensions. The values of the
        /// first selection (单元梁) are summed into one size, and the positive values of the second
        /// (腰梁) into the other. The smaller sum is always put first, e.g. 300 + 300 and 400 give
        /// "400×600"; an empty selection gives 0 for its side.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void PickEmbeddedColumnSize_wg(ref string gj2, ref string jiemian)
        {
            int chazhi_wz = 0;
            int chazhi_gj = 0;
            //单元梁
            BoFang("请选择单元梁尺寸");
            SelectionSet mySel = mySelectionSets("AcDbRotatedDimension", "");
            int selCount = mySel.Count;
            for (int i = 0; i < selCount; i++)
            {
                chazhi_wz += (int)Math.Round((double)GetNumeric(mySel[i]));
            }
            //腰梁
            BoFang("请选择腰梁尺寸");
            mySel = mySelectionSets("AcDbRotatedDimension", "");
            selCount = mySel.Count;
            for (int i = 0; i < selCount; i++)
            {
                int n = (int)Math.Round((double)GetNumeric(mySel[i]));
                // A value of 0 or less adds nothing and sets gj2 to the 未发现腰梁 message; a later
                // positive value does not clear it.
                if (n > 0) chazhi_gj += n;
                else gj2 = "未发现腰梁";
            }
            if (chazhi_wz > chazhi_gj) jiemian = chazhi_gj + "×" + chazhi_wz;
            else jiemian = chazhi_wz + "×" + chazhi_gj;
        }
    }
}
