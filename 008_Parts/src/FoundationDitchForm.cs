/*
 * Builds a rebar cutting list for a ditch cross-section of types A to G from the sizes, slope,
 * cover and bar specs typed into this form, and hands it out through the onSetDataTable event.
 * Clicking 生成料表 runs GetValue first, which parses the inputs into shared fields and arrays indexed
 * from 1 and derives slope lengths, slope ratios and layer counts; the row builders then read
 * those fields and append rows to one DataTable. The 计算坡度 and 计算坡宽 buttons derive the slope or the
 * outer widths from the depth, and the type combo box switches the picture tab. t_setup must be
 * assigned before a list is built.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Publics;
using System.Linq;

namespace Parts
{
    public class FoundationDitchForm : Form
    {

        /// <summary>
        /// Signature of the handler that receives the finished cutting-list table.
        /// </summary>
        public delegate void onSetDataTableEventHandler(DataTable data);
        /// <summary>
        /// Raised at the end of 生成料表_Click only when at least one row was produced; it is invoked
        /// directly, so a subscriber must be attached before the button is clicked.
        /// </summary>
        public event onSetDataTableEventHandler onSetDataTable;

        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Read in GetValue through its Mgcs member and passed to met.mgcd, so it has to be set by
        /// the owner of the form before a list is generated.
        /// </summary>
        public DataTables.TableSetup t_setup;
        Publics.Methods met = new Publics.Methods();
        /// <summary>
        /// Selected type text ("A型" to "G型"), copied from comboBox_xs in GetValue and compared by
        /// the row builders to pick per-type counts and hooks.
        /// </summary>
        string gjlx;
        /// <summary>
        /// Sheet count from textBox_sl; the single-layer branch of 生成料表_Click doubles it after
        /// GetValue has read it, and every count column is written as "count*gjsl" when it is above
        /// 1.
        /// </summary>
        int gjsl;
        #region 基坑1000x1000x1300×100

        //基础沟数据
        int jk_pd, jk_bh, jk_bhc, xz_bhc, jk_jks;   //钢筋 坡度 净宽 保护层 边厚 斜坡高
        /// <summary>
        /// Set in GetValue by passing zj[1] * 2 to met.ceiling with step 5, then subtracted from
        /// the middle segment of each wall bar.
        /// </summary>
        int kj2d;   //缺口钢筋的缺口长度
        /// <summary>
        /// Indices 1 to 6 follow the six bar rows pj[1..6]; filled by met.mgcd only for rows whose
        /// text is longer than five characters.
        /// </summary>
        int[] mg = new int[7];  //相应打弯部位的墨根
        /// <summary>
        /// Indices 1 to 5 hold the five widths from t_b1..t_b5 (jk_Bcc) and t_h1..t_h5 (jk_Hcc);
        /// index 0 is never used.
        /// </summary>
        int[] jk_Bcc = new int[6], jk_Hcc = new int[6];   //敢底沟高度 尺寸 吊筋 钢筋层数
        /// <summary>
        /// Indices 1 to 4 are slope lengths from the depth and widths jk_Bcc[1], jk_Bcc[5],
        /// jk_Hcc[1], jk_Hcc[5], truncated to whole numbers.
        /// </summary>
        float[] xbcc = new float[5];    //第一排钢筋 钢筋实际下料长度尺寸(斜坡上底下料尺寸 根据斜边尺寸计算)
        /// <summary>
        /// [1] is the sum of all five jk_Bcc widths and [2] the sum of all five jk_Hcc widths.
        /// </summary>
        int[] skcc = new int[3];    //下底 上口 长度尺寸
        /// <summary>
        /// [1] and [2] sum only the three middle widths (indices 2 to 4) of jk_Bcc and jk_Hcc.
        /// </summary>
        int[] xkcc = new int[3];    //斜坡下口 上口 长度尺寸
        /// <summary>
        /// Layer counts for rows 1 to 4 only; rows 5 and 6 get their count inside 底部二层筋.
        /// </summary>
        int[] gs = new int[5]; //各层钢筋根数
        string[] jb = new string[7];//各层钢筋级别
        float[] zj = new float[7];  //各层钢筋钢筋直径
        int[] jj = new int[7];  //各层钢筋间距
        /// <summary>
        /// xbcc[i] divided by depth, so 1.0 for a vertical side and larger as the side widens.
        /// </summary>
        float[] xgb = new float[5]; //斜边与竖边之比
        /// <summary>
        /// Per unit of slope length, how much the top run grows: outer widths summed divided by the
        /// slope length, used to lengthen each higher wall layer.
        /// </summary>
        float[] spjcddz = new float[3];    //斜坡 单层间距的递增值
        /// <summary>
        /// Raw bar specification text from textBox_pj1..6 at indices 1 to 6; an empty entry makes
        /// the matching row builder return without adding a row.
        /// </summary>
        string[] pj = new string[7];//第一排筋在斜坡中的排竖
        /// <summary>
        /// Stays true only when every top width equals the matching bottom width and rows 1/3, 2/4
        /// and 5/6 carry identical bar text; 生成料表_Click then emits one layer with doubled sheet
        /// count.
        /// </summary>
        bool fals_sjxt = true;
        #endregion
        private TabControl tabControl1;
        private TabPage A型;
        private TabPage B型;


        private TabPage C型;
        private TabPage D型;
        private TabPage E型;
        private TabPage FG型;
        private PictureBox pictureBox1;
        private TextBox t_b1;
        private TextBox t_b2;
        private TextBox t_b3;
        private TextBox t_b4;
        private TextBox t_b5;
        private TextBox t_ks;
        private TextBox t_bh;
        private TextBox t_h5;
        private TextBox t_h4;
        private TextBox t_h3;
        private TextBox t_h2;
        private TextBox t_h1;
        private TextBox textBox_bhc;
        private Label label3;
        private Button 生成料表;
        private TextBox textBox_sl;
        private Label label2;
        private TextBox textBox_mc;
        private Label label1;
        private Label label4;
        private ComboBox comboBox_xs;
        private Label label5;
        private ComboBox comboBox_pd;
        private TextBox textBox_pj1;
        private TextBox textBox_pj2;
        private TextBox textBox_pj3;
        private TextBox textBox_pj4;
        private TextBox textBox_pj5;
        private TextBox textBox_pj6;
        private Button 计算坡宽;
        private Button 计算坡度;
        private Label label6;
        private Label label7;
        private Label label8;
        private Label label9;
        private Label label10;
        private Label label11;
        private Label label12;
        internal Label Label17;
        private Label label13;


        public FoundationDitchForm()
        {

            // Designer-generated layout; the handlers wired inside it are the only entry points
            // into the calculation code.
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FoundationDitchForm));
            this.tabControl1 = new TabControl();
            this.A型 = new TabPage();
            this.B型 = new TabPage();
            this.C型 = new TabPage();
            this.D型 = new TabPage();
            this.E型 = new TabPage();
            this.FG型 = new TabPage();
            this.Label17 = new Label();
            this.pictureBox1 = new PictureBox();
            this.t_b1 = new TextBox();
            this.t_b2 = new TextBox();
            this.t_b3 = new TextBox();
            this.t_b4 = new TextBox();
            this.t_b5 = new TextBox();
            this.t_ks = new TextBox();
            this.t_bh = new TextBox();
            this.t_h5 = new TextBox();
            this.t_h4 = new TextBox();
            this.t_h3 = new TextBox();
            this.t_h2 = new TextBox();
            this.t_h1 = new TextBox();
            this.textBox_bhc = new TextBox();
            this.label3 = new Label();
            this.生成料表 = new Button();
            this.textBox_sl = new TextBox();
            this.label2 = new Label();
            this.textBox_mc = new TextBox();
            this.label1 = new Label();
            this.label4 = new Label();
            this.comboBox_xs = new ComboBox();
            this.label5 = new Label();
            this.comboBox_pd = new ComboBox();
            this.textBox_pj1 = new TextBox();
            this.textBox_pj2 = new TextBox();
            this.textBox_pj3 = new TextBox();
            this.textBox_pj4 = new TextBox();
            this.textBox_pj5 = new TextBox();
            this.textBox_pj6 = new TextBox();
            this.计算坡宽 = new Button();
            this.计算坡度 = new Button();
            this.label6 = new Label();
            this.label7 = new Label();
            this.label8 = new Label();
            this.label9 = new Label();
            this.label10 = new Label();
            this.label11 = new Label();
            this.label12 = new Label();
            this.label13 = new Label();
            this.tabControl1.SuspendLayout();
            this.FG型.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.A型);
            this.tabControl1.Controls.Add(this.B型);
            this.tabControl1.Controls.Add(this.C型);
            this.tabControl1.Controls.Add(this.D型);
            this.tabControl1.Controls.Add(this.E型);
            this.tabControl1.Controls.Add(this.FG型);
            this.tabControl1.Location = new Point(10, 9);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new Size(291, 307);
            this.tabControl1.TabIndex = 0;
            // 
            // A型
            // 
            this.A型.BackgroundImage = ((Image)(resources.GetObject("A型.BackgroundImage")));
            this.A型.BackgroundImageLayout = ImageLayout.None;
            this.A型.Location = new Point(4, 22);
            this.A型.Name = "A型";
            this.A型.Padding = new Padding(3);
            this.A型.Size = new Size(283, 281);
            this.A型.TabIndex = 0;
            this.A型.Text = "A型";
            this.A型.UseVisualStyleBackColor = true;
            // 
            // B型
            // 
            this.B型.BackgroundImage = ((Image)(resources.GetObject("B型.BackgroundImage")));
            this.B型.BackgroundImageLayout = ImageLayout.None;
            this.B型.Location = new Point(4, 22);
            this.B型.Name = "B型";
            this.B型.Padding = new Padding(3);
            this.B型.Size = new Size(283, 281);
            this.B型.TabIndex = 1;
            this.B型.Text = "B型";
            this.B型.UseVisualStyleBackColor = true;
            // 
            // C型
            // 
            this.C型.BackgroundImage = ((Image)(resources.GetObject("C型.BackgroundImage")));
            this.C型.BackgroundImageLayout = ImageLayout.None;
            this.C型.Location = new Point(4, 22);
            this.C型.Name = "C型";
            this.C型.Size = new Size(283, 281);
            this.C型.TabIndex = 2;
            this.C型.Text = "C型";
            this.C型.UseVisualStyleBackColor = true;
            // 
            // D型
            // 
            this.D型.BackgroundImage = ((Image)(resources.GetObject("D型.BackgroundImage")));
            this.D型.BackgroundImageLayout = ImageLayout.None;
            this.D型.Location = new Point(4, 22);
            this.D型.Name = "D型";
            this.D型.Size = new Size(283, 281);
            this.D型.TabIndex = 3;
            this.D型.Text = "D型";
            this.D型.UseVisualStyleBackColor = true;
            // 
            // E型
            // 
            this.E型.BackgroundImage = ((Image)(resources.GetObject("E型.BackgroundImage")));
            this.E型.Location = new Point(4, 22);
            this.E型.Name = "E型";
            this.E型.Size = new Size(283, 281);
            this.E型.TabIndex = 4;
            this.E型.Text = "E型";
            this.E型.UseVisualStyleBackColor = true;
            // 
            // FG型
            // 
            this.FG型.BackColor = Color.White;
            this.FG型.BackgroundImage = ((Image)(resources.GetObject("FG型.BackgroundImage")));
            this.FG型.BackgroundImageLayout = ImageLayout.None;
            this.FG型.Controls.Add(this.Label17);
            this.FG型.Location = new Point(4, 22);
            this.FG型.Name = "FG型";
            this.FG型.Size = new Size(283, 281);
            this.FG型.TabIndex = 5;
            this.FG型.Text = "FG型";
            // 
            // Label17
            // 
            this.Label17.AutoSize = true;
            this.Label17.BackColor = Color.White;
            this.Label17.ForeColor = Color.Red;
            this.Label17.Location = new Point(102, 19);
            this.Label17.Name = "Label17";
            this.Label17.Size = new Size(95, 12);
            this.Label17.TabIndex = 25;
            this.Label17.Text = "";
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = Color.White;
            this.pictureBox1.Image = ((Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new Point(11, 311);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(287, 163);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // t_b1
            // 
            this.t_b1.BackColor = Color.White;
            this.t_b1.BorderStyle = BorderStyle.None;
            this.t_b1.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_b1.ForeColor = Color.Magenta;
            this.t_b1.Location = new Point(63, 430);
            this.t_b1.Name = "t_b1";
            this.t_b1.Size = new Size(27, 14);
            this.t_b1.TabIndex = 23;
            this.t_b1.Text = "";
            this.t_b1.TextAlign = HorizontalAlignment.Center;
            // 
            // t_b2
            // 
            this.t_b2.BackColor = Color.White;
            this.t_b2.BorderStyle = BorderStyle.None;
            this.t_b2.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_b2.ForeColor = Color.Magenta;
            this.t_b2.Location = new Point(98, 430);
            this.t_b2.Name = "t_b2";
            this.t_b2.Size = new Size(20, 14);
            this.t_b2.TabIndex = 24;
            this.t_b2.Text = "";
            this.t_b2.TextAlign = HorizontalAlignment.Center;
            // 
            // t_b3
            // 
            this.t_b3.BackColor = Color.White;
            this.t_b3.BorderStyle = BorderStyle.None;
            this.t_b3.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_b3.ForeColor = Color.Magenta;
            this.t_b3.Location = new Point(129, 430);
            this.t_b3.Name = "t_b3";
            this.t_b3.Size = new Size(40, 14);
            this.t_b3.TabIndex = 25;
            this.t_b3.Text = "";
            this.t_b3.TextAlign = HorizontalAlignment.Center;
            // 
            // t_b4
            // 
            this.t_b4.BackColor = Color.White;
            this.t_b4.BorderStyle = BorderStyle.None;
            this.t_b4.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_b4.ForeColor = Color.Magenta;
            this.t_b4.Location = new Point(182, 430);
            this.t_b4.Name = "t_b4";
            this.t_b4.Size = new Size(20, 14);
            this.t_b4.TabIndex = 26;
            this.t_b4.Text = "";
            this.t_b4.TextAlign = HorizontalAlignment.Center;
            // 
            // t_b5
            // 
            this.t_b5.BackColor = Color.White;
            this.t_b5.BorderStyle = BorderStyle.None;
            this.t_b5.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_b5.ForeColor = Color.Magenta;
            this.t_b5.Location = new Point(210, 430);
            this.t_b5.Name = "t_b5";
            this.t_b5.Size = new Size(27, 14);
            this.t_b5.TabIndex = 27;
            this.t_b5.Text = "";
            this.t_b5.TextAlign = HorizontalAlignment.Center;
            // 
            // t_ks
            // 
            this.t_ks.BackColor = Color.White;
            this.t_ks.BorderStyle = BorderStyle.None;
            this.t_ks.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_ks.ForeColor = Color.Magenta;
            this.t_ks.Location = new Point(258, 389);
            this.t_ks.Name = "t_ks";
            this.t_ks.Size = new Size(30, 14);
            this.t_ks.TabIndex = 28;
            this.t_ks.Text = "";
            this.t_ks.TextAlign = HorizontalAlignment.Center;
            // 
            // t_bh
            // 
            this.t_bh.BackColor = Color.White;
            this.t_bh.BorderStyle = BorderStyle.None;
            this.t_bh.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_bh.ForeColor = Color.Magenta;
            this.t_bh.Location = new Point(258, 340);
            this.t_bh.Name = "t_bh";
            this.t_bh.Size = new Size(30, 14);
            this.t_bh.TabIndex = 29;
            this.t_bh.Text = "";
            this.t_bh.TextAlign = HorizontalAlignment.Center;
            // 
            // t_h5
            // 
            this.t_h5.BackColor = Color.White;
            this.t_h5.BorderStyle = BorderStyle.None;
            this.t_h5.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_h5.ForeColor = Color.Magenta;
            this.t_h5.Location = new Point(210, 452);
            this.t_h5.Name = "t_h5";
            this.t_h5.Size = new Size(27, 14);
            this.t_h5.TabIndex = 34;
            this.t_h5.Text = "";
            this.t_h5.TextAlign = HorizontalAlignment.Center;
            // 
            // t_h4
            // 
            this.t_h4.BackColor = Color.White;
            this.t_h4.BorderStyle = BorderStyle.None;
            this.t_h4.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_h4.ForeColor = Color.Magenta;
            this.t_h4.Location = new Point(182, 452);
            this.t_h4.Name = "t_h4";
            this.t_h4.Size = new Size(20, 14);
            this.t_h4.TabIndex = 33;
            this.t_h4.Text = "";
            this.t_h4.TextAlign = HorizontalAlignment.Center;
            // 
            // t_h3
            // 
            this.t_h3.BackColor = Color.White;
            this.t_h3.BorderStyle = BorderStyle.None;
            this.t_h3.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_h3.ForeColor = Color.Magenta;
            this.t_h3.Location = new Point(129, 452);
            this.t_h3.Name = "t_h3";
            this.t_h3.Size = new Size(40, 14);
            this.t_h3.TabIndex = 32;
            this.t_h3.Text = "";
            this.t_h3.TextAlign = HorizontalAlignment.Center;
            // 
            // t_h2
            // 
            this.t_h2.BackColor = Color.White;
            this.t_h2.BorderStyle = BorderStyle.None;
            this.t_h2.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_h2.ForeColor = Color.Magenta;
            this.t_h2.Location = new Point(98, 452);
            this.t_h2.Name = "t_h2";
            this.t_h2.Size = new Size(20, 14);
            this.t_h2.TabIndex = 31;
            this.t_h2.Text = "";
            this.t_h2.TextAlign = HorizontalAlignment.Center;
            // 
            // t_h1
            // 
            this.t_h1.BackColor = Color.White;
            this.t_h1.BorderStyle = BorderStyle.None;
            this.t_h1.Font = new Font("", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.t_h1.ForeColor = Color.Magenta;
            this.t_h1.Location = new Point(63, 452);
            this.t_h1.Name = "t_h1";
            this.t_h1.Size = new Size(27, 14);
            this.t_h1.TabIndex = 30;
            this.t_h1.Text = "";
            this.t_h1.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_bhc
            // 
            this.textBox_bhc.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_bhc.ForeColor = SystemColors.WindowText;
            this.textBox_bhc.Location = new Point(346, 154);
            this.textBox_bhc.Name = "textBox_bhc";
            this.textBox_bhc.Size = new Size(70, 23);
            this.textBox_bhc.TabIndex = 41;
            this.textBox_bhc.Text = "";
            this.textBox_bhc.TextAlign = HorizontalAlignment.Center;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(303, 159);
            this.label3.Name = "label3";
            this.label3.Size = new Size(41, 12);
            this.label3.TabIndex = 40;
            this.label3.Text = "";
            // 
            // 生成料表
            // 
            this.生成料表.Location = new Point(326, 433);
            this.生成料表.Name = "生成料表";
            this.生成料表.Size = new Size(80, 26);
            this.生成料表.TabIndex = 39;
            this.生成料表.Text = "生成料表";
            this.生成料表.UseVisualStyleBackColor = true;
            this.生成料表.Click += new EventHandler(this.生成料表_Click);
            // 
            // textBox_sl
            // 
            this.textBox_sl.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_sl.ForeColor = SystemColors.WindowText;
            this.textBox_sl.Location = new Point(346, 69);
            this.textBox_sl.Name = "textBox_sl";
            this.textBox_sl.Size = new Size(70, 23);
            this.textBox_sl.TabIndex = 36;
            this.textBox_sl.Text = "";
            this.textBox_sl.TextAlign = HorizontalAlignment.Center;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(303, 74);
            this.label2.Name = "label2";
            this.label2.Size = new Size(41, 12);
            this.label2.TabIndex = 38;
            this.label2.Text = "";
            // 
            // textBox_mc
            // 
            this.textBox_mc.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_mc.ForeColor = SystemColors.WindowText;
            this.textBox_mc.Location = new Point(346, 40);
            this.textBox_mc.Name = "textBox_mc";
            this.textBox_mc.Size = new Size(70, 23);
            this.textBox_mc.TabIndex = 35;
            this.textBox_mc.Text = "";
            this.textBox_mc.TextAlign = HorizontalAlignment.Center;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(303, 45);
            this.label1.Name = "label1";
            this.label1.Size = new Size(41, 12);
            this.label1.TabIndex = 37;
            this.label1.Text = "";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new Point(303, 103);
            this.label4.Name = "label4";
            this.label4.Size = new Size(41, 12);
            this.label4.TabIndex = 42;
            this.label4.Text = "";
            // 
            // comboBox_xs
            // 
            this.comboBox_xs.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_xs.FormattingEnabled = true;
            this.comboBox_xs.Items.AddRange(new object[] {
            "A型",
            "B型",
            "C型",
            "D型",
            "E型",
            "F型",
            "G型"});
            this.comboBox_xs.Location = new Point(346, 98);
            this.comboBox_xs.Name = "comboBox_xs";
            this.comboBox_xs.Size = new Size(70, 22);
            this.comboBox_xs.TabIndex = 43;
            this.comboBox_xs.Text = "A型";
            this.comboBox_xs.SelectedIndexChanged += new EventHandler(this.comboBox_xs_SelectedIndexChanged);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(303, 131);
            this.label5.Name = "label5";
            this.label5.Size = new Size(41, 12);
            this.label5.TabIndex = 44;
            this.label5.Text = "";
            // 
            // comboBox_pd
            // 
            this.comboBox_pd.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_pd.FormattingEnabled = true;
            this.comboBox_pd.Items.AddRange(new object[] {
            "",
            "",
            ""});
            this.comboBox_pd.Location = new Point(346, 126);
            this.comboBox_pd.Name = "comboBox_pd";
            this.comboBox_pd.Size = new Size(70, 22);
            this.comboBox_pd.TabIndex = 45;
            this.comboBox_pd.Text = "";
            // 
            // textBox_pj1
            // 
            this.textBox_pj1.CharacterCasing = CharacterCasing.Upper;
            this.textBox_pj1.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_pj1.ForeColor = SystemColors.WindowText;
            this.textBox_pj1.Location = new Point(346, 183);
            this.textBox_pj1.Name = "textBox_pj1";
            this.textBox_pj1.Size = new Size(70, 24);
            this.textBox_pj1.TabIndex = 46;
            this.textBox_pj1.Text = "";
            this.textBox_pj1.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_pj2
            // 
            this.textBox_pj2.CharacterCasing = CharacterCasing.Upper;
            this.textBox_pj2.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_pj2.ForeColor = SystemColors.WindowText;
            this.textBox_pj2.Location = new Point(346, 212);
            this.textBox_pj2.Name = "textBox_pj2";
            this.textBox_pj2.Size = new Size(70, 24);
            this.textBox_pj2.TabIndex = 47;
            this.textBox_pj2.Text = "";
            this.textBox_pj2.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_pj3
            // 
            this.textBox_pj3.CharacterCasing = CharacterCasing.Upper;
            this.textBox_pj3.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_pj3.ForeColor = SystemColors.WindowText;
            this.textBox_pj3.Location = new Point(346, 241);
            this.textBox_pj3.Name = "textBox_pj3";
            this.textBox_pj3.Size = new Size(70, 24);
            this.textBox_pj3.TabIndex = 48;
            this.textBox_pj3.Text = "";
            this.textBox_pj3.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_pj4
            // 
            this.textBox_pj4.CharacterCasing = CharacterCasing.Upper;
            this.textBox_pj4.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_pj4.ForeColor = SystemColors.WindowText;
            this.textBox_pj4.Location = new Point(346, 270);
            this.textBox_pj4.Name = "textBox_pj4";
            this.textBox_pj4.Size = new Size(70, 24);
            this.textBox_pj4.TabIndex = 49;
            this.textBox_pj4.Text = "";
            this.textBox_pj4.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_pj5
            // 
            this.textBox_pj5.CharacterCasing = CharacterCasing.Upper;
            this.textBox_pj5.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_pj5.ForeColor = SystemColors.WindowText;
            this.textBox_pj5.Location = new Point(346, 299);
            this.textBox_pj5.Name = "textBox_pj5";
            this.textBox_pj5.Size = new Size(70, 24);
            this.textBox_pj5.TabIndex = 50;
            this.textBox_pj5.Text = "";
            this.textBox_pj5.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_pj6
            // 
            this.textBox_pj6.CharacterCasing = CharacterCasing.Upper;
            this.textBox_pj6.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_pj6.ForeColor = SystemColors.WindowText;
            this.textBox_pj6.Location = new Point(346, 328);
            this.textBox_pj6.Name = "textBox_pj6";
            this.textBox_pj6.Size = new Size(70, 24);
            this.textBox_pj6.TabIndex = 51;
            this.textBox_pj6.Text = "";
            this.textBox_pj6.TextAlign = HorizontalAlignment.Center;
            // 
            // 计算坡宽
            // 
            this.计算坡宽.Location = new Point(326, 401);
            this.计算坡宽.Name = "计算坡宽";
            this.计算坡宽.Size = new Size(80, 26);
            this.计算坡宽.TabIndex = 52;
            this.计算坡宽.Text = "计算坡宽";
            this.计算坡宽.UseVisualStyleBackColor = true;
            this.计算坡宽.Click += new EventHandler(this.计算坡宽_Click);
            // 
            // 计算坡度
            // 
            this.计算坡度.Location = new Point(326, 369);
            this.计算坡度.Name = "计算坡度";
            this.计算坡度.Size = new Size(80, 26);
            this.计算坡度.TabIndex = 53;
            this.计算坡度.Text = "计算坡度";
            this.计算坡度.UseVisualStyleBackColor = true;
            this.计算坡度.Click += new EventHandler(this.计算坡度_Click);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new Point(303, 188);
            this.label6.Name = "label6";
            this.label6.Size = new Size(41, 12);
            this.label6.TabIndex = 54;
            this.label6.Text = "";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new Point(303, 217);
            this.label7.Name = "label7";
            this.label7.Size = new Size(41, 12);
            this.label7.TabIndex = 55;
            this.label7.Text = "";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new Point(303, 246);
            this.label8.Name = "label8";
            this.label8.Size = new Size(41, 12);
            this.label8.TabIndex = 56;
            this.label8.Text = "";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new Point(303, 275);
            this.label9.Name = "label9";
            this.label9.Size = new Size(41, 12);
            this.label9.TabIndex = 57;
            this.label9.Text = "";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new Point(303, 304);
            this.label10.Name = "label10";
            this.label10.Size = new Size(41, 12);
            this.label10.TabIndex = 58;
            this.label10.Text = "";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new Point(303, 333);
            this.label11.Name = "label11";
            this.label11.Size = new Size(41, 12);
            this.label11.TabIndex = 59;
            this.label11.Text = "";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.BackColor = Color.White;
            this.label12.Location = new Point(32, 429);
            this.label12.Name = "label12";
            this.label12.Size = new Size(23, 12);
            this.label12.TabIndex = 60;
            this.label12.Text = "";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.BackColor = Color.White;
            this.label13.Location = new Point(32, 451);
            this.label13.Name = "label13";
            this.label13.Size = new Size(23, 12);
            this.label13.TabIndex = 61;
            this.label13.Text = "";
            // 
            // FoundationDitchForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(429, 488);
            this.Controls.Add(this.label13);
            this.Controls.Add(this.label12);
            this.Controls.Add(this.label11);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.计算坡度);
            this.Controls.Add(this.计算坡宽);
            this.Controls.Add(this.textBox_pj6);
            this.Controls.Add(this.textBox_pj5);
            this.Controls.Add(this.textBox_pj4);
            this.Controls.Add(this.textBox_pj3);
            this.Controls.Add(this.textBox_pj2);
            this.Controls.Add(this.textBox_pj1);
            this.Controls.Add(this.comboBox_pd);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.comboBox_xs);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.textBox_bhc);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.生成料表);
            this.Controls.Add(this.textBox_sl);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.textBox_mc);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.t_h5);
            this.Controls.Add(this.t_h4);
            this.Controls.Add(this.t_h3);
            this.Controls.Add(this.t_h2);
            this.Controls.Add(this.t_h1);
            this.Controls.Add(this.t_bh);
            this.Controls.Add(this.t_ks);
            this.Controls.Add(this.t_b5);
            this.Controls.Add(this.t_b4);
            this.Controls.Add(this.t_b3);
            this.Controls.Add(this.t_b2);
            this.Controls.Add(this.t_b1);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.tabControl1);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FoundationDitchForm";
            this.Text = "";
            this.TopMost = true;
            this.Load += new EventHandler(this.FoundationDitchForm_Load);
            this.tabControl1.ResumeLayout(false);
            this.FG型.ResumeLayout(false);
            this.FG型.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Docks the form to the top-right corner of the primary monitor: x is the screen width
        /// minus the form width and y is 0.
        /// </summary>
        private void FoundationDitchForm_Load(object sender, EventArgs e)
        {
            int x = SystemInformation.PrimaryMonitorSize.Width;
            this.Location = new Point(x-this.Width, 0);
        }

        /// <summary>
        /// Maps the seven type names to the six tab pages; F型 and G型 share the FG型 tab, and a typed
        /// name not in the list leaves the current tab selected.
        /// </summary>
        private void comboBox_xs_SelectedIndexChanged(object sender, EventArgs e)
        {
            string[] iname = new string[7] { "A型", "B型", "C型", "D型", "E型", "F型", "G型" };
            TabPage[] item = new TabPage[7] { this.A型, this.B型, this.C型, this.D型, this.E型, this.FG型, this.FG型 };
            for (int i = 0; i < iname.Length; i++)
            {
                if (comboBox_xs.Text == iname[i])
                {
                    this.tabControl1.SelectedTab = item[i];
                    break;
                }
            }
        }
        /// <summary>
        /// Slope angle in degrees from depth t_ks over outer width t_b1. Example: 1000 / 1000 gives
        /// 1.0, atan gives 45 degrees, which goes through met.ceiling with step 1 into comboBox_pd.
        /// F型 and G型 are skipped because they have no sloped sides.
        /// </summary>
        private void 计算坡度_Click(object sender, EventArgs e)
        {
            if (comboBox_xs.Text != "F型" &&comboBox_xs.Text != "G型")
            {
                // Only emptiness is checked; t_b1 goes through int.Parse, so it must hold integer
                // text, and a zero width would divide by zero.
                if (this.t_ks.Text != "" && this.t_b1.Text != "")
                { float x = float.Parse(this.t_ks.Text) / int.Parse(this.t_b1.Text); this.comboBox_pd.Text = met.ceiling((Math.Atan(x) / Math.PI * 180), 1).ToString(); }
                else MessageBox.Show("尺寸框为空，无法计算", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
        /// <summary>
        /// Inverse of 计算坡度: the outer width equals depth divided by the tangent of the slope.
        /// Example: depth 1000 at 60 degrees gives 1000 / 1.732 ≈ 577.4, passed to met.ceiling with
        /// step 5, and the same text goes into both outer boxes of the top and bottom rows.
        /// </summary>
        private void 计算坡宽_Click(object sender, EventArgs e)
        {
            if (comboBox_xs.Text != "F型" && comboBox_xs.Text != "G型")
            {
                if (this.t_ks.Text != "" && this.comboBox_pd.Text != "")
                {
                    jk_jks = int.Parse(this.t_ks.Text);
                    // int.Parse throws on decimal text, so the slope box must hold a whole number
                    // of degrees here and in GetValue.
                    jk_pd = int.Parse(this.comboBox_pd.Text);
                    string wk = met.ceiling((double)jk_jks / Math.Tan((double)jk_pd * Math.PI / 180), 5).ToString();
                    this.t_b1.Text = wk;
                    this.t_b5.Text = wk;
                    this.t_h1.Text = wk;
                    this.t_h5.Text = wk;

                }
                else MessageBox.Show("参数框为空，无法计算", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
        /// <summary>
        /// Must run before any row builder, since they read only the fields filled here; the parsed
        /// boxes throw on empty or non-integer text, while the size boxes go through met.IsNumeric.
        /// </summary>
        private void GetValue() //获取基本参数和尺寸
        {

            gjsl = int.Parse(this.textBox_sl.Text);   //总钢筋数量
            gjlx = comboBox_xs.Text;                  //组合形式
            jk_jks = int.Parse(this.t_ks.Text);       //基坑深
            jk_bh = int.Parse(this.t_bh.Text);        //基坑壁厚
            jk_pd = int.Parse(this.comboBox_pd.Text); //坡度
            jk_bhc = int.Parse(this.textBox_bhc.Text);//保护层
            // Picks the slope cover reduction from the angle. Example with cover 40: 45 degrees
            // gives 0, 60 gives 40, and 75 gives 80.
            if (jk_pd < 50) xz_bhc = 0;
            else if (jk_pd < 70) xz_bhc = jk_bhc;
            else xz_bhc = jk_bhc * 2;   //下料中心保护计算

            // The sums are reset on every call because the loops below add onto them.
            skcc[1] = 0; skcc[2] = 0; xkcc[1] = 0; xkcc[2] = 0; //初始化各部位总长度 

            jk_Bcc[1] = met.IsNumeric(this.t_b1.Text); jk_Bcc[2] = met.IsNumeric(this.t_b2.Text); jk_Bcc[3] = met.IsNumeric(this.t_b3.Text); jk_Bcc[4] = met.IsNumeric(this.t_b4.Text); jk_Bcc[5] = met.IsNumeric(this.t_b5.Text); //上口总尺寸
            jk_Hcc[1] = met.IsNumeric(this.t_h1.Text); jk_Hcc[2] = met.IsNumeric(this.t_h2.Text); jk_Hcc[3] = met.IsNumeric(this.t_h3.Text); jk_Hcc[4] = met.IsNumeric(this.t_h4.Text); jk_Hcc[5] = met.IsNumeric(this.t_h5.Text); //下底总尺寸
            pj[1] = this.textBox_pj1.Text; pj[2] = this.textBox_pj2.Text; pj[3] = this.textBox_pj3.Text; pj[4] = this.textBox_pj4.Text; pj[5] = this.textBox_pj5.Text; pj[6] = this.textBox_pj6.Text;   //各层级钢筋排竖 存储


            // Reset to true, then cleared below by any mismatch between the top and bottom rows or
            // the bar texts.
            fals_sjxt = true;  //是否水平斜坡
            for (int i = 1; i < 6; i++) //计算地沟和平台总长
            {
                skcc[1] = skcc[1] + jk_Bcc[i]; skcc[2] = skcc[2] + jk_Hcc[i];
                if (jk_Bcc[i] != jk_Hcc[i]) { fals_sjxt = false; }
            }
            for (int i = 2; i < 5; i++)
            {
                xkcc[1] = xkcc[1] + jk_Bcc[i]; xkcc[2] = xkcc[2] + jk_Hcc[i];
            }

            // Gathers the four outer widths so that xbcc[1..4] and xgb[1..4] line up as top-left,
            // top-right, bottom-left, bottom-right.
            int[] jk_bcc = { jk_Bcc[1], jk_Bcc[5], jk_Hcc[1], jk_Hcc[5] };
            for (int i = 1; i < 5; i++)
            {
                // Pythagoras on depth and outer width. Example: depth 1300 and width 1000 give
                // √2690000 ≈ 1640.1, stored as 1640, so xgb is about 1.26.
                this.xbcc[i] = (int)Math.Sqrt((double)((jk_jks * jk_jks) + (jk_bcc[i - 1] * jk_bcc[i - 1])));    //中链斜边长度          
                xgb[i] = xbcc[i] / jk_jks;   //斜边比             
            }
            // Top-row and bottom-row run growth per slope unit; both operands are widths and the
            // divisor is a float, so this is float division. Example: outer widths 1000 + 1000
            // over slope 1640 gives about 1.22.
            spjcddz[1] = (skcc[1] - xkcc[1]) / xbcc[1];
            spjcddz[2] = (skcc[2] - xkcc[2]) / xbcc[3];

            int x = 0;
            // Only rows with more than five characters update mg, jb, zj and jj; other rows keep
            // the values from the previous click.
            for (int i = 1; i < 7; i++)
            {
                if (pj[i].Length > 5)    //钢筋序列不空
                {
                    this.mg[i] = met.mgcd(pj[i], t_setup.Mgcs, 200);       //取得对应级别钢筋的墨根
                    met.gs_jb_zj_jj(pj[i], ref x, ref jb[i], ref zj[i], ref jj[i]);
                }
            }


            // Any difference between the matching rows forces the two-layer branch of 生成料表_Click.
            if (pj[1] != pj[3] || pj[2] != pj[4] || pj[5] != pj[6]) { fals_sjxt = false; }//非同序列边筋


            kj2d = met.ceiling(zj[1] * 2, 5); //缺口钢筋的缺口长度
            // The width and spacing are both int, so the division truncates before 1.3 is added.
            // Example: bottom middle 1200 and spacing 200 give 1100 / 200 = 5, then 6.3 goes into
            // met.ceiling with step 1. Row 1 uses the bottom middle run and row 3 the top one.
            if (pj[1] != "") { gs[1] = met.ceiling(((xkcc[2] - 100) / jj[1]) + 1.3, 1); }     //钢筋层数
            // Wall layer count along the slope: slope length minus cover over spacing, minus 0.7.
            // Example: (1640 - 40) / 200 = 8, giving 7.3 before met.ceiling.
            if (pj[2] != "") { gs[2] = met.ceiling(((xbcc[1] - jk_bhc) / jj[2]) - 0.7, 1); }
            if (pj[3] != "") { gs[3] = met.ceiling(((xkcc[1] - 100) / jj[3]) + 1.3, 1); }
            if (pj[4] != "") { gs[4] = met.ceiling(((xbcc[3] - jk_bhc) / jj[4]) - 0.7, 1); }

        }
        #region CAD出图
        //两侧斜坡_底筋
        void 两侧斜坡_底筋(DataTable dt, int gjbh, string gjbh1)
        {
            // gjbh is 1 or 3; xbcc[gjbh] and xbcc[gjbh + 1] are the left and right slopes of that
            // row, and (gjbh + 1) / 2 selects xkcc[1] for row 1 or xkcc[2] for row 3.
            if (pj[gjbh] == "") return;//钢筋为空

            DataRow newRow = dt.NewRow();
            // Chooses the bend form by comparing mg with the wall thickness less cover, scaled by
            // the slope ratio. Example: mg 150, thickness 300, cover 40, ratio 1.26 gives 260 ×
            // 1.26 = 327.6, so the four-segment shape 3023 is used.
            if (mg[gjbh] < (jk_bh - jk_bhc) * xgb[gjbh])  //100mm  打30度直弯 
            {
                newRow[1] = met.ceiling(xbcc[gjbh] - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - xz_bhc, 10) + ";" + met.ceiling(xbcc[gjbh + 1] - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling((xbcc[gjbh + 1] - jk_bhc + mg[gjbh]) / xgb[gjbh + 1], 10);
                newRow[3] = 3023; ;
            }
            else  //斜板垂直弯 
            {
                // The end leg length: the part of mg that does not fit inside the wall, passed to
                // met.ceiling with step 50 and never less than 100.
                int qk_cc = Math.Max(met.ceiling((mg[gjbh] - (jk_bh - 100) * xgb[gjbh]), 50), 100);
                newRow[1] = qk_cc + ";" + met.ceiling(xbcc[gjbh] - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - xz_bhc, 10) + ";" + met.ceiling(xbcc[gjbh + 1] - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + qk_cc + ";" + met.ceiling(jk_bh + jk_jks - jk_bhc - 100, 10);
                newRow[3] = 5012; ;
            }
            // Grade text and diameter are concatenated into one cell, such as the grade string
            // followed by 12.
            newRow[2] = jb[gjbh] + zj[gjbh];
            // Column 4 holds the count, or "count*sheets" as text when gjsl is above 1.
            newRow[4] = gjsl > 1 ? (object)(gs[gjbh] + "*" + gjsl) : gs[gjbh]; //钢筋根数 张数
            newRow[5] = gjbh1 + "@" + jj[gjbh];
            dt.Rows.Add(newRow);
        }
        //两侧斜坡_壁水平筋
        void 两侧斜坡_壁水平筋(DataTable dt, int gjbh, string gjbh1)
        {
            // gjbh is 2 or 4: slopes come from xbcc[gjbh - 1] and xbcc[gjbh], and gjbh / 2 picks
            // the top row (1) or the bottom row (2) for xkcc and spjcddz.
            if (pj[gjbh] == "") return;//钢筋为空

            int gsl = 2;
            // Two bars per layer, one per side, except D型, whose count here is 1.
            if (this.gjlx == "D型") { gsl = 1; }
            if (mg[gjbh] < (jk_bh - jk_bhc) * xgb[gjbh])  //100mm  打30度直弯 
            {
                // One row per layer i from 1 to gs[gjbh]; each higher layer loses jj × i from both
                // slope legs and gains jj × spjcddz × i on the middle run.
                for (int i = 1; i < gs[gjbh] + 1; i++)
                {
                    var newRow = dt.NewRow();
                    newRow[1] = met.ceiling((int)xbcc[gjbh - 1] - jj[gjbh] * i - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[gjbh / 2] - xz_bhc - kj2d + jj[gjbh] * spjcddz[gjbh / 2] * i, 10) + ";" + met.ceiling((int)xbcc[gjbh] - jj[gjbh] * i - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(((int)xbcc[gjbh] - jj[gjbh] * i - jk_bhc + mg[gjbh]) / xgb[gjbh], 10);
                    newRow[3] = 3023; ;
                    newRow[2] = jb[gjbh] + zj[gjbh];
                    newRow[4] = gjsl > 1 ? (object)(gsl + "*" + gjsl) : gsl; //钢筋根数 张数
                    // Label carries the layer number, for example "坡壁3@200" for layer 3 at spacing
                    // 200.
                    newRow[5] = gjbh1 + "" + i + "@" + jj[gjbh];
                    dt.Rows.Add(newRow);
                }
            }
            else
            {
                int qk_cc = Math.Max(met.ceiling((double)(mg[gjbh] - (jk_bh - 100) * xgb[gjbh]), 50), 100);
                for (int i = 1; i < gs[gjbh] + 1; i++)
                {
                    var newRow = dt.NewRow();
                    // Last segment is the vertical drop, reduced by the spacing projected through
                    // xgb[gjbh - 1] for each layer.
                    newRow[1] = qk_cc + ";" + met.ceiling((int)xbcc[gjbh - 1] - jk_bhc + mg[gjbh] - qk_cc - jj[gjbh] * i, 10) + ";" + met.ceiling(xkcc[gjbh / 2] - xz_bhc - kj2d + jj[gjbh] * spjcddz[gjbh / 2] * i, 10) + ";" + met.ceiling((int)xbcc[gjbh] - jk_bhc + mg[gjbh] - qk_cc - jj[gjbh] * i, 10) + ";" + qk_cc + ";" + met.ceiling(jk_bh + jk_jks - jk_bhc - 100 - jj[gjbh] / xgb[gjbh - 1] * i, 10);
                    newRow[3] = 5012; ;
                    newRow[2] = jb[gjbh] + zj[gjbh];
                    newRow[4] = gjsl > 1 ? (object)(gsl + "*" + gjsl) : gsl; //钢筋根数 张数
                    newRow[5] = gjbh1 + "" + i + "@" + jj[gjbh];
                    dt.Rows.Add(newRow);
                }
            }
        }

        //斜坡与坡底_底筋
        void 斜坡与坡直_底筋(DataTable dt, int gjbh, string gjbh1)
        {
            // Same slope-and-run layout as 两侧斜坡_底筋, but the right-hand side is not extended by mg;
            // it ends with a wall leg of thickness minus 100 and a tail of ten times the diameter.
            if (pj[gjbh] == "") return;

            DataRow newRow = dt.NewRow();
            if (mg[gjbh] < (jk_bh - jk_bhc) * xgb[gjbh])  //100mm  打30度直弯 
            {
                // The last value is zj × 10, a float, so a 12 mm bar gives 120.
                newRow[1] = met.ceiling((int)xbcc[gjbh] - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - xz_bhc, 10) + ";" + met.ceiling((int)xbcc[gjbh + 1] - jk_bhc, 10) + ";" + (jk_bh - 100) + ";" + zj[gjbh] * 10;
                newRow[3] = 5013; ;
            }
            else  //斜板垂直弯 
            {
                int qk_cc = Math.Max(met.ceiling((mg[gjbh] - (jk_bh - 100) * xgb[gjbh]), 50), 100);
                newRow[1] = qk_cc + ";" + met.ceiling((int)xbcc[gjbh] - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - xz_bhc, 10) + ";" + met.ceiling((int)xbcc[gjbh + 1] - jk_bhc, 10) + ";" + (jk_bh - 100) + ";" + zj[gjbh] * 10;
                newRow[3] = 6003;
            }
            newRow[2] = jb[gjbh] + zj[gjbh];
            newRow[4] = gjsl > 1 ? (object)(gs[gjbh] + "*" + gjsl) : gs[gjbh]; //钢筋根数 张数
            newRow[5] = gjbh1 + "@" + jj[gjbh];
            dt.Rows.Add(newRow);
        }
        //斜坡与坡直_壁水平筋
        void 斜坡与坡直_壁水平筋(DataTable dt, int gjbh, string gjbh1)
        {
            // Unlike 两侧斜坡_壁水平筋, the run growth always uses spjcddz[1] and the count is fixed at 2
            // for every type.
            if (pj[gjbh] == "") return;//钢筋为空

            if (mg[gjbh] < (jk_bh - jk_bhc) * xgb[gjbh])  //100mm  打30度直弯 
            {
                for (int i = 1; i < gs[gjbh] + 1; i++)
                {
                    var newRow = dt.NewRow();
                    newRow[1] = met.ceiling((int)xbcc[gjbh - 1] - jj[gjbh] * i - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[gjbh / 2] - xz_bhc - kj2d + jj[gjbh] * spjcddz[1] * i, 10) + ";" + met.ceiling((int)xbcc[gjbh] - jj[gjbh] * i - jk_bhc, 10) + ";" + (jk_bh - 100) + ";" + zj[gjbh] * 10;
                    newRow[3] = 5013; ;
                    newRow[2] = jb[gjbh] + zj[gjbh];
                    newRow[4] = gjsl > 1 ? (object)(2 + "*" + gjsl) : 2; //钢筋根数 张数
                    newRow[5] = gjbh1 + "" + i + "@" + jj[gjbh];
                    dt.Rows.Add(newRow);
                }
            }
            else
            {
                int qk_cc = Math.Max(met.ceiling((double)(mg[gjbh] - (jk_bh - 100) * xgb[gjbh]), 50), 100);
                for (int i = 1; i < gs[gjbh] + 1; i++)
                {
                    var newRow = dt.NewRow();
                    newRow[1] = qk_cc + ";" + met.ceiling((int)xbcc[gjbh - 1] - jk_bhc + mg[gjbh] - qk_cc - jj[gjbh] * i, 10) + ";" + met.ceiling(xkcc[gjbh / 2] - xz_bhc - kj2d + jj[gjbh] * spjcddz[1] * i, 10) + ";" + met.ceiling((int)xbcc[gjbh] - jk_bhc - jj[gjbh] * i, 10) + ";" + (jk_bh - 100) + ";" + zj[gjbh] * 10;
                    newRow[3] = 6003; ;
                    newRow[2] = jb[gjbh] + zj[gjbh];
                    newRow[4] = gjsl > 1 ? (object)(2 + "*" + gjsl) : 2; //钢筋根数 张数
                    newRow[5] = gjbh1 + "" + i + "@" + jj[gjbh];
                    dt.Rows.Add(newRow);
                }
            }
        }

        /// <summary>
        /// For one slope and one vertical side: the middle run also loses one extra cover, the
        /// vertical leg is depth minus cover plus thickness minus 100, and the tail is mg minus
        /// thickness plus 100 passed to met.ceiling with step 50.
        /// </summary>
        void 斜坡与直角_底筋(DataTable dt, int gjbh, string gjbh1)
        {
            if (pj[gjbh] == "") return;

            DataRow newRow = dt.NewRow();
            if (mg[gjbh] < (jk_bh - jk_bhc) * xgb[gjbh])  //100mm  打30度直弯 
            {
                newRow[1] = met.ceiling((int)xbcc[gjbh] - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - xz_bhc - jk_bhc, 10) + ";" + (jk_jks - jk_bhc + jk_bh - 100) + ";" + met.ceiling(mg[gjbh] - jk_bh + 100, 50);
                newRow[3] = 4010; ;
            }
            else  //斜板垂直弯 
            {
                int qk_cc = Math.Max(met.ceiling((mg[gjbh] - (jk_bh - 100) * xgb[gjbh]), 50), 100);
                newRow[1] = qk_cc + ";" + met.ceiling((int)xbcc[gjbh] - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - xz_bhc - jk_bhc, 10) + ";" + (jk_jks - jk_bhc + jk_bh - 100) + ";" + met.ceiling(mg[gjbh] - jk_bh + 100, 50);
                newRow[3] = 5014;
            }
            newRow[2] = jb[gjbh] + zj[gjbh];
            newRow[4] = gjsl > 1 ? (object)(gs[gjbh] + "*" + gjsl) : gs[gjbh]; //钢筋根数 张数
            newRow[5] = gjbh1 + "@" + jj[gjbh];
            dt.Rows.Add(newRow);
        }
        void 斜坡与直角_壁水平筋(DataTable dt, int gjbh, string gjbh1)
        {
            if (pj[gjbh] == "") return;

            int gsl = 2;
            // E型 puts one bar per layer here, the others two.
            if (this.gjlx == "E型") { gsl = 1; }
            if (mg[gjbh] < (jk_bh - jk_bhc) * xgb[gjbh])  //100mm  打30度直弯 
            {
                for (int i = 1; i < gs[gjbh] + 1; i++)
                {
                    var newRow = dt.NewRow();
                    // The vertical leg shrinks by jj / xgb[gjbh] for each layer, so higher layers
                    // end lower on the vertical side.
                    newRow[1] = met.ceiling((int)xbcc[gjbh - 1] - jj[gjbh] * i - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[gjbh / 2] - xz_bhc - jk_bhc - kj2d + jj[gjbh] * spjcddz[1] * i, 10) + ";" + met.ceiling(jk_jks - jk_bhc + jk_bh - jj[gjbh] / xgb[gjbh] * i - 100, 10) + ";" + met.ceiling(mg[gjbh] - jk_bh + 100, 50);
                    newRow[3] = 4010; ;
                    newRow[2] = jb[gjbh] + zj[gjbh];
                    newRow[4] = gjsl > 1 ? (object)(gsl + "*" + gjsl) : gsl; //钢筋根数 张数
                    newRow[5] = gjbh1 + "" + i + "@" + jj[gjbh];
                    dt.Rows.Add(newRow);
                }
            }
            else
            {
                // This branch scales the leg by xgb[gjbh - 1] while the test above uses xgb[gjbh].
                int qk_cc = Math.Max(met.ceiling((double)(mg[gjbh] - (jk_bh - 100) * xgb[gjbh - 1]), 50), 100);
                for (int i = 1; i < gs[gjbh] + 1; i++)
                {
                    var newRow = dt.NewRow();
                    newRow[1] = qk_cc + ";" + met.ceiling((int)xbcc[gjbh - 1] - jk_bhc + mg[gjbh] - qk_cc - jj[gjbh] * i, 10) + ";" + met.ceiling(xkcc[gjbh / 2] - xz_bhc - jk_bhc - kj2d + jj[gjbh] * spjcddz[1] * i, 10) + ";" + met.ceiling(jk_jks - jk_bhc + jk_bh - jj[gjbh] / xgb[gjbh] * i - 100, 10) + ";" + met.ceiling(mg[gjbh] - jk_bh + 100, 50);
                    newRow[3] = 5014; ;
                    newRow[2] = jb[gjbh] + zj[gjbh];
                    newRow[4] = gjsl > 1 ? (object)(gsl + "*" + gjsl) : gsl; //钢筋根数 张数
                    newRow[5] = gjbh1 + "" + i + "@" + jj[gjbh];
                    dt.Rows.Add(newRow);
                }
            }
        }

        //直角_底筋 外弯
        void 直角外弯_底筋(DataTable dt, int gjbh, string gjbh1)
        {
            // Both sides are vertical, so the bend test compares mg with thickness minus 100
            // without a slope ratio, and the middle run loses cover on both sides.
            if (pj[gjbh] == "") return;

            DataRow newRow = dt.NewRow();
            if (mg[gjbh] < jk_bh - 100)  //100mm  打30度直弯 
            {
                newRow[1] = met.ceiling(jk_jks - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - jk_bhc * 2, 10) + ";" + met.ceiling(jk_jks - jk_bhc + mg[gjbh], 10);
                newRow[3] = 3024; ;
            }
            else  //直角垂直弯 
            {
                int qk_cc = Math.Max(met.ceiling((double)(mg[gjbh] - (jk_bh - 100)), 50), 100);
                newRow[1] = qk_cc + ";" + met.ceiling(jk_jks - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - jk_bhc * 2, 10) + ";" + met.ceiling(jk_jks - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + qk_cc;
                newRow[3] = 5015;
            }
            newRow[2] = jb[gjbh] + zj[gjbh];
            newRow[4] = gjsl > 1 ? (object)(gs[gjbh] + "*" + gjsl) : gs[gjbh]; //钢筋根数 张数
            newRow[5] = gjbh1 + "@" + jj[gjbh];
            dt.Rows.Add(newRow);
        }
        //直角_底筋 内弯
        void 直角内弯_底筋(DataTable dt, int gjbh, string gjbh1)
        {
            // Same lengths as 直角外弯_底筋; only the shape code of the second branch differs (5016
            // instead of 5015).
            if (pj[gjbh] == "") return;

            DataRow newRow = dt.NewRow();
            if (mg[gjbh] < jk_bh - 100)  //100mm  打30度直弯 
            {
                newRow[1] = met.ceiling(jk_jks - jk_bhc + mg[gjbh], 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - jk_bhc * 2, 10) + ";" + met.ceiling(jk_jks - jk_bhc + mg[gjbh], 10);
                newRow[3] = 3024; ;
            }
            else  //斜板垂直弯 
            {
                int qk_cc = Math.Max(met.ceiling((double)(mg[gjbh] - (jk_bh - 100)), 50), 100);
                newRow[1] = qk_cc + ";" + met.ceiling(jk_jks - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + met.ceiling(xkcc[(gjbh + 1) / 2] - jk_bhc * 2, 10) + ";" + met.ceiling(jk_jks - jk_bhc + mg[gjbh] - qk_cc, 10) + ";" + qk_cc;
                newRow[3] = 5016;
            }
            newRow[2] = jb[gjbh] + zj[gjbh];
            newRow[4] = gjsl > 1 ? (object)(gs[gjbh] + "*" + gjsl) : gs[gjbh]; //钢筋根数 张数
            newRow[5] = gjbh1 + "@" + jj[gjbh];
            dt.Rows.Add(newRow);
        }
        //直角_壁水平筋
        void 直角_壁水平筋(DataTable dt)
        {
            DataRow newRow = dt.NewRow();
            newRow[1] = met.ceiling(xkcc[2] - jk_bhc * 2 - kj2d, 10) + ";" + met.ceiling(xkcc[1] - jk_bhc * 2 - kj2d, 10);
            newRow[3] = 4201;
            newRow[2] = jb[2] + zj[2];
            // Both operands are int, so the division truncates. Example: (1300 - 40) / 200 = 6
            // before met.ceiling with step 1.
            int gsl = met.ceiling((jk_jks - jk_bhc) / jj[2], 1);
            newRow[4] = gjsl > 1 ? (object)(gsl + "*" + gjsl) : gsl; //钢筋根数 张数
            newRow[5] = "壁@" + jj[2];
            dt.Rows.Add(newRow);
        }
        //垂直筋
        void DE型_壁水平筋(DataTable dt, int gjbh, string gjbh1)
        {
            // Layer count from depth less cover over spacing in integer division, as in 直角_壁水平筋;
            // there is no empty-row check here.
            int gsl = met.ceiling((jk_jks - jk_bhc) / jj[gjbh], 1);
            int xxll = 0;
            DataRow newRow;
            for (int i = 1; i < gsl + 1; i++)
            {
                newRow = dt.NewRow();
                // The run grows linearly from the middle run up to the full width over the depth.
                // Example: middle 1200, full 3200, depth 1300, spacing 200, zero reduction gives
                // 1200 + 2000 / 1300 × 200 ≈ 1507.7 for layer 1, then met.ceiling with step 10.
                xxll = met.ceiling(xkcc[gjbh / 2] - xz_bhc + (double)(skcc[gjbh / 2] - xkcc[gjbh / 2]) / jk_jks * jj[gjbh] * i, 10);
                // Both hooks are fifteen times the diameter around the run.
                newRow[1] = zj[gjbh] * 15 + ";" + xxll + ";" + zj[gjbh] * 15;
                newRow[3] = 10101; ;
                newRow[2] = jb[gjbh] + zj[gjbh];
                newRow[4] = gjsl > 1 ? (object)(1 + "*" + gjsl) : 1; //钢筋根数 张数
                newRow[5] = gjbh1 + "@" + jj[gjbh];
                dt.Rows.Add(newRow);
            }
        }
        //底筋二层
        void 底部二层筋(DataTable dt, int gjbh, string gjbh1)
        {
            // gjbh is 5 or 6. CADparameter uses slot 1 for the left hook, 3 for the main length, 5
            // for the right hook and 6 for the count; unused slots stay 0.
            if (pj[gjbh] == "") return;//钢筋为空


            int[] CADparameter = new int[7];
            // Row 5 spans the top middle width and is counted across the bottom middle; row 6 is
            // the reverse. The count uses int division, then adds 1.3.
            if (gjbh == 5)//上口为上弯舍点
            {
                CADparameter[3] = met.ceiling(jk_Bcc[3] + mg[gjbh] * 2, 10);
                CADparameter[6] = met.ceiling((jk_Hcc[3] - 100) / jj[gjbh] + 1.3, 1);
            }
            else//底脚舍点
            {
                CADparameter[3] = met.ceiling(jk_Hcc[3] + mg[gjbh] * 2, 10);
                CADparameter[6] = met.ceiling((jk_Bcc[3] - 100) / jj[gjbh] + 1.3, 1);
            }

            // D型 row 5 and every E型 row get only a right hook of fifteen diameters, taken off the
            // main length.
            if ((gjlx == "D型" && gjbh == 5) || gjlx == "E型")//底角边筋舍点，做垫过筋
            {
                CADparameter[5] = met.ceiling(zj[gjbh] * 15, 10);
                CADparameter[3] = CADparameter[3] - CADparameter[5];
            }
            else if (CADparameter[3] > skcc[gjbh - 4])//底角边筋舍点，做垫过筋
            {
                CADparameter[1] = met.ceiling(zj[gjbh] * 15, 10);
                CADparameter[5] = CADparameter[1];
                CADparameter[3] = Math.Min(skcc[gjbh - 4] - (jk_bhc * 2), CADparameter[3] - (CADparameter[1] * 2));
            }

            DataRow newRow = dt.NewRow();
            // Hooks are written only when set. Examples: "180;2000;180", "2000;180" or just
            // "2000".
            newRow[1] = (CADparameter[1] > 0 ? CADparameter[1] + ";" : "") + CADparameter[3] + (CADparameter[5] > 0 ? ";" + CADparameter[5] : "");
            newRow[2] = jb[gjbh] + zj[gjbh];
            // The shape code comes from met.bjxh using the grade and the two hook lengths instead
            // of a fixed number.
            newRow[3] = met.bjxh("出图", jb[gjbh], CADparameter[1], CADparameter[5]);
            newRow[4] = gjsl > 1 ? (object)(CADparameter[6] + "*" + gjsl) : CADparameter[6]; //钢筋根数 张数
            newRow[5] = gjbh1 + "@" + jj[gjbh];
            dt.Rows.Add(newRow);
        }
        #endregion

        /// <summary>
        /// Every click rereads all inputs through GetValue, so the doubled gjsl below does not
        /// accumulate across clicks.
        /// </summary>
        void 生成料表_Click(object sender, System.EventArgs e)
        {
            GetValue();
            DataTable dt = new DataTable();
            // There are seven text columns, and rows fill 0 to 5: name, segment lengths joined by
            // ";", grade with zj, shape code, count, and label with spacing.
            for (int i = 0; i < 7; i++)
            {
                dt.Columns.Add("Column" + i);
            }

            #region CAD
            // One layer is emitted only when fals_sjxt is true and the type is A, C, E, F or G;
            // B型, D型 and any mismatch fall through to the full two-layer list.
            if (fals_sjxt && (gjlx == "A型" || gjlx == "C型" || gjlx == "E型" || gjlx == "F型" || gjlx == "G型"))//单层正常段 构成为1层筋，斜坡1层筋，壁筋1层筋
            {
                // The single layer stands for both identical layers, so the sheet count is
                // doubled.
                gjsl = int.Parse(this.textBox_sl.Text) * 2;

                if (gjlx == "A型")
                {
                    两侧斜坡_底筋(dt, 1, "坡底");
                    两侧斜坡_壁水平筋(dt, 2, "坡壁");
                }
                else if (gjlx == "C型")
                {
                    斜坡与坡直_底筋(dt, 1, "坡底");
                    斜坡与坡直_壁水平筋(dt, 2, "坡壁");
                }
                else if (gjlx == "E型")
                {
                    斜坡与直角_底筋(dt, 1, "坡底");
                    斜坡与直角_壁水平筋(dt, 2, "坡壁");
                    DE型_壁水平筋(dt, 2, "坡壁");
                }
                else if (gjlx == "F型")
                    直角外弯_底筋(dt, 1, "坡底");
                else if (gjlx == "G型")
                    直角内弯_底筋(dt, 1, "坡底");
                // F型 and G型 have no per-layer wall rows, so the single wall row is added after
                // their base bars.
                if (gjlx == "F型" || gjlx == "G型")
                    直角_壁水平筋(dt);
                // Only row 5 is used here, since fals_sjxt already requires rows 5 and 6 to match.
                底部二层筋(dt, 5, "腮");
            }
            else
            {
                // Rows 1 and 2 describe one side and rows 3 and 4 the other; types mix the
                // builders, for example B型 uses the vertical-side builder for rows 1 and 2 and the
                // two-slope builder for rows 3 and 4.
                if (gjlx == "A型")
                {
                    两侧斜坡_底筋(dt, 1, "坡底");
                    两侧斜坡_壁水平筋(dt, 2, "坡壁");
                    两侧斜坡_底筋(dt, 3, "平台");
                    两侧斜坡_壁水平筋(dt, 4, "平台壁");
                }
                if (gjlx == "B型")
                {
                    斜坡与坡直_底筋(dt, 1, "坡底");
                    斜坡与坡直_壁水平筋(dt, 2, "坡壁");
                    两侧斜坡_底筋(dt, 3, "平台");
                    两侧斜坡_壁水平筋(dt, 4, "平台壁");
                }
                if (gjlx == "C型")
                {
                    斜坡与坡直_底筋(dt, 1, "坡底");
                    斜坡与坡直_壁水平筋(dt, 2, "坡壁");
                    斜坡与坡直_底筋(dt, 3, "平台");
                    斜坡与坡直_壁水平筋(dt, 4, "平台壁");
                }
                if (gjlx == "D型")
                {
                    斜坡与直角_底筋(dt, 1, "坡底");
                    斜坡与直角_壁水平筋(dt, 2, "坡壁");
                    两侧斜坡_底筋(dt, 3, "平台");
                    两侧斜坡_壁水平筋(dt, 4, "平台壁");
                    DE型_壁水平筋(dt, 4, "平台壁");
                }
                if (gjlx == "E型")
                {
                    斜坡与直角_底筋(dt, 1, "坡底");
                    斜坡与直角_壁水平筋(dt, 2, "坡壁");
                    DE型_壁水平筋(dt, 2, "坡壁");
                    斜坡与直角_底筋(dt, 3, "平台");
                    斜坡与直角_壁水平筋(dt, 4, "平台壁");
                    DE型_壁水平筋(dt, 4, "平台壁");
                }
                if (gjlx == "F型")
                {
                    直角外弯_底筋(dt, 1, "坡底");
                    直角外弯_底筋(dt, 3, "平台");
                    直角_壁水平筋(dt);
                }
                if (gjlx == "G型")
                {
                    直角内弯_底筋(dt, 1, "坡底");
                    直角内弯_底筋(dt, 3, "平台");
                    直角_壁水平筋(dt);
                }
                // Both bottom rows are always requested; a row whose text is empty is skipped
                // inside 底部二层筋.
                底部二层筋(dt, 5, "底腮");
                底部二层筋(dt, 6, "底腮");
            }
            #endregion
            // The part name goes only into column 0 of the first row, and the table is raised only
            // when it holds rows.
            if (dt.Rows.Count > 0)
            {
                dt.Rows[0][0] = this.textBox_mc.Text;
                onSetDataTable.Invoke(dt);
            }
        }
    }
}
