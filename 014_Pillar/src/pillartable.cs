/*
 * Builds the columns of a pillar rebar grid and keeps the user's column widths in the shared
 * PillarSetup object. NewTable adds 37 text columns and a final check box column, restores saved
 * widths, styles the grid, and then hooks the width and row-painting events. p_setup must be set
 * before NewTable runs.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace Pillar
{
    public class PillarTable
    {
        /// <summary>
        /// colWidth stays null until the user resizes a column, so the default widths apply until
        /// then.
        /// </summary>
        public PillarSetup p_setup = null;
        DataGridView dgv;
        /// <summary>
        /// This is false while NewTable builds the grid, so width changes made during setup are not
        /// saved as user widths.
        /// </summary>
        bool booUp = false;
        public void NewTable(DataGridView dgv)
        {
            this.dgv = dgv;
            booUp = false;

            // Headers, widths and names line up by position. Names has one entry fewer because the
            // last header belongs to the unnamed check box column.
            string[] headers = @"编号 部位 构件分类 位置 序号 数量 柱高 梁高 截面 角筋 B边中部筋 H边中部筋 锚固参数 箍筋类型 暗柱纵筋 暗柱箍筋 固定箍 插筋弯折 接头1 接头2 指定弯锚 B边支承 H边支承 指定插筋 柱筋规格 顶弯折 B边接头 H边接头 定尺1 定尺2 另设箍筋 角筋长度 箍筋 箍筋2 箍筋3 全部纵筋 基础内长度 全选".Split(' ');
            int[] widths = new int[] { 70, 60, 70, 60, 50, 45, 60, 60, 85, 60, 85, 85, 85, 60, 70, 70, 60, 60, 50, 50, 65, 65, 65, 65, 85, 50, 70, 70, 60, 60, 60, 60, 85, 85, 85, 85, 60, 45 };

            string[] names = "类型 部位 构件分类 名称 序号 数量 标高差 收头 模式 角筋 bxmq hxmq 保护层 组合信息 azuj 暗柱筋 上端伸出长度 中间层名称 底部节点设置 顶部节点设置 ZJZDMC bczc sczc ZJCJCJ ZJGZC 中间层名称(counter) GYD_ZJJTBL GYD_ZJJTBH 插接方式(src) 插接方式 弯钩长度(src) 弯钩量 箍筋 箍筋(counter) 额外箍筋 jtlx 中间层上伸缩距".Split(' ');
            int i;
            // The grid is expected to start empty, so the column just added sits at index i.
            for (i = 0; i < headers.Length - 1; i++)
            {
                DataGridViewTextBoxColumn ch = new DataGridViewTextBoxColumn();
                ch.Name = names[i];
                ch.HeaderText = headers[i];
                dgv.Columns.Add(ch);
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = widths[i];
            }
            DataGridViewCheckBoxColumn cb = new DataGridViewCheckBoxColumn();
            cb.HeaderText = headers[headers.Length - 1];
            cb.Width = widths[headers.Length - 1];
            // The check box column goes in at index 37, after all the text columns.
            dgv.Columns.Insert(headers.Length - 1, cb);

            // Saved widths are restored by index, so the list needs an entry for each of the 38
            // columns, as the width handler records.
            if (p_setup.colWidth != null)
            {
                for (i = 0; i < dgv.ColumnCount; i++)
                {
                    dgv.Columns[i].Width = p_setup.colWidth[i];
                }
            }
            //钢筋编号隐藏
            dgv.Columns["序号"].Visible = false;
            //标题字体
            dgv.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft YaHei UI", 9);
            //内容字体
            dgv.DefaultCellStyle.Font = new Font("Microsoft YaHei UI", 10.5F);
            //内容居中
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //筋类别简要居左
            dgv.Columns[15].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            //主筋类筋长、根数居左
            for (i = 26; i < 32; i++) dgv.Columns[i].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            //标题居中
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            //换行
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True;

            this.dgv.ColumnWidthChanged += new DataGridViewColumnEventHandler(dgv_ColumnWidthChanged);
            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);
            booUp = true;
        }

        //序号列
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // Draws the 1-based row number in the row header, right-aligned 4 pixels short of its
            // edge. For example, row index 0 shows "1".
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new Font("Microsoft YaHei UI", 10), rectangle, dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
        }

        private void dgv_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (!booUp) return;
            // Replaces the whole list with every column's current width in index order, so a
            // single resize saves the full layout.
            p_setup.colWidth = new List<int>();
            for (int i = 0; i < dgv.ColumnCount; i++)
            {
                p_setup.colWidth.Add(dgv.Columns[i].Width);
            }
        }
    }
}
