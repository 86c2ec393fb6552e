/*
 * A grid form whose column setup is loaded from a file at start and written back on close. Each
 * finished cell edit recomputes that row's status and alarm time.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Publics;

namespace LANMEREX
{
    /// <summary>
    /// 土木计算：逐个测点把当前值和限值比较，得出状态(正常、超上限、超下限)和报警时间。
    /// 限值写作“下限~上限”，只写一个数 a 时为 -a~a。列宽存在设置目录下的 LANMEREXSetup.dat
    /// </summary>
    public class CivilEngineeringCalculation : Form
    {
        public GlobalSetup g_setup;
        LANMEREXTable table = new LANMEREXTable();
        DataGridView dgv = new DataGridView { Dock = DockStyle.Fill, RowTemplate = { Height = 30 } };//行高容得下换行的中文
        Methods met = new Methods();
        string path = EssInfo.dqszPath + "LANMEREXSetup.dat";

        public CivilEngineeringCalculation()
        {
            Text = "土木计算";
            ClientSize = new Size(1120, 500);
            Controls.Add(dgv);
            // A missing file, or content that is not a LANMEREXSetup, gives null here, and then a
            // fresh setup is used.
            table.c_setup = (File.Exists(path) ? met.BinaryDeserialize(path) as LANMEREXSetup : null) ?? new LANMEREXSetup();
            table.NewTable(dgv);
            dgv.CellEndEdit += new DataGridViewCellEventHandler(dgv_CellEndEdit);
            // Saves table.c_setup as it is at closing time, so setup changes made while the form
            // is open are kept.
            FormClosing += (s, e) => met.BinarySerialize(path, table.c_setup);
        }

        /// <summary>改了一行后按当前值和限值重算</summary>
        private void dgv_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            int r = e.RowIndex;
            // The row number is rewritten as 1-based on every edit.
            dgv["序号", r].Value = r + 1;
            string[] xz = (dgv["限值", r].Value + "").Split('~');
            double v, lo, hi;
            // The upper limit is the last '~' part. If it or the current value is not numeric, the
            // row is left unchanged.
            if (!double.TryParse(dgv["当前值", r].Value + "", out v) || !double.TryParse(xz[xz.Length - 1], out hi)) return;
            // One number a gives -a~a: limit "5" with value -6 is 超下限. A non-numeric lower part
            // such as "~5" also gives -5.
            if (xz.Length == 1 || !double.TryParse(xz[0], out lo)) lo = -hi;
            string zt = v > hi ? "超上限" : v < lo ? "超下限" : "正常";
            dgv["状态", r].Value = zt;
            // The alarm time is stamped only on the first abnormal result, kept while the row
            // stays abnormal, and cleared once it is normal.
            if (zt == "正常") dgv["报警时间", r].Value = "";
            else if (dgv["报警时间", r].Value + "" == "") dgv["报警时间", r].Value = DateTime.Now.ToString("yyyy-MM-dd HH:mm");
        }
    }
}
