/*
 * Form for a folded roof beam. Picking spans enables the elevation and drawing buttons, and
 * ZheLiang keeps the picked geometry between clicks. HoopingForm adds stirrup rows to the shared
 * gjb table. 生成料表 builds top and bottom bar rows from the unfolded length, appends and clears
 * gjb's rows, then raises onSetDataTable with the result.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Publics;
using DataTables;

namespace FoldedBeam
{
    /// <summary>
    /// 斜屋面梁（折梁）窗体：ZheLiang 拾取各跨与标高并绘制展开折线，HoopingForm 量取箍筋；
    /// 生成料表把纵筋与箍筋行经 onSetDataTable 交给明细表
    /// </summary>
    public class FoldedBeamForm : Form
    {
        /// <summary>事件：料表</summary>
        public event onSetDataTableEventHandler onSetDataTable;
        public delegate void onSetDataTableEventHandler(DataTable data);

        public GlobalSetup g_setup = new GlobalSetup();//全局配置
        public TableSetup t_setup = new TableSetup();//料表配置
        HoopingSetup h_setup = new HoopingSetup();//箍筋量料配置
        ZheLiang zl = new ZheLiang();
        Methods met = new Methods();
        DataGridView dgv_gjb;//明细表
        DataTable gjb = new DataTable();//箍筋量料行
        bool kd;//各跨已拾取

        TextBox textBox_mc, textBox_sl, textBox_bhc, textBox_sbj, textBox_xbj;
        Button 拾取标高, 绘制折线;

        public FoldedBeamForm(DataGridView dataGridView1)
        {
            InitializeComponent();
            dgv_gjb = dataGridView1;
            // Seven columns give gjb, and its Clone, the schema that both HoopingForm's rows and
            // the bar rows fill.
            for (int i = 0; i < 7; i++) gjb.Columns.Add("list" + i);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FoldedBeamForm));
            string[] mc = { "名称", "数量", "保护层", "上部筋", "下部筋" };
            string[] mr = { "XWL1", "1", "25", "2C20", "2C20" };
            TextBox[] tb = new TextBox[5];
            for (int i = 0; i < 5; i++)
            {
                Controls.Add(new Label { Text = mc[i], Location = new Point(12, 15 + i * 30), AutoSize = true });
                tb[i] = new TextBox { Text = mr[i], Location = new Point(70, 12 + i * 30), Size = new Size(110, 21), ForeColor = Color.Blue };
                Controls.Add(tb[i]);
            }
            textBox_mc = tb[0]; textBox_sl = tb[1]; textBox_bhc = tb[2]; textBox_sbj = tb[3]; textBox_xbj = tb[4];
            Button[] bt = new Button[5];
            string[] an = { "拾取跨度", "拾取标高", "绘制折线", "箍筋量料", "生成料表" };
            EventHandler[] sj = { 拾取跨度_Click, 拾取标高_Click, 绘制折线_Click, 箍筋量料_Click, 生成料表_Click };
            for (int i = 0; i < 5; i++)
            {
                bt[i] = new Button { Name = an[i], Text = an[i], Location = new Point(195, 10 + i * 30), Size = new Size(80, 25), UseVisualStyleBackColor = true };
                bt[i].Click += sj[i];
                Controls.Add(bt[i]);
            }
            拾取标高 = bt[1]; 绘制折线 = bt[2];
            拾取标高.Enabled = 绘制折线.Enabled = false;
            ClientSize = new Size(290, 165);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            Name = "FoldedBeamForm";
            Text = "斜屋面梁";
            Icon = ((Icon)(resources.GetObject("$this.Icon")));
        }

        /// <summary>拾取各跨折点</summary>
        private void 拾取跨度_Click(object sender, EventArgs e)
        {
            zl.g_setup = g_setup;
            kd = zl.PickEachSpanSize();
            // Elevation and drawing stay disabled until a span pick succeeds.
            拾取标高.Enabled = 绘制折线.Enabled = kd;
        }

        /// <summary>拾取标高点与标高文字</summary>
        private void 拾取标高_Click(object sender, EventArgs e)
        {
            zl.PickPoint_Text();
        }

        /// <summary>绘制展开折线，取消插入点则不画</summary>
        private void 绘制折线_Click(object sender, EventArgs e)
        {
            try { zl.DrawLine(); }
            catch { }
        }

        /// <summary>箍筋量料，量得的行留待料表</summary>
        private void 箍筋量料_Click(object sender, EventArgs e)
        {
            HoopingForm hf = new HoopingForm();
            hf.g_setup = g_setup;
            hf.h_setup = h_setup;
            // Rows measured there stay in gjb until the next 生成料表 moves them.
            hf.data = gjb;
            hf.Show();
        }

        /// <summary>料表：纵筋按展开长度减两端保护层，加上箍筋量料行</summary>
        private void 生成料表_Click(object sender, EventArgs e)
        {
            DataTable data = gjb.Clone();
            // int.Parse throws on quantity or cover text that is not a whole number.
            int sl = int.Parse(textBox_sl.Text);
            // The length is the unfolded length minus cover at both ends, e.g. 6000 - 25 × 2 =
            // 5950. With no spans picked it is 0, and no bar rows are made.
            int cd = kd ? zl.UnfoldedLength() - int.Parse(textBox_bhc.Text) * 2 : 0;
            string[] pj = { textBox_sbj.Text, textBox_xbj.Text };
            string[] bz = { "上部筋", "下部筋" };
            for (int i = 0; i < 2 && cd > 0; i++)
            {
                int gs = 0; string jb = ""; float zj = 0;
                if (pj[i] == "") continue;
                met.gs_jb_zj(pj[i], ref gs, ref jb, ref zj);
                // The values are: name left blank, length rounded to a step of 10, jb followed by
                // zj, 10000, gs and the position; the seventh column stays empty.
                data.Rows.Add("", met.ceiling(cd, 10), jb + zj, 10000, gs, bz[i]);
            }
            foreach (DataRow row in gjb.Rows) data.ImportRow(row);
            // Clearing gjb keeps stirrup rows from appearing in two tables.
            gjb.Clear();
            if (data.Rows.Count == 0) return;
            // 数量大于1时根数写作"根数*数量"
            if (sl > 1) foreach (DataRow row in data.Rows) row[4] = row[4] + "*" + sl;
            // Only the first row carries the beam name.
            data.Rows[0][0] = textBox_mc.Text;
            onSetDataTable(data);
        }
    }
}
