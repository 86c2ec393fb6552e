/*
 * Turns drawn shape data into rows of a detail grid, and merges detail rows into a summary grid.
 * Cal_Left_Str builds the coordinate strings for a small figure chosen by type, flipped and
 * shifted as requested. Both DiagramToDetailTable overloads read fixed slots of an ArrayList that
 * describes one shape, append one row to the grid, and then run dgv_CellEndEdit on that row. The
 * four filter methods remove rows from a DataTable and then pass it to HuiZongQianZhunBei, which
 * builds a grouping key and a quantity for each row, sorts, and passes a sorted copy to
 * HuiZongJiSuang. HuiZongJiSuang adds up each group and writes the result into dgv2.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using Publics;//一些公共函數
using System.Drawing;// 使用畫刀繪製工程圖圖形
using System.Collections;//ArrayList
using System.Runtime.CompilerServices;
using q3uifC6dT931xg0UY6;

namespace DataTables
{
    public partial class DetailTable
    {
        /// <summary>
        /// Returns two strings: [0] lists the line vertices as "x,y,x,y,…" and [1] lists the text
        /// anchor points as "x,y;x,y". Each figure is defined in a local frame whose line ends at
        /// (34,0). Even types are flipped vertically, isLeft=false mirrors the figure horizontally,
        /// and plus_x/plus_y shift the finished figure.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string[] Cal_Left_Str(int type, int plus_x, int plus_y, bool isLeft = true)
        {
            //type 圖形類別
            //plus_x,plus_y 加到座標上的偏移值

            //這個圖形的線條
            string[] str = new string[] { "", "" };
            // Both arrays hold flat x,y pairs, so every loop below walks Length/2 points and reads
            // indexes i*2 and i*2+1.
            int[] x34_y17x2_Line = null;
            int[] x34_y17x6_Line = null;
            // Odd and even types share the same geometry, and the even one becomes the flipped
            // variant further down. Types 9 and 10 have no flipped partner.
            if (type == 1 || type == 2) {
                x34_y17x2_Line = new int[] { 34, 17, 34, 0 };
                x34_y17x6_Line = new int[] { 20, 1 };//文本位置
            }
            else if (type == 3 || type == 4) {
                x34_y17x2_Line = new int[] { 17, 17, 34, 0 };
                x34_y17x6_Line = new int[] { 12, 0 };
            }
            else if (type == 5 || type == 6) {
                x34_y17x2_Line = new int[] { 1, 17, 17, 17, 34, 0 };
                x34_y17x6_Line = new int[] { 9, 3, 20, -8 };
            }
            else if (type == 7 || type == 8) {
                x34_y17x2_Line = new int[] { 22, 17, 34, 17, 34, 0 };
                x34_y17x6_Line = new int[] { 12, 8, 22, -3 };
            }
            else if (type == 9) {
                x34_y17x2_Line = new int[] { 44, 5, 44, 15, 34, 15, 34, 0 };
                x34_y17x6_Line = new int[] { 54, 4, 40, 14, 20, 2 };
            }
            else if (type == 10) {
                x34_y17x2_Line = new int[] { 65, 4, 56, 4, 45, 15, 34, 15, 34, 0 };
                x34_y17x6_Line = new int[] { 45, -1, 56, 10, 36, 14, 20, 2 };
            }
            else if (type == 11 || type == 12) {
                x34_y17x2_Line = new int[] { 46, 17, 34, 17, 34, 0 };
                x34_y17x6_Line = new int[] { 19, 8, 19, -3 };
            }
            // Vertical flip for even types. Line y values are negated. Text y becomes -y-14, so
            // the text point (20,1) of type 2 ends up at (20,-15).
            if (type == 2 || type == 4 || type == 6 || type == 8 || type == 12) {
                //翻轉x34_y17x2_Line的y坐標
                for (int i = 0; i < x34_y17x2_Line.Length / 2; i++)
                    x34_y17x2_Line[i * 2 + 1] = -x34_y17x2_Line[i * 2 + 1];
                for (int i = 0; i < x34_y17x6_Line.Length / 2; i++)
                    x34_y17x6_Line[i * 2 + 1] = -x34_y17x6_Line[i * 2 + 1] - 14;
            }
            // Right-hand variant. Every x becomes 34-x, so the shared end point (34,0) moves to
            // (0,0). The points are then reversed so the path starts from that end.
            if (!isLeft) {
                //翻轉x34_y17x2_Line的x坐標
                for (int i = 0; i < x34_y17x2_Line.Length / 2; i++) x34_y17x2_Line[i * 2] = 34 - x34_y17x2_Line[i * 2];
                for (int i = 0; i < x34_y17x6_Line.Length / 2; i++) x34_y17x6_Line[i * 2] = 34 - x34_y17x6_Line[i * 2];

                //收尾交換順序
                int[] nx34_y17x2_Line = new int[x34_y17x2_Line.Length];
                int[] nx34_y17x6_Line = new int[x34_y17x6_Line.Length];
                // Reversal trace for type 1: {34,17,34,0} is mirrored to {0,17,0,0} and then
                // reversed to {0,0,0,17}.
                for (int i = 0; i < x34_y17x2_Line.Length / 2; i++) {
                    nx34_y17x2_Line[i * 2] = x34_y17x2_Line[(x34_y17x2_Line.Length / 2 - 1 - i) * 2];
                    nx34_y17x2_Line[i * 2 + 1] = x34_y17x2_Line[(x34_y17x2_Line.Length / 2 - 1 - i) * 2 + 1];
                }
                for (int i = 0; i < x34_y17x6_Line.Length / 2; i++) {
                    nx34_y17x6_Line[i * 2] = x34_y17x6_Line[(x34_y17x6_Line.Length / 2 - 1 - i) * 2];
                    nx34_y17x6_Line[i * 2 + 1] = x34_y17x6_Line[(x34_y17x6_Line.Length / 2 - 1 - i) * 2 + 1];
                }
                x34_y17x2_Line = nx34_y17x2_Line;
                x34_y17x6_Line = nx34_y17x6_Line;
            }

            // The offset is added only after flipping and mirroring, so it positions the finished
            // figure and is not itself mirrored.
            for (int i = 0; i < x34_y17x2_Line.Length / 2; i++) {
                x34_y17x2_Line[i * 2] = x34_y17x2_Line[i * 2] + plus_x;
                x34_y17x2_Line[i * 2 + 1] = x34_y17x2_Line[i * 2 + 1] + plus_y;
            }
            for (int i = 0; i < x34_y17x6_Line.Length / 2; i++) {
                x34_y17x6_Line[i * 2] = x34_y17x6_Line[i * 2] + plus_x;
                x34_y17x6_Line[i * 2 + 1] = x34_y17x6_Line[i * 2 + 1] + plus_y;
            }
            //生成線段字符串
            if (isLeft) {
                // Left variant: every vertex is written, with a comma inside each pair and between
                // pairs. For type 1 at offset (0,0) this gives "34,17,34,0".
                for (int i = 0; i < x34_y17x2_Line.Length / 2; i++) {
                    str[0] = str[0] + x34_y17x2_Line[i * 2] + KYJngMCOCJNSf8T7gH.Ushn1vyok(1266)/*","*/ + x34_y17x2_Line[i * 2 + 1];
                    if (i != x34_y17x2_Line.Length / 2 - 1) str[0] = str[0] + KYJngMCOCJNSf8T7gH.Ushn1vyok(1266)/*","*/;
                }
            }
            else {
                // The loop starts at 1, so the first point after reversal is left out. That point
                // is the shared end point, which sits at (plus_x, plus_y). Type 1 at offset
                // (100,50) gives {100,50,100,67}, which is written as "100,67".
                for (int i = 1; i < x34_y17x2_Line.Length / 2; i++) {
                    str[0] = str[0] + x34_y17x2_Line[i * 2] + KYJngMCOCJNSf8T7gH.Ushn1vyok(1266)/*","*/ + x34_y17x2_Line[i * 2 + 1];
                    if (i != x34_y17x2_Line.Length / 2 - 1) str[0] = str[0] + KYJngMCOCJNSf8T7gH.Ushn1vyok(1266)/*","*/;
                }
            }
            // Text points are separated by semicolons. Type 5 on the left at offset (0,0) gives
            // "9,3;20,-8".
            for (int i = 0; i < x34_y17x6_Line.Length / 2; i++) {
                if (i != 0) str[1] = str[1] + KYJngMCOCJNSf8T7gH.Ushn1vyok(1214)/*";"*/;
                str[1] = str[1] + x34_y17x6_Line[i * 2] + KYJngMCOCJNSf8T7gH.Ushn1vyok(1266)/*","*/ + x34_y17x6_Line[i * 2 + 1];
            }
            return str;
        }


        /// <summary>
        /// 圖形數據轉換到明細表。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DiagramToDetailTable(DataGridView dgv, ArrayList shapesList, string[] arr)
        {
            // Stores the grid in the field so that dgv_CellEndEdit, called at the end, works on
            // this grid. The shape list is read by fixed index: slot 4 holds a List<int[]>, slots
            // 7 to 11 hold strings, and slot 12 holds the int count.
            this.dgv = dgv;
            // hasHole is set only when the first int array has at least one value other than 90.
            // If the list is empty or its first entry is null, no values are appended.
            bool hasHole = false;
            List<int[]> gssdlist = (List<int[]>)shapesList[4];
            int[] iptr = null;
            if (gssdlist.Count > 0) {
                iptr = gssdlist[0];//first指針
                if (iptr != null) {
                    for (int i = 0; i < iptr.Length; i++) {
                        if (iptr[i] != 90) { hasHole = true; break; }
                    }
                }
            }
            float lb_hg = (float)shapesList[5];
            string guige = (string)shapesList[8];
            string gssd = (string)shapesList[9];
            int lb_sl = (int)shapesList[12];
            // Appends the first array's values to the slot 9 text after a separator. The values
            // are joined with the separator noted beside the call, so {90,45} becomes "90,45".
            if (hasHole) gssd = gssd + /*|*/ KYJngMCOCJNSf8T7gH.Ushn1vyok(8152) + string.Join(KYJngMCOCJNSf8T7gH.Ushn1vyok(598)/*","*/, iptr);
            
            // The index assumes the grid keeps its trailing new-row line, so the freshly added row
            // is at RowCount-2.
            dgv.Rows.Add();
            int max = dgv.RowCount - 2;
            // arr[3] must parse as an int because it becomes the row height. It is also written
            // into bz, where HuiZongJiSuang later reads its first ';' part back as a height.
            dgv.Rows[max].Height = int.Parse(arr[3]);
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(458)/*"no"*/, max].Value = arr[0];
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(526)/*"version"*/, max].Value = arr[1];
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(512)/*"jh"*/, max].Value = arr[2];
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(1220)/*"column9"*/, max].Value = (string)shapesList[11];//zt_name
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(488)/*"bz"*/, max].Value = arr[3];
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(6644)/*"mzh"*/, max].Value = (string)shapesList[7];//zdbh
            // xh is the 1-based row position.
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/, max].Value = max + 1;

            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(240)/*"zt"*/, max].Value = (string)shapesList[10];//tuhm 
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/, max].Value = met.gjgg(guige);//規格
            // When the count is above 1, the quantity is written as "<pieces>*<count>", for
            // example "4*3". HuiZongQianZhunBei later multiplies the two sides of that text.
            if (lb_sl > 1) dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/, max].Value = met.gjgs(guige) + KYJngMCOCJNSf8T7gH.Ushn1vyok(1316)/*"*"*/ + lb_sl;//數量
            else dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/, max].Value = met.gjgs(guige);
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(394)/*"gsgl"*/, max].Value = gssd;
            dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(364)/*"isadd"*/, max].ReadOnly = true;

            // Makes the new row current before running the end-edit logic for column 1 of that
            // row.
            dgv.CurrentCell = dgv.Rows[max].Cells[0];
            dgv_CellEndEdit(max, 1);
        }
        /// <summary>
        /// 圖形數據轉換到明細表。
        /// </summary>
        /// <param name="shapesList"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void DiagramToDetailTable(DataGridView dgv, ArrayList shapesList)
        {
            // Same row filling as the overload above, but no, version and column9 come from the
            // first row of dt whose zt matches slot 10, and jh is built from slot 2.
            this.dgv = dgv;
            List<int[]> gssdlist = (List<int[]>)shapesList[4];
            int[] iptr = gssdlist[0];//first指針
            bool hasHole = false;
            if (iptr != null) {
                for (int i = 0; i < iptr.Length; i++) {
                    if (iptr[i] != 90) { hasHole = true; break; }
                }
            }
            string guige = (string)shapesList[8];
            string gssd = (string)shapesList[9];
            int lb_sl = (int)shapesList[12];
            if (hasHole) gssd = gssd + /*|*/ KYJngMCOCJNSf8T7gH.Ushn1vyok(8152) + string.Join(KYJngMCOCJNSf8T7gH.Ushn1vyok(598)/*","*/, iptr);
            // The strings in slot 2 are joined with the separator noted beside the call to form
            // the jh text.
            string ss = string.Join(KYJngMCOCJNSf8T7gH.Ushn1vyok(7606)/*"|"*/, (List<string>)shapesList[2]);
            dgv.Rows.Add();
            int max = dgv.RowCount - 2;
            DataRow[] dr;

            // Single quotes are doubled so that a zt containing a quote stays a valid filter
            // literal. A null zt is searched as an empty string.
            dr = dt.Select(KYJngMCOCJNSf8T7gH.Ushn1vyok(7428)/*"zt='"*/ + ((string)shapesList[10] ?? "").Replace("'", "''") + KYJngMCOCJNSf8T7gH.Ushn1vyok(7450)/*"'"*/);

            // When dt has no match, the row added above stays in the grid with every cell empty.
            if (dr.Length > 0) {
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(458)/*"no"*/, max].Value = dr[0][KYJngMCOCJNSf8T7gH.Ushn1vyok(458)].ToString();
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(526)/*"version"*/, max].Value = dr[0][KYJngMCOCJNSf8T7gH.Ushn1vyok(526)].ToString();
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(1220)/*"column9"*/, max].Value = dr[0][KYJngMCOCJNSf8T7gH.Ushn1vyok(1220)].ToString();
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(512)/*"jh"*/, max].Value = ss;
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(240)/*"zt"*/, max].Value = (string)shapesList[10];
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(6644)/*"mzh"*/, max].Value = (string)shapesList[7];
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/, max].Value = max + 1;

                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/, max].Value = met.gjgg(guige);//規格
                if (lb_sl > 1) dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/, max].Value = met.gjgs(guige) + KYJngMCOCJNSf8T7gH.Ushn1vyok(1316)/*"*"*/ + lb_sl;//數量
                else dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/, max].Value = met.gjgs(guige);
                dgv[KYJngMCOCJNSf8T7gH.Ushn1vyok(394)/*"gsgl"*/, max].Value = gssd;

                dgv.CurrentCell = dgv.Rows[max].Cells[0];
                dgv_CellEndEdit(max, 1);
            }
        }
        /// <summary>
        /// 合並統計相同的數據。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void MergeSameData(DataTable dt, DataGridView dgv2)
        {
            // Tables with fewer than three rows are left unchanged, and no summary is produced.
            if (dt.Rows.Count < 3) return;
            // Rows are walked from the end, so removing a row does not shift the indexes still to
            // be visited.
            for (int i = dt.Rows.Count - 1; i >= 0; i--) {
                if (string.IsNullOrEmpty(dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString()) || string.IsNullOrEmpty(dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/].ToString())) {
                    dt.Rows.RemoveAt(i);
                }
            }
            HuiZongQianZhunBei(dt, dgv2);
        }

        /// <summary>
        /// 竹筋數據合並統計相同的數據。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void ZhuCyvatixHuiZong(DataTable dt, DataGridView dgv2)
        {
            if (dt.Rows.Count < 3) return;
            for (int i = dt.Rows.Count - 1; i >= 0; i--) {
                // A row is dropped when its hbck text appears inside the fixed list string, or
                // when gg or zx is empty. Contains tests for a substring, so any hbck that occurs
                // anywhere in that list string matches, not only whole entries.
                if ((dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/].ToString().Length > 0 && KYJngMCOCJNSf8T7gH.Ushn1vyok(7938)/*"大樣號,表示图|対付図|参考图|订制图|未対応図|参考図|完工图|锚式桩"*/.Contains(dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/].ToString()) || dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString().Length == 0 || dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/].ToString().Length == 0)) {
                    dt.Rows.RemoveAt(i);
                }
            }
            HuiZongQianZhunBei(dt, dgv2);
        }

        /// <summary>
        /// 梯子筋數據合並統計相同的數據。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void GuCyvatixHuiZong(DataTable dt, DataGridView dgv2, string gujin, string lagou)
        {
            if (dt.Rows.Count < 3) return;
            // The two codes are concatenated and matched by substring. Only rows whose hbck is
            // non-empty and occurs in gujin+lagou are kept, and they also need a gg of at least 2
            // characters and a non-empty zx.
            string gsl = gujin + lagou;
            for (int i = dt.Rows.Count - 1; i >= 0; i--) {
                if (dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/].ToString().Length < 1 || !gsl.Contains(dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/].ToString()) || dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString().Length < 2 || dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/].ToString().Length < 1) {
                    dt.Rows.RemoveAt(i);
                }
            }
            HuiZongQianZhunBei(dt, dgv2);
        }


        /// <summary>
        /// 按规格数据合并统计相同的数据
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void AnGuiGeHuiZong(DataTable dt, DataGridView dgv2, List<string> guige)
        {
            if (dt.Rows.Count < 3) return;
            for (int i = dt.Rows.Count - 1; i >= 0; i--) {
                // Rows with a gg shorter than 2 characters or an empty zx are dropped first. Each
                // remaining row survives only if its gg exactly equals one of the selected guige
                // entries.
                if (dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString().ToString().Length < 2 || dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/].ToString().Length < 1) {
                    dt.Rows.RemoveAt(i);
                } else {
                    bool bFound = false;
                    for (int j = 0; j < guige.Count; j++) {
                        if (guige[j].Equals(dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString())) {
                            bFound = true;
                            break;
                        }
                    }
                    if (!bFound) dt.Rows.RemoveAt(i);//不在所選規格中則刪除該行
                }
            }
            HuiZongQianZhunBei(dt, dgv2);
        }

        /// <summary>
        /// 合并统计前准备
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HuiZongQianZhunBei(DataTable dt, DataGridView dgv2)
        {
            //合成一条文本，准备统计
            for (int i = 0; i < dt.Rows.Count; i++) {
                // Builds the grouping key in hbck as gg+zt+no2+jh. Rows with equal keys are later
                // merged into one.
                dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/] = dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString() + dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(240)/*"zt"*/].ToString() + dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(974)/*"no2"*/].ToString() + dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(512)/*"jh"*/].ToString();
                // Rows whose jh contains "hj" also get their xh added to the key. Such rows merge
                // only with rows that share the same xh as well.
                if (dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(512)/*"jh"*/].ToString().Contains(KYJngMCOCJNSf8T7gH.Ushn1vyok(7600)/*"hj"*/)) {
                    dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/] = dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/].ToString() + dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/].ToString();
                }

                //按規格整理數量
                string sl = (string)dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/];
                int nsl = 0;
                if (sl.Contains(KYJngMCOCJNSf8T7gH.Ushn1vyok(1316)/*"*"*/)) {
                    string[] sls = sl.Split('*');
                    nsl = int.Parse(sls[0]) * int.Parse(sls[1]);
                } else {
                    nsl = int.Parse(sl);
                }
                dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/] = nsl.ToString();
                // For "hj" rows written in the "*" form, zx keeps the raw text, such as "4*3",
                // instead of the product.
                if (sl.Contains(KYJngMCOCJNSf8T7gH.Ushn1vyok(1316)/*"*"*/) && dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(512)/*"jh"*/].ToString().Contains(KYJngMCOCJNSf8T7gH.Ushn1vyok(7600)/*"hj"*/)) {
                    dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/] = dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/].ToString();
                }

                //合計完料後寫入備注的信息清除
                dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6644)/*"mzh"*/] = "";
                dt.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/] = "";
            }

            //排序
            dt.DefaultView.Sort = KYJngMCOCJNSf8T7gH.Ushn1vyok(8164)/*"hbck"*/;
            HuiZongJiSuang(dt.DefaultView.ToTable(), dgv2);//開始統計計算
        }

        /// <summary>
        /// 合并统计计算
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HuiZongJiSuang(DataTable dt1, DataGridView dgv2)
        {
            // An empty table shows a message box instead of writing to dgv2.
            if (dt1.Rows.Count == 0) {
                MessageBox.Show(KYJngMCOCJNSf8T7gH.Ushn1vyok(8204)/*"未開始統計數據，請確認是否有明細數據且要統計的數據是否有添加進該表內。"*/, KYJngMCOCJNSf8T7gH.Ushn1vyok(764)/*"錯誤"*/, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            } else {
                //開始計算
                string zx = dt1.Rows[0][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/].ToString();
                string mzh = (string)dt1.Rows[0][KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/];
                for (int i = 0; i < dt1.Rows.Count; i++) {
                    if (i == dt1.Rows.Count - 1) {
                        dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/] = zx;
                        dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6644)/*"mzh"*/] = mzh;

                    } else if ((string)dt1.Rows[i + 1][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/] == (string)dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/]) {
                        // Adds the next row's zx to the total through met.IsNumeric. Trace with
                        // keys A,A,B, zx 2,3,5 and xh 1,2,3: row 1 gets sl=5 and mzh="1,2", row 2
                        // gets sl=5 and mzh="3", and row 0 stays empty.
                        zx = (met.IsNumeric(zx) + met.IsNumeric((string)dt1.Rows[i + 1][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/])).ToString();
                        mzh = mzh + KYJngMCOCJNSf8T7gH.Ushn1vyok(1266)/*","*/ + (string)dt1.Rows[i + 1][KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/];
                    } else {
                        dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/] = zx;
                        dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6644)/*"mzh"*/] = mzh;
                        zx = dt1.Rows[i + 1][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/].ToString();
                        mzh = (string)dt1.Rows[i + 1][KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/];
                    }
                }
                //清除沒用的數據行
                for (int i = dt1.Rows.Count - 1; i >= 0; i--) {
                    string sl = dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/].ToString();
                    if (string.IsNullOrEmpty(sl)) {
                        // Delete only marks the row as deleted. The DefaultView's ToTable leaves
                        // such rows out, so only one row per group reaches dtall.
                        dt1.Rows[i].Delete();
                    } else if (dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/].ToString() != "") {
                        //設置排序用的值
                        string gg = dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/].ToString();
                        // zx, z and hbck are reused as sort keys. For a gg such as "C12", zx
                        // becomes "C" and z becomes 212.
                        dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/] = gg.Substring(0, 1);
                        dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(340)/*"z"*/] = 200 + met.IsNumeric(gg.Substring(1));
                        //如果是普通數據，排序在後面
                        int jhn2 = met.IsNumeric(dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(974)/*"no2"*/].ToString());
                        // Rows with a positive numeric no2 get 100000+no2 and sort before the
                        // others. The others get 200000 plus the length of their no2 text.
                        if (jhn2 > 0) {
                            dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/] = 100000 + jhn2;
                        } else {
                            dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(208)/*"hbck"*/] = 200000 + dt1.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(974)/*"no2"*/].ToString().Length;
                        }
                    }
                }
                //排序輸出
                dt1.DefaultView.Sort = KYJngMCOCJNSf8T7gH.Ushn1vyok(8224)/*"hbck,zx,z,gsgl,sl desc"*/;
                DataTable dtall = dt1.DefaultView.ToTable();
                //開始寫入表格
                if (dgv2.ColumnCount == 0) NewTable(dgv2, 16); else dgv2.Rows.Clear();
                CurrentDataGridView(dgv2, 16);
                for (int i = 0; i < dtall.Rows.Count; i++) {
                    dgv2.Rows.Add();
                    //取區域中最大的行高（圖片區域統計）寫入該行的高度
                    if (!string.IsNullOrEmpty(dtall.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(488)/*"bz"*/].ToString())) {
                        string[] bzlist = dtall.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(488)/*"bz"*/].ToString().Split(';');
                        dgv2.Rows[i].Height = Math.Max(met.IsNumeric(bzlist[0]), t_setup.Lb_hg);
                    }

                    //從dt中複制一行的所有欄材料
                    for (int j = 0; j < dtall.Columns.Count - 1; j++) {
                        dgv2[j, i].Value = dtall.Rows[i][j].ToString();
                    }
                    // Rows are renumbered 1..n after sorting.
                    dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(444)/*"xh"*/, i].Value = i + 1;
                    //計算數量
                    string sl = dtall.Rows[i][KYJngMCOCJNSf8T7gH.Ushn1vyok(7178)/*"sl"*/].ToString();
                    string gg = (string)dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(926)/*"gg"*/, i].Value;
                    //按规格整理數量
                    if (sl.Contains(KYJngMCOCJNSf8T7gH.Ushn1vyok(1316)/*"*"*/)) {
                        string[] sls = sl.Split('*');
                        dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/, i].Value = int.Parse(sls[0]) * int.Parse(sls[1]);
                    } else dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/, i].Value = sl;
                    //計算重量(寫入總重，等到按比例輸出的時候再计算每個圖的百分比)
                    dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(340)/*"z"*/, i].Value = WeightCompute(gg.Substring(1), (string)dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(974)/*"no2"*/, i].Value, met.IsNumeric(dgv2[KYJngMCOCJNSf8T7gH.Ushn1vyok(6614)/*"zx"*/, i].Value.ToString()));

                }
            }
        }
    }

}
