/*
 * Dialog that applies one row height, font size, alignment and merge flag to every selected row of
 * the MoBan grid. The constructor builds the controls. OnLoad seeds the font size from m_setup
 * when the caller has set it before showing the dialog. The OK handler rewrites each row's
 * serialized properties in column 6 and refreshes its height.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DataTables
{
    /// <summary>
    /// 行批量设置：给模板表选中的行设行高、字号、文字对齐、整行合并
    /// </summary>
    public class RowSetupForm : Form
    {
        public MB_Setup m_setup;
        MoBan mb;
        NumericUpDown nud_hg = new NumericUpDown();
        NumericUpDown nud_zh = new NumericUpDown();
        ComboBox cb_dq = new ComboBox();
        CheckBox ck_hb = new CheckBox();

        public RowSetupForm(MoBan mb)
        {
            this.mb = mb;
            Text = "行批量设置";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(240, 170);
            string[] labs = { "行高(10-200)", "字号", "文字对齐" };
            Control[] ctls = { nud_hg, nud_zh, cb_dq };
            for (int i = 0; i < ctls.Length; i++)
            {
                Controls.Add(new Label { Text = labs[i], Location = new Point(12, 15 + 30 * i), AutoSize = true });
                // Labels and controls pair by index, each on a 30-pixel step; the checkbox takes
                // the fourth slot at y 102.
                ctls[i].SetBounds(100, 12 + 30 * i, 120, 21);
                Controls.Add(ctls[i]);
            }
            nud_hg.Minimum = 10;
            nud_hg.Maximum = 200;
            nud_hg.Value = 30;
            nud_zh.Minimum = 6;
            nud_zh.Maximum = 72;
            cb_dq.DropDownStyle = ComboBoxStyle.DropDownList;
            cb_dq.Items.AddRange(new object[] { "居中", "靠左" });
            cb_dq.SelectedIndex = 0;
            ck_hb.Text = "整行合并";
            ck_hb.SetBounds(100, 102, 120, 21);
            Button ok = new Button { Text = "确定", DialogResult = DialogResult.OK, Location = new Point(64, 135) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(150, 135) };
            ok.Click += new EventHandler(ok_Click);
            Controls.AddRange(new Control[] { ck_hb, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Clamped because NumericUpDown rejects values outside 6-72; a saved size of 80 shows
            // as 72, and 4 shows as 6.
            if (m_setup != null) nud_zh.Value = Math.Min(Math.Max(m_setup.Hsx_ztdx, 6), 72);
        }

        private void ok_Click(object sender, EventArgs e)
        {
            // SelectedRows holds only fully selected rows, so cells picked without selecting their
            // whole row are not changed.
            foreach (DataGridViewRow row in mb.SelectedRows)
            {
                if (row.IsNewRow) continue;
                // The existing properties are read first so that fields not set below keep their
                // values; a null result starts from a fresh RowProp.
                RowProp rp = mb.XmlDeserializeRowProp("" + mb[6, row.Index].Value) ?? new RowProp();
                rp.RowH = (int)nud_hg.Value;
                rp.FontSize = (int)nud_zh.Value;
                rp.FontAlign = cb_dq.Text;
                rp.Merge = ck_hb.Checked;
                mb[6, row.Index].Value = mb.XmlSerializeRowProp(rp);
                mb.SetupRowHeight(row.Index, row.Index);
            }
            TableSetup.bool_save = true;
        }
    }
}
