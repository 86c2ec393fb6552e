/*
 * A tool window for measuring folded-beam stirrups in CAD. On load it fills its boxes from
 * h_setup, and on closing it writes them back. The button walks the user through a fixed series of
 * CAD picks: a size text, a stirrup text, the beam's bottom edge, the mold sides when they are
 * needed, and an anchor point. It then writes one or two dimension texts there and, when data is
 * set, adds matching rows to it. The fields jm and pj keep the last size and stirrup texts across
 * clicks.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Data;
using Publics;



namespace FoldedBeam
{
    public class HoopingForm : Form
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.ComboBox comboBox_lgsl;
        internal System.Windows.Forms.TextBox textBox_wmpd;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.TextBox textBox_fjguj;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.ComboBox comboBox_jmgd;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.ComboBox comboBox_gjxz;
        internal System.Windows.Forms.Button 量取尺寸;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label label6;
        internal System.Windows.Forms.TextBox GjsxbhcTextBox;
        internal System.Windows.Forms.TextBox GjlcbhcTextBox;
        internal System.Windows.Forms.Label label7;
        internal System.Windows.Forms.TextBox textBox_wmbh;
        internal System.Windows.Forms.Label label8;
        internal System.Windows.Forms.TextBox textBox_lgpj;
        internal System.Windows.Forms.Label label9;
        /// <summary>
        /// g_setup and h_setup must be assigned before the form is shown, because Load, FormClosing
        /// and the click handler use them without a null check.
        /// </summary>
        public GlobalSetup g_setup;
        public HoopingSetup h_setup;
        /// <summary>
        /// Null skips row output. Each row is added with six positional values, so the table needs
        /// at least six columns whose types accept them.
        /// </summary>
        public DataTable data;//量料行，由折梁窗口的料表取走
        Acad cad;
        Methods met;
        /// <summary>
        /// jm and pj survive between clicks, which lets an empty pick reuse the previous size or
        /// stirrup text.
        /// </summary>
        string jm = "";
        string pj = "";

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        override protected void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(HoopingForm));
            this.Label5 = new System.Windows.Forms.Label();
            this.comboBox_lgsl = new System.Windows.Forms.ComboBox();
            this.textBox_wmpd = new System.Windows.Forms.TextBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.textBox_fjguj = new System.Windows.Forms.TextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.comboBox_jmgd = new System.Windows.Forms.ComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.comboBox_gjxz = new System.Windows.Forms.ComboBox();
            this.量取尺寸 = new System.Windows.Forms.Button();
            this.Label1 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.GjsxbhcTextBox = new System.Windows.Forms.TextBox();
            this.GjlcbhcTextBox = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.textBox_wmbh = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.textBox_lgpj = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(18, 79);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(53, 12);
            this.Label5.TabIndex = 23;
            this.Label5.Text = "拉 锁 数";
            // 
            // comboBox_lgsl
            // 
            this.comboBox_lgsl.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_lgsl.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_lgsl.FormattingEnabled = true;
            this.comboBox_lgsl.Items.AddRange(new object[] {
            "自动",
            "1",
            "2",
            "3",
            "4"});
            this.comboBox_lgsl.Location = new System.Drawing.Point(77, 74);
            this.comboBox_lgsl.Name = "comboBox_lgsl";
            this.comboBox_lgsl.Size = new System.Drawing.Size(75, 22);
            this.comboBox_lgsl.TabIndex = 22;
            // 
            // textBox_wmpd
            // 
            this.textBox_wmpd.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBox_wmpd.ForeColor = System.Drawing.Color.Blue;
            this.textBox_wmpd.Location = new System.Drawing.Point(77, 189);
            this.textBox_wmpd.Name = "textBox_wmpd";
            this.textBox_wmpd.Size = new System.Drawing.Size(75, 23);
            this.textBox_wmpd.TabIndex = 21;
            this.textBox_wmpd.TextAlign = HorizontalAlignment.Center;
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(18, 194);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(53, 12);
            this.Label4.TabIndex = 20;
            this.Label4.Text = "上下偏正";
            // 
            // textBox_fjguj
            // 
            this.textBox_fjguj.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBox_fjguj.ForeColor = System.Drawing.Color.Blue;
            this.textBox_fjguj.Location = new System.Drawing.Point(77, 160);
            this.textBox_fjguj.Name = "textBox_fjguj";
            this.textBox_fjguj.Size = new System.Drawing.Size(75, 23);
            this.textBox_fjguj.TabIndex = 19;
            this.textBox_fjguj.TextAlign = HorizontalAlignment.Center;
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(18, 165);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(53, 12);
            this.Label3.TabIndex = 18;
            this.Label3.Text = "附加骨架";
            // 
            // comboBox_jmgd
            // 
            this.comboBox_jmgd.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_jmgd.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_jmgd.FormattingEnabled = true;
            this.comboBox_jmgd.Items.AddRange(new object[] {
            "自动",
            "0.5",
            "实物"});
            this.comboBox_jmgd.Location = new System.Drawing.Point(77, 46);
            this.comboBox_jmgd.Name = "comboBox_jmgd";
            this.comboBox_jmgd.Size = new System.Drawing.Size(75, 22);
            this.comboBox_jmgd.TabIndex = 17;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(18, 51);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(53, 12);
            this.Label2.TabIndex = 16;
            this.Label2.Text = "校模高度";
            // 
            // comboBox_gjxz
            // 
            this.comboBox_gjxz.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_gjxz.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_gjxz.FormattingEnabled = true;
            this.comboBox_gjxz.Items.AddRange(new object[] {
            "标准",
            "连体"});
            this.comboBox_gjxz.Location = new System.Drawing.Point(77, 18);
            this.comboBox_gjxz.Name = "comboBox_gjxz";
            this.comboBox_gjxz.Size = new System.Drawing.Size(75, 22);
            this.comboBox_gjxz.TabIndex = 15;
            // 
            // 量取尺寸
            // 
            this.量取尺寸.ForeColor = System.Drawing.Color.Blue;
            this.量取尺寸.Location = new System.Drawing.Point(42, 279);
            this.量取尺寸.Name = "量取尺寸";
            this.量取尺寸.Size = new System.Drawing.Size(110, 26);
            this.量取尺寸.TabIndex = 14;
            this.量取尺寸.Text = "量取尺寸";
            this.量取尺寸.UseVisualStyleBackColor = true;
            this.量取尺寸.Click += new System.EventHandler(this.量取尺寸_Click);
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(18, 23);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(53, 12);
            this.Label1.TabIndex = 13;
            this.Label1.Text = "骨架形状";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(18, 218);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(53, 24);
            this.label6.TabIndex = 24;
            this.label6.Text = "骨架收缩\r\n    标准差";
            this.label6.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // GjsxbhcTextBox
            // 
            this.GjsxbhcTextBox.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.GjsxbhcTextBox.ForeColor = System.Drawing.Color.Blue;
            this.GjsxbhcTextBox.Location = new System.Drawing.Point(77, 218);
            this.GjsxbhcTextBox.Name = "textBox_gjsxbhc";
            this.GjsxbhcTextBox.Size = new System.Drawing.Size(75, 23);
            this.GjsxbhcTextBox.TabIndex = 25;
            this.GjsxbhcTextBox.TextAlign = HorizontalAlignment.Center;
            // 
            // GjlcbhcTextBox
            // 
            this.GjlcbhcTextBox.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.GjlcbhcTextBox.ForeColor = System.Drawing.Color.Blue;
            this.GjlcbhcTextBox.Location = new System.Drawing.Point(77, 247);
            this.GjlcbhcTextBox.Name = "textBox_gjlcbhc";
            this.GjlcbhcTextBox.Size = new System.Drawing.Size(75, 23);
            this.GjlcbhcTextBox.TabIndex = 26;
            this.GjlcbhcTextBox.TextAlign = HorizontalAlignment.Center;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(18, 246);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(53, 24);
            this.label7.TabIndex = 27;
            this.label7.Text = "骨架布料\r\n    标准差";
            this.label7.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // textBox_wmbh
            // 
            this.textBox_wmbh.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBox_wmbh.ForeColor = System.Drawing.Color.Blue;
            this.textBox_wmbh.Location = new System.Drawing.Point(77, 131);
            this.textBox_wmbh.Name = "textBox_wmbh";
            this.textBox_wmbh.Size = new System.Drawing.Size(75, 23);
            this.textBox_wmbh.TabIndex = 28;
            this.textBox_wmbh.TextAlign = HorizontalAlignment.Center;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(18, 136);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(53, 12);
            this.label8.TabIndex = 29;
            this.label8.Text = "物面搭接";
            // 
            // textBox_lgpj
            // 
            this.textBox_lgpj.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.textBox_lgpj.ForeColor = System.Drawing.Color.Blue;
            this.textBox_lgpj.Location = new System.Drawing.Point(77, 102);
            this.textBox_lgpj.Name = "textBox_lgpj";
            this.textBox_lgpj.Size = new System.Drawing.Size(75, 23);
            this.textBox_lgpj.TabIndex = 30;
            this.textBox_lgpj.TextAlign = HorizontalAlignment.Center;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(18, 107);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(53, 12);
            this.label9.TabIndex = 31;
            this.label9.Text = "拉 锁 断";
            // 
            // HoopingForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(181, 320);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.textBox_lgpj);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.textBox_wmbh);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.GjlcbhcTextBox);
            this.Controls.Add(this.GjsxbhcTextBox);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.comboBox_lgsl);
            this.Controls.Add(this.textBox_wmpd);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.textBox_fjguj);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.comboBox_jmgd);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.comboBox_gjxz);
            this.Controls.Add(this.量取尺寸);
            this.Controls.Add(this.Label1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "HoopingForm";
            this.Text = "褶骨量料";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.HoopingForm_FormClosing);
            this.Load += new System.EventHandler(this.HoopingForm_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public HoopingForm()
        {
            cad = new Acad();
            met = new Methods();
            InitializeComponent();
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HoopingForm_Load(object sender, EventArgs e)
        {
            // Pins the form to the top-right of the primary monitor: on a 1920-pixel screen, a
            // 200-pixel-wide form lands at x=1720, y=0.
            int width = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width;
            this.Location = new System.Drawing.Point(width - this.Width, 0);

            comboBox_gjxz.Text = h_setup.SteelType;
            comboBox_jmgd.Text = h_setup.CoverThickness;
            comboBox_lgsl.Text = h_setup.StirrupCount;
            textBox_lgpj.Text = h_setup.StirrupSpacing;
            textBox_wmpd.Text = h_setup.SurfaceGrade;
            GjsxbhcTextBox.Text = "" + h_setup.DefaultUpperCount;
            GjlcbhcTextBox.Text = "" + h_setup.DefaultLowerCount;
            textBox_wmbh.Text = "" + h_setup.FaceNumber;
            textBox_fjguj.Text = "" + h_setup.AttachmentIndex;
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void HoopingForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The text boxes are stored back verbatim, while the four count boxes are converted
            // through TextToInt before being stored.
            h_setup.SteelType = comboBox_gjxz.Text;
            h_setup.CoverThickness = comboBox_jmgd.Text;
            h_setup.StirrupCount = comboBox_lgsl.Text;
            h_setup.StirrupSpacing = textBox_lgpj.Text;
            h_setup.SurfaceGrade = textBox_wmpd.Text;
            // TextToInt reads the first run of digits, so an empty box saves 0 and "2.5" saves 2.
            h_setup.DefaultUpperCount = met.TextToInt(GjsxbhcTextBox.Text);
            h_setup.DefaultLowerCount = met.TextToInt(GjlcbhcTextBox.Text);
            h_setup.FaceNumber = met.TextToInt(textBox_wmbh.Text);
            h_setup.AttachmentIndex = met.TextToInt(textBox_fjguj.Text);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void 量取尺寸_Click(object sender, EventArgs e)
        {
            // This check runs before the CAD connection, so a rejected "连体" entry cancels the
            // command without any picking.
            if (comboBox_gjxz.Text == "连体") {
                if (!textBox_wmpd.Text.Contains("-")) {
                    MessageBox.Show("连体中的上下偏差量，'-'号必须有", "错误", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
            }
            // If the connection fails, the handler returns without a message.
            if (!cad.ConnectCAD(g_setup)) return;
            string sa = "";
            int n = 0, asx = 0;
            float dlsc = 0, dlrsc = 0, drsc = 0;
            string srcd = ""; //数字尺度

            srcd = cad.PickText("点选宣纸外观尺寸（任意文字）：", g_setup.sqhwzys);
            // An empty pick reuses the size from the last run (on the first run there is none, and
            // the size is asked for below). Otherwise the last space-separated word of the picked
            // text is used.
            if (srcd == "") srcd = jm;
            else {
                string[] B = srcd.Split(' ');
                jm = B[B.Length - 1];
            }
            // A[0] and A[1] are the paper width and height. If either is 0, the user is asked
            // once, and that second result is used without a further check.
            int[] A = met.Width_Height(jm);
            if (A[0] == 0 || A[1] == 0) {
                jm = cad.PromptInputString("未得到宣纸尺寸，请手工输入", "如：30.5*49.6");
                A = met.Width_Height(jm);
            }
            // The value in each deduction box is subtracted twice, once per side: with A = {300,
            // 500} and both boxes at 10, FW = 280 and FH = 480.
            float FW = A[0] - (met.TextToInt(GjlcbhcTextBox.Text)) * 2;
            float FH = A[1] - (met.TextToInt(GjsxbhcTextBox.Text)) * 2;
            srcd = "";
            // pj keeps its value from earlier clicks, so an empty pick ends the loop once any
            // earlier pick has set pj; before that, the pick is asked again.
            do {
                srcd = cad.PickText("点选骨架尺寸（任意文字）：", g_setup.sqhwzys);
                if (srcd != "") {
                    pj = cad.thgjfh(srcd, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                }
            } while (srcd == "" && pj == "");
            // gujinshuju fills sa, dlsc, dlrsc and drsc from pj through ref parameters; the
            // spacing values dlrsc and drsc drive the counts below.
            met.gujinshuju(pj, ref n, ref sa, ref dlsc, ref dlrsc, ref drsc, ref asx);

            Double x = 0, y = 0;
            int CDzj = 0;

            // CDzj sums the rounded lengths of up to four connected segments. Any exception from a
            // pick ends the loop and keeps the total so far.
            double[] PP1 = cad.ClickSelectPoint("点选骨架测底：");
            for (int i = 0; i < 4; i++) {
                try {
                    double[] PP2 = cad.ClickSelectPoint(PP1, "点选骨架测底线终点：" + (i + 1) + "/3点选完直接回车");
                    x = Math.Abs(PP2[0] - PP1[0]);
                    y = Math.Abs(PP2[1] - PP1[1]);
                    CDzj = CDzj + met.ceiling(Math.Sqrt(x * x + y * y), 1);
                    PP1 = PP2;
                } catch {
                    break;
                }
            }

            // JMzj stays {0, 0} unless drsc exceeds dlrsc.
            int[] JMzj = new int[2];
            if (drsc > dlrsc) {
                if (comboBox_jmgd.Text == "实物") {
                    string[] temp01 = new string[] { "点选金模宽：", "点选金模长：" };
                    for (int i = 0; i < 2; i++) {
                        double[] PP1jm = cad.ClickSelectPoint(temp01[i]);
                        double[] PP2jm = cad.ClickSelectPoint(PP1jm, "");
                        x = Math.Abs(PP2jm[0] - PP1jm[0]);
                        y = Math.Abs(PP2jm[1] - PP1jm[1]);
                        JMzj[i] = met.ceiling(Math.Sqrt(x * x + y * y), 1);
                        PP1jm = PP2jm;
                    }
                } else {
                    // The height is scaled by the combo value, such as "0.5". "自动" takes 1.5 times
                    // the height and at least 500, the usual length of a densified zone.
                    JMzj[0] = comboBox_jmgd.Text == "自动" ? met.ceiling(Math.Max(A[1] * 1.5, 500), 5) : met.ceiling(A[1] * float.Parse(comboBox_jmgd.Text), 5);
                    JMzj[1] = JMzj[0];
                }
            }
            int FZji = 0;
            // The stirrup count at the normal spacing is computed before rounding. For example,
            // CDzj = 2100, dlrsc = 200 and gssrsz = 0 give 2000/200 + 1 = 11.
            int LGzj = met.ceiling((CDzj - 100) / dlrsc + 1 + g_setup.gssrsz, 1);
            // When the second spacing is not larger, drsc is set equal to dlrsc and the plain
            // count is used. Otherwise LinagGuCyvatix computes the count from the length, the mold
            // sizes and both spacings.
            if (dlrsc >= drsc) {
                drsc = dlrsc;
                FZji = LGzj;
            }
            else FZji = met.LinagGuCyvatix(CDzj, JMzj[0], JMzj[1], dlrsc, drsc, g_setup.gssrsz);
            string gjxx = "";
            // The mold size "底W*Lm/m" is appended only when the computed count falls below the
            // plain count LGzj.
            if (FZji >= LGzj) gjxx = pj;
            else gjxx = pj + " 底" + JMzj[0] + "*" + JMzj[1] + "m/m";

            string Fgjcc = FW + "*" + FH;
            cad.AddLayer("注释", 4);
            double[] PP01 = cad.ClickSelectPoint("点选附图左下角：");
            // For "连体", a closed outline is drawn from the anchor and the size becomes "FW*h1+h2".
            // Here the lower box goes through int.Parse, so an empty or non-integer value throws,
            // unlike the TextToInt reads elsewhere.
            if (comboBox_gjxz.Text == "连体") {
                float wmpd = met.TextToNum(textBox_wmpd.Text) / 100f;
                double[] PP04 = new double[] { PP01[0] + FW, PP01[1], PP01[0], PP01[1], PP01[0], PP01[1] + FH + (int.Parse(GjlcbhcTextBox.Text)) * wmpd, PP01[0] + FW, PP01[1] + FH + (int.Parse(GjlcbhcTextBox.Text)) * wmpd + FW * wmpd, PP01[0] + FW, PP01[1]};
                cad.DrawPolyLine("", PP04, 15, -1, -1f);
                Fgjcc = FW + "*" + (met.ceiling((FH + (int.Parse(GjlcbhcTextBox.Text)) * 2 * wmpd),5)) + "+" + (met.ceiling((FH + (int.Parse(GjlcbhcTextBox.Text)) * 2 * wmpd + FW * wmpd), 5));
            }
            // The label is placed 50 units to the right of the outline's width.
            PP01[0] = PP01[0] + FW + 50;
            // Label format: count plus the extra count, a space, the size, then "A" and the
            // stirrup text.
            string wzs = (FZji + met.TextToInt(textBox_fjguj.Text)) + " " + Fgjcc + "A" + gjxx;
            cad.DimensionText("", wzs, PP01, g_setup.bzzg, 0);
            // In the row, the "*" separators of the size are stored as ";".
            if (data != null) data.Rows.Add("", Fgjcc.Replace('*', ';'), sa + dlsc, 4202, FZji + met.TextToInt(textBox_fjguj.Text), pj);

            // Because && binds tighter than ||, this reads as ("自动" and height minus overlap ≥
            // 450) or a positive typed count. For example, A[1] = 800 with an overlap of 50 gives
            // 750, which qualifies.
            if (comboBox_lgsl.Text == "自动" && A[1] - (int.Parse(textBox_wmbh.Text)) >= 450 || met.TextToNum(comboBox_lgsl.Text) > 0) {
                int x0 = 1;
                if (comboBox_lgsl.Text == "自动")
                    x0 = met.ceiling((A[1] - int.Parse(textBox_wmbh.Text) - 50) / 200f - 0.7, 1);
                else x0 = (int)met.TextToNum(comboBox_lgsl.Text);
                // Integer division, so any remainder of CDzj over the spacing is dropped.
                int y0 = CDzj / met.bjjj(textBox_lgpj.Text);
                string lssw = (y0 * x0) + " " + (met.ceiling((FW + met.gjzj(textBox_lgpj.Text) * 2), 5)) + "A" + textBox_lgpj.Text;
                // The second label is moved down by the text height plus 50, so it sits under the
                // first one.
                PP01[1] = PP01[1] - (g_setup.bzzg + 50);
                cad.DimensionText("", lssw, PP01, g_setup.bzzg, 0);
                if (data != null) data.Rows.Add("", met.ceiling((FW + met.gjzj(textBox_lgpj.Text) * 2), 5), met.gjjb(textBox_lgpj.Text) + met.gjzj(textBox_lgpj.Text), 10000, y0 * x0, textBox_lgpj.Text);
            }
        }
    }
}
