/*
 * Prints cards from the rows of a DataGridView, ten per page in two columns of five, using print
 * state held in Print_Base (currentRow, currentPage, totalPage, margins). YeMaFanWei and
 * XuanDingFanWei can first swap dgvPrint for a new grid holding only a page range or a selected
 * span, with columns built by DetailTable from the same setup. HeadTextSplit must run before
 * drawing, since it fills the header text and barcode prefix and sets margins and string format.
 * dgvPrint_PrintPage then draws each card and a footer, and resets the counters after the last
 * row. XiangMu is a serializable holder for a name, a setup list and a list of LouCeng.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Drawing.Printing;
using System.Windows.Forms;
using Publics;

namespace DataTables
{
    [Serializable]
    public class XiangMu
    {
        public string name;
        public ArrayList setup;
        public List<LouCeng> lisLouCeng;

        /// <summary>
        /// Both collections are created here, so a new XiangMu starts with empty, non-null lists.
        /// </summary>
        public XiangMu()
        {
            setup = new ArrayList();
            lisLouCeng = new List<LouCeng>();
        }
    }

    public class Print_Card2 : Print_Base
    {
        /// <summary>
        /// Setup handed to DetailTable when rebuilding grids, and read while drawing for PointMove,
        /// DiagramText and the footer text.
        /// </summary>
        public TableSetup t_setup;
        private Methods met;
        /// <summary>
        /// Thin blue pen shared by every card's border and divider line.
        /// </summary>
        private Pen p;
        /// <summary>
        /// First HeadText field; put in front of the zero-padded card number to form the Code39
        /// barcode text.
        /// </summary>
        private string bh;
        /// <summary>
        /// Second and third HeadText fields joined by a space; drawn centred at the top of every
        /// card.
        /// </summary>
        private string xm_lc_gj;

        public Print_Card2()
        {
            met = new Methods();
            p = new Pen(Brushes.Blue, 0.5F);
            bh = "";
            xm_lc_gj = "";
        }

        //页面范围
        public override void YeMaFanWei()
        {
            //页面号
            if (staPage == 0) staPage = 1;
            // Clamps the range: staPage 0 becomes 1, endPage 5 with 3 pages becomes 3, and staPage
            // 4 with endPage 3 becomes 3.
            if (endPage > totalPage) endPage = totalPage;
            if (staPage > endPage) staPage = endPage;

            int num_start = (staPage - 1)*10;//页面起始行
            // Page p covers rows (p-1)*10 to p*10-1, capped at RowCount-2, the last row before the
            // grid's trailing new row. Example: pages 2 to 3 on a 25-row grid copy rows 10 to 23.
            int num_end = Math.Min(endPage * 10 - 1, dgvPrint.RowCount - 2);//页面结束行
            DataGridView dgv_temp = new DataGridView();

            //new datatables
            DetailTable dt_new = new DetailTable();
            dt_new.t_setup = t_setup;
            // Cells are copied below by column index j, so this grid needs at least as many
            // columns as dgvPrint.
            dt_new.NewTable(dgv_temp, 16);
            
            //new rows
            int n = 0;
            for (int i = num_start; i < num_end + 1; i++)
            {
                // n counts rows in the new grid, apart from the source index i.
                dgv_temp.Rows.Add();
                dgv_temp.Rows[n].Height = dgvPrint.Rows[i].Height;
                for (int j = 0; j < dgvPrint.ColumnCount; j++)
                {
                    dgv_temp.Rows[n].Cells[j].Value = dgvPrint.Rows[i].Cells[j].Value;
                }
                n++;
            }
            // From here on the copy is what gets counted and printed; currentPage starts at
            // staPage so the footer numbers keep the chosen pages.
            dgvPrint = dgv_temp;
            currentPage = staPage;
        }
        
        //选定范围
        public override void XuanDingFanWei()
        {
            // With no selected rows the grid is left unchanged and everything is printed.
            if (dgvPrint.SelectedRows.Count > 0)
            {
                DataGridView dgv_temp = new DataGridView();

                //new datatables
                DetailTable dt_new = new DetailTable();
                dt_new.t_setup = t_setup;
                dt_new.NewTable(dgv_temp, 16);

                //new rows
                List<int> lis_rowIndex = new List<int>();
                foreach (DataGridViewRow dgvr in dgvPrint.SelectedRows)
                {
                    lis_rowIndex.Add(dgvr.Index);
                }
                lis_rowIndex.Sort();

                int n = 0;
                // Copies the whole span from the lowest to the highest selected index, so
                // unselected rows in between are included: selecting rows 2 and 5 copies 2, 3, 4
                // and 5.
                for (int i = lis_rowIndex[0]; i <= lis_rowIndex[lis_rowIndex.Count - 1]; i++)
                {
                    dgv_temp.Rows.Add();
                    dgv_temp.Rows[n].Height = dgvPrint.Rows[i].Height;
                    for (int j = 0; j < dgvPrint.ColumnCount; j++)
                    {
                        dgv_temp.Rows[n].Cells[j].Value = dgvPrint.Rows[i].Cells[j].Value;
                    }
                    n++;
                }
                dgvPrint = dgv_temp;
            }
        }

        public override void HeadTextSplit()
        {
            // HeadText needs at least three ';'-separated fields, or the index reads throw.
            // Example: "A;B;C" gives bh "A" and header "B C".
            string[] str_headText = HeadText.Split(';');
            bh = str_headText[0];
            xm_lc_gj = str_headText[1] + " " + str_headText[2];

            //页边距
            PLeft = 30;
            PTop = 30;
            PBottom = 60;
            // StrFormat is used only for the remark box: centred both ways, with an ellipsis where
            // the text overflows.
            StrFormat.Alignment = StringAlignment.Center;
            StrFormat.LineAlignment = StringAlignment.Center;
            StrFormat.Trimming = StringTrimming.EllipsisCharacter;
        }

        //计算总页数
        public override void ComputeTotalPage()
        {
            // Ten cards per page, rounded up; RowCount - 1 leaves out the grid's trailing new row.
            // Example: 23 rows gives 22 / 10 = 2.2, rounded up to 3 pages; 21 rows gives 2.0,
            // which stays 2.
            totalPage = (int)Math.Ceiling((dgvPrint.RowCount - 1) / 10D);
        }
        
        //自定义打印页面
        public override void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            Font font_bBh;
            int fontWidth;
            string str_bh = "";
            RectangleF rectf_bBh;
            Font font_gj = new Font("宋体", 14, FontStyle.Bold);
            int n_row = 0;
            int n_left, n_top;
            SizeF sizeF = e.Graphics.MeasureString(xm_lc_gj, font_gj);
            // Half the header width, measured once per page because the text is the same on every
            // card; subtracting it from x + 175 centres it on the 350-wide card.
            int f_width = (int)sizeF.Width / 2;

            // Stops after ten slots or at the end of the grid; currentRow carries over between
            // calls, so the next page resumes where this one stopped.
            while (n_row < 10 && currentRow < dgvPrint.RowCount)
            {
                //坐标定位
                n_top = n_row / 2;
                // Slot to grid position: slot 7 gives row 3, column 1, so x = PLeft + 400 and y =
                // PTop + 660.
                n_left = n_row % 2;
                
                // A row with an empty col_bh still uses a slot and leaves a blank spot on the
                // page.
                if (dgvPrint["col_bh", currentRow].Value != null && dgvPrint["col_bh", currentRow].Value.ToString() != "")
                {
                    //布号
                    string bh_row = dgvPrint["col_bh", currentRow].Value.ToString();
                    int x = PLeft + 400 * n_left;
                    int y = PTop + 220 * n_top;

                    //边框
                    e.Graphics.DrawRectangle(p, x, y, 350, 180);
                    // Divider 120 below the top splits the text area from the remark and barcode
                    // strip.
                    e.Graphics.DrawLine(p, x + 10, y + 120, x + 340, y + 120);
                    
                    //项目
                    e.Graphics.DrawString(xm_lc_gj, font_gj, DrawBrush, x + 175 - f_width, y + 15);

                    //布号
                    sizeF = e.Graphics.MeasureString("第" + bh_row + "号", font_gj);
                    int bh_width = (int)sizeF.Width / 2;
                    // Card number centred on x + 35, from its measured half width.
                    e.Graphics.DrawString("第" + bh_row + "号", font_gj, DrawBrush, x + 35 - bh_width, y + 40);

                    //花型名称
                    int px = met.PointMove((string)dgvPrint["col_mch", currentRow].Value, dgvPrint.Rows[currentRow].Height, t_setup.Lb_hg);
                    met.DrawLines(e.Graphics, new Pen(Color.Black, 2), x + 65, y + 50 + px, Convert.ToString(dgvPrint["col_ps", currentRow].Value), 1.2F);
                    met.DiagramText(e.Graphics, x + 68, y + 50 + px,
                         (string)dgvPrint["col_jcl", currentRow].Value, (string)dgvPrint["col_zsl", currentRow].Value,
                         (string)dgvPrint["col_gy", currentRow].Value, t_setup.Lb_jtcdqz, t_setup.Lb_cddwxs,
                         1.2F, "宋体", 1, 1.2F);

                    //米数单位
                    e.Graphics.DrawString("米 /", new Font("宋体", 9, FontStyle.Regular), DrawBrush, x + 280, y + 50);

                    //米数
                    e.Graphics.DrawString(Convert.ToString(dgvPrint["col_ms", currentRow].Value), new Font("Arial", 14, FontStyle.Regular), DrawBrush, x + 285, y + 65);
                    
                    //内部条码
                    str_bh = Convert.ToString(dgvPrint["col_nbtm", currentRow].Value);
                    sizeF = e.Graphics.MeasureString(str_bh, font_gj);
                    // Half the measured width centres the internal code on x + 35.
                    fontWidth = (int)sizeF.Width / 2;
                    e.Graphics.DrawString(str_bh, new Font("Arial", 14, FontStyle.Regular), DrawBrush, x + 35 - fontWidth, y + 65);

                    //客户条码
                    str_bh = Convert.ToString(dgvPrint["col_ktm", currentRow].Value) + "码";
                    sizeF = e.Graphics.MeasureString(str_bh, font_gj);
                    fontWidth = (int)sizeF.Width / 2;
                    // The customer code with "码" appended is centred on x + 40, one line lower.
                    e.Graphics.DrawString(str_bh, new Font("Arial", 14, FontStyle.Regular), DrawBrush, x + 40 - fontWidth, y + 90);
                    
                    //备注
                    if (dgvPrint["bz", currentRow].Value != null)
                    {
                        str_bh = dgvPrint["bz", currentRow].Value.ToString();
                        font_bBh = dgvPrint["bz", currentRow].InheritedStyle.Font;
                        rectf_bBh = new RectangleF(x + 10, y + 125, 80, 60);
                        // Remarks longer than 26 characters use 9-point 宋体; shorter ones keep the
                        // cell's inherited font. Both are clipped to the 80 by 60 box.
                        if (str_bh.Length > 26)
                            e.Graphics.DrawString(str_bh, new Font("宋体", 9, FontStyle.Regular), DrawBrush, rectf_bBh, StrFormat);
                        else
                            e.Graphics.DrawString(str_bh, font_bBh, DrawBrush, rectf_bBh, StrFormat);
                    }

                    //条码
                    met.DrawCode39(e.Graphics, bh + bh_row.PadLeft(4, '0'), x + 90, y + 125, 30);
                }
                // Slot and row advance together, even for skipped rows.
                n_row++;
                currentRow++;
            }
            // Incremented before the footer, which is why the footer shows currentPage - 1.
            currentPage++;
            //页脚
            Font font_sg = new Font("宋体", 12, FontStyle.Regular);
            // An '_' after the first character splits the footer into two texts at PLeft + 25 and
            // PLeft + 230, of which only the first two parts are drawn. A leading '_' or none
            // prints the whole string.
            if (t_setup.Lb_yj.IndexOf('_') > 0)
            {
                string[] str_yj = t_setup.Lb_yj.Split('_');
                e.Graphics.DrawString(str_yj[0], font_sg, DrawBrush, PLeft + 25, PHeigh - PBottom + 5);
                e.Graphics.DrawString(str_yj[1], font_sg, DrawBrush, PLeft + 230, PHeigh - PBottom + 5);
            }
            else
            {
                e.Graphics.DrawString(t_setup.Lb_yj, font_sg, DrawBrush, PLeft + 25, PHeigh - PBottom + 5);
            }
            e.Graphics.DrawString("第 " + (currentPage - 1) + " 页 / 共 " + totalPage + " 页，" + time, font_sg, DrawBrush, e.PageBounds.Width / 2 + 90, PHeigh - PBottom + 5);
         
            // RowCount - 1 leaves out the trailing new row: with 21 rows, printing stops once
            // currentRow reaches 20.
            if (currentRow < dgvPrint.RowCount - 1)
            {
                e.HasMorePages = true;
            }
            else
            {
                // Counters and top margin are reset so the next print or preview run starts again
                // from the first row.
                PTop = 30;
                currentRow = 0;
                currentPage = 1;
                e.HasMorePages = false;
            }
        }
    }
}
