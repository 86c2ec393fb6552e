/*
 * Writes the cover and the detail table as A4 PDFs with iTextSharp under StartupPath\PDF\ and then
 * opens the folder. Open creates the folder and the document, FengMian adds the cover, and Biao
 * builds a table of the visible grid columns whose header repeats on every page. Pdf_Page fills
 * that table row by row, drawing the Number2 cell as a picture through Export_Image.HuaJianTu when
 * the row has diagram text, and moves the progress bar as it goes. t_setup must be set before
 * either export.
 */
using System;
using System.IO;
using System.Windows.Forms;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataTables
{
    /// <summary>
    /// 导出PDF：封面（表题、封面信息、封面表、单位名称）和明细表（表题、项目行、表头、各行，
    /// 简图为图片），写成 StartupPath\PDF\文件名.pdf 后打开所在目录
    /// </summary>
    public class Export_PDF
    {
        public TableSetup t_setup;
        /// <summary>
        /// Uses the built-in Chinese font STSong-Light with UniGB-UCS2-H encoding, without
        /// embedding it in the file.
        /// </summary>
        BaseFont bf = BaseFont.CreateFont("STSong-Light", "UniGB-UCS2-H", BaseFont.NOT_EMBEDDED);

        /// <summary>
        /// 只导出封面，文件名"封面-工程名称"；certificate 封面信息：编号、项目、部位、备注、-、日期
        /// </summary>
        public void Pdf_Only_Cover(DataGridView dgv3, string[] certificate, ToolStripProgressBar bar)
        {
            // certificate[1] is the project name, matching the second cover label.
            string file = Application.StartupPath + @"\PDF\封面-" + certificate[1] + ".pdf";
            iTextSharp.text.Document doc = Open(file);
            FengMian(doc, dgv3, certificate);
            doc.Close();
            // The cover is not tracked row by row, so the bar is simply set to full.
            bar.Value = bar.Maximum;
            ExcelHelp.OpenFolder(file);
        }

        /// <summary>
        /// 导出明细表：wjm 文件名，bt 表题，people 项目行；打印封面且封面表有数据时封面在前
        /// </summary>
        public void Pdf_Page(DataGridView dgv, DataGridView dgv3, string wjm, string bt, string[] certificate, ToolStripProgressBar bar, string people)
        {
            string file = Application.StartupPath + @"\PDF\" + wjm + ".pdf";
            iTextSharp.text.Document doc = Open(file);
            // A cover is added only when covers are enabled and the cover grid has rows besides
            // its last row.
            if (t_setup.Dyfm && dgv3.RowCount > 1)
            {
                FengMian(doc, dgv3, certificate);
                doc.NewPage();
            }
            doc.Add(new Paragraph(bt, new Font(bf, 16, Font.BOLD)) { Alignment = Element.ALIGN_CENTER });
            doc.Add(new Paragraph(people + "\n ", new Font(bf, 10)));
            PdfPTable tb = Biao(dgv, 10);
            // Maximum is RowCount, but the loop stops at RowCount - 1, so the bar ends one step
            // short.
            bar.Maximum = dgv.RowCount;
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                bar.Value = i + 1;
                foreach (DataGridViewColumn col in dgv.Columns)
                {
                    if (!col.Visible) continue;
                    // Visible columns other than Number2, and Number2 in rows without diagram
                    // text, are written as plain text.
                    if (col.Name != "Number2" || "" + dgv["Number6", i].Value == "")
                    {
                        tb.AddCell(new Phrase("" + dgv[col.Index, i].Value, new Font(bf, 10)));
                        continue;
                    }
                    //简图
                    using (System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(col.Width, Math.Max(dgv.Rows[i].Height, t_setup.Lb_hg)))
                    using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(bmp))
                    using (MemoryStream ms = new MemoryStream())
                    {
                        g.Clear(System.Drawing.Color.White);
                        Export_Image.HuaJianTu(g, dgv, i, 0, 0, bmp.Height, t_setup);
                        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        // The true argument makes the image scale to fit the cell.
                        tb.AddCell(new PdfPCell(Image.GetInstance(ms.ToArray()), true));
                    }
                }
            }
            doc.Add(tb);
            doc.Close();
            ExcelHelp.OpenFolder(file);
        }

        iTextSharp.text.Document Open(string file)
        {
            // Creates the PDF folder if it does not exist yet.
            Directory.CreateDirectory(file.Substring(0, file.LastIndexOf('\\')));
            iTextSharp.text.Document doc = new iTextSharp.text.Document(PageSize.A4, 36, 36, 36, 36);
            PdfWriter.GetInstance(doc, new FileStream(file, FileMode.Create));
            // The document must be opened before content can be added; callers close it
            // themselves.
            doc.Open();
            return doc;
        }

        /// <summary>
        /// 表格：grid 的可见列，列宽按表格列宽，表头每页重复
        /// </summary>
        PdfPTable Biao(DataGridView grid, int zh)
        {
            int n = 0;
            foreach (DataGridViewColumn col in grid.Columns) if (col.Visible) n++;
            // HeaderRows = 1 repeats the bold header row on every page.
            PdfPTable tb = new PdfPTable(n) { WidthPercentage = 100, HeaderRows = 1 };
            float[] kd = new float[n];
            n = 0;
            foreach (DataGridViewColumn col in grid.Columns)
            {
                if (!col.Visible) continue;
                // Grid pixel widths become relative column widths, so the table keeps the screen
                // proportions across the full page width.
                kd[n++] = col.Width;
                tb.AddCell(new Phrase(col.HeaderText, new Font(bf, zh, Font.BOLD)));
            }
            tb.SetWidths(kd);
            return tb;
        }

        /// <summary>
        /// 封面：表题、封面信息、封面表、单位名称
        /// </summary>
        void FengMian(iTextSharp.text.Document doc, DataGridView dgv3, string[] certificate)
        {
            doc.Add(new Paragraph(t_setup.Lb_bt + "\n\n", new Font(bf, 26, Font.BOLD)) { Alignment = Element.ALIGN_CENTER });
            string[] labs = { "工程编号：", "工程名称：", "工程部位：", "备    注：", "", "日    期：" };
            // Math.Min stops at the shorter array, and label 4 is empty, so certificate[4] is
            // never printed.
            for (int i = 0; i < Math.Min(certificate.Length, labs.Length); i++)
            {
                if (labs[i] != "") doc.Add(new Paragraph(labs[i] + certificate[i], new Font(bf, 14)));
            }
            doc.Add(new Paragraph(" "));
            PdfPTable tb = Biao(dgv3, 12);
            for (int i = 0; i < dgv3.RowCount - 1; i++)
            {
                foreach (DataGridViewColumn col in dgv3.Columns)
                {
                    if (col.Visible) tb.AddCell(new Phrase("" + dgv3[col.Index, i].Value, new Font(bf, 12)));
                }
            }
            doc.Add(tb);
            // The unit name from the settings is centred under the cover table.
            doc.Add(new Paragraph("\n" + t_setup.Fmdwmc, new Font(bf, 14)) { Alignment = Element.ALIGN_CENTER });
        }
    }
}
