/*
 * A confirm dialog: 汇总 turns the detail grid dgv1 into a DataTable and passes it with the summary
 * grid dgv2 to detailTable.MergeSameData_Beam, then closes with OK; 取消 closes with Cancel.
 * detailTable must be assigned before 汇总 is pressed.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 汇总料表：把明细表中各构件相同的钢筋合并统计到汇总表
    /// </summary>
    public class huizongForm : Form
    {
        public GlobalSetup g_setup;
        public TableSetup t_setup;
        public DetailTable detailTable;
        DataGridView dgv1, dgv2;

        /// <summary>
        /// dgv1 supplies the rows to merge and dgv2 receives the result; both must be set when 汇总
        /// is pressed.
        /// </summary>
        public huizongForm(DataGridView dgv1, DataGridView dgv2)
        {
            this.dgv1 = dgv1;
            this.dgv2 = dgv2;
            Text = "汇总料表";
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(300, 100);
            Button ok = new Button { Text = "汇总", Location = new Point(120, 60) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(205, 60) };
            ok.Click += new EventHandler(ok_Click);
            Controls.Add(new Label { Text = "把明细表中各构件相同的钢筋合并统计到汇总表", Location = new Point(15, 22), AutoSize = true });
            Controls.AddRange(new Control[] { ok, cancel });
            CancelButton = cancel;
        }

        private void ok_Click(object sender, EventArgs e)
        {
            detailTable.MergeSameData_Beam(new Methods().DataGridViewToDataTable(dgv1), dgv2);
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
