/*
 * Sorts, merges, checks and subtotals the rows of a detail table and its grids. The first method
 * parses each DataTable row, files it into one of ten buckets by code number, joint text and
 * length, and then hands each bucket in a fixed order to paixu_hebing, which sorts it and appends
 * it under a label row. MergeSameData_Beam builds display columns from a DataTable, folds
 * neighbouring rows with equal mm2 into one counted row, and copies the result into a grid by
 * column position. The other methods work directly on grid cells: they check and number rows, fill
 * co2 from joint text, copy ss from one grid to another, and write group weight totals into the
 * rows between groups.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Ediagram;
using Publics;

namespace DataTables
{
    public partial class MingXiBiao : E_dgv
    {
        /// <summary>
        /// Returns a new table with dt's schema, holding every input row once, grouped under label
        /// rows. Each row must have a cm of at least one character followed by an integer. The lx,
        /// ss and paixu_sl writes go into dt itself before the row is copied, so the caller's table
        /// changes too.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable jiagongfenleihuizong(DataTable dt)
        {
            // dataTable is the result. dataTable2 to dataTable11 are the buckets, and rows are
            // only imported into them, never removed.
            DataTable dataTable = dt.Clone();
            DataTable dataTable2 = dt.Clone();
            DataTable dataTable3 = dt.Clone();
            DataTable dataTable4 = dt.Clone();
            DataTable dataTable5 = dt.Clone();
            DataTable dataTable6 = dt.Clone();
            DataTable dataTable7 = dt.Clone();
            DataTable dataTable8 = dt.Clone();
            DataTable dataTable9 = dt.Clone();
            DataTable dataTable10 = dt.Clone();
            DataTable dataTable11 = dt.Clone();
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                string text = dt.Rows[i]["cm"] + "";
                // For cm "A12", lx becomes "A" and ss becomes 200 plus IsNumeric of "12".
                dt.Rows[i]["lx"] = text.Substring(0, 1);
                dt.Rows[i]["ss"] = 200 + IsNumeric(text.Substring(1));
                int num = IsNumeric(dt.Rows[i]["jcsl"] + "");
                // This sort key puts numeric counts first. jcsl "5" gives 100005 when IsNumeric
                // yields 5, while a count that is not positive gives 200000 plus its text length,
                // so "" gives 200000.
                if (num > 0)
                {
                    dt.Rows[i]["paixu_sl"] = 100000 + num;
                }
                else
                {
                    dt.Rows[i]["paixu_sl"] = 200000 + dt.Rows[i]["jcsl"].ToString().Length;
                }
                string text2 = dt.Rows[i]["jgshj"] + "";
                bool flag = false;
                // int.Parse throws here if the text after the first character of cm is not an
                // integer, so a bad cm stops the whole method.
                if (int.Parse(text.Substring(1)) <= t_setup.Xczdzj)
                {
                    flag = true;
                }
                // The tests run in order, so joint text holding both "1" and "2" lands in
                // dataTable2. The "3" test ignores flag, and the digits may appear anywhere in the
                // text.
                if (text2.Contains("1") && flag)
                {
                    dataTable2.ImportRow(dt.Rows[i]);
                }
                else if (text2.Contains("2") && flag)
                {
                    dataTable3.ImportRow(dt.Rows[i]);
                }
                else if (text2.Contains("3"))
                {
                    dataTable4.ImportRow(dt.Rows[i]);
                }
                else
                {
                    List<string> allJtou = List_diagram.GetAllJtou(text2);
                    string[] allCdu = List_diagram.GetAllCdu(text2);
                    // Rows within the Xczdzj limit go to dataTable6 when the joint text has a Dbu
                    // part or more than one Cdu value, and to dataTable5 otherwise.
                    if (flag)
                    {
                        if (List_diagram.HasDbu(text2) || allCdu.Length > 1)
                        {
                            dataTable6.ImportRow(dt.Rows[i]);
                        }
                        else
                        {
                            dataTable5.ImportRow(dt.Rows[i]);
                        }
                    }
                    else
                    {
                        bool flag2 = false;
                        for (int j = 0; j < allJtou.Count; j++)
                        {
                            // One joint whose text contains 外缩 is enough to send the row to
                            // dataTable7 or dataTable8.
                            if (Regex.IsMatch(allJtou[j], ".*外缩.*$"))
                            {
                                flag2 = true;
                                break;
                            }
                        }
                        if (flag2)
                        {
                            if (allCdu.Length > 1)
                            {
                                dataTable8.ImportRow(dt.Rows[i]);
                            }
                            else
                            {
                                dataTable7.ImportRow(dt.Rows[i]);
                            }
                        }
                        else
                        {
                            if (allCdu.Length > 1)
                            {
                                dataTable10.ImportRow(dt.Rows[i]);
                            }
                            else
                            {
                                // The longest co2 length is compared with the Has_yccd entry keyed
                                // by the numeric part of cm. A row that is shorter goes to
                                // dataTable9, and one that is equal or longer goes to dataTable11.
                                int num2 = MaxLength(dt.Rows[i]["co2"] + "");
                                int num3 = TextToInt(t_setup.Has_yccd[text.Substring(1)] + "");
                                if (num2 < num3)
                                {
                                    dataTable9.ImportRow(dt.Rows[i]);
                                }
                                else
                                {
                                    dataTable11.ImportRow(dt.Rows[i]);
                                }
                            }
                        }
                    }
                }
            }
            // This call order sets the output order: dataTable4, 11, 2, 3, 5, 6, 7, 8, 9, 10.
            // Empty buckets add no label row.
            paixu_hebing(ref dataTable, dataTable4, "长圆磨光木梁");
            paixu_hebing(ref dataTable, dataTable11, "弯角木料");
            paixu_hebing(ref dataTable, dataTable2, "长圆明散料");
            paixu_hebing(ref dataTable, dataTable3, "短圆明散料");
            paixu_hebing(ref dataTable, dataTable5, "长圆明杂木料");
            paixu_hebing(ref dataTable, dataTable6, "短圆明杂木料");
            paixu_hebing(ref dataTable, dataTable7, "长圆明外缩料");
            paixu_hebing(ref dataTable, dataTable8, "长圆拼对明料");
            paixu_hebing(ref dataTable, dataTable9, "圆木料");
            paixu_hebing(ref dataTable, dataTable10, "长圆拼对外缩料");
            return dataTable;
        }

        /// <summary>
        /// Appends dt to NewDt only when dt has rows. A row carrying just the name in ly goes
        /// first, then dt's rows in sorted order.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void paixu_hebing(ref DataTable NewDt, DataTable dt, string name)
        {
            if (dt.Rows.Count > 0)
            {
                // Setting the sort on dt's DefaultView and then calling ToTable yields a sorted
                // copy, so the import order follows jgxs, gldm and iSetQty rather than the order
                // of insertion.
                dt.DefaultView.Sort = "jgxs DESC,gldm ASC,iSetQty DESC";
                NewDt.Rows.Add();
                NewDt.Rows[NewDt.Rows.Count - 1]["ly"] = name;
                foreach (DataRow dataRow in dt.DefaultView.ToTable().Rows)
                {
                    NewDt.ImportRow(dataRow);
                }
            }
        }

        /// <summary>
        /// Returns true at the first row that fails the chord-member check, after scrolling that
        /// row into view and showing a message. Returns false when every row passes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool jcsfdhsj(DataGridView dgv, int sxxh = 0)
        {
            int num = 1;
            // The loop stops before the grid's last row, which is the blank new-row entry.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                string text = string.Concat(dgv["jm", i].Value);
                // The check applies only to jm containing 带 and not 抗. For those rows sn must
                // contain 弦.
                if (text.Contains("带") && !text.Contains("抗"))
                {
                    string text2 = string.Concat(dgv["sn", i].Value);
                    if (!text2.Contains("弦"))
                    {
                        dgv.FirstDisplayedScrollingRowIndex = i;
                        MessageBox.Show("带节点标记，弦杆数据列不符合!", "Estruc8.0-弦杆计算结果：", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        return true;
                    }
                }
                // When sxxh is above zero, sx is renumbered 1, 2, 3 and so on across qualifying
                // rows in the same pass. A failure partway through leaves the rows before it
                // already renumbered.
                if (sxxh > 0)
                {
                    string text3 = string.Concat(dgv["sn", i].Value);
                    if (text3.Length > 1 && text != "" && string.Concat(dgv["m2", i].Value) != "")
                    {
                        dgv["sx", i].Value = num;
                        num++;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Recomputes co2 from the joint text for rows that have jm2. Rows whose jgshj is 20
        /// characters or shorter, or whose cm2 is shorter than 2, keep their co2.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void jisuangjietou(DataGridView dgv2)
        {
            int i = 0;
            while (i < dgv2.RowCount - 1)
            {
                if (string.Concat(dgv2["jm2", i].Value) != "")
                {
                    string text = string.Concat(dgv2["jgshj", i].Value);
                    if (text.Length > 20)
                    {
                        string text2 = string.Concat(dgv2["cm2", i].Value);
                        if (text2.Length >= 2)
                        {
                            List_diagram list_diagram = List_diagram.ExRead(text);
                            // The joint text is parsed into a diagram, and CalLength gets cm2
                            // without its first character. Element 1 of the result becomes co2.
                            dgv2["co2", i].Value = List_diagram.CalLength(list_diagram, text2.Substring(1))[1];
                        }
                    }
                }
                i++;
            }
        }

        /// <summary>
        /// Turns dt into merged grid rows and appends them to dgv2. dt must not already have the
        /// four added columns, since Columns.Add throws on a duplicate name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void MergeSameData_Beam(DataTable dt, DataGridView dgv2)
        {
            dt.Columns.Add("hebingxiabiao", Type.GetType("System.String"));
            dt.Columns.Add("hebingliebiao", Type.GetType("System.String"));
            dt.Columns.Add("jisuanfuhao", Type.GetType("System.String"));
            dt.Columns.Add("mx_co2", Type.GetType("System.String"));
            int num = 0;
            string text = "";
            int num2 = 0;
            int num3;
            DataTable table;
            int i;
            string value;
            int num4;
            DataTable table2;
            string text2;
            int jsmin;
            for (; num2 < dt.Rows.Count; num2++)
            {
                // Contains is true for an empty string, so a row with a non-empty cm and an empty
                // jm2 also takes this branch and gets hebingxiabiao equal to the row count.
                if (string.Concat(dt.Rows[num2]["cm"]) != "" && "单带多斜带弯".Contains(string.Concat(dt.Rows[num2]["jm2"])))
                {
                    dt.Rows[num2]["hebingxiabiao"] = dt.Rows.Count;
                    dt.Rows[num2]["hebingliebiao"] = "cm";
                }
                else
                {
                    if (dt.Rows[num2]["gldm"].ToString().Length > 1)
                    {
                        // A gldm longer than one character starts a group. With cm "L1" and gldm
                        // "A*3", jisuanfuhao becomes "L1+3". Later rows with a short gldm reuse
                        // that group's index and text, and rows before any group get 0 and "".
                        num = num2;
                        string[] array2 = dt.Rows[num2]["gldm"].ToString().Split('*');
                        text = string.Concat(dt.Rows[num2]["cm"], (array2.Length > 1) ? ("+" + array2[1]) : "");
                        dt.Rows[num2]["hebingxiabiao"] = num;
                        dt.Rows[num2]["jisuanfuhao"] = text;
                    }
                    else
                    {
                        dt.Rows[num2]["hebingxiabiao"] = num;
                        dt.Rows[num2]["jisuanfuhao"] = text;
                    }
                }
            }
            for (num2 = 0; num2 < dt.Rows.Count; num2++)
            {
                dt.Rows[num2]["mx_co2"] = dt.Rows[num2]["ycs_r"] + string.Concat(dt.Rows[num2]["co2"]) + dt.Rows[num2]["ycs_l"] + dt.Rows[num2]["cjc"];
                // The 檩连 test runs on cm before the next steps cut off its first character.
                if (dt.Rows[num2]["cm"].ToString().Contains("檩连"))
                {
                    DataRow dataRow = dt.Rows[num2];
                    dataRow["mx_co2"] = string.Concat(dataRow["mx_co2"], dt.Rows[num2]["jgyjs"]);
                }
                num3 = int.Parse(Eval(string.Concat(dt.Rows[num2]["iSetQty"]), 0));
                dt.Rows[num2]["cm"] = dt.Rows[num2]["cm"].ToString().Substring(1);
                // With co2 "125" and an evaluated iSetQty of 2, pz becomes 62.5.
                dt.Rows[num2]["pz"] = Math.Round(TextToNum(string.Concat(dt.Rows[num2]["co2"])) / num3, 1);
                dt.Rows[num2]["csl_dj"] = num3;
                dt.Rows[num2]["mx_sl"] = num3;
                dt.Rows[num2]["ycs_r"] = "";
            }
            dt.DefaultView.Sort = "lb DESC,mx_co2 DESC,mx_sl DESC";
            table = dt.DefaultView.ToTable();
            i = table.Rows.Count;
            // Rows are sorted so equal "mm2" values sit next to each other. The walk runs from the
            // last row upward, so removing row num2+1 never shifts a row that is still to be
            // visited. An empty table skips the walk.
            value = (i > 0) ? string.Concat(table.Rows[i - 1]["mm2"]) : "";
            num4 = (i > 0) ? TextToInt(string.Concat(table.Rows[i - 1]["cm"])) : 0;
            if (i > 0) table.Rows[i - 1]["mx_sl"] = table.Rows[i - 1]["csl_dj"] = num4;
            num2 = i - 2;
            for (; !(num2 < 0); num2--)
            {
                if (string.Equals(value, string.Concat(table.Rows[num2]["mm2"])))
                {
                    // With neighbours at rows 4 and 5 sharing mm2 and having cm counts 3 and 2,
                    // the walk starts with 2, adds 3 at row 4, removes row 5, and row 4 keeps
                    // mx_sl 5.
                    num4 += TextToInt(string.Concat(table.Rows[num2]["cm"]));
                    table.Rows.RemoveAt(num2 + 1);
                }
                else
                {
                    value = string.Concat(table.Rows[num2]["mm2"]);
                    num4 = TextToInt(string.Concat(table.Rows[num2]["cm"]));
                }
                // The last row (index i-1) took its own count before the walk.
                table.Rows[num2]["mx_sl"] = num4;
                table.Rows[num2]["csl_dj"] = num4;
            }
            // The merged rows are sorted again by lb and by their summed counts.
            table.DefaultView.Sort = "lb DESC,mx_sl DESC";
            table2 = table.DefaultView.ToTable();
            num2 = 0;
            while (num2 < table2.Rows.Count)
            {
                // mxxh is filled on the first row and on any row whose ycs_r differs from the row
                // above.
                if (num2 == 0 || !string.Equals(string.Concat(table2.Rows[num2]["ycs_r"]), string.Concat(table2.Rows[num2 - 1]["ycs_r"])))
                {
                    table2.Rows[num2]["mxxh"] = table2.Rows[num2]["mx_sl"];
                }
                // When Hzllbblbz is off, a mx_co2 of "0" is blanked and any other value is
                // replaced by mx_ko2.
                if (!t_setup.Hzllbblbz)
                {
                    if (string.Concat(table2.Rows[num2]["mx_co2"]) == "0")
                    {
                        table2.Rows[num2]["mx_co2"] = "";
                    }
                    else
                    {
                        table2.Rows[num2]["mx_co2"] = table2.Rows[num2]["mx_ko2"];
                    }
                }
                num2++;
            }
            table2.Columns.Remove("ycs_r");
            table2.Columns.Remove("ycs_l");
            table2.Columns.Remove("jgyjs");
            table2.Columns.Remove("cjc");
            for (num2 = 0; num2 < table2.Rows.Count; num2++)
            {
                dgv2.Rows.Add();
                // The grid keeps a blank new-row entry last, so RowCount minus 2 is the row that
                // was just added.
                i = dgv2.RowCount - 2;
                text2 = string.Concat(table2.Rows[num2]["jgshj"]);
                if (text2.Length > 20)
                {
                    rowProp = XmlDeserializeRowProp(text2);
                    // The row height is the larger of the stored row height and Lb_hg, scaled by
                    // xtxsbl and passed through ceiling.
                    dgv2.Rows[i].Height = ceiling(Math.Max(rowProp.RowH, t_setup.Lb_hg) * EssInfo.xtxsbl, 1);
                }
                jsmin = 0;
                // Values are copied by column position, so grid columns must match the table's
                // column order. The last three table columns (hebingliebiao, jisuanfuhao and
                // mx_co2) are not copied.
                for (; jsmin < table2.Columns.Count - 3; jsmin++)
                {
                    dgv2[jsmin, i].Value = string.Concat(table2.Rows[num2][jsmin]);
                }
            }
        }

        /// <summary>
        /// Works on this grid's own cells through base. It adds up pz for each group and writes the
        /// total into the first blank-sname row after the group.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void CalGouJianWeight(DataGridView dgv)
        {
            List<int> list = new List<int>();
            List<int> list2 = new List<int>();
            bool flag = true;
            int i = 0;
            // list collects the first row of each run of non-empty sname, and list2 collects the
            // first empty-sname row that ends each run.
            for (; i < RowCount - 1; i++)
            {
                if (flag)
                {
                    if (string.Concat(base["sname", i].Value) != "")
                    {
                        list.Add(i);
                        flag = false;
                    }
                }
                else if (string.Concat(base["sname", i].Value) == "")
                {
                    list2.Add(i);
                    flag = true;
                }
            }
            // This end marker lets the last run be summed. If a run reaches the end with no blank
            // row after it, its sum has no target row and is not written.
            list.Add(RowCount - 1);
            List<float> list3 = new List<float>();
            float num = 0f;
            i = 0;
            for (; i < list.Count - 1; i++)
            {
                num = 0f;
                // Each sum spans from one run's start up to the next run's start, so it also
                // includes the blank rows in between. With runs starting at rows 0 and 4, blank
                // rows 3 and 5, and RowCount 7, rows 0 to 3 go to row 3 and rows 4 to 5 go to row
                // 5.
                for (int j = list[i]; j < list[i + 1]; j++)
                {
                    if (base["pz", j].Value != null)
                    {
                        num += TextToNum(string.Concat(base["pz", j].Value));
                    }
                }
                list3.Add(num);
            }
            i = 0;
            for (; i < list2.Count; i++)
            {
                base["pz", list2[i]].Value = "构建配重：" + ceiling(list3[i], 1) + " 公斤";
            }
        }

        /// <summary>
        /// For each dgv2 row listing names in sz, copies its ss onto the matching dgv1 rows,
        /// recomputes them, highlights them, and reports the count.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void TongBuMingXiBiao(DataGridView dgv1, DataGridView dgv2)
        {
            int num = 0;
            for (int i = 0; i < dgv2.RowCount - 1; i++)
            {
                if (string.Concat(dgv2["sz", i].Value) != "")
                {
                    // sz holds names separated by 、, and empty pieces are dropped.
                    string[] array = dgv2["sz", i].Value.ToString().Split(new string[1] { "、" }, StringSplitOptions.RemoveEmptyEntries);
                    for (int j = 0; j < array.Length; j++)
                    {
                        for (int k = 0; k < dgv1.RowCount - 1; k++)
                        {
                            if (string.Concat(dgv1["jm", k].Value) == array[j])
                            {
                                // A copy needs a non-empty ss on dgv1, a jm that differs but has
                                // the same length, and equal cm and cz in both grids.
                                if (string.Concat(dgv1["ss", k].Value) != "" && string.Concat(dgv2["jm", i].Value) != string.Concat(dgv1["jm", k].Value) && dgv2["jm", i].Value.ToString().Length == dgv1["jm", k].Value.ToString().Length && string.Concat(dgv2["cm", i].Value) == string.Concat(dgv1["cm", k].Value) && string.Concat(dgv2["cz", i].Value) == string.Concat(dgv1["cz", k].Value))
                                {
                                    dgv1["ss", k].Value = dgv2["ss", i].Value;
                                    Length_WeightCompute(dgv1, k, 0);
                                    dgv1.Rows[k].DefaultCellStyle.BackColor = Color.MistyRose;
                                    num++;
                                }
                                // Only the first dgv1 row whose jm equals the name is looked at,
                                // whether or not it was updated.
                                break;
                            }
                        }
                    }
                }
            }
            if (num > 0)
            {
                MessageBox.Show("同步完成，共同步" + num + "处", "Estruc8.0-标记截面同步", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                MessageBox.Show("没有找到同步项目", "Estruc8.0-标记截面同步", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Walks the grid upward and writes the sum of each run of detail rows into the non-detail
        /// row just above it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void FenGeHeJi(DataGridView dgv2, string xuanxing = "")
        {
            // A grid with fewer than 2 rows holds nothing but the new-row entry, so there is
            // nothing to total.
            if (dgv2.RowCount < 2)
            {
                return;
            }
            // A blank row is inserted at the top so the first group has a row above it to receive
            // its subtotal. The loop runs down to row 0.
            if (string.Concat(dgv2["ncs_r", 0].Value) != "")
            {
                dgv2.Rows.Insert(0, 1);
            }
            float num = 0f;
            for (int num2 = dgv2.RowCount - 2; num2 >= 0; num2--)
            {
                // Detail rows need ncs_r, est_bz_fgx and pz all filled. With xuanxing empty, each
                // detail row's weight is recomputed before it is added.
                if (string.Concat(dgv2["ncs_r", num2].Value) != "" && string.Concat(dgv2["est_bz_fgx", num2].Value) != "" && string.Concat(dgv2["pz", num2].Value) != "")
                {
                    if (xuanxing == "")
                    {
                        WeightCompute(dgv2, num2);
                    }
                    num += TextToNum(string.Concat(dgv2["pz", num2].Value));
                    continue;
                }
                // A run that sums to exactly zero writes nothing. Either way the sum is reset, so
                // each total covers only the run directly below.
                if (num != 0f)
                {
                    // For detail pz values 1.5, 2 and 0.25, this row gets "3.75 公斤".
                    dgv2["pz", num2].Value = Math.Round(num, 2) + " 公斤";
                    if (xuanxing == "模型数据")
                    {
                        dgv2.Rows[num2].DefaultCellStyle.BackColor = ColorTranslator.FromHtml(t_setup.Lb_bjys);
                        shezhihanggeshi(dgv2, num2, "pz", null);
                    }
                }
                num = 0f;
            }
        }
    }
}
