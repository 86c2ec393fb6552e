using System.Drawing;
using System.Windows.Forms;

namespace Wall
{
    public class TieBeamTable
    {
        public TieBeamSetup tb_setup = null;
        private DataGridView dgv;

        public void NewTable(DataGridView dgv)
        {
            this.dgv = dgv;
            string[] columnHead = new string[] { "ID", "连梁编号", "图纸编号", "所在楼层", "结构层高", "连梁高度H", "建筑标高", "起始H1", "起始H2", "起始H3", "宽度B", "跨度(跨中)", "端点核心筒可调值a1'", "端点核心筒可调值a1''", "宽度偏移值BC", "通长配筋", "墙侧截断" };
            int[] columnWidth = new int[] { 60, 45, 45, 50, 45, 120, 70, 100, 100, 100, 60, 80, 55, 55, 45, 60, 50, 50 };
            string[] columnName = new string[] { "ID", "D1", "D2", "D3", "D4", "D5", "D6", "D7", "D8", "D9", "D10", "D11", "D12", "D13", "D14", "D15", "D16" };


            //创建数据表
            for (int i = 0; i < columnHead.Length - 1; i++)
            {
                DataGridViewTextBoxColumn dc = new DataGridViewTextBoxColumn();
                dc.Name = columnName[i];
                dc.HeaderText = columnHead[i];
                dgv.Columns.Add(dc);
                // Columns are reached by position, so the grid must start with no columns, or
                // index i would hit an earlier column.
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = columnWidth[i];
            }
            DataGridViewCheckBoxColumn dcc = new DataGridViewCheckBoxColumn();
            dcc.HeaderText = columnHead[columnHead.Length - 1];
            dcc.Width = columnWidth[columnHead.Length - 1];
            // The last header becomes a tick-box column at index 16, after the 16 text columns;
            // its width is also read by that index.
            dgv.Columns.Insert(columnHead.Length - 1, dcc);

            dgv.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("仿宋", 9);
            dgv.DefaultCellStyle.Font = new System.Drawing.Font("仿宋", 10.5f);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;

            // The handler draws the row numbers after each row paints, so they are redrawn when
            // rows are added or scrolled.
            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);
        }

        /// <summary>
        /// DGV行号显示代码
        /// </summary>
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // The header width minus 4 keeps the number off the header's right edge.
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X,
                e.RowBounds.Location.Y,
                dgv.RowHeadersWidth - 4,
               e.RowBounds.Height);
            // Row numbers start at 1 (row index 0 shows "1") and are right-aligned in the row
            // header.
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(),
                new Font("仿宋", 10), rectangle, dgv.RowHeadersDefaultCellStyle.ForeColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
        }

    }
}
