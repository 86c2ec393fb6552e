/*
 * Prints a component index. PrintPriview turns parallel lists of names and row numbers into a
 * two-column grid and hands it to the base preview. Each page then lists one name and its row per
 * 26-unit line under the title until the page fills.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace DataTables
{
    /// <summary>
    /// 打印构件索引：各构件名和它在明细表中的行号，每行一个，页满换页
    /// </summary>
    public class Print_Index : Print_Base
    {
        int hangshu;    //每页行数

        /// <summary>
        /// 打印预览：title 表题（项目》功能层》构件），names 构件名，rows 各构件的行号
        /// </summary>
        public void PrintPriview(string title, List<string> names, List<int> rows)
        {
            DataGridView dgv = new DataGridView();
            dgv.Columns.Add("gj", "构件");
            dgv.Columns.Add("hh", "行号");
            // Names and rows pair by index, so rows needs at least names.Count entries or indexing
            // throws.
            for (int i = 0; i < names.Count; i++) dgv.Rows.Add(names[i], rows[i]);
            PrintPriview(dgv, title, null, null);
        }

        public override void HeadTextSplit()
        {
            // Only the margins are set here; the title is not split, because the page handler
            // draws HeadText whole.
            PTop = PBottom = PLeft = 60;
        }

        public override void ComputeTotalPage()
        {
            // With PHeigh 1169 and 60 margins, (1169 - 120 - 50) / 26 gives 38 lines per page; the
            // 50 leaves room for the title line drawn above them.
            hangshu = (PHeigh - PTop - PBottom - 50) / 26;
            totalPage = (dgvPrint.RowCount - 2) / hangshu + 1;
        }

        public override void YeMaFanWei()
        {
            ymfw(hangshu);
        }

        public override void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            Graphics g = e.Graphics;
            Font f = new Font("宋体", 12);
            g.DrawString(HeadText + "  构件索引", new Font("黑体", 15, FontStyle.Bold), DrawBrush, PLeft, PTop);
            for (int y = PTop + 50; y < PTop + 50 + hangshu * 26 && currentRow < dgvPrint.RowCount - 1; y += 26, currentRow++)
            {
                g.DrawString("" + dgvPrint[0, currentRow].Value, f, DrawBrush, PLeft, y);
                g.DrawString("第 " + dgvPrint[1, currentRow].Value + " 行", f, DrawBrush, PWidth - PLeft - 100, y);
                g.DrawLine(Pens.Gray, PLeft, y + 22, PWidth - PLeft, y + 22);
            }
            g.DrawString("第" + currentPage + "页/共" + totalPage + "页", f, DrawBrush, PLeft, PHeigh - PBottom + 5);
            currentPage++;
            e.HasMorePages = currentRow < dgvPrint.RowCount - 1;
        }
    }
}
