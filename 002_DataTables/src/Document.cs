/*
 * Summarises a detail table by specification and shows the result in grids. WeightStatistics
 * groups rows by their Number10 value and adds up the Number13 counts and Number14 weights into a
 * new table whose column Captions hold the display headers. ToCover copies that table, drops the
 * name column, appends a totals row and binds it through ToStatisticalTable, which turns each
 * Caption into a grid header. ToCover expects the column layout WeightStatistics builds and needs
 * t_setup assigned first.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 封面与统计：明细表（Number10 规格、Number13 总根数、Number14 重量）按规格汇总，
    /// 填封面表和统计表
    /// </summary>
    public class Document
    {
        /// <summary>
        /// Must be set before ToCover runs, because its Xszgs flag decides whether the total-count
        /// column is shown.
        /// </summary>
        public TableSetup t_setup;
        Methods met = new Methods();

        /// <summary>
        /// 重量统计：每个规格一行，列为名称 mc（所统计的构件或楼层）、序号、规格、总根数 ztgzxh、重量，
        /// 规格按在表中出现的先后
        /// </summary>
        public DataTable WeightStatistics(string mc, DataTable dt)
        {
            DataTable tj = new DataTable();
            string[] names = { "mc", "xh", "gg", "ztgzxh", "zl" };
            string[] heads = { "名称", "序号", "规格", "总根数", "重量(kg)" };
            Type[] types = { typeof(string), typeof(int), typeof(string), typeof(int), typeof(double) };
            // Each Caption stores the Chinese header text that ToStatisticalTable later copies
            // into the grid.
            for (int i = 0; i < names.Length; i++) tj.Columns.Add(names[i], types[i]).Caption = heads[i];
            foreach (DataRow dr in dt.Rows)
            {
                string gg = "" + dr["Number10"];
                // Concatenating with "" turns null and DBNull into "", so rows with no
                // specification are skipped.
                if (gg == "") continue;
                // The lookup is a linear search, and the first time a specification appears it
                // gets serial number Count+1, so serials follow first appearance: specs A, B, A
                // give A=1 and B=2, with the second A added into row 1.
                DataRow r = tj.Rows.Cast<DataRow>().FirstOrDefault(x => (string)x["gg"] == gg) ?? tj.Rows.Add(mc, tj.Rows.Count + 1, gg, 0, 0.0);
                r["ztgzxh"] = (int)r["ztgzxh"] + met.TextToInt("" + dr["Number13"]);
                // The running weight is rounded to two decimals after each addition, not only at
                // the end.
                r["zl"] = Math.Round((double)r["zl"] + met.TextToNum("" + dr["Number14"]), 2);
            }
            return tj;
        }

        /// <summary>
        /// 封面表：各规格的总根数和重量，末行合计；不显示总根数时隐去该列
        /// </summary>
        public void ToCover(DataTable dt, DataGridView dgv)
        {
            // The table is copied so that removing mc and adding the totals row leave the caller's
            // table unchanged.
            DataTable fm = dt.Copy();
            fm.Columns.Remove("mc");
            int gs = 0;
            double zl = 0;
            foreach (DataRow r in fm.Rows)
            {
                gs += (int)r["ztgzxh"];
                zl += (double)r["zl"];
            }
            // After mc is removed the columns are xh, gg, ztgzxh, zl, so "合计" goes in the
            // specification column and the sums go in count and weight; for example, weights 12.35
            // and 1.2 give 13.55.
            fm.Rows.Add(null, "合计", gs, Math.Round(zl, 2));
            ToStatisticalTable(fm, dgv);
            // This is set after binding because the grid's columns only exist once DataSource has
            // generated them.
            dgv.Columns["ztgzxh"].Visible = t_setup.Xszgs;
        }

        /// <summary>
        /// 统计表：显示统计结果，列头为各列的标题
        /// </summary>
        public void ToStatisticalTable(DataTable dt, DataGridView dgv)
        {
            dgv.DataSource = dt;
            foreach (DataGridViewColumn col in dgv.Columns) col.HeaderText = dt.Columns[col.Name].Caption;
        }
    }
}
