/*
 * Picks a folded beam's break points and elevation labels in the CAD session through Acad, then
 * draws an unfolded elevation and measures its sloped length. PickEachSpanSize must run first,
 * because it connects using g_setup and fills p_list. PickPoint_Text then fills bg_list and
 * bg_min/bg_max. DrawLine and UnfoldedLength read p_list[1], so they need at least two break
 * points. DrawLine calls hsfx for the cross bars.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Publics;
using DataTables;

namespace FoldedBeam
{
    public class ZheLiang
    {
        public GlobalSetup g_setup;//全局设置
        Acad cad;
        Methods met;

        List<double[]> p_list;//各折点坐标
        List<double[]> bg_list;//标高点坐标（Z坐标为标高值）
        float bg_min = 0;//最低标高
        float bg_max = 0;//最高标高

        public ZheLiang()
        {
            cad = new Acad();
            met = new Methods();
            p_list = new List<double[]>();
            bg_list = new List<double[]>();
        }
        /// <summary>
        /// 选择各跨长度
        /// </summary>
        /// <returns>反馈true选择成功</returns>
        public bool PickEachSpanSize()
        {
            // If the connection fails, nothing is picked and p_list keeps its earlier contents.
            bool returnboolean = cad.ConnectCAD(g_setup);//反馈值  //连接AD将GlobalSetup.cs中的设置赋值给Acad.cs
            if (returnboolean == true)
            {
                try
                {
                    double[] p0 = cad.ClickSelectPoint("请选择第1个点：");
                    p_list.Clear();
                    p_list.Add(p0);
                    // Allows at most 40 points, including the first one. Each pick is anchored to
                    // the previous point, and a null pick ends the loop.
                    for (int i = 1; i < 40; i++)
                    {
                        double[] p = cad.ClickSelectPoint(p0, (i % 2 > 0) ? string.Format("请选择第{0}个点（改跨跨径）：", (i + 1) / 2) : string.Format("请选择第{0}个点（后跨跨径）：", (i + 1) / 2));
                        if (p == null) { break; }
                        p_list.Add(p);
                        p0 = p;
                    }
                }
                catch
                {
                    // An exception after two or more points keeps the partial list and still
                    // returns true. With fewer points it returns false, since later code indexes
                    // p_list[1].
                    if (p_list.Count < 2) { returnboolean = false; }
                }
            }
            return returnboolean;
        }
        /// <summary>
        /// 选择文字高程
        /// </summary>
        public void PickPoint_Text()
        {
            List<float> bg = new List<float>();//所有标高值
            try
            {
                bg_list.Clear();//清空之前的数据
                for (int i = 0; i < 40; i++)
                {
                    double[] zp = cad.ClickSelectPoint("请选择标高对应文字的左下角点：");
                    if (zp == null) { break; }
                    string lc = cad.PickText("请框选标高对应的文字：", g_setup.sqhwzys);
                    // Text whose value parses to zero counts as unrecognised, so the user is
                    // prompted again until a nonzero number is entered.
                    while (met.TextToNum(lc) == 0)
                    {
                        lc = cad.PromptInputString("未能正确识别文字，请输入将该数值输入：", "");
                    }
                    bg.Add(met.TextToNum(lc));
                    // The Z coordinate is overwritten, so each entry carries a plan position plus
                    // its elevation.
                    zp[2] = bg[bg.Count - 1];//将文字的数值赋给Z坐标
                    bg_list.Add(zp);
                }
            }
            catch { }
            bg.Sort();
            // When no label was read, bg_min and bg_max keep their values from an earlier call.
            if (bg.Count > 0)
            {
                bg_min = bg[0];
                bg_max = bg[bg.Count - 1];
            }
        }
        /// <summary>
        /// 画折线
        /// </summary>
        public void DrawLine()
        {
            double[] p0 = cad.ClickSelectPoint("请指定插入基点：");
            cad.AddLayer("prosed", 4);
            cad.AddLayer("hs", 3);

            // For example, elevations of 10.5 and 12.0 give 1.5 × 1000 + 2000 = 3500.
            float xtcd = (bg_max - bg_min) * 1000 + 2000;//悬挑长度

            double[] p1 = new double[4];
            Int32 xy = 0;//校正水平标注值的横纵序列（横为0，纵为1）
            // Uses Y when the first span runs more along Y than along X. All distances are then
            // measured along that one axis, taking p_list[0] as the start.
            if (Math.Abs(p_list[1][0] - p_list[0][0]) < Math.Abs(p_list[1][1] - p_list[0][1])) xy = 1;
            for (int i = 0; i < p_list.Count; i++)
            {
                p1[0] = p0[0] + Math.Abs(p_list[i][xy] - p_list[0][xy]);
                p1[1] = p0[1];
                p1[2] = p1[0];
                p1[3] = p1[1] + xtcd;
                // Cross bars are drawn only at even indices above zero, for the span from point
                // i−1 to point i.
                if (i > 0 && i % 2 == 0)
                {
                    hsfx(i, xy, xtcd, p0);
                }
                cad.DrawPolyLine("prosed", p1, 0.25f, 4);
            }

            double[] p2 = new double[4];
            for (int i = 0; i < bg_list.Count; i++)
            {
                p1[0] = p0[0] + Math.Abs(bg_list[i][xy] - p_list[0][xy]);
                p1[1] = p0[1];
                p1[2] = p1[0];
                // The lowest elevation sits 1500 above the base. For example, 11.2 with a minimum
                // of 10.5 gives 1500 + 700 = 2200.
                p1[3] = p1[1] +400 + 1100 + (bg_list[i][2] - bg_min) * 1000;
                cad.DrawPolyLine("prosed", p1, 0.25f, 1);
                // The first top point only seeds p2. Each later top point is joined to the
                // previous one, forming the profile.
                if (i == 0)
                {
                    p2[0] = p1[2]; p2[1] = p1[3];
                }
                else
                {
                    p2[2] = p1[2]; p2[3] = p1[3];
                    cad.DrawPolyLine("prosed", p2, 0.25f, 4);
                    p2[0] = p1[2]; p2[1] = p1[3];
                }
            }
        }
        /// <summary>
        /// 展开长度：沿各标高点逐段量取的斜长，与 DrawLine 同一展开方向
        /// </summary>
        public int UnfoldedLength()
        {
            Int32 xy = Math.Abs(p_list[1][0] - p_list[0][0]) < Math.Abs(p_list[1][1] - p_list[0][1]) ? 1 : 0;
            double l = 0;
            for (int i = 1; i < bg_list.Count; i++)
            {
                double dx = Math.Abs(bg_list[i][xy] - bg_list[i - 1][xy]);
                // Elevation is scaled by 1000 to match the plan units. For example, dx 3000 and a
                // rise of 0.4 give √(3000² + 400²) ≈ 3026.5.
                double dz = (bg_list[i][2] - bg_list[i - 1][2]) * 1000;
                l += Math.Sqrt(dx * dx + dz * dz);
            }
            return met.ceiling(l, 1);
        }
        /// <summary>
        /// 绘制悬挑上的的横向钢筋
        /// </summary>
        /// <param name="i">当前点的位置。悬挑钢筋只有偶数节点才有，应该大于0</param>
        /// <param name="xy">横向钢筋的方向，也是标注文字的方向</param>
        /// <param name="xtcd">悬挑钢筋的长度</param>
        /// <param name="p0">绘图起点坐标</param>
        private void hsfx(int i, Int32 xy, float xtcd, double[] p0)
        {
            double[] p = new double[4];
            // For a 6000 span, the bars fall at 1500, 1998, 4002 and 4500 from the span start.
            // They run from 1000 above the base to 400 below the overhang top.
            double[] scale = { 0.25, 0.333, 0.667, 0.75 };
            double jd = Math.Abs(p_list[i][xy] - p_list[i - 1][xy]);//跨径
            for (int j = 0; j < 4; j++)
            {
                p[0] = p0[0] + Math.Abs(p_list[i - 1][xy] - p_list[0][xy]) + jd * scale[j];
                p[1] = p0[1] + 1000;
                p[2] = p[0];
                p[3] = p0[1] + xtcd - 400;
                // The outer two bars get a final argument of 3, and the inner two get 2.
                if (j == 0 || j == 3)
                {
                    cad.DrawPolyLine("hs", p, 0.25f, 3);
                }
                else
                    cad.DrawPolyLine("hs", p, 0.25f, 2);
            }
        }
    }
}
