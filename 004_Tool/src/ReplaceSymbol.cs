/*
 * Four boxes hold the spellings to look for, each labelled with the code it maps to. The click
 * copies their texts in order and passes them to Acad.Replace along with the hint box, progress
 * bar and label.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace Tool
{
    /// <summary>
    /// 替换钢筋符号：框选文字，把图中四种钢筋符号的写法换成 \U+0394、\U+03A6、\U+0394H、\U+0394C。
    /// 空的一项不替换。
    /// </summary>
    public class ReplaceSymbol : Form
    {
        /// <summary>
        /// Order matters: textBox_fh[i] sits beside codes[i], so M[i] is the spelling replaced by
        /// the i-th code.
        /// </summary>
        private TextBox[] textBox_fh = new TextBox[4];
        private TextBox textBox2;
        private ProgressBar progressBar1;
        private Label label3;
        private Button 替换;

        public ReplaceSymbol()
        {
            InitializeComponent();
        }

        private void 替换_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD()) return;
            string[] M = new string[4];
            for (int i = 0; i < 4; i++) M[i] = textBox_fh[i].Text;
            // The progress bar takes the place of the hint box while the texts are replaced.
            ac.Replace(M, progressBar1, textBox2, label3);
        }

        private void InitializeComponent()
        {
            string[] codes = { @"\U+0394", @"\U+03A6", @"\U+0394H", @"\U+0394C" };
            for (int i = 0; i < 4; i++)
            {
                Label label = new Label();
                label.AutoSize = true;
                label.Location = new Point(130, 23 + i * 30);
                label.Text = "→ " + codes[i];
                textBox_fh[i] = new TextBox();
                textBox_fh[i].Location = new Point(20, 20 + i * 30);
                textBox_fh[i].Name = "textBox_fh" + (i + 1);
                textBox_fh[i].Size = new Size(100, 21);
                Controls.Add(label);
                Controls.Add(textBox_fh[i]);
            }
            textBox2 = new TextBox();
            progressBar1 = new ProgressBar();
            label3 = new Label();
            替换 = new Button();
            textBox2.Location = new Point(20, 140);
            textBox2.ReadOnly = true;
            textBox2.Size = new Size(220, 21);
            textBox2.Text = "点替换后框选要替换的文字";
            progressBar1.Visible = false;
            label3.AutoSize = true;
            label3.Location = new Point(20, 170);
            label3.Name = "label3";
            替换.Location = new Point(250, 137);
            替换.Name = "替换";
            替换.Size = new Size(70, 26);
            替换.Text = "替换";
            替换.Click += new EventHandler(替换_Click);
            ClientSize = new Size(340, 196);
            Controls.AddRange(new Control[] { textBox2, progressBar1, label3, 替换 });
            progressBar1.BringToFront();
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "替换钢筋符号";
            TopMost = true;
        }
    }
}
