/*
 * Checks each row of a steel-bar grid against the limits held in t_setup and asks the user to
 * confirm every count or length that falls outside them. The result is true if the user accepts
 * every warning. It becomes false, and the scan stops, at the first warning the user answers No
 * to. Rows are skipped when Number10 has fewer than two characters, Number11 is empty, or Number13
 * is empty.
 */
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    public partial class DetailTable
    {
        /// <summary>
        /// 检查料表长度与根数
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool JianChaLiaoBiaoChangDuYuGenShu(DataGridView dgv)
        {
            bool result = true;
            // The loop stops at RowCount - 1, so the grid's final row is never checked.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                string s_dgbh = (string)dgv["Number10", i].Value;
                if (s_dgbh != null && s_dgbh.Length > 1)
                {
                    string s_chd = (string)dgv["Number11", i].Value;
                    if (s_chd != null && s_chd.Length > 0)
                    {
                        if (dgv["Number13", i].Value == null) continue;
                        string s_gs = string.Concat(dgv["Number13", i].Value);
                        if (s_gs != null && s_gs.Length > 0)
                        {
                            // The first character of Number10 is dropped and the rest is parsed;
                            // for example "A25" gives 25. A value that is not numeric throws here,
                            // and so does a non-integer Number13 on the next line.
                            double dou_dgjhm = double.Parse(s_dgbh.Substring(1));
                            int int_gs = int.Parse(s_gs);
                            // Values at or above Dgjzxzj are checked against Dgjzdgs, and their
                            // length is checked only when the count is within that limit. Values
                            // below Dgjzxzj get only the Xgjzdgs count check and no length check.
                            if (dou_dgjhm >= t_setup.Dgjzxzj)
                            {
                                if (int_gs > t_setup.Dgjzdgs)
                                {
                                    // The offending row is scrolled to the top of the grid so the
                                    // user can see it while answering the prompt.
                                    dgv.FirstDisplayedScrollingRowIndex = i;
                                    DialogResult result_msg = MessageBox.Show("您确定第" + (i + 1) + "行的钢筋根数大于最大根数么？", "住建部", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                                    // Yes keeps scanning the later rows, while No ends the scan
                                    // and makes the method return false.
                                    if (result_msg == DialogResult.No) { result = false; break; }
                                }
                                else
                                {
                                    float dou_chd = met.TextToNum(s_chd);
                                    // The length is scaled by Lb_cddw before it is compared with
                                    // Dgjzdcd and Dgjzxcd; for example 1.2 with the second unit
                                    // becomes 1200.
                                    if (t_setup.Lb_cddw == "厘米") dou_chd *= 10;
                                    else if (t_setup.Lb_cddw == "米") dou_chd *= 1000;
                                    // A length that converts to zero or less is never
                                    // range-checked.
                                    if (dou_chd > 0 && (dou_chd > t_setup.Dgjzdcd || dou_chd < t_setup.Dgjzxcd))
                                    {
                                        dgv.FirstDisplayedScrollingRowIndex = i;
                                        DialogResult result_msg = MessageBox.Show("您确定第" + (i + 1) + "行的钢筋长度超出范围么？", "住建部", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                                        if (result_msg == DialogResult.No) { result = false; break; }
                                    }
                                }
                            }
                            else
                            {
                                if (int_gs > t_setup.Xgjzdgs)
                                {
                                    dgv.FirstDisplayedScrollingRowIndex = i;
                                    DialogResult result_msg = MessageBox.Show("您确定第" + (i + 1) + "行的钢筋根数大于最大根数么？", "住建部", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                                    if (result_msg == DialogResult.No) { result = false; break; }
                                }
                            }
                        }
                    }
                }
            }
            return result;
        }
        public delegate void onSetDataTableEventHandler();
    }
}
