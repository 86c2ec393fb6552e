/*
 * Small calculator dialog. It opens with the selected numeric cells joined by plus signs,
 * evaluates the expression on Calc or Enter, and can write the result into the grid's current
 * cell.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 简单计算：算式求值(打开时为所选数字单元格之和)，结果可填入料表当前单元格
    /// </summary>
    public class SimpleCompute : Form
    {
        public GlobalSetup g_setup;
        public TableSetup t_setup;
        DataGridView dgv;
        TextBox tex = new TextBox { Location = new Point(12, 12), Width = 276 };
        Label result = new Label { Location = new Point(12, 44), AutoSize = true };

        public SimpleCompute(DataGridView dgv)
        {
            this.dgv = dgv;
            Text = "简单计算";
            StartPosition = FormStartPosition.CenterParent;
            MaximizeBox = false;
            ClientSize = new Size(300, 100);
            // Cells are ordered by row, and only values made entirely of digits, dots, operators
            // and parentheses are kept, so 12, 3.5 and "abc" give "12+3.5"; empty cells drop out.
            tex.Text = string.Join("+", dgv.SelectedCells.Cast<DataGridViewCell>().OrderBy(c => c.RowIndex)
                .Select(c => c.Value + "").Where(s => Regex.IsMatch(s, @"^[\d.+\-*/()]+$")));
            Button js = new Button { Text = "计算", Location = new Point(120, 68) };
            Button tr = new Button { Text = "填入", Location = new Point(205, 68) };
            js.Click += (s, e) => result.Text = "= " + new Compute().Eval(tex.Text);
            tr.Click += new EventHandler(tr_Click);
            Controls.AddRange(new Control[] { tex, result, js, tr });
            AcceptButton = js;
        }

        /// <summary>结果填入当前单元格，并结束编辑，料表按新值重算该行</summary>
        private void tr_Click(object sender, EventArgs e)
        {
            if (dgv.CurrentCell == null) return;
            // The expression is evaluated again here, so edits made after the last Calc are used.
            dgv.CurrentCell.Value = new Compute().Eval(tex.Text);
            if (dgv.BeginEdit(false)) dgv.EndEdit();
        }
    }
}
