/*
 * Dialog that searches cells of a DataGridView for text and replaces it, either in the current
 * cell or down the current column. The search and replace texts offered in the two combo boxes
 * come from the static history strings on ToolSetup, which Load splits and the Validating handlers
 * extend. Find keeps its resume position in row and col, so repeated clicks step through matches.
 * A replace in either of two specially named columns also calls DetailTable.Length_WeightCompute
 * for the edited row.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DataTables;

namespace Tool
{
	public class SeekReplaceForm : Form
	{
		private IContainer components;

		private Label label1;

		private ComboBox comboBox1;

		private Button 查找;

		private ComboBox comboBox2;

		private Label label2;

		private Button 替换;

		private Label label3;

		private Button 整列替换;

		/// <summary>
		/// Must be assigned before the form loads, because Load copies it into the DetailTable.
		/// </summary>
		public TableSetup t_setup;

		private DataGridView dgv;

		private DetailTable detailTable;

		/// <summary>
		/// Together with col, the cell where the next Find resumes scanning.
		/// </summary>
		private int row;

		private int col;

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(SeekReplaceForm));
			label1 = new Label();
			comboBox1 = new ComboBox();
			查找 = new Button();
			comboBox2 = new ComboBox();
			label2 = new Label();
			替换 = new Button();
			label3 = new Label();
			整列替换 = new Button();
			SuspendLayout();
			label1.AutoSize = true;
			label1.Location = new Point(36, 42);
			label1.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(82);
			label1.Size = new Size(53, 12);
			label1.TabIndex = 0;
			label1.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1644);
			comboBox1.FormattingEnabled = true;
			comboBox1.Location = new Point(95, 39);
			comboBox1.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(60);
			comboBox1.Size = new Size(159, 20);
			comboBox1.TabIndex = 1;
			comboBox1.Validating += new CancelEventHandler(comboBox1_Validating);
			查找.Location = new Point(29, 124);
			查找.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1656);
			查找.Size = new Size(75, 26);
			查找.TabIndex = 2;
			查找.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1664);
			查找.UseVisualStyleBackColor = true;
			查找.Click += new EventHandler(查找_Click);
			comboBox2.FormattingEnabled = true;
			comboBox2.Location = new Point(95, 75);
			comboBox2.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1676);
			comboBox2.Size = new Size(159, 20);
			comboBox2.TabIndex = 4;
			comboBox2.Validating += new CancelEventHandler(comboBox2_Validating);
			label2.AutoSize = true;
			label2.Location = new Point(36, 78);
			label2.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(136);
			label2.Size = new Size(53, 12);
			label2.TabIndex = 3;
			label2.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1698);
			替换.Location = new Point(113, 124);
			替换.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1712);
			替换.Size = new Size(75, 26);
			替换.TabIndex = 5;
			替换.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1720);
			替换.UseVisualStyleBackColor = true;
			替换.Click += new EventHandler(替换_Click);
			label3.AutoSize = true;
			label3.ForeColor = Color.Red;
			label3.Location = new Point(96, 99);
			label3.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(250);
			label3.Size = new Size(17, 12);
			label3.TabIndex = 6;
			label3.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1732);
			整列替换.Location = new Point(196, 124);
			整列替换.Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1740);
			整列替换.Size = new Size(75, 26);
			整列替换.TabIndex = 7;
			整列替换.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1740);
			整列替换.UseVisualStyleBackColor = true;
			整列替换.Click += new EventHandler(整列替换_Click);
			AutoScaleDimensions = new SizeF(6f, 12f);
			AutoScaleMode = AutoScaleMode.Font;
			ClientSize = new Size(311, 184);
			Controls.Add(整列替换);
			Controls.Add(label3);
			Controls.Add(替换);
			Controls.Add(comboBox2);
			Controls.Add(label2);
			Controls.Add(查找);
			Controls.Add(comboBox1);
			Controls.Add(label1);
			Icon = (Icon)componentResourceManager.GetObject(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1752));
			MaximizeBox = false;
			MinimizeBox = false;
			Name = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1776);
			StartPosition = FormStartPosition.CenterScreen;
			Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1810);
			TopMost = true;
			Load += new EventHandler(SeekReplaceForm_Load);
			ResumeLayout(false);
			PerformLayout();
		}

		public SeekReplaceForm(DataGridView dgv)
		{
			components = null;
			row = 0;
			col = 0;
			InitializeComponent();
			this.dgv = dgv;
		}

		/// <summary>
		/// Expects the grid to have a current cell, since its value seeds the search box.
		/// </summary>
		private void SeekReplaceForm_Load(object sender, EventArgs e)
		{
			detailTable = new DetailTable();
			detailTable.t_setup = t_setup;
			detailTable.dgv = dgv;
			if (ToolSetup.chazhao.Length > 0)
			{
				// Empty pieces are skipped, so a leading separator left by an empty history adds
				// no blank item.
				string[] array = ToolSetup.chazhao.Split(new char[1] { ';' });
				string[] array2 = array;
				foreach (string text in array2)
				{
					if (text.Length > 0)
					{
						comboBox1.Items.Add(text);
					}
				}
			}
			if (dgv.CurrentCell.Value != null)
			{
				comboBox1.Text = dgv.CurrentCell.Value.ToString();
			}
			if (ToolSetup.tihuan.Length <= 0)
			{
				return;
			}
			string[] array3 = ToolSetup.tihuan.Split(new char[1] { ';' });
			string[] array4 = array3;
			foreach (string text2 in array4)
			{
				if (text2.Length > 0)
				{
					comboBox2.Items.Add(text2);
				}
			}
		}

		/// <summary>
		/// Scans column by column, top to bottom, from the saved position, and selects the first
		/// visible cell whose text contains the search string. An empty search string matches any
		/// non-null cell, because Contains("") is true.
		/// </summary>
		private void 查找_Click(object sender, EventArgs e)
		{
			string xV = comboBox1.Text;
			label3.Text = "";
			for (int i = col; i < dgv.ColumnCount; i++)
			{
				for (int j = row; j < dgv.RowCount; j++)
				{
					if (dgv[i, j].Value != null && dgv[i, j].Value.ToString().Contains(xV) && dgv[i, j].Visible)
					{
						dgv.CurrentCell = dgv[i, j];
						// The resume point is the next row in the same column. A match in the last
						// row leaves the old position unchanged.
						if (j < dgv.RowCount - 1)
						{
							row = j + 1;
							col = i;
						}
						return;
					}
					// Reached only when the bottom-right cell is not a match; the scan wraps to
					// 0,0 and label3 shows a message.
					if (j >= dgv.RowCount - 1 && i >= dgv.ColumnCount - 1)
					{
						row = 0;
						col = 0;
						label3.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1824);
					}
				}
				// Columns after the first are scanned from the top.
				row = 0;
			}
		}

		private void 替换_Click(object sender, EventArgs e)
		{
			string xV = comboBox1.Text;
			string xV2 = comboBox2.Text;
			if (xV.Length == 0)
			{
				MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1842), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1866), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			if (xV2.Length == 0)
			{
				MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1874), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1866), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			// Replace substitutes every occurrence inside the cell, not just the first.
			if (dgv.CurrentCell.Value != null && dgv.CurrentCell.Value.ToString().Contains(xV))
			{
				dgv.CurrentCell.Value = dgv.CurrentCell.Value.ToString().Replace(xV, xV2);
				int columnIndex = dgv.CurrentCell.ColumnIndex;
				if (dgv.Columns[columnIndex].Name == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1898) || dgv.Columns[columnIndex].Name == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1926))
				{
					detailTable.Length_WeightCompute(dgv.CurrentCell.RowIndex);
				}
			}
			else
			{
				MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1956), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1866), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}

		/// <summary>
		/// Visits rows 0 to RowCount - 2 of the current column, so the last grid row is never
		/// changed.
		/// </summary>
		private void 整列替换_Click(object sender, EventArgs e)
		{
			string xV = comboBox1.Text;
			string xV2 = comboBox2.Text;
			if (xV.Length == 0)
			{
				MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1842), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1866), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			if (xV2.Length == 0)
			{
				MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1874), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1866), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			int columnIndex = dgv.CurrentCell.ColumnIndex;
			int num = 0;
			bool flag = false;
			for (int i = 0; i < dgv.RowCount - 1; i++)
			{
				if (dgv.Rows[i].Cells[columnIndex].Value != null && dgv.Rows[i].Cells[columnIndex].Value.ToString().Contains(xV))
				{
					dgv.Rows[i].Cells[columnIndex].Value = dgv.Rows[i].Cells[columnIndex].Value.ToString().Replace(xV, xV2);
					if (dgv.Columns[columnIndex].Name == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1898) || dgv.Columns[columnIndex].Name == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1926))
					{
						detailTable.Length_WeightCompute(i);
					}
					flag = true;
					// Holds the last changed row, so for example matches in rows 2 and 7 leave the
					// selection on row 7.
					num = i;
				}
			}
			if (flag)
			{
				dgv.CurrentCell = dgv[columnIndex, num];
				label3.Text = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1982);
			}
			else
			{
				MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1956), q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1866), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}

		private void comboBox1_Validating(object sender, CancelEventArgs e)
		{
			// A substring test, so "ab" is not added when "abc" is already stored.
			if (comboBox1.Text.Length > 0 && !ToolSetup.chazhao.Contains(comboBox1.Text))
			{
				ToolSetup.chazhao = ToolSetup.chazhao + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1996) + comboBox1.Text;
			}
		}

		private void comboBox2_Validating(object sender, CancelEventArgs e)
		{
			if (comboBox2.Text.Length > 0 && !ToolSetup.tihuan.Contains(comboBox2.Text))
			{
				ToolSetup.tihuan = ToolSetup.tihuan + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1996) + comboBox2.Text;
			}
		}
	}
}
