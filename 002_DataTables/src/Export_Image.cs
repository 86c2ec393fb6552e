/*
 * Draws the diagram of each detail row into bitmap files under StartupPath\Image\ and deletes that
 * folder again. HuaJianTu is the shared drawing routine, also used by Export_PDF, and it reads the
 * grid columns Number4, Number5, Number6, Number8 and Number16. t_setup must be set before
 * Export_AllImage runs.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 生成图形：明细表每行的简图画成 StartupPath\Image\行号.bmp（导出Excel时放进表里，导完删去）
    /// </summary>
    public class Export_Image
    {
        public TableSetup t_setup;
        internal static string lujing = Application.StartupPath + @"\Image\";

        /// <summary>
        /// 有简图的行各画一张，宽为简图列宽，高为行高（不低于设置的行高）
        /// </summary>
        public void Export_AllImage(DataGridView dgv)
        {
            Directory.CreateDirectory(lujing);
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                // Rows with no text in Number6 are skipped, so file numbers can have gaps; a file
                // is always named after its 1-based row, such as 3.bmp for the third row.
                if ("" + dgv["Number6", i].Value == "") continue;
                // The bitmap is as wide as the Number2 column and as tall as the row, but never
                // shorter than the configured row height.
                using (Bitmap bmp = new Bitmap(dgv.Columns["Number2"].Width, Math.Max(dgv.Rows[i].Height, t_setup.Lb_hg)))
                using (Graphics g = Graphics.FromImage(bmp))
                using (FileStream fs = File.Create(lujing + (i + 1) + ".bmp"))
                {
                    g.Clear(Color.White);
                    HuaJianTu(g, dgv, i, 0, 0, bmp.Height, t_setup);
                    bmp.Save(fs, ImageFormat.Bmp);
                }
            }
        }

        public void Delete_Image()
        {
            // The whole folder is deleted recursively, along with anything else stored in it.
            if (Directory.Exists(lujing)) Directory.Delete(lujing, true);
        }

        /// <summary>
        /// 画第 row 行的简图，同明细表的简图格：Number4 线条、Number5 文字坐标、Number6 文字、
        /// Number8 行高和简图高、Number16 说明；x,y 为格子左上角，h 为格高
        /// </summary>
        internal static void HuaJianTu(Graphics g, DataGridView dgv, int row, int x, int y, int h, TableSetup ts)
        {
            string data = "" + dgv["Number6", row].Value, point = "" + dgv["Number5", row].Value;
            // Nothing is drawn unless both the text data and the coordinates are present.
            if (data == "" || point == "") return;
            Methods met = new Methods();
            // PointMove works out a vertical offset from Number8, the cell height and the
            // configured row height, and both the lines and the text are drawn with that offset.
            y += met.PointMove("" + dgv["Number8", row].Value, h, ts.Lb_hg);
            met.DrawLines(g, new Pen(Color.Black, 2), x, y, "" + dgv["Number4", row].Value, 1f);
            met.DiagramText(g, x, y, data, point, "" + dgv["Number16", row].Value, ts.Lb_jtcdqz, ts.Lb_cddwxs, 1f, "黑体", 0, 1f);
        }
    }
}
