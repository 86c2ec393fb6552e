/*
 * Loads a lookup DataTable from binary files under the Array folder beside the executable, then
 * builds, styles and drives a DataGridView from it. The constructor loads that table and prepares
 * one floating TextBox. CurrentDataGridView attaches the grid and hooks its events, and must run
 * before Keys_Enter, dgv_CellPainting or dgv_CellMouseDown touch dgv. NewTable reads t_setup, so
 * t_setup must be assigned first. Keys_Enter moves the current cell through a fixed column
 * sequence and fills hidden columns from the lookup table, which dgv_CellPainting then draws into
 * column index 1. The fields row, col, strData and strDataPoint are overwritten by several of
 * these methods.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Data;
using System.IO;
using System.Collections;
using Publics;

namespace DataTables
{
    public partial class DetailTable
    {
        public event onSetDataTableEventHandler onSetDataTable;
        /// <summary>
        /// Public and read without null checks by NewTable, Keys_Enter and dgv_CellPainting, so the
        /// caller must assign it before those run.
        /// </summary>
        public TableSetup t_setup;
        public DataGridView dgv;
        private Methods met = new Methods();
        private DataGridViewEdit edit = new DataGridViewEdit();
        private Publics.Compute comp = new Publics.Compute();
        private ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();
        /// <summary>
        /// The constructor replaces this empty instance with the deserialized table; the Number3
        /// branch of Keys_Enter queries it.
        /// </summary>
        private DataTable dt = new DataTable();
        /// <summary>
        /// One TextBox is reused for every row. CurrentDataGridView hosts it inside the grid, and
        /// scrolling or any mouse-down hides it.
        /// </summary>
        private TextBox tex;
        /// <summary>
        /// row and col are a shared cursor written by both Keys_Enter and dgv_CellMouseDown; left
        /// and top hold the display origin of the last clicked drawing cell.
        /// </summary>
        int left, top, row, col, arrLength, arrCurrent;
        string[] arrData;
        string[] arrDataPoint;
        /// <summary>
        /// oldBianhao holds the next row's Number3 value, captured when Enter leaves Number12, so
        /// an unchanged value skips the lookup later.
        /// </summary>
        private string strData, strDataPoint, oldBianhao;
        private ArrayList copyDgvData = new ArrayList();
        private DataTable copyTable = new DataTable();
        private string[] copyArray = new string[2];
        private Rectangle range = new Rectangle();
        private int dLeft;

        /// <summary>
        /// The table is loaded before anything else; Directory.GetFiles throws if the Array folder
        /// is missing.
        /// </summary>
        public DetailTable()
        {
            huoqujiantushuju();
            tex = new TextBox();
            tex.BackColor = Color.CornflowerBlue;
            tex.BorderStyle = BorderStyle.None;
            tex.Font = new Font("黑体", 10.5f);
            tex.TextAlign = HorizontalAlignment.Center;
            // Removing before adding keeps a single subscription; on a freshly created TextBox the
            // removal has no effect.
            tex.PreviewKeyDown -= new PreviewKeyDownEventHandler(tex_PreviewKeyDown);
            tex.PreviewKeyDown += new PreviewKeyDownEventHandler(tex_PreviewKeyDown);
            tex.TextChanged += new EventHandler(tex_TextChanged);
            tex.Validating += new CancelEventHandler(tex_Validating);
        }

        #region DataGridView

        /// <summary>
        /// DataTable.dat supplies the schema and base rows. Each .set file then adds one row, its
        /// string array filling columns in order. A longer array throws at dr2[i], and a shorter
        /// one leaves the remaining columns at their defaults.
        /// </summary>
        private void huoqujiantushuju()
        {
            string tablePath = Application.StartupPath + "\\Array\\DataTable.dat";
            string arrayPath = Application.StartupPath + "\\Array";
            dt = (DataTable)met.BinaryDeserialize(tablePath);

            DataRow dr2;

            string[] files = Directory.GetFiles(arrayPath);

            foreach (string f in files)
            {
                // EndsWith here is case-sensitive, so a file ending in ".SET" is skipped.
                if (f.EndsWith(".set") == true)
                {
                    string[] arr = (string[])met.BinaryDeserialize(f);
                    dr2 = dt.NewRow();
                    for (int i = 0; i < arr.Length; i++)
                    {
                        dr2[i] = arr[i];
                    }
                    dt.Rows.Add(dr2);
                }
            }
        }

        /// <summary>
        /// colCount is not used here. Remove-then-add keeps one Scroll and one RowPostPaint handler
        /// when this is called again for the same grid.
        /// </summary>
        public void CurrentDataGridView(DataGridView dgv, int colCount = 16)
        {
            this.dgv = dgv;
            dgv.Controls.Add(tex);
            tex.Visible = false;
            this.dgv.Scroll -= new ScrollEventHandler(dgv_Scroll);
            this.dgv.Scroll += new ScrollEventHandler(dgv_Scroll);
            this.dgv.RowPostPaint -= new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);
            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);
        }

        /// <summary>
        /// This sets up columns only; it does not assign this.dgv. The three parallel arrays hold
        /// 26 entries each, so a colCount above 26 throws when the arrays are indexed.
        /// </summary>
        public void NewTable(DataGridView dgv, int colCount = 16)
        {
            //添加列
            DataGridViewTextBoxColumn textBoxColumn;
            string[] HeaderText = {"杆塔标识","图块编号","呼高","杆塔型式","图块信息","图块宽度","图块数据",
                                    "电压等级","最大周长","最大重量","单位重量(" + t_setup.Lb_cddw + ")","单位长度","水平档距上限",
                                    "水平档距下限","水平风向面积","列16","列17","列18","列19","列20","列21",
                                    "列22","列23","列24","列25","列26"};
            string[] Name = {"Number1","Number2","Number3","Number4","Number5","Number6","Number7",
                                "Number8","Number9","Number10","Number11","Number12","Number13",
                                "Number14","Number15","Number16","Number17","Number18","Number19",
                                "Number20","Number21","Number22","Number23","Number24","Number25",
                                "Number26"}; 
            int[] width = { 100, 180, 50, 100, 100, 100, 100, 60, 45, 45, 60, 60, 50, 60, 160, 50, 60, 150, 50, 50, 50, 70, 50, 70, 50, 70 };
            for (int i = 0; i < colCount; i++)
            {
                textBoxColumn = new DataGridViewTextBoxColumn();
                textBoxColumn.Name = Name[i];
                textBoxColumn.HeaderText = HeaderText[i];
                dgv.Columns.Add(textBoxColumn);
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = width[i];
            }

            // Indices 3 to 7 are Number4 to Number8. These hold the values that the painting and
            // lookup code read, and are always hidden.
            for (int i = 3; i < 8; i++)     //第4到第8列隐藏
            {
                dgv.Columns[i].Visible = false;
            }
            // The by-name lookups below (Number3 to Number15, and Number17, Number19 and Number20
            // in the else branch) return null for columns that were never created, so colCount
            // must cover them.
            if (!t_setup.Xsjtbh) dgv.Columns["Number3"].Visible = false;
            if (!t_setup.Xsxh) dgv.Columns["Number9"].Visible = false;
            if (!t_setup.Xszgs) dgv.Columns["Number13"].Visible = false;
            if (!t_setup.Xszl) dgv.Columns["Number14"].Visible = false;

            dgv.Columns["Number3"].DefaultCellStyle.BackColor = Color.FromArgb(250, 255, 180);
            dgv.Columns["Number9"].DefaultCellStyle.ForeColor = Color.FromArgb(200, 200, 200);
            dgv.Columns["Number14"].DefaultCellStyle.ForeColor = Color.FromArgb(200, 200, 200);
            dgv.ColumnHeadersDefaultCellStyle.Font = new Font("隶书", 10);
            dgv.DefaultCellStyle.Font = new Font("黑体", 12f);
            dgv.Columns["Number10"].DefaultCellStyle.Font = new Font("Takaoe明朝", 12, FontStyle.Regular);
            dgv.Columns["Number15"].DefaultCellStyle.Font = new Font("黑体", 10.5f, FontStyle.Regular);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            dgv.Columns["Number2"].ReadOnly = true;

            // Reordering applies only to the 16-column layout when Lb_lmpl has more than 10 names.
            // Entry i becomes the column shown at position i, so the list must hold at least
            // ColumnCount names.
            if (colCount == 16)
            {
                if (t_setup.Lb_lmpl != null && t_setup.Lb_lmpl.Count > 10)
                {
                    for (int i = 0; i < dgv.ColumnCount; i++)
                    {
                        dgv.Columns[t_setup.Lb_lmpl[i]].DisplayIndex = i;
                    }
                }
            }
            else
            {
                dgv.Columns["Number19"].Visible = false;
                dgv.Columns["Number20"].Visible = false;
                dgv.Columns["Number17"].Visible = false;
            }
        }

        /// <summary>
        /// The first matching column name wins, so the Number16 test placed above decides where
        /// Enter goes from that column.
        /// </summary>
        public void Keys_Enter()
        {
            if (dgv.CurrentCell == null) return;
            col = dgv.CurrentCell.ColumnIndex;
            row = dgv.CurrentCell.RowIndex;

            if (dgv.Columns[col].Name == "Number16")
            {
                dgv.CurrentCell = dgv["Number10", row];
            }
            else if (dgv.Columns[col].Name == "Number10")
            {
                dgv.CurrentCell = dgv["Number12", row];
            }
            else if (dgv.Columns[col].Name == "Number1")
            {
                TextBoxShow(row);
            }
            else if (dgv.Columns[col].Name == "Number2" && !tex.Visible)
            {
                TextBoxShow(row);
            }
            else if (dgv.Columns[col].Name == "Number12")
            {
                // Skips rows that are not visible before moving on; past the last row (Enter on the
                // new-row placeholder, or every remaining row hidden) there is nowhere to go.
                while (row + 1 < dgv.Rows.Count && !dgv.Rows[row + 1].Visible) { row++; }
                // The last grid row is the new-row placeholder, so reaching it leaves nowhere to
                // move.
                if (row + 1 == dgv.Rows.Count) return;
                if (t_setup.Xsjtbh)
                {
                    dgv.CurrentCell = dgv["Number3", row + 1];
                }
                else
                {
                    // Moves only if the next row is a data row. For example, with Count 5 (four
                    // data rows plus the placeholder), row 2 moves to 3, while row 3 returns.
                    if (row < dgv.Rows.Count - 2)
                    {
                        row++;
                        dgv.CurrentCell = dgv["Number2", row];
                        TextBoxShow(row);
                    }
                    else { return; }
                }
                // On the Xsjtbh path this is the row just entered, so its current number is
                // remembered before the user edits it.
                if (dgv["Number3", row + 1].Value != null)
                {
                    oldBianhao = dgv["Number3", row + 1].Value.ToString();
                }
                else
                {
                    oldBianhao = "";
                }
            }
            else if (dgv.Columns[col].Name == "Number3")
            {
                dgv.CurrentCell = dgv["Number10", row];
                string sfsbh = (string)dgv["Number3", row].Value;
                // Only values of 4 or 5 characters trigger a lookup. Other non-null values show a
                // message and return focus to Number3, and an empty cell returns there silently.
                if (sfsbh != null && (sfsbh.Length == 4 || sfsbh.Length == 5))
                {
                    // A value equal to oldBianhao keeps the existing hidden data and Number10.
                    if (!String.Equals(oldBianhao, sfsbh))
                    {
                        dgv["Number10", row].Value = "";
                        // Single quotes are doubled so the value stays inside the filter literal;
                        // A'1 becomes 'A''1'. With no match, Rows[0] throws, the catch shows the
                        // message, and Number10 stays cleared.
                        DataRow[] Rows = dt.Select("编号='" + sfsbh.Replace("'", "''") + "'");
                        try
                        {
                            // Apostrophes in the stored Number6 text are replaced with ×. Number9
                            // then receives the 1-based row position, so row 0 gives 1.
                            dgv["Number6", row].Value = Rows[0]["Number6"].ToString().Replace("'", "×");
                            dgv["Number3", row].Value = Rows[0]["Number3"].ToString();
                            dgv["Number4", row].Value = Rows[0]["Number4"].ToString();
                            dgv["Number5", row].Value = Rows[0]["Number5"].ToString();
                            dgv["Number7", row].Value = Rows[0]["Number7"].ToString();
                            dgv["Number2", row].ReadOnly = true;
                            dgv["Number9", row].Value = row + 1;
                        }
                        catch (Exception x)
                        {
                            MessageBox.Show(x.Message);
                        }
                    }
                    TextBoxShow(row);
                }
                else
                {
                    if (sfsbh != null) MessageBox.Show("你输入的图块编号有误,请查阅图集！", "结果", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    dgv.CurrentCell = dgv["Number3", row];
                }
            }
            else if (dgv.Columns[col].Name == "Number16")
            {
                if (row < dgv.Rows.Count - 2)
                {
                    dgv.CurrentCell = dgv[col, row + 1];
                }
            }
        }

        /// <summary>
        /// Handles only data rows of column index 1 that have both Number6 and Number5 text; every
        /// other cell returns without setting Handled and gets default painting. The drawing goes
        /// into an off-screen buffer the size of the cell and is rendered once.
        /// </summary>
        public void dgv_CellPainting(DataGridViewCellPaintingEventArgs e)
        {
            // Shifting one pixel up and left makes the drawn border overlap the grid line shared
            // with the neighbouring cells.
            Rectangle bonds = new Rectangle(e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height);
            SolidBrush sB1 = new SolidBrush(e.CellStyle.BackColor);
            SolidBrush sB2 = new SolidBrush(dgv.GridColor);
            Pen mypen = new Pen(sB2);

            try
            {
                int RowIndex = e.RowIndex;
                int ColumnIndex = e.ColumnIndex;      //判断列索引：第二列绘制自定义的图形
                if (ColumnIndex != 1 || RowIndex < 0) return;

                strData = (string)dgv["Number6", RowIndex].Value;
                strDataPoint = (string)dgv["Number5", RowIndex].Value;
                if (string.IsNullOrEmpty(strData) || string.IsNullOrEmpty(strDataPoint)) return;

                string data = (string)dgv["Number4", RowIndex].Value;
                string type = (string)dgv["Number16", RowIndex].Value;

                Pen mpen = new Pen(Color.FromArgb(0, 0, 160), 2);
                e.PaintBackground(e.CellBounds, false);

                int zuoshangX = e.CellBounds.Left;
                int zuoshangY = e.CellBounds.Top;
                // PointMove turns Number8, the row height and Lb_hg into a vertical offset, which
                // is applied to both the line drawing and the text.
                int PianyiY = met.PointMove((string)dgv["Number8", RowIndex].Value, dgv.Rows[RowIndex].Height, t_setup.Lb_hg);    //获取向上偏移值

                BufferedGraphicsContext currentContext = BufferedGraphicsManager.Current;   //声明高速图像处理对象
                BufferedGraphics myBuffer = currentContext.Allocate(e.Graphics, e.CellBounds);
                // Mono leaves the buffer at the cell's own origin; .NET has already moved it to the grid's.
                if (myBuffer.Graphics.Transform.IsIdentity) myBuffer.Graphics.TranslateTransform(-e.CellBounds.X, -e.CellBounds.Y);

                // Selected cells get a PaleGreen fill instead of the style's back color.
                if ((e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected)
                {
                    myBuffer.Graphics.FillRectangle(Brushes.PaleGreen, e.CellBounds);
                }
                else
                {
                    myBuffer.Graphics.FillRectangle(sB1, e.CellBounds);
                }
                Pen bPen = new Pen(Color.FromArgb(100, Color.Black), 0.5f);
                myBuffer.Graphics.DrawRectangle(bPen, bonds);   //绘制边框
                bPen.Dispose();

                met.DrawLines(myBuffer.Graphics, mpen, zuoshangX, zuoshangY + PianyiY, data, 1f);
                mpen.Dispose();

                // A non-null Tag on the row's Number8 cell adds a short thick red stroke across
                // the cell's top-left corner.
                if (dgv["Number8", RowIndex].Tag != null)
                {
                    Point[] pointArray = { new Point(zuoshangX + 6, zuoshangY - 3), new Point(zuoshangX - 3, zuoshangY + 6) };
                    using (Pen red = new Pen(Color.Red, 6)) myBuffer.Graphics.DrawLines(red, pointArray);     //绘制左上角小红叉
                }
                met.DiagramText(myBuffer.Graphics, e.CellBounds.X, e.CellBounds.Y + PianyiY, strData, strDataPoint, type, t_setup.Lb_jtcdqz, t_setup.Lb_cddwxs, 1f, "黑体", 0, 1f);

                // Setting Handled after rendering stops the grid from drawing its default content
                // over the buffer. Any exception is shown in a message box, and finally disposes
                // the pen and brushes.
                myBuffer.Render(e.Graphics);
                myBuffer.Dispose();
                e.Handled = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                mypen.Dispose();
                sB1.Dispose();
                sB2.Dispose();
            }
        }

        /// <summary>
        /// Every click hides and collapses the TextBox. In column 1, a row without drawing data
        /// stays editable; a row with data becomes read-only, and DataGridViewTextBox receives the
        /// click point along with the cell origin stored in left and top.
        /// </summary>
        public void dgv_CellMouseDown(int RowIndex, int ColumnIndex, int eX, int eY)
        {
            tex.Visible = false;
            tex.Width = 0;
            row = RowIndex;
            col = ColumnIndex;
            if (row > -1 && col == 1)
            {
                strData = (string)dgv["Number6", row].Value;
                strDataPoint = (string)dgv["Number5", row].Value;
                if (string.IsNullOrEmpty(strData) || string.IsNullOrEmpty(strDataPoint))
                {
                    dgv[1, row].ReadOnly = false;
                }
                else
                {
                    dgv[1, row].ReadOnly = true;
                    left = dgv.GetCellDisplayRectangle(col, row, true).Left;
                    top = dgv.GetCellDisplayRectangle(col, row, true).Top;
                    DataGridViewTextBox(eX, eY);
                }
            }
        }

        #endregion

        #region 文本框事件
        /// <summary>
        /// Scrolling moves the cells but not the hosted TextBox, so it is hidden rather than left
        /// over the wrong row.
        /// </summary>
        private void dgv_Scroll(object sender, ScrollEventArgs e)
        {
            tex.Visible = false;
            tex.Width = 0;
        }

        #endregion
    }
}
