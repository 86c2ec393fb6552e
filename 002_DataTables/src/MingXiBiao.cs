/*
 * Turns the rows of a rebar detail grid into DataTables, merges rows that describe the same bar,
 * and writes the result back into a grid. zaihuizong is the entry point: it copies the grid's data
 * rows into one table, or into tables split at group header rows, clears the grid, and then either
 * calls MergeSameData or writes back the table from jiagongfenleihuizong. MergeSameData either
 * hands off to MergeSameData_Beam or runs HuiZongQianZhunBei, which rewrites keys and sorts, and
 * then HuiZongJiSuang, which sums runs of rows, folds rows with matching diagrams together and
 * calls neicunshujuxierubiao to fill the grid. The tables take the grid's column names in grid
 * order, so values are copied back by column index.
 */
using System;
using System.Xml.Serialization;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Publics;
using Ediagram;
using System.Windows.Forms;
using System.Data;
using System.Text.RegularExpressions;
using System.Data.SqlClient;

namespace DataTables
{
    public partial class MingXiBiao : E_dgv
    {
        //将dgv有数据的行放到一个datatable里返回给主程序
        [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable hzlb_DataGridViewToDataTable(DataGridView dgv)
        {
            // Columns added by name alone hold strings, and each keeps the name and position of
            // its grid column, which the copy by index below relies on.
            DataTable mydt = new DataTable();
            foreach (DataGridViewColumn dc in dgv.Columns) mydt.Columns.Add(dc.Name);
            for (int m = 0; m < dgv.RowCount - 1; m++)//dgv.RowCount-1是指最后一行
            {
                // A null cell plus "" gives "", so hidden rows, rows with an empty or null 构件号 and
                // rows whose 图号 is 底图 are left out; the loop bound skips the grid's last row.
                if (dgv.Rows[m].Visible && dgv["构件号", m].Value + "" != "" && dgv["图号", m].Value + "" != "底图")
                {
                    DataRow dr_mrb = mydt.NewRow();
                    for (int j = 0; j < mydt.Columns.Count; j++)
                    {
                        dr_mrb[j] = dgv[j, m].Value;
                    }
                    mydt.Rows.Add(dr_mrb);
                }
            }
            return mydt;
        }
        //将dgv有数据的行按同一图号放到n个datatable里返回给主程序
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ArrayList hzlb_DataGridViewToArrayList(DataGridView dgv)
        {
            // The list alternates a group name string and the DataTable of that group's rows, so
            // callers read it in pairs, as zaihuizong does with ii += 2.
            ArrayList rsarrl = new ArrayList();
            int startindex = 0;
            // Each pass collects one group starting at startindex; at most 100 groups are
            // gathered, and the method returns as soon as the last data row (RowCount - 2) is
            // reached.
            for (int ii = 0; ii < 100; ii++)
            {
                string tuhao = "";
                DataTable dtab = new DataTable();
                foreach (DataGridViewColumn dc in dgv.Columns) dtab.Columns.Add(dc.Name);
                for (int m = startindex; m < dgv.RowCount - 1; m++)//dgv.RowCount-1是指最后一行
                {
                    string gjh = dgv["构件号", m].Value + "";
                    // A header row is visible, has an empty 图号 and a 构件号 of 2 to 19 characters.
                    // Other visible rows with a 构件号 and a 图号 other than 底图 are data rows,
                    // including a header-like row whose 构件号 has one character or 20 or more.
                    if (dgv.Rows[m].Visible && dgv["图号", m].Value + "" == "" && gjh.Length > 1 && gjh.Length < 20)
                    {
                        // The first header of a pass names the group; data rows met before it,
                        // which only happens in the first pass, still join this group.
                        if (tuhao == "")
                        {
                            tuhao = gjh;
                        }
                        else
                        {
                            // A second header closes the group. A group with no data rows is not
                            // added here, and the next pass restarts at this header so that it
                            // names the next group.
                            if (dtab.Rows.Count > 0)
                            {
                                rsarrl.Add(tuhao);
                                rsarrl.Add(dtab);
                            }
                            startindex = m;
                            break;
                        }
                    }
                    else if (dgv.Rows[m].Visible && dgv["构件号", m].Value + "" != "" && dgv["图号", m].Value + "" != "底图")
                    {
                        DataRow dr_mrb = dtab.NewRow();
                        for (int j = 0; j < dtab.Columns.Count; j++)
                        {
                            dr_mrb[j] = dgv[j, m].Value;
                        }
                        dtab.Rows.Add(dr_mrb);
                    }
                    // On the last data row the current group is added even if its table is empty,
                    // e.g. when that row is itself a header, giving a trailing name with no rows.
                    if (m == dgv.RowCount - 2)
                    {
                        rsarrl.Add(tuhao);
                        rsarrl.Add(dtab);
                        return rsarrl;
                    }
                }
            }
            // Reached with an empty list when the grid has no data rows, or after 100 groups have
            // been collected.
            return rsarrl;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void MergeSameData(DataTable dt, DataGridView dgv2, string zaihuizong = "")
        {
            // In 标准层汇总模式 the zaihuizong argument is not passed on.
            if (TableSetup.huizongmoshi == "标准层汇总模式") MergeSameData_Beam(dt, dgv2);
            else
            {
                // The prepared table is a new sorted copy; dt keeps its row order, though its
                // cells were changed in place.
                HuiZongJiSuang(HuiZongQianZhunBei(dt, zaihuizong), dgv2, zaihuizong);
            }
        }


        //将构件按 状态描述、名称相同、类型相同的规律进行汇总计算
        [MethodImpl(MethodImplOptions.NoInlining)]
        DataTable HuiZongQianZhunBei(DataTable dt, string zaihuizong = "")
        {
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                try
                {
                    // 状态描述 becomes a combined key of the old 状态描述 followed by 构件名称, e.g. X and Y
                    // give XY.
                    dt.Rows[i]["状态描述"] = dt.Rows[i]["状态描述"] + "" + dt.Rows[i]["构件名称"];
                    if (dt.Rows[i]["备注"].ToString().Contains("编号同上"))
                    {
                        // Appending the 1-based row number keeps rows marked 编号同上 distinct, e.g.
                        // row index 4 with 构件号 K becomes K5.
                        dt.Rows[i]["构件号"] = dt.Rows[i]["构件号"] + "" + (i + 1);
                    }
                    string gjh = dt.Rows[i]["构件号"] + "";
                    if (gjh.Contains("~") && dt.Rows[i]["备注"].ToString().Contains("编号同上"))
                    {
                        // For such a row whose 构件号 holds a ~, the key is replaced by the numbered
                        // 构件号 itself.
                        dt.Rows[i]["状态描述"] = gjh;
                    }
                    // Only a first-time merge clears 构件名称; a re-merge (zaihuizong set) keeps it.
                    if (zaihuizong == "") dt.Rows[i]["构件名称"] = "";
                    // The code is kept here; HuiZongJiSuang clears it on rows folded into a later
                    // row and then deletes every row whose 构件号 is empty.

                }
                catch (Exception ex)
                {
                    // A failure is reported with the 1-based row number and the loop goes on,
                    // leaving that row partly updated.
                    MessageBox.Show(i + 1 + "构件号格式不对，请修改后再汇总。" + ex.Message, "出错了！！", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                }
            }
            dt.DefaultView.Sort = "状态描述 asc";

            // ToTable returns a new table in 状态描述 order; the view's sort does not reorder dt.Rows.
            return dt.DefaultView.ToTable();
        }
        /// <summary>
        /// 结果放在datagridview中，将相同钢筋汇总
        /// </summary>
        /// <param name="dt1"></param>
        /// <param name="dgv2">结果datagridview</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        void HuiZongJiSuang(DataTable dt1, DataGridView dgv2, string zaihuizong = "")
        {
            // An empty table is reported and nothing is written to dgv2.
            if (dt1.Rows.Count == 0)
            {
                MessageBox.Show("您选择的区域内没有钢筋构件", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            string bianhao = "构件号";//原系统中是用构件号过渡，现改用s3g、s3gb汇总钢筋
            if (zaihuizong != "") bianhao = "s3gb";
            //逐行判断，将同种钢筋行进行合并，这种方法较为建议，一个个循环存入DateBase数据库对性能消耗比较大。
            string s3;
            string s3b;//s3b中是数量-图号-构件号-构件名称
            int imv;//第1、2钢筋 合计计算中间数，用来判断计算结果是不是为非0或其他符号连接的数字
            // s3 holds the running total of s3g and s3b the comma-joined bianhao values for the
            // current run of adjacent rows with equal 第1钢筋, seeded from row 0.
            s3 = dt1.Rows[0]["s3g"] + "";
            s3b = dt1.Rows[0][bianhao] + "";
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                // Only the last row of a run gets the totals; earlier rows get an empty 构件号 and
                // are deleted below. E.g. 第1钢筋 A,A,B with bianhao K1,K2,K3 leaves row 0 for
                // deletion, row 1 with K1,K2 and the summed s3g of rows 0 and 1, and row 2 with K3
                // and its own s3g.
                if (i == dt1.Rows.Count - 1)
                {
                    dt1.Rows[i]["s3g"] = s3;
                    dt1.Rows[i][bianhao] = s3b;
                }
                else if (dt1.Rows[i + 1]["第1钢筋"] + "" == dt1.Rows[i]["第1钢筋"] + "")
                {
                    // The sum of IsNumeric on the running total and on the next row's s3g is
                    // stored back as text.
                    imv = IsNumeric(s3) + IsNumeric(dt1.Rows[i + 1]["s3g"] + "");
                    s3 = "" + imv;
                    s3b = s3b + "," + dt1.Rows[i + 1][bianhao];
                    dt1.Rows[i]["构件号"] = "";
                }
                else
                {
                    dt1.Rows[i]["s3g"] = s3;
                    dt1.Rows[i][bianhao] = s3b;
                    s3 = dt1.Rows[i + 1]["s3g"] + "";
                    s3b = dt1.Rows[i + 1][bianhao] + "";
                }

            }
            // Walking backwards keeps the indexes of rows not yet visited valid whether Delete
            // removes a row at once or only marks it; either way the DefaultView copy below leaves
            // it out.
            for (int i = dt1.Rows.Count - 1; i >= 0; i--)
            {
                if ((dt1.Rows[i]["构件号"] + "") == "")
                {
                    dt1.Rows[i].Delete();
                    continue;
                }
                string leixing = dt1.Rows[i]["构件号"] + "";
                // The 构件号 is split into its first character, kept as 构件号, and 200 plus IsNumeric
                // of the rest, stored in 构件名称 as a sort key.
                dt1.Rows[i]["构件号"] = leixing.Substring(0, 1);
                dt1.Rows[i]["构件名称"] = 200 + IsNumeric(leixing.Substring(1));

                // 状态描述 is reused as a key derived from 图号 alone: 100000 plus its IsNumeric value
                // when that is positive, otherwise 200000 plus the 图号's length, so equal 图号 always
                // give equal keys.
                int pxboli = IsNumeric(dt1.Rows[i]["图号"] + "");
                if (pxboli > 0)//如果是非0的构件，按数字降序排
                {
                    dt1.Rows[i]["状态描述"] = 100000 + pxboli;
                }
                else
                {
                    dt1.Rows[i]["状态描述"] = 200000 + dt1.Rows[i]["图号"].ToString().Length;
                }
            }

            // Rows with the same leading 构件号 character and 图号 end up adjacent, which both passes
            // below rely on when comparing each row with the one before it.
            dt1.DefaultView.Sort = "构件号 asc,图号 asc,构件名称 asc,状态描述 desc";
            DataTable dt2 = dt1.DefaultView.ToTable();

            //在这里要进行简图压缩
            int cdmtdx = t_setup.Lb_jtcdqz * t_setup.Lb_cddwxs;

            // Row 0 is simplified only when row 1 shares its 图号, as the loop below requires for
            // later rows.
            if (dt2.Rows.Count > 1 && dt2.Rows[0]["图号"].ToString() == dt2.Rows[1]["图号"].ToString())
            {
                dt2.Rows[0]["钢筋简图"] = List_diagram.Quzheng_Jiantu(dt2.Rows[0]["钢筋简图"].ToString(), cdmtdx);
            }
            for (int m = 1; m < dt2.Rows.Count; m++)
            {
                string gujttu = dt2.Rows[m]["状态描述"] + "";
                // Since 状态描述 was derived from 图号 alone, equal 图号 already give equal 状态描述 here.
                if (dt2.Rows[m]["图号"].ToString() == dt2.Rows[m - 1]["图号"].ToString() && gujttu == dt2.Rows[m - 1]["状态描述"].ToString() && gujttu.Length > 4 && TextToInt(gujttu.Substring(0, 1)) < 7)
                {
                    dt2.Rows[m]["钢筋简图"] = List_diagram.Quzheng_Jiantu(dt2.Rows[m]["钢筋简图"].ToString(), cdmtdx);
                }
            }

            //判断形状和图形是否可以合并
            string typestr1 = "浮筋^封闭箍^双铰内封闭箍^单铰内封闭箍^知心^燕尾";
            string typestr2 = "衍生封闭箍^衍生单侧开口箍5^衍生单侧开口箍6";
            string typestr3 = "单铰外开口箍^单铰双侧开口箍^单铰双侧内封闭箍^摇摆^扒钉";
            string typestr4 = "箍筋钩";
            bool zongzuishiwei = false;//总是末尾是相对的
            bool huizong2 = false;
            // Runs from the bottom so RemoveAt(m) only shifts rows already examined; each merge
            // folds row m into row m-1.
            for (int m = dt2.Rows.Count - 1; m > 0; m--)
            {
                // Only rows whose 构件原类型 has 4 or 5 characters take part.
                if (dt2.Rows[m]["构件原类型"].ToString().Length < 6 && dt2.Rows[m]["构件原类型"].ToString().Length > 3)
                {
                    if (string.Equals(dt2.Rows[m]["构件名称"] + "" + dt2.Rows[m]["状态描述"], dt2.Rows[m - 1]["构件名称"] + "" + dt2.Rows[m - 1]["状态描述"]))
                    {
                        zongzuishiwei = false;
                        huizong2 = false;
                        // The type lists are tested with Contains on the whole ^-joined string, so
                        // any part of a listed name also matches. zongzuishiwei marks a pair both
                        // in typestr2 or both in typestr3, huizong2 a pair both in typestr4;
                        // either lets the pair merge without the hook comparison.
                        if ((typestr2.Contains(dt2.Rows[m]["构件原类型"].ToString()) && (typestr2.Contains(dt2.Rows[m - 1]["构件原类型"].ToString()))) || (typestr3.Contains(dt2.Rows[m]["构件原类型"].ToString()) && (typestr3.Contains(dt2.Rows[m - 1]["构件原类型"].ToString()))))
                        {
                            zongzuishiwei = true;
                        }
                        else if (typestr4.Contains(dt2.Rows[m]["构件原类型"].ToString()) && typestr4.Contains(dt2.Rows[m - 1]["构件原类型"].ToString()))
                        {
                            huizong2 = true;
                        }
                        if (dt2.Rows[m]["状态描述"] + "" == dt2.Rows[m - 1]["状态描述"] + "" || typestr1.Contains(dt2.Rows[m]["构件原类型"] + "") && typestr1.Contains(dt2.Rows[m - 1]["构件原类型"] + "") || huizong2 || zongzuishiwei)
                        {
                            string[] liangedbh = List_diagram.GetAllCdu(dt2.Rows[m]["钢筋简图"] + "");//获取修改后的钢筋简图字符数组
                            string[] liangedbs = List_diagram.GetAllCdu(dt2.Rows[m - 1]["钢筋简图"] + "");
                            // The GetAllCdu results must have the same length above 1, unless the
                            // row is [自动设置] or the pair is zongzuishiwei.
                            if ((liangedbh.Length == liangedbs.Length && liangedbh.Length > 1) || (dt2.Rows[m]["备注"] + "" == "[自动设置]") || zongzuishiwei)//判断两个钢筋简图是否首尾相同
                            {
                                int biaoqi = liangedbh.Length - 1;
                                // The first and last entries must match, either in the same order
                                // or swapped, so a diagram listed in reverse still matches.
                                if (liangedbs.Length - 1 >= biaoqi && ((liangedbh[0] == liangedbs[0] && liangedbh[biaoqi] == liangedbs[biaoqi]) || (liangedbh[0] == liangedbs[biaoqi] && liangedbh[biaoqi] == liangedbs[0])))
                                {
                                    //j局部比较构件的弯钩
                                    List<string> bgh = List_diagram.GetAllJtou(dt2.Rows[m]["钢筋简图"] + "");//获取修改后的钢筋简图字符数组
                                    List<string> bgs = List_diagram.GetAllJtou(dt2.Rows[m - 1]["钢筋简图"] + "");
                                    bool biaos = false;
                                    // For a [自动设置] row, hooks are compared only if a GetAllJtou
                                    // entry of either row holds ③ followed by any character other
                                    // than ①.
                                    if (dt2.Rows[m]["备注"] + "" == "[自动设置]")
                                    {
                                        foreach (string str in bgh)
                                        {
                                            if (Regex.IsMatch(str, "③[^①]"))
                                            {
                                                biaos = true;
                                                break;
                                            }
                                        }
                                        if (!biaos)
                                        {
                                            foreach (string str in bgs)
                                            {
                                                if (Regex.IsMatch(str, "③[^①]")) { biaos = true; break; }
                                            }
                                        }
                                    }
                                    if (!zongzuishiwei && !huizong2 && ((dt2.Rows[m]["备注"] + "") != "[自动设置]" || biaos))
                                    {
                                        // Hook lists must match in count and element by element;
                                        // any difference skips the merge and moves on to the row
                                        // above.
                                        if (bgh.Count != bgs.Count) continue;
                                        bool biaoqi2 = false;
                                        for (int k = 0; k < bgh.Count; k++)
                                        {
                                            if (bgh[k] != bgs[k])
                                            {
                                                biaoqi2 = true;
                                                break;
                                            }
                                        }
                                        if (biaoqi2) continue;
                                    }
                                    // Row m-1's 状态描述 becomes the TextToInt sum of both, the two 备注
                                    // are joined with 、, and row m is removed.
                                    dt2.Rows[m - 1]["状态描述"] = TextToInt(dt2.Rows[m - 1]["状态描述"] + "") + TextToInt(dt2.Rows[m]["状态描述"] + "");
                                    dt2.Rows[m - 1]["备注"] = dt2.Rows[m - 1]["备注"] + "、" + dt2.Rows[m]["备注"];
                                    dt2.Rows.RemoveAt(m);
                                }
                            }
                        }
                    }
                }
            }
            neicunshujuxierubiao(dt2, dgv2);//将内存构件表导入构件表
            // Only a re-merge strips repeated entries from 构件名称.
            if (zaihuizong != "") qudiaochongfuxuhao(dgv2);

        }


        //将dt的内容写入dgv2
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void neicunshujuxierubiao(DataTable dt2, DataGridView dgv2)
        {
            for (int i = 0; i < dt2.Rows.Count; i++)
            {
                try
                {
                    dgv2.Rows.Add();
                    // The added row sits at RowCount - 2, just above the grid's last row.
                    int x = dgv2.RowCount - 2;
                    string setr = dt2.Rows[i]["备用"] + "";
                    // A 备用 value longer than 20 characters is read as serialized row properties
                    // into the shared rowProp field; the row height becomes the larger of its RowH
                    // and Lb_hg, times xtxsbl, passed through ceiling.
                    if (setr.Length > 20)
                    {
                        rowProp = XmlDeserializeRowProp(setr);
                        dgv2.Rows[x].Height = ceiling(Math.Max(rowProp.RowH, t_setup.Lb_hg) * EssInfo.xtxsbl, 1);
                    }
                    // Values are copied by position, so dt2 must keep dgv2's column order; the
                    // last column is not copied.
                    for (int j = 0; j < dt2.Columns.Count - 1; j++)
                    {
                        dgv2[j, x].Value = dt2.Rows[i][j] + "";
                    }
                    dgv2["备用", x].Value = "";//因为上面循环所以需要在这里
                }
                catch (Exception ex)
                {
                    // A failing row is reported and skipped; the grid row already added for it
                    // stays.
                    MessageBox.Show(i + 1 + "构件号格式不对，请修改后再汇总。" + ex.Message, "出错了！！", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        //去掉构件重复的序号
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void qudiaochongfuxuhao(DataGridView dgv2)
        {
            for (int i = 0; i < dgv2.RowCount - 1; i++)
            {
                if ((dgv2["构件名称", i].Value + "") != "")
                {
                    string wholenumber = dgv2["构件名称", i].Value.ToString();
                    // The list is split on commas and rebuilt through a HashSet, so 3,5,3 keeps 3
                    // and 5 once each.
                    string[] splitarray = wholenumber.Split(',');
                    HashSet<string> hash = new HashSet<string>();
                    for (int j = 0; j < splitarray.Length; j++)
                    {
                        hash.Add(splitarray[j]);
                    }
                    dgv2["构件名称", i].Value = string.Join(",", hash);
                }
            }
        }

        //将所有的数据再次进行整理和汇总
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void zaihuizong(DataGridView dgv2, string xuanxiang)
        {
            // RowCount below 2 means no row besides the grid's last one, so there is nothing to
            // merge.
            if (dgv2.RowCount < 2) return;
            bool qingKongDgv = false;
            ArrayList huizonglb = null;
            // With Ykhfghz set, rows are split into named groups at header rows; otherwise one
            // unnamed group holds every data row.
            if (t_setup.Ykhfghz) huizonglb = hzlb_DataGridViewToArrayList(dgv2);
            else
            {
                huizonglb = new ArrayList();
                huizonglb.Add("");
                huizonglb.Add(hzlb_DataGridViewToDataTable(dgv2));
            }
            if (huizonglb.Count > 0)
            {
                // Clearing comes only after all data rows were copied into tables, so the grid is
                // rebuilt from them.
                if (dgv2.RowCount > 1) dgv2.Rows.Clear();
                qingKongDgv = true;
            }

            for (int ii = 0; ii < huizonglb.Count; ii += 2)
            {
                // A named group first gets a header row, formatted as 标高, whose 构件号 is the group
                // name.
                if ((string)huizonglb[ii] != "")
                {
                    dgv2.Rows.Add();
                    shezhihanggeshi(dgv2, dgv2.RowCount - 2, "标高", t_setup.Hsx_ztdx);
                    dgv2["构件号", dgv2.RowCount - 2].Value = huizonglb[ii] + "";
                }
                // Passing 合并 makes HuiZongJiSuang total into s3gb instead of 构件号 and keeps 构件名称.
                if (xuanxiang == "合并") MergeSameData((DataTable)huizonglb[ii + 1], dgv2, "合并");
                else if (xuanxiang == "将相同写在一行") neicunshujuxierubiao(jiagongfenleihuizong((DataTable)huizonglb[ii + 1]), dgv2);

            }
            if (qingKongDgv)
            {
                // These steps run only when the grid was rebuilt; FenGeHeJi is called only for 合并.
                Number_Weight(dgv2);
                jisuangjietou(dgv2);
                if (xuanxiang == "合并") FenGeHeJi(dgv2, "自动合并") ;//合计
            }
        }
    }
}
