/*
 * Picks slab top bars over supports from CAD into the bar grid. Both pick methods loop, and each
 * pass puts a bar length in the field cd and a bar spec in pj. Each pass then calls AddRow, which
 * asks for distribution ranges and optional slab thicknesses and rounds the length. AddRow then
 * either raises the count of a matching 板负筋 row or appends a new numbered row.
 */
using Publics;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Floor
{
    /// <summary>
    /// 板负筋:从CAD拾取支座负筋,写入板负筋表(dataGridView2)
    /// </summary>
    public class FuCyvatix : Ban
    {
        Acad cad = new Acad();

        /// <summary>
        /// 栏选负筋(支座线、负筋线、配筋和长度文字),量取布筋范围
        /// </summary>
        public string PickFloorTopSteel(DataGridView dgv)
        {
            if (!cad.ConnectCAD(g_setup)) return "";
            cad.AddLayer("配筋图", 6);
            string msg = "";
            for (int t = 1; t < 100; t++)
            {
                ArrayList data = cad.GetFloorTopTteelData(f_setup.wzmfjcd, g_setup.sqhwzys, f_setup.scbzcc, f_setup.bfj, f_setup.has_zdybh);
                // An empty result ends picking. A one-element result signals a non-orthogonal
                // support line and becomes the returned message.
                if (data.Count == 0) break;
                if (data.Count == 1)
                {
                    msg = "支座线不是正交线,请设置非正交板！";
                    break;
                }
                int fx = (int)data[0];
                List<double> zz = (List<double>)data[1];
                int bk = (int)data[3];
                int[] wz = (int[])data[5];
                // Empty bar text falls back to the default slab bar spec bfj.
                pj = (string)data[4] == "" ? f_setup.bfj : (string)data[4];
                //标注方式:中支座两边有长度,边支座一边
                FloorSetup.负筋标注选项 fs = bk == 11 ? f_setup.zzzbzfs : f_setup.bzzbzfs;
                // Support width is the spread of zz from its first to its last value, e.g. {1200,
                // 1450} gives 250.
                int zzk = (int)(zz[zz.Count - 1] - zz[0]);//支座宽
                // The length starts as the sum of the two values in wz. 到支座边 adds the whole
                // support width; 到支座中 adds half of it, but only when bk is not 11. Example: wz =
                // {900, 800}, zzk = 250, 到支座中 and bk = 2 give 1700 + 125 = 1825.
                cd = wz[0] + wz[1];
                if (fs == FloorSetup.负筋标注选项.到支座边)
                    cd += zzk;
                else if (fs == FloorSetup.负筋标注选项.到支座中 && bk != 11)
                    cd += zzk / 2;
                // False from AddRow means no distribution range was picked, which ends the loop.
                if (!AddRow(dgv, fx)) break;
            }
            cad.SetWindow(1);
            return msg;
        }

        /// <summary>
        /// 量取负筋长度:点取负筋两端,不画负筋线
        /// </summary>
        public string PickFloorTopSteel_lqfjcd(DataGridView dgv)
        {
            if (!cad.ConnectCAD(g_setup)) return "";
            cad.AddLayer("配筋图", 6);
            for (int t = 1; t < 100; t++)
            {
                double[] p1, p2;
                try
                {
                    p1 = cad.ClickSelectPoint("请指定负筋起点(Esc结束)：");
                    p2 = cad.ClickSelectPoint(p1, "请指定负筋终点：");
                }
                catch { break; }
                //负筋方向:两点相差大的一向
                int fx = Math.Abs(p2[0] - p1[0]) > Math.Abs(p2[1] - p1[1]) ? 0 : 1;
                // The length is taken along the dominant axis: (0,0) to (1500,200) gives fx = 0
                // and cd = 1500.
                cd = (int)Math.Abs(p2[fx] - p1[fx]);
                pj = cad.PromptInputString("请输入负筋配筋：", f_setup.bfj);
                if (pj == "") pj = f_setup.bfj;
                if (!AddRow(dgv, fx)) break;
            }
            cad.SetWindow(1);
            return "";
        }

        /// <summary>
        /// 量取布筋范围、板厚,相同合并或新增一行
        /// </summary>
        bool AddRow(DataGridView dgv, int fx)
        {
            //布筋范围沿支座方向,可量取多段
            List<string> fw = new List<string>();
            // Each pair of points adds one range. Esc at either prompt throws and ends the loop.
            while (true)
            {
                try
                {
                    double[] p1 = cad.ClickSelectPoint("请指定布筋范围起点(Esc结束)：");
                    double[] p2 = cad.ClickSelectPoint(p1, "请指定布筋范围终点：");
                    // The range runs along the other axis (1 - fx), that is along the support, and
                    // is rounded with met.ceiling to a step of 5.
                    fw.Add("" + met.ceiling(Math.Abs(p2[1 - fx] - p1[1 - fx]), 5));
                    if (f_setup.bjfwhx) cad.DrawLine("配筋图", p1, p2);
                }
                catch { break; }
            }
            if (fw.Count == 0) return false;
            bh1 = bh2 = f_setup.wzmbh;
            if (f_setup.sqbh)
            {
                bh1 = met.TextToInt(cad.PickText("请选择负筋左端板厚文字", g_setup.sqhwzys));
                bh2 = met.TextToInt(cad.PickText("请选择负筋右端板厚文字", g_setup.sqhwzys));
            }
            cd = met.ceiling(cd, f_setup.fjcdqz);
            // The columns are number, type, count 1, ranges joined by '+', length, spec, two
            // thicknesses and an empty cell. Only columns 3 to 7 are compared when merging.
            string[] row = { "", "板负筋", "1", string.Join("+", fw), "" + cd, pj, "" + bh1, "" + bh2, "" };
            // The final grid row is left out of the scan. After Rows.Add, the new values are
            // written at that same index.
            int last = dgv.RowCount - 1, max = 0;
            for (int i = 0; i < last; i++)
            {
                if ("" + dgv["bz", i].Value != "板负筋") continue;
                max = Math.Max(max, met.TextToInt("" + dgv["bjlxh", i].Value));
                // Merging happens only when xthb is on. A row matches only if columns 3 to 7 equal
                // the new values as text, and a match raises its gs count instead of adding a row.
                bool same = f_setup.xthb;
                for (int j = 3; j < row.Length - 1; j++)
                    same = same && "" + dgv[j, i].Value == row[j];
                if (same)
                {
                    dgv["gs", i].Value = met.TextToInt("" + dgv["gs", i].Value) + 1;
                    return true;
                }
            }
            // New rows are numbered as the highest bjlxh among 板负筋 rows plus 1, with suffix -4;
            // e.g. a highest of 3 gives '4-4'.
            row[0] = (max + 1) + "-4";
            dgv.Rows.Add();
            for (int j = 0; j < row.Length; j++)
                dgv[j, last].Value = row[j];
            dgv[dgv.ColumnCount - 1, last].Value = false;
            return true;
        }
    }
}
