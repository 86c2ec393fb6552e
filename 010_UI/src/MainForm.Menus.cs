/*
 * Handles the main form's timer ticks and its menu and toolbar commands. timer1 runs every minute:
 * it backs up the detail grid, reads and rewrites a time stamp file in a Buffer folder under
 * common application data, and saves the settings object. At most once a day it also queries and
 * updates a database and may open an update form. timer2 saves the grid hourly when there are
 * unsaved edits. Most component commands keep one child form per field and hook one of the
 * DataTableToDetailTable handlers so its results come back into the grid.
 */
#pragma warning disable 1591

using System;
using System.Data;
using System.Windows.Forms;

namespace UI
{
    partial class MainForm
    {
        /// <summary>
        /// Doubles each single quote so the value can sit inside a quoted SQL literal, for example
        /// a'b becomes a''b; null comes back as null.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Per-minute tick: grid backup, then time stamp bookkeeping, then a daily database round
        /// trip.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void timer1_Tick(object sender, EventArgs e)
        {
            // The empty catch at the end ends the tick silently on any failure, such as a bad
            // file, a parse error or a missing database row; the next tick starts over.
            try
            {
                // The grid backup runs first, so it still happens when a later step throws.
                SaveDataGridView(dataGridView1, Publics.E_Json.Bak_file);
                string Path = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\\Buffer\\";
                // maxtime comes from the saved settings and maxtime1 from the stamp file; the
                // larger of the two is used below.
                float maxtime = essInfo.time;
                float maxtime1 = 0;
                // Stays empty unless the stamp file supplies an id or the state is not 3; an empty
                // id is still written into the stamp.
                string is_connected_id = "";
                //检查是否有备份文件
                if (!System.IO.Directory.Exists(Path))
                {
                    // On first run the folder is only created, so maxtime1 stays 0 and the id
                    // stays empty for this tick.
                    System.IO.Directory.CreateDirectory(Path);
                }
                else
                {
                    if (System.IO.File.Exists(Path + Publics.E_Json.TimeName))
                    {
                        obj = met.BinaryDeserialize(Path + Publics.E_Json.TimeName);
                        if (obj != null)
                        {
                            string content = (string)obj;
                            // A time is taken only when the content starts with the prefix, then
                            // whole digits, then " ID="; otherwise maxtime1 stays 0.
                            if (System.Text.RegularExpressions.Regex.IsMatch(content, "^E-CYVATIX TIME=\\d+ ID="))
                            {
                                System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(content, "TIME=(\\d+)");
                                maxtime1 = float.Parse(m.Groups[1].Value);
                            }
                            // For state 3 the id is the text between the first and second '#', and
                            // only when the content holds the marker. If that marker is present
                            // with no '#', arr[1] throws and the outer catch ends the tick.
                            if (Publics.EssInfo.state == 3)   //若是平台用户，赋值ID
                            {
                                if (content.Contains("ZJE-CYVATIX"))
                                {
                                    string[] arr = content.Split('#');
                                    if (arr[1].Length > 0) is_connected_id = arr[1];
                                }
                            }
                            else is_connected_id = Publics.EssInfo.id;
                        }
                    }
                }
                //-------------------------保存时间----------------
                {
                    // Only one subtraction applies, checked from the largest threshold down.
                    // Example: maxtime 300 and maxtime1 101400 give 101400, then 400 after the
                    // subtraction, then 400.5, which is kept in essInfo.time and the stamp.
                    Publics.EssInfo.maxTime = Math.Max(maxtime, maxtime1);
                    if (Publics.EssInfo.maxTime > 201000) Publics.EssInfo.maxTime -= 201000;
                    else if (Publics.EssInfo.maxTime > 101000) Publics.EssInfo.maxTime -= 101000;
                    else if (Publics.EssInfo.maxTime > 55000) Publics.EssInfo.maxTime -= 55000;

                    Publics.EssInfo.maxTime += 0.5f;
                    essInfo.time = Publics.EssInfo.maxTime;
                    // The stamp file and the settings file are both rewritten on every tick that
                    // gets this far.
                    met.BinarySerialize(Path + Publics.E_Json.TimeName, "E-CYVATIX TIME=" + Publics.EssInfo.maxTime + " ID=" + is_connected_id);
                    met.BinarySerialize(Application.StartupPath + Publics.E_Json.Setup_file, essInfo);
                    // This version string skips all of the daily database work below.
                    if (Publics.EssInfo.versions == "E-JIN中文旗舰版1") return;
                    // recordDate is an OLE Automation date. Setting it to now plus one day and
                    // saving it before any network call means this block runs at most once a day,
                    // even when the database steps later fail.
                    if (DateTime.Now.ToOADate() > essInfo.recordDate)
                    {
                        essInfo.recordDate = DateTime.Now.ToOADate() + 1;

                        met.BinarySerialize(Application.StartupPath + Publics.E_Json.Setup_file, essInfo);
                        //创建或修改记录
                        int cid = 0;
                        // cid 0 and cstate 3 remain when the id is not 16 characters or no row
                        // matches.
                        int cstate = 3; //3代表未激活用户
                        if (Publics.Methods.IsConnected())
                        {
                            Publics.sql_ sql = new Publics.sql_(essInfo.cnn_arr);
                            //激活码，登录码和机号一样，长度为16位表示已激活
                            if (is_connected_id.Length == 16)
                            {
                                string tsqlstr = "SELECT * from reports where reportnum='" + EscapeSql(is_connected_id) + "'";
                                DataTable dt = sql.GetTable(tsqlstr);
                                if (dt.Rows.Count > 0)
                                {
                                    cid = int.Parse(dt.Rows[0][0].ToString());
                                    cstate = int.Parse(dt.Rows[0][1].ToString());
                                }
                                // When the server state differs from the local state, a dated tag
                                // naming the state is written to the device, but only if FindPort
                                // returns 0. Any error there is ignored. For state 0 it also calls
                                // Cal(0).
                                if (cstate != Publics.EssInfo.state)
                                {
                                    try
                                    {
                                        Tws tw = new Tws();
                                        string cpuid = "";
                                        int dd = tw.FindPort(0, ref cpuid);   //内存点为0				
                                        if (dd == 0)
                                        {
                                            string fileStr = DateTime.Now.ToString("#E[yyyy]-T[MM]-S[dd] ");
                                            if (cstate == 0) fileStr += "Update";           //为激活状态
                                            else if (cstate == 1) fileStr += "Standard";    //标准版
                                            else if (cstate == 2) fileStr += "SuperTrial";  //老超试
                                            else if (cstate == 3) fileStr += "Trial";       //旋转锁
                                            tw.YWriteString(fileStr, 0, "A", "A", cpuid); //写入cpuid
                                            if (cstate == 0) Publics.EssInfo.Cal(cstate);   //激活码复位
                                        }
                                    }
                                    catch { }
                                }
                            }
                            string ip = "";
                            string ipv6 = "";
                            string macid = Publics.Methods.GetMacID();
                            Publics.Methods.GetIPAndAddress(ref ip, ref ipv6);
                            string versions = Application.ProductVersion;
                            // A state 3 user with no id sends the fixed 16-character string
                            // instead of an empty one.
                            if (Publics.EssInfo.state == 3 && is_connected_id == "")
                            {
                                is_connected_id = "3XXXXXXXXXXXXXXX";
                            }
                            // Text values go through EscapeSql, while cid and maxTime are
                            // concatenated as numbers.
                            string strsql = "update reports set reportnum= " + cid + ",remark='ReNew=&reid=" + EscapeSql(is_connected_id) + "' where macip='" + EscapeSql(macid) + "' and ip4='" + EscapeSql(ip) + "' and ip6='" + EscapeSql(ipv6) + "' and reportsystem='" + EscapeSql(versions) + "' and lastacctiming=" + Publics.EssInfo.maxTime + " and lastaccdate=getdate()";
                            sql.ExecSql(strsql);
                            //判断软件是否要升级
                            strsql = "select * from 软件更新";
                            DataTable dt_version = sql.GetTable(strsql);
                            // Reads the first row of the update table; an empty table throws and
                            // is swallowed.
                            string versionServe = dt_version.Rows[0]["E-JIN版本号"].ToString();
                            versions = versions.Replace(".", "");
                            versionServe = versionServe.Replace(".", "");
                            if (int.Parse(versions) < int.Parse(versionServe))   //要升级
                            {
                                UpDateForm dd = new UpDateForm(dt_version);
                                dd.Show();
                            }
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Hourly tick. The enabled state of button_Save marks unsaved edits, so the grid is saved
        /// to the default target (empty path) and the button is disabled, which prevents saving
        /// again until it is re-enabled.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void timer2_Tick(object sender, EventArgs e)
        {
            if (button_Save.Enabled)
            {
                SaveDataGridView(dataGridView1, "");
                button_Save.Enabled = false;
            }
        }

        /// <summary>
        /// Prints according to the selected tab, identified by the names set in the layout: the
        /// cover, the summary grid, or otherwise the detail grid.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 打印ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // With the Dyfm option on the cover tab, the cover is first refilled from the weight
            // statistics of the detail grid. A detail grid with fewer than two rows cancels the
            // whole print.
            if (t_setup.Dyfm && this.tabControl1.SelectedTab.Name == "tabPage_QESG")
            {
                if (dataGridView1.RowCount < 2) return;

                DataTable fmDataTable = new DataTable();
                fmDataTable = doc.WeightStatistics("", met.DataGridViewToDataTable(dataGridView1));
                ToCover(fmDataTable);
            }
            // Cover fields in the order PrintPriview expects: number, project, part, remarks, an
            // empty slot, then date.
            string[] data = new string[] { textBox_bh.Text, textBox_xm.Text, textBox_bw.Text, textBox_bz.Text, "", textBox_rq.Text };
            //--------封面-----------
            if (tabControl1.SelectedTab.Name == "tabPage_QESG")
            {
                DataTables.Print_Cover pc = new DataTables.Print_Cover();
                pc.t_setup = t_setup;  //print_setup测试
                pc.PrintPriview(null, "", dataGridView3, data);
            }
            else
            {
                DataTables.Print_Table pt = new DataTables.Print_Table();
                pt.t_setup = t_setup;  //print_setup测试

                // Every tab other than the cover and summary, including the statistics tab, prints
                // the detail grid.
                if (tabControl1.SelectedTab.Name != "tabPage_CL")
                {
                    if (dataGridView1.RowCount < 2) return;
                    // For this id condition, a non-empty message from tishixinxi means the grid is
                    // saved twice (normal target and the Bak_file_ts target), the save button is
                    // disabled, the message is shown and nothing prints.
                    if (Publics.EssInfo.id == "0000000000000000" || (Publics.EssInfo.id.Length != 16 && Publics.EssInfo.state == 0 && this.Text == "橙色E-JIN钢筋统计系统"))
                    {
                        this.tsxx = this.met.tishixinxi(this.g_setup.yjgfh + this.g_setup.ejgfh + this.g_setup.sjgfh);
                        if (tsxx != "")
                        {
                            SaveDataGridView(this.dataGridView1, "");
                            SaveDataGridView(this.dataGridView1, Publics.E_Json.Bak_file_ts);
                            this.button_Save.Enabled = false;
                            MessageBox.Show(tsxx);
                            return;
                        }
                    }


                    // Counts and weights are recomputed before printing; with Dysjcsj on, a failed
                    // length and count check stops the print.
                    this.detailTable.Number_Weight(this.dataGridView1);
                    if (t_setup.Dysjcsj)
                    {
                        if (!this.detailTable.JianChaLiaoBiaoChangDuYuGenShu(this.dataGridView1)) return;
                    }
                    // label1 must hold at least three parts separated by '》'. The print title is
                    // the building number followed by those first three parts.
                    string[] t_arr = ((this.label1).Text).Split('》');
                    pt.PrintPriview(dataGridView1, textBox_ldbh.Text + "》" + t_arr[0] + "》" + t_arr[1] + "》" + t_arr[2], dataGridView3, data);
                }
                else
                {
                    if (dataGridView2.RowCount < 2)
                        return;
                    pt.PrintPriview(dataGridView2, textBox_ldbh1.Text + "楼层板", null, null);
                }

            }
        }

        /// <summary>
        /// Hands the three settings fields to a new settings form and shows it without blocking; a
        /// new form opens on each click.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 系统设置ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            SystemSetupForm systemSetup = new SystemSetupForm();
            systemSetup.essInfo = essInfo;
            systemSetup.g_setup = g_setup;
            systemSetup.t_setup = t_setup;
            systemSetup.Show();
        }

        /// <summary>
        /// If the previous beam form is still alive, it is maximized and activated. Otherwise a new
        /// one is created, its table event is wired, the static path is set, and it is shown. The
        /// field holds the single instance.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 梁ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((liangForm != null) && (!liangForm.IsDisposed))
            {
                liangForm.WindowState = FormWindowState.Maximized;
                liangForm.Activate();
            }
            else
            {
                liangForm = new Jaltenix.Lang_Form();
                liangForm.onSetDataTable += new Jaltenix.Lang_Form.onSetDataTableEventHandler(DataTableToDetailTable);
                Jaltenix.梁分析.设置路径 = Publics.EssInfo.dqszPath;
                liangForm.Show();
            }

        }

        /// <summary>
        /// Same reuse pattern. The floor form gets the detail grid and two callbacks, one for a
        /// table and one for an array list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 楼层板ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((floorForm != null) && (!floorForm.IsDisposed))
            {
                floorForm.WindowState = FormWindowState.Maximized;
                floorForm.Activate();
            }
            else
            {
                floorForm = new Floor.FloorForm(dataGridView1);
                floorForm.onSetDataTable += new Floor.FloorForm.onSetDataTableEventHandler(DataTableToDetailTable1);
                floorForm.onSetArrayList += new Floor.FloorForm.onSetArrayListEventHandler(DataTableToDetailTable2);
                floorForm.g_setup = g_setup;
                floorForm.Show();
            }
        }

        /// <summary>
        /// A live instance is restored to normal size, not maximized. A new form is created only
        /// when state is 0 and the lock check passes; for any other state the click does nothing.
        /// For the one version string, softkey connects to LAN_Ip on port 3001 and CheckKey must
        /// pass. Otherwise Tws.FindPort must return 0. Any exception counts as a failure, and each
        /// failure shows the message and returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 分段通长筋ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((fenduanxianForm != null) && (!fenduanxianForm.IsDisposed))
            {
                fenduanxianForm.WindowState = FormWindowState.Normal;
                fenduanxianForm.Activate();
            }
            else
            {
                if (Publics.EssInfo.state == 0)
                {
                    try
                    {
                        if (Publics.EssInfo.versions == "E-JIN中文旗舰版1")
                        {
                            softkey sf = new softkey();
                            int port = 3001;
                            sf.ServerConnect(Publics.EssInfo.LAN_Ip, port);

                            sf.Ini();
                            if (sf.CheckKey() == false)
                            {
                                MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                        else
                        {
                            Tws tw = new Tws();
                            string cpuid = "";
                            int dd = tw.FindPort(0, ref cpuid);   //内存点为0				
                            if (dd != 0)
                            {
                                MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                    }
                    catch
                    {
                        MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return;
                    }
                    fenduanxianForm = new Floor.HuaFenDuanXian(dataGridView1);
                    fenduanxianForm.onSetArrayList += new Floor.HuaFenDuanXian.onSetArrayListEventHandler(DataTableToDetailTable2);
                    fenduanxianForm.g_setup = g_setup;
                    fenduanxianForm.Show();
                }
            }
        }

        /// <summary>
        /// Reuse pattern; the column table form reports back through DataTableToDetailTable1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 数据表ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            if ((pillarForm != null) && (!pillarForm.IsDisposed))
            {
                pillarForm.WindowState = FormWindowState.Maximized;
                pillarForm.Activate();
            }
            else
            {
                pillarForm = new Pillar.PillarForm();
                pillarForm.onSetDataTable += new Pillar.PillarForm.onSetDataTableEventHandler(DataTableToDetailTable1);
                pillarForm.g_setup = g_setup;
                pillarForm.Show();
            }

        }

        /// <summary>
        /// Reuse pattern; reports through DataTableToDetailTable2 and sets the same static path as
        /// the beam form.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 平面图ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((zhuForm != null) && (!zhuForm.IsDisposed))
            {
                zhuForm.WindowState = FormWindowState.Maximized;
                zhuForm.Activate();
            }
            else
            {
                zhuForm = new Jaltenix.Qiang();
                zhuForm.onSetDataTable += new Jaltenix.Qiang.onSetDataTableEventHandler(DataTableToDetailTable2);
                Jaltenix.梁分析.设置路径 = Publics.EssInfo.dqszPath;
                zhuForm.Show();
            }
        }

        //墙dataGridView配筋统计
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 墙ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((wallForm != null) && (!wallForm.IsDisposed))
            {
                wallForm.WindowState = FormWindowState.Maximized;
                wallForm.Activate();
            }
            else
            {
                wallForm = new Wall.WallForm();
                wallForm.onSetDataTable += new Wall.WallForm.onSetDataTableEventHandler(DataTableToDetailTable1);
                wallForm.g_setup = g_setup;
                wallForm.Show();
            }
        }


        /// <summary>
        /// Reuse pattern for the tie beam form, the same way as the wall form.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 连梁ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((tieBeamForm != null) && (!tieBeamForm.IsDisposed))
            {
                tieBeamForm.WindowState = FormWindowState.Maximized;
                tieBeamForm.Activate();
            }
            else
            {
                tieBeamForm = new Wall.TieBeamForm();
                tieBeamForm.onSetDataTable += new Wall.TieBeamForm.onSetDataTableEventHandler(DataTableToDetailTable1);
                tieBeamForm.g_setup = g_setup;
                tieBeamForm.Show();
            }
        }

        /// <summary>
        /// Same state 0 and lock check gate as the segmented rebar command; the form also gets
        /// t_setup and the detail grid.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 斜屋面梁ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if ((foldedBeamForm != null) && (!foldedBeamForm.IsDisposed))
            {
                foldedBeamForm.WindowState = FormWindowState.Normal;
                foldedBeamForm.Activate();
            }
            else
            {
                if (Publics.EssInfo.state == 0)
                {
                    try
                    {
                        if (Publics.EssInfo.versions == "E-JIN中文旗舰版1")
                        {
                            softkey sf = new softkey();
                            int port = 3001;
                            sf.ServerConnect(Publics.EssInfo.LAN_Ip, port);

                            sf.Ini();
                            if (sf.CheckKey() == false)
                            {
                                MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                        else
                        {
                            Tws tw = new Tws();
                            string cpuid = "";
                            int dd = tw.FindPort(0, ref cpuid);   //内存点为0				
                            if (dd != 0)
                            {
                                MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                    }
                    catch
                    {
                        MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return;
                    }
                    foldedBeamForm = new FoldedBeam.FoldedBeamForm(dataGridView1);
                    foldedBeamForm.onSetDataTable += new FoldedBeam.FoldedBeamForm.onSetDataTableEventHandler(DataTableToDetailTable1);
                    foldedBeamForm.g_setup = g_setup;
                    foldedBeamForm.t_setup = t_setup;
                    foldedBeamForm.Show();
                }
            }
        }


        /// <summary>
        /// No reuse here: each click opens another stairs form, so several can be open at once.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 楼梯ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Parts.StairsForm st = new Parts.StairsForm();
            st.onSetDataTable += new Parts.StairsForm.onSetDataTableEventHandler(DataTableToDetailTable1);
            st.Show();
        }

        /// <summary>
        /// Reuse pattern; the raft form reports through DataTableToDetailTable2.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 筏板ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            if ((fabanForm != null) && (!fabanForm.IsDisposed))
            {
                fabanForm.WindowState = FormWindowState.Maximized;
                fabanForm.Activate();
            }
            else
            {
                fabanForm = new Jaltenix.FabanForm();
                fabanForm.onSetDataTable += new Jaltenix.FabanForm.onSetDataTableEventHandler(DataTableToDetailTable2);
                Jaltenix.梁分析.设置路径 = Publics.EssInfo.dqszPath;
                fabanForm.Show();
            }
        }

        /// <summary>
        /// A new form opens on each click, with no reuse.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 承台ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            Parts.CushionCapForm cc = new Parts.CushionCapForm();
            cc.onSetDataTable += new Parts.CushionCapForm.onSetDataTableEventHandler(DataTableToDetailTable1);
            cc.Show();
        }
        /// <summary>
        /// A new form opens on each click; t_setup is passed to it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 基坑ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            Parts.FoundationDitchForm fd = new Parts.FoundationDitchForm();
            fd.onSetDataTable += new Parts.FoundationDitchForm.onSetDataTableEventHandler(DataTableToDetailTable1);
            fd.t_setup = t_setup; //基坑判断上下段钢筋
            fd.Show();
        }

        /// <summary>
        /// Opens a new designer form on each click, only for state 0 and only after the same lock
        /// check used by the other gated commands.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 人防页面_Click(object sender, EventArgs e)
        {

            if (Publics.EssInfo.state == 0)
            {
                try
                {
                    if (Publics.EssInfo.versions == "E-JIN中文旗舰版1")
                    {
                        softkey sf = new softkey();
                        int port = 3001;
                        sf.ServerConnect(Publics.EssInfo.LAN_Ip, port);

                        sf.Ini();
                        if (sf.CheckKey() == false)
                        {
                            MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            return;
                        }
                    }
                    else
                    {
                        Tws tw = new Tws();
                        string cpuid = "";
                        int dd = tw.FindPort(0, ref cpuid);   //内存点为0				
                        if (dd != 0)
                        {
                            MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            return;
                        }
                    }
                }
                catch
                {
                    MessageBox.Show("This function requires the use of a software lock. Validation failed. The software will now close.", "Software error", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                模块设计器.sForm frm = new 模块设计器.sForm();
                frm.Show();
            }
        }

        /// <summary>
        /// Opens a new help window on each click.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 使用帮助ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Wb_bangzhu.Form_help frm = new Wb_bangzhu.Form_help();
            frm.Show();
        }
        /// <summary>
        /// Opens the forum address through the shell, which normally means the default browser.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void e筋论坛ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://www.forum.example");
        }

        /// <summary>
        /// Shows an about form holding the shared essInfo.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 关于EJINToolStripMenuItem_Click(object sender, EventArgs e)
        {
            VersionInfForm vf = new VersionInfForm();
            vf.essInfo = essInfo;
            vf.Show();
        }
    }
}
