/*
 * Prints sheets of numbered barcode cards from a WinForms dialog. On load it restores the logo
 * path and the four text fields from a binary settings file, and on closing it writes them back.
 * The preview button parses the number range, closes the form, shows a print dialog and then a
 * maximized preview. The preview and print runs call the PrintPage handler once per page. That
 * handler draws ten cards per page and carries its position in the shared currentRow and
 * currentPage fields between calls. The mouse wheel changes the preview zoom within fixed bounds.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.IO;
using Diagram;
using Publics;

namespace Tool
{
    /// <summary>
    /// BarcodeCardForm 的摘要说明。
    /// </summary>
    public class BarcodeCardForm : Form
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Button 打印预览;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox textBox_bt;
        private System.Windows.Forms.TextBox textBox_xm;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox textBox_bhqz;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox textBox_qzbh;
        private System.Windows.Forms.Label label4;
        /// <summary>
        /// Replaced by the deserialized settings on load; holds the logo path and the last field
        /// values, and is saved again on closing.
        /// </summary>
        private ToolSetup tool_setup = new ToolSetup();//控管设置
        private Methods met = new Methods();

        #region  预览变量
        private System.Drawing.Printing.PrintDocument pdDocument = new System.Drawing.Printing.PrintDocument();
        private System.Windows.Forms.PageSetupDialog dlgPageSetup = new System.Windows.Forms.PageSetupDialog();
        private System.Windows.Forms.PrintDialog dlgPrint = new System.Windows.Forms.PrintDialog();
        private System.Windows.Forms.PrintPreviewDialog dlgPrintPreview = new System.Windows.Forms.PrintPreviewDialog();
        private System.Drawing.Pen Pen = new System.Drawing.Pen(System.Drawing.Brushes.Blue, 0.5f);
        private System.Drawing.SolidBrush DrawBrush = new System.Drawing.SolidBrush(System.Drawing.Color.Black);
        private System.Drawing.SolidBrush DrawBrush1 = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(150, 150, 150));
        private System.Drawing.StringFormat StrFormat = new System.Drawing.StringFormat();
        /// <summary>
        /// Next card number to draw; set to qsbh before printing and advanced across PrintPage
        /// calls.
        /// </summary>
        private int currentRow;

        private int currentPage = 1; //当前页
        private int totalPage = 0;//总页数
        private int PLeft;//页边距
        private int PTop;//页边距
        private int PBottom;//页边距
        private int PWidth;//页边距
        private int PHeigh;//页边距
        /// <summary>
        /// Current preview zoom, stepped by 0.1 per wheel notch.
        /// </summary>
        private float zoo = 1;//缩放系数
        #endregion

        private Bitmap bitmap;
        private string bt, xm, bhqz;
        /// <summary>
        /// Inclusive first and last card numbers parsed from the "start-end" text.
        /// </summary>
        private int qsbh = 0, jsbh = 0;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码
        /// <summary>
        /// 设计器支持所需的方法 - 不要使用代码编辑器修改
        /// 此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BarcodeCardForm));
            this.打印预览 = new System.Windows.Forms.Button();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.textBox_bt = new System.Windows.Forms.TextBox();
            this.textBox_xm = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.textBox_bhqz = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.textBox_qzbh = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // 打印预览
            // 
            this.打印预览.Location = new System.Drawing.Point(126, 25);
            this.打印预览.Name = "打印预览";
            this.打印预览.Size = new System.Drawing.Size(90, 26);
            this.打印预览.TabIndex = 0;
            this.打印预览.Text = "打印预览";
            this.打印预览.UseVisualStyleBackColor = true;
            this.打印预览.Click += new System.EventHandler(this.打印预览_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Location = new System.Drawing.Point(30, 25);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(80, 25);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Click += new System.EventHandler(this.pictureBox1_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(34, 72);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 12);
            this.label1.TabIndex = 2;
            this.label1.Text = "档名：";
            // 
            // textBox_bt
            // 
            this.textBox_bt.Location = new System.Drawing.Point(93, 69);
            this.textBox_bt.Name = "textBox_bt";
            this.textBox_bt.Size = new System.Drawing.Size(116, 21);
            this.textBox_bt.TabIndex = 3;
            this.textBox_bt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // textBox_xm
            // 
            this.textBox_xm.Location = new System.Drawing.Point(93, 96);
            this.textBox_xm.Name = "textBox_xm";
            this.textBox_xm.Size = new System.Drawing.Size(116, 21);
            this.textBox_xm.TabIndex = 5;
            this.textBox_xm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(34, 99);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 12);
            this.label2.TabIndex = 4;
            this.label2.Text = "项目：";
            // 
            // textBox_bhqz
            // 
            this.textBox_bhqz.Location = new System.Drawing.Point(93, 123);
            this.textBox_bhqz.Name = "textBox_bhqz";
            this.textBox_bhqz.Size = new System.Drawing.Size(116, 21);
            this.textBox_bhqz.TabIndex = 7;
            this.textBox_bhqz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(34, 126);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(53, 12);
            this.label3.TabIndex = 6;
            this.label3.Text = "编号前缀：";
            // 
            // textBox_qzbh
            // 
            this.textBox_qzbh.Location = new System.Drawing.Point(93, 150);
            this.textBox_qzbh.Name = "textBox_qzbh";
            this.textBox_qzbh.Size = new System.Drawing.Size(116, 21);
            this.textBox_qzbh.TabIndex = 9;
            this.textBox_qzbh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(34, 153);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(53, 12);
            this.label4.TabIndex = 8;
            this.label4.Text = "起止号：";
            // 
            // BarcodeCardForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(248, 193);
            this.Controls.Add(this.textBox_qzbh);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.textBox_bhqz);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.textBox_xm);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.textBox_bt);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.打印预览);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BarcodeCardForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "条码卡打印";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.BarcodeCardForm_FormClosing);
            this.Load += new System.EventHandler(this.BarcodeCardForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        public BarcodeCardForm()
        {
            //
            // Windows 窗体设计器支持所必需的
            //
            InitializeComponent();
        }

        private void BarcodeCardForm_Load(object sender, EventArgs e)
        {
            // When this yields null, the controls keep their designer defaults.
            object tool_setup1 = met.BinaryDeserialize(EssInfo.dqszPath + "Tool.set");
            if (tool_setup1 != null)
            {
                tool_setup = (ToolSetup)tool_setup1;
                if (tool_setup.logo_yctm != "")
                {
                    // A saved logo path whose file no longer exists falls back to NewLogo.bmp in
                    // the startup folder, and that path is kept in the settings.
                    if (!File.Exists(tool_setup.logo_yctm)) tool_setup.logo_yctm = Application.StartupPath + "\\NewLogo.bmp";
                    pictureBox1.Image = Image.FromFile(tool_setup.logo_yctm);
                    textBox_xm.Text = tool_setup.xm_yctm;
                    textBox_bt.Text = tool_setup.bt_yctm;
                    textBox_bhqz.Text = tool_setup.bhqz_yctm;
                    textBox_qzbh.Text = tool_setup.qsbh_yctm;
                }
            }
        }

        private void BarcodeCardForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            tool_setup.xm_yctm = textBox_xm.Text;
            tool_setup.bt_yctm = textBox_bt.Text;
            tool_setup.bhqz_yctm = textBox_bhqz.Text;
            tool_setup.qsbh_yctm = textBox_qzbh.Text;
            // The logo path chosen in pictureBox1_Click is saved together with the text fields.
            met.BinarySerialize(EssInfo.dqszPath + "Tool.set", tool_setup);
        }

        //选择
        private void pictureBox1_Click(object sender, EventArgs e)
        {
            string filePath = met.Open(Application.StartupPath + "\\", "Bitmap Image(*.bmp)|*.bmp|All Files(*.*)|*.*", "打开");
            // An empty result leaves the current logo and stored path unchanged.
            if (filePath != "")
            {
                pictureBox1.Image = Image.FromFile(filePath);
                tool_setup.logo_yctm = filePath;
            }
        }

        private void 打印预览_Click(object sender, EventArgs e)
        {
            try
            {
                // A logo path that cannot be loaded throws here and ends in the message below,
                // before any dialog opens.
                bitmap = new Bitmap(tool_setup.logo_yctm);
                bt = textBox_bt.Text;
                xm = textBox_xm.Text;
                bhqz = textBox_bhqz.Text;
                // The range must look like "1-25", which gives qsbh 1 and jsbh 25. Text without a
                // dash, or a non-numeric part, throws and is reported by the catch below.
                string[] qzbh = textBox_qzbh.Text.Split(new char[] { '-' });
                qsbh = int.Parse(qzbh[0]);
                jsbh = int.Parse(qzbh[1]);

                // Closing raises FormClosing, which saves the field values just read; the print
                // dialogs used below are separate objects.
                this.Close();
                StrFormat.Alignment = StringAlignment.Center; //设置文本格式.水平居中
                StrFormat.LineAlignment = StringAlignment.Center; //设置文本格式.垂直居中
                StrFormat.Trimming = StringTrimming.EllipsisCharacter; //设置文本格式.省略指定字符
                dlgPrint.Document = pdDocument;
                // The result is checked only later: page settings and handlers are set up either
                // way, but the preview opens only on OK.
                DialogResult dr = dlgPrint.ShowDialog();

                dlgPageSetup.Document = pdDocument;
                pdDocument.DefaultPageSettings = dlgPageSetup.PageSettings;

                #region 边距
                PLeft = 40;//页边距
                PTop = 40;//页边距
                PBottom = 60;//页边距
                PWidth = pdDocument.DefaultPageSettings.Bounds.Width;//页边距
                // The page height positions the page footer in dgvPrinter_PrintPage.
                PHeigh = pdDocument.DefaultPageSettings.Bounds.Height;//页边距
                #endregion
                currentRow = qsbh;
                // Rounds the card count divided by ten up to whole pages: 1-25 gives 2.5 + 0.499 =
                // 2.999, which rounds to 3; 1-20 gives 2.499, which rounds to 2.
                totalPage = (int)Math.Round((jsbh - qsbh + 1) / 10.0 + 0.499, 0);//总页数
                pdDocument.PrintPage += new PrintPageEventHandler(this.dgvPrinter_PrintPage);
                pdDocument.DocumentName = textBox_bt.Text;
                dlgPrintPreview.MouseWheel += new MouseEventHandler(dlgPrintPreview_MouseWheel);
                if (dr == DialogResult.OK)
                {
                    dlgPrintPreview.Document = pdDocument;
                    dlgPrintPreview.WindowState = FormWindowState.Maximized;//最大化显示
                    dlgPrintPreview.PrintPreviewControl.Zoom = 1;//缩放大小
                    dlgPrintPreview.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + ",无法预览，可能因为没有安装打印机！");
            }
        }

        //缩放
        private void dlgPrintPreview_MouseWheel(object sender, MouseEventArgs e)
        {
            int delta = e.Delta;             //鼠标滚动值
            // Zoom changes only while it stays inside the limits: scrolling down stops once zoo is
            // no longer above 0.3, and scrolling up stops once it reaches 2.
            if ((delta < 0 && zoo > 0.3) || (delta > 0 && zoo < 2))
            {
                if (delta < 0)               //向下滚动
                    zoo -= 0.1F;
                else                       //向上滚动
                    zoo += 0.1F;
                dlgPrintPreview.PrintPreviewControl.Zoom = zoo;
            }
        }

        /// <summary>
        /// 生成条码
        /// </summary>
        private void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            Font printFont = new Font("黑体", 12, FontStyle.Regular);
            Font printHeadFont = new Font("方正黑简体", 12, FontStyle.Regular);
            Font printFontBHQZ = new Font("黑体", 36, FontStyle.Bold);
            Font printFontTXT = new Font("黑体", 10.5F, FontStyle.Regular);
            int row = 0; //当前行
            int x = 0, y = 0;//行、列
            int left, top;//偏移左x、上y
            string txt;//text
            // Draws at most ten cards on this page and stops early after the card numbered jsbh.
            for (; (row < 10) && (currentRow < jsbh + 1); row++)
            {
                // Lays cards out in two columns and five rows. Card 3 on a page gets x = 1 and y =
                // 1, so left = 40 + 400 = 440 and top = 40 + 220 = 260.
                x = row / 2;
                y = row % 2;
                left = PLeft + 400 * y;
                top = PTop + 220 * x;
                // Pads the number to at least four digits, so 7 becomes "0007"; larger numbers
                // keep all their digits.
                txt = String.Format("{0:0000}", currentRow);
                e.Graphics.DrawRectangle(Pen, left, top, 330, 170);
                e.Graphics.DrawImage(bitmap, left, top, 80, 25);//logo图片显示在打印面
                // The project name is measured so the title can start right after it and the
                // underline spans exactly its width.
                SizeF crSize = e.Graphics.MeasureString(xm, printFont);
                int crWidth = (int)crSize.Width;
                e.Graphics.DrawString(xm, printFont, DrawBrush, left + 90, top + 9);
                e.Graphics.DrawLine(Pen, left + 90, top + 27, left + 90 + crWidth, top + 27);
                e.Graphics.DrawString(bt, printHeadFont, DrawBrush, left + 90 + crWidth, top + 10);
                e.Graphics.DrawString(txt, printFontBHQZ, DrawBrush, left + 25, top + 40);
                e.Graphics.DrawString("过样品尺寸：", printFontTXT, DrawBrush, left + 170, top + 35);
                e.Graphics.DrawString("规定尺寸：", printFontTXT, DrawBrush, left + 170, top + 55);
                e.Graphics.DrawString("规定颜色：", printFontTXT, DrawBrush, left + 170, top + 75);
                e.Graphics.DrawString("校对后颜色：", printFontTXT, DrawBrush, left + 170, top + 95);
                // The barcode encodes the prefix followed by the padded number, so prefix "A" with
                // number 7 gives "A0007".
                met.DrawCode39(e.Graphics, bhqz + txt, left + 45, top + 115, 30);
                currentRow++;
            }
            // Incremented before the footer is drawn, so the footer shows currentPage - 1 as this
            // page's number.
            currentPage++;//计数用
            e.Graphics.DrawString("第" + (currentPage - 1) + "页 ，共" + totalPage + "页", printFont, DrawBrush, e.PageBounds.Width / 2 + 180, PHeigh - PBottom + 5);//下页脚
            // Requests another page while numbers remain. Otherwise it resets currentRow and
            // currentPage, so that printing from the preview starts again at the first card.
            if (currentRow < jsbh + 1)
            {
                e.HasMorePages = true;
            }
            else
            {
                currentRow = qsbh;
                currentPage = 1;
                e.HasMorePages = false;
            }
        }
    }
}
