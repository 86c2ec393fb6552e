/*
 * Provides drawing commands that select lines, arcs or text through mySelectionSets and then
 * label, count, recolour, move to layers, delete or draw entities. Most commands first send a
 * command string with BoFang or BoFang_bool, read entity data into a DataTable, sort it through
 * its DefaultView, and walk the sorted copy to place text or merge rows. The fields c_Line, c_Arc
 * and c_Text act as shared cursors that each loop overwrites, and later steps read whichever
 * entity was assigned last, so moving those assignments changes results. The two labelling methods
 * return the parsed lengths in the order their labels were placed.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Text.RegularExpressions;
using ToCAD;
using System.Linq;

namespace Publics
{
    public partial class Acad : Methods
    {
        #region 【公共类】
        //------------------框选直线并进行线长匹配--------------------
        public List<int> PickLineLength(int zdkj, int ydkj, int color, int bzzg, string bhq, int bhh)
        {
            // Holds each parsed length in label order, so index j matches label number bhh + j; it
            // stays empty when nothing is selected.
            List<int> list = new List<int>();
            BoFang("SELECT 直线并进行线长匹配");

            //选择直线
            SelectionSet SS = mySelectionSets("直线", "");
            int NumEnt = SS.Count;
            if (NumEnt > 0)
            {
                BoFang_bool("PEDIT J  L  ");

                string orderField = "X值";
                // Only the first selected line sets the sort axis, layer and text angle for the
                // whole selection. For a first line from (0,0) to (0,500), |dx| 0 is less than
                // |dy| 500, so the lines are sorted by X and labelled left to right.
                c_Line = SS[0];
                if (Math.Abs(c_Line.StartPoint[0] - c_Line.EndPoint[0]) < Math.Abs(c_Line.StartPoint[1] - c_Line.EndPoint[1]))
                {
                    AddLayer("文字图层_横", 6);
                }
                else
                {
                    orderField = "Y值";
                    AddLayer("文字图层_竖", 4);//青色
                }
                double HUDU = c_Line.Angle;//定义文字的角度

                DataTable dt = new DataTable();
                dt.Columns.Add("X值", typeof(double));
                dt.Columns.Add("Y值", typeof(double));
                dt.Columns.Add("X2");
                dt.Columns.Add("Y2");
                dt.Columns.Add("管长");

                for (int k = 0; k < NumEnt; k++)
                {
                    c_Line = SS[k];
                    DataRow row = dt.NewRow();
                    row["X值"] = c_Line.StartPoint[0];
                    row["Y值"] = c_Line.StartPoint[1];
                    row["X2"] = c_Line.EndPoint[0];
                    row["Y2"] = c_Line.EndPoint[1];
                    // Stored as text. The int.Parse in the label loop needs ceiling to yield a
                    // value whose text is a whole number.
                    row["管长"] = ceiling((c_Line.Length - zdkj - ydkj), 10);
                    dt.Rows.Add(row);
                    c_Line.Color = color;
                }

                // The X and Y columns are typed as double, so the sort compares numbers. For
                // example, 20 sorts before 100.
                dt.DefaultView.Sort = orderField + " ASC";
                // ToTable copies the rows in view order, so the positional indexes below (0 to 4:
                // X值, Y值, X2, Y2, 管长) refer to this sorted copy.
                DataTable newDt = dt.DefaultView.ToTable();

                double[] MIDpoint = new double[3];
                for (int j = 0; j < newDt.Rows.Count; j++)
                {
                    // The label sits at the midpoint of each line. MIDpoint[2] stays 0, and the
                    // same array is reused for every label.
                    MIDpoint[0] = (double.Parse(newDt.Rows[j][0].ToString()) + double.Parse(newDt.Rows[j][2].ToString())) / 2;
                    MIDpoint[1] = (double.Parse(newDt.Rows[j][1].ToString()) + double.Parse(newDt.Rows[j][3].ToString())) / 2;

                    // With bhq "P", bhh 1 and a first sorted row of length 1200, the label reads
                    // "P1-1200", and the next label starts with "P2-".
                    DimensionText("", bhq + (bhh + j) + "-" + newDt.Rows[j][4].ToString(), MIDpoint, bzzg, HUDU);

                    list.Add(int.Parse(newDt.Rows[j][4].ToString()));
                }
            }
            return list;
        }
        //-----框选圆并进行线长匹配(未测算展开长)-------
        public List<int> PickArcLength(int zdkj, int ydkj, int color, int bzzg, string bhq, int bhh)
        {
            List<int> list = new List<int>();
            BoFang("SELECT 弧线并进行线长匹配");

            //选择弧线
            SelectionSet SS = mySelectionSets("圆弧", "");
            int NumEnt = SS.Count;
            if (NumEnt > 0)
            {
                BoFang_bool("PEDIT J  L  ");
                c_Arc = SS[0];
                AddLayer("文字图层_圆", 5);

                double[] J_point = c_Arc.StartPoint;
                double[] U_point = c_Arc.EndPoint;
                // Only the first arc's chord angle is used. hdabs folds it into 0 to 90 degrees:
                // 200 degrees becomes 20. Because 20 is under 45, a near-horizontal chord sorts
                // the arcs by Y, which matches the line method's choice for horizontal lines.
                double HUDU = Utility.AngleFromXAxis(J_point, U_point);
                double hdabs = HUDU;
                if (hdabs > Math.PI) hdabs = hdabs - Math.PI;
                if (hdabs > Math.PI / 2) hdabs = Math.PI - hdabs;//20181007更新  将弦的角度绝对值控制在0-90度之间
                string orderField = "X值";
                if (hdabs < Math.PI / 4) orderField = "Y值";

                if (HUDU > Math.PI / 2 && HUDU < 3 * Math.PI / 2) HUDU = HUDU - Math.PI;//20181007更新  将弦长方向控制在水平向右

                DataTable dt = new DataTable();
                dt.Columns.Add("X值", typeof(double));
                dt.Columns.Add("Y值", typeof(double));
                dt.Columns.Add("X2");
                dt.Columns.Add("Y2");
                dt.Columns.Add("管长");
                dt.Columns.Add("半径");
                dt.Columns.Add("CX");
                dt.Columns.Add("CY");

                for (int k = 0; k < NumEnt; k++)
                {
                    c_Arc = SS[k];
                    DataRow row = dt.NewRow();
                    row["X值"] = c_Arc.StartPoint[0];
                    row["Y值"] = c_Arc.StartPoint[1];
                    row["X2"] = c_Arc.EndPoint[0];
                    row["Y2"] = c_Arc.EndPoint[1];
                    // Uses the arc length rather than the chord, reduced by both end allowances
                    // before it is passed through ceiling.
                    row["管长"] = ceiling((c_Arc.ArcLength - zdkj - ydkj), 10);
                    row["半径"] = c_Arc.Radius;
                    row["CX"] = c_Arc.Center[0];
                    row["CY"] = c_Arc.Center[1];
                    dt.Rows.Add(row);
                    c_Arc.Color = color;
                }

                dt.DefaultView.Sort = orderField + " ASC";
                // In the sorted copy, indexes 5, 6 and 7 are 半径, CX and CY, which the label loop
                // reads by position.
                DataTable newDt = dt.DefaultView.ToTable();

                double[] MIDpoint = new double[3];
                for (int j = 0; j < newDt.Rows.Count; j++)
                {
                    MIDpoint[0] = (double.Parse(newDt.Rows[j][0].ToString()) + double.Parse(newDt.Rows[j][2].ToString())) / 2;
                    MIDpoint[1] = (double.Parse(newDt.Rows[j][1].ToString()) + double.Parse(newDt.Rows[j][3].ToString())) / 2;
                    double BanJing = double.Parse(newDt.Rows[j][5].ToString());
                    double[] cpoint = { double.Parse(newDt.Rows[j][6].ToString()), double.Parse(newDt.Rows[j][7].ToString()), 0 };
                    // The label point is the point on the circle that lies in the direction of the
                    // chord midpoint as seen from the centre. For centre (0,0), radius 100 and an
                    // arc from (100,0) to (0,100), the midpoint is (50,50), jd1 is 225 degrees and
                    // bz_point is about (70.7,70.7), which is the middle of the arc.
                    double jd1 = Utility.AngleFromXAxis(MIDpoint, cpoint);
                    double[] bz_point = new double[3];
                    bz_point[0] = cpoint[0] - Math.Cos(jd1) * BanJing;
                    bz_point[1] = cpoint[1] - Math.Sin(jd1) * BanJing;

                    // Every arc label uses the angle of the first arc's chord.
                    DimensionText("", bhq + (bhh + j) + "-" + newDt.Rows[j][4].ToString(), bz_point, bzzg, HUDU);
                    list.Add(int.Parse(newDt.Rows[j][4].ToString()));
                }
            }
            return list;
        }
        //-----文字重叠删除并做表格统计--------
        public DataTable QuantityStatistics()
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("编号", typeof(string));
            dt.Columns.Add("X值", typeof(double));
            dt.Columns.Add("Y值", typeof(double));
            dt.Columns.Add("流向", typeof(string));
            dt.Columns.Add("爆管直径", typeof(int));
            dt.Columns.Add("数量", typeof(int));

            string fujia = "";//表示是否要过滤2017年1月18日加入的
            BoFang("CHANGE  (ssget '((62 . 1))) \"\" \"P\" \"2\" \"\" ");
            SelectionSet SS = mySelectionSets("文本", "");
            if (SS != null)
            {
                int NumEnt = SS.Count;
                if (NumEnt > 0)
                {
                    // The filter text is requested only when text was selected. An empty answer
                    // keeps every label.
                    fujia = PromptInputString("请输入需要过滤的字符", "");
                }

                for (int i = 0; i < NumEnt; i++)
                {
                    c_Text = SS[i];
                    string txt = c_Text.TextString.Trim();       //取出第i个图元的文本
                    
                    // Only the part before the first space is used as the label number, so "WL-150
                    // 2" and "WL-150" count as the same label.
                    string[] Strs = txt.Split(' ');//取出空格前面部分的文字
                    //如果包含输入的字符段
                    if (Strs[0].Contains(fujia) || fujia == "")
                    {
                        DataRow row = dt.NewRow();
                        row["编号"] = Strs[0].Trim();
                        double[] insertPoint = c_Text.InsertionPoint;
                        row["X值"] = insertPoint[0];
                        row["Y值"] = insertPoint[1];
                        // [^\d]+ is greedy and also takes hyphens, so "WL-150" gives 流向 "WL-" and
                        // diameter 150. A label that starts with a digit does not match, both
                        // groups are empty, and the row gets an empty 流向 and a diameter of 0.
                        string pattern = @"^([^\d]+)-*(\d*)";//只要管段流向与管径这一段
                        Match m = Regex.Match(Strs[0], pattern);
                        row["流向"] = m.Groups[1].Value;
                        if (String.IsNullOrEmpty(m.Groups[2].Value))
                            row[4] = 0;
                        else
                            row["爆管直径"] = m.Groups[2].Value;//把半段是不是整管以及水平与竖直都去掉2017年1月22日改
                        row["数量"] = 1;
                        dt.Rows.Add(row);

                    }
                }

                dt.DefaultView.Sort = "编号" + " DESC";
                DataTable newDt = dt.DefaultView.ToTable();
                int count = 0;
                // Equal numbers are adjacent after the sort. The walk goes backwards, adding each
                // row's count onto the row above before removing it. With three "A" rows at 2, 3
                // and 4, row 3 becomes 2, then row 2 becomes 3, and only row 2 is left; it keeps
                // the position of that row.
                for (int i = newDt.Rows.Count - 1; i > 0; i--)
                {
                    if (string.Equals(newDt.Rows[i][0].ToString(), newDt.Rows[i - 1][0].ToString()))
                    {
                        count = int.Parse(newDt.Rows[i][5].ToString());
                        newDt.Rows[i - 1]["数量"] = count + 1;
                        newDt.Rows.RemoveAt(i);
                    }
                }
                // The merged table is re-sorted by flow direction before it is returned.
                newDt.DefaultView.Sort = "流向  DESC";
                dt = newDt.DefaultView.ToTable();
            }
            // When the selection is null, the empty table with its columns is returned.
            return dt;
        }
        //文字重叠删除----20190118
        public int ShanChuChongDieWenZi()
        {
            int count = 0;
            DataTable dt = new DataTable();
            dt.Columns.Add("编号", typeof(string));
            // X值 and Y值 are integer columns, so the insertion coordinates are converted to whole
            // numbers when stored, and the rectangle test works on those values.
            dt.Columns.Add("X值", typeof(int));
            dt.Columns.Add("Y值", typeof(int));
            dt.Columns.Add("ID", typeof(int));

            SelectionSet SS = mySelectionSets("文本", "");
            int NumEnt = SS.Count;
            for (int i = 0; i < NumEnt; i++)
            {
                c_Text = SS[i];
                DataRow row = dt.NewRow();
                row["编号"] = c_Text.TextString.Trim();
                double[] insertPoint = c_Text.InsertionPoint;
                row["X值"] = insertPoint[0];
                row["Y值"] = insertPoint[1];
                // ID records the selection index, so the entity can still be found after sorting
                // reorders the rows.
                row["ID"] = i;
                dt.Rows.Add(row);
            }
            // The check runs before the radius is read from c_Text.Height, which comes from the
            // last selected text. The height is cast to int before halving, so a height of 350
            // gives r = 175 and a height of 2.5 gives r = 1.
            if (NumEnt == 0) return count;
            //文字半径
            int r = (int)c_Text.Height / 2;
            #region 将数据表按编号排序
            dt.DefaultView.Sort = "编号  DESC";
            DataTable newDt = dt.DefaultView.ToTable();
            #endregion

            // Only neighbouring rows with the same text are compared. Texts that match but are far
            // apart are both kept.
            for (int i = newDt.Rows.Count - 1; i > 0; i--)
            {
                //如果编号相同
                if (string.Equals(newDt.Rows[i]["编号"].ToString(), newDt.Rows[i - 1]["编号"].ToString()))
                {
                    // System.Drawing.Rectangle.Contains includes the left and top edges but
                    // excludes the right and bottom edges. With r = 175 and a text at (1000,2000),
                    // the box covers x 825 to 1174, so a matching text at (1100,2100) counts as
                    // overlapping.
                    Rectangle rt = new Rectangle((int)newDt.Rows[i]["X值"] - r, (int)newDt.Rows[i]["Y值"] - r, r * 2, r * 2);
                    //如果下一个点包含在第一个点的矩形中
                    if (rt.Contains((int)newDt.Rows[i - 1]["X值"], (int)newDt.Rows[i - 1]["Y值"]))
                    {
                        // The later row's entity is deleted, and the earlier row stays for the
                        // next comparison, so a run of three overlapping copies leaves one.
                        SS[(int)newDt.Rows[i]["ID"]].Delete();
                        count++;
                    }
                }
            }
            return count;
        }
        //图层拆分-----20200220
        public void LayerSplit()
        {
            //选择文字
            string noStr = "";
            // The prompt repeats until an entity with a layer name is picked. A cancelled pick ends
            // the command.
            do
            {
                try
                {
                    c_Text = Utility.GetEntity("选择需要图层拆分的字符 ");
                    noStr = c_Text.Layer.ToString();
                }
                catch { return; }
            } while (noStr == "");

            BoFang("(ssget '((0 . \"TEXT\")))");
            // Passes the picked entity's layer name as the second argument of the text selection.
            SelectionSet SS = mySelectionSets("文本", noStr);
            if (SS != null)
            {
                AddLayer("横向文字", 2);
                AddLayer("竖向文字", 3);
                for (int k = 0; k < SS.Count; k++)
                {
                    c_Text = SS[k];
                    // Rotation between 1.5 and 1.571 radians, which is about 90 degrees, goes to
                    // 竖向文字. Any other rotation, including 270 degrees (about 4.71), goes to 横向文字.
                    if (c_Text.Rotation < 1.5 || c_Text.Rotation > 1.571)
                        c_Text.Layer = "横向文字";
                    else
                        c_Text.Layer = "竖向文字";
                }
            }
        }
        /// <summary>
        /// 灵芝状列标注进
        /// </summary>
        public void LingZhiZuoBuCyvatix()
        {
            double[] pt1 = new double[3];
            double[] pt2 = new double[3];
            double[] polypoint = new double[6];

            string[] layers = { "下步进两端标注", "下步进" };
            // Start offsets below 10 are replaced by 35.
            int a = PromptInputNumber("请输入起始偏移量", 35);
            if (a < 10)
                a = 35;
            // Repeats up to 99 rounds. Any exception, such as one from a cancelled point pick or
            // text prompt, ends the command.
            for (int i = 1; i < 100; i++)
            {
                try
                {
                    for (int j = 0; j < 2; j++)
                    {
                        // Each round takes two point pairs. j picks the layer name shown in the
                        // prompts and the polyline colour j + 5.
                        pt1 = ClickSelectPoint("点击选择下步进起点 [" + layers[j] + "]");
                        pt2 = ClickSelectPoint(pt1, "");
                        double side = Math.Abs(pt2[0] - pt1[0]);
                        double up = Math.Abs(pt2[1] - pt1[1]);

                        double b = 0;//临时存储弦长
                        int c = 0;
                        // The longer span decides the direction. A horizontal span sets c to 1 and
                        // draws vertical marks; a vertical span keeps c at 0 and draws horizontal
                        // marks.
                        if (side > up)
                        {
                            b = side;
                            c = 1;
                        }
                        else
                            b = up;//组成长度信息了

                        //如果为空白 则让用户输入
                        string Str_len = PickText("点击标注-- 大管 " + layers[j] + " 的文字", g_setup.sqhwzys);
                        // An empty pick falls back to a typed value with "DN200" as the default.
                        // Otherwise the picked text goes through thgjfh with the setup symbols.
                        if (Str_len == "") Str_len = PromptInputString("请输入联管主管直径数值:", "DN" + "200");
                        else Str_len = thgjfh(Str_len, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);

                        //提取字符串中的直径管径大小
                        float width = gjzj(Str_len);
                        //计算出平分弦长的个数
                        int geshu = Lmj1pgs(Str_len);

                        //计算每个符号之间的间隔
                        double daxiao = (b - a * 2 - width) / (geshu - 1);

                        // daxiao spreads geshu marks evenly. With b 1000, a 35, width 200 and
                        // geshu 5, the spacing is (1000 - 70 - 200) / 4 = 182.5. The marks sit at
                        // 135, 317.5, 500, 682.5 and 865, so the first and last marks are a +
                        // width/2 in from each end.
                        for (int k = 0; k < geshu; k++)
                        {
                            if (c == 0)
                            {
                                //加入横着的步进符号
                                polypoint[0] = pt1[0] - 500;
                                // The sign makes the marks step from pt1 towards pt2 whichever way
                                // the second point lies.
                                polypoint[1] = pt1[1] + (pt2[1] >= pt1[1] ? 1 : -1) * (a + width / 2 + daxiao * k);
                                polypoint[2] = pt1[0];
                                polypoint[3] = polypoint[1];
                                polypoint[4] = pt1[0] + 500;
                                polypoint[5] = polypoint[1];
                            }
                            else
                            {
                                //加入竖着的步进符号
                                polypoint[0] = pt1[0] + (pt2[0] >= pt1[0] ? 1 : -1) * (a + width / 2 + daxiao * k);
                                polypoint[1] = pt1[1] - 500;
                                polypoint[2] = polypoint[0];
                                polypoint[3] = pt1[1];
                                polypoint[4] = polypoint[0];
                                polypoint[5] = pt1[1] + 500;
                            }
                            // Each mark is a three-vertex polyline 1000 units long, centred on the
                            // pick line and drawn with the width returned by gjzj.
                            DrawPolyLine("", polypoint, width, j + 5, -1);
                        }
                    }
                }
                catch { return; }
            }
        }
        #endregion
        #region 【内部类】
        //---------在两点中间标注尺寸文字---------
        private void BiaoZhuChiCun(string txt, double[] ptSt, double[] ptEd, double bzzg)
        {
            double[] pt_BG = new double[3];
            // The text is rotated to this angle, so it follows the direction from ptSt to ptEd.
            double hd = Utility.AngleFromXAxis(ptSt, ptEd);
            int n = txt.ToString().Length;
            pt_BG[0] = (ptSt[0] + ptEd[0]) / 2;
            pt_BG[1] = (ptSt[1] + ptEd[1]) / 2;
            // The two offsets scale with text height and length. For "1200" with bzzg 300, they
            // are 75 and 4 * 300 * 0.3 = 360.
            pt_BG = CalTranslatedPoint(pt_BG, hd, bzzg * 0.25, n * bzzg * 0.3);
            c_Text = Document.AddText(txt, pt_BG, bzzg);
            c_Text.Rotate(pt_BG, hd);
        }
        #endregion
    }
}
