using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using Publics;


namespace Parts
{
    // 定义区域
    partial class CushionCapForm : Form
    {
        private System.ComponentModel.IContainer components = null;
        private TabControl tabControl1;
        private TabPage 矩形承台;
        private TabPage 三桩承台;
        private TabPage 单桩承台;
        private TextBox textBox1;
        private TextBox textBox_sl;
        private Label label2;
        private TextBox textBox_mc;
        private Label label1;
        private Button 生成料表;
        private TextBox jx_ypj;
        private TextBox jx_xpj;
        private Label label3;
        private TextBox textBox_bhc;
        private TextBox jx_wg;
        private TextBox jx_xcc;
        private TextBox jx_ycc;
        private TextBox sz_pj1;
        private TextBox sz_wg;
        private TextBox sz_y1cc;
        private TextBox sz_acc;
        private TextBox sz_ycc;
        private TextBox sz_xcc;
        private TextBox sz_pj4;
        private TextBox sz_pj3;
        private TextBox sz_pj2;
        private TextBox dz_ztcc;
        private TextBox dz_gcc;
        private TextBox dz_xcc;
        private TextBox dz_ycc;
        private CheckBox checkBox1;
        private TextBox dz_ypj;
        private TextBox dz_spj;
        private TextBox dz_xpj;
        private ComboBox jx_jd;
        private Button 拾取矩形承台数据;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CushionCapForm));
            this.tabControl1 = new TabControl();
            this.矩形承台 = new TabPage();
            this.拾取矩形承台数据 = new Button();
            this.jx_jd = new ComboBox();
            this.jx_wg = new TextBox();
            this.jx_xcc = new TextBox();
            this.jx_ycc = new TextBox();
            this.jx_ypj = new TextBox();
            this.jx_xpj = new TextBox();
            this.textBox1 = new TextBox();
            this.三桩承台 = new TabPage();
            this.sz_wg = new TextBox();
            this.sz_y1cc = new TextBox();
            this.sz_acc = new TextBox();
            this.sz_ycc = new TextBox();
            this.sz_xcc = new TextBox();
            this.sz_pj4 = new TextBox();
            this.sz_pj3 = new TextBox();
            this.sz_pj2 = new TextBox();
            this.sz_pj1 = new TextBox();
            this.单桩承台 = new TabPage();
            this.checkBox1 = new CheckBox();
            this.dz_ypj = new TextBox();
            this.dz_spj = new TextBox();
            this.dz_xpj = new TextBox();
            this.dz_ztcc = new TextBox();
            this.dz_gcc = new TextBox();
            this.dz_xcc = new TextBox();
            this.dz_ycc = new TextBox();
            this.textBox_sl = new TextBox();
            this.label2 = new Label();
            this.textBox_mc = new TextBox();
            this.label1 = new Label();
            this.生成料表 = new Button();
            this.label3 = new Label();
            this.textBox_bhc = new TextBox();
            this.tabControl1.SuspendLayout();
            this.矩形承台.SuspendLayout();
            this.三桩承台.SuspendLayout();
            this.单桩承台.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.矩形承台);
            this.tabControl1.Controls.Add(this.三桩承台);
            this.tabControl1.Controls.Add(this.单桩承台);
            this.tabControl1.Location = new Point(29, 16);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new Size(311, 430);
            this.tabControl1.TabIndex = 0;
            // 
            // 矩形承台
            // 
            this.矩形承台.BackColor = Color.White;
            this.矩形承台.BackgroundImage = ((Image)(resources.GetObject("矩形承台.BackgroundImage")));
            this.矩形承台.BackgroundImageLayout = ImageLayout.None;
            this.矩形承台.Controls.Add(this.拾取矩形承台数据);
            this.矩形承台.Controls.Add(this.jx_jd);
            this.矩形承台.Controls.Add(this.jx_wg);
            this.矩形承台.Controls.Add(this.jx_xcc);
            this.矩形承台.Controls.Add(this.jx_ycc);
            this.矩形承台.Controls.Add(this.jx_ypj);
            this.矩形承台.Controls.Add(this.jx_xpj);
            this.矩形承台.Controls.Add(this.textBox1);
            this.矩形承台.Location = new Point(4, 22);
            this.矩形承台.Name = "矩形承台";
            this.矩形承台.Padding = new Padding(3);
            this.矩形承台.Size = new Size(303, 404);
            this.矩形承台.TabIndex = 0;
            this.矩形承台.Text = "矩形承台";
            // 
            // 拾取矩形承台数据
            // 
            this.拾取矩形承台数据.Location = new Point(8, 375);
            this.拾取矩形承台数据.Name = "拾取矩形承台数据";
            this.拾取矩形承台数据.Size = new Size(82, 23);
            this.拾取矩形承台数据.TabIndex = 15;
            this.拾取矩形承台数据.Text = "";
            this.拾取矩形承台数据.UseVisualStyleBackColor = true;
            this.拾取矩形承台数据.Click += new EventHandler(this.拾取矩形承台数据_Click);
            // 
            // jx_jd
            // 
            this.jx_jd.BackColor = Color.White;
            this.jx_jd.FormattingEnabled = true;
            this.jx_jd.Items.AddRange(new object[] {
            "单侧",
            ""});
            this.jx_jd.Location = new Point(187, 378);
            this.jx_jd.Name = "jx_jd";
            this.jx_jd.Size = new Size(104, 20);
            this.jx_jd.TabIndex = 18;
            this.jx_jd.Text = "单侧";
            // 
            // jx_wg
            // 
            this.jx_wg.BackColor = Color.White;
            this.jx_wg.BorderStyle = BorderStyle.None;
            this.jx_wg.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.jx_wg.ForeColor = Color.Magenta;
            this.jx_wg.Location = new Point(246, 99);
            this.jx_wg.Name = "jx_wg";
            this.jx_wg.Size = new Size(45, 19);
            this.jx_wg.TabIndex = 17;
            this.jx_wg.TextAlign = HorizontalAlignment.Center;
            // 
            // jx_xcc
            // 
            this.jx_xcc.BackColor = Color.White;
            this.jx_xcc.BorderStyle = BorderStyle.None;
            this.jx_xcc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.jx_xcc.ForeColor = Color.Magenta;
            this.jx_xcc.Location = new Point(116, 370);
            this.jx_xcc.Name = "jx_xcc";
            this.jx_xcc.Size = new Size(45, 19);
            this.jx_xcc.TabIndex = 16;
            this.jx_xcc.Text = "";
            this.jx_xcc.TextAlign = HorizontalAlignment.Center;
            // 
            // jx_ycc
            // 
            this.jx_ycc.BackColor = Color.White;
            this.jx_ycc.BorderStyle = BorderStyle.None;
            this.jx_ycc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.jx_ycc.ForeColor = Color.Magenta;
            this.jx_ycc.Location = new Point(246, 235);
            this.jx_ycc.Name = "jx_ycc";
            this.jx_ycc.Size = new Size(45, 19);
            this.jx_ycc.TabIndex = 15;
            this.jx_ycc.Text = "";
            this.jx_ycc.TextAlign = HorizontalAlignment.Center;
            // 
            // jx_ypj
            // 
            this.jx_ypj.BackColor = Color.Gainsboro;
            this.jx_ypj.BorderStyle = BorderStyle.None;
            this.jx_ypj.CharacterCasing = CharacterCasing.Upper;
            this.jx_ypj.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.jx_ypj.ForeColor = Color.Magenta;
            this.jx_ypj.Location = new Point(138, 282);
            this.jx_ypj.Name = "jx_ypj";
            this.jx_ypj.Size = new Size(75, 19);
            this.jx_ypj.TabIndex = 14;
            this.jx_ypj.Text = "";
            this.jx_ypj.TextAlign = HorizontalAlignment.Center;
            // 
            // jx_xpj
            // 
            this.jx_xpj.BackColor = Color.White;
            this.jx_xpj.BorderStyle = BorderStyle.None;
            this.jx_xpj.CharacterCasing = CharacterCasing.Upper;
            this.jx_xpj.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.jx_xpj.ForeColor = Color.Magenta;
            this.jx_xpj.Location = new Point(131, 342);
            this.jx_xpj.Name = "jx_xpj";
            this.jx_xpj.Size = new Size(75, 19);
            this.jx_xpj.TabIndex = 13;
            this.jx_xpj.Text = "";
            // 
            // textBox1
            // 
            this.textBox1.Location = new Point(305, 51);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new Size(65, 21);
            this.textBox1.TabIndex = 0;
            // 
            // 三桩承台
            // 
            this.三桩承台.BackColor = Color.White;
            this.三桩承台.BackgroundImage = ((Image)(resources.GetObject("三桩承台.BackgroundImage")));
            this.三桩承台.BackgroundImageLayout = ImageLayout.None;
            this.三桩承台.Controls.Add(this.sz_wg);
            this.三桩承台.Controls.Add(this.sz_y1cc);
            this.三桩承台.Controls.Add(this.sz_acc);
            this.三桩承台.Controls.Add(this.sz_ycc);
            this.三桩承台.Controls.Add(this.sz_xcc);
            this.三桩承台.Controls.Add(this.sz_pj4);
            this.三桩承台.Controls.Add(this.sz_pj3);
            this.三桩承台.Controls.Add(this.sz_pj2);
            this.三桩承台.Controls.Add(this.sz_pj1);
            this.三桩承台.Location = new Point(4, 22);
            this.三桩承台.Name = "三桩承台";
            this.三桩承台.Padding = new Padding(3);
            this.三桩承台.Size = new Size(303, 404);
            this.三桩承台.TabIndex = 1;
            this.三桩承台.Text = "三桩承台";
            // 
            // sz_wg
            // 
            this.sz_wg.BackColor = Color.White;
            this.sz_wg.BorderStyle = BorderStyle.None;
            this.sz_wg.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.sz_wg.ForeColor = Color.Magenta;
            this.sz_wg.Location = new Point(245, 66);
            this.sz_wg.Name = "sz_wg";
            this.sz_wg.Size = new Size(40, 19);
            this.sz_wg.TabIndex = 22;
            this.sz_wg.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_y1cc
            // 
            this.sz_y1cc.BackColor = Color.White;
            this.sz_y1cc.BorderStyle = BorderStyle.None;
            this.sz_y1cc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.sz_y1cc.ForeColor = Color.Magenta;
            this.sz_y1cc.Location = new Point(250, 284);
            this.sz_y1cc.Name = "sz_y1cc";
            this.sz_y1cc.Size = new Size(40, 19);
            this.sz_y1cc.TabIndex = 21;
            this.sz_y1cc.Text = "";
            this.sz_y1cc.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_acc
            // 
            this.sz_acc.BackColor = Color.White;
            this.sz_acc.BorderStyle = BorderStyle.None;
            this.sz_acc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.sz_acc.ForeColor = Color.Magenta;
            this.sz_acc.Location = new Point(250, 147);
            this.sz_acc.Name = "sz_acc";
            this.sz_acc.Size = new Size(40, 19);
            this.sz_acc.TabIndex = 20;
            this.sz_acc.Text = "";
            this.sz_acc.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_ycc
            // 
            this.sz_ycc.BackColor = Color.White;
            this.sz_ycc.BorderStyle = BorderStyle.None;
            this.sz_ycc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.sz_ycc.ForeColor = Color.Magenta;
            this.sz_ycc.Location = new Point(251, 207);
            this.sz_ycc.Name = "sz_ycc";
            this.sz_ycc.Size = new Size(45, 19);
            this.sz_ycc.TabIndex = 19;
            this.sz_ycc.Text = "";
            this.sz_ycc.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_xcc
            // 
            this.sz_xcc.BackColor = Color.White;
            this.sz_xcc.BorderStyle = BorderStyle.None;
            this.sz_xcc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.sz_xcc.ForeColor = Color.Magenta;
            this.sz_xcc.Location = new Point(113, 337);
            this.sz_xcc.Name = "sz_xcc";
            this.sz_xcc.Size = new Size(45, 19);
            this.sz_xcc.TabIndex = 18;
            this.sz_xcc.Text = "";
            this.sz_xcc.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_pj4
            // 
            this.sz_pj4.BackColor = Color.White;
            this.sz_pj4.BorderStyle = BorderStyle.None;
            this.sz_pj4.CharacterCasing = CharacterCasing.Upper;
            this.sz_pj4.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.sz_pj4.ForeColor = Color.Magenta;
            this.sz_pj4.Location = new Point(222, 380);
            this.sz_pj4.Name = "sz_pj4";
            this.sz_pj4.Size = new Size(70, 17);
            this.sz_pj4.TabIndex = 17;
            this.sz_pj4.Text = "";
            this.sz_pj4.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_pj3
            // 
            this.sz_pj3.BackColor = Color.White;
            this.sz_pj3.BorderStyle = BorderStyle.None;
            this.sz_pj3.CharacterCasing = CharacterCasing.Upper;
            this.sz_pj3.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.sz_pj3.ForeColor = Color.Magenta;
            this.sz_pj3.Location = new Point(222, 350);
            this.sz_pj3.Name = "sz_pj3";
            this.sz_pj3.Size = new Size(70, 17);
            this.sz_pj3.TabIndex = 16;
            this.sz_pj3.Text = "";
            this.sz_pj3.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_pj2
            // 
            this.sz_pj2.BackColor = Color.White;
            this.sz_pj2.BorderStyle = BorderStyle.None;
            this.sz_pj2.CharacterCasing = CharacterCasing.Upper;
            this.sz_pj2.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.sz_pj2.ForeColor = Color.Magenta;
            this.sz_pj2.Location = new Point(134, 365);
            this.sz_pj2.Name = "sz_pj2";
            this.sz_pj2.Size = new Size(70, 17);
            this.sz_pj2.TabIndex = 15;
            this.sz_pj2.Text = "";
            this.sz_pj2.TextAlign = HorizontalAlignment.Center;
            // 
            // sz_pj1
            // 
            this.sz_pj1.BackColor = Color.White;
            this.sz_pj1.BorderStyle = BorderStyle.None;
            this.sz_pj1.CharacterCasing = CharacterCasing.Upper;
            this.sz_pj1.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.sz_pj1.ForeColor = Color.Magenta;
            this.sz_pj1.Location = new Point(41, 365);
            this.sz_pj1.Name = "sz_pj1";
            this.sz_pj1.Size = new Size(70, 17);
            this.sz_pj1.TabIndex = 14;
            this.sz_pj1.Text = "";
            this.sz_pj1.TextAlign = HorizontalAlignment.Center;
            // 
            // 单桩承台
            // 
            this.单桩承台.BackColor = Color.White;
            this.单桩承台.BackgroundImage = ((Image)(resources.GetObject("单桩承台.BackgroundImage")));
            this.单桩承台.BackgroundImageLayout = ImageLayout.None;
            this.单桩承台.Controls.Add(this.checkBox1);
            this.单桩承台.Controls.Add(this.dz_ypj);
            this.单桩承台.Controls.Add(this.dz_spj);
            this.单桩承台.Controls.Add(this.dz_xpj);
            this.单桩承台.Controls.Add(this.dz_ztcc);
            this.单桩承台.Controls.Add(this.dz_gcc);
            this.单桩承台.Controls.Add(this.dz_xcc);
            this.单桩承台.Controls.Add(this.dz_ycc);
            this.单桩承台.Location = new Point(4, 22);
            this.单桩承台.Name = "单桩承台";
            this.单桩承台.Padding = new Padding(3);
            this.单桩承台.Size = new Size(303, 404);
            this.单桩承台.TabIndex = 2;
            this.单桩承台.Text = "单桩承台";
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.Location = new Point(105, 243);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new Size(84, 16);
            this.checkBox1.TabIndex = 27;
            this.checkBox1.Text = "";
            this.checkBox1.UseVisualStyleBackColor = true;
            // 
            // dz_ypj
            // 
            this.dz_ypj.BackColor = Color.White;
            this.dz_ypj.BorderStyle = BorderStyle.None;
            this.dz_ypj.CharacterCasing = CharacterCasing.Upper;
            this.dz_ypj.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.dz_ypj.ForeColor = Color.Magenta;
            this.dz_ypj.Location = new Point(216, 319);
            this.dz_ypj.Name = "dz_ypj";
            this.dz_ypj.Size = new Size(70, 17);
            this.dz_ypj.TabIndex = 26;
            this.dz_ypj.Text = "";
            this.dz_ypj.TextAlign = HorizontalAlignment.Center;
            // 
            // dz_spj
            // 
            this.dz_spj.BackColor = Color.White;
            this.dz_spj.BorderStyle = BorderStyle.None;
            this.dz_spj.CharacterCasing = CharacterCasing.Upper;
            this.dz_spj.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.dz_spj.ForeColor = Color.Magenta;
            this.dz_spj.Location = new Point(216, 274);
            this.dz_spj.Name = "dz_spj";
            this.dz_spj.Size = new Size(70, 17);
            this.dz_spj.TabIndex = 25;
            this.dz_spj.Text = "";
            this.dz_spj.TextAlign = HorizontalAlignment.Center;
            // 
            // dz_xpj
            // 
            this.dz_xpj.BackColor = Color.White;
            this.dz_xpj.BorderStyle = BorderStyle.None;
            this.dz_xpj.CharacterCasing = CharacterCasing.Upper;
            this.dz_xpj.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.dz_xpj.ForeColor = Color.Magenta;
            this.dz_xpj.Location = new Point(216, 224);
            this.dz_xpj.Name = "dz_xpj";
            this.dz_xpj.Size = new Size(70, 17);
            this.dz_xpj.TabIndex = 24;
            this.dz_xpj.Text = "";
            this.dz_xpj.TextAlign = HorizontalAlignment.Center;
            // 
            // dz_ztcc
            // 
            this.dz_ztcc.BackColor = Color.White;
            this.dz_ztcc.BorderStyle = BorderStyle.None;
            this.dz_ztcc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.dz_ztcc.ForeColor = Color.Magenta;
            this.dz_ztcc.Location = new Point(40, 322);
            this.dz_ztcc.Name = "dz_ztcc";
            this.dz_ztcc.Size = new Size(35, 19);
            this.dz_ztcc.TabIndex = 23;
            this.dz_ztcc.Text = "";
            this.dz_ztcc.TextAlign = HorizontalAlignment.Center;
            // 
            // dz_gcc
            // 
            this.dz_gcc.BackColor = Color.White;
            this.dz_gcc.BorderStyle = BorderStyle.None;
            this.dz_gcc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.dz_gcc.ForeColor = Color.Magenta;
            this.dz_gcc.Location = new Point(23, 264);
            this.dz_gcc.Name = "dz_gcc";
            this.dz_gcc.Size = new Size(40, 19);
            this.dz_gcc.TabIndex = 22;
            this.dz_gcc.Text = "";
            this.dz_gcc.TextAlign = HorizontalAlignment.Center;
            // 
            // dz_xcc
            // 
            this.dz_xcc.BackColor = Color.White;
            this.dz_xcc.BorderStyle = BorderStyle.None;
            this.dz_xcc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.dz_xcc.ForeColor = Color.Magenta;
            this.dz_xcc.Location = new Point(123, 157);
            this.dz_xcc.Name = "dz_xcc";
            this.dz_xcc.Size = new Size(40, 19);
            this.dz_xcc.TabIndex = 21;
            this.dz_xcc.Text = "";
            this.dz_xcc.TextAlign = HorizontalAlignment.Center;
            // 
            // dz_ycc
            // 
            this.dz_ycc.BackColor = Color.White;
            this.dz_ycc.BorderStyle = BorderStyle.None;
            this.dz_ycc.Font = new Font("", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.dz_ycc.ForeColor = Color.Magenta;
            this.dz_ycc.Location = new Point(23, 66);
            this.dz_ycc.Name = "dz_ycc";
            this.dz_ycc.Size = new Size(40, 19);
            this.dz_ycc.TabIndex = 20;
            this.dz_ycc.Text = "";
            this.dz_ycc.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_sl
            // 
            this.textBox_sl.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_sl.ForeColor = SystemColors.WindowText;
            this.textBox_sl.Location = new Point(139, 454);
            this.textBox_sl.Name = "textBox_sl";
            this.textBox_sl.Size = new Size(30, 23);
            this.textBox_sl.TabIndex = 9;
            this.textBox_sl.Text = "";
            this.textBox_sl.TextAlign = HorizontalAlignment.Center;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(108, 459);
            this.label2.Name = "label2";
            this.label2.Size = new Size(29, 12);
            this.label2.TabIndex = 11;
            this.label2.Text = "";
            // 
            // textBox_mc
            // 
            this.textBox_mc.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_mc.ForeColor = SystemColors.WindowText;
            this.textBox_mc.Location = new Point(52, 454);
            this.textBox_mc.Name = "textBox_mc";
            this.textBox_mc.Size = new Size(50, 23);
            this.textBox_mc.TabIndex = 8;
            this.textBox_mc.Text = "CT-C1";
            this.textBox_mc.TextAlign = HorizontalAlignment.Center;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(20, 459);
            this.label1.Name = "label1";
            this.label1.Size = new Size(29, 12);
            this.label1.TabIndex = 10;
            this.label1.Text = "";
            // 
            // 生成料表
            // 
            this.生成料表.Location = new Point(259, 450);
            this.生成料表.Name = "生成料表";
            this.生成料表.Size = new Size(79, 30);
            this.生成料表.TabIndex = 12;
            this.生成料表.Text = "生成料表";
            this.生成料表.UseVisualStyleBackColor = true;
            this.生成料表.Click += new EventHandler(this.生成料表_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(175, 459);
            this.label3.Name = "label3";
            this.label3.Size = new Size(41, 12);
            this.label3.TabIndex = 13;
            this.label3.Text = "";
            // 
            // textBox_bhc
            // 
            this.textBox_bhc.Font = new Font("", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_bhc.ForeColor = SystemColors.WindowText;
            this.textBox_bhc.Location = new Point(219, 454);
            this.textBox_bhc.Name = "textBox_bhc";
            this.textBox_bhc.Size = new Size(30, 23);
            this.textBox_bhc.TabIndex = 14;
            this.textBox_bhc.Text = "";
            this.textBox_bhc.TextAlign = HorizontalAlignment.Center;
            // 
            // CushionCapForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(360, 492);
            this.Controls.Add(this.textBox_bhc);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.生成料表);
            this.Controls.Add(this.textBox_sl);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.textBox_mc);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.tabControl1);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CushionCapForm";
            this.Text = "";
            this.TopMost = true;
            this.Load += new EventHandler(this.CushionCapForm_Load);
            this.tabControl1.ResumeLayout(false);
            this.矩形承台.ResumeLayout(false);
            this.矩形承台.PerformLayout();
            this.三桩承台.ResumeLayout(false);
            this.三桩承台.PerformLayout();
            this.单桩承台.ResumeLayout(false);
            this.单桩承台.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
    
}
