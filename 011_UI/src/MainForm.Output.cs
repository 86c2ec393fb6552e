/*
 * Event handlers on the main form for printing, opening and saving the extra material table,
 * editing the statistics grid, and building the cover picture. 打印_Click picks a printer class from
 * the name of the selected tab and passes it the grids and label texts. dgv4_CellBeginEdit and
 * dgv4_CellValueChanged share pendingIndex and upCell. A length edit in the statistics grid uses
 * them to rescale its row and then recompute the totals. Right-clicking fills contextMenuStrip3
 * with item texts, and contextMenuStrip3_ItemClicked acts on the text of the item clicked; several
 * of its branches store the image in t_setup and serialize it to TableSetup.dqszPath.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Xml.Serialization;
using System.ComponentModel;
using CaptureImageToolDemo;
using DataTables;
using Publics;
using EdiagramTable;
namespace UI
{
	public partial class MainForm : Form
	{
		#region 打印
		void 打印_Click(object sender, EventArgs e)
		{
			// The statistics tab has its own printer and returns early, so the detail-grid checks
			// below only apply to the other tabs.
			if (tabControl1.SelectedTab.Name == "统计表")
			{
				if (generalGrid == null || generalGrid.RowCount < 2) return;
				Print_dgv print = new Print_dgv();
				print.PrintPriview(generalGrid,label_tjbw.Text,label_tjzl.Text,"");
				return;
			}
			// For every other tab, currentGrid needs at least two rows and Number_Weight must
			// pass, or nothing is printed.
			if (currentGrid.RowCount < 2) return;
			if (!DetailGrid.Number_Weight(currentGrid)) return;
			// ToCover runs before fm is read from the cover text boxes, so the printed cover
			// fields come from the state after ToCover. The fifth slot of fm is left empty.
			if (tabControl1.SelectedTab.Name != "封面" && t_setup.Dyfm) ToCover();
			string[] fm={textBox_bh.Text,textBox_xm.Text,textBox_bw.Text,textBox_bz.Text,"",textBox_rq.Text};
			if (tabControl1.SelectedTab.Name == "封面")
			{
				Print_Cover cover = new Print_Cover();
				cover.t_setup = t_setup;
				cover.PrintPriview(null,"",dataGridView3,fm, label_xtcs.Text);
			}
			else if(tabControl1.SelectedTab.Name =="配料明细表"||tabControl1.SelectedTab.Name =="额外料表")
			{
				Print_Table print = new Print_Table();
				print.t_setup = t_setup;
				string[] h1 = null;
				if (tabControl1.SelectedTab.Name =="配料明细表")
				{
					// The label text is split on '》'. It must have at least three parts. Part 0 is
					// added to the title, parts 1 and 2 form sswz, and an optional part 3 adds the
					// merged-part text. For example, "A》B》C》D" gives "B 共C 合并件D".
					h1	= label_lbmc.Text.Split('》');
					if(t_setup.Dysjcsj)
					{
						// When Dysjcsj is set, a failed length and count check cancels the print.
						if (!DetailGrid.JianChaLiaoBiaoChangDuYuGenShu(DetailGrid)) return;
					}
				}
				else if(tabControl1.SelectedTab.Name =="额外料表")
				{
					h1	= label_lbmc1.Text.Split('》');
				}
				string sswz = h1[1]+ " 共" + h1[2]+(h1.Length>3?" 合并件"+h1[3]:"");
				if (tabControl1.SelectedTab.Name =="配料明细表")
				{
					print.textBox_ydy = textBox_ydy;
					print.checkBox_lock = checkBox_lock;
					print.PrintPriview(DetailGrid,textBox_ldbh.Text + "　配料明细表" + h1[0] + "　"+ sswz, dataGridView3, fm, label_xtcs.Text);
				}
				else if(tabControl1.SelectedTab.Name =="额外料表")
				{
					// The extra table adds the cover grid only when Dyhzfm is set, and it passes
					// an empty system-parameter text.
					print.PrintPriview(detailGridTwo,textBox_ldbh1.Text + "　额外料表" + h1[0] + "　"+ sswz+"　"+ "不含级差" ,t_setup.Dyhzfm?dataGridView3:null, fm, "");
				}
			}
		}
		#endregion
		#region 保存打开料表
		
		void SS_Open_Click(object sender, EventArgs e)
		{
			try
			{
				string path = Application.StartupPath+@"\料单\额外料表库";
				OpenFileDialog FD = new OpenFileDialog();
				FD.FileName = "";
				FD.InitialDirectory = path;
				FD.Filter = "文本文档(*.txt)|*.txt";
				if (FD.ShowDialog() == DialogResult.OK && FD.FileName != "")
				{
					// OpenTable receives the folder of the chosen file, not the file itself. The
					// file name is cut from the full path, so "…\额外料表库\a.txt" becomes "…\额外料表库".
					E_Table _bg = detailGridTwo.OpenTable(detailGridTwo,FD.FileName.Replace("\\" + Path.GetFileName(FD.FileName),""),t_setup.QuanPan);
					textBox_ldbh1.Text = _bg.Bianhao;
					label_lbmc1.Text = _bg.Biaoming;
				}
			}
			catch (Exception ex)
			{
				// Any failure while opening is shown to the user in a message box and not
				// rethrown.
				MessageBox.Show(ex.Message, "提示信心", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}
		void SS_Save_Click(object sender, EventArgs e)
		{
			// Saving needs at least one row and a table name longer than four characters. The
			// library folder is created if it is missing.
			if (detailGridTwo.RowCount > 0 && label_lbmc1.Text.Length > 4)
			{
				string path = Application.StartupPath + @"\料单\额外料表库";
				if (!Directory.Exists(path))
				{
					Directory.CreateDirectory(path);
				}
				detailGridTwo.SS_Save(detailGridTwo,textBox_ldbh1.Text, path, label_lbmc1.Text);
			}			
		}
		void SS_Saveas_Click(object sender, EventArgs e)
		{
			if (detailGridTwo.RowCount > 1 && label_lbmc1.Text.Length > 4)
			{
				string startPath = Application.StartupPath + @"\料单\额外料表库";
				// helper.Saveas returns an empty string when nothing is chosen. Otherwise the
				// library path and every backslash are removed, so startPath + "\abc" becomes the
				// table name "abc" passed to SS_Save.
				string descptn = helper.Saveas(startPath, "1:保存到额外料表库 2:另存为txt文本文件", "1 2", label_lbmc1.Text + "\r" + "1" + "保存在<料单>文件夹目录下");
				if (descptn != "")
				{
					descptn = descptn.Replace(startPath, "");
					descptn = descptn.Replace("\\", "");
					detailGridTwo.SS_Save(detailGridTwo,textBox_ldbh1.Text, startPath, descptn);
				}
			}
		}
		#endregion
		#region 额外料表
		void 再汇总_Click(object sender, EventArgs e)
		{
			DetailGrid.zaihuizong(detailGridTwo, "额外料表");
		}
		void 加工分类_Click(object sender, EventArgs e)
		{
			// The re-summary as "配料表" runs only when jcsfdhsj returns false.
			if (!DetailGrid.jcsfdhsj(detailGridTwo, 0))
			{
				DetailGrid.zaihuizong(detailGridTwo,"配料表");
			}
		}
		void 全部分解_Click(object sender, EventArgs e)
		{
			if (currentGrid.RowCount < 2) return;
			DetailGrid.LongSteelDecomposition_qb(currentGrid,toolStripProgressBar1);
		}
		void 同步明细表_Click(object sender, EventArgs e)
		{
			if (detailGridTwo.RowCount < 2) return;			
			DetailGrid.TongBuMingXiBiao(DetailGrid,detailGridTwo);
		}
		void 分隔合计_Click(object sender, EventArgs e)
		{
			if (detailGridTwo.RowCount < 2) return;
			DetailGrid.FenGeHeJi(detailGridTwo, "");
		}
		#endregion
		#region 统计表
		
		void 竖向合计_Click(object sender, EventArgs e)
		{
			doc.t_setup = t_setup;
			doc.SumData(generalGrid, label_tjzl);
		}
		/// <summary>
		/// Only column 3, named "长度", with both that cell and the first cell of the row filled,
		/// records the old length. That old value must parse as an integer, or int.Parse throws.
		/// </summary>
		void dgv4_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
		{
			int ri = e.RowIndex;
			int ci = e.ColumnIndex;
			if (generalGrid.Columns[ci].Name != "长度" || generalGrid[ci,ri].Value + "" == "" || generalGrid[0,ri].Value + "" == "") return;
			if(ci==3)
			{
				pendingIndex = int.Parse( generalGrid[ci,ri].Value.ToString());
				upCell = true;
			}
		}
		/// <summary>
		/// upCell is false while the row is being rescaled. The writes to the other cells raise
		/// this event again, and those nested calls return at once.
		/// </summary>
		void dgv4_CellValueChanged(object sender, DataGridViewCellEventArgs e)
		{
			if (!upCell) return;
			int ri = e.RowIndex;
			int ci = e.ColumnIndex;
			if (generalGrid.Columns[ci].Name != "长度" || generalGrid[ci,ri].Value + "" == "" || generalGrid[0,ri].Value + "" == "") return;
			if(ci==3)
			{
				upCell=false;
				int newLength;
				if (!int.TryParse(generalGrid[ci,ri].Value.ToString(), out newLength))
				{
					// If the new length is not an integer, the flag is restored and nothing is
					// rescaled.
					upCell=true;
					return;
				}
				// Every filled cell from column 4 on is multiplied by new/old and rounded to 3
				// decimals. For example, 6000 to 9000 gives a rate of 1.5, so 12.4 becomes 18.6.
				// pendingIndex then holds 9000 for the next edit.
				float rate = (float)newLength/pendingIndex;
				pendingIndex = newLength;
				for(int i=4;i<generalGrid.ColumnCount;i++)
				{
					if(generalGrid[i,ri].Value!=null&&generalGrid[i,ri].Value.ToString()!="")
					{
						generalGrid[i,ri].Value = Math.Round((float.Parse(generalGrid[i,ri].Value.ToString())*rate),3);
					}
				}
				// Column totals are recomputed after the scaling.
				竖向合计_Click(null,null);
				
			}
			upCell=true;
		}
		void dgv4_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
		{
			// Clicking the header of column 0 or 1 removes rows whose first cell is empty. This
			// needs at least four rows. The loop runs backward from the second-to-last row down to
			// row 1, so removals don't shift rows not yet visited. Row 0 and the last row are
			// never removed.
			if (generalGrid.RowCount < 4) return;
			if ((e.ColumnIndex == 0 || e.ColumnIndex == 1) && e.RowIndex == -1)
			{
				for (int i = generalGrid.RowCount-2; i > 0; i--)
				{
					if (generalGrid[0, i].Value + "" == "")
					{
						generalGrid.Rows.RemoveAt(i);
					}
				}
			}
		}
		#endregion
		void contextMenuStrip2_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			if (e.ClickedItem.Text == "同步表格")
			{
				tabControl1.SelectedTab = 统计表;
			}
		}
		void 打印索引_Click(object sender, EventArgs e)
		{
			List<string> NumberList = new List<string>();
			List<string> LengthList = new List<string>();
			// The last row is skipped. Each row with a first cell gives its number, with "box"
			// removed, and the value of its last column. The index is printed only when there is
			// more than one entry.
			for (int i = 0; i < currentGrid.RowCount - 1; i++)
			{
				if (currentGrid[0,i].Value + "" != "")
				{
					NumberList.Add(currentGrid[0,i].Value.ToString().Replace("box",""));
					LengthList.Add(currentGrid[currentGrid.ColumnCount-1,i].Value + "");
				}
			}
			if (NumberList.Count > 1)
			{
				Print_Index print = new Print_Index();
				print.PrintPriview(label_lbmc.Text,NumberList,LengthList);
			}
		}
		#region 转到
		void treeView2_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
		{
			string str = e.Node.Name;
			if (!string.IsNullOrEmpty(str))
			{
				// The node Name holds a row index of DetailGrid, so it must be numeric or
				// int.Parse throws.
				DetailGrid.FirstDisplayedScrollingRowIndex = int.Parse(str);
			}
		}
		#endregion
		#region 封面水印
		void contextMenuStrip3_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			// The menu is emptied on every click and rebuilt by the next right-click.
			contextMenuStrip3.Items.Clear();
			if (e.ClickedItem.Text == "生成图片")
			{
				// The text is drawn centred on a bitmap the same size as textInput, using the
				// measured string size.
				Image image = new Bitmap(textInput.Width, textInput.Height);
				Graphics g = Graphics.FromImage(image);
				SizeF sf = g.MeasureString(textInput.Text, textInput.Font);
				g.DrawString(textInput.Text, textInput.Font, Brushes.Black, new Point((int)((textInput.Width - sf.Width) / 2), (int)((textInput.Height - sf.Height) / 2)));
				textInput.Visible = false;
				string picFileName = System.Windows.Forms.Application.StartupPath + "\\配图\\" + textInput.Text + "（1）.jpg";
				int i = 0;
				// The first candidate is text + "（1）.jpg". If that file exists, i counts up to
				// give text + "1）.jpg", text + "2）.jpg" and so on until a name is free.
				while (File.Exists(picFileName))
				{
					i++;
					picFileName = System.Windows.Forms.Application.StartupPath + "\\配图\\" + textInput.Text + i + "）.jpg";
				}
				image.Save(picFileName);
				// The text, the image as Base64 and the settings file are updated together, so the
				// cover picture is restored from the settings.
				t_setup.FmdwmcStr = textInput.Text;
				pictureBox1.Image = image;
				t_setup.Fmdwmc = DetailGrid.ImageToBase64(pictureBox1.Image);
				t_setup.XmlSerialize(TableSetup.dqszPath,t_setup);
			}
			else if (e.ClickedItem.Text == "导出图片")
			{
				SaveFileDialog sf = new SaveFileDialog();
				sf.InitialDirectory = Application.StartupPath + "\\配图";
				sf.DefaultExt = "jpg";
				sf.Filter = "图片文件(jpg)|*.jpg|图片文件(gif)|*.gif|图片文件(png)|*.png|图片文件(bmp)|*.bmp";
				sf.FileName = t_setup.FmdwmcStr;
				if (sf.ShowDialog() == DialogResult.OK)
				{
					String type = sf.FileName;
					int dotPos = type.LastIndexOf('.');
					// The extension after the last dot is lowercased. For example, "a.PNG" gives
					// "png", so Png is used. Any extension not listed falls back to Bmp.
					String sFileType = type.Substring(dotPos + 1, type.Length - dotPos - 1);
					sFileType = sFileType.ToLower();
					ImageFormat imageFormat = ImageFormat.Bmp;
					switch (sFileType)
					{
						case "jpg":
						case "jpeg":
							imageFormat = ImageFormat.Jpeg;
							break;
						case "png":
							imageFormat = ImageFormat.Png;
							break;
						case "gif":
							imageFormat = ImageFormat.Gif;
							break;
					}
					pictureBox1.Image.Save(sf.FileName, imageFormat);
					this.DialogResult = DialogResult.Cancel;
					t_setup.Fmdwmc = DetailGrid.ImageToBase64(pictureBox1.Image);
					t_setup.XmlSerialize(TableSetup.dqszPath,t_setup);
					// FmdwmcStr is set after XmlSerialize, so the new name stays in memory until
					// the settings are next serialized.
					int num0 = sf.FileName.LastIndexOf(@"\");
					string txtname0 = sf.FileName.Substring(num0 + 1); // 获取文件名（后缀）
					t_setup.FmdwmcStr = txtname0.Split('.')[0]; // 获取文件名（无后缀）
				}
			}
			else if (e.ClickedItem.Text == "更改字体")
			{
				FontDialog font = new FontDialog();
				font.Font = textInput.Font;
				DialogResult dr = font.ShowDialog();
				if (dr == DialogResult.OK)
				{
					textInput.Font = font.Font;
				}
			}
			else if (e.ClickedItem.Text == "生成文字")
			{
				// textInput is laid over the cover at a fixed place. It reuses the stored name if
				// that is longer than one character.
				封面.Controls.Add(textInput);
				textInput.Location = new Point(231, 77);
				textInput.Size = new Size(443, 81);
				textInput.BorderStyle = BorderStyle.None;
				textInput.BackColor = Color.White;
				textInput.Font = new Font("思源黑体 CN Heavy",30, FontStyle.Bold);
				textInput.TextAlign = HorizontalAlignment.Center;
				textInput.Multiline = true;
				textInput.BringToFront();
				if(t_setup.FmdwmcStr.Length>1)textInput.Text = t_setup.FmdwmcStr;
				else textInput.Text = "示例办公大楼";
				textInput.Visible = true;
				textInput.Focus();
				textInput.SelectAll();
			}
			else if (e.ClickedItem.Text == "屏幕截图")
			{
				// The capture form is given pictureBox1 and no grid.
				CaptureImageToolDemo.FormCSharpWinDemo f1 = new CaptureImageToolDemo.FormCSharpWinDemo();
				f1.dgv = null;
				f1.pictureBox1 = pictureBox1;
				f1.Show();
			}
			else if (e.ClickedItem.Text == "打开图片")
			{
				// helper.Open returns an empty string when nothing is chosen, and then the image
				// is left unchanged.
				string picFileName = helper.Open(Application.StartupPath + @"\配图", "图片文件(*.jpg,*.bmp,*.png,*.gif)|*.jpg;*.bmp;*.png;*.gif", "jpg bmp png gif");
				if (picFileName != "")
				{
					pictureBox1.Image = Image.FromFile(picFileName);
					t_setup.Fmdwmc = DetailGrid.ImageToBase64(pictureBox1.Image);
					t_setup.XmlSerialize(TableSetup.dqszPath,t_setup);
				}
			}
		}
		
		/// <summary>
		/// Right-clicking here offers only the open and capture items, which
		/// contextMenuStrip3_ItemClicked handles by their text.
		/// </summary>
		void tex_MouseDown(object sender, MouseEventArgs e)
		{
			//单击右键
			if (e.Button == MouseButtons.Right)
			{
				contextMenuStrip3.Items.Clear();
				string[] strArray = new string[] { "打开图片", "屏幕截图"}; 
				foreach (var s in strArray)
				{
					ToolStripMenuItem menuItem = new ToolStripMenuItem();
					menuItem.Text = s;
					contextMenuStrip3.Items.Add(menuItem);                 
				}
				contextMenuStrip3.Show(Control.MousePosition.X, Control.MousePosition.Y);
			}
		}
		#endregion
		void textBox_bz_Validating(object sender, CancelEventArgs e)
		{
			// A validated remark is copied both into the settings and into materialTable.fmbz.
			t_setup.Lb_fmbz = textBox_bz.Text;
			materialTable.fmbz = t_setup.Lb_fmbz;
		}
		void pictureBox1_MouseDown(object sender, MouseEventArgs e)
		{
			//单击右键
			if (e.Button == MouseButtons.Right)
			{
				contextMenuStrip3.Items.Clear();
				// The picture's menu adds export, font and text items to open. The item texts must
				// match the strings tested in contextMenuStrip3_ItemClicked.
				string[] strArray = new string[] {"导出图片", "更改字体", "生成文字", "打开图片"};
				foreach (var s in strArray)
				{
					ToolStripMenuItem menuItem = new ToolStripMenuItem();
					menuItem.Text = s;
					contextMenuStrip3.Items.Add(menuItem);
				}
				contextMenuStrip3.Show(Control.MousePosition.X, Control.MousePosition.Y);
			}
		}
	}
}
