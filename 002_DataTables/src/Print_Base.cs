/*
 * Base class for printing tables and tags. PrintPriview stores the table, title and cover data,
 * shows the print dialog and reads the paper size. It then calls the subclass hooks HeadTextSplit,
 * ComputeTotalPage and YeMaFanWei in that order, and opens the preview only after OK. Selection
 * and page-range printing both replace dgvPrint with a copied subset of rows, so every later step
 * sees only those rows. BeginPrint resets the row and page cursors on every preview or print run,
 * so the page handler always starts from the range start.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.Windows.Forms;
using Ediagram;
using ZXing.Common;

namespace DataTables
{
    /// <summary>
    /// 打印基类：打印对话框、页码范围、预览。子类分割表题、算总页数、画每页
    /// </summary>
    public class Print_Base
    {
        public TableSetup t_setup;
        public TextBox textBox_ydy;         //已打印次数
        public CheckBox checkBox_lock;
        public MingXiBiao met = new MingXiBiao();
        public List_diagram lis;
        public DataGridView dgvPrint, dgv3;  //打印表、封面表
        public string HeadText = "", bh = "", xm = "", lc_gj = "", xm_lc_gj = "", xm_lc = "", gjmc = "", time = "";
        public string[] arrStr;             //封面信息：编号、项目、部位、备注、-、日期
        public int PTop, PBottom, PLeft, PWidth, PHeigh;
        public int staPage, endPage, totalPage, currentPage = 1, currentRow;
        public int geshu;                   //每页料牌数
        /// <summary>
        /// Besides the shift amount, a positive moveTop marks that the hard margins have already
        /// been applied.
        /// </summary>
        public int moveTop;                 //打印机硬边距上移
        public int dayin;                   //本文档第几次输出，预览为1
        public PrintDocument pdDocument = new PrintDocument();
        public PrintDialog dlgPrint = new PrintDialog();
        public PrintPreviewDialog dlgPrintPreview = new PrintPreviewDialog();
        public StringFormat StrFormat = new StringFormat();
        public SolidBrush DrawBrush = new SolidBrush(Color.Black);
        public Pen p = new Pen(Brushes.Black, 1);

        public Print_Base()
        {
            // Mono：打印机页上的文字不换算页面单位（按点画），其余按 1/100 英寸，打印机页就改以点为单位、
            // 缩放 0.72；打印对话框给打印控制器包上状态窗口后，预览窗口见了就直接送打印机（预览空白），
            // 它工具栏（ToolBar）上的打印按钮又不打印：预览前换回普通控制器，按打印按钮时送打印机
            if (Type.GetType("Mono.Runtime") != null)
            {
                pdDocument.PrintPage += delegate (object s, PrintPageEventArgs e)
                {
                    // Preview pages keep their default units. Only real printer pages are switched
                    // to points with the 0.72 scale, which maps 100 units per inch onto 72 points.
                    if (pdDocument.PrintController.IsPreview) return;
                    e.Graphics.PageUnit = GraphicsUnit.Point;
                    e.Graphics.Transform = new System.Drawing.Drawing2D.Matrix(0.72f, 0, 0, 0.72f, 0, 0);
                };
                dlgPrintPreview.VisibleChanged += delegate { pdDocument.PrintController = new StandardPrintController(); };
                foreach (Control c in dlgPrintPreview.Controls)
                {
                    ToolBar tb = c as ToolBar;
                    if (tb != null) tb.ButtonClick += delegate (object s, ToolBarButtonClickEventArgs e)
                    {
                        // The first toolbar button is taken to be the preview's print button;
                        // other buttons keep their normal action.
                        if (e.Button != tb.Buttons[0]) return;
                        pdDocument.PrintController = new StandardPrintController();
                        pdDocument.Print();
                    };
                }
            }
            pdDocument.PrintPage += new PrintPageEventHandler(dgvPrinter_PrintPage);
            pdDocument.BeginPrint += delegate (object s, PrintEventArgs e)
            {
                dayin++;
                currentRow = 0;
                // Each run restarts from staPage, raised to at least 1.
                currentPage = Math.Max(staPage, 1);
            };
        }

        public virtual void HeadTextSplit() { }
        public virtual void ComputeTotalPage() { }
        public virtual void YeMaFanWei() { }
        public virtual void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e) { }

        /// <summary>
        /// 只打选中行：从最上到最下的选中行
        /// </summary>
        public virtual void XuanDingFanWei()
        {
            // With no selected rows, dgvPrint is left as it was.
            if (dgvPrint.SelectedRows.Count == 0) return;
            int r1 = dgvPrint.RowCount, r2 = -1;
            foreach (DataGridViewRow row in dgvPrint.SelectedRows)
            {
                r1 = Math.Min(r1, row.Index);
                r2 = Math.Max(r2, row.Index);
            }
            // The span runs from the topmost to the bottommost selected row, including unselected
            // rows in between. It is capped at RowCount - 2, so the grid's last row is never
            // copied.
            dgvPrint = CopyRows(r1, Math.Min(r2, dgvPrint.RowCount - 2));
        }

        /// <summary>
        /// 打印预览：dgv打印表，headText表题，dgv3封面表，data封面信息
        /// </summary>
        public void PrintPriview(DataGridView dgv, string headText, DataGridView dgv3, string[] data)
        {
            try
            {
                dgvPrint = dgv;
                this.dgv3 = dgv3;
                HeadText = headText;
                arrStr = data;
                time = DateTime.Now.ToString("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture);
                dlgPrint.Document = pdDocument;
                dlgPrint.AllowSomePages = true;
                dlgPrint.AllowSelection = true;
                // The dialog result is kept, but the page settings and hooks below run even on
                // Cancel; only the preview waits for OK.
                DialogResult dr = dlgPrint.ShowDialog();
                PageSettings pg = pdDocument.DefaultPageSettings;   //纸张大小（Mono 的 Bounds 扣去了页边距）
                // Landscape swaps the paper sides, so PWidth and PHeigh describe the page as it is
                // printed.
                PWidth = pg.Landscape ? pg.PaperSize.Height : pg.PaperSize.Width;
                PHeigh = pg.Landscape ? pg.PaperSize.Width : pg.PaperSize.Height;
                HeadTextSplit();
                PrinterSettings ps = dlgPrint.PrinterSettings;
                // Selection narrowing runs before ComputeTotalPage, so the page count covers only
                // the selected rows.
                if (ps.PrintRange == PrintRange.Selection) XuanDingFanWei();
                ComputeTotalPage();
                staPage = 1;
                endPage = totalPage;
                if (ps.PrintRange == PrintRange.SomePages)
                {
                    staPage = ps.FromPage;
                    endPage = ps.ToPage;
                    // YeMaFanWei runs after totalPage is known, so a subclass can clamp the range
                    // against it, as ymfw does.
                    YeMaFanWei();
                }
                pdDocument.DocumentName = headText;
                if (dr == DialogResult.OK)
                {
                    dlgPrintPreview.Document = pdDocument;
                    dlgPrintPreview.WindowState = FormWindowState.Maximized;
                    dlgPrintPreview.PrintPreviewControl.Zoom = 1;
                    dlgPrintPreview.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + ",无法预览，可能因为没有安装打印机！");
            }
        }

        /// <summary>
        /// 复制r1到r2行（含列、行高、值）成打印用表
        /// </summary>
        public DataGridView CopyRows(int r1, int r2)
        {
            DataGridView dd = new DataGridView();
            // Clone copies the column settings only; cell values and tags are copied cell by cell
            // below.
            foreach (DataGridViewColumn col in dgvPrint.Columns) dd.Columns.Add((DataGridViewColumn)col.Clone());
            for (int i = r1; i <= r2; i++)
            {
                int n = dd.Rows.Add();
                dd.Rows[n].Height = dgvPrint.Rows[i].Height;
                for (int j = 0; j < dgvPrint.ColumnCount; j++)
                {
                    dd[j, n].Value = dgvPrint[j, i].Value;
                    dd[j, n].Tag = dgvPrint[j, i].Tag;
                }
            }
            return dd;
        }

        /// <summary>
        /// 页码范围：每页n个料牌
        /// </summary>
        public void ymfw(int n)
        {
            // A start page of 0 becomes 1, an end past totalPage is cut back, and a start after
            // the end is pulled down to it.
            if (staPage == 0) staPage = 1;
            if (endPage > totalPage) endPage = totalPage;
            if (staPage > endPage) staPage = endPage;
            // Each page takes n consecutive rows. With n = 4 and pages 2 to 3, rows 4 through 11
            // are copied, capped at RowCount - 2.
            dgvPrint = CopyRows((staPage - 1) * n, Math.Min(endPage * n - 1, dgvPrint.RowCount - 2));
            currentPage = staPage;
        }

        /// <summary>
        /// 料牌页边距
        /// </summary>
        public void liaopaibiaoti()
        {
            // All three margins use the same factor, so they keep their proportions after
            // conversion.
            PTop = met.ceiling(t_setup.Lb_ymsbj * 3.98, 1);
            PBottom = met.ceiling(t_setup.Lb_ymxbj * 3.98, 1);
            PLeft = met.ceiling(t_setup.Lb_ymzbj * 3.98, 1);
            StrFormat.Alignment = StringAlignment.Center;
            StrFormat.LineAlignment = StringAlignment.Center;
        }

        /// <summary>
        /// 打印机硬边距：预览后再送打印机时，按硬边距左移上移一次。left大于0时为新的左边距
        /// </summary>
        public void dayinjiyingbianju(int left)
        {
            // The early return works only once a non-zero hard top margin has been stored; while
            // that margin is 0, each call shifts PLeft again.
            if (moveTop > 0) return;
            PageSettings ps = pdDocument.DefaultPageSettings;
            moveTop = (int)ps.HardMarginY;
            if (left > 0) PLeft = left;
            PLeft -= (int)ps.HardMarginX;
            PTop -= moveTop;
        }

        /// <summary>
        /// 封面：表题、封面信息、封面表（dgv3）
        /// </summary>
        public void DaYinFengMian(PrintPageEventArgs e, TableSetup ts)
        {
            Graphics g = e.Graphics;
            // Without a left margin, cover content starts 60 units in, and the title sits 60 units
            // below the top margin.
            int x = PLeft > 0 ? PLeft : 60, y = PTop + 60;
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Center;
            sf.LineAlignment = StringAlignment.Center;
            g.DrawString(ts.Lb_bt, new Font("隶书", 26, FontStyle.Bold), DrawBrush, new RectangleF(0, y, PWidth, 60), sf);
            y += 100;
            Font f = new Font("楷体", 14);
            string[] labs = { "工程编号：", "工程名称：", "工程部位：", "备    注：", "", "日    期：" };
            // Labels pair with arrStr by index. Index 4 has an empty label, so that entry is
            // skipped, and a null or short arrStr prints fewer lines.
            for (int i = 0; arrStr != null && i < Math.Min(arrStr.Length, labs.Length); i++)
            {
                if (labs[i] == "") continue;
                g.DrawString(labs[i] + arrStr[i], f, DrawBrush, x + 40, y);
                y += 36;
            }
            y += 20;
            int w = PWidth - 2 * x, n = 0;
            foreach (DataGridViewColumn col in dgv3.Columns) if (col.Visible) n++;
            // Visible columns share the width equally; Math.Max keeps the divisor at least 1 when
            // no column is visible.
            int cw = w / Math.Max(n, 1);
            // Pass -1 draws the header row; the data rows stop before the grid's last row.
            for (int i = -1; i < dgv3.RowCount - 1; i++)
            {
                int k = 0;
                foreach (DataGridViewColumn col in dgv3.Columns)
                {
                    if (!col.Visible) continue;
                    RectangleF r = new RectangleF(x + k * cw, y, cw, 30);
                    g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height);
                    g.DrawString(i < 0 ? col.HeaderText : "" + dgv3[col.Index, i].Value, f, DrawBrush, r, sf);
                    k++;
                }
                y += 30;
            }
            // The unit name is centred across the full page width, 60 units above the bottom
            // margin.
            g.DrawString(ts.Fmdwmc, f, DrawBrush, new RectangleF(0, PHeigh - PBottom - 60, PWidth, 30), sf);
        }

        /// <summary>
        /// 二维码点阵转图
        /// </summary>
        public static Bitmap toBitmap(BitMatrix matrix)
        {
            // Each matrix cell becomes one pixel with no scaling: set cells are black and all
            // others white.
            Bitmap bmp = new Bitmap(matrix.Width, matrix.Height);
            for (int x = 0; x < matrix.Width; x++)
            {
                for (int y = 0; y < matrix.Height; y++) bmp.SetPixel(x, y, matrix[x, y] ? Color.Black : Color.White);
            }
            return bmp;
        }
    }
}
