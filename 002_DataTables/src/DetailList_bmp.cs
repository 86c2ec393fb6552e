/*
 * Shows a phrase list kept in a text file in the settings folder, one phrase per line, and appends
 * the chosen phrase to the grid's current cell. The constructor loads the file and wires the
 * buttons. Add and delete change the list, then rewrite the file through Save. The insert button
 * and a double-click both run ins_Click.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace Excel
{
    /// <summary>
    /// 导出Excel：明细表连同 Export_Image 生成的简图图片，写成 StartupPath\gjxl\项目\构件-时间.xls
    /// </summary>
    public class DetailList_bmp : ExcelHelp
    {
        /// <summary>
        /// biaoti 表题，xm 项目，gj 部位构件，yj 页脚，lmpl 列的次序（多于10项时用），
        /// cddwxs 长度单位系数（简图图片已按它标注），bar 进度
        /// </summary>
        public void DeriveData(DataGridView dgv, string biaoti, string xm, string gj, string yj, List<string> lmpl, int cddwxs, ToolStripProgressBar bar)
        {
            //可见列，按列的次序
            List<string> cols = (lmpl != null && lmpl.Count > 10 ? lmpl : dgv.Columns.Cast<DataGridViewColumn>().Select(c => c.Name).ToList())
                .Where(c => dgv.Columns[c].Visible).ToList();
            DataGridView d = new DataGridView { AllowUserToAddRows = false };
            foreach (string c in cols) d.Columns.Add((DataGridViewColumn)dgv.Columns[c].Clone());
            // The source grid's last row is skipped as its new-row placeholder, and row heights
            // are carried over.
            for (int i = 0; i < dgv.RowCount - 1; i++) d.Rows[d.Rows.Add(cols.Select(c => dgv[c, i].Value).ToArray())].Height = dgv.Rows[i].Height;

            t_setup = new TableSetup { Lb_yj = yj };
            book = new HSSFWorkbook();
            DataGridViewToExcel("", d, biaoti, "工程名称：" + xm + "  " + gj, "", "明细表");
            ISheet sheet = book.GetSheetAt(0);
            IDrawing hua = sheet.CreateDrawingPatriarch();
            // If "Number2" is hidden or absent, j is -1 and every picture is skipped.
            int j = cols.IndexOf("Number2");
            // The extra step is set only after the file is written.
            bar.Maximum = d.RowCount + 1;
            for (int i = 0; i < d.RowCount; i++)
            {
                bar.Value = i + 1;
                // Row i uses file i+1, so row 0 reads "1.bmp".
                string tu = Export_Image.lujing + (i + 1) + ".bmp";
                if (j < 0 || !File.Exists(tu)) continue;
                // The bytes are read in full, so the bitmap file is not held open. The anchor
                // spans column j and sheet rows i+3 to i+4, placing data row 0 on sheet row 3.
                using (Image im = Image.FromStream(new MemoryStream(File.ReadAllBytes(tu))))
                    hua.CreatePicture(new HSSFClientAnchor(0, 0, 0, 0, j, i + 3, j + 1, i + 4), LoadImage(im, book));
            }
            // The name is built as "gj-yyyyMMddHHmmss.xls", so repeated exports do not overwrite
            // each other.
            string file = Application.StartupPath + @"\gjxl\" + xm + @"\" + gj + "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xls";
            Directory.CreateDirectory(file.Substring(0, file.LastIndexOf('\\')));
            using (FileStream fs = File.Create(file)) book.Write(fs);
            bar.Value = bar.Maximum;
            OpenFolder(file);
        }
    }
}
