using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace Pillar
{
    public class PillarTable
    {
        public PillarSetup p_setup = null;
        DataGridView dgv;
        bool booUp = false;
        public void NewTable(DataGridView dgv)
        {
            this.dgv = dgv;
            // Cleared so that width changes made while building the grid are not saved over the
            // stored widths by a handler attached in an earlier call.
            booUp = false;

            string[] headers = @"编号 名称 筋 类型 X Y 箍 长 宽 筒径 面积 混凝土3 柱身2 柱头1 根钢筋 lA メ1 d 大样1 大样2 筋1 纵中1 柱身3 柱头3 立筋3 箍筋1 提拉2 插筋1 角筋1 角筋2 边筋1 边筋2 中筋1 中筋2 扭筋1 黏*".Split(' ');
            int[] widths = new int[] { 70, 60, 45, 55, 45, 45, 70, 60, 60, 60, 60, 85, 85, 85, 60, 320, 50, 50, 50, 50, 50, 50, 65, 65, 50, 70, 70, 70, 70, 70, 70, 80, 45, 50, 85, 50 };

            string[] names = "acName ckdj zdbh zdlx zdzx zdzy zdzpdj zdzpck zdzpkd ewslyj zdzpmj hntdkgg zdspdj zdztdj zdzs zdbhgjwz warnInfo gjdm zlzxlgs zdztjpdj zdztjpgg zdlsgs zdlsjg tljwdj crgs jjds jjb1d bjgs bjb2d zjgs zjb3d zdbhgjLx zdbhgjs zdbhgjxc zdbhgjqqd tnjwds".Split(' ');
            int i;
            // The last header belongs to the tick-box column added below, so this loop stops one
            // short; headers, names and widths must stay aligned by index.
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
            // The tick-box column gets no Name, so it can only be reached by position, which is
            // the last one.
            dgv.Columns.Insert(headers.Length - 1, cb);

            // p_setup must be assigned before this call. Saved widths are matched by column
            // position and must hold at least ColumnCount entries.
            if (p_setup.colWidth != null)
            {
                for (i = 0; i < dgv.ColumnCount; i++)
                {
                    dgv.Columns[i].Width = p_setup.colWidth[i];
                }
            }
            //钢筋编号隐藏
            dgv.Columns["zdbhgjs"].Visible = false;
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

            // Each call adds these handlers again, so a second call on the same grid saves widths
            // and draws row numbers twice.
            this.dgv.ColumnWidthChanged += new DataGridViewColumnEventHandler(dgv_ColumnWidthChanged);
            this.dgv.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv_RowPostPaint);
            booUp = true;
        }

        //序号列
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // The width is reduced by 4 to keep the right-aligned number off the header border.
            // Rows are shown counting from 1.
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new Font("Microsoft YaHei UI", 10), rectangle, dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
        }

        private void dgv_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (!booUp) return;
            // The whole list is rebuilt on every change, so entry i always matches column i.
            p_setup.colWidth = new List<int>();
            for (int i = 0; i < dgv.ColumnCount; i++)
            {
                p_setup.colWidth.Add(dgv.Columns[i].Width);
            }
        }
    }
}
