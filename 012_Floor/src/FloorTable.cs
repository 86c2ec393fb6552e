/*
 * Builds the columns of a DataGridView in one of two layouts and numbers its rows. Each public
 * method stores the grid, hooks row-number painting, and passes the header texts, widths and
 * column names to NewTable. NewTable makes text columns for every entry but the last and a check
 * box column for the last, then sets fonts and centering.
 */
using System.Windows.Forms;
using Wb_bangzhu;

using Tool;
using System.Drawing;

namespace Floor
{
    public class FloorTable
    {
        /// <summary>
        /// The paint handler reads header width and color from this field, not from the sender, so
        /// it reflects the grid passed most recently.
        /// </summary>
        DataGridView dgv = null ;
        public void NewBanCyvatixBiao( DataGridView dgv )
        {
            this.dgv = dgv ;

            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);

            string[] title = { "编号", "类型", "个数", "X向左支座", "X向跨度", "X向右支座", "Y向下支座", "Y向跨度", "Y向上支座", "X向配筋", "Y向配筋", "X支座变化长度", "Y支座变化长度", "删除" };

            // Matched to title by index; both arrays hold 14 entries.
            int[] width = { 60, 70, 40, 60, 60, 60, 60, 60, 60, 90, 90, 60, 60, 40 };

            // Ban reads these names; the writers (BanCyvatix, FenBuCyvatix, ImportData) use them too.
            string[] comm = { "bjlxh", "bz", "gs", "b1", "xb", "b3", "h1", "yb", "h3", "xpj", "ypj", "cdt", "hzt", "sc" };

            NewTable(dgv,title,width, comm);

        }
        public void NewBanFuCyvatixBiao( DataGridView dgv )
        {
            this.dgv = dgv ;

            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);

            string[] title = { "编号", "类型", "个数", "布筋范围", "长度", "配筋", "左端", "右端", "接头", "删除" };

            int[] width = { 60, 70, 40, 90, 60, 90, 50, 50, 60, 40 };

            // Same order as the rows DuoXianDuan.PickLineData hands over.
            string[] comm = { "bjlxh", "bz", "gs", "zbz2", "d", "pj", "b1", "b3", "jtxs", "sc" };

            NewTable(dgv, title, width, comm);
        }
        void NewTable(DataGridView dgv, string[] s1, int[] s2,string[] s3)
        {
            DataGridViewTextBoxColumn dgvCol;
            // Stops one short of the end; s2 and s3 must be at least as long as s1. With 14 titles
            // this makes text columns 0–12.
            for (int i = 0; i < s1.Length - 1; i++)
            {
                dgvCol = new DataGridViewTextBoxColumn();
                dgvCol.Name = s3[i];
                dgvCol.HeaderText = s1[i];
                dgv.Columns.Add(dgvCol);
                // Index i only hits the new column if the grid started with no columns.
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = s2[i];
            }
            DataGridViewCheckBoxColumn checkCol = new DataGridViewCheckBoxColumn();
            checkCol.HeaderText = s1[s1.Length - 1];
            checkCol.Width = s2[s1.Length - 1];
            // With 14 titles the check box lands at index 13, after the text columns.
            dgv.Columns.Insert(s1.Length - 1, checkCol);

            dgv.ColumnHeadersDefaultCellStyle.Font = new Font("微软雅黑", 9);
            dgv.DefaultCellStyle.Font = new Font("微软雅黑", 10.5f);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;

        }
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // Subtracting 4 keeps the right-aligned number off the header's edge.
            Rectangle forRowHeaderRect = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);
            // RowIndex is zero-based, so the first row shows 1.
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new Font("微软雅黑", 10), forRowHeaderRect, dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
        }
    }
}
