/*
 * Prints a single cover page: the page count is fixed at one, and the page handler draws the cover
 * through DaYinFengMian and then stops.
 */
using System.Drawing.Printing;

namespace DataTables
{
    /// <summary>
    /// 打印封面：一页，表题、封面信息、封面表和单位名称（Print_Base.DaYinFengMian）
    /// </summary>
    public class Print_Cover : Print_Base
    {
        public override void HeadTextSplit()
        {
            liaopaibiaoti();
        }

        public override void ComputeTotalPage()
        {
            totalPage = 1;
        }

        public override void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            DaYinFengMian(e, t_setup);
            e.HasMorePages = false;
        }
    }
}
