/*
 * Prints a grid of rows as a ruled table, with an optional cover page and a title block.
 * HeadTextSplit splits the heading text into three fields and sets the margins. It also picks the
 * printed columns, works out their widths and the left and right table edges, and swaps in a copy
 * of the grid without hidden rows. ComputeTotalPage and YeMaFanWei both walk the rows page by page
 * against the same height limit. YeMaFanWei cuts the grid down to the rows of the chosen page
 * range and sets the starting page. dgvPrinter_PrintPage then draws one page per call from
 * currentRow, using the column list, widths and edges that HeadTextSplit left in the fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Collections;
using Publics;
using Ediagram;
using System.Data.OleDb;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Web.Script.Serialization;
using Microsoft.Win32;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.HSSF.Util;
using NPOI.POIFS.Storage;
using System.Security.Cryptography;

namespace DataTables
{
    /// <summary>
    /// Page layout is kept in fields that several methods share, so each method depends on the
    /// values left by the one before it.
    /// </summary>
    public class Print_Table:Print_Base
    {
        SolidBrush DrawBrush1 = new SolidBrush(Color.FromArgb(150, 150, 150));  //画刷
        /// <summary>
        /// Names of the printed columns, in print order; they index colWidth at i + 1 and colFont
        /// at i.
        /// </summary>
        List<string> colName;   //打印的列名
        /// <summary>
        /// Element 0 holds the table's left edge and element i + 1 the scaled width of colName[i],
        /// so summing from 0 gives a column's x position.
        /// </summary>
        int[] colWidth;     //列宽
        /// <summary>
        /// Sum of the printed column widths, added to the left edge to give Right.
        /// </summary>
        int bgk = 0;   //保存表格宽度
        /// <summary>
        /// top keeps the top margin, because the title block moves PTop down on each page that has
        /// one.
        /// </summary>
        int Right, top = 0;
        Font[] colFont;
        /// <summary>
        /// Set once the cover page is printed, so the next page call draws the table; cleared when
        /// the job ends.
        /// </summary>
        bool boo = false;
        RowProp rowProp;
        /// <summary>
        /// Record categories read from Dyhfgx; a row whose category contains one of them still gets
        /// its top line in a "横线不绘" column.
        /// </summary>
        string[] hfgx;

        /// <summary>
        /// 切割表题的函数体
        /// </summary>
        public override void HeadTextSplit()
        {
            // 表题为"编号》项目》部位》构件"（或以 ';' 分开）：第三段起都归 lc_gj，缺的段为空
            string[] tps;
            // Appending ";;" keeps three fields even when the heading has no separator: "A》B"
            // gives "A", "B" and ";;", which TrimEnd reduces to "".
            tps = (HeadText + ";;").Split(new[] { ';', '》' }, 3);
            bh = tps[0];
            xm = tps[1];
            lc_gj = tps[2].TrimEnd(';');

            //页边距初始化
            this.PTop = met.ceiling(t_setup.Lb_ymsbj * 3.98, 1);
            // Margins from the settings are multiplied by 3.98 and rounded up by met.ceiling, so a
            // setting of 10 gives 40.
            this.PBottom = met.ceiling(t_setup.Lb_ymxbj * 3.98, 1);
            this.PLeft = met.ceiling(t_setup.Lb_ymzbj * 3.98, 1);
            top = this.PTop;

            this.StrFormat.Alignment = System.Drawing.StringAlignment.Center;
            this.StrFormat.LineAlignment = System.Drawing.StringAlignment.Center;
            // Long cell text is cut with an ellipsis so it does not spill into the next cell.
            this.StrFormat.Trimming = System.Drawing.StringTrimming.EllipsisCharacter;

            if (!t_setup.Dysj) time = "";

            // For input "a,b" this gives two entries; an empty setting gives one empty entry.
            hfgx = t_setup.Dyhfgx.Split(',');

            //转化为打印过程所需类型
            colName = new List<string>();
            // A saved column order is used only when it lists more than 10 names; otherwise the
            // grid's own column order is used.
            if (t_setup.Lb_lmpl != null && t_setup.Lb_lmpl.Count > 10)
            {
                for (int i = 0; i < t_setup.Lb_lmpl.Count; i++)
                {
                    if (dgvPrint.Columns[t_setup.Lb_lmpl[i]].Visible
                        && t_setup.Lb_lmpl[i] != ("拍片申请") && t_setup.Lb_lmpl[i] != ("拍片结果"))
                        colName.Add(t_setup.Lb_lmpl[i]);
                }
            }
            else
            {
                for (int i = 0; i < dgvPrint.ColumnCount; i++)
                {
                    var nm = dgvPrint.Columns[i].Name;
                    if (dgvPrint.Columns[i].Visible
                        && nm != ("拍片申请") && nm != ("拍片结果"))
                        colName.Add(nm);
                }
            }

            //计算列宽和表格总宽度
            colWidth = new int[colName.Count + 1];
            colFont = new Font[colName.Count];
            for (int i = 0; i < colName.Count; i++)
            {
                // Widths are divided by the display scale EssInfo.xtxsbl, so at a scale of 1.25 a
                // 100-pixel column prints 80 wide.
                colWidth[i + 1] = met.ceiling(dgvPrint.Columns[colName[i]].Width / EssInfo.xtxsbl, 1);
                // A column with no inherited font falls back to the grid's default cell font.
                colFont[i] = dgvPrint.Columns[colName[i]].InheritedStyle.Font ?? dgvPrint.DefaultCellStyle.Font;//Mono的列样式不继承表格字体
                bgk += colWidth[i + 1];
            }
            // With centring on, the spare page width is split evenly: a page 800 wide and a table
            // 700 wide give a left edge of 50.
            if (t_setup.Spjz) PLeft = (PWidth - bgk) / 2;

            //计算打印边界,右边界
            Right = bgk + PLeft;
            colWidth[0] = PLeft;

            //打印数据集与表格数据集不一致时,重新生成打印用数据集.
            bool boo = false;
            for (int i = 0; i < dgvPrint.RowCount - 1; i++)
            {
                if (!dgvPrint.Rows[i].Visible)
                {
                    boo = true;
                    break;
                }
            }
            // Hidden rows are removed by copying only the visible rows, their heights and values
            // into a fresh grid, so the page counts later match the rows that print; a Selection
            // range keeps the grid as it is.
            if (boo && dlgPrint.PrinterSettings.PrintRange != PrintRange.Selection)
            {
                DataGridView dd = CopyRows(0, -1);   //空表，列同打印表
                int indxx = 0;
                for (int i = 0; i < dgvPrint.RowCount - 1; i++)
                {
                    if (dgvPrint.Rows[i].Visible)
                    {
                        dd.Rows.Add();
                        dd.Rows[indxx].Height = dgvPrint.Rows[i].Height;
                        for (int j = 0; j < dgvPrint.ColumnCount; j++)
                        {
                            dd.Rows[indxx].Cells[j].Value = dgvPrint.Rows[i].Cells[j].Value;
                        }
                        indxx++;
                    }
                }
                dgvPrint = dd;
            }
        }

        /// <summary>
        /// 计算总页数的函数体
        /// </summary>
        public override void ComputeTotalPage()
        {
            int intCounter = 0;
            int i = 0;

            int row_top;
            while (i < dgvPrint.RowCount - 1)
            {
                // The first page, or every page when Myybt is set, reserves 129 for the title
                // block (85) plus the header row (44); other pages reserve only the 44-high
                // header.
                if (intCounter == 0 || t_setup.Myybt)
                    row_top = PTop + 129;
                else
                    row_top = PTop + 44;

                // Rows taller than 910 are cut to 910 in the grid itself, so the printed row is
                // cut to match.
                if (dgvPrint.Rows[i].Height > 910)
                {
                    dgvPrint.Rows[i].Height = 910;
                }
                int startRow = i;
                // With PTop 40, PHeigh 1169, PBottom 40, a scale of 1 and rows 30 high, the first
                // page starts at 169 and takes 32 rows before 1129 would be passed.
                while (row_top + dgvPrint.Rows[i].Height <= PHeigh - PBottom && i < dgvPrint.RowCount - 1)
                {
                    row_top = row_top + met.ceiling(dgvPrint.Rows[i].Height / EssInfo.xtxsbl, 1);
                    i++;
                }
                // A row that does not fit on an empty page is still counted alone on its page, so
                // the loop always moves on.
                if (i == startRow) i++;
                intCounter += 1;
            }
            totalPage = intCounter;
        }

        /// <summary>
        /// 计算页码范围的函数体(最易出错地方,导致页码和实际打印纸张不一致.是打印报错的主要原因)
        /// </summary>
        public override void YeMaFanWei()
        {
            // Maps each page number to the index of the last row on that page, which the range
            // copy below reads.
            Hashtable ht = new Hashtable();
            int row_top = 0;
            int intPage = 0;
            for (int i = 0; i < dgvPrint.RowCount - 1; i++)
            {
                int k = i;  //本页首行
                if (i == 0 || t_setup.Myybt)
                    row_top = PTop + 132;
                else
                    row_top = PTop + 44;
                // Rows are added until the running height passes the limit, so the loop stops one
                // row past the last row that fits; with the loop's own i++ this makes i - 2 the
                // page's last fitting row.
                while (row_top <= PHeigh - PBottom && i < dgvPrint.RowCount )
                {
                    row_top = row_top + met.ceiling(dgvPrint.Rows[i].Height / EssInfo.xtxsbl, 1);
                    i++;
                }
                //防止无数据打印的页出现；首行已超出页面时本页只放首行
                i = Math.Max(i - 2, k);
                intPage += 1;
                ht.Add(intPage, i);
            }

            // Page range is clamped: start 0 becomes 1, an end past the last page becomes the last
            // page, and a start after the end is pulled back to the end.
            if (staPage == 0) 
                staPage = 1;
            if (endPage > ht.Count)
                endPage = ht.Count;
            if (staPage > endPage)
                staPage = endPage;
            int mrs_front = 0;
            int mrs_after = 0;
            if (staPage > 1)
                mrs_front = (int)ht[staPage - 1] + 1;
            mrs_after = (int)ht[endPage];
            DataGridView dd = CopyRows(0, -1);   //空表，列同打印表

            int ff = 0;
            // Rows mrs_front to mrs_after, both included, are copied with their height, values and
            // the MistyRose background, so printing begins at the first row of staPage.
            for (int i = mrs_front; i < mrs_after + 1; i++)
            {
                dd.Rows.Add();
                dd.Rows[ff].Height = dgvPrint.Rows[i].Height;
                if (dgvPrint.Rows[i].DefaultCellStyle.BackColor == Color.MistyRose)
                {
                    dd.Rows[ff].DefaultCellStyle.BackColor = Color.MistyRose;
                }
                for (int j = 0; j < dgvPrint.ColumnCount; j++)
                {
                    dd.Rows[ff].Cells[j].Value = dgvPrint.Rows[i].Cells[j].Value;
                }
                ff++;
            }
            dgvPrint = dd;
            // dgvPrinter_PrintPage counts pages from here, so the footer shows the real page
            // numbers of the chosen range.
            currentPage = staPage;
        }

        /// <summary>
        /// 当前行某列的值；明细表（Number 各列）没有的列为空
        /// </summary>
        string Zhi(string col)
        {
            // Concatenating with "" turns a null cell value into an empty string.
            return dgvPrint.Columns.Contains(col) ? "" + dgvPrint[col, currentRow].Value : "";
        }

        /// <summary>
        /// 打印标提函数
        /// </summary>
        /// <param name="e"></param>
        void DaYinBiaoTi(PrintPageEventArgs e)
        {
            // Each title block starts from the saved top margin, and its end moves PTop down by 85
            // for the header row.
            PTop = top;
            Font objFont = new Font("隶书", 22, FontStyle.Bold);
            string filename = Application.StartupPath + @"\设置文件\logo.gif";
            // The logo is drawn at 40 by 40 only when the file exists beside the program.
            if (File.Exists(filename)) e.Graphics.DrawImage(new Bitmap(filename), colWidth[0] + 230, PTop + 5,40,40);
            e.Graphics.DrawString(t_setup.Lb_bt, objFont,
                DrawBrush, new Point(colWidth[0] + 400, PTop + 30), StrFormat);
            objFont = new System.Drawing.Font("楷体", 12, FontStyle.Regular);
            // The code text is shown only when the first heading field is longer than one
            // character.
            if (bh.Length > 1)
                e.Graphics.DrawString("项目编码：" + bh, objFont, DrawBrush,
                    new Point(colWidth[0] + 640, PTop + 25), StrFormat);
            if (t_setup.Dygmz && arrStr!=null)
            {
                string strr = t_setup.Kzdj + "\n/" + t_setup.Tqd + " /" + t_setup.Mgcs;
                e.Graphics.DrawString(strr, objFont, DrawBrush,
                    new Point(colWidth[0] + 640, PTop + 45), StrFormat);
            }

            objFont = new Font("楷体", 14, FontStyle.Regular);
            e.Graphics.DrawString("初审医师：" + xm, objFont,
                    DrawBrush, colWidth[0] + 7, PTop + 60);
            e.Graphics.DrawString("初审日期：" + lc_gj, objFont,
                    DrawBrush, colWidth[0] + 377, PTop + 60);
            PTop = PTop + 85;
        }

        /// <summary>
        /// 打印具体数据函数
        /// </summary>
        /// <param name="sende"></param>
        /// <param name="e"></param>
        override public void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            // When a cover is wanted and dgv3 has more than one row, the first page call prints
            // only the cover and asks for another page.
            if (t_setup.Dyfm && dgv3 != null && dgv3.RowCount>1&&!boo)
            {
                DaYinFengMian(e,t_setup);
                boo = true;
                e.HasMorePages = true;
            }
            else
            {
            // Title on page 1, or on every page when Myybt is set; otherwise the table starts at
            // the saved top margin.
            if (currentPage == 1 || t_setup.Myybt) DaYinBiaoTi(e);
            else PTop = top;

            int a = PTop;
            int b = 44;
            int h = 0;
            for (int i = 0; i < colName.Count; i++)
            {
                //绘制表头
                h = h + colWidth[i];
                // h adds up colWidth from element 0, so the first header cell starts at the left
                // edge.
                RectangleF rectTouming = new RectangleF(h, a +2, colWidth[i + 1], b);
                e.Graphics.DrawString(dgvPrint.Columns[colName[i]].HeaderText, colFont[i], DrawBrush, rectTouming,
                StrFormat);
                e.Graphics.DrawLine(p, h, a, h, a + b);
            }
            //绘制表头边框
            e.Graphics.DrawLine(p, Right, a, Right, a + b);
            e.Graphics.DrawLine(p, colWidth[0], a, Right, a);
            a = a + b;
            e.Graphics.DrawLine(p, colWidth[0], a, Right, a);

            // A row is drawn only if its whole scaled height fits above the bottom margin;
            // otherwise it moves to the next page.
            while (a + met.ceiling(dgvPrint.Rows[currentRow].Height / EssInfo.xtxsbl, 1) <= PHeigh - PBottom &&
                currentRow < dgvPrint.RowCount - 1)
            {
                //数据分行设置
                String plxx = Zhi("行高限制");
                // Values longer than 20 characters in "行高限制" are read as XML row settings; shorter
                // values give no settings.
                if (plxx.Length > 20)
                {
                    rowProp = met.XmlDeserializeRowProp(plxx);
                }
                else
                    rowProp = null;

                b = met.ceiling(dgvPrint.Rows[currentRow].Height / EssInfo.xtxsbl, 1);
                if (rowProp != null && rowProp.Color.Length>1)
                {
                    RectangleF ColRect = new RectangleF(this.colWidth[0], a, (Right - this.colWidth[0]), b);
                    e.Graphics.FillRectangle(new SolidBrush( ColorTranslator.FromHtml(rowProp.Color)), ColRect);
                }
                string wzNr = Zhi("文字内容");
                string tpNr = Zhi("图片内容");

                // A merged row ignores the columns and draws one item across the whole table
                // width, but only when the row has no diagram data.
                if (rowProp != null && rowProp.Merge && tpNr.Length < 20) //单元格合并
                {
                    // Text longer than 200 characters is decoded as an image; any failure while
                    // decoding or drawing skips the image.
                    if (wzNr.Length > 200)//对象是图片
                    {
                        try
                        {
                            Image objj = met.StringToImage(wzNr);
                            //如果rtf图片高度大于930,则自动缩小.
                            if (objj.Height > 930)
                            {
                                objj = met.ZoomPicture(objj, 720, 930);
                            }
                            int tpx = 0;
                            if (rowProp.ImageAlign == "") rowProp.ImageAlign = t_setup.Hsx_tpdq;
                            // Text after the first character of the alignment value is passed to
                            // met.TextToInt as a horizontal offset.
                            string tpxx = rowProp.ImageAlign.Length > 1 ? rowProp.ImageAlign.Substring(1) : "";

                            if (rowProp.ImageAlign.Contains("居中"))
                            {
                                // Centred: a table 700 wide and an image 300 wide give an x of 200
                                // plus the offset from the left edge.
                                tpx = ( Right - this.colWidth[0] - objj.Width) / 2 + met.TextToInt(tpxx);
                            }
                            else if (rowProp.ImageAlign.Contains("居左"))
                            {
                                // Left aligned: the offset, or 20 when none is given.
                                tpx = (tpxx != "" ? met.TextToInt(tpxx) : 20);
                            }
                            else if (rowProp.ImageAlign.Contains("居右"))
                            {
                                // Right aligned: the image's right side meets the table's right
                                // edge, shifted by the offset or by -20.
                                tpx = Right - this.colWidth[0] - objj.Width 
                                    + (tpxx != "" ? met.TextToInt(tpxx) : -20);
                            }
                            e.Graphics.DrawImage(objj, this.colWidth[0] + tpx, a+1, objj.Width, objj.Height);
                        }
                        catch { }
                    }
                    else if (wzNr.Length > 0) //对象是文字
                    {
                        //处理文字
                        var objFont = new Font("楷体", rowProp.FontSize, FontStyle.Regular);
                        // Text is roughly centred in the row: a row 40 high with size 12 puts the
                        // text at a + 11.
                        int txtW = a + (b - rowProp.FontSize) / 2-3;
                        var tpx = this.colWidth[0] + 30;
                        if (rowProp.FontAlign == "居中")
                        {
                            // Centred text is placed at the middle of the page width, not of the
                            // table.
                            tpx = PWidth / 2;
                            var xx = new StringFormat();
                            xx.Alignment = StringAlignment.Center;
                            e.Graphics.DrawString(wzNr, objFont, Brushes.Black,
                              tpx, txtW, xx);
                        }
                        else
                            e.Graphics.DrawString(wzNr, objFont, Brushes.Black, 
                              tpx, txtW, StringFormat.GenericDefault);
                    }
                    // A merged row gets only its left border, top and bottom lines here; the right
                    // border is drawn after the branch.
                    e.Graphics.DrawLine(p, this.colWidth[0], a, this.colWidth[0], a + b);
                    //水平分割线
                    e.Graphics.DrawLine(p, this.colWidth[0], a, Right, a);
                    e.Graphics.DrawLine(p, this.colWidth[0], a + b, Right, a + b);
                }
                else   //正常绘制
                {
                    int kk = 0;
                    for (int j = 0; j < colName.Count; j++)
                    {
                        // kk is the x position of column j, the left edge plus every width before
                        // it.
                        kk = kk + this.colWidth[j];

                        if (colName[j]!="记录线")//绘制表内容
                        {
                            string strr = "" + dgvPrint[colName[j], currentRow].Value;
                            if (strr.Length > 0)
                            {
                                RectangleF RowRect1 = new RectangleF(kk, a + 2, colWidth[j + 1], b);
                                // Text in "音乐治疗" longer than 26 characters is drawn in a smaller
                                // 9-point font so that more of it fits in the cell.
                                if (colName[j] == "音乐治疗" && strr.Length > 26)
                                {
                                    e.Graphics.DrawString(strr, new Font("宋体", 9,FontStyle.Regular),
                                           DrawBrush, RowRect1, StrFormat);
                                }
                                else if (colName[j] == "图片内容")
                                {
                                    if (t_setup.Dyzl)
                                    e.Graphics.DrawString(strr, colFont[j], DrawBrush, RowRect1, StrFormat);

                                }
                                else
                                {
                                    e.Graphics.DrawString(strr, colFont[j], DrawBrush, RowRect1, StrFormat);
                                }
                            }
                            // In the "Number2" column, a sketch is drawn over the cell by
                            // Export_Image.HuaJianTu.
                            if (colName[j] == "Number2") Export_Image.HuaJianTu(e.Graphics, dgvPrint, currentRow, kk, a, b, t_setup);  //明细表的简图
                        }
                        else if(tpNr.Length > 20)
                        {
                            //打印图形
                            try
                            {
                                lis = List_diagram.ExRead(tpNr);
                                // The diagram is centred vertically, using the larger of its own
                                // height and the Lb_hg setting.
                                int tw = (met.ceiling(dgvPrint.Rows[currentRow].Height / EssInfo.xtxsbl, 1) - Math.Max(lis.diaHeight, t_setup.Lb_hg)) / 2;
                                // Horizontal offset is half of the column width left after 180.
                                int tw1 = met.ceiling((dgvPrint.Columns["记录线"].Width-180)/2, 1);
                                lis.DiagramPaint(e.Graphics, kk + tw1, a + tw,true);
                            }
                            catch (Exception ew)
                            {
                                // A diagram that fails to load or draw shows its message, and the
                                // page goes on printing.
                                MessageBox.Show(ew.Message);
                            }
                        }

                        //如果配置文件中没有或者复选框1未选中则加横线
                        if (colName[j] != "横线不绘" || lc_gj.Contains("病历") || t_setup.Dyhfgx.Length < 2)
                        {
                            // Every cell gets a top line unless its column is "横线不绘", the third
                            // heading field lacks "病历", and Dyhfgx has at least two characters.
                            e.Graphics.DrawLine(p, kk, a, kk + colWidth[j + 1], a);
                        }
                        else if (Zhi("记录类别") != "")
                        {
                            string strr = Zhi("记录类别");
                            foreach (string var in hfgx)
                            {
                                if (strr.Contains(var)) e.Graphics.DrawLine(p, kk, a, kk + colWidth[j + 1], a);
                            }
                        }
                        
                        //竖直分割线
                        e.Graphics.DrawLine(p, kk, a, kk, a + b);
                    }
                }
                // Right border of the row, drawn for both merged and normal rows.
                e.Graphics.DrawLine(p, Right, a, Right, a + b);
                a = a + b;
                currentRow += 1;
            }
            // Closing line under the last row printed on this page.
            e.Graphics.DrawLine(p, colWidth[0], a, Right, a);

            Font objFontJAT = new Font("隶书", 12, FontStyle.Regular);
            // A '_' after the first character splits the footer into two texts, drawn at 25 and
            // 210 from the left edge.
            if (t_setup.Lb_yj.IndexOf('_') > 0)
            {
                string[] bbb = t_setup.Lb_yj.Split('_');
                e.Graphics.DrawString(bbb[0], objFontJAT, DrawBrush, colWidth[0] + 25,
                       PHeigh - PBottom + 5);
                e.Graphics.DrawString(bbb[1], objFontJAT, DrawBrush,
                colWidth[0] + 210, PHeigh - PBottom + 5);
            }
            else
            {
                e.Graphics.DrawString(t_setup.Lb_yj, objFontJAT, DrawBrush,
                   colWidth[0] + 25, PHeigh - PBottom + 5);
            }     

            // Page text sits further right (180 rather than 90 past the page centre) when no time
            // is printed.
            e.Graphics.DrawString("第" + currentPage + "页/共" + totalPage + "页  " + time, objFontJAT, DrawBrush,
                  e.PageBounds.Width / 2 + (time == "" ? 180 : 90), PHeigh - PBottom + 5);

            // More pages are asked for only while rows remain before the grid's last row.
            if (currentPage <= totalPage && currentRow < dgvPrint.RowCount - 1)
            {
                currentPage += 1;
                e.HasMorePages = true;
            }
            else
            {
                // At the end of the job, Right and the left edge are reset when moveTop is set,
                // and the cover flag is cleared so the next job prints the cover again.
                dayinjiyingbianju(t_setup.Spjz ? (PWidth - bgk) / 2 : 0);
                top = PTop;
                if (moveTop > 0)
                {
                    Right = bgk + PLeft;
                    colWidth[0] = PLeft;
                }
                boo = false;
                e.HasMorePages = false;
                // When the form has the counter box and dayin is above 1, the lock box is checked
                // and the count in the box goes up by one after each finished job.
                if (textBox_ydy != null && dayin > 1)
                {
                    checkBox_lock.Checked = true;
                    textBox_ydy.Text = "" + (met.TextToInt(textBox_ydy.Text) + 1);
                }
            }
            }
        }
    }
}
