/*
 * Reworks detail-table rows held in a DataTable or DataGridView: one method groups, merges and
 * counts rows before loading them into a grid, and the others operate on grid rows already filled
 * in. Grouping, merge keys and labels are all carried in the NumberN columns, so the methods rely
 * on the same column layout that NewTable and CurrentDataGridView set up. The weight totals, the
 * row-height adjustment and long-bar splitting each scan row ranges and rewrite cells in place.
 * LongSteelDecomposition asks the user before each split and finally raises onSetDataTable.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

using Publics;
using System.Data.SqlClient;


namespace DataTables
{
    /// <summary>
    /// 详图
    /// </summary>
    public partial class DetailTable
    {
        #region 处理构件数据

        /// <summary>
        /// Groups the rows of dt by their Number1 headers, collapses adjacent rows with identical
        /// merge keys into one row whose count is the sum of theirs, and loads the result into
        /// dgv2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void MergeSameData_Beam(DataTable dt, DataGridView dgv2)
        {
            // With fewer than three rows nothing is done, so dgv2 keeps whatever it showed before.
            if (dt.Rows.Count < 3) return;
            //处理构件数据
            for (int j = dt.Rows.Count - 1; j >= 0; j--)
            {
                // The loop runs backwards so that RemoveAt does not shift rows that are still to
                // be checked; rows lacking Number10 or Number13 are dropped before grouping.
                if (dt.Rows[j]["Number10"].ToString().Length == 0 || dt.Rows[j]["Number13"].ToString().Length == 0)
                {
                    dt.Rows.RemoveAt(j);
                }
            }
            // These four helper columns are only used for grouping and sorting, and they are
            // removed again before the grid is filled.
            dt.Columns.Add("dmListTiaoLai", Type.GetType("System.String"));
            dt.Columns.Add("lbLet", Type.GetType("System.String"));
            dt.Columns.Add("num1", Type.GetType("System.String"));
            dt.Columns.Add("weight", Type.GetType("System.String"));
            int listNo = 0;
            string listLet = "";
            // Rows before the first header inherit group 0 with an empty label, and every later
            // ordinary row inherits the most recent header's row index and text.
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                // Rows whose Number16 appears in t_setup.SpecialNote get group number equal to the
                // row count and the label "others", so they sort apart from the numbered groups.
                if (dt.Rows[j]["Number16"].ToString().Length > 0 && t_setup.SpecialNote.Contains(dt.Rows[j]["Number16"].ToString()))
                {
                    dt.Rows[j]["dmListTiaoLai"] = dt.Rows.Count;
                    dt.Rows[j]["lbLet"] = "others";
                    continue;
                }
                //axis
                if (dt.Rows[j]["Number1"].ToString().Length > 1)
                {
                    // The header row's own index becomes the group number, so group numbers are
                    // unique per header.
                    listNo = j;
                    listLet = dt.Rows[j]["Number1"].ToString();
                    dt.Rows[j]["dmListTiaoLai"] = listNo;
                    dt.Rows[j]["lbLet"] = listLet;
                    // An axis row always claims the row after it as well, so both share one group.
                    if (j + 1 == dt.Rows.Count) break;
                    dt.Rows[j + 1]["dmListTiaoLai"] = listNo;
                    dt.Rows[j + 1]["lbLet"] = listLet;
                    j++;
                    continue;
                }
                //pure
                dt.Rows[j]["dmListTiaoLai"] = listNo;
                dt.Rows[j]["lbLet"] = listLet;
                
            }
            string totalWeight = "";
            for (int j = 0; j < dt.Rows.Count; j++)
            {
                //称号合并
                totalWeight = met.GetText(dt.Rows[j]["Number6"].ToString());
                // The merge key is member, diameter, shape code, note, first three characters of Spec and
                // the text from met.GetText; rows whose keys match after sorting are collapsed
                // into one. Spec must have at least three characters or Substring throws.
                dt.Rows[j]["Number16"] = dt.Rows[j]["lbLet"].ToString() + dt.Rows[j]["Number10"].ToString() + dt.Rows[j]["Number3"].ToString() + dt.Rows[j]["Number11"].ToString() + dt.Rows[j]["Number6"].ToString().Substring(0, 3) + totalWeight;
                //BZ2不取
                if (dt.Rows[j]["Number6"].ToString().Contains("WZ2") || dt.Rows[j]["Number6"].ToString().Contains("BZ2"))
                {
                    // For these rows Number9 is also appended to the key, so otherwise identical
                    // rows that differ in Number9 stay separate.
                    dt.Rows[j]["Number16"] += dt.Rows[j]["Number9"].ToString();
                }

                #region weight and num to number
                // Number12 is either a plain integer or "a*b"; for example "2*3" gives 6. Any
                // other text makes int.Parse throw.
                string numstr = (string)dt.Rows[j]["Number12"];
                int num = 0;
                if (numstr.Contains("*"))
                {
                    string[] nums = numstr.Split('*');
                    num = int.Parse(nums[0]) * int.Parse(nums[1]);
                }
                else
                {
                    num = int.Parse(numstr);
                }
                #endregion
                dt.Rows[j]["num1"] = dt.Rows[j]["Number10"].ToString().Substring(1);
                // The per-piece weight is Number14 divided by that count, rounded to one decimal
                // place; for example 12.6 with a count of 6 gives 2.1.
                dt.Rows[j]["weight"] = Math.Round(float.Parse(dt.Rows[j]["Number14"].ToString()) / num, 1);
                dt.Rows[j]["Number12"] = num;
                dt.Rows[j]["Number13"] = num;
                dt.Rows[j]["Number1"] = "";
            }
            // Sorting by group label, group number and Number10 without its first character puts
            // rows with equal keys next to each other, since only adjacent rows are merged below.
            dt.DefaultView.Sort = "lbLet,dmListTiaoLai,num1";
            DataTable dtFiltered = dt.DefaultView.ToTable();
            int listcount = dtFiltered.Rows.Count;
            // The walk starts from the last row, with a running key and count that belong to the
            // run of equal keys below row j.
            string liststr = dtFiltered.Rows[listcount - 1]["Number16"].ToString();
            int countNum = int.Parse(dtFiltered.Rows[listcount - 1]["Number13"].ToString());
            for (int j = listcount - 2; j >= 0; j--)
            {
                if (string.Equals(liststr,dtFiltered.Rows[j]["Number16"].ToString() ))
                {
                    countNum = countNum + int.Parse(dtFiltered.Rows[j]["Number13"].ToString());
                    // The lower duplicate is removed and its count moves up. For keys A,A,A with
                    // counts 2,3,4, the result is one row A with 9 in Number12 and Number13.
                    dtFiltered.Rows.RemoveAt(j + 1);
                }
                else
                {
                    liststr = dtFiltered.Rows[j]["Number16"].ToString();
                    countNum = int.Parse(dtFiltered.Rows[j]["Number13"].ToString());
                }
                dtFiltered.Rows[j]["Number12"] = countNum;
                dtFiltered.Rows[j]["Number13"] = countNum;
            }
            dtFiltered.DefaultView.Sort = "lbLet,Number13 DESC";
            DataTable dtFinal = dtFiltered.DefaultView.ToTable();
            // After sorting by member, as above, and then by Num descending, FileID is written only
            // on the first row of each member's run, which acts as a group header.
            dtFinal.Rows[0]["Number1"] = dtFinal.Rows[0]["lbLet"].ToString();
            for (int j = 1; j < dtFinal.Rows.Count; j++)
            {
                if (!string.Equals(dtFinal.Rows[j]["lbLet"].ToString(), dtFinal.Rows[j - 1]["lbLet"].ToString()))
                {
                    dtFinal.Rows[j]["Number1"] = dtFinal.Rows[j]["lbLet"].ToString();
                } 
            }
            // Dropping the helper columns restores the column order that the index-based copy into
            // dgv2 depends on.
            dtFinal.Columns.Remove("dmListTiaoLai");
            dtFinal.Columns.Remove("lbLet");
            dtFinal.Columns.Remove("num1");
            dtFinal.Columns.Remove("weight");
            // A grid without columns gets its 16-column layout built; otherwise only its rows are
            // cleared.
            if (dgv2.ColumnCount == 0) NewTable(dgv2,16); else dgv2.Rows.Clear();
            CurrentDataGridView(dgv2,16);
            for (int j = 0; j < dtFinal.Rows.Count; j++)
            {
                dgv2.Rows.Add();
                if(!string.IsNullOrEmpty( dtFinal.Rows[j]["Number8"].ToString()))
                {
                    // The first ';'-separated part of Number8 sets the row height, which never
                    // falls below t_setup.Lb_hg.
                    string[] tstr = dtFinal.Rows[j]["Number8"].ToString().Split(';');
                    dgv2.Rows[j].Height = Math.Max(met.IsNumeric(tstr[0]), t_setup.Lb_hg);
                }
                // The copy goes by column position and stops one column short, so the last column
                // of dtFinal is not copied.
                for (int i = 0; i < dtFinal.Columns.Count-1; i++)
                {
                    dgv2[i, j].Value = dtFinal.Rows[j][i].ToString();
                }
                // Number9 becomes a 1-based serial number, and Number14 is then recomputed from
                // the grid cells by WeightCompute.
                dgv2["Number9", j].Value = j + 1;
                string avs = (string)dgv2["Number10", j].Value;
                // 总重量
                dgv2["Number14", j].Value = WeightCompute(avs.Substring(1), (string)dgv2["Number11", j].Value, met.IsNumeric((string)dgv2["Number13", j].Value));
            }
        }
        #endregion
        #region 计算构件总重量
        /// <summary>
        /// For each block of rows that starts with a non-empty Number1, sums Number14 and writes
        /// the total as a label into the first blank Number1 row after that block's header.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CalGouJianWeight(DataGridView dgv)
        {
            List<int> rows = new List<int>();
            List<int> rows_blank = new List<int>();
            bool isRowHasText = true;
            // A two-state scan: it looks for a row with text, records it as a block start, then
            // records the next empty row and starts looking for text again. The last grid row is
            // not scanned.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (isRowHasText)
                {
                    if (dgv["Number1", i].Value != null && dgv["Number1", i].Value.ToString() != "")
                    {
                        rows.Add(i);
                        isRowHasText = false;
                    }
                }
                else
                {
                    if (dgv["Number1", i].Value == null || dgv["Number1", i].Value.ToString() == "")
                    {
                        rows_blank.Add(i);
                        isRowHasText = true;
                    }
                }
            }
            // The last row index closes the final block. For Number1 values A,"","",B,"" in a
            // six-row grid, the starts are 0,3,5 and the blank rows are 1,4.
            rows.Add(dgv.RowCount - 1);


            List<float> ws = new List<float>();
            float w_its = 0;
            for (int i = 0; i < rows.Count - 1; i++)
            {
                w_its = 0;
                // Each sum covers a block from its header up to, but not including, the next
                // start, so the blank label row's own Number14 is included. In the example, rows
                // 0–2 feed row 1 and rows 3–4 feed row 4.
                for (int j = rows[i]; j < rows[i + 1]; j++)
                {
                    if (dgv["Number14", j].Value != null)
                        w_its += met.TextToNum(dgv["Number14", j].Value.ToString());
                }
                ws.Add(w_its);
            }
            for (int i = 0; i < rows_blank.Count; i++)
            {
                // The i-th blank row receives the i-th block sum, rounded by met.ceiling with 1 as
                // its second argument and followed by "kg".
                dgv["Number1", rows_blank[i]].Value = "WZ1共分" + met.ceiling(ws[i], 1) + "kg";
            }
        }
        #endregion

        #region 某区域内行高低于44</44则调整行高
        /// <summary>
        /// 调整行高
        /// </summary>
        /// <param name="row1">起始行</param>
        /// <param name="row2">结束行</param>
        /// <param name="rowH">44</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void TiaoZhengHangGao(int row1, int row2, int rowH)
        {
            // Works on the dgv field, not a parameter, and includes both row1 and row2; only rows
            // with a Number3 value are considered.
            for (int i = row1; i <= row2; i++)
            {
                if (dgv["Number3", i].Value != null && dgv["Number3", i].Value.ToString() != "")
                {
                    if (dgv["Number11", i].Value != null && dgv["Number11", i].Value.ToString().Contains("；"))
                        continue;
                    int r1 = met.TextToInt(dgv["Number3", i].Value.ToString());
                    // Number3 values 4201–4229 are left alone, except 4203, 4204, 4220 and 4222;
                    // 5001 and 5002 are left alone too.
                    if (r1 > 4200 && r1 < 4230 && r1 != 4203 && r1 != 4204 && r1 != 4220 && r1 != 4222) continue;
                    if (r1 == 5001 || r1 == 5002) continue;
                    // For five-digit values the second and third digits and the fourth and fifth
                    // digits are read as two numbers; if either is from 5 to 20 the row is
                    // skipped. For example 21505 is skipped, while 20304 is adjusted.
                    if (r1.ToString().Length == 5)
                    {
                        int a1 = int.Parse(r1.ToString().Substring(1, 2));
                        int a2 = int.Parse(r1.ToString().Substring(3));
                        if ((a1 > 4 && a1 < 21) || (a2 > 4 && a2 < 21)) continue;
                    }
                    int h1 = 44;
                    int h2 = 44;
                    // Number8 stores "first;second" heights. A missing Number8 counts as 44;44,
                    // and if either stored height exceeds 44 the row is left unchanged.
                    if (dgv["Number8", i].Value != null && dgv["Number8", i].Value.ToString() != "")
                    {
                        string[] r2d = dgv["Number8", i].Value.ToString().Split(new char[] { ';' });
                        h1 = met.TextToInt(r2d[0]);
                        if (r2d.Length > 1) h2 = met.TextToInt(r2d[1]);
                        //  高不能高于44，若高于44则该行不管
                        if (h1 > 44 || h2 > 44)
                            continue;
                    }
                    // Only the first stored height and the visible height become rowH, and the
                    // second height is written back as it was.
                    dgv["Number8", i].Value = rowH + ";" + h2; dgv.Rows[i].Height = rowH;
                }
            }
        }
        #endregion
        #region 主筋分段
        /// <summary>
        /// 长钢筋分段
        /// </summary>
        /// <param name="dgv"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void LongSteelDecomposition(DataGridView dgv)
        {
            // The scan starts at the current cell's row, so a current cell must be set, and it
            // stops before the last grid row.
            int row1 = Math.Max(dgv.CurrentCell.RowIndex, 0);
            string str = "";
            while (row1 < dgv.RowCount - 1)
            {
                if (dgv["Number13", row1].Value != null)
                {
                    // A count below 1 shows a notice and skips the row, and so does a null
                    // Number13 when it reaches the final increment.
                    if (met.TextToInt(dgv["Number13", row1].Value.ToString()) < 1)
                    {
                        MessageBox.Show("构件数量不够 ","提示！",MessageBoxButtons.OK ,MessageBoxIcon.Asterisk);
                        row1++;
                        continue;
                    }
                str = dgv["Number3", row1].Value.ToString();
                // Only five-character Number3 values that start with '2', on rows whose Number11
                // contains a full-width '；', are candidates.
                if (str.Length != 5 || str[0] != '2' || !dgv["Number11", row1].Value.ToString().Contains("；"))
                    {
                        row1++;
                        continue;
                    }
                    int heigh1 = int.Parse(str.Substring(1, 2));
                    int heigh2 = int.Parse(str.Substring(3, 2));
                    // Both two-digit parts must be at most 12 to reach the prompt. For example
                    // 20812 prompts, while 21305 is skipped.
                    if (heigh1 > 12 || heigh2 > 12)
                    {
                        row1++;
                        continue;
                    }
                    // Scrolls the candidate row to the top so the user can see it while answering.
                    dgv.FirstDisplayedScrollingRowIndex = row1;
                    DialogResult dr = MessageBox.Show("主筋长度" + (row1+1) + "处有大于12m的长钢筋，是否分段？"
                       ,"提示！",MessageBoxButtons.YesNoCancel,MessageBoxIcon.Asterisk);
                    if (dr == DialogResult.Yes)
                    {
                        string[] avBsStr = dgv["Number6", row1].Value.ToString().Split(new char[] { ';' });
                        string avBs = dgv["Number10", row1].Value.ToString();
                        string n2 = comp.Eval( dgv["Number12", row1].Value.ToString());
                        string w = (string)dgv["Number15", row1].Value;
                        // Fenduan receives the ';'-split Number6 parts, Number10, the evaluated
                        // Number12 and both two-digit parts, and returns the replacement rows.
                        ArrayList result = Fenduan(avBsStr, avBs, n2, heigh1,heigh2);
                        if (result.Count > 0)
                        {
                            // The source row stays in place with zero counts, an empty Number16
                            // and a gray background, and the pieces are inserted directly below
                            // it.
                            dgv["Number12", row1].Value = 0;
                            dgv["Number13", row1].Value = 0;
                            dgv["Number16", row1].Value = "";
                            dgv.Rows[row1].DefaultCellStyle.BackColor = Color.Gainsboro;
                            dgv.Rows.Insert(row1 + 1, result.Count);
                            ArrayListToDetailTable(dgv, result, null, row1 + 1);
                            dgv["Number1", row1+1].Value = dgv["Number1", row1].Value;
                            dgv["Number15", row1+1].Value = dgv["Number15", row1].Value;
                            // Advancing by the number of inserted rows, plus the increment below,
                            // resumes the scan after the new pieces so they are never prompted for
                            // again.
                            row1 += result.Count;
                        }
                    }
                    else if (dr == DialogResult.Cancel)
                    {
                        // Cancel ends the scan at once; rows already split keep their changes.
                        break;
                    }
                }
                row1++;
            }
            // Raises onSetDataTable after the scan finishes, whether or not anything was split.
            onSetDataTable.Invoke();
        }
        #endregion

    }
}
