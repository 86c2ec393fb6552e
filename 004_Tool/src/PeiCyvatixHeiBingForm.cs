/*
 * A one-button form. The click connects to CAD and passes the progress bar and label to
 * Acad.peijinbiaozhuhebing, which does the merging and reports through them.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace Tool
{
    /// <summary>
    /// 配筋标注合并：框选配筋文字，把单独的 @间距 文字并入其左侧(竖排则下方)带括号的钢筋标注。
    /// </summary>
    public class PeiCyvatixHeiBingForm : Form
    {
        private Label label1;
        private ProgressBar progressBar1;
        private Button 开始合并;

        public PeiCyvatixHeiBingForm()
        {
            InitializeComponent();
        }

        private void 开始合并_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            // Connects without a setup argument.
            if (!ac.ConnectCAD()) return;
            ac.peijinbiaozhuhebing(progressBar1, label1);
        }

        private void InitializeComponent()
        {
            label1 = new Label();
            progressBar1 = new ProgressBar();
            开始合并 = new Button();
            label1.AutoSize = true;
            label1.Location = new Point(20, 20);
            label1.Name = "label1";
            label1.Text = "框选配筋标注文字";
            progressBar1.Location = new Point(20, 44);
            progressBar1.Size = new Size(260, 20);
            开始合并.Location = new Point(105, 76);
            开始合并.Name = "开始合并";
            开始合并.Size = new Size(90, 26);
            开始合并.Text = "开始合并";
            开始合并.Click += new EventHandler(开始合并_Click);
            ClientSize = new Size(300, 116);
            Controls.AddRange(new Control[] { label1, progressBar1, 开始合并 });
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "配筋标注合并";
            TopMost = true;
        }
    }
}
