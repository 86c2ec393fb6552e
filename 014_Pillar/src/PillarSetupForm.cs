/*
 * Lists PillarSetup's public instance fields that are value types or strings, except xm_bw, as
 * name and value rows. On closing with OK, each value is converted back to its field's type and
 * set on p_setup. The whole object is then serialized to the settings path, so p_setup must be set
 * before the form loads.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Publics;

namespace Pillar
{
    /// <summary>柱设置：逐项编辑 PillarSetup 的参数，确定后保存到设置目录</summary>
    public class PillarSetupForm : Form
    {
        public PillarSetup p_setup;
        public GlobalSetup g_setup;
        DataGridView dataGridView1 = new DataGridView();
        Methods met = new Methods();

        public PillarSetupForm(DataGridView dgv)
        {
            Text = "设置";
            ClientSize = new Size(360, 520);
            StartPosition = FormStartPosition.CenterScreen;
            dataGridView1.Dock = DockStyle.Fill;
            dataGridView1.AllowUserToAddRows = false;
            dataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            dataGridView1.Columns.Add("xm", "项目");
            dataGridView1.Columns.Add("z", "值");
            dataGridView1.Columns[0].ReadOnly = true;
            // Its DialogResult closes the form as OK, which FormClosing checks before saving.
            Button button_ok = new Button { Text = "确定", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            Controls.Add(dataGridView1);
            Controls.Add(button_ok);
            AcceptButton = button_ok;
            Load += PillarSetupForm_Load;
            FormClosing += PillarSetupForm_FormClosing;
        }

        /// <summary>列出数字、文字和开关类参数</summary>
        private void PillarSetupForm_Load(object sender, EventArgs e)
        {
            foreach (FieldInfo f in typeof(PillarSetup).GetFields(BindingFlags.Public | BindingFlags.Instance))
            {
                if (f.Name != "xm_bw" && (f.FieldType.IsValueType || f.FieldType == typeof(string)))
                    dataGridView1.Rows.Add(f.Name, f.GetValue(p_setup));
            }
        }

        /// <summary>确定：写回参数并保存</summary>
        private void PillarSetupForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Any other way of closing discards the edits.
            if (DialogResult != DialogResult.OK) return;
            foreach (DataGridViewRow row in dataGridView1.Rows)
            {
                FieldInfo f = typeof(PillarSetup).GetField(row.Cells[0].Value.ToString());
                // Convert.ChangeType parses the cell text into the field's type. Text that does
                // not parse, such as 'abc' for an int field, throws while closing.
                f.SetValue(p_setup, Convert.ChangeType("" + row.Cells[1].Value, f.FieldType));
            }
            met.BinarySerialize(EssInfo.dqszPath + PillarSetup.FileName, p_setup);
        }
    }
}
