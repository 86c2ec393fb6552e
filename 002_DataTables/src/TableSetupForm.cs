/*
 * Shows each public instance string, int, float or bool field of TableSetup as a name/value row,
 * filled from t_setup when the form loads, and on 确定 converts every cell back into its field. Only
 * when all rows convert does it resize the detail rows, show or hide the four columns and save
 * t_setup to t.dat. t_setup and detailTable must be set before use.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 料表设置：逐项修改料表设置(文字、数字、是否)；确定后按新行高和显示列调整料表，并存为设置目录下的
    /// t.dat，主窗口启动时从那里读取
    /// </summary>
    public class TableSetupForm : Form
    {
        public GlobalSetup g_setup;
        public TableSetup t_setup;
        public DetailTable detailTable;
        DataGridView dgv;
        DataGridView grid = new DataGridView();
        FieldInfo[] fields = typeof(TableSetup).GetFields(BindingFlags.Public | BindingFlags.Instance)
            .Where(f => f.FieldType == typeof(string) || f.FieldType == typeof(int) || f.FieldType == typeof(float) || f.FieldType == typeof(bool)).ToArray();

        public TableSetupForm(DataGridView dgv)
        {
            this.dgv = dgv;
            Text = "料表设置";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(420, 460);
            grid.SetBounds(0, 0, 420, 420);
            grid.AllowUserToAddRows = false;
            grid.RowHeadersVisible = false;
            grid.Columns.Add("name", "设置项");
            grid.Columns.Add("value", "值");
            grid.Columns[0].ReadOnly = true;
            grid.Columns[1].Width = 270;
            Button ok = new Button { Text = "确定", Location = new Point(250, 428) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(335, 428) };
            ok.Click += new EventHandler(ok_Click);
            Controls.AddRange(new Control[] { grid, ok, cancel });
            CancelButton = cancel;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            foreach (FieldInfo f in fields) grid.Rows.Add(f.Name, f.GetValue(t_setup));
        }

        private void ok_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < fields.Length; i++)
            {
                try
                {
                    // Appending "" turns a null cell into an empty string before conversion: "12"
                    // for an int field gives 12 and "true" for a bool gives true, while "" or
                    // "abc" for an int throws FormatException.
                    fields[i].SetValue(t_setup, Convert.ChangeType(grid[1, i].Value + "", fields[i].FieldType));
                }
                catch (FormatException)
                {
                    // Fields before row i are already written to t_setup by now; the loop stops,
                    // the bad cell is focused and nothing is applied or saved.
                    MessageBox.Show(fields[i].Name + " 的值不对：" + grid[1, i].Value, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    grid.CurrentCell = grid[1, i];
                    return;
                }
            }
            // Rows 0 to RowCount-2 get height Lb_hg; the check keeps that range non-empty, so a
            // grid with one row or none is left alone.
            if (dgv.RowCount > 1) detailTable.TiaoZhengHangGao(0, dgv.RowCount - 2, t_setup.Lb_hg);
            // 显示或隐藏图形编号、序号、总根数、重量列
            dgv.Columns["Number3"].Visible = t_setup.Xsjtbh;
            dgv.Columns["Number9"].Visible = t_setup.Xsxh;
            dgv.Columns["Number13"].Visible = t_setup.Xszgs;
            dgv.Columns["Number14"].Visible = t_setup.Xszl;
            new Methods().BinarySerialize(EssInfo.dqszPath + "t.dat", t_setup);
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
