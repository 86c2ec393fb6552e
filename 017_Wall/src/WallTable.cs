/*
 * Builds the wall input grid and holds the default settings for tie beams. NewTable fills a
 * DataGridView with 24 text columns and a final checkbox column. It then shows or hides column
 * groups from the flags in w_setup, which must be set before the call. It also hooks a paint
 * handler that numbers each row. TieBeamSetup is a serializable bag of settings whose constructor
 * supplies the defaults.
 */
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
        /// <summary>
        /// NewTable reads the xsfjj and xscj flags from this object to decide which column groups
        /// are visible.
        /// </summary>
        public WW.WallSetup w_setup;
        /// <summary>
        /// Kept so the row-paint handler can read the header width and colour of the same grid.
        /// </summary>
        System.Windows.Forms.DataGridView dgv;
        public void NewTable(System.Windows.Forms.DataGridView dgv)   //初始化表格
        {
            this.dgv = dgv;   //传入参数
            string[] sHeadersTextName = new string[] { "骨架类型", "编号", "形式", "数量", "标高", "梁高板厚", "墙长", "墙厚", "形式15", "竖筋", "水平筋", "裂缝控制", "两端扣减", "浪沟", "附加件1", "附加件2", "定高加焦件", "提高根数", "插件木方", "插件内差", "插接差1", "插接差2", "地木方", "地槽深度", "选择" };
            // The widths, header texts and column names are matched by index, so all three arrays
            // must keep the same length of 25.
            int[] iHeaderWidth = new int[] { 60, 45, 45, 45, 45, 45, 100, 45, 60, 70, 70, 45, 45, 80, 60, 60, 60, 45, 60, 60, 50, 50, 50, 50, 50 };
            string[] sHeaderColName = new string[] { "gjfl", "bianhao", "spjxs", "gjsl", "cg", "bh", "wlc", "wgd", "xs15", "nxb", "nspjsj", "lcbhc", "ldbhc", "lgsj", "fjjg1", "fjjg2", "dingaojiaojiajin", "tigao", "cdgg", "cdhjgg", "tjcdj", "tjcdj2", "dmf", "dccd", "xz" };

            // The loop stops one short, so columns 0 to 23 are text columns and the last entry is
            // left for the checkbox column.
            for (int i = 0; i < sHeadersTextName.Length - 1; i++)
            {
                DataGridViewTextBoxColumn newColumn = new DataGridViewTextBoxColumn();
                newColumn.Name = sHeaderColName[i];
                newColumn.HeaderText = sHeadersTextName[i];
                dgv.Columns.Add(newColumn);
                // Columns[i] only points at the new column if the grid started empty; existing
                // columns would shift these indices.
                dgv.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dgv.Columns[i].Width = iHeaderWidth[i];
            }
            DataGridViewCheckBoxColumn chColum = new DataGridViewCheckBoxColumn();
            chColum.HeaderText = sHeadersTextName[sHeadersTextName.Length - 1];
            chColum.Width = iHeaderWidth[sHeadersTextName.Length - 1];
            // Inserting at index 24, after 24 text columns, places the checkbox column last.
            dgv.Columns.Insert(sHeadersTextName.Length - 1, chColum);
            dgv.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft YaHei UI", 9f);
            dgv.DefaultCellStyle.Font = new System.Drawing.Font("Microsoft YaHei UI", 10.5f);
            dgv.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True; //设置单元格文本自动换行
            // Indices 14 to 16 follow column order: the two extra pieces and the fixed-height
            // piece. Reordering the arrays moves which columns this hides.
            for (int i = 14; i < 17; i++)
            {
                dgv.Columns[i].Visible = w_setup.xsfjj;
            }
            // Indices 17 to 22 cover the raised count through the floor timber; w_setup must be assigned
            // before NewTable or this throws.
            for (int i = 17; i < 23; i++)
            {
                dgv.Columns[i].Visible = w_setup.xscj;
            }
            // Each call subscribes again, so the handler runs once for every NewTable call made.
            dgv.RowPostPaint += dgv_RowPostPaint;
        }
        /// <summary>
        /// 行序号显示
        /// </summary>
        private void dgv_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // Subtracting 4 from the header width keeps the right-aligned number 4 pixels from the
            // header's edge.
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);
            // RowIndex is zero-based, so the first row shows "1".
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new System.Drawing.Font("Microsoft YaHei UI", 10), rectangle, dgv.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
        }
    }
    /// <summary>
    /// Marks the public fields for .NET runtime serialization, so a saved instance can be restored
    /// with its values.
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
        /// <summary>
        /// Sets the defaults: 25 for the covers, 50 for zjldbhc and 15 for lgbhc. tqd is kept as
        /// text together with its percent sign.
        /// </summary>
        public TieBeamSetup()
        {
            xm_bw = "";   //构件名称_布置面
            kzdj = 3;
            tqd = "37%";   //第一根距侧面的间距
            mgcs = "29,28,34,41";   //锚固长度倍数, 按级别A,B,C,D (同楼板)
            djxs = 1.4f;
            mrbhc = 25;
            gjsxbhc = 25;
            gjlcbhc = 25;
            zjldbhc = 50;
            lgbhc = 15;
            fzjl = false;
            dybh = false;
            llhal = true;
            lg = "";
            wz = "60";
            llbsj = "";
        }
    }
}
