/*
 * Sets up a tie-beam grid on a DataGridView that is passed in: it adds its columns and fonts, then
 * numbers the rows by drawing each row's index into the row header. NewTable has to run before
 * rows are painted, because it stores the grid that the paint handler reads.
 */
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
            // LianLiang reads the columns by these names; the headers show the same names.
            string[] columnHead = new string[] { "工法", "编号", "位置", "连梁类型", "连梁数量", "左直锚长度+水平筋长度+右直锚长度", "截面宽×高", "S2腰筋(附加筋)", "S1主筋", "S3底筋", "S11面筋", "拉筋", "保护层厚度（上、下/两侧）", "连梁保护层厚度", "S11腰筋镜像长度", "S11腰筋镜像", "计算" };
            // Widths match headers by index, so both arrays need the same length, here 17.
            int[] columnWidth = new int[] { 45, 60, 45, 60, 45, 150, 70, 100, 80, 80, 80, 70, 80, 60, 70, 50, 45 };
            string[] columnName = columnHead;


            //创建数据表
            for (int i = 0; i < columnHead.Length - 1; i++)
            {
                DataGridViewTextBoxColumn dc = new DataGridViewTextBoxColumn();
                dc.Name = columnName[i];
                dc.HeaderText = columnHead[i];
                dgv.Columns.Add(dc);
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = columnWidth[i];
            }
            // Only the last header, the calculation flag, becomes a checkbox column. It is
            // inserted at index 16, after the 16 text columns, and gets no Name.
            DataGridViewCheckBoxColumn dcc = new DataGridViewCheckBoxColumn();
            dcc.HeaderText = columnHead[columnHead.Length - 1];
            dcc.Width = columnWidth[columnHead.Length - 1];
            dgv.Columns.Insert(columnHead.Length - 1, dcc);

            dgv.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("仿宋", 9);
            dgv.DefaultCellStyle.Font = new System.Drawing.Font("仿宋", 10.5f);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;

            // Numbers are drawn after each row paints, using the grid stored above.
            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);
        }

        /// <summary>
        /// DGV行号显示代码
        /// </summary>
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // The drawing box is the row-header width less 4 pixels, so right-aligned numbers keep
            // a small margin from the header's edge.
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X,
                e.RowBounds.Location.Y,
                dgv.RowHeadersWidth - 4,
               e.RowBounds.Height);
            // RowIndex starts at zero, so row 0 shows "1".
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(),
                new Font("仿宋", 10), rectangle, dgv.RowHeadersDefaultCellStyle.ForeColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
        }

    }
}
