/*
 * Prints one card per detail row, ten per page in a two-by-five grid. HeadTextSplit runs first,
 * ComputeTotalPage sets geshu, which the page loop relies on, and each PrintPage call resumes from
 * the shared currentRow.
 */
using System.Drawing;
using System.Drawing.Printing;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 料牌：明细表每行一张，每页 2 列 5 行。牌上有项目与部位、序号与构件名、简图、规格、长度、
    /// 根数、重量和条码（编号加四位序号）。表题为"编号;项目;部位"
    /// </summary>
    public class Print_Card1 : Print_Base
    {
        Methods fa = new Methods();

        public override void HeadTextSplit()
        {
            // Appending ";;" guarantees at least three parts, so a title of "A01" gives bh "A01"
            // and empty project and part strings instead of an index error.
            string[] s = (HeadText + ";;").Split(';');
            bh = s[0];
            xm = s[1];
            lc_gj = s[2];
            liaopaibiaoti();
        }

        public override void ComputeTotalPage()
        {
            geshu = 10;
            // Rows print only while currentRow < RowCount - 1, so 21 grid rows print 20 cards: (21
            // - 2) / 10 + 1 = 2 pages.
            totalPage = (dgvPrint.RowCount - 2) / geshu + 1;
        }

        public override void YeMaFanWei()
        {
            ymfw(geshu);
        }

        public override void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            Graphics g = e.Graphics;
            Font f = new Font("宋体", 10), fb = new Font("黑体", 11, FontStyle.Bold);
            int w = (PWidth - 2 * PLeft) / 2, h = (PHeigh - PTop - PBottom - 30) / 5;
            for (int n = 0; n < geshu && currentRow < dgvPrint.RowCount - 1; n++, currentRow++)
            {
                // n % 2 picks the column and n / 2 the row, so card 3 sits in column 1, row 1.
                int x = PLeft + n % 2 * w, y = PTop + n / 2 * h;
                string xh = "" + dgvPrint["Number9", currentRow].Value;
                g.DrawRectangle(p, x + 4, y + 4, w - 8, h - 8);
                g.DrawString(xm + " " + lc_gj, fb, DrawBrush, x + 10, y + 10);
                g.DrawString("第" + xh + "号  " + dgvPrint["Number1", currentRow].Value, f, DrawBrush, x + 10, y + 30);
                Export_Image.HuaJianTu(g, dgvPrint, currentRow, x + 10, y + 45, t_setup.Lb_hg, t_setup);
                g.DrawString("规格 " + dgvPrint["Number10", currentRow].Value + "  长度 " + dgvPrint["Number11", currentRow].Value
                    + "\n根数 " + dgvPrint["Number13", currentRow].Value + "  重量 " + dgvPrint["Number14", currentRow].Value, f, DrawBrush, x + 10, y + h - 80);
                // The sequence is zero-padded to four digits, so sequence "7" under number "A01"
                // gives "A010007".
                fa.DrawCode39(g, bh + xh.PadLeft(4, '0'), x + 10, y + h - 42, 30);
            }
            g.DrawString("第" + currentPage + "页/共" + totalPage + "页  " + time, f, DrawBrush, PLeft, PHeigh - PBottom + 5);
            currentPage++;
            e.HasMorePages = currentRow < dgvPrint.RowCount - 1;
        }
    }
}
