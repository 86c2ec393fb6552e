/*
 * A DataGridView that lays out a fixed set of columns, loads and saves them as JSON rows inside an
 * XML file with backup copies, and draws some rows as one wide band showing an image or a line of
 * text. NewTable builds the columns, OpenTable fills rows through JsonToDataGridView_mb, and
 * SaveTable writes them back through DataGridViewToJson_mb. The shared flag bool_up decides
 * whether width and height changes are recorded into the setup. It is set false while columns and
 * rows are built by code and true once the user presses a mouse button on a cell. Column 6 of a
 * row holds its serialized row properties and column 8 its extra text or image. rowProp is shared
 * between painting, the overlay editor and the context menu. DataCompute and huanhang wrap two
 * long text columns into lines and resize rows to fit, and TableSetup.bool_save marks that unsaved
 * changes exist.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Drawing;
using System.Data;
using System.Web.Script.Serialization;
using System.Xml;

namespace DataTables
{
    /// <summary>
    /// The grid reads column 6 as a row-property string only when it is longer than 20 characters.
    /// It reads column 8 as an image string when it is longer than 200 characters, and as text
    /// otherwise.
    /// </summary>
    public class MoBan : E_dgv
    {
        /// <summary>
        /// textBox_ldbh and textBox_xtcs are filled from Bianhao and Xiangtong in OpenTable and
        /// written back to them in SaveTable; textBox_bqh is only filled from BQH on open.
        /// </summary>
        public TextBox textBox_ldbh;
        public TextBox textBox_xtcs;
        public TextBox textBox_bqh;
        /// <summary>
        /// Must be assigned before NewTable, painting or saving, since those read its members
        /// directly.
        /// </summary>
        public MB_Setup m_setup;
        /// <summary>
        /// Used only to turn the saved column widths into the JSON string kept in
        /// m_setup.Lb_lk_str.
        /// </summary>
        JavaScriptSerializer jss;
        /// <summary>
        /// Overlay editor placed over a merged text row, because such rows are made read-only and
        /// never use the grid's own cell editor.
        /// </summary>
        TextBox tex;
        /// <summary>
        /// Grid-client position of the merged row's first displayed cell, used to place tex.
        /// </summary>
        private int left;
        private int top;
        /// <summary>
        /// Column-6 text of the row last clicked.
        /// </summary>
        private string xmlStr;
        /// <summary>
        /// Row the overlay editor was opened on. It is kept apart from curRow because curRow is
        /// reassigned on every cell mouse down, before tex may have written its text back.
        /// </summary>
        private int texRow;

        public MoBan()
        {
            jss = new JavaScriptSerializer();
            tex = new TextBox();
            xmlStr = "";
            texRow = 0;
            goujian = "";
            //轮换背景色，奇数行
            DataGridViewCellStyle style = new DataGridViewCellStyle();
            // Light green for alternating rows; merged rows pick this up through
            // e.CellStyle.BackColor when painted.
            style.BackColor = Color.FromArgb(237, 255, 240);
            this.AlternatingRowsDefaultCellStyle = style;

            this.DefaultCellStyle.Font = new Font("黑体", 10.5f, GraphicsUnit.Point);

            //整行选择时的颜色
            this.RowTemplate.DefaultCellStyle.SelectionBackColor = Color.PaleGreen;

            this.ColumnWidthChanged += new DataGridViewColumnEventHandler(dataGridView_ColumnWidthChanged);
            this.CellPainting += new DataGridViewCellPaintingEventHandler(dataGridView_CellPainting);
            this.CellMouseDown += new DataGridViewCellMouseEventHandler(dataGridView_CellMouseDown);
            this.RowHeightChanged += new DataGridViewRowEventHandler(dataGridView_RowHeightChanged);

            // tex is a child of the grid, so its Left and Top use the same client coordinates that
            // GetCellDisplayRectangle returns.
            this.Controls.Add(tex);
            tex.Visible = false;
            tex.BorderStyle = BorderStyle.None;
            tex.BackColor = Color.CornflowerBlue;
            // Enter only hides the editor; its text reaches the cell through tex_Validating.
            tex.PreviewKeyDown += new PreviewKeyDownEventHandler(tex_PreviewKeyDown);
            tex.Validating += new System.ComponentModel.CancelEventHandler(tex_Validating);

            contextMenuStrip1.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip1_ItemClicked);

        }

        /// <summary>
        /// names and H_text must be the same length and have no more than the ten entries in wids,
        /// and names must include 编号 and 是否行属性, which are hidden by name further down.
        /// </summary>
        public void NewTable(string[] names, string[] H_text)
        {
            // Keeps dataGridView_ColumnWidthChanged from recording the widths set here as user
            // changes and overwriting Lb_lk.
            bool_up = false;
            int[] wids = null;
            // Hxdy selects the wider default width set.
            if (!m_setup.Hxdy) wids = new int[] { 45, 70, 45, 240, 60, 140, 60, 90, 150, 150 };
            else wids = new int[] { 50, 90, 50, 350, 70, 200, 70, 150, 150, 150 };
            for (int i = 0; i < names.Length; i++)
            {
                DataGridViewTextBoxColumn Column = new DataGridViewTextBoxColumn();
                Column.Name = names[i];
                Column.HeaderText = H_text[i];
                this.Columns.Add(Column);
                this.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;//set sort mode
                // Default widths are unscaled and multiplied by MB_Setup.xtxsbl; for example, 240
                // at a scale of 1.25 gives 300, which is passed to ceiling.
                this.Columns[i].Width = ceiling(wids[i] * MB_Setup.xtxsbl, 1);
            }
            ColumnHeadersHeight = ceiling(35 * MB_Setup.xtxsbl, 1);
            RowHeadersWidth = ceiling(40 * MB_Setup.xtxsbl, 1);
            RowTemplate.Height = ceiling(30 * MB_Setup.xtxsbl, 1);
            // Saved widths replace the defaults. They are stored unscaled (divided by xtxsbl when
            // recorded), so multiplying by the scale restores screen widths, and the list needs at
            // least ColumnCount entries.
            if (MB_Setup.Lb_lk != null)
            {
                for (int i = 0; i < ColumnCount; i++)
                {
                    this.Columns[i].Width = ceiling(MB_Setup.Lb_lk[i] * MB_Setup.xtxsbl, 1);
                }
            }

            Columns["编号"].Visible = false;
            Columns["是否行属性"].Visible = false;
            //宽度
            TableSetup.PWidth = 0;
            for (int i = 0; i < this.ColumnCount; i++)
            {
                if (this.Columns[i].Visible)
                {
                    TableSetup.PWidth += this.Columns[i].Width;
                }
            }

        }

        private void dataGridView_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {

            int row = e.RowIndex;
            int col = e.ColumnIndex;
            // Header cells (index -1) have no row data to check.
            if (col < 0 || row < 0) return;
            string Fujia = "" + this[8, row].Value;
            if (Fujia == "") return;
            string fsz = "" + this[6, row].Value;
            // Strings of 20 characters or fewer are not parsed, and rowProp is then left as it
            // was.
            if (fsz.Length > 20)
            {
                rowProp = XmlDeserializeRowProp(fsz);
            }
            // For a merged row every cell is marked handled, so the grid paints none of them
            // itself; only the first displayed cell draws, over the full row width.
            if (rowProp != null && rowProp.Merge)
            {
                huajietuhezhenghangwenzi(e, row, col, Fujia);
                e.Handled = true;
            }
        }

        /// <summary>
        /// Draws one band across the whole row, starting at the cell whose DisplayIndex is 0. The
        /// other cells of the row draw nothing, because CellPainting already marked them handled.
        /// </summary>
        private void huajietuhezhenghangwenzi(DataGridViewCellPaintingEventArgs e, int row, int col, string fujiashuju)
        {


            if (Columns[col].DisplayIndex == 0)
            {
                // r1 is the band itself; r2 is moved up and left by one pixel so its outline lies
                // on the grid lines shared with the neighbouring rows and columns.
                Rectangle r1 = new Rectangle(e.CellBounds.X, e.CellBounds.Y, TableSetup.PWidth, e.CellBounds.Height);
                Rectangle r2 = new Rectangle(e.CellBounds.X - 1, e.CellBounds.Y - 1, TableSetup.PWidth, e.CellBounds.Height);
                BufferedGraphicsContext currentContext = BufferedGraphicsManager.Current;
                // Drawing goes into an off-screen buffer covering r1, and the finished buffer is
                // rendered to the grid in one step.
                BufferedGraphics myBuffer = currentContext.Allocate(e.Graphics, r1);
                // Mono leaves the buffer at the row's own origin; .NET has already moved it to the grid's.
                if (myBuffer.Graphics.Transform.IsIdentity) myBuffer.Graphics.TranslateTransform(-r1.X, -r1.Y);
                SolidBrush brush1 = new SolidBrush(e.CellStyle.BackColor);
                SolidBrush brush = new SolidBrush(GridColor);
                Pen p = new Pen(brush, 1);
                // A selected row uses PaleGreen, the same colour the row template uses for
                // selection.
                if ((e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected)
                {
                    myBuffer.Graphics.FillRectangle(Brushes.PaleGreen, r1);
                }
                else
                {
                    myBuffer.Graphics.FillRectangle(brush1, r1);
                }
                if (fujiashuju.Length > 200)
                {
                    try
                    {
                        // Any exception here, including from StringToImage, replaces column 8 with
                        // an error message. That message is under 200 characters, so later paints
                        // draw it as text.
                        Image img = StringToImage(fujiashuju);

                        int jianju = 0;
                        // An empty alignment takes the default from m_setup.Hsx_tpdq; this only
                        // changes the in-memory rowProp.
                        if (rowProp.ImageAlign == "") rowProp.ImageAlign = m_setup.Hsx_tpdq;
                        // The first character is the alignment marker and the rest is a pixel
                        // offset. For example, with "※15", PWidth 800 and an image 300 wide, the
                        // centred position is (800-300)/2+15 = 265.
                        string s = rowProp.ImageAlign.Length > 1 ? rowProp.ImageAlign.Substring(1) : "";
                        if (rowProp.ImageAlign.Contains("※"))
                        {//居中偏移
                            jianju = (TableSetup.PWidth - img.Width) / 2 + TextToInt(s);
                        }
                        else if (rowProp.ImageAlign.Contains("●"))
                        {//靠左偏移
                            // Left-aligned with no offset starts 20 pixels in. Right-aligned with
                            // no offset uses -20, e.g. 800-300-20 = 480. With no known marker the
                            // offset stays 0.
                            jianju = s != "" ? TextToInt(s) : 20;
                        }
                        else if (rowProp.ImageAlign.Contains("■"))
                        {//靠右偏移
                            jianju = TableSetup.PWidth - img.Width + (s != "" ? TextToInt(s) : -20);
                        }
                        myBuffer.Graphics.DrawImage(img, e.CellBounds.X + jianju, e.CellBounds.Y + 1, img.Width, img.Height);
                        //修改改属性为合并居中,不同列合并
                        if (!rowProp.Merge)
                        {
                            rowProp.Merge = true;
                            this[6, row].Value = XmlSerializeRowProp(rowProp);
                        }

                    }
                    catch
                    {
                        this[8, row].Value = "图片显示出错！";
                    }
                }
                else if (fujiashuju.Length > 0)
                {
                    Font cellFont = new Font("黑体", rowProp.FontSize, FontStyle.Regular);
                    // Roughly centres the text vertically; for example, a 30-pixel row with
                    // FontSize 12 gives Y + 9 - 3 = Y + 6.
                    int y = e.CellBounds.Y + (e.CellBounds.Height - rowProp.FontSize) / 2 - 3;
                    // Left-aligned text starts 30 pixels in; the overlay editor uses the same
                    // inset.
                    int x = e.CellBounds.X + 30;
                    if (rowProp.FontAlign == "居中")
                    {
                        // The centred branch uses half the band width plus 40 as the centre point
                        // of a centred string.
                        x = TableSetup.PWidth / 2 + 40;
                        StringFormat sf = new StringFormat();
                        sf.Alignment = StringAlignment.Center;
                        myBuffer.Graphics.DrawString(fujiashuju, cellFont, Brushes.Black, x, y, sf);
                    }
                    else myBuffer.Graphics.DrawString(fujiashuju, cellFont, Brushes.Black, x, y, StringFormat.GenericDefault);
                    cellFont.Dispose();
                }
                // The outline uses the grid line colour so the band matches ordinary cells.
                myBuffer.Graphics.DrawRectangle(p, r2);
                myBuffer.Render(e.Graphics);
                myBuffer.Dispose();
                p.Dispose(); brush.Dispose(); brush1.Dispose();
            }
        }

        //合并行表格
        private void dataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // From the first click on, user width and height changes are recorded until code sets
            // the flag back to false.
            bool_up = true;
            this.tex.Visible = false;//防止编辑输入时在表格上点击源文本框不消失

            // curRow and curCol are also read by the context menu handler; a click on a row header
            // gives curCol -1.
            curRow = e.RowIndex;
            curCol = e.ColumnIndex;
            if (curRow > -1 && this.curCol > -1)
            {
                // Cleared first, so a row without a property string is not treated with the
                // previous row's properties.
                rowProp = null;
                xmlStr = "" + this[6, curRow].Value;
                if (xmlStr.Length > 20)
                {
                    rowProp = XmlDeserializeRowProp(xmlStr);
                }
                if (rowProp != null && rowProp.Merge)
                {
                    // Read-only keeps the grid's own editor from opening on a merged row; tex is
                    // used instead.
                    this.Rows[curRow].ReadOnly = true;
                    string Fujia = "" + this[8, curRow].Value;
                    if (Fujia.Length < 200)//文本高度计算200内
                    {
                        int index = 0;
                        // The band starts at the first displayed column, which need not be column
                        // 0 if columns were reordered; index stays 0 if none is found.
                        for (int i = 0; i < ColumnCount; i++)
                        {
                            if (Columns[i].DisplayIndex == 0) { index = i; break; }
                        }
                        left = this.GetCellDisplayRectangle(index, curRow, true).Left;
                        top = this.GetCellDisplayRectangle(curCol, curRow, true).Top;
                        tex.Text = Fujia;
                        tex.BackColor = Color.White;
                        tex.Font = new Font("黑体", rowProp.FontSize);
                        if (rowProp.FontAlign == "靠左") tex.TextAlign = HorizontalAlignment.Left;
                        else tex.TextAlign = HorizontalAlignment.Center;
                        // Same 30-pixel inset as the painted text, plus a small font-based nudge;
                        // for FontSize 12, 12/5f + .1 = 2.5 is passed to ceiling.
                        tex.Left = left + 30 + ceiling(rowProp.FontSize / 5f + .1, 1);
                        // Same vertical formula as the painted text, so the editor sits over the
                        // drawn line.
                        tex.Top = top + (Rows[curRow].Height - rowProp.FontSize) / 2 - 3;
                        tex.Width = TableSetup.PWidth - 80;
                        tex.Visible = true;
                        tex.Focus();
                        // Puts the caret at the start without selecting the text.
                        tex.Select(0, 0);
                        texRow = curRow;
                    }
                }
            }
        }

        /// <summary>
        /// 保存行高在属性中
        /// </summary>
        private void dataGridView_RowHeightChanged(object sender, DataGridViewRowEventArgs e)
        {
            // Heights set by code while bool_up is false are not recorded.
            if (!bool_up) return;
            // Records the row through shezhihanggeshi with an empty tag.
            shezhihanggeshi(this, e.Row.Index, "", null);
            TableSetup.bool_save = true;
        }

        private void tex_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                this.tex.Visible = false;
            }
        }

        private void tex_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Writes the editor text into column 8 of the row it was opened on, if that row is
            // still merged.
            RowProp prop = XmlDeserializeRowProp("" + this[6, texRow].Value);
            // Column 6 is read again rather than using rowProp, because painting other rows
            // reassigns rowProp.
            if (prop != null && prop.Merge)
            {
                this[8, texRow].Value = tex.Text;
            }
        }


        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // The menu acts only when a row header was pressed (a row index with column -1), and
            // the choice is taken from ItemText.
            if (curRow > -1 && curCol == -1)
            {
                if (ItemText == "向下插入方格批量设置" || ItemText == "向下插入行方格批量设置")
                {
                    // Covers as many rows as were copied, starting at the clicked row; for
                    // example, 3 copied rows at row 5 cover rows 5 to 7.
                    SetupRowHeight(curRow, curRow + TableSetup.copyRow.Count - 1);
                    return;
                }
                if (ItemText == "整行成组")
                {
                    foreach (DataGridViewRow row in this.SelectedRows)
                    {
                        // Grouped rows get the colour from m_setup.Lb_bjys and are deselected, so
                        // that colour is visible rather than the selection colour.
                        this.Rows[row.Index].DefaultCellStyle.BackColor = ColorTranslator.FromHtml(m_setup.Lb_bjys);
                        this.Rows[row.Index].Selected = false;
                        shezhihanggeshi(this, row.Index, "#整行成组#", null);
                    }
                    TableSetup.bool_save = true;
                }
                else if (ItemText == "与上行长文本")
                {
                    foreach (DataGridViewRow row in this.SelectedRows)
                    {
                        // Only rows that are not white, such as grouped rows, are reset and tagged
                        // as ungrouped.
                        if (this.Rows[row.Index].DefaultCellStyle.BackColor != Color.White)
                        {
                            this.Rows[row.Index].DefaultCellStyle.BackColor = Color.White;
                            shezhihanggeshi(this, row.Index, "#取消成组#", null);
                        }
                        this.Rows[row.Index].Selected = false;
                    }
                    TableSetup.bool_save = true;
                }
                else if (ItemText == "行高")
                {
                    string str = Publics.InputBox1.ShowInputBox("行高", "行高(10-200)", "30");
                    if (str == "") return;
                    // Input is clamped to 10–200 before scaling, so "250" becomes 200. Because
                    // bool_up is already true after the click, each height change also fires
                    // dataGridView_RowHeightChanged.
                    int j = TextToInt(str);
                    if (j > 200) j = 200;
                    if (j < 10) j = 10;
                    foreach (DataGridViewRow row in this.SelectedRows)
                    {
                        this.Rows[row.Index].Height = ceiling(j * MB_Setup.xtxsbl, 1);
                        shezhihanggeshi(this, row.Index, "#行高设置#", null);
                    }
                    TableSetup.bool_save = true;
                }
                else if (ItemText == "插入空行")
                {
                    // The blank row is inserted above the clicked row and takes the text size from
                    // m_setup.Hsx_ztdx.
                    Rows.Insert(curRow, 1);
                    this.Rows[curRow].ReadOnly = true;
                    shezhihanggeshi(this, curRow, "#空白#", m_setup.Hsx_ztdx);
                    TableSetup.bool_save = true;
                }
                else if (ItemText == "行批量设置")
                {
                    RowSetupForm rsf = new RowSetupForm(this);
                    rsf.m_setup = m_setup;
                    rsf.ShowDialog();
                }
            }
        }

        /// <summary>
        /// 调整列保存
        /// </summary>
        public void dataGridView_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Widths set by code while bool_up is false are ignored.
            if (!bool_up) return;
            TableSetup.PWidth = 0;
            // Every column's width is stored, hidden ones included, divided by the scale. For
            // example, 300 at a scale of 1.25 gives 240, which is passed to ceiling, so NewTable
            // can multiply it back later.
            MB_Setup.Lb_lk = new List<int>();
            for (int i = 0; i < this.ColumnCount; i++)
            {
                MB_Setup.Lb_lk.Add(ceiling(this.Columns[i].Width / MB_Setup.xtxsbl, 1));
                if (this.Columns[i].Visible)
                {
                    TableSetup.PWidth += this.Columns[i].Width;
                }
            }
            // The JSON copy in m_setup reaches disk when SaveTable writes MB_Setup.xml.
            m_setup.Lb_lk_str = jss.Serialize(MB_Setup.Lb_lk);
            TableSetup.bool_save = true;
        }

        /// <summary>
        /// path is joined directly with file names, so it must end with a separator. The returned
        /// E_Table is the new empty one when nothing loads, and may be whatever the backup load
        /// returned.
        /// </summary>
        public E_Table OpenTable(DataGridView dgv, string path)
        {
            E_Table m = new E_Table();
            try
            {
                if (File.Exists(path + "T_biao.xml"))
                {
                    try
                    {
                        m = m.XmlDeserializeTable(path + "T_biao.xml");
                    }
                    catch (Exception ex)
                    {
                        // Only a SerializationException with a backup present offers a restore.
                        // Other errors are shown and m keeps the empty E_Table.
                        if (ex is System.Runtime.Serialization.SerializationException && File.Exists(path + "T_biao_BAK.xml"))
                        {
                            DialogResult result = MessageBox.Show("主文件损坏，是否从备份恢复?", "T_biao.xml错误提示", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                            if (result == DialogResult.Yes)
                            {
                                m = m.XmlDeserializeTable(path + "T_biao_BAK.xml");
                                if (m != null)
                                {
                                    // After a restore, the backup replaces the damaged main
                                    // file, so the backup refreshed below is a good copy too.
                                    File.Delete(path + "T_biao.xml");
                                    File.Copy(path + "T_biao_BAK.xml", path + "T_biao.xml");
                                }
                            }
                        }
                        else
                        {
                            MessageBox.Show(ex.Message, "打开任务单", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }
                }
                if (m != null)
                {
                    // Tables whose JSON is 3 characters or fewer are not loaded into the grid, and
                    // the backup is not refreshed.
                    if (m.Biao.Length > 3)
                    {
                        if (dgv.RowCount > 1)
                        {
                            dgv.Rows.Clear();
                        }
                        // Heights and widths changed while rows load are not recorded as user
                        // edits.
                        bool_up = false;

                        textBox_ldbh.Text = m.Bianhao;
                        textBox_xtcs.Text = m.Xiangtong == null ? "" : m.Xiangtong;
                        textBox_bqh.Text = m.BQH;
                        this.JsonToDataGridView_mb(dgv, m.Biao);
                        // Restores the saved scroll position, clamped to the last row.
                        dgv.FirstDisplayedScrollingRowIndex = Math.Min(m.Shouhang, dgv.RowCount - 1);//滚动到上次保存的位置;
                        // The backup is refreshed only after a successful load, so it always holds
                        // the last file that loaded.
                        if (File.Exists(path + "T_biao_BAK.xml")) { File.Delete(path + "T_biao_BAK.xml"); }
                        File.Copy(path + "T_biao.xml", path + "T_biao_BAK.xml");
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "OpenTable任务单", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            return m;
        }
        /// <summary>
        /// 保存数据
        /// </summary>
        /// <param name="dgv">Dgv.</param>
        /// <param name="open_path">Open path.</param>
        /// <param name="bc_bf">备份标志</param>
        public void SaveTable(DataGridView dgv, string open_path, string bc_bf)
        {
            if ((dgv == null) || (dgv.ColumnCount == 0) || (open_path == ""))
            {
                return;
            }
            try
            {
                string path = string.Format(Application.StartupPath + @"\" + open_path, string.Empty);

                // For example, "项目\A" gives filename "A" and dir "项目"; a path with no backslash
                // throws here, and the catch shows the message.
                string[] arr = open_path.Split('\\');
                string filename = arr[arr.Length - 1];
                string dir = open_path.Substring(0, open_path.LastIndexOf('\\'));

                // Only the normal save needs the folder to exist already; the backup branch
                // creates its own.
                if (bc_bf == "" && !Directory.Exists(Application.StartupPath + @"\" + dir))
                {
                    MessageBox.Show("路径：" + Application.StartupPath + "\r\n" + "\\" + dir + "\r\n你指定的目录不存在.", "保存", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                E_Table m = new E_Table();
                m.Biao = DataGridViewToJson_mb(dgv);
                if (m.Biao == "") return;
                m.Bianhao = textBox_ldbh.Text;
                m.Xiangtong = textBox_xtcs.Text;
                // Saved so OpenTable can scroll back to the same first row.
                m.Shouhang = dgv.FirstDisplayedScrollingRowIndex;
                m.Rq = DateTime.Now.ToString("yyyy-MM-dd HH:mm");
                m.BH = MB_Setup.banbenhao;

                bool saved;
                if (bc_bf == "")
                {
                    // MB_Setup.xml, including the column widths, is written only when the table
                    // itself was written.
                    if (saved = m.XmlSerializeTable(path + @"\T_biao.xml", m))
                    {
                        m_setup.XmlSerialize(Application.StartupPath + @"\MB_Setup.xml", m_setup);
                        if (File.Exists(path + @"\T_biao_default.xml")) { File.Delete(path + @"\T_biao_default.xml"); }
                        // Runs only if serialization succeeded, so an existing default file is
                        // replaced only by a complete new one; T_biao.xml stays for OpenTable.
                        File.Copy(path + @"\T_biao.xml", path + @"\T_biao_default.xml");
                    }
                }
                else//bf
                {
                    //增加备份功能
                    string path1 = Application.StartupPath + @"\BAK\" + dir;
                    if (!Directory.Exists(path1)) { Directory.CreateDirectory(path1); }
                    // The name carries the time to the minute, so two backups in the same minute
                    // use the same file.
                    string path2 = path1 + @"\" + filename + "_" + DateTime.Now.ToString("yyyy-MM-dd_HHmm") + ".xml";
                    saved = m.XmlSerializeTable(path2, m);
                    if (saved && bc_bf == "bf") MessageBox.Show(filename + " 已经备份 确定退出.", "备份", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                // The unsaved flag is cleared once the table or its backup is written.
                if (saved) TableSetup.bool_save = false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        //DatagridView转化为Json----------------------
        public static string DataGridViewToJson_mb(DataGridView dgv)
        {
            JavaScriptSerializer serializer = new JavaScriptSerializer();
            serializer.MaxJsonLength = Int32.MaxValue;//json序列长度
            List<string[]> lst = new List<string[]>();
            //取列名作首行
            int columnL = dgv.ColumnCount;
            string[] ss = new string[columnL];
            for (int j = 0; j < columnL; j++)
            {
                ss[j] = dgv.Columns[j].Name;
            }
            lst.Add(ss);
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                ss = new string[columnL];
                for (int j = 0; j < columnL; j++)
                {
                    ss[j] = "" + dgv[j, i].Value;
                }
                lst.Add(ss);
            }

            return serializer.Serialize(lst);
        }

        /// <summary>
        /// Same format as DataGridViewToJson_mb, but every DataTable row is written, since no row
        /// is left out here.
        /// </summary>
        public static string DataTableToJson_mb(DataTable dt)
        {
            JavaScriptSerializer serializer = new JavaScriptSerializer();
            serializer.MaxJsonLength = Int32.MaxValue;//json序列长度
            List<string[]> lst = new List<string[]>();
            //取列名作首行
            int columnL = dt.Columns.Count;
            string[] ss = new string[columnL];
            for (int j = 0; j < columnL; j++)
            {
                ss[j] = dt.Columns[j].ColumnName;
            }
            lst.Add(ss);
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                ss = new string[columnL];
                for (int j = 0; j < columnL; j++)
                {
                    ss[j] = "" + dt.Rows[i][j];
                }
                lst.Add(ss);
            }
            return serializer.Serialize(lst);
        }

        //Json转化为DatagridView
        public void JsonToDataGridView_mb(DataGridView dgv, string json)
        {
            JavaScriptSerializer serializer = new JavaScriptSerializer();
            serializer.MaxJsonLength = Int32.MaxValue;//json序列长度
            List<string[]> lst = serializer.Deserialize<List<string[]>>(json);
            if (lst.Count > 1)
            {
                int columnL = Math.Min(lst[0].Length, dgv.ColumnCount);
                for (int i = 1; i < lst.Count; i++)
                {
                    dgv.Rows.Add();
                    for (int j = 0; j < columnL; j++)
                    {
                        // Null or empty values are skipped, leaving the cell unset.
                        if ((lst[i][j] == null ? "" : lst[i][j]) != "")
                        {
                            dgv[j, i - 1].Value = lst[i][j];
                        }
                    }
                }
                // Runs only when at least one data row was added.
                SetupRowHeight();
            }
        }
        public DataTable XmlToDataTable_mb(string path)
        {
            DataTable result = new DataTable();
            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                //加载Xml文件
                xmlDoc.Load(path);
                //取+结点下的所有子结点
                XmlElement xmlE = (XmlElement)xmlDoc.SelectNodes("UserInfo")[0];
                string json = "";
                // Only the first child of UserInfo is examined, because the break runs whether or
                // not it matched; Biao must be the first child.
                foreach (XmlNode item in xmlE)
                {
                    if (item.Name == "Biao") json = item.InnerText;
                    break;
                }
                if (json != "")
                {
                    JavaScriptSerializer serializer = new JavaScriptSerializer();
                    serializer.MaxJsonLength = Int32.MaxValue;//json序列长度
                    List<string[]> lst = serializer.Deserialize<List<string[]>>(json);
                    if (lst.Count > 1)
                    {
                        string[] array = lst[0];
                        for (int i = 0; i < array.Length; i++)
                        {
                            // Columns come from the header row, and each later row is copied by
                            // index.
                            result.Columns.Add(array[i]);
                        }
                        for (int i = 1; i < lst.Count; i++)
                        {
                            string[] array2 = lst[i];
                            DataRow dataRow = result.NewRow();
                            for (int j = 0; j < array2.Length; j++)
                            {
                                dataRow[j] = array2[j];
                            }
                            result.Rows.Add(dataRow);
                        }
                    }
                }
            }
            catch { }
            return result;
        }

        /// <summary>
        /// Returns the column-4 total, the column-6 total and the multiplier, starting from { 0, 0,
        /// 1 }. For example, column-4 values 10 and 5 with Bishu 3 give { 45, ..., 3 }.
        /// </summary>
        public float[] XmlToNum(string path)
        {
            float[] result = new float[3] { 0, 0, 1 };

            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                //加载Xml文件
                xmlDoc.Load(path);
                //取所有结点下的所有子结点
                XmlElement xmlE = (XmlElement)xmlDoc.SelectNodes("UserInfo")[0];
                string json = "";
                int beishu = 1;
                // Unlike XmlToDataTable_mb, every child is examined, so Biao and Bishu may appear
                // in any order.
                foreach (XmlNode item in xmlE)
                {
                    if (item.Name == "Biao") json = item.InnerText;
                    else if (item.Name == "Bishu" && item.InnerText != "")
                    {
                        // A non-numeric Bishu throws here; the catch shows the message and returns
                        // the defaults.
                        beishu = int.Parse(item.InnerText);
                    }
                }
                if (json != "")
                {
                    JavaScriptSerializer serializer = new JavaScriptSerializer();
                    serializer.MaxJsonLength = Int32.MaxValue;//json序列长度
                    List<string[]> lst = serializer.Deserialize<List<string[]>>(json);
                    if (lst.Count > 1)
                    {
                        for (int i = 1; i < lst.Count; i++)
                        {
                            // Rows with an empty column 2 are not added to either total.
                            if (lst[i][2] != "")//只取定额基价
                            {
                                if (lst[i][4] != "") result[0] += TextToNum(lst[i][4]);
                                if (lst[i][6] != "") result[1] += TextToNum(lst[i][6]);
                            }
                        }

                        if (beishu != 1)
                        {
                            result[0] *= beishu;
                            result[1] *= beishu;
                            result[2] = beishu;
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "XmlToNum", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            return result;
        }

        /// <summary>
        /// 列数重定义运算
        /// </summary>
        /// <param name="dgv">Dgv.</param>
        /// <param name="r">R.</param>
        /// <param name="rowH">行高比较</param>
        public void DataCompute(DataGridView dgv, int r = -1, int rowH = 30)//指定行，0行高行计算
        {
            // Set true so the heights changed below pass through dataGridView_RowHeightChanged and
            // are recorded.
            bool_up = true;

            // Approximate characters per line at 7 pixels per character; a 350-pixel column gives
            // 50 - 6 = 44.
            int N1 = dgv.Columns["施工说明"].Width / 7 - 6;//施工说明列表格尺寸
            int N2 = dgv.Columns["内业计算"].Width / 7 - 5;
            string m = "";

            int ys = 0;
            int ys2 = dgv.RowCount - 1;
            if (r > -1)
            {
                m = "" + dgv["序号", r].Value;
                ys = r;
                ys2 = r + 1;
            }
            for (int i = ys; i < ys2; i++)
            {
                int k = dgv.Rows[i].Height;
                int h = 0;
                List<string> lst = null;
                // 施工说明 is wrapped only when 删除标志 is set, and 内业计算 only when 区别 is set.
                if (("" + dgv["删除标志", i].Value) != "")
                {
                    string sgly = "" + dgv["施工说明", i].Value;
                    // Text over 1100 characters stops the whole run with a message, leaving later
                    // rows unprocessed.
                    if (sgly.Length > 1100)
                    {//计算后实际长度增加
                        MessageBox.Show("续表增加的新表第" + dgv["顺序号", i].Value + "行施工说明太长，必须重新分解\r\n" + "源文本=" + sgly.Length, "施工说明过长", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        return;
                    }
                    // Arrows are removed before the length is measured and wrapped.
                    sgly = sgly.Replace("→", "");
                    if (r > -1) dgv["施工说明合并字行公式", i].Value = Eval_mb("=" + sgly + "&" + m, 3);
                    if (sgly.Length > N1)
                    {
                        lst = huanhang(sgly, N1 - 10, N1);
                        if (lst.Count > 0)
                        {
                            dgv["施工说明行数", i].Value = string.Join("\r\n", lst);
                            // Each wrapped line counts 15 pixels of height.
                            h = lst.Count * 15;
                        }
                    }
                    else dgv["施工说明行数", i].Value = sgly;
                }
                if (("" + dgv["区别", i].Value) != "")
                {
                    string sgly = "" + dgv["内业计算", i].Value;
                    sgly = sgly.Replace("→", "");
                    if (r > -1) dgv["内业计算合并字行公式", i].Value = Eval_mb("内业计算合并字行公式=" + sgly + "&" + m, 3);

                    if (sgly.Length > N2)
                    {
                        lst = huanhang(sgly, N2 - 10, N2);
                        if (lst.Count > 0)
                        {
                            dgv["内业计算行数", i].Value = string.Join("\r\n", lst);
                            // The row needs the taller of the two wrapped columns.
                            h = Math.Max(lst.Count * 15, h);
                        }
                    }
                    else dgv["内业计算行数", i].Value = sgly;
                }
                // Only rows with 删除标志 are resized. A row with no wrapped text has h = 0 and gets
                // rowH, while three lines give max(45, 30) = 45.
                if (("" + dgv["删除标志", i].Value) != "" && k != h)
                {
                    dgv.Rows[i].Height = Math.Max(h, rowH);
                }
            }
            bool_up = false;
        }

        /// <summary>
        /// 按指定文本内容长度拆分字符串
        /// </summary>
        /// <returns>The huanhang.</returns>
        /// <param name="str">String.</param>
        /// <param name="min">最小保留</param>
        /// <param name="max">Max.</param>
        private List<string> huanhang(string str, int min, int max)
        {
            List<string> listStr = new List<string>();
            for (int j = 0; j < 50; j++)
            {
                if (str.Length > max)
                {
                    int oldNum = 0;
                    // Scans backwards from position max down to max-min+1; with max 44 and min 34
                    // that covers positions 44 to 11.
                    for (int i = max; i > max - min; i--)
                    {
                        string m = str.Substring(i, 1);
                        // A break after one of these marks keeps the mark on the current piece.
                        // For ，。？！ the cut falls just before the mark, so it starts the next
                        // piece.
                        if ("；：）】》、".Contains(m))
                        { oldNum = i; break; }
                        else if ("，。？！".Contains(m)) { oldNum = i - 1; break; }
                    }
                    // With no mark in range the piece is cut at max, giving max+1 characters.
                    if (oldNum == 0) oldNum = max;
                    if (oldNum > 0)
                    {
                        listStr.Add(str.Substring(0, oldNum + 1));
                        str = str.Substring(oldNum + 1);
                    }
                }
                else
                {
                    listStr.Add(str);
                    break;
                }
            }
            return listStr;
        }

        /// <summary>
        /// 添加到datagridview
        /// </summary>
        public void DataToDataGridView(bool dybh, string gjmc, int sl, string mbljss, string tljss, string bz)
        {
            DataGridView dgv = this;
            bool up = false;
            if (dybh)
            {
                for (int i = 0; i < dgv.RowCount - 1; i++)
                {
                    if (("" + dgv["删除标志", i].Value) != "" && gjmc.Equals("" + dgv["内业编号", i].Value) && ("" + dgv["区别", i].Value) == "")
                    {
                        // The matched row's 序号 is renumbered to its 1-based position.
                        dgv["序号", i].Value = i + 1;
                        dgv["模板路径公式", i].Value = mbljss;
                        dgv["图路径公式", i].Value = tljss;
                        dgv["施工说明", i].Value = bz;
                        DataCompute(dgv, i);
                        up = true;
                    }
                }
            }
            if (!up)
            {
                dgv.Rows.Add();
                // Rows.Add places the new row just before the grid's last row, which is the row
                // DataGridViewToJson_mb leaves out, so the new row is at RowCount - 2.
                int k = dgv.RowCount - 2;
                int j = 1;
                if (k > 0)
                {
                    // Numbering continues from the previous row's 顺序号, or from the row before it
                    // when the previous one is empty. For example, a previous "7" gives 8;
                    // otherwise the position k + 1 is used, and the first row gets 1.
                    if (TextToInt("" + dgv["顺序号", k - 1].Value) > 0)
                    {
                        j = TextToInt("" + dgv["顺序号", k - 1].Value) + 1;
                    }
                    else if (k > 1 && ("" + dgv["顺序号", k - 1].Value) == "" && TextToInt("" + dgv["顺序号", k - 2].Value) > 0)
                    {
                        j = TextToInt("" + dgv["顺序号", k - 2].Value) + 1;
                    }
                    else
                    {
                        j = k + 1;
                    }
                }
                dgv["序号", k].Value = j;
                dgv["内业编号", k].Value = gjmc;
                dgv["施工编号", k].Value = sl;
                dgv["模板路径公式", k].Value = mbljss;
                dgv["图路径公式", k].Value = tljss;
                dgv["施工说明", k].Value = bz;
                // Recomputes wrapping and height for the new row and evaluates its formula
                // columns.
                DataCompute(dgv, k);
            }
            TableSetup.bool_save = true;
        }

    }
}
