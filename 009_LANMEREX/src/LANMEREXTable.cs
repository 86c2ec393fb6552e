/*
 * Builds a ten-column, non-sortable, centred text grid for a list of alarm entries and keeps the
 * column widths in the shared setup object matched to the grid. NewTable must run first, with
 * c_setup already assigned. It applies the default widths, then any saved widths, and only then
 * turns on width tracking, so its own width changes are not recorded.
 */
using Publics;
using System.Windows.Forms;
using WControl;
using System.Collections.Generic;
using System.Drawing;
using Tool;

namespace LANMEREX
{
    public class LANMEREXTable
    {
        /// <summary>
        /// Must be set before NewTable runs, since both methods read it without a null check.
        /// </summary>
        public LANMEREXSetup c_setup = null;
        private DataGridView dgv;
        /// <summary>
        /// Stays false while NewTable sets widths, so the resize handler skips those changes.
        /// </summary>
        bool booUp = false;

        /// <summary>
        /// new表格
        /// </summary>
        public void NewTable(DataGridView dgv)
        {
            this.dgv = dgv;
            booUp = false;
            string[] str = new string[] { "序号", "报警类型", "测点编码", "测点说明", "当前值", "限值", "持续时间", "状态", "报警时间", "确认时间" };
            int[] w = new int[] { 45, 90, 45, 300, 60, 150, 60, 150, 60, 100 };
            string[] name = new string[] { "序号", "报警类型", "测点编码", "测点说明", "当前值", "限值", "持续时间", "状态", "报警时间", "确认时间" };

            int i = 0;
            for (; i < str.Length; i++)
            {
                DataGridViewTextBoxColumn column = new DataGridViewTextBoxColumn();
                column.Name = name[i];
                column.HeaderText = str[i];
                dgv.Columns.Add(column);//表格增加一列数据
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;//禁用DataGridView的排序功能
                dgv.Columns[i].Width = w[i];//列宽
            }
            // Saved widths override the defaults by column position, so the list must hold at
            // least one entry per column.
            if (c_setup.colWidth != null)
            {
                i = 0;
                for (; i < dgv.ColumnCount; i++)
                {
                    dgv.Columns[i].Width = c_setup.colWidth[i];
                }
            }

            dgv.ColumnHeadersDefaultCellStyle.Font = new Font(@"宋体", 9f);//列头表格内字体样式
            dgv.DefaultCellStyle.Font = new Font(@"宋体", 10.5f);//表格内字体样式
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;//单元格样式——表格内
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;//表格内自动换行
            this.dgv.ColumnWidthChanged += new DataGridViewColumnEventHandler(dgv_ColumnWidthChanged);
            booUp = true;
        }

        private void dgv_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (!booUp) return;
            // Rebuilds the whole list on each resize, keeping entry order equal to column order.
            c_setup.colWidth = new List<int>();
            for (int i = 0; i < dgv.ColumnCount; i++)
            {
                c_setup.colWidth.Add(dgv.Columns[i].Width);
            }
        }
    }
}
