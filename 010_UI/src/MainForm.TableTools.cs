/*
 * Toolbar and menu handlers that work on the rebar grid. They cover a backup save and undo/redo
 * over the snapshot list temp, indexed by undo and restored through RestoreTable. A column-header
 * filter uses comboBox1 to pick a value and checkBox1 to clear it. Other commands hand the grid to
 * detailTable, open tool forms sharing g_setup and t_setup, or connect to CAD through
 * Publics.Acad. Several handlers read the dgv field and others dataGridView1, and the summary ones
 * write the grid built in dataGridView2 to disk.
 */
using System;
namespace UI
{
    public partial class MainForm
    {
        private void button_Backup_Click(object sender, EventArgs e)
        {
            // Passes a mode string as bc_bf. SaveDataGridView overwrites the .lb file only when
            // the mode is empty; otherwise it writes a timestamped copy.
            SaveDataGridView(dataGridView1, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x82));
        }

        private void button_Undo_Click(object sender, EventArgs e)
        {
            // Steps back one snapshot and restores it. For example, with three snapshots and undo
            // = 2, snapshot 1 is restored. The Undo button is disabled at 0, which is what keeps
            // the index from going below zero.
            undo--;
            System.Collections.ArrayList arrL = (System.Collections.ArrayList)temp[undo];
            RestoreTable(arrL, dataGridView1);
            button_Rework.Enabled = true;
            if (undo < 1)
            {
                button_Undo.Enabled = false;
            }
        }

        private void button_Rework_Click(object sender, EventArgs e)
        {
            // Steps forward one snapshot. Redo is disabled once undo reaches temp.Count - 1, the
            // newest snapshot.
            undo++;
            System.Collections.ArrayList arrL = (System.Collections.ArrayList)temp[undo];
            RestoreTable(arrL, dataGridView1);
            button_Undo.Enabled = true;
            if (!(undo < temp.Count - 1))
            {
                button_Rework.Enabled = false;
            }
        }

        /// <summary>
        /// 恢复表格
        /// </summary>
        private void RestoreTable(System.Collections.ArrayList arrL, System.Windows.Forms.DataGridView dgv)
        {
            // A snapshot is an ArrayList with [0] the DataTable, [1] a Hashtable from row index to
            // Number8 tag, and [2] the top visible row. The old rows are cleared on dataGridView1
            // but filled on dgv, so callers pass dataGridView1.
            if (dataGridView1.RowCount > 1)
                dataGridView1.Rows.Clear();
            System.Data.DataTable dt = (System.Data.DataTable)arrL[0];
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                try
                {
                    dgv.Rows.Add();
                    //剖面图高度
                    if (!string.IsNullOrEmpty(dt.Rows[i][q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x138A)].ToString()))
                    {
                        string[] cds = dt.Rows[i][q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x138A)].ToString().Split(';');
                        // The first ';' part of the column gives the row height, with a floor of
                        // 45 here (OpenTable uses 30).
                        dgv.Rows[i].Height = System.Math.Max(met.IsNumeric(cds[0]), 45);
                    }
                    for (int j = 0; j < dt.Columns.Count; j++)
                    {
                        dgv[j, i].Value = dt.Rows[i][j].ToString();
                    }
                }
                catch (Exception es)
                {
                    System.Windows.Forms.MessageBox.Show(es.Message);
                }
            }
            // Restores the per-row tags by row index, as OpenTable does.
            System.Collections.Hashtable hashTab = (System.Collections.Hashtable)arrL[1];
            if (hashTab != null)
                foreach (System.Collections.DictionaryEntry de in hashTab)
                {
                    object o = de.Key;
                    dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x138A), (int)o].Tag = de.Value;
                }
            // The saved top row is applied without clamping.
            dataGridView1.FirstDisplayedScrollingRowIndex = (int)arrL[2];
        }

        /// <summary>
        /// 储存DataGridView数据
        /// </summary>
        private void SaveUndo()
        {
            // A new snapshot makes any redo path invalid, so Redo is disabled and Undo enabled.
            SaveTemp();
            button_Undo.Enabled = true;
            button_Rework.Enabled = false;
        }

        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is the fixed first entry added in dataGridView1_ColumnHeaderMouseClick and
            // shows every row. Any other entry filters on the column in SelectedCol.
            if (comboBox1.SelectedIndex == 0)
            {
                for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
                {
                    dataGridView1.Rows[i].Visible = true;
                }
            }
            else
            {
                if (dgv.Columns[SelectedCol].HeaderText == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1516))
                {
                    // Loops stop at RowCount - 2 to skip the trailing new row. Empty cells are
                    // always hidden.
                    for (int i = 0; i <= dataGridView1.RowCount - 2; i++)
                    {
                        float cv, sv;
                        // For this column, when both texts parse as float they are compared as
                        // numbers, so "5.0" matches a selected 5. Otherwise the strings are
                        // compared.
                        if (dgv[SelectedCol, i].Value == null || dgv[SelectedCol, i].Value.ToString() == "" || (float.TryParse(dgv[SelectedCol, i].Value.ToString(), out cv) && float.TryParse(comboBox1.SelectedItem.ToString(), out sv) ? cv != sv : dgv[SelectedCol, i].Value.ToString() != comboBox1.SelectedItem.ToString()))
                        {
                            dgv.Rows[i].Visible = false;
                        }
                        else
                        {
                            dgv.Rows[i].Visible = true;
                        }
                    }
                }
                else
                {
                    for (int i = 0; i <= dataGridView1.RowCount - 2; i++)
                    {
                        if (dgv[SelectedCol, i].Value == null || dgv[SelectedCol, i].Value.ToString() != comboBox1.SelectedItem.ToString())
                        {
                            dgv.Rows[i].Visible = false;
                        }
                        else
                        {
                            dgv.Rows[i].Visible = true;
                        }
                    }
                }
                // checkBox1 is shown checked at the header's right edge as the way to clear the
                // filter.
                checkBox1.Location = new System.Drawing.Point(dLeft + range.Width - 18, dTop + 18);
                checkBox1.Checked = true;
                checkBox1.Show();
            }
            comboBox1.Hide();
        }

        private void checkBox1_Click(object sender, EventArgs e)
        {
            // Clearing the filter makes every row visible and hides the check box.
            for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
            {
                dataGridView1.Rows[i].Visible = true;
            }
            checkBox1.Hide();
        }

        private void dataGridView1_ColumnHeaderMouseClick(object sender, System.Windows.Forms.DataGridViewCellMouseEventArgs e)
        {
            SelectedCol = e.ColumnIndex;
            // The header click gives RowIndex -1, so the rectangle is the column header cell. The
            // combo is placed 35 px below it.
            range = dataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            dLeft = range.Left + dataGridView1.Left;
            dTop = range.Top + dataGridView1.Top;
            comboBox1.SetBounds(dLeft, dTop + 35, range.Width, range.Height);
            comboBox1.Items.Clear();
            comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            comboBox1.Items.Add(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1528));
            // The HashSet keeps each non-empty value once, so the drop-down lists distinct values.
            System.Collections.Generic.HashSet<string> hashSet = new System.Collections.Generic.HashSet<string>();
            for (int k = 0; k < dgv.RowCount - 1; k++)
            {
                if (dgv[SelectedCol, k].Value != null && dgv[SelectedCol, k].Value.ToString() != "")
                {
                    hashSet.Add(dgv[SelectedCol, k].Value.ToString());
                }
            }
            string[] array = new string[hashSet.Count];
            hashSet.CopyTo(array);
            // For four specific headers, one built with the unit t_setup.Lb_cddw, values matching
            // a pattern are sorted numerically and listed before the other strings, which stay in
            // set order. For example, {"10","9","x"} lists 9, 10, x, whereas a string sort gives
            // "10", "9", "x".
            if (dgv.Columns[SelectedCol].HeaderText == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1534) + t_setup.Lb_cddw + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x113A) || dgv.Columns[SelectedCol].HeaderText == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1540) || dgv.Columns[SelectedCol].HeaderText == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1552) || dgv.Columns[SelectedCol].HeaderText == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1516))
            {
                //记录浮点数与其他非浮点数，浮点数排序
                System.Collections.Generic.List<float> floatList = new System.Collections.Generic.List<float>();
                System.Collections.Generic.List<string> strList = new System.Collections.Generic.List<string>();
                for (int k = 0; k < array.Length; k++)
                {
                    if (System.Text.RegularExpressions.Regex.IsMatch(array[k], q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1560)))
                    {
                        floatList.Add(float.Parse(array[k]));
                    }
                    else strList.Add(array[k]);
                }
                floatList.Sort();
                foreach (float s in floatList)
                {
                    // These items are floats, and comboBox1_SelectedIndexChanged compares through
                    // their ToString, which it parses back as a number for the numeric header.
                    comboBox1.Items.Add(s);
                }
                foreach (string s in strList)
                {
                    comboBox1.Items.Add(s);
                }
            }
            else
            {
                System.Array.Sort(array);
                foreach (string s in array)
                {
                    comboBox1.Items.Add(s);
                }
            }
            comboBox1.Text = "";
            comboBox1.Show();
        }

        private void 汇总梁料表ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Needs at least one data row. Weights are computed before rows are merged into
            // dataGridView2.
            if (dataGridView1.RowCount < 2) return;
            detailTable.Number_Weight(dataGridView1);
            detailTable.MergeSameData_Beam(met.DataGridViewToDataTable(dataGridView1), dataGridView2);
            if (dataGridView2.RowCount > 0)
            {
                tabControl1.SelectedTab = 汇总表;
                string[] nums = label1.Text.Split('》');
                // label1.Text holds xm》lc》gj as set by OpenTable. These parts and the list number
                // form the summary title, which is also used as the file name below.
                textBox_ldbh1.Text = textBox_ldbh.Text + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1180) + nums[0] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1180) + nums[1] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1186) + nums[2];
                met.BinarySerialize(System.Windows.Forms.Application.StartupPath + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x157E) + textBox_ldbh1.Text + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1592), met.DataGridViewToDataTable(dataGridView2));
            }
        }

        private void 通长筋接头分解ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            // SaveUndo is attached to detailTable.onSetDataTable before the decomposition, so the
            // event can record undo snapshots.
            detailTable.onSetDataTable += SaveUndo;
            detailTable.LongSteelDecomposition(dgv);
        }

        private void 删除0根数行ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            // Only after confirmation are rows deleted where the column parses as an integer equal
            // to 0. Values such as "0.0" or empty cells stay.
            System.Windows.Forms.DialogResult result = System.Windows.Forms.MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x15A8), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0xB7A), System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Asterisk);
            if (result == System.Windows.Forms.DialogResult.OK)
            {
                // Iterates from the end so that removals do not skip the following row.
                for (int i = dgv.RowCount - 1; i >= 0; i--)
                {
                    int n;
                    if (dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x134A), i].Value != null && int.TryParse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x134A), i].Value.ToString(), out n) && n == 0)
                    {
                        dgv.Rows.Remove(dgv.Rows[i]);
                    }
                }
            }
        }

        private void 计算构件重量ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (dataGridView1.RowCount < 2) return;
            // The order matters: numbers and weights are refreshed, the old component weights are
            // cleared, and then the new ones are calculated.
            detailTable.Number_Weight(dataGridView1);
            清除构件重量ToolStripMenuItem_Click(null, null);
            detailTable.CalGouJianWeight(dataGridView1);
        }

        private void 清除构件重量ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (dataGridView1.RowCount < 2) return;
            // Blanks the column only in cells whose text contains a marker string, leaving other
            // values in that column.
            for (int i = 0; i < dataGridView1.RowCount - 1; i++)
            {
                if (dataGridView1[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x15CC), i].Value != null)
                {
                    if (dataGridView1[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x15CC), i].Value.ToString().Contains(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x15F0)))
                    {
                        dataGridView1[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x15CC), i].Value = "";
                    }
                }
            }
        }

        private void 调整料表行高ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The snapshot is taken before the prompt, so the change can be undone. An empty
            // answer cancels, but the snapshot is kept.
            if (dgv.RowCount < 2) return;
            SaveTemp();
            button_Undo.Enabled = true;
            button_Rework.Enabled = false;
            string stri = Publics.InputBox1.ShowInputBox(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x15F8), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1608), (t_setup.Lb_hg) + "");
            if (stri == "") return;
            t_setup.Lb_hg = met.TextToInt(stri);
            // The height is clamped to 30–44; for example, 50 becomes 44 and 20 becomes 30. It is
            // then applied to rows 0 through RowCount - 2.
            if (t_setup.Lb_hg > 44) t_setup.Lb_hg = 44;
            if (t_setup.Lb_hg < 30) t_setup.Lb_hg = 30;
            detailTable.TiaoZhengHangGao(0, dgv.RowCount - 2, t_setup.Lb_hg);
        }

        private void 条码标识牌ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Tool.BarcodeCardForm barcodeCardForm = new Tool.BarcodeCardForm();
            barcodeCardForm.Show();
        }

        private void 土木计算ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A single calculation window is reused, and a new one is created only after the old
            // one is closed.
            if (LANMEREXForm == null || LANMEREXForm.IsDisposed)
            {
                LANMEREXForm = new LANMEREX.CivilEngineeringCalculation();
                LANMEREXForm.g_setup = g_setup;
                LANMEREXForm.Show();
            }
            else
            {
                LANMEREXForm.WindowState = System.Windows.Forms.FormWindowState.Maximized;
                LANMEREXForm.Activate();
            }
        }

        private void 备忘记录ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Makes sure the folder exists before the shell opens it.
            string path = System.Windows.Forms.Application.StartupPath + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x162C);
            if (!System.IO.Directory.Exists(path))
            {
                System.IO.Directory.CreateDirectory(path);
            }
            System.Diagnostics.Process.Start(path);
        }

        private void 计算器ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            System.Diagnostics.ProcessStartInfo startInfo = new System.Diagnostics.ProcessStartInfo();
            startInfo.FileName = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x163C);
            System.Diagnostics.Process.Start(startInfo);
        }

        private void 递增编号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Tool.AscendNumber ascendNumber = new Tool.AscendNumber();
            ascendNumber.g_setup = g_setup;
            ascendNumber.Show();
        }

        private void 梁编号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Tool.GirderNumber girderNumber = new Tool.GirderNumber();
            girderNumber.g_setup = g_setup;
            girderNumber.Show();
        }

        private void 柱编号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Every CAD command connects with g_setup first and does nothing if the connection
            // fails.
            Publics.Acad acad = new Publics.Acad();
            if (acad.ConnectCAD(g_setup))
                acad.Zhubianhao();
        }

        private void 图层管理ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Tool.LayerControl layerControl = new Tool.LayerControl();
            layerControl.g_setup = g_setup;
            layerControl.Show();
        }

        private void 柱筋根数核对ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Publics.Acad acad = new Publics.Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            acad.heduizhujingenshu();
        }

        private void 删除重叠文字ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Publics.Acad acad = new Publics.Acad();
            if (!acad.ConnectCAD(g_setup)) return;

            // Shows how many items the command reports after bringing the window back with
            // SetWindow(1).
            int count = acad.ShanChuChongDieWenZi();
            acad.SetWindow(1);
            System.Windows.Forms.MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1678) + count + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1682));
        }

        private void 梁标注分层ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Publics.Acad acad = new Publics.Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            acad.LayerSplit();
        }

        private void 梁支座布筋ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Publics.Acad acad = new Publics.Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            acad.LingZhiZuoBuCyvatix();
        }

        private void 拾取表数据ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Publics.Acad acad = new Publics.Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            System.Data.DataTable dt = acad.PickTableData();
            // Exports to Excel only when the pick returned rows.
            if (dt.Rows.Count < 1) return;

            Excel.Export export = new Excel.Export();
            export.CadTableDataToExcel(dt);
        }

        private void 拾取数据ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Publics.Acad acad = new Publics.Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            // Picking uses the hxxk and bzzg settings. The main form is minimized before the Excel
            // export when anything was picked.
            System.Collections.Generic.List<string> strList = acad.PickTool(g_setup.hxxk, g_setup.bzzg);
            acad.SetWindow(1);
            if (strList.Count > 0)
            {
                this.WindowState = System.Windows.Forms.FormWindowState.Minimized;
                Excel.Export export = new Excel.Export();
                export.CadTDataToExcel(strList);
            }
        }

        private void 替换钢筋符号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Tool.ReplaceSymbol replaceSymbol = new Tool.ReplaceSymbol();
            replaceSymbol.Show();
        }

        private void 配筋标注合并ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Tool.PeiCyvatixHeiBingForm peiCyvatixHeiBingForm = new Tool.PeiCyvatixHeiBingForm();
            peiCyvatixHeiBingForm.Show();
        }

        private void 料表设置_Click(object sender, EventArgs e)
        {
            // The settings form needs the grid's columns, which OpenTable creates on the first
            // open.
            if (dgv.ColumnCount == 0)
            {
                System.Windows.Forms.MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1696), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x16B6), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
            else
            {
                DataTables.TableSetupForm tableSetupForm = new DataTables.TableSetupForm(dataGridView1);
                tableSetupForm.g_setup = g_setup;
                tableSetupForm.t_setup = t_setup;
                tableSetupForm.detailTable = detailTable;
                tableSetupForm.ShowDialog();
            }
        }

        private void 钢筋图形_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 1) return;
            // As with the calculation window, one diagram window is reused while it is open.
            if (drawDiagram == null || drawDiagram.IsDisposed)
            {
                drawDiagram = new Diagram.DrawDiagram(dgv);
                drawDiagram.t_setup = t_setup;
                drawDiagram.Show();
            }
            else
            {
                drawDiagram.WindowState = System.Windows.Forms.FormWindowState.Maximized;
                drawDiagram.Activate();
            }
        }

        private void 简单计算_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            DataTables.SimpleCompute simpleCompute = new DataTables.SimpleCompute(dgv);
            simpleCompute.g_setup = g_setup;
            simpleCompute.t_setup = t_setup;
            simpleCompute.Show();
        }

        private void 常用文字_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            DataTables.CommonText commonText = new DataTables.CommonText(dgv);
            commonText.g_setup = g_setup;
            commonText.Show();
        }

        private void 汇总料表_Click(object sender, EventArgs e)
        {
            // Weights are refreshed before the modal summary form. After it closes,
            // qiehuandaohuizongyemian saves the summary if it produced rows.
            if (dataGridView1.RowCount < 2) return;
            detailTable.Number_Weight(dataGridView1);
            DataTables.huizongForm huizong = new DataTables.huizongForm(dataGridView1, dataGridView2);
            huizong.g_setup = g_setup;
            huizong.t_setup = t_setup;
            huizong.detailTable = detailTable;
            huizong.ShowDialog();
            qiehuandaohuizongyemian();
        }

        private void qiehuandaohuizongyemian()
        {
            // Same flow as the beam summary, but the output folder is created if missing.
            if (dataGridView2.RowCount > 0)
            {
                tabControl1.SelectedTab = 汇总表;
                string[] nums = label1.Text.Split('》');
                textBox_ldbh1.Text = textBox_ldbh.Text + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1180) + nums[0] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1180) + nums[1] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1186) + nums[2];
                string path = System.Windows.Forms.Application.StartupPath + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x16BE);
                if (!System.IO.Directory.Exists(path))
                {
                    System.IO.Directory.CreateDirectory(path);
                }
                met.BinarySerialize(path + textBox_ldbh1.Text + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x16D6), met.DataGridViewToDataTable(dataGridView2));
            }
        }

        private void 生成料牌_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            DataTables.Print_Card1 print_Card = new DataTables.Print_Card1();
            print_Card.t_setup = t_setup;
            // Numbers a column 1..n on every data row before printing.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x16E2), i].Value = i + 1;
            }
            // Outside the summary tab the main grid is printed with a title from label1. Listing
            // '》' three times splits the same as once.
            if (tabControl1.SelectedTab.Name != q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1152))
            {
                string[] names = label1.Text.Split('》', '》', '》');
                print_Card.PrintPriview(dataGridView1, textBox_ldbh.Text + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1180) + names[0] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1180) + names[1] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1186) + names[2], null, null);
            }
            else
            {
                string[] names1 = textBox_ldbh1.Text.Split(';');
                // On the summary tab, printing needs textBox_ldbh1 to split into exactly three ';'
                // parts; otherwise a message is shown.
                if (names1.Length == 3)
                {
                    print_Card.PrintPriview(dataGridView2, textBox_ldbh1.Text.ToString(), null, null);
                }
                else
                {
                    System.Windows.Forms.MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x16F0), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x16B6), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                }
            }
        }

        private void 导出Excel_Click(object sender, EventArgs e)
        {
            try
            {
                // Row images are exported first, the sheet is built from them with a title from
                // label1 (with a suffix on the summary tab), and the images are deleted
                // afterwards. Any exception is shown as a message.
                if (dgv.RowCount < 2) return;
                //生成图形
                DataTables.Export_Image export_Image = new DataTables.Export_Image();
                export_Image.t_setup = t_setup;
                export_Image.Export_AllImage(dgv);
                //设置料表编号
                string[] names = label1.Text.Split('》', '》', '》');
                Excel.DetailList_bmp export_bmp = new Excel.DetailList_bmp();
                export_bmp.DeriveData(dgv, t_setup.Lb_bt, names[0], names[1] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1186) + names[2] + (tabControl1.SelectedTab.Name == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1152) ? q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(0x1710) : ""), t_setup.Lb_yj, t_setup.Lb_lmpl, t_setup.Lb_cddwxs, toolStripProgressBar1);
                this.WindowState = System.Windows.Forms.FormWindowState.Minimized;
                export_Image.Delete_Image();
            }
            catch (Exception es)
            {
                System.Windows.Forms.MessageBox.Show(es.Message);
            }
        }

    }
}
