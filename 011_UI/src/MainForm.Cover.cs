/*
 * Drives the cover page and the diagram picker on the main form. ToCover fills the cover fields
 * and a weight summary from whichever detail grid (dgv5 or dgv4) is current. diagramGrid lists
 * diagram entries loaded from GlobalSetup tables according to comboBox_jtfl, paints each entry's
 * diagram into column 1, and reacts to double-clicks according to the mode in comboBox_jtqx.
 * Shared fields link the handlers: CellMouseDown records curRow and curCol for the double-click
 * and menu handlers, newTable and list_ToCad collect picks across clicks, and copyDgvData carries
 * rows from the cut item to the insert item.
 */
using Ediagram;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Xml.Serialization;
using DataTables;
using Publics;

namespace UI
{
	public partial class MainForm : global::System.Windows.Forms.Form
	{
		private void ToCover()
		{
			// Copies the settings reference into doc before the doc calls below run.
			this.doc.t_setup = this.t_setup;
			// With one row or fewer nothing is summarised, and dataGridView3 is emptied of its
			// columns instead.
			if (this.currentGrid.RowCount > 1)
			{
				// The current grid is converted to a DataTable and summarised by
				// doc.WeightStatistics with an empty first argument and the code "304";
				// doc.ToCover then lays the result out in dataGridView3.
				global::System.Data.DataTable dataTable = this.doc.WeightStatistics("", this.DetailGrid.dgvToDataTable(this.currentGrid), "304");
				this.doc.ToCover(dataTable, this.dataGridView3);
			}
			else
			{
				this.dataGridView3.Columns.Clear();
			}
			string[] array = null;
			string name = this.currentGrid.Name;
			// The cover number and the category path come from the panel that matches the grid:
			// dgv5 reads textBox_ldbh and label_lbmc, and dgv4 reads textBox_ldbh1 and
			// label_lbmc1.
			if (this.currentGrid.Name == "dgv5")
			{
				this.textBox_bh.Text = this.textBox_ldbh.Text;
				array = this.label_lbmc.Text.Split(new char[1]
				{
					'》'
				});
			}
			else if (this.currentGrid.Name == "dgv4")
			{
				this.textBox_bh.Text = this.textBox_ldbh1.Text;
				array = this.label_lbmc1.Text.Split(new char[1]
				{
					'》'
				});
			}
			// The label text must have at least three '》'-separated parts; otherwise the remaining
			// cover fields are left unchanged.
			if (array.Length < 3)
			{
				return;
			}
			// Example: the label "A》B》C》D" gives textBox_xm "A" and textBox_bw "B/C/D", and
			// "A》B》C" gives "B/C"; any parts after the fourth are dropped.
			this.textBox_xm.Text = array[0];
			this.textBox_bw.Text = array[1] + "/" + array[2] + ((array.Length > 3) ? ("/" + array[3]) : "");
			if (this.currentGrid.Name == "dgv4")
			{
				// For dgv4 the position text also gets the fixed suffix "/顶底部通长筋".
				this.textBox_bw.Text += "/顶底部通长筋";
			}
			// Runs the textBox_xtcs leave handler directly with null arguments, so its leave logic
			// runs before the box's text is copied into label_xtcs.
			this.textBox_xtcs_Leave(null, null);
			this.label_xtcs.Text = "统计同种 " + this.textBox_xtcs.Text;
			// The remark box is filled from doc.tongjibianjingtaotong only while the Tjstsl
			// setting is off; otherwise its text is kept.
			if (!this.t_setup.Tjstsl)
			{
				this.textBox_bz.Text = this.doc.tongjibianjingtaotong(this.currentGrid);
			}
			// The date is stamped only while the box is empty, so later calls keep the first
			// timestamp; the format uses a 24-hour hour without a leading zero and ends with a
			// space.
			if (this.textBox_rq.Text == "")
			{
				this.textBox_rq.Text = "日期：" + DateTime.Now.ToString("yyyy-MM-dd H:mm:ss ");
			}
		}

		/// <summary>
		/// Lets the user pick a logo image, shows it, stores it in the settings as Base64 and
		/// writes the whole settings object to chushu.set under TableSetup.dqszPath.
		/// </summary>
		private void pictureBox2_Click(object sender, global::System.EventArgs e)
		{
			string str = this.helper.Open(global::System.Windows.Forms.Application.StartupPath + "\\慧岩logo", "选择图片", "image files (*.gif,*.png,*.jpg,*.bmp)|*.gif;*.png;*.jpg;*.bmp");
			// When helper.Open returns an empty path, nothing is loaded or saved.
			if (str != "")
			{
				this.pictureBox2.Image = global::System.Drawing.Image.FromFile(str);
				this.t_setup.Fmlogo = this.DetailGrid.ImageToBase64(this.pictureBox2.Image);
				this.t_setup.XmlSerialize(TableSetup.dqszPath + "\\chushu.set", this.t_setup);
			}
		}

		/// <summary>
		/// Draws the 1-based row number centred in the row header, so row index 0 shows "1"; the
		/// text area is 4 pixels narrower than diagramGrid's header width and uses its header fore
		/// colour.
		/// </summary>
		private void dgv5_RowPostPaint(object sender, global::System.Windows.Forms.DataGridViewRowPostPaintEventArgs e)
		{
			global::System.Drawing.Rectangle bounds = new global::System.Drawing.Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, this.diagramGrid.RowHeadersWidth - 4, e.RowBounds.Height);
			global::System.Drawing.Color foreColor = this.diagramGrid.RowHeadersDefaultCellStyle.ForeColor;
			global::System.Windows.Forms.TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new global::System.Drawing.Font("宋体", 9f), bounds, foreColor, global::System.Windows.Forms.TextFormatFlags.HorizontalCenter | global::System.Windows.Forms.TextFormatFlags.VerticalCenter);
		}

		/// <summary>
		/// Custom-paints only column 1 in data rows (the header row has index -1), replacing the
		/// default content with a diagram decoded from the row's Column54 text.
		/// </summary>
		private void dgv5_CellPainting(object sender, global::System.Windows.Forms.DataGridViewCellPaintingEventArgs e)
		{
			int rowIndex = e.RowIndex;
			int columnIndex = e.ColumnIndex;
			if (columnIndex != 1 || rowIndex < 0)
			{
				return;
			}
			string text = this.diagramGrid["Column52", rowIndex].Value + "";
			// Rows with an empty Column52 keep the grid's default painting, because e.Handled
			// stays false.
			if (text == "")
			{
				return;
			}
			try
			{
				global::System.Drawing.SolidBrush backgroundColor = new global::System.Drawing.SolidBrush(e.CellStyle.BackColor);
				global::System.Drawing.SolidBrush brush = new global::System.Drawing.SolidBrush(this.diagramGrid.GridColor);
				global::System.Drawing.Pen pen = new global::System.Drawing.Pen(brush, 1f);
				global::System.Drawing.BufferedGraphicsContext current = global::System.Drawing.BufferedGraphicsManager.Current;
				// The off-screen buffer covers only this cell but keeps grid coordinates, so the
				// diagram is drawn at the cell's origin and then rendered onto the grid's graphics in one step.
				global::System.Drawing.BufferedGraphics bufferedGraphics = current.Allocate(e.Graphics, e.CellBounds);
				global::System.Drawing.Rectangle rect = new global::System.Drawing.Rectangle(e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height);
				global::Ediagram.List_diagram list_diagram = global::Ediagram.List_diagram.ExRead(this.diagramGrid["Column54", rowIndex].Value + "");
				// Selected cells get a PaleGreen background instead of the cell style's back
				// colour.
				if ((e.State & global::System.Windows.Forms.DataGridViewElementStates.Selected) == global::System.Windows.Forms.DataGridViewElementStates.Selected)
				{
					bufferedGraphics.Graphics.FillRectangle(global::System.Drawing.Brushes.PaleGreen, e.CellBounds);
				}
				else
				{
					bufferedGraphics.Graphics.FillRectangle(backgroundColor, e.CellBounds);
				}
				// The outline is a half-pixel, semi-transparent black line (alpha 100) drawn on
				// rect, which is the cell bounds moved one pixel up and left.
				bufferedGraphics.Graphics.DrawRectangle(new global::System.Drawing.Pen(global::System.Drawing.Color.FromArgb(100, global::System.Drawing.Color.Black), 0.5f), rect);
				list_diagram.ChangeBili(0.8);
				// The diagram is scaled with ChangeBili(0.8) and painted at the cell's top-left
				// corner inside the buffer.
				list_diagram.DiagramPaint(bufferedGraphics.Graphics, e.CellBounds.X, e.CellBounds.Y, false);
				bufferedGraphics.Render(e.Graphics);
				bufferedGraphics.Dispose();
				// Setting Handled stops the grid from drawing its default cell content over the
				// diagram.
				e.Handled = true;
			}
			catch (global::System.Exception ex)
			{
				// Painting repeats often, so message boxes are rationed by errorCount: once it
				// reaches 3, further failures are swallowed without a message.
				if (this.errorCount < 3)
				{
					global::System.Windows.Forms.MessageBox.Show(ex.Message);
					this.errorCount++;
				}
			}
		}

		/// <summary>
		/// The row used here is curRow, which dgv5_CellMouseDown sets on the mouse press that
		/// precedes the double-click; e.RowIndex serves only to reject header clicks.
		/// </summary>
		private void dgv5_CellDoubleClick(object sender, global::System.Windows.Forms.DataGridViewCellEventArgs e)
		{
			if (e.RowIndex < 0)
			{
				return;
			}
			if (e.ColumnIndex == 1)
			{
				// An empty Column52 means there is no diagram, so none of the modes below run,
				// including the Acad.BoFang call.
				if (this.diagramGrid["Column52", this.curRow].Value + "" == "")
				{
					return;
				}
				if (this.comboBox_jtqx.Text == "插入构件")
				{
					// A single FormDiagram is reused: it is created when missing or disposed;
					// otherwise it is reloaded through RebackDiagram with the row's diagram and
					// 编号, restored to normal size and activated.
					if (this.formDiagram == null || this.formDiagram.IsDisposed)
					{
						global::Ediagram.List_diagram diagram = global::Ediagram.List_diagram.ExRead(this.diagramGrid["Column54", this.curRow].Value + "");
						this.formDiagram = new global::Ediagram.FormDiagram(this.diagramGrid, diagram, false, this.diagramGrid["编号", this.curRow].Value + "");
						this.formDiagram.Show();
					}
					else
					{
						global::Ediagram.List_diagram diagram2 = global::Ediagram.List_diagram.ExRead(this.diagramGrid["Column54", this.curRow].Value + "");
						this.formDiagram.RebackDiagram(diagram2, false, this.diagramGrid["编号", this.curRow].Value + "");
						this.formDiagram.WindowState = global::System.Windows.Forms.FormWindowState.Normal;
						this.formDiagram.Activate();
					}
				}
				else if (this.diagramGrid.ColumnCount > 2 && this.comboBox_jtqx.Text == "批量提取")
				{
					if (this.textForm == null || this.textForm.IsDisposed)
					{
						this.textForm = new global::DataTables.TextForm(this.diagramGrid);
						this.textForm.Show();
					}
					else
					{
						this.textForm.WindowState = global::System.Windows.Forms.FormWindowState.Normal;
						this.textForm.Activate();
					}
					// A row whose Column52 contains "次数" passes its row index and Column53 text to
					// TextForm; any other row sets curRow to -1 and shows a prompt instead.
					if (this.diagramGrid["Column52", this.curRow].Value + "" != "" && this.diagramGrid["Column52", this.curRow].Value.ToString().Contains("次数"))
					{
						this.textForm.curRow = this.curRow;
						this.textForm.textBox1.Text = this.diagramGrid["Column53", this.curRow].Value + "";
					}
					else
					{
						this.textForm.curRow = -1;
						this.textForm.textBox1.Text = "请输入需要更改的分隔数";
					}
					this.textForm.label_jxsj.Text = "箍筋加密个数: " + this.diagramGrid["Column52", this.curRow].Value;
				}
				else if (this.comboBox_jtqx.Text == "批量提取可视图元")
				{
					// Appends the row's Column51 and Column53 to newTable, which
					// comboBox_jtqx_SelectedIndexChanged creates when this mode is selected, so
					// picks accumulate until that mode is chosen again.
					global::System.Data.DataRow dataRow = this.newTable.NewRow();
					dataRow["Column51"] = this.diagramGrid["Column51", this.curRow].Value;
					dataRow["Column53"] = this.diagramGrid["Column53", this.curRow].Value;
					this.newTable.Rows.Add(dataRow);
				}
				else if (this.comboBox_jtqx.Text == "选择抽筋编号提取")
				{
					// Queues the row's Column51 value and its point string from GetPoints in
					// list_ToCad; the next right-click in the grid sends the queue through ToCad.
					this.list_ToCad.Add(new string[2]
					{
						this.diagramGrid["Column51", this.curRow].Value + "",
						global::Ediagram.List_diagram.GetPoints(this.diagramGrid["Column54", this.curRow].Value + "")
					});
				}
				else
				{
					// In any other mode the diagram goes into currentGrid's current row, or row 0
					// when no row is current: 编号 gets Column51 and Column52 gets diagramGrid's
					// Column52.
					int num = 0;
					if (this.currentGrid.CurrentRow != null)
					{
						num = this.currentGrid.CurrentRow.Index;
					}
					if (this.comboBox_jtqx.Text == "插入构件")
					{
						this.currentGrid.Rows.Insert(num, 1);
					}
					this.currentGrid["编号", num].Value = this.diagramGrid["Column51", this.curRow].Value;
					string[] array = null;
					if (this.comboBox_jtqx.Text == "插入构件")
					{
						string text = this.currentGrid["Column52", num].Value + "";
						if (text.Length > 20)
						{
							array = global::Ediagram.List_diagram.GetAllCdu(this.currentGrid["Column52", num].Value + "");
							this.currentGrid["Column52", num].Value = global::Ediagram.List_diagram.ImportData(this.diagramGrid["Column54", this.curRow].Value + "", string.Join("|", array));
						}
					}
					else
					{
						this.currentGrid["Column52", num].Value = this.diagramGrid["Column52", this.curRow].Value;
					}
				}
				// Runs after every mode once a non-empty column-1 cell has been double-clicked.
				global::Publics.Acad.BoFang("cuxtip");
			}
		}

		private void dgv5_CellMouseDown(object sender, global::System.Windows.Forms.DataGridViewCellMouseEventArgs e)
		{
			// Header-row presses are ignored; otherwise every button records curRow and curCol,
			// and curCol is -1 when the press lands on the row header.
			if (e.RowIndex < 0)
			{
				return;
			}
			this.curRow = e.RowIndex;
			this.curCol = e.ColumnIndex;
			if (e.Button != global::System.Windows.Forms.MouseButtons.Right)
			{
				return;
			}
			// A pending list_ToCad takes priority: a right-click sends it through ToCad and shows
			// no menu.
			if (this.list_ToCad.Count > 0)
			{
				this.ToCad();
				return;
			}
			// The menu is rebuilt on each right-click, so it holds exactly these three items,
			// which contextMenuStrip5_ItemClicked handles.
			this.contextMenuStrip5.Items.Clear();
			string[] array = new string[]
			{
				"上移",
				"下移",
				"删除"
			};
			string[] array2 = array;
			for (int i = 0; i < array2.Length; i++)
			{
				string text = array2[i];
				global::System.Windows.Forms.ToolStripMenuItem toolStripMenuItem = new global::System.Windows.Forms.ToolStripMenuItem();
				toolStripMenuItem.Text = text;
				this.contextMenuStrip5.Items.Add(toolStripMenuItem);
			}
			this.contextMenuStrip5.Show(global::System.Windows.Forms.Control.MousePosition.X, global::System.Windows.Forms.Control.MousePosition.Y);
		}

		/// <summary>
		/// Reloads diagramGrid for the chosen category: the two fixed categories load a whole
		/// GlobalSetup table; the others filter jiantu0 and copy Column51, Column52 and, when a
		/// third grid column exists, Column54 into columns 0, 1 and 2.
		/// </summary>
		private void comboBox_jtfl_SelectedIndexChanged(object sender, global::System.EventArgs e)
		{
			if (this.diagramGrid.RowCount > 1)
			{
				this.diagramGrid.Rows.Clear();
			}
			if (this.comboBox_jtfl.Text == "FOP建图索引")
			{
				this.diagramGrid.Columns[0].Visible = true;
				this.helper.DataTableToDataGridView(global::Publics.GlobalSetup.jiantu0, this.diagramGrid);
				return;
			}
			if (this.comboBox_jtfl.Text == "剪力墙边缘构件")
			{
				this.diagramGrid.Columns[0].Visible = false;
				this.helper.DataTableToDataGridView(global::Publics.GlobalSetup.jiantu1, this.diagramGrid);
				return;
			}
			this.diagramGrid.Columns[0].Visible = true;
			string text = "";
			// Prefix choice: a 框架柱 entry uses the first character of the combo text itself, 框架梁
			// uses "L" and 楼梯 uses "T"; any other text leaves the prefix empty.
			if (this.comboBox_jtfl.Text.Contains("框架柱"))
			{
				text = this.comboBox_jtfl.Text.Substring(0, 1);
			}
			else if (this.comboBox_jtfl.Text.Contains("框架梁"))
			{
				text = "L";
			}
			else if (this.comboBox_jtfl.Text.Contains("剪力墙"))
			{
				// Shear walls are matched by a two-character code instead: a first character below
				// 6 by TextToInt and a second character "Q", so "3Q…" is listed. The prefix stays
				// empty here, so the one-character comparison in the loop below adds no further
				// rows.
				int num = 0;
				for (int i = 0; i < global::Publics.GlobalSetup.jiantu0.Rows.Count; i++)
				{
					string text2 = global::Publics.GlobalSetup.jiantu0.Rows[i]["Column51"].ToString();
					if (this.DetailGrid.TextToInt(text2.Substring(0, 1)) < 6 && text2.Substring(1, 1) == "Q")
					{
						this.diagramGrid.Rows.Add();
						this.diagramGrid[0, num].Value = text2;
						this.diagramGrid[1, num].Value = global::Publics.GlobalSetup.jiantu0.Rows[i]["Column52"].ToString();
						if (this.diagramGrid.ColumnCount > 2)
						{
							this.diagramGrid[2, num].Value = global::Publics.GlobalSetup.jiantu0.Rows[i]["Column54"].ToString();
						}
						num++;
					}
				}
			}
			else if (this.comboBox_jtfl.Text.Contains("楼梯"))
			{
				text = "T";
			}
			// num2 counts the added rows, so each value lands in the row just appended.
			int num2 = 0;
			for (int i = 0; i < global::Publics.GlobalSetup.jiantu0.Rows.Count; i++)
			{
				string text2 = global::Publics.GlobalSetup.jiantu0.Rows[i]["Column51"].ToString();
				if (text2.Substring(0, 1) == text)
				{
					this.diagramGrid.Rows.Add();
					this.diagramGrid[0, num2].Value = text2;
					this.diagramGrid[1, num2].Value = global::Publics.GlobalSetup.jiantu0.Rows[i]["Column52"].ToString();
					if (this.diagramGrid.ColumnCount > 2)
					{
						this.diagramGrid[2, num2].Value = global::Publics.GlobalSetup.jiantu0.Rows[i]["Column54"].ToString();
					}
					num2++;
				}
			}
		}

		private void comboBox_jtqx_SelectedIndexChanged(object sender, global::System.EventArgs e)
		{
			// Switching to 批量提取可视图元 starts a fresh newTable with the string columns Column51 and
			// Column53, discarding any rows collected before.
			if (this.comboBox_jtqx.Text == "批量提取可视图元")
			{
				this.newTable = new global::System.Data.DataTable();
				this.newTable.Columns.Add("Column51", typeof(string));
				this.newTable.Columns.Add("Column53", typeof(string));
			}
			// Columns 2 and 3 are shown only in 批量提取 mode and hidden in every other mode.
			if (this.comboBox_jtqx.Text == "批量提取")
			{
				this.diagramGrid.Columns[2].Visible = true;
				this.diagramGrid.Columns[3].Visible = true;
				return;
			}
			this.diagramGrid.Columns[2].Visible = false;
			this.diagramGrid.Columns[3].Visible = false;
		}

		/// <summary>
		/// Items act only when curCol is -1, that is, when the menu was opened from a row header; a
		/// menu opened over a data cell does nothing.
		/// </summary>
		private void contextMenuStrip5_ItemClicked(object sender, global::System.Windows.Forms.ToolStripItemClickedEventArgs e)
		{
			this.contextMenuStrip5.Close();
			string text = e.ClickedItem.Text;
			if (this.curCol == -1)
			{
				// "上移" works as a cut: the selected rows are copied into copyDgvData and then
				// deleted from diagramGrid.
				if (text == "上移")
				{
					this.copyDgvData = this.DetailGrid.dgvCopySelectedRows(this.diagramGrid);
					this.DetailGrid.dgvDeleteSelectedRows(this.diagramGrid);
					return;
				}
				// "下移" works as a paste: it inserts as many empty rows as were copied at curRow
				// and fills them cell by cell from each ArrayList, so two copied rows with curRow
				// 5 fill rows 5 and 6. copyDgvData is kept, so the same rows can be inserted
				// again.
				if (text == "下移" && this.copyDgvData.Count > 0)
				{
					this.diagramGrid.Rows.Insert(this.curRow, this.copyDgvData.Count);
					for (int i = 0; i < this.copyDgvData.Count; i++)
					{
						global::System.Collections.ArrayList arrayList = (global::System.Collections.ArrayList)this.copyDgvData[i];
						for (int j = 0; j < this.diagramGrid.ColumnCount; j++)
						{
							this.diagramGrid[j, i + this.curRow].Value = arrayList[j];
						}
					}
					return;
				}
				if (text == "删除")
				{
					DataGridViewSelectedRowCollection selectedRows = this.diagramGrid.SelectedRows;
					foreach (global::System.Windows.Forms.DataGridViewRow dataGridViewRow in selectedRows)
					{
						// The grid's last row is never removed.
						if (dataGridViewRow.Index == this.diagramGrid.RowCount - 1)
						{
							continue;
						}
						// In FOP建图索引 rows are only removed from the grid. In 自定义, a row whose 编号
						// is 90000 or more is removed after a Yes confirmation, and its .xdd file
						// in the 图片 folder is sent to the recycle bin. Any other category, or a
						// lower 编号, shows a notice and stops the loop for the remaining rows.
						if (this.comboBox_jtfl.Text == "FOP建图索引")
						{
							this.diagramGrid.Rows.Remove(dataGridViewRow);
						}
						else
						{
							if (!(this.comboBox_jtfl.Text == "自定义"))
							{
								global::System.Windows.Forms.MessageBox.Show("仅“FOP建图索引”、“自定义”添加的图片支持删除源文件。", "提醒", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Asterisk);
								break;
							}
							string text2 = this.diagramGrid["编号", dataGridViewRow.Index].Value + "";
							if (this.DetailGrid.TextToInt(text2) < 90000)
							{
								global::System.Windows.Forms.MessageBox.Show("默认图片不支持删除", "提醒", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Asterisk);
								break;
							}
							global::System.Windows.Forms.DialogResult oK = global::System.Windows.Forms.MessageBox.Show("确定要删除编号“" + text2 + "”图片吗？", "提示", global::System.Windows.Forms.MessageBoxButtons.YesNo, global::System.Windows.Forms.MessageBoxIcon.Asterisk);
							if (oK == global::System.Windows.Forms.DialogResult.Yes)
							{
								global::Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(global::System.Windows.Forms.Application.StartupPath + "\\图片\\" + text2 + ".xdd", global::Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, global::Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin);
								this.diagramGrid.Rows.Remove(dataGridViewRow);
							}
						}
					}
				}
			}
		}
	}
}
