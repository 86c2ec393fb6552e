/*
 * On 开始编号 the form connects to CAD with g_setup, reads the start number and places prefix plus
 * number at each picked point, with text height g_setup.bzzg.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace Tool
{
    /// <summary>
    /// 递增编号：在CAD中逐个点选位置，写入 前缀+编号，编号逐个加一。g_setup 给出文字高度。
    /// </summary>
    public class AscendNumber : Form
    {
        public GlobalSetup g_setup;
        private Label label1;
        private TextBox textBox_qz;
        private Label label2;
        private TextBox textBox_qsbh;
        private Button 开始编号;

        public AscendNumber()
        {
            InitializeComponent();
        }

        private void 开始编号_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            // A failed connection returns before the start number is read or written back.
            if (!ac.ConnectCAD(g_setup)) return;
            int bh = ac.TextToInt(textBox_qsbh.Text);
            try
            {
                // Points are picked one after another, up to 99; a cancelled pick throws and ends
                // the numbering.
                for (int i = 1; i < 100; i++, bh++)
                {
                    // bh rises only after a text is placed: starting at 5, three picks then a
                    // cancel write 5, 6 and 7 and leave 8 in the box.
                    double[] pt = ac.ClickSelectPoint("请点选第" + bh + "号的位置！");
                    ac.DimensionText("", textBox_qz.Text + bh, pt, g_setup.bzzg, 0);
                }
            }
            catch
            {
            }
            // The next number to place, so a second run goes on from here.
            textBox_qsbh.Text = "" + bh;
        }

        private void InitializeComponent()
        {
            label1 = new Label();
            textBox_qz = new TextBox();
            label2 = new Label();
            textBox_qsbh = new TextBox();
            开始编号 = new Button();
            label1.AutoSize = true;
            label1.Location = new Point(24, 23);
            label1.Text = "前缀：";
            textBox_qz.Location = new Point(100, 20);
            textBox_qz.Name = "textBox_qz";
            textBox_qz.Size = new Size(110, 21);
            label2.AutoSize = true;
            label2.Location = new Point(24, 53);
            label2.Text = "起始编号：";
            textBox_qsbh.Location = new Point(100, 50);
            textBox_qsbh.Name = "textBox_qsbh";
            textBox_qsbh.Size = new Size(110, 21);
            textBox_qsbh.Text = "1";
            开始编号.Location = new Point(70, 86);
            开始编号.Name = "开始编号";
            开始编号.Size = new Size(90, 26);
            开始编号.Text = "开始编号";
            开始编号.Click += new EventHandler(开始编号_Click);
            ClientSize = new Size(240, 128);
            Controls.AddRange(new Control[] { label1, textBox_qz, label2, textBox_qsbh, 开始编号 });
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "递增编号";
            TopMost = true;
        }
    }
}
