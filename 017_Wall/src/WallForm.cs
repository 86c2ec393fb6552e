/*
 * The wall-table window: a grid and a toolbar whose steps call virtual hooks for the settings
 * file, settings object, table file, column layout, pick dialog and detail builder, which
 * TieBeamForm overrides. On load the settings are read first, then the columns are built from
 * them, then the saved table is filled in. Saving writes the grid and the settings as binary
 * files. 生成料表 builds the bar details, checks the row limits, passes the result through
 * onSetDataTable and minimises the window.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using Publics;

namespace Wall
{
    /// <summary>
    /// 墙表: the wall grid (WallTable) with its pick dialog (WallPickData), the settings that dialog
    /// edits (WallSetup, kept as 墙本层配筋设置.w) and 生成料表 (Qiang). TieBeamForm is the same window
    /// around the tie-beam pieces.
    /// </summary>
    public class WallForm : Form
    {
        /// <summary>事件：托指令-材料表</summary>
        public event onSetDataTableEventHandler onSetDataTable;
        public delegate void onSetDataTableEventHandler(DataTable data);

        /// <summary>
        /// This same object is handed to the pick dialog and to the detail builder.
        /// </summary>
        public GlobalSetup g_setup = new GlobalSetup();//全局配置对象
        WallSetup w_setup = new WallSetup();
        protected Methods met = new Methods();
        protected DataGridView dgv = new DataGridView();
        protected ToolStrip toolStrip1 = new ToolStrip();

        public WallForm()
        {
            Text = "墙表";
            Size = new System.Drawing.Size(1000, 600);
            dgv.Name = "dataGridView1";
            dgv.Dock = DockStyle.Fill;
            // A row typed in starts unticked, so 生成料表 can read its tick.
            dgv.DefaultValuesNeeded += (s, e) => e.Row.Cells[dgv.ColumnCount - 1].Value = false;
            toolStrip1.Items.Add(new ToolStripButton("拾取数据", null, tButton_拾取数据_Click, "tButton_拾取数据"));
            toolStrip1.Items.Add(new ToolStripButton("保存", null, tButton_save_Click, "tButton_save"));
            toolStrip1.Items.Add(new ToolStripButton("生成料表", null, tButton_生成料表_Click, "tButton_生成料表"));
            Controls.Add(dgv);
            Controls.Add(toolStrip1);
            Load += WallForm_Load;
        }

        /// <summary>配置文件</summary>
        protected virtual string SetupFile { get { return EssInfo.dqszPath + "墙本层配筋设置.w"; } }
        /// <summary>配置对象</summary>
        protected virtual object Setup { get { return w_setup; } set { w_setup = (WallSetup)value; } }
        /// <summary>表格文件</summary>
        protected virtual string TableFile { get { return w_setup.xm_bw; } set { w_setup.xm_bw = value; } }
        protected virtual void NewTable() { new WallTable { w_setup = w_setup }.NewTable(dgv); }
        protected virtual Form PickData() { return new WallPickData(dgv) { g_setup = g_setup, w_setup = w_setup }; }
        protected virtual DataTable ToDetaiTable(DataTable dt) { return new Qiang { g_setup = g_setup, w_setup = w_setup }.ToDetaiTable(dgv, dt); }

        /// <summary>窗体载入: 读取配置和上次的表格</summary>
        private void WallForm_Load(object sender, EventArgs e)
        {
            // Settings must be restored before NewTable, because column visibility is read from
            // them.
            if (File.Exists(SetupFile)) Setup = met.BinaryDeserialize(SetupFile);
            NewTable();
            // On first use no table path is stored, so it defaults to StartupPath\<window
            // title>.PILLM, for example 墙表.PILLM. Nothing is loaded then; the file is written on
            // the next save.
            if (string.IsNullOrEmpty(TableFile)) TableFile = Path.Combine(Application.StartupPath, Text + ".PILLM");
            else if (File.Exists(TableFile)) met.DataTableToDataGridView((DataTable)met.BinaryDeserialize(TableFile), dgv);
        }

        /// <summary>拾取数据</summary>
        private void tButton_拾取数据_Click(object sender, EventArgs e)
        {
            PickData().ShowDialog();
            // The grid and settings are saved once the pick dialog closes.
            tButton_save_Click(null, null);
        }

        /// <summary>保存表格和配置</summary>
        protected void tButton_save_Click(object sender, EventArgs e)
        {
            // TableFile is read from the settings object, so the path is written to the settings
            // file along with the other settings.
            met.BinarySerialize(TableFile, met.DataGridViewToDataTable(dgv));
            met.BinarySerialize(SetupFile, Setup);
        }

        /// <summary>料表: 勾选行的钢筋明细</summary>
        private void tButton_生成料表_Click(object sender, EventArgs e)
        {
            dgv.EndEdit();//工具栏按钮不取焦点, 先提交正在编辑的勾选
            DataTable data = new DataTable();
            // Eight text columns, C0 to C7, are handed to the detail builder, which fills them in.
            for (int i = 0; i < 8; i++) data.Columns.Add("C" + i);
            data = ToDetaiTable(data);
            // Limits: more than 20 detail rows, or more than 10 grid rows. RowCount includes the
            // grid's new-row line when adding rows is allowed (the default), so 10 entered rows
            // make 11 and trip the limit.
            if (data.Rows.Count > 20 || dgv.RowCount > 10)
            {
                // 试用版与加密锁, 同柱表
                if (EssInfo.state == 3)
                    MessageBox.Show(data.Rows.Count > 20 ? "试用只可以生成20行钢筋明细！" : "试用只可以编辑10行墙表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                // State 3 shows the limit message and then stops. Any other non-zero state stops
                // without a message. Only state 0 goes on to the key check.
                if (EssInfo.state != 0) return;
                try
                {
                    bool ok;
                    // Version "jmt2.0" checks a key over the network at LAN_Ip, port 3001. Other
                    // versions look for a local dongle through Tws, where a return of 0 means it
                    // was found.
                    if (EssInfo.versions == "jmt2.0")
                    {
                        softkey a = new softkey();
                        a.ServerConnect(EssInfo.LAN_Ip, 3001);
                        a.Ini();
                        ok = a.CheckKey();
                    }
                    else
                    {
                        string hidCustomerName = "";//客户信息
                        ok = new Tws().FindPort(0, ref hidCustomerName) == 0;
                    }
                    if (!ok)
                    {
                        MessageBox.Show("加密锁校验失败，软件未成功开启！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        return;
                    }
                }
                catch
                { }
            }
            // Reached when the output is within the limits, or when it is over them and the key
            // check did not fail. The window is minimised after the data is handed over.
            onSetDataTable(data);//料表数据
            WindowState = FormWindowState.Minimized;
        }
    }
}
