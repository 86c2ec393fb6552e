using System;
using System.Drawing;
using WW = Wall;
using System.Windows.Forms;

namespace Wall
{
    /// <summary>
    /// 原始表格初始化
    /// </summary>
    public class WallTable
    {
        public WW.WallSetup w_setup;
        System.Windows.Forms.DataGridView dgv;
        public void NewTable(System.Windows.Forms.DataGridView dgv)   //初始化表格
        {
            this.dgv = dgv;   //传入参数
            string[] sHeadersTextName = new string[] { "构件名称", "截面宽(mm)", "截面高(mm)", "砼强度等级", "保护层厚度(mm)", "间距(mm)", "根数", "底筋值", "通长筋", "额外角筋", "架立筋(上/下)", "侧面筋", "侧面筋根数", "水平丝", "垂直丝", "水平分解", "垂直分解", "對拉钩", "水平距", "垂直距", "构件布置路径", "XY坐标", "m3", "阴影(外)", "阴影(内)", "选择" };
            int[] iHeaderWidth = new int[] { 60, 45, 45, 50, 45, 45, 45, 45, 100, 45, 110, 70, 70, 80, 60, 60, 50, 40, 45, 45, 45, 45, 60, 50, 50, 50};
            string[] sHeaderColName = new string[] { "xm_bw", "kdz", "hdz", "jgtqd", "bhc", "jj", "gs", "djz", "tqj", "ewjj", "jlj", "cmj", "cmjgs", "spss", "czss", "spfj", "czfj", "dlg", "spj", "czj", "gxlj", "xyzb", "area", "yinying1", "yinying2", "xz" };

            // Every column except the last becomes a plain text column that cannot be sorted, so
            // row order stays as entered.
            for (int i = 0; i < sHeadersTextName.Length - 1; i++)
            {
                DataGridViewTextBoxColumn newColumn = new DataGridViewTextBoxColumn();
                newColumn.Name = sHeaderColName[i];
                newColumn.HeaderText = sHeadersTextName[i];
                dgv.Columns.Add(newColumn);
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = iHeaderWidth[i];
            }
            DataGridViewCheckBoxColumn chColum = new DataGridViewCheckBoxColumn();
            chColum.HeaderText = sHeadersTextName[sHeadersTextName.Length - 1];
            chColum.Width = iHeaderWidth[sHeadersTextName.Length - 1];
            // The checkbox goes at the last index because the loop above stops one short, so the
            // three arrays must stay the same length and the checkbox column gets no Name.
            dgv.Columns.Insert(sHeadersTextName.Length - 1, chColum);
            dgv.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft YaHei UI", 9f);
            dgv.DefaultCellStyle.Font = new System.Drawing.Font("Microsoft YaHei UI", 10.5f);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True; //设置单元格文本自动换行
            // Indices 14 to 16 follow column order: the vertical wire and the two breakdown
            // columns. Reordering the arrays moves which columns this hides.
            for (int i = 14; i < 17; i++)
            {
                dgv.Columns[i].Visible = w_setup.xsfjj;
            }
            // Indices 17 to 22 cover the hook through the m3 column; w_setup must be assigned
            // before NewTable or this throws.
            for (int i = 17; i < 23; i++)
            {
                dgv.Columns[i].Visible = w_setup.xscj;
            }
            // Each call adds the handler again, so calling NewTable twice on one grid paints the
            // numbers twice.
            dgv.RowPostPaint += dgv_RowPostPaint;
        }
        /// <summary>
        /// 行序号显示
        /// </summary>
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // Text is right-aligned inside the row header, kept 4 pixels short of its width so
            // numbers do not touch the grid line.
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);
            // Row numbers are one-based: row index 0 shows "1".
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new System.Drawing.Font("Microsoft YaHei UI", 10), rectangle, dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
        }
    }
    /// <summary>
    /// Serializable so the defaults can be saved and restored as one object.
    /// </summary>
    [Serializable]
    public class TieBeamSetup
    {
        public string xm_bw;
        public int kzdj;
        public string tqd;   //首排间距
        public string mgcs;   //每根层数
        public float djxs;
        public int mrbhc;   //默认保护层
        public int gjsxbhc;
        public int gjlcbhc;
        public int zjldbhc;
        public int lgbhc;   //拉钩保护层
        public bool fzjl;
        public bool dybh;
        public bool llhal;
        public string lg;   //拉钩根数
        public string wz;
        public string llbsj;
        public TieBeamSetup()
        {
            xm_bw = "";   //构件名称_布置面
            kzdj = 3;
            // Kept as text so a percentage such as "37%" can be stored.
            tqd = "37%";   //第一根距侧面的间距
            mgcs = "1";   //每个框架梁面的层数
            djxs = 1.4f;
            mrbhc = 25;
            gjsxbhc = 25;
            gjlcbhc = 25;
            zjldbhc = 50;
            lgbhc = 15;
            fzjl = false;
            dybh = false;
            llhal = true;
            lg = "110110";
            wz = "60";
            llbsj = "";
        }
    }
}
