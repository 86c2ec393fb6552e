/*
 * Gathers the limiting characters (default KL), one of three numbering orders from a drop-down
 * list that starts on 自上而下, and a start number, then on 开始编号 connects to CAD and passes them to
 * Liangbianhao_tongji.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace Tool
{
    /// <summary>
    /// 梁编号：框选梁名文字，按限定字符筛选、按编号顺序给相同梁名同一编号 n#，并注明个数 (kP)。
    /// g_setup 给出编号文字高度。
    /// </summary>
    public class GirderNumber : Form
    {
        public GlobalSetup g_setup;
        private Label label1;
        private TextBox textBox_xdzf;
        private Label label2;
        private ComboBox comboBox_bhsx;
        private Label label3;
        private TextBox textBox_qsbh;
        private Button 开始编号;

        public GirderNumber()
        {
            InitializeComponent();
        }

        private void 开始编号_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            // The text height is cast to int here, dropping any fractional part.
            ac.Liangbianhao_tongji(textBox_xdzf.Text, comboBox_bhsx.Text, ac.TextToInt(textBox_qsbh.Text), (int)g_setup.bzzg);
        }

        private void InitializeComponent()
        {
            label1 = new Label();
            textBox_xdzf = new TextBox();
            label2 = new Label();
            comboBox_bhsx = new ComboBox();
            label3 = new Label();
            textBox_qsbh = new TextBox();
            开始编号 = new Button();
            label1.AutoSize = true;
            label1.Location = new Point(24, 23);
            label1.Text = "限定字符：";
            textBox_xdzf.Location = new Point(100, 20);
            textBox_xdzf.Name = "textBox_xdzf";
            textBox_xdzf.Size = new Size(110, 21);
            textBox_xdzf.Text = "KL";
            label2.AutoSize = true;
            label2.Location = new Point(24, 53);
            label2.Text = "编号顺序：";
            comboBox_bhsx.DropDownStyle = ComboBoxStyle.DropDownList;
            comboBox_bhsx.Items.AddRange(new object[] { "自上而下", "自下而上", "上下分别" });
            comboBox_bhsx.Location = new Point(100, 50);
            comboBox_bhsx.Name = "comboBox_bhsx";
            comboBox_bhsx.Size = new Size(110, 20);
            comboBox_bhsx.SelectedIndex = 0;
            label3.AutoSize = true;
            label3.Location = new Point(24, 83);
            label3.Text = "起始编号：";
            textBox_qsbh.Location = new Point(100, 80);
            textBox_qsbh.Name = "textBox_qsbh";
            textBox_qsbh.Size = new Size(110, 21);
            textBox_qsbh.Text = "1";
            开始编号.Location = new Point(70, 116);
            开始编号.Name = "开始编号";
            开始编号.Size = new Size(90, 26);
            开始编号.Text = "开始编号";
            开始编号.Click += new EventHandler(开始编号_Click);
            ClientSize = new Size(240, 158);
            Controls.AddRange(new Control[] { label1, textBox_xdzf, label2, comboBox_bhsx, label3, textBox_qsbh, 开始编号 });
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "梁编号";
            TopMost = true;
        }
    }
}
