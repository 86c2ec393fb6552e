/*
 * The tie-beam version of the wall window. It inherits the grid, toolbar and load, pick, save and
 * 料表 flow from WallForm, and overrides only the hooks so they point at TieBeamSetup and the
 * tie-beam table, pick dialog and detail builder.
 */
using System;
using System.Data;
using System.Windows.Forms;
using Publics;

namespace Wall
{
    /// <summary>
    /// 连梁表: the wall window around the tie-beam grid (TieBeamTable), its pick dialog
    /// (TieBeamPickData), its settings (TieBeamSetup, 设置 → TieBeamSetupForm) and 生成料表 (LianLiang).
    /// </summary>
    public class TieBeamForm : WallForm
    {
        TieBeamSetup tb_setup = new TieBeamSetup();

        public TieBeamForm()
        {
            Text = "连梁表";
            // The base constructor has already added its three buttons, so index 1 puts 设置 between
            // 拾取数据 and 保存.
            toolStrip1.Items.Insert(1, new ToolStripButton("设置", null, tButton_setup_Click, "tButton_setup"));
        }

        /// <summary>
        /// Uses its own file, separate from the wall settings, so the two windows do not overwrite
        /// each other's settings.
        /// </summary>
        protected override string SetupFile { get { return EssInfo.dqszPath + "连梁设置.set"; } }
        protected override object Setup { get { return tb_setup; } set { tb_setup = (TieBeamSetup)value; } }
        /// <summary>
        /// The table path is stored inside tb_setup, so it is saved along with the settings.
        /// </summary>
        protected override string TableFile { get { return tb_setup.xm_bw; } set { tb_setup.xm_bw = value; } }
        protected override void NewTable() { new TieBeamTable { tb_setup = tb_setup }.NewTable(dgv); }
        protected override Form PickData() { return new TieBeamPickData(dgv) { g_setup = g_setup, tb_setup = tb_setup }; }
        protected override DataTable ToDetaiTable(DataTable dt) { return new LianLiang { g_setup = g_setup, tb_setup = tb_setup }.ToDetaiTable(dgv, dt); }

        /// <summary>设置</summary>
        private void tButton_setup_Click(object sender, EventArgs e)
        {
            // Table and settings are saved after the dialog closes, whatever result it returns.
            new TieBeamSetupForm { tb_setup = tb_setup, g_setup = g_setup }.ShowDialog();
            tButton_save_Click(null, null);
        }
    }
}
