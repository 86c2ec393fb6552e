/*
 * Builds Excel 97-2003 (.xls) workbooks with NPOI from DataTables and DataGridViews: detail lists
 * with drawn diagram pictures, a machine cutting list, template tables, plain tables and an
 * optional cover sheet. The outer export methods create or reuse the shared HSSFWorkbook in the
 * book field, write document properties with setFileBase and build the shared cell styles with
 * setCellStyle. setCellStyle reads xiankuan for the border weight, so xiankuan has to be set
 * before it runs. Each table becomes one sheet with the same layout: a merged title in row 0, a
 * project or date line in row 1, the header in row 2 repeated on every printed page, and data from
 * row 3. Print setup comes from dayinshezhi or dayinshezhi_fengmian, pictures enter the workbook
 * through LoadImage, and date-like text is written through setValue. The outer methods save the
 * book and open its folder, while the inner table methods receive an empty file name when they
 * only add a sheet to a book that is still being assembled.
 */
using System;
using System.IO;
using System.Linq;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using System.Text.RegularExpressions;
using System.Collections.Generic;

using Publics;

using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.HPSF;
using Ediagram;

using HorizontalAlignment = NPOI.SS.UserModel.HorizontalAlignment;
using BorderStyle = NPOI.SS.UserModel.BorderStyle;

namespace DataTables
{
    /// <summary>
    /// Holds one workbook at a time in book, plus the style fields built for it. The sheet-building
    /// methods read those fields, so an instance serves one export at a time. A helper called with
    /// an empty file name adds its sheet to whatever book currently holds.
    /// </summary>
    public class ExcelHelp
    {
        /// <summary>
        /// Settings read while building sheets: Lb_bt becomes the title of every detail sheet, and
        /// Lb_yj and Dysj fill the printed footer. gangjinmingxibiao reads Lb_bt without a null
        /// check, so this must be assigned before that call; the page setup accepts null.
        /// </summary>
        public TableSetup t_setup;

        /// <summary>
        /// Helper used here to round column widths, decode a long string into an image and encode a
        /// bitmap as Base64 text.
        /// </summary>
        MingXiBiao met;
        /// <summary>
        /// Workbook shared by the methods. MoBanBiao and DataTableToExcel work on their own book
        /// parameter instead, and several exports replace this field with a new workbook at their
        /// start.
        /// </summary>
        protected HSSFWorkbook book;
        /// <summary>
        /// A style belongs to the workbook that created it, so setCellStyle must run on the current
        /// book before any of these fields is given to its cells. Every setCellStyle call replaces
        /// all of them with new objects.
        /// </summary>
        ICellStyle headrow, stylehead, style10, style12, gjfhStyle, dateStyle, xmmcStyle, gjjtStyle, bzStyle, xmgjStyle, rightStyle, numStyle;
        /// <summary>
        /// Border weight read by duiqi_biankuang: 1 gives hair borders and any other value gives
        /// thin ones. It starts at 1, and the two detail-list exports set it to 2, where it stays
        /// for the rest of this instance's life.
        /// </summary>
        int xiankuan;
        /// <summary>
        /// Starts with hair borders and creates the helper used for widths and pictures.
        /// </summary>
        public ExcelHelp()
        {
            xiankuan = 1;
            met = new MingXiBiao();
        }

        //---------明细表  Excel-----------------
        /// <summary>
        /// 将钢筋Table1 导出为Excel
        /// </summary>
        /// <param name="list_table"></param>
        /// <param name="list_colName">从数据库读出的找表头的名称</param>
        /// <param name="list_colHead">表格头行的名称</param>
        /// <param name="list_colWidth">表格列宽</param>
        /// <param name="arrL">封面信息列表：[0]=表格DataGridView</param>
        /// <returns></returns>
        public void gangjinmingxibiao(List<DataTable> list_table, List<string> list_fileName, List<string> list_colName, List<string> list_colHead, List<int> list_colWidth, ArrayList arrL = null)
        {
            // Writes one sheet per DataTable into a new workbook, then optionally adds a cover or
            // a note sheet, and saves under the startup folder. list_colName, list_colHead and
            // list_colWidth describe the same columns by position, so list_colName needs at least
            // as many entries as list_colHead. When EssInfo.xtxsbl is above 1, each width is
            // rescaled with met.ceiling, and the caller's list is changed in place.
            if (EssInfo.xtxsbl > 1) //区域系数不是1时，列宽要转换为xtxsbl为1时的列宽
            {
                for (int col = 0; col < list_colWidth.Count; col++)
                {
                    list_colWidth[col] = met.ceiling(list_colWidth[col] / EssInfo.xtxsbl, 1);
                }
            }

            // Thin borders for this export; it has to be set before setCellStyle below so that
            // duiqi_biankuang sees it.
            xiankuan = 2;

            // A fresh workbook per call, so the loop index t_num equals the index of the sheet it
            // creates, which SetRepeatingRowsAndColumns relies on.
            book = new HSSFWorkbook();
            setFileBase(book);
            setCellStyle(book);

            List_diagram mTuKuai;
            // Declared outside the loop because the save path after the loop uses the project and
            // type of the last table.
            string diameter = "";
            string shape = "";
            string tituS = "";

            string[] s;
            //sheet名称不能重复
            for (int t_num = 0; t_num < list_table.Count; t_num++)
            {
                string fileName = list_fileName[t_num];
                // Each name is split on backslashes: "P\T\F1\A" gives project P, type T and sheet
                // name "F1A". A name with fewer than three parts makes s[1] or s[2] throw.
                s = fileName.Split('\\');
                diameter = s[0];
                shape = s[1];

                //表名
                tituS = s[2] + (s.Length > 3 ? s[3] : "");
                ISheet sheet = book.CreateSheet(tituS);
                //设置打印选项
                sheet = dayinshezhi(sheet);

                //标题
                IRow head0 = sheet.CreateRow(0);
                // Row heights are in twentieths of a point, so 20 * 30 = 600 gives a 30-point row.
                head0.Height = 20 * 30;
                ICell hCell0 = head0.CreateCell(0);
                hCell0.SetCellValue(t_setup.Lb_bt);
                // The title is merged from column 0 to the last column named in list_colName.
                sheet.AddMergedRegion(new CellRangeAddress(0, 0, 0, list_colName.Count - 1));
                hCell0.CellStyle = headrow;

                //工程名称...
                IRow head1 = sheet.CreateRow(1);
                head1.Height = 20 * 30;
                ICell hCell11 = head1.CreateCell(0);
                hCell11.SetCellValue("工程名称：" + diameter + "工程");
                // Row 1 holds two merged blocks: the project name over columns 0-3, and the type
                // and sheet name from column 4 to the last column.
                sheet.AddMergedRegion(new CellRangeAddress(1, 1, 0, 3));
                hCell11.CellStyle = xmmcStyle;

                ICell hCell14 = head1.CreateCell(4);
                hCell14.SetCellValue("构件类型：" + shape + "  |  楼层：" + tituS);
                sheet.AddMergedRegion(new CellRangeAddress(1, 1, 4, list_colName.Count - 1));
                hCell14.CellStyle = xmmcStyle;

                //表头
                IRow head2 = sheet.CreateRow(2);
                // 22 * 30 = 660 twentieths, a 33-point header row.
                head2.Height = 22 * 30;
                for (int j = 0; j < list_colHead.Count; j++)
                {
                    ICell hCell = head2.CreateCell(j);
                    hCell.SetCellValue(list_colHead[j]);
                    hCell.CellStyle = stylehead;
                    // stylehead is one shared style object, so this turns on wrapping for every
                    // cell that uses it, including the merged note rows further down.
                    hCell.CellStyle.WrapText = true;
                }

                //每页打印时输出表头
                book.SetRepeatingRowsAndColumns(t_num, -1, -1, 2, 2);

                // Data starts right below the title, project line and header rows 0-2.
                int mingxi_idx = 3;
                DataTable dt = list_table[t_num];

                //明细
                IDrawing patriarch = sheet.CreateDrawingPatriarch();
                foreach (DataRow row in dt.Rows)
                {
                    IRow rowI = sheet.CreateRow(mingxi_idx);
                    // An mtExData value longer than 20 characters is read as serialized row
                    // properties. Shorter or empty values leave mrp null, and the row is handled
                    // as an ordinary one.
                    string rowS = row["mtExData"] + "";
                    string anchor = row["anchor"] + "";
                    RowProp mrp = null;
                    if (rowS.Length > 20) //自定义行属性
                    {
                        E_dgv t_dgv = new E_dgv();
                        mrp = t_dgv.XmlDeserializeRowProp(rowS);
                    }

                    // A row becomes one merged line across all columns only when it has no diagram
                    // text (anchor shorter than 20) and its properties ask for merging. The line's
                    // picture or text then replaces the normal cells.
                    if (anchor.Length < 20 && mrp != null && mrp.Merge)//自定义合并行
                    {
                        ICell cell0 = rowI.CreateCell(0);

                        string bz = row["bmp"] + "";
                        // bmp text longer than 200 characters is decoded into a picture. Text of
                        // two to 200 characters shows the mpic column as plain text instead, and
                        // anything shorter leaves the merged line empty.
                        if (bz.Length > 200) //将备注字符转换为图片
                        {
                            // If decoding or inserting fails, a message names the data row counted
                            // from 1 (mingxi_idx 3 minus 2) and the export continues without the
                            // picture.
                            try
                            {
                                Image this_pic = met.StringToImage(bz);
                                // Picture height in pixels times 15.5 twentieths: a 40-pixel image
                                // gives 620, a 31-point row.
                                rowI.Height = (short)(this_pic.Height * 15.5);

                                patriarch = sheet.CreateDrawingPatriarch();
                                int imageIndex = LoadImage(this_pic, book);
                                // Offsets (50, 2) move the top-left corner slightly into column 0.
                                // The picture ends where column list_colHead.Count and the next
                                // row begin, so it covers every header column of this row.
                                HSSFClientAnchor anchor1 = new HSSFClientAnchor(50, 2, 0, 0, 0, mingxi_idx, list_colHead.Count, mingxi_idx + 1);
                                HSSFPicture pic = (HSSFPicture)patriarch.CreatePicture(anchor1, imageIndex);
                            }
                            catch (Exception b) { MessageBox.Show("转换图片：\r\n" + (mingxi_idx - 2) + "出错：\r\n" + b.Message, "出错信息"); }
                        }
                        else if (bz.Length > 1)
                        {
                            rowI.Height = 22 * 30;
                            cell0.SetCellValue(row["mpic"] + "");
                        }

                        // The last cell is created with the bordered header style so the right
                        // edge of the merged line gets a border. Cells between the first and last
                        // are not created.
                        ICell n0 = rowI.CreateCell(list_colName.Count - 1);
                        n0.CellStyle = stylehead;

                        sheet.AddMergedRegion(new CellRangeAddress(mingxi_idx, mingxi_idx, 0, list_colName.Count - 1));

                        cell0.CellStyle = stylehead;
                        mingxi_idx++;
                        // continue skips the column loop, so a merged line holds only its merged
                        // content.
                        continue;
                    }
                    for (int j = 0; j < list_colHead.Count; j++)
                    {
                        ICell cell = rowI.CreateCell(j);
                        // The Shape column receives a drawn picture instead of text; every other
                        // column is copied as text, looked up by column name.
                        if (list_colName[j] == "Shape")
                        {
                            // The 45-pixel default also applies when the row has no diagram, so
                            // every row that has a Shape column is at least that tall.
                            int ThisPictureHeight = 45;//代码内定图片默认高度
                            cell.CellStyle = gjjtStyle;
                            // Only anchor text longer than 50 characters is read as a diagram;
                            // anything shorter leaves an empty bordered cell.
                            if (anchor.Length > 50)
                            {
                                mTuKuai = List_diagram.ExRead(anchor);

                                //------处理行高
                                string s1 = row["mark"] + "";
                                int num = s1.Split('\n').Length * 20;
                                // Height is the largest of the diagram's own height, 20 pixels per
                                // line of the mark text, and 45. For example, a 3-line mark (60)
                                // with a 40-pixel diagram gives 60.
                                ThisPictureHeight = Math.Max(mTuKuai.diaHeight > num ? mTuKuai.diaHeight : num, ThisPictureHeight);

                                // The bitmap is always 182 pixels wide; the anchor below stretches
                                // it over the cell whatever the column width is.
                                Image idrawing = new Bitmap(182, ThisPictureHeight);
                                Graphics G = System.Drawing.Graphics.FromImage(idrawing);
                                G.Clear(Color.White);
                                // The vertical offset centres the diagram: with the numbers above,
                                // (60 - 40) / 2 = 10 pixels from the top.
                                int h = (ThisPictureHeight - mTuKuai.diaHeight) / 2;
                                mTuKuai.DiagramPaint(G, 0, h, true);

                                Bitmap pic = new Bitmap(idrawing);
                                // White pixels become transparent in the PNG that LoadImage
                                // stores, so only the drawn lines cover the cell.
                                pic.MakeTransparent(Color.White);
                                int imageIndex = LoadImage((Image)pic, book);
                                // No offsets, from column j to j + 1 and from this row to the
                                // next, so the picture fills exactly this cell.
                                HSSFClientAnchor anchor1 = new HSSFClientAnchor(0, 0, 0, 0, j, mingxi_idx, j + 1, mingxi_idx + 1);
                                patriarch.CreatePicture(anchor1, imageIndex);
                            }
                            // Converts pixels to points (1.33 px per point) and then to
                            // twentieths: 60 px gives 60 / 1.33 * 20 ≈ 902. A picture of the
                            // default 45 px gives 676.
                            rowI.Height = (short)((ThisPictureHeight) / 1.33 * 20);
                        }
                        else
                        {
                            string ttt = "";
                            // A name missing from the DataTable throws inside the try and leaves
                            // the cell empty instead of stopping the export.
                            try { ttt = row[list_colName[j]] + ""; }
                            catch { }
                            cell.SetCellValue(ttt);
                            // gjbh gets the Courier New style, mark the 10-point note style, the
                            // date columns go through setValue, and all others get the 12-point
                            // style.
                            if (list_colName[j] == "gjbh")
                            {
                                cell.CellStyle = gjfhStyle;
                            }
                            else if (list_colName[j] == "mark")
                            {
                                cell.CellStyle = bzStyle;
                            }
                            else if (list_colName[j] == "DateT" || list_colName[j] == "Date")
                            {
                                // A date that does not parse is written as its text.
                                setValue("System.DateTime", ttt, style12, dateStyle, cell);
                            }
                            else
                                cell.CellStyle = style12;

                            // Sets wrapping on whichever shared style was just assigned, so every
                            // cell sharing that style wraps.
                            cell.CellStyle.WrapText = true;
                        }
                    }
                    mingxi_idx++;
                }

                // Column widths are in 1/256 of a character: a width of 100 times 34 gives 3400,
                // about 13 characters. Only as many columns as list_colWidth has entries are
                // sized.
                for (int i = 0; i < list_colWidth.Count; i++)
                {
                    sheet.SetColumnWidth(i, list_colWidth[i] * 34);
                }

            }
            //以下用来生成封面---------------------

            //--保存文件-- 
            string filePath = System.Windows.Forms.Application.StartupPath + @"\gjxl\" + diameter + @"\" + shape;
            // Without arrL only the detail sheets are written. The path so far is
            // StartupPath\gjxl\project\type, taken from the last table's name.
            if (arrL != null)
            {
                // More than eight entries mean cover data, read by daochufengmian as [0] main
                // picture, [1] logo, [2] summary grid, [3] project name, [4] and [5] date lines,
                // [6] explanation, [7] note, [8] extra note lines and [9] signature. The cover is
                // added after the detail sheets.
                if (arrL.Count > 8) //创建封面
                {
                    ISheet sheet = book.CreateSheet("封面");
                    //设置打印选项
                    sheet = dayinshezhi_fengmian(sheet);
                    daochufengmian(book, sheet, arrL);
                    filePath += @"\" + "封面-" + tituS;
                }
                else //直接在原sheet后添加文字说明
                {
                    // Otherwise arrL holds a grid, a title and a note. DataGridViewToExcel adds
                    // them as a landscape sheet named "说 明" to this same book: book is not null,
                    // and the empty file name stops it from saving. It rebuilds the style fields,
                    // which leaves cells styled earlier unchanged.
                    DataGridView dgv = (DataGridView)arrL[0];
                    string biaoti = (string)arrL[1];
                    string beizhu = (string)arrL[2];
                    DataGridViewToExcel("", dgv, biaoti, "日期：" + DateTime.Now.ToString("yyyy年MM月dd日"), beizhu, "说 明", "", true);
                }
            }

            // With last name "P\T\F1" and no cover, the file is
            // StartupPath\gjxl\P\T-yyyyMMddHHmmss.xls. With a cover it is
            // StartupPath\gjxl\P\T\封面-F1-yyyyMMddHHmmss.xls.
            filePath += "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xls";
            // Creates every missing folder in the path up to the last backslash; with a cover this
            // includes the type folder.
            Directory.CreateDirectory(filePath.Substring(0, filePath.LastIndexOf('\\')));
            using (FileStream fs = System.IO.File.OpenWrite(filePath))
            {
                book.Write(fs);
            }

            // Opens the folder that holds the saved file.
            OpenFolder(filePath);
        }

        /// <summary>
        /// 导出钢筋明细表封面
        /// </summary>
        /// <param name="book"></param>
        /// <param name="sheet"></param>
        /// <param name="arrL"></param>
        /// <returns></returns>
        private ISheet daochufengmian(HSSFWorkbook book, ISheet sheet, ArrayList arrL)
        {
            // Lays out the cover at fixed rows. Row 1 holds the project name with the logo in the
            // last column, row 3 the main picture, rows 5 and 6 two date lines, and row 8 the
            // explanation. The summary grid's header goes in row 9 and its rows start at 10,
            // followed by the notes and the signature. Column count and widths come from the grid,
            // so the grid decides how wide the cover is.
            DataGridView dgvSum = (DataGridView)arrL[2];

            IRow row1 = sheet.CreateRow(9);
            row1.Height = 25 * 20;
            for (int j = 0; j < dgvSum.ColumnCount; j++)
            {
                ICell cell = row1.CreateCell(j);
                cell.SetCellValue(dgvSum.Columns[j].HeaderText);
                cell.CellStyle = gjfhStyle;

                // Grid pixel widths times 33 give widths in 1/256 of a character; the last column
                // is overridden further down for the logo.
                sheet.SetColumnWidth(j, dgvSum.Columns[j].Width * 33);
            }

            for (int i = 0; i < dgvSum.RowCount; i++)
            {
                // Grid row i goes to sheet row i + 10, directly under the header in row 9.
                IRow rowI = sheet.CreateRow(i + 10);
                rowI.Height = 25 * 20;
                for (int j = 0; j < dgvSum.ColumnCount; j++)
                {
                    ICell cell = rowI.CreateCell(j);
                    string dgvstr = dgvSum[j, i].Value + "";
                    // Text containing digits/digits/digits (for example "2026/3/12") is written as a
                    // date rather than as plain text.
                    if (Regex.IsMatch(dgvstr, @"\d+\/\d+\/\d+"))
                        setValue("System.DateTime", dgvstr, style12, dateStyle, cell);
                    else
                    {
                        cell.SetCellValue(dgvstr);
                        cell.CellStyle = style12;
                    }
                }
            }

            // Rows are created out of order, but each index is used only once, since the note and
            // signature rows fall below the grid.
            IRow head1 = sheet.CreateRow(1);
            // 60 * 20 = 1200 twentieths, a 60-point row.
            head1.Height = 60 * 20;
            ICell hCell11 = head1.CreateCell(0);
            hCell11.SetCellValue("工程名称：" + arrL[3]);
            sheet.AddMergedRegion(new CellRangeAddress(1, 1, 0, 3));
            hCell11.CellStyle = xmmcStyle;

            //scale logo
            sheet.SetColumnWidth(dgvSum.ColumnCount - 1, 2886);
            IDrawing patriarch = sheet.CreateDrawingPatriarch();
            int imageIndex = LoadImage((Bitmap)arrL[1], book);
            // The logo fills the last column of row 1 only, since the anchor ends where column
            // ColumnCount and row 2 begin.
            HSSFClientAnchor anchor = new HSSFClientAnchor(0, 0, 0, 0, dgvSum.ColumnCount - 1, 1, dgvSum.ColumnCount, 2);
            HSSFPicture pic = (HSSFPicture)patriarch.CreatePicture(anchor, imageIndex);

            //scale
            IRow head0 = sheet.CreateRow(3);
            head0.Height = 70 * 20;
            IDrawing patriarch0 = sheet.CreateDrawingPatriarch();
            int imageIndex0 = LoadImage((Bitmap)arrL[0], book);
            // The main picture spans row 3 from column 2 and ends where the last column begins, so
            // it does not cover the last column.
            HSSFClientAnchor anchor0 = new HSSFClientAnchor(0, 0, 0, 0, 2, 3, dgvSum.ColumnCount - 1, 4);
            HSSFPicture pic0 = (HSSFPicture)patriarch0.CreatePicture(anchor0, imageIndex0);

            //BID, DATE
            for (int i = 0; i < 2; i++)
            {
                // Rows 5 and 6 take arrL[4] and arrL[5] under the same label. The block starts at
                // column 2 for grids with fewer than five columns, otherwise at column 3, and ends
                // at the second-to-last column.
                IRow rowI = sheet.CreateRow(i + 5);
                rowI.Height = 28 * 20;
                ICell hCell1 = rowI.CreateCell(dgvSum.ColumnCount < 5 ? 2 : 3);
                hCell1.SetCellValue("日          期：" + arrL[i + 4]);
                sheet.AddMergedRegion(new CellRangeAddress(i + 5, i + 5, dgvSum.ColumnCount < 5 ? 2 : 3, dgvSum.ColumnCount - 2));
                hCell1.CellStyle = xmgjStyle;
            }

            //说明
            IRow head2 = sheet.CreateRow(8);
            head2.Height = 25 * 20;
            ICell hCell2 = head2.CreateCell(0);
            // The explanation from arrL[6] is merged over columns 0-3 of row 8.
            hCell2.SetCellValue("说           明：" + arrL[6]);
            sheet.AddMergedRegion(new CellRangeAddress(8, 8, 0, 3));
            hCell2.CellStyle = xmmcStyle;

            //备注3
            int b = 10 + dgvSum.RowCount + 1;
            // One empty row separates the grid from the note: a grid of 4 rows fills rows 10-13,
            // row 14 stays empty and the note goes in row 15.
            IRow head3 = sheet.CreateRow(b);
            head3.Height = 18 * 20;
            ICell hCell3 = head3.CreateCell(0);
            hCell3.SetCellValue("备           注：" + arrL[7]);
            sheet.AddMergedRegion(new CellRangeAddress(b, b, 0, dgvSum.ColumnCount - 1));
            hCell3.CellStyle = xmmcStyle;

            int rows = 0;
            // Each line of arrL[8] becomes its own merged, prefixed row under the note. Empty text
            // adds no rows and keeps rows at 0.
            if (arrL[8] + "" != "")
            {
                string[] x = arrL[8].ToString().Split('\n');
                rows = x.Length;
                for (int i = 0; i < rows; i++)
                {
                    b++;
                    IRow head31 = sheet.CreateRow(b);
                    head31.Height = 18 * 20;
                    ICell hCell31 = head31.CreateCell(0);
                    hCell31.SetCellValue("备  " + x[i]);
                    sheet.AddMergedRegion(new CellRangeAddress(b, b, 0, dgvSum.ColumnCount - 1));
                    hCell31.CellStyle = xmmcStyle;
                }
            }

            //签署
            b += rows < 6 ? 6 - rows : 1;
            // With up to five extra lines, the signature lands six rows below the note: with the
            // note at row 15, both 0 and 2 extra lines give row 21. Six or more lines put it
            // directly under the last line.
            IRow head4 = sheet.CreateRow(b);
            head4.Height = 30 * 20;
            // The signature is right-aligned over the last three columns, so the grid needs at
            // least three columns.
            ICell hCell4 = head4.CreateCell(dgvSum.ColumnCount - 3);
            hCell4.SetCellValue("签署（章）：" + arrL[9]);
            sheet.AddMergedRegion(new CellRangeAddress(b, b, dgvSum.ColumnCount - 3, dgvSum.ColumnCount - 1));
            hCell4.CellStyle = rightStyle;

            return sheet;
        }


        /// <summary>
        /// 单次（每次）打印页面设置
        /// </summary>
        /// <param name="sheet"></param>
        /// <param name="landscape">打印方向</param>
        /// <returns></returns>
        private ISheet dayinshezhi(ISheet sheet, bool landscape = false)
        {
            // Print setup shared by the data sheets: no on-screen gridlines, portrait unless
            // landscape is true, monochrome printing, and margins in inches. Every call also sets
            // the footer.
            sheet.DisplayGridlines = false;
            sheet.PrintSetup.PaperSize = (short)9;//A4
            sheet.PrintSetup.Landscape = landscape;//true-horizontal,false-vertical
            sheet.PrintSetup.NoColor = true;
            sheet.PrintSetup.FitWidth = 100;
            sheet.PrintSetup.FitHeight = 100;

            sheet.SetMargin(MarginType.TopMargin, 0.5);
            sheet.SetMargin(MarginType.BottomMargin, 0.5);
            sheet.SetMargin(MarginType.LeftMargin, 0.3);
            sheet.SetMargin(MarginType.RightMargin, 0.3);

            // The left footer is fixed text. The centre is the part after the first underscore of
            // Lb_yj ("x_y_z" gives "y") and stays blank when there is no underscore. The right
            // shows P, followed by the &D and &T codes for print date and time when Dysj is true.
            sheet.Footer.Left = "国标软件";
            if (t_setup != null)
            {
                string[] ys = t_setup.Lb_yj.Split('_');
                if (ys.Length > 1) sheet.Footer.Center = ys[1];
            }
            if (t_setup != null) sheet.Footer.Right = "P" + (t_setup.Dysj ? "&D &T" : "");
            else sheet.Footer.Right = "P";

            return sheet;
        }
        /// <summary>
        /// 封面打印页面设置
        /// </summary>
        /// <param name="sheet"></param>
        /// <returns></returns>
        private ISheet dayinshezhi_fengmian(ISheet sheet)
        {
            // Cover print setup: portrait A4 at 90 percent scale with a 1.2-inch top margin and no
            // footer.
            sheet.DisplayGridlines = false;
            sheet.PrintSetup.PaperSize = (short)9;//A4
            sheet.PrintSetup.Landscape = false;
            sheet.PrintSetup.NoColor = true;
            sheet.PrintSetup.Scale = 90;
            sheet.PrintSetup.FitWidth = 100;
            sheet.PrintSetup.FitHeight = 100;

            sheet.SetMargin(MarginType.TopMargin, 1.2);
            sheet.SetMargin(MarginType.BottomMargin, 0.5);
            sheet.SetMargin(MarginType.LeftMargin, 0.5);
            sheet.SetMargin(MarginType.RightMargin, 0.5);

            return sheet;
        }

        /// <summary>
        /// 打开文件所在目录；Mono 打不开目录（没有资源管理器）时不打开
        /// </summary>
        public static void OpenFolder(string fileName)
        {
            // Starts the shell on everything before the last backslash of the path. Only
            // Win32Exception is swallowed, so a path without a backslash still throws from
            // Substring.
            try { System.Diagnostics.Process.Start(fileName.Substring(0, fileName.LastIndexOf('\\'))); }
            catch (System.ComponentModel.Win32Exception) { }
        }

        /// <summary>
        /// 存储图片
        /// </summary>
        /// <param name="image"></param>
        /// <param name="wb"></param>
        /// <returns></returns>
        public static int LoadImage(System.Drawing.Image image, IWorkbook wb)
        {
            // Saves the image as PNG into memory, copies the stream into a byte array and
            // registers it with the workbook. The returned index is what CreatePicture needs, and
            // every call adds a new picture even for identical images.
            using (System.IO.MemoryStream ms = new System.IO.MemoryStream())
            {
                image.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                byte[] bytes = new byte[ms.Length];
                ms.Seek(0, System.IO.SeekOrigin.Begin);
                ms.Read(bytes, 0, bytes.Length);

                return wb.AddPicture(bytes, PictureType.PNG);
            }
        }

        /// <summary>
        /// 开泊钢工程数据导出Excel
        /// </summary>
        /// <param name="list_table"></param>
        /// <param name="list_fileName"></param>
        /// <param name="colName">列名</param>
        /// <param name="colWidth">列宽</param>
        /// <returns></returns>
        public void kaibojiagongshuju(List<DataTable> list_table, List<string> list_fileName, string[] colName, int[] colWidth)
        {
            // Produces the same sheet layout as gangjinmingxibiao, with a fixed title and no
            // cover. colName is both the header text and the list of DataTable column names, and
            // colWidth is rescaled in place when EssInfo.xtxsbl is above 1. The diagram text comes
            // from mtExData instead of anchor, and the conn_img column receives a Base64 copy of
            // the picture drawn for conn_pic in the same row.
            if (EssInfo.xtxsbl > 1) //区域系数不是1时，列宽要转换为xtxsbl为1时的列宽
            {
                for (int col = 0; col < colWidth.Length; col++)
                {
                    colWidth[col] = met.ceiling(colWidth[col] / EssInfo.xtxsbl, 1);
                }
            }

            // Thin borders, set before setCellStyle builds the styles.
            xiankuan = 2;

            book = new HSSFWorkbook();
            setFileBase(book);
            setCellStyle(book);

            List_diagram mTuKuai;
            string diameter = "";
            string shape = "";
            string tituS = "";

            string[] s;
            //sheet名称不能重复
            for (int t_num = 0; t_num < list_table.Count; t_num++)
            {
                string fileName = list_fileName[t_num];
                s = fileName.Split('\\');
                diameter = s[0];
                shape = s[1];

                //表名
                tituS = s[2] + (s.Length > 3 ? s[3] : "");
                ISheet sheet = book.CreateSheet(tituS);
                //设置打印选项
                sheet = dayinshezhi(sheet);

                //标题
                IRow head0 = sheet.CreateRow(0);
                head0.Height = 20 * 30;
                ICell hCell0 = head0.CreateCell(0);
                hCell0.SetCellValue("开泊-弯曲机下料");
                sheet.AddMergedRegion(new CellRangeAddress(0, 0, 0, colName.Length - 1));
                hCell0.CellStyle = headrow;

                //工程名称...
                IRow head1 = sheet.CreateRow(1);
                head1.Height = 20 * 30;
                ICell hCell11 = head1.CreateCell(0);
                hCell11.SetCellValue("工程名称：" + diameter + "工程");
                sheet.AddMergedRegion(new CellRangeAddress(1, 1, 0, 3));
                hCell11.CellStyle = xmmcStyle;

                ICell hCell14 = head1.CreateCell(4);
                hCell14.SetCellValue("构件类型：" + shape + "  |  楼层：" + tituS);
                sheet.AddMergedRegion(new CellRangeAddress(1, 1, 4, colName.Length - 1));
                hCell14.CellStyle = xmmcStyle;

                //表头
                IRow head2 = sheet.CreateRow(2);
                // 65 * 20 = 1300 twentieths, a 65-point header row for the wrapped column names.
                head2.Height = 65 * 20;
                for (int j = 0; j < colName.Length; j++)
                {
                    ICell hCell = head2.CreateCell(j);
                    hCell.SetCellValue(colName[j]);
                    hCell.CellStyle = stylehead;
                    hCell.CellStyle.WrapText = true;
                }

                //每页打印时输出表头
                book.SetRepeatingRowsAndColumns(t_num, -1, -1, 2, 2);

                int mingxi_idx = 3;
                DataTable dt = list_table[t_num];

                //明细
                IDrawing patriarch = sheet.CreateDrawingPatriarch();
                foreach (DataRow row in dt.Rows)
                {
                    // conn_img is reset for each row, so it is only filled when conn_pic comes
                    // before conn_img in colName; otherwise that cell stays empty.
                    string conn_img = "";
                    IRow rowI = sheet.CreateRow(mingxi_idx);
                    string rowS = row["mtExData"] + "";
                    for (int j = 0; j < colName.Length; j++)
                    {
                        ICell cell = rowI.CreateCell(j);
                        if (colName[j] == "conn_pic")//conn_pic
                        {
                            int ThisPictureHeight = 45;
                            cell.CellStyle = gjjtStyle;
                            // mtExData longer than 50 characters is read as a diagram. Anything
                            // shorter leaves a bordered empty cell at the 45-pixel minimum height.
                            if (rowS.Length > 50)
                            {
                                mTuKuai = List_diagram.ExRead(rowS);

                                string s1 = row["mark"] + "";
                                int num = s1.Split('\n').Length * 20;
                                ThisPictureHeight = Math.Max(mTuKuai.diaHeight > num ? mTuKuai.diaHeight : num, ThisPictureHeight);

                                Image idrawing = new Bitmap(182, ThisPictureHeight);
                                Graphics G = System.Drawing.Graphics.FromImage(idrawing);
                                G.Clear(Color.White);
                                int h = (ThisPictureHeight - mTuKuai.diaHeight) / 2;
                                mTuKuai.DiagramPaint(G, 0, h, true);

                                Bitmap pic = new Bitmap(idrawing);
                                // The Base64 text is taken before MakeTransparent, so it keeps the
                                // white background that the inserted picture loses.
                                conn_img = met.ImageToBase64(pic);
                                pic.MakeTransparent(Color.White);
                                int imageIndex = LoadImage((Image)pic, book);
                                HSSFClientAnchor anchor1 = new HSSFClientAnchor(0, 0, 0, 0, j, mingxi_idx, j + 1, mingxi_idx + 1);
                                patriarch.CreatePicture(anchor1, imageIndex);
                            }
                            rowI.Height = (short)((ThisPictureHeight) / 1.33 * 20);
                        }
                        else
                        {
                            string ttt = "";
                            try
                            {
                                // conn_img is filled from this row's drawn picture and is never
                                // looked up in the DataTable.
                                if (colName[j] == "conn_img")
                                {
                                    ttt = conn_img;
                                }
                                else
                                    ttt = row[colName[j]] + "";
                            }
                            catch { }
                            cell.SetCellValue(ttt);
                            if (colName[j] == "gjbh")
                            {
                                cell.CellStyle = gjfhStyle;
                            }
                            else if (colName[j] == "DateT")
                            {
                                setValue("System.DateTime", ttt, style12, dateStyle, cell);
                            }
                            else
                                cell.CellStyle = style12;

                            cell.CellStyle.WrapText = true;
                        }
                    }
                    mingxi_idx++;
                }

                for (int i = 0; i < colWidth.Length; i++)
                {
                    // Widths times 34, in 1/256 of a character, for as many columns as colWidth
                    // lists.
                    sheet.SetColumnWidth(i, colWidth[i] * 34);
                }

            }

            //--保存文件-- 
            string filePath = System.Windows.Forms.Application.StartupPath + @"\gjxl\" + diameter + @"\" + shape;
            // Same folder scheme as the detail export without a cover:
            // StartupPath\gjxl\project\type-yyyyMMddHHmmss.xls, using the last table's name.
            filePath += "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xls";
            Directory.CreateDirectory(filePath.Substring(0, filePath.LastIndexOf('\\')));
            using (FileStream fs1 = System.IO.File.OpenWrite(filePath))
            {
                book.Write(fs1);//向打开的这个xls文件中写入数据
            }
            OpenFolder(filePath);
        }



        /// <summary>
        /// 标准化模板导出Excel，可多个表格
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="arrL"></param>
        public void MoBanToExcel(string fileName, ArrayList arrL)
        {
            // Builds several sheets into one new workbook. The first item of each arrL entry picks
            // the layout: "pyy" for DataTableToExcel and "tgb" for MoBanBiao. The remaining items
            // are cast and passed on in order, and an entry with any other tag adds nothing. Both
            // helpers get an empty file name, so only this method writes the file, once, at the
            // end.
            book = new HSSFWorkbook();
            setFileBase(book);
            setCellStyle(book);
            for (int i = 0; i < arrL.Count; i++)
            {
                ArrayList arrL1 = (ArrayList)arrL[i];
                if ((string)arrL1[0] == "pyy")
                {
                    DataTableToExcel("", book, (DataTable)arrL1[1], (string[])arrL1[2], (int[])arrL1[3],
                        (int)arrL1[4], (string)arrL1[5], (string)arrL1[6], (string)arrL1[7], (string)arrL1[8], false);
                }
                else if ((string)arrL1[0] == "tgb")
                {
                    // A tgb sheet name is prefixed with the entry index: index 2 and name "A" give
                    // "2-A", so two tgb entries with the same name still get different sheet
                    // names.
                    MoBanBiao("", book, (DataTable)arrL1[1], (string[])arrL1[2], (int[])arrL1[3],
                        (int)arrL1[4], (string)arrL1[5], (string)arrL1[6], (string)arrL1[7], (i + "-" + arrL1[8]), (bool)arrL1[9]);
                }
            }

            using (FileStream fs = System.IO.File.OpenWrite(fileName))
            {
                book.Write(fs);//向打开的这个xls文件中写入数据
            }
            OpenFolder(fileName);
        }
        /// <summary>
        /// 构件明细表模板导出Excel
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="book"></param>
        /// <param name="dt"></param>
        /// <param name="H_text"></param>
        /// <param name="widths"></param>
        /// <param name="rowHeight"></param>
        /// <param name="biaoti"></param>
        /// <param name="xmmc"></param>
        /// <param name="gjmc"></param>
        /// <param name="biaoming"></param>
        public void MoBanBiao(string fileName, HSSFWorkbook book, DataTable dt, string[] H_text, int[] widths,
            int rowHeight, string biaoti, string xmmc, string gjmc, string biaoming, bool landscape)
        {
            // Writes one template sheet from a DataTable whose columns are read by position. Only
            // the first H_text.Length - 2 header entries become columns: with 10 entries, columns
            // 0-7 are written and the title and merges end at column 7, and widths needs that many
            // entries. A null book gets a new one and fresh styles; otherwise the passed book is
            // used with the current style fields. A non-empty fileName saves the book and opens
            // its folder.
            if (book == null)
            {
                book = new HSSFWorkbook();
                setFileBase(book);
                setCellStyle(book);
            }
            ISheet sheet = book.CreateSheet(biaoming);
            sheet = dayinshezhi(sheet, landscape);

            IRow head0 = sheet.CreateRow(0);
            // 27 * 20 = 540 twentieths, a 27-point row for the title, project line and header.
            head0.Height = 27 * 20;
            ICell hCell0 = head0.CreateCell(0);
            hCell0.SetCellValue(biaoti);
            sheet.AddMergedRegion(new CellRangeAddress(0, 0, 0, H_text.Length - 3));
            hCell0.CellStyle = headrow;

            IRow head1 = sheet.CreateRow(1);
            head1.Height = 27 * 20;
            ICell hCell11 = head1.CreateCell(0);
            hCell11.SetCellValue("工程名称：" + xmmc);
            sheet.AddMergedRegion(new CellRangeAddress(1, 1, 0, 3));
            hCell11.CellStyle = xmmcStyle;
            ICell hCell12 = head1.CreateCell(4);
            hCell12.SetCellValue("构件类型：" + gjmc);
            sheet.AddMergedRegion(new CellRangeAddress(1, 1, 4, H_text.Length - 3));
            hCell12.CellStyle = xmmcStyle;

            IRow head2 = sheet.CreateRow(2);
            head2.Height = 27 * 20;
            for (int j = 0; j < H_text.Length - 2; j++)
            {
                ICell hCell = head2.CreateCell(j);
                hCell.SetCellValue(H_text[j]);
                hCell.CellStyle = stylehead;
                hCell.CellStyle.WrapText = true;
            }

            //每页打印时输出表头
            book.SetRepeatingRowsAndColumns(book.GetSheetIndex(sheet), -1, -1, 2, 2);
            int mingxi_idx = 3;
            IDrawing patriarch = sheet.CreateDrawingPatriarch();
            foreach (DataRow row in dt.Rows)
            {
                IRow rowI = sheet.CreateRow(mingxi_idx);

                string rowS = row["mtExData"] + "";
                RowProp mrp = null;
                if (rowS.Length > 20) //自定义行属性
                {
                    E_dgv t_dgv = new E_dgv();
                    mrp = t_dgv.XmlDeserializeRowProp(rowS);
                    // Unlike the detail export, merging here does not check for a diagram; it
                    // depends only on the row properties.
                    if (mrp.Merge)//自定义合并行
                    {
                        ICell cell0 = rowI.CreateCell(0);

                        string bz = row["bmp"] + "";
                        if (bz.Length > 200) //将备注字符转换为图片
                        {
                            try
                            {
                                Image this_pic = met.StringToImage(bz);
                                rowI.Height = (short)(this_pic.Height * 15.5);

                                patriarch = sheet.CreateDrawingPatriarch();
                                int imageIndex = LoadImage(this_pic, book);
                                // The picture starts at column 2 with a 10-unit top offset and
                                // ends where the last written column (H_text.Length - 3) begins.
                                HSSFClientAnchor anchor1 = new HSSFClientAnchor(0, 10, 0, 0, 2, mingxi_idx, H_text.Length - 3, mingxi_idx + 1);
                                HSSFPicture pic = (HSSFPicture)patriarch.CreatePicture(anchor1, imageIndex);
                            }
                            catch (Exception b1) { MessageBox.Show("转换图片：\r\n" + (mingxi_idx - 2) + "出错：\r\n" + b1.Message, "出错信息"); }
                        }
                        else if (bz.Length > 1)
                        {
                            // Uses the larger of rowHeight and the row's own RowH, times 18:
                            // rowHeight 20 with RowH 30 gives 540.
                            rowI.Height = (short)(Math.Max(rowHeight, mrp.RowH) * 18);
                            cell0.SetCellValue(row["mpic"] + "");
                        }

                        ICell cell_ = rowI.CreateCell(H_text.Length - 3);
                        cell_.CellStyle = stylehead;

                        sheet.AddMergedRegion(new CellRangeAddress(mingxi_idx, mingxi_idx, 0, H_text.Length - 3));
                        cell0.CellStyle = stylehead;
                        mingxi_idx++;
                        continue;
                    }
                }

                // Ordinary rows use RowH when properties were read and 0 otherwise, so rowHeight
                // is the minimum: rowHeight 20 with no properties gives 20 * 20 = 400 twentieths.
                int h = mrp != null ? mrp.RowH : 0;
                for (int j = 0; j < H_text.Length - 2; j++)
                {
                    // The same height is set on each column pass; the value does not change within
                    // a row.
                    rowI.Height = (short)(Math.Max(rowHeight, h) * 20);

                    ICell cell = rowI.CreateCell(j);
                    if (H_text[j] == "物料编码" || H_text[j] == "图源号")
                    {
                        // setValue with System.String writes the text with style12, which is the
                        // same result as the else branch.
                        setValue("System.String", row[j] + "", style12, dateStyle, cell);
                    }
                    else
                    {
                        cell.SetCellValue(row[j] + "");
                        cell.CellStyle = style12;
                    }
                    cell.CellStyle.WrapText = true;
                }
                mingxi_idx++;
            }
            for (int i = 0; i < H_text.Length - 2; i++)
            {
                // Widths times 35, in 1/256 of a character.
                sheet.SetColumnWidth(i, widths[i] * 35);
            }

            if (fileName != "")
            {
                using (FileStream fs = System.IO.File.OpenWrite(fileName))
                {
                    book.Write(fs);
                }
                OpenFolder(fileName);
            }
        }

        //---------一般运输明细表  Excel-----------------
        /// <summary>
        /// datatable转excel
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="H_text">表头</param>
        /// <param name="fileName">保存路径，为空时不保存</param>
        /// <param name="widths"></param>
        /// <param name="rowHeight"></param>
        /// <param name="biaoti"></param>
        /// <param name="riqi"></param>
        /// <param name="beizhu"></param>
        /// <returns></returns>
        public void DataTableToExcel(string fileName, HSSFWorkbook book, DataTable dt, string[] H_text, int[] widths, int rowHeight, string biaoti, string riqi, string beizhu, string biaoming, bool landscape = false)
        {
            // Writes a plain table sheet. The title spans all H_text columns, the riqi text sits
            // right-aligned over the last three, the header is in row 2, dt's rows start at row 3,
            // and an optional remark row follows. Header text and widths are read by dt column
            // index, so H_text and widths need at least dt.Columns.Count entries. A null book gets
            // a new workbook and styles; a passed book uses the current style fields.
            int colCount = H_text.Length;

            if (book == null)
            {
                book = new HSSFWorkbook();
                setFileBase(book);
                setCellStyle(book);
            }


            ISheet sheet = book.CreateSheet(biaoming);
            //设置打印选项
            sheet = dayinshezhi(sheet, landscape);

            IRow head0 = sheet.CreateRow(0);
            head0.Height = 21 * 30;
            ICell hCell0 = head0.CreateCell(0);
            hCell0.SetCellValue(biaoti);
            sheet.AddMergedRegion(new CellRangeAddress(0, 0, 0, colCount - 1));
            hCell0.CellStyle = headrow;

            IRow head1 = sheet.CreateRow(1);
            head1.Height = 18 * 20;
            // With 6 columns the date text spans columns 3-5; with fewer than three columns it
            // starts at column 0.
            ICell hCell11 = head1.CreateCell(Math.Max(colCount - 3, 0));
            hCell11.SetCellValue(riqi);
            sheet.AddMergedRegion(new CellRangeAddress(1, 1, Math.Max(colCount - 3, 0), colCount - 1));
            hCell11.CellStyle = rightStyle;

            IRow head2 = sheet.CreateRow(2);
            // rowHeight times 18 twentieths: rowHeight 20 gives 360, an 18-point row. The body and
            // remark rows use the same height.
            head2.Height = (short)(rowHeight * 18);
            int idx = 0;
            for (int j = 0; j < dt.Columns.Count; j++)
            {
                ICell hCell = head2.CreateCell(idx);
                hCell.SetCellValue(H_text[j]);
                hCell.CellStyle = style10;
                hCell.CellStyle.WrapText = true;
                sheet.SetColumnWidth(j, widths[j] * 35);
                idx++;
            }

            //每页打印时输出表头
            book.SetRepeatingRowsAndColumns(book.GetSheetIndex(sheet), -1, -1, 2, 2);
            //明细
            int mingxi_idx = 0;
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                // Data row i goes to sheet row i + 3, below the title, date and header rows.
                IRow rowI = sheet.CreateRow(mingxi_idx + 3);
                rowI.Height = (short)(rowHeight * 18);
                idx = 0;
                for (int j = 0; j < dt.Columns.Count; j++)
                {
                    ICell cell = rowI.CreateCell(idx);
                    string dgvstr = dt.Rows[i][j] + "";
                    // A value containing digits/digits/digits is parsed as a date. If parsing fails,
                    // the text is written.
                    if (Regex.IsMatch(dgvstr, @"\d+\/\d+\/\d+"))
                        setValue("System.DateTime", dgvstr, style10, dateStyle, cell);
                    else
                    {
                        cell.SetCellValue(dgvstr);
                        cell.CellStyle = style10;
                    }
                    cell.CellStyle.WrapText = true;
                    idx++;
                }
                mingxi_idx++;
            }

            // After the loop mingxi_idx equals the number of rows, so the remark goes right under
            // the last data row and is merged across all columns.
            if (beizhu != "")
            {
                IRow rowI0 = sheet.CreateRow(mingxi_idx + 3);
                rowI0.Height = (short)(rowHeight * 18);
                ICell cell0 = rowI0.CreateCell(0);
                cell0.SetCellValue("备注：" + beizhu);
                sheet.AddMergedRegion(new CellRangeAddress(mingxi_idx + 3, mingxi_idx + 3, 0, colCount - 1));
                cell0.CellStyle = xmmcStyle;
            }

            //文件保存
            if (fileName != "")
            {
                using (FileStream fs = System.IO.File.OpenWrite(fileName))
                {
                    book.Write(fs);
                }
                OpenFolder(fileName);
            }
        }


        /// <summary>
        /// DataGridView to Excel多个表（生成标准单构件图模板）
        /// </summary>
        /// <param name="arrL0"></param>
        /// <returns></returns>
        public void sDataGridViewToExcel(ArrayList arrL0)
        {
            // Builds one new workbook with one sheet per entry of arrL0. Each entry holds [0] file
            // name, [1] grid, [2] title, [3] date text, [4] remark, [5] sheet name, [6] header
            // style choice and [7] landscape. Every entry overwrites fileName, so the book is
            // saved under the last entry's name.
            book = new HSSFWorkbook();
            string fileName = "";
            for (int k = 0; k < arrL0.Count; k++)
            {
                ArrayList arrL = (ArrayList)arrL0[k];
                fileName = arrL[0] + "";
                DataGridView dgv = (DataGridView)arrL[1];
                DataGridViewToExcel("", dgv, arrL[2] + "", arrL[3] + "", arrL[4] + "", arrL[5] + "", arrL[6] + "", (bool)arrL[7]);
            }

            using (FileStream fs = System.IO.File.OpenWrite(fileName))
            {
                book.Write(fs);
            }
            OpenFolder(fileName);
        }

        /// <summary>
        /// DataGridView to Excel单个表（运输明细表）
        /// fileName为空时不保存
        /// </summary>
        /// <param name="dgv"></param>
        /// <param name="biaoti"></param>
        /// <param name="riqi"></param>
        /// <param name="beizhu"></param>
        /// <param name="biaoming">sheet名称</param>
        /// <returns></returns>
        public void DataGridViewToExcel(string fileName, DataGridView dgv, string biaoti, string riqi, string beizhu, string biaoming, string ziti = "", bool landscape = false)
        {
            // Exports a grid's visible columns and rows as one sheet. k counts the visible columns
            // and sets how far the title, date and remark merges reach, and hidden columns and
            // rows are skipped without leaving gaps. The method reuses book when it is set, and it
            // always rewrites the document properties and rebuilds the style fields on it, which
            // affects cells styled later but not earlier ones. An empty fileName adds the sheet
            // without saving.
            int k = 0;
            for (int j = 0; j < dgv.ColumnCount; j++)
            {
                if (dgv.Columns[j].Visible) k++;
            }
            if (book == null)
                book = new HSSFWorkbook();
            setFileBase(book);
            setCellStyle(book);

            ISheet sheet = book.CreateSheet(biaoming);
            //设置打印选项
            sheet = dayinshezhi(sheet, landscape);

            IRow head0 = sheet.CreateRow(0);
            head0.Height = 21 * 30;
            ICell hCell0 = head0.CreateCell(0);
            hCell0.SetCellValue(biaoti);
            sheet.AddMergedRegion(new CellRangeAddress(0, 0, 0, k - 1));
            hCell0.CellStyle = headrow;

            IRow head1 = sheet.CreateRow(1);
            head1.Height = 18 * 20;
            ICell hCell11 = head1.CreateCell(Math.Max(k - 3, 0));
            hCell11.SetCellValue(riqi);
            sheet.AddMergedRegion(new CellRangeAddress(1, 1, Math.Max(k - 3, 0), k - 1));
            hCell11.CellStyle = rightStyle;

            IRow head2 = sheet.CreateRow(2);
            // Grid pixel heights times 18 give twentieths: a 23-pixel header gives 414, about 20.7
            // points.
            head2.Height = (short)(dgv.ColumnHeadersHeight * 18);
            int idx = 0;
            for (int j = 0; j < dgv.ColumnCount; j++)
            {
                if (dgv.Columns[j].Visible)
                {
                    ICell hCell = head2.CreateCell(idx);
                    hCell.SetCellValue(dgv.Columns[j].HeaderText);
                    // ziti equal to "gjfhStyle" puts the headers in the Courier New style; any
                    // other value uses style10.
                    if (ziti == "gjfhStyle") hCell.CellStyle = gjfhStyle;
                    else hCell.CellStyle = style10;
                    hCell.CellStyle.WrapText = true;
                    // idx counts only visible columns, so the sheet columns stay contiguous and
                    // each gets its grid column's pixel width times 35.
                    sheet.SetColumnWidth(idx, dgv.Columns[j].Width * 35);
                    idx++;
                }
            }

            //每页打印时输出表头
            book.SetRepeatingRowsAndColumns(book.GetSheetIndex(sheet), -1, -1, 2, 2);
            //明细
            int mingxi_idx = 0;
            for (int i = 0; i < dgv.RowCount; i++)
            {
                if (dgv.Rows[i].Visible)
                {
                    // Only visible rows advance mingxi_idx, so the sheet rows stay contiguous.
                    IRow rowI = sheet.CreateRow(mingxi_idx + 3);
                    rowI.Height = (short)(dgv.Rows[i].Height * 18);
                    idx = 0;
                    for (int j = 0; j < dgv.ColumnCount; j++)
                    {
                        if (dgv.Columns[j].Visible)
                        {
                            ICell cell = rowI.CreateCell(idx);
                            string dgvstr = dgv[j, i].Value + "";
                            // Date-like text goes through setValue with style10 as the fallback
                            // style when it does not parse.
                            if (Regex.IsMatch(dgvstr, @"\d+\/\d+\/\d+"))
                                setValue("System.DateTime", dgvstr, style10, dateStyle, cell);
                            else
                            {
                                cell.SetCellValue(dgvstr);
                                cell.CellStyle = style10;
                            }
                            cell.CellStyle.WrapText = true;
                            idx++;
                        }
                    }
                    mingxi_idx++;
                }
            }

            if (beizhu != "")
            {
                IRow rowI0 = sheet.CreateRow(mingxi_idx + 3);
                // The remark row uses the grid's column header height.
                rowI0.Height = (short)(dgv.ColumnHeadersHeight * 18);
                ICell cell0 = rowI0.CreateCell(0);
                cell0.SetCellValue("备注：" + beizhu);
                sheet.AddMergedRegion(new CellRangeAddress(mingxi_idx + 3, mingxi_idx + 3, 0, k - 1));
                cell0.CellStyle = xmmcStyle;
            }

            //文件保存
            if (fileName != "")
            {
                using (FileStream fs = System.IO.File.OpenWrite(fileName))
                {
                    book.Write(fs);
                }
                OpenFolder(fileName);
            }
        }

        /// <summary>
        /// 定义格式通用格式
        /// </summary>
        protected void setCellStyle(HSSFWorkbook book)
        {
            //设置样式
            headrow = book.CreateCellStyle();
            // Creates every shared style, and the font each one uses, on the given book and stores
            // it in the fields. It must therefore run on the workbook the sheets belong to. Styles
            // passed through duiqi_biankuang take hair or thin borders from xiankuan as it is at
            // the moment of the call.
            headrow.Alignment = HorizontalAlignment.Center;
            headrow.VerticalAlignment = VerticalAlignment.Center;
            IFont hF = book.CreateFont();
            hF.Boldweight = short.MaxValue;
            hF.FontHeightInPoints = 20;
            hF.FontName = "微软雅黑";
            headrow.SetFont(hF);

            //列头
            stylehead = book.CreateCellStyle();
            stylehead = duiqi_biankuang(stylehead);
            IFont hF0 = book.CreateFont();
            hF0.Boldweight = short.MaxValue;
            hF0.FontHeightInPoints = 12;
            hF0.FontName = "仿宋_GB2312";
            stylehead.SetFont(hF0);

            style10 = book.CreateCellStyle();
            style10 = duiqi_biankuang(style10);
            IFont hF1 = book.CreateFont();
            hF1.FontHeightInPoints = 10;
            hF1.FontName = "宋体";
            style10.SetFont(hF1);

            style12 = book.CreateCellStyle();
            style12 = duiqi_biankuang(style12);
            IFont hF02 = book.CreateFont();
            hF02.FontHeightInPoints = 12;
            hF02.FontName = "仿宋_GB2312";
            style12.SetFont(hF02);

            gjfhStyle = book.CreateCellStyle();
            gjfhStyle = duiqi_biankuang(gjfhStyle);
            IFont hF03 = book.CreateFont();
            hF03.FontHeightInPoints = 12;
            hF03.FontName = "Courier New";
            gjfhStyle.SetFont(hF03);


            dateStyle = book.CreateCellStyle();
            IDataFormat datetime = book.CreateDataFormat();
            // The cell still holds a numeric date; this format shows it as year, month and day
            // with Chinese unit characters.
            dateStyle.DataFormat = datetime.GetFormat("yyyy年m月d日");
            dateStyle = duiqi_biankuang(dateStyle);
            IFont fontDt = book.CreateFont();
            fontDt.FontHeightInPoints = 12;
            fontDt.FontName = "仿宋_GB2312";
            dateStyle.SetFont(fontDt);

            //工程名称
            xmmcStyle = book.CreateCellStyle();
            xmmcStyle.Alignment = HorizontalAlignment.Left;
            xmmcStyle.VerticalAlignment = VerticalAlignment.Center;
            IFont hF031 = book.CreateFont();
            hF031.FontHeightInPoints = 12;
            hF031.FontName = "仿宋_GB2312";
            xmmcStyle.SetFont(hF031);
            // gjjtStyle always gets thin borders regardless of xiankuan, and has no font or
            // alignment; the picture cells use it.
            gjjtStyle = book.CreateCellStyle();
            gjjtStyle.BorderBottom = BorderStyle.Thin;
            gjjtStyle.BorderLeft = BorderStyle.Thin;
            gjjtStyle.BorderRight = BorderStyle.Thin;
            gjjtStyle.BorderTop = BorderStyle.Thin;

            //备注
            bzStyle = book.CreateCellStyle();
            bzStyle = duiqi_biankuang(bzStyle);
            IFont hF25 = book.CreateFont();
            hF25.FontHeightInPoints = 10;
            hF25.FontName = "宋体";
            bzStyle.SetFont(hF25);

            //封面工程名称
            xmgjStyle = book.CreateCellStyle();
            xmgjStyle.Alignment = HorizontalAlignment.Left;
            xmgjStyle.VerticalAlignment = VerticalAlignment.Center;
            IFont fontXMMC = book.CreateFont();
            fontXMMC.FontHeightInPoints = 16;
            fontXMMC.FontName = "宋体";
            xmgjStyle.SetFont(fontXMMC);

            //封面签署
            rightStyle = book.CreateCellStyle();
            rightStyle.Alignment = HorizontalAlignment.Right;
            rightStyle.VerticalAlignment = VerticalAlignment.Center;
            IFont fontXMMC0 = book.CreateFont();
            fontXMMC0.FontHeightInPoints = 12;
            fontXMMC0.FontName = "仿宋_GB2312";
            rightStyle.SetFont(fontXMMC0);

            //明细表单重量
            numStyle = book.CreateCellStyle();
            IDataFormat numFormat = book.CreateDataFormat();
            // A two-decimal number format on a centred, bordered 10-point style.
            numStyle.DataFormat = numFormat.GetFormat("0.00");
            numStyle = duiqi_biankuang(numStyle);
            IFont hF021 = book.CreateFont();
            hF021.FontHeightInPoints = 10;
            hF021.FontName = "仿宋_GB2312";
            numStyle.SetFont(hF021);
        }

        /// <summary>
        /// Centres the given style both ways and sets its four borders from xiankuan. It changes
        /// the style in place and returns the same object, so the callers' reassignment keeps that
        /// object.
        /// </summary>
        private ICellStyle duiqi_biankuang(ICellStyle style)
        {
            style.Alignment = HorizontalAlignment.Center;
            style.VerticalAlignment = VerticalAlignment.Center;
            if (xiankuan == 1)
            {
                style.BorderBottom = BorderStyle.Hair;
                style.BorderLeft = BorderStyle.Hair;
                style.BorderRight = BorderStyle.Hair;
                style.BorderTop = BorderStyle.Hair;
            }
            else
            {
                style.BorderBottom = BorderStyle.Thin;
                style.BorderLeft = BorderStyle.Thin;
                style.BorderRight = BorderStyle.Thin;
                style.BorderTop = BorderStyle.Thin;
            }
            return style;
        }

        /// <summary>
        /// Writes drValue into newCell as the type named by Type, a .NET type full name such as
        /// "System.Int32", and assigns style, or dateStyle for a parsed date. A null Type or a name
        /// not in the table writes an empty string.
        /// </summary>
        protected void setValue(string Type, string drValue, ICellStyle style, ICellStyle dateStyle, ICell newCell)
        {
            if (Type != null)
            {
                Dictionary<string, int> text_int = new Dictionary<string, int>(10) {
                    { "System.String", 0 },
                    { "System.DateTime", 1 },
                    { "System.Boolean", 2 },
                    { "System.Int16", 3 },
                    { "System.Int32", 4 },
                    { "System.Int64", 5 },
                    { "System.Decimal", 6 },
                    { "System.Single", 7 },
                    { "System.Double", 8 },
                    { "System.DBNull", 9 }
                };
                int valueType;
                // The dictionary maps the type name to a case number; names outside the ten listed
                // skip the switch and take the else branch.
                if (text_int.TryGetValue(Type, out valueType)) switch (valueType)
                    {
                        case 0://System.String
                            newCell.SetCellValue(drValue);
                            newCell.CellStyle = style;
                            break;
                        case 1://System.DateTime
                            DateTime dateV;
                            // Text that does not parse as a date jumps to case 0 and is stored as
                            // text with the plain style.
                            if (!DateTime.TryParse(drValue, out dateV)) goto case 0;
                            newCell.SetCellValue(dateV);
                            newCell.CellStyle = dateStyle;//格式化显示 
                            break;
                        case 2://System.Boolean
                            bool boolV = false;
                            // Text that does not parse as a boolean writes false.
                            bool.TryParse(drValue, out boolV);
                            newCell.SetCellValue(boolV);
                            newCell.CellStyle = style;
                            break;
                        case 3://System.Int16
                        case 4://System.Int32
                        case 5://System.Int64
                        case 6://System.Decimal
                            // Int16 to Decimal all parse as int: "12" writes 12, while "0", "" or
                            // "2.5" leave the cell without a value, though the style is still set.
                            int intV = 0;
                            int.TryParse(drValue, out intV);
                            if (intV != 0) newCell.SetCellValue(intV);
                            newCell.CellStyle = style;
                            break;
                        case 7://System.Single
                        case 8://System.Double
                            double doubleV = 0;
                            // "3.5" writes 3.5; "0" or text that does not parse leave the cell
                            // without a value but still styled.
                            double.TryParse(drValue, out doubleV);
                            if (doubleV != 0) newCell.SetCellValue(doubleV);
                            newCell.CellStyle = style;
                            break;
                        case 9://System.DBNull
                            newCell.SetCellValue("");
                            newCell.CellStyle = style;
                            break;
                    }
                else
                {
                    //未知的类型
                    newCell.SetCellValue("");
                    newCell.CellStyle = style;
                }
            }
            else //空值处理
            {
                newCell.SetCellValue("");
                newCell.CellStyle = style;
            }
        }


        /// <summary>
        /// 文档信息
        /// </summary>
        /// <param name="book"></param>
        protected void setFileBase(HSSFWorkbook book)
        {
            // Attaches both property sets that the file carries: fixed company, author,
            // application, last author, comment, title and subject text, plus the current time as
            // creation time. Each call replaces both sets on the book.
            DocumentSummaryInformation dsi = PropertySetFactory.CreateDocumentSummaryInformation();//创建摘要实例
            dsi.Company = "国标软件";
            book.DocumentSummaryInformation = dsi;//写入xls文件

            SummaryInformation si = PropertySetFactory.CreateSummaryInformation();//创建摘要实例
            si.Author = "Contoso Ltd.";//填加xls文件作者信息
            si.ApplicationName = "国标软件";//填加xls文件创建程序信息
            si.LastAuthor = "Administrator";//填加xls文件最后保存者信息
            si.Comments = "文件由国标软件创建";//填加xls文件备注信息
            si.Title = "国标数据";//填加xls文件标题信息
            si.Subject = "国标版本：2021";//填加文件主题信息
            si.CreateDateTime = System.DateTime.Now;
            book.SummaryInformation = si;//写入到xls文件
        }
    }
}
