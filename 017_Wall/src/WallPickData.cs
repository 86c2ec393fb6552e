/*
 * A tool window for picking walls and ties from a CAD drawing. On load it copies the wall settings
 * in w_setup into its controls, and on close it writes them back and serializes both the settings
 * and the caller's grid. The pick button reads the run of each wall from clicked points and joins
 * the segment lengths into a "+" string. It then either labels the wall or draws a tie shape with
 * its dimensions. Each label either reuses a matching grid row, raising its count, or takes the
 * next number in a new row.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Linq.Expressions;
using System.Windows.Forms;
using System.Diagnostics;
using Publics;
using WControl;

namespace Wall
{
    /// <summary>
    /// Shares the caller's DataGridView and mutates it in place, so rows added or counted here are
    /// visible to the caller as soon as they are written.
    /// </summary>
    public class WallPickData : Form
    {

        private System.ComponentModel.IContainer components;
        internal GroupBox GroupBox1;
        internal RadioButton radioButton_xs15;
        internal RadioButton radioButton_ux;
        internal RadioButton radioButton_gj;
        internal Label Label10;
        internal Label Label9;
        internal ComboBox comboBox_cd1;
        internal ComboBox comboBox_djxs1;
        internal CheckBox checkBox_sqqh;
        internal TextBox textBox_lckj;
        internal Label Label8;
        internal Label Label7;
        internal TextBox textBox_spj;
        internal TextBox textBox_sj;
        internal Label Label6;
        internal CheckBox checkBox_bzpj;
        internal CheckBox checkBox_fzjq;
        internal ComboBox comboBox_ldkj;
        internal Label Label5;
        internal Label Label4;
        internal Label Label3;
        internal Button 拾取数据;
        internal ComboBox comboBox_zwz;
        internal TextBox textBox_qh;
        internal Label Label2;
        internal TextBox textBox_cg;
        internal Label Label1;
        internal CheckBox checkBox_hzjt;
        internal CheckBox checkBox_sqpj;
        private ImageList imageList1;
        private PictureBox PictureBox2;
        private PictureBox PictureBox1;
        private ComboBox comboBox_ywz;
        /// <summary>
        /// Drawing settings read for line width (hxxk) and text height (bzzg). Must be assigned
        /// before the pick button is used.
        /// </summary>
        public GlobalSetup g_setup;
        /// <summary>
        /// Wall settings that are loaded into the controls and written back on close. Must be
        /// assigned before the form loads, or Load reports the resulting exception in a message
        /// box.
        /// </summary>
        public WallSetup w_setup;
        Acad cad = new Acad();
        Methods met = new Methods();
        /// <summary>
        /// Grid owned by the caller. Rows are looked up by named columns such as bianhao, spjxs,
        /// wlc and gjsl.
        /// </summary>
        private DataGridView dgv;
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The components container holds the image list, so it is released here along with the
            // form.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //'注意: 以下过程是 Windows 窗体设计器所必需的
        //'可以使用 Windows 窗体设计器修改它。
        //'不要使用代码编辑器修改它。

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WallPickData));
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.radioButton_xs15 = new System.Windows.Forms.RadioButton();
            this.radioButton_ux = new System.Windows.Forms.RadioButton();
            this.radioButton_gj = new System.Windows.Forms.RadioButton();
            this.Label10 = new System.Windows.Forms.Label();
            this.Label9 = new System.Windows.Forms.Label();
            this.comboBox_cd1 = new System.Windows.Forms.ComboBox();
            this.comboBox_djxs1 = new System.Windows.Forms.ComboBox();
            this.checkBox_sqqh = new System.Windows.Forms.CheckBox();
            this.textBox_lckj = new System.Windows.Forms.TextBox();
            this.Label8 = new System.Windows.Forms.Label();
            this.Label7 = new System.Windows.Forms.Label();
            this.textBox_spj = new System.Windows.Forms.TextBox();
            this.textBox_sj = new System.Windows.Forms.TextBox();
            this.Label6 = new System.Windows.Forms.Label();
            this.checkBox_bzpj = new System.Windows.Forms.CheckBox();
            this.checkBox_fzjq = new System.Windows.Forms.CheckBox();
            this.comboBox_ldkj = new System.Windows.Forms.ComboBox();
            this.Label5 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.拾取数据 = new System.Windows.Forms.Button();
            this.PictureBox2 = new System.Windows.Forms.PictureBox();
            this.PictureBox1 = new System.Windows.Forms.PictureBox();
            this.comboBox_ywz = new System.Windows.Forms.ComboBox();
            this.comboBox_zwz = new System.Windows.Forms.ComboBox();
            this.textBox_qh = new System.Windows.Forms.TextBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.textBox_cg = new System.Windows.Forms.TextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.checkBox_hzjt = new System.Windows.Forms.CheckBox();
            this.checkBox_sqpj = new System.Windows.Forms.CheckBox();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.GroupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.radioButton_xs15);
            this.GroupBox1.Controls.Add(this.radioButton_ux);
            this.GroupBox1.Controls.Add(this.radioButton_gj);
            this.GroupBox1.Controls.Add(this.Label10);
            this.GroupBox1.Controls.Add(this.Label9);
            this.GroupBox1.Controls.Add(this.comboBox_cd1);
            this.GroupBox1.Controls.Add(this.comboBox_djxs1);
            this.GroupBox1.Location = new System.Drawing.Point(12, 120);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(298, 64);
            this.GroupBox1.TabIndex = 73;
            this.GroupBox1.TabStop = false;
            // 
            // radioButton_xs15
            // 
            this.radioButton_xs15.AutoSize = true;
            this.radioButton_xs15.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.radioButton_xs15.Location = new System.Drawing.Point(109, 26);
            this.radioButton_xs15.Name = "radioButton_xs15";
            this.radioButton_xs15.Size = new System.Drawing.Size(71, 16);
            this.radioButton_xs15.TabIndex = 45;
            this.radioButton_xs15.TabStop = true;
            this.radioButton_xs15.Text = "直上15D";
            this.radioButton_xs15.UseVisualStyleBackColor = true;
            // 
            // radioButton_ux
            // 
            this.radioButton_ux.AutoSize = true;
            this.radioButton_ux.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.radioButton_ux.Location = new System.Drawing.Point(64, 26);
            this.radioButton_ux.Name = "radioButton_ux";
            this.radioButton_ux.Size = new System.Drawing.Size(41, 16);
            this.radioButton_ux.TabIndex = 44;
            this.radioButton_ux.TabStop = true;
            this.radioButton_ux.Text = "U型";
            this.radioButton_ux.UseVisualStyleBackColor = true;
            // 
            // radioButton_gj
            // 
            this.radioButton_gj.AutoSize = true;
            this.radioButton_gj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.radioButton_gj.Location = new System.Drawing.Point(11, 26);
            this.radioButton_gj.Name = "radioButton_gj";
            this.radioButton_gj.Size = new System.Drawing.Size(47, 16);
            this.radioButton_gj.TabIndex = 43;
            this.radioButton_gj.TabStop = true;
            this.radioButton_gj.Text = "钩型";
            this.radioButton_gj.UseVisualStyleBackColor = true;
            // 
            // Label10
            // 
            this.Label10.AutoSize = true;
            this.Label10.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label10.Location = new System.Drawing.Point(181, 42);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(53, 12);
            this.Label10.TabIndex = 42;
            this.Label10.Text = "10级抗震";
            // 
            // Label9
            // 
            this.Label9.AutoSize = true;
            this.Label9.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label9.Location = new System.Drawing.Point(189, 15);
            this.Label9.Name = "Label9";
            this.Label9.Size = new System.Drawing.Size(35, 12);
            this.Label9.TabIndex = 39;
            this.Label9.Text = "长度:";
            // 
            // comboBox_cd1
            // 
            this.comboBox_cd1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_cd1.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_cd1.FormattingEnabled = true;
            this.comboBox_cd1.Items.AddRange(new object[] {
            "90",
            "120",
            "150",
            "180",
            "210",
            "240"});
            this.comboBox_cd1.Location = new System.Drawing.Point(238, 12);
            this.comboBox_cd1.Name = "comboBox_cd1";
            this.comboBox_cd1.Size = new System.Drawing.Size(50, 20);
            this.comboBox_cd1.TabIndex = 40;
            // 
            // comboBox_djxs1
            // 
            this.comboBox_djxs1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_djxs1.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_djxs1.FormattingEnabled = true;
            this.comboBox_djxs1.Items.AddRange(new object[] {
            "5",
            "8.5",
            "10"});
            this.comboBox_djxs1.Location = new System.Drawing.Point(238, 39);
            this.comboBox_djxs1.Name = "comboBox_djxs1";
            this.comboBox_djxs1.Size = new System.Drawing.Size(50, 20);
            this.comboBox_djxs1.TabIndex = 41;
            // 
            // checkBox_sqqh
            // 
            this.checkBox_sqqh.AutoSize = true;
            this.checkBox_sqqh.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.checkBox_sqqh.Location = new System.Drawing.Point(73, 190);
            this.checkBox_sqqh.Name = "checkBox_sqqh";
            this.checkBox_sqqh.Size = new System.Drawing.Size(48, 28);
            this.checkBox_sqqh.TabIndex = 72;
            this.checkBox_sqqh.Text = "算墙\r\n长度";
            this.checkBox_sqqh.UseVisualStyleBackColor = true;
            // 
            // textBox_lckj
            // 
            this.textBox_lckj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox_lckj.ForeColor = System.Drawing.Color.Blue;
            this.textBox_lckj.Location = new System.Drawing.Point(271, 12);
            this.textBox_lckj.Name = "textBox_lckj";
            this.textBox_lckj.Size = new System.Drawing.Size(40, 21);
            this.textBox_lckj.TabIndex = 71;
            this.textBox_lckj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Label8
            // 
            this.Label8.AutoSize = true;
            this.Label8.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label8.Location = new System.Drawing.Point(215, 16);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(53, 12);
            this.Label8.TabIndex = 70;
            this.Label8.Text = "裂缝控制";
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label7.Location = new System.Drawing.Point(72, 40);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(41, 12);
            this.Label7.TabIndex = 69;
            this.Label7.Text = "水平筋";
            // 
            // textBox_spj
            // 
            this.textBox_spj.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.textBox_spj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox_spj.ForeColor = System.Drawing.Color.Blue;
            this.textBox_spj.Location = new System.Drawing.Point(114, 37);
            this.textBox_spj.Name = "textBox_spj";
            this.textBox_spj.Size = new System.Drawing.Size(97, 21);
            this.textBox_spj.TabIndex = 68;
            this.textBox_spj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // textBox_sj
            // 
            this.textBox_sj.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.textBox_sj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox_sj.ForeColor = System.Drawing.Color.Blue;
            this.textBox_sj.Location = new System.Drawing.Point(114, 12);
            this.textBox_sj.Name = "textBox_sj";
            this.textBox_sj.Size = new System.Drawing.Size(97, 21);
            this.textBox_sj.TabIndex = 67;
            this.textBox_sj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label6.Location = new System.Drawing.Point(5, 40);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(29, 12);
            this.Label6.TabIndex = 66;
            this.Label6.Text = "墙厚";
            // 
            // checkBox_bzpj
            // 
            this.checkBox_bzpj.AutoSize = true;
            this.checkBox_bzpj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.checkBox_bzpj.Location = new System.Drawing.Point(181, 190);
            this.checkBox_bzpj.Name = "checkBox_bzpj";
            this.checkBox_bzpj.Size = new System.Drawing.Size(48, 28);
            this.checkBox_bzpj.TabIndex = 65;
            this.checkBox_bzpj.Text = "标注\r\n配筋";
            this.checkBox_bzpj.UseVisualStyleBackColor = true;
            // 
            // checkBox_fzjq
            // 
            this.checkBox_fzjq.AutoSize = true;
            this.checkBox_fzjq.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.checkBox_fzjq.Location = new System.Drawing.Point(235, 196);
            this.checkBox_fzjq.Name = "checkBox_fzjq";
            this.checkBox_fzjq.Size = new System.Drawing.Size(72, 16);
            this.checkBox_fzjq.TabIndex = 64;
            this.checkBox_fzjq.Text = "角墙分子";
            this.checkBox_fzjq.UseVisualStyleBackColor = true;
            // 
            // comboBox_ldkj
            // 
            this.comboBox_ldkj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_ldkj.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_ldkj.FormattingEnabled = true;
            this.comboBox_ldkj.Items.AddRange(new object[] {
            "100/200",
            "150/250",
            "200/300",
            "100/100",
            "100/150",
            "150/150",
            "200/200"});
            this.comboBox_ldkj.Location = new System.Drawing.Point(247, 37);
            this.comboBox_ldkj.Name = "comboBox_ldkj";
            this.comboBox_ldkj.Size = new System.Drawing.Size(63, 20);
            this.comboBox_ldkj.TabIndex = 62;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label5.Location = new System.Drawing.Point(215, 35);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(29, 24);
            this.Label5.TabIndex = 61;
            this.Label5.Text = "内两侧\r\n控制";
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label4.Location = new System.Drawing.Point(233, 67);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(41, 12);
            this.Label4.TabIndex = 60;
            this.Label4.Text = "长度（a）";
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label3.Location = new System.Drawing.Point(34, 67);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(41, 12);
            this.Label3.TabIndex = 59;
            this.Label3.Text = "坚筋墙:";
            // 
            // 拾取数据
            // 
            this.拾取数据.Font = new System.Drawing.Font("宋体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.拾取数据.ForeColor = System.Drawing.Color.Blue;
            this.拾取数据.Location = new System.Drawing.Point(111, 224);
            this.拾取数据.Name = "拾取数据";
            this.拾取数据.Size = new System.Drawing.Size(100, 30);
            this.拾取数据.TabIndex = 58;
            this.拾取数据.Text = "拾取数据";
            this.拾取数据.UseVisualStyleBackColor = true;
            this.拾取数据.Click += new System.EventHandler(this.拾取数据_Click);
            // 
            // PictureBox2
            // 
            this.PictureBox2.Location = new System.Drawing.Point(101, 93);
            this.PictureBox2.Name = "PictureBox2";
            this.PictureBox2.Size = new System.Drawing.Size(110, 25);
            this.PictureBox2.TabIndex = 57;
            this.PictureBox2.TabStop = false;
            // 
            // PictureBox1
            // 
            this.PictureBox1.Location = new System.Drawing.Point(101, 69);
            this.PictureBox1.Name = "PictureBox1";
            this.PictureBox1.Size = new System.Drawing.Size(110, 25);
            this.PictureBox1.TabIndex = 56;
            this.PictureBox1.TabStop = false;
            // 
            // comboBox_ywz
            // 
            this.comboBox_ywz.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_ywz.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_ywz.FormattingEnabled = true;
            this.comboBox_ywz.Location = new System.Drawing.Point(217, 84);
            this.comboBox_ywz.Name = "comboBox_ywz";
            this.comboBox_ywz.Size = new System.Drawing.Size(79, 20);
            this.comboBox_ywz.TabIndex = 53;
            this.comboBox_ywz.SelectedIndexChanged += new System.EventHandler(this.comboBox_zwz_SelectedIndexChanged);
            this.comboBox_ywz.Validating += new System.ComponentModel.CancelEventHandler(this.comboBox_zwz_Validating);
            // 
            // comboBox_zwz
            // 
            this.comboBox_zwz.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.comboBox_zwz.ForeColor = System.Drawing.Color.Blue;
            this.comboBox_zwz.FormattingEnabled = true;
            this.comboBox_zwz.Location = new System.Drawing.Point(17, 84);
            this.comboBox_zwz.Name = "comboBox_zwz";
            this.comboBox_zwz.Size = new System.Drawing.Size(79, 20);
            this.comboBox_zwz.TabIndex = 52;
            this.comboBox_zwz.SelectedIndexChanged += new System.EventHandler(this.comboBox_zwz_SelectedIndexChanged);
            this.comboBox_zwz.Validating += new System.ComponentModel.CancelEventHandler(this.comboBox_zwz_Validating);
            // 
            // textBox_qh
            // 
            this.textBox_qh.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox_qh.ForeColor = System.Drawing.Color.Blue;
            this.textBox_qh.Location = new System.Drawing.Point(35, 37);
            this.textBox_qh.Name = "textBox_qh";
            this.textBox_qh.Size = new System.Drawing.Size(35, 21);
            this.textBox_qh.TabIndex = 51;
            this.textBox_qh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label2.Location = new System.Drawing.Point(5, 16);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(29, 12);
            this.Label2.TabIndex = 50;
            this.Label2.Text = "标高";
            // 
            // textBox_cg
            // 
            this.textBox_cg.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textBox_cg.ForeColor = System.Drawing.Color.Blue;
            this.textBox_cg.Location = new System.Drawing.Point(35, 12);
            this.textBox_cg.Name = "textBox_cg";
            this.textBox_cg.Size = new System.Drawing.Size(35, 21);
            this.textBox_cg.TabIndex = 49;
            this.textBox_cg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.Label1.Location = new System.Drawing.Point(72, 17);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(41, 12);
            this.Label1.TabIndex = 48;
            this.Label1.Text = "水平筋:";
            // 
            // checkBox_hzjt
            // 
            this.checkBox_hzjt.AutoSize = true;
            this.checkBox_hzjt.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.checkBox_hzjt.Location = new System.Drawing.Point(127, 190);
            this.checkBox_hzjt.Name = "checkBox_hzjt";
            this.checkBox_hzjt.Size = new System.Drawing.Size(48, 28);
            this.checkBox_hzjt.TabIndex = 47;
            this.checkBox_hzjt.Text = "合长\r\n截图";
            this.checkBox_hzjt.UseVisualStyleBackColor = true;
            // 
            // checkBox_sqpj
            // 
            this.checkBox_sqpj.AutoSize = true;
            this.checkBox_sqpj.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.checkBox_sqpj.Location = new System.Drawing.Point(19, 190);
            this.checkBox_sqpj.Name = "checkBox_sqpj";
            this.checkBox_sqpj.Size = new System.Drawing.Size(48, 28);
            this.checkBox_sqpj.TabIndex = 46;
            this.checkBox_sqpj.Text = "算墙\r\n配筋";
            this.checkBox_sqpj.UseVisualStyleBackColor = true;
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "待定");
            this.imageList1.Images.SetKeyName(1, "钩-钩");
            this.imageList1.Images.SetKeyName(2, "钩-直");
            this.imageList1.Images.SetKeyName(3, "直-钩");
            this.imageList1.Images.SetKeyName(4, "直-直");
            this.imageList1.Images.SetKeyName(5, "U形");
            this.imageList1.Images.SetKeyName(6, "V形");
            this.imageList1.Images.SetKeyName(7, "3D");
            this.imageList1.Images.SetKeyName(8, "D3");
            // 
            // WallPickData
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(322, 264);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.checkBox_sqqh);
            this.Controls.Add(this.textBox_lckj);
            this.Controls.Add(this.Label8);
            this.Controls.Add(this.Label7);
            this.Controls.Add(this.textBox_spj);
            this.Controls.Add(this.textBox_sj);
            this.Controls.Add(this.Label6);
            this.Controls.Add(this.checkBox_bzpj);
            this.Controls.Add(this.checkBox_fzjq);
            this.Controls.Add(this.comboBox_ldkj);
            this.Controls.Add(this.Label5);
            this.Controls.Add(this.Label4);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.拾取数据);
            this.Controls.Add(this.PictureBox2);
            this.Controls.Add(this.PictureBox1);
            this.Controls.Add(this.comboBox_ywz);
            this.Controls.Add(this.comboBox_zwz);
            this.Controls.Add(this.textBox_qh);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.textBox_cg);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.checkBox_hzjt);
            this.Controls.Add(this.checkBox_sqpj);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "WallPickData";
            this.Text = "拾取数据";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.WallPickData_FormClosing);
            this.Load += new System.EventHandler(this.WallPickData_Load);
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Keeps the caller's grid so that labels and counts go into that same table.
        /// </summary>
        public WallPickData(DataGridView dgv)
        {
            InitializeComponent();
            this.dgv = dgv;
        }

        private void WallPickData_Load(object sender, EventArgs e)
        {
            try
            {
                // Places the window at the top-right corner of the primary monitor.
                int x = SystemInformation.PrimaryMonitorSize.Width;
                this.Location = new Point(x - this.Width, 0);
                // Both end comboboxes get the same list of end-shape strings from w_setup.ldwz.
                foreach (string wz in w_setup.ldwz)
                {
                    comboBox_zwz.Items.Add(wz);
                    comboBox_ywz.Items.Add(wz);
                }
                textBox_cg.Text = w_setup.cg;
                textBox_qh.Text = w_setup.qh;
                textBox_sj.Text = w_setup.sj;
                textBox_spj.Text = w_setup.spj;
                textBox_lckj.Text = w_setup.lckj;
                comboBox_ldkj.Text = w_setup.ldkj;
                comboBox_zwz.Text = w_setup.zwz;
                comboBox_ywz.Text = w_setup.ywz;
                comboBox_cd1.Text = w_setup.cd1;
                comboBox_djxs1.Text = w_setup.djxs1;
                checkBox_sqpj.Checked = w_setup.sqpj;
                checkBox_sqqh.Checked = w_setup.sqqh;
                checkBox_hzjt.Checked = w_setup.hzjt;
                checkBox_bzpj.Checked = w_setup.bzpj;
                checkBox_fzjq.Checked = w_setup.fzjq;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提醒", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Copies every control value back into w_setup, then persists it. Neither step is wrapped
        /// in a try, so a serialization failure surfaces from the close.
        /// </summary>
        private void WallPickData_FormClosing(object sender, FormClosingEventArgs e)
        {
            w_setup.cg = textBox_cg.Text;
            w_setup.qh = textBox_qh.Text;
            w_setup.sj = textBox_sj.Text;
            w_setup.spj = textBox_spj.Text;
            w_setup.lckj = textBox_lckj.Text;
            w_setup.ldkj = comboBox_ldkj.Text;
            w_setup.zwz = comboBox_zwz.Text;
            w_setup.ywz = comboBox_ywz.Text;
            w_setup.cd1 = comboBox_cd1.Text;
            w_setup.djxs1 = comboBox_djxs1.Text;
            w_setup.sqpj = checkBox_sqpj.Checked;
            w_setup.sqqh = checkBox_sqqh.Checked;
            w_setup.hzjt = checkBox_hzjt.Checked;
            w_setup.bzpj = checkBox_bzpj.Checked;
            w_setup.fzjq = checkBox_fzjq.Checked;
            // The settings file path is the EssInfo.dqszPath folder plus a fixed file name.
            met.BinarySerialize(EssInfo.dqszPath + "墙本层配筋设置.w", w_setup);

            // The grid is converted to a DataTable and serialized to the path held in
            // w_setup.xm_bw.
            cad.SetWindow(1);
            met.BinarySerialize(w_setup.xm_bw, met.DataGridViewToDataTable(dgv));
        }

        /// <summary>
        /// Chooses a preview image for each of the two "left,right" parts of the end strings. It
        /// returns early, leaving the radio buttons as they are, when either string is empty or has
        /// fewer than two comma-separated parts.
        /// </summary>
        private void ShowGraph(string zwz, string ywz, PictureBox pic1, PictureBox pic2)
        {
            if (zwz == "" || ywz == "") return;
            string[] wz_z = zwz.Split(',');
            string[] wz_y = ywz.Split(',');
            if (wz_z.Length < 2 || wz_y.Length < 2) return;
            PictureBox[] pic = { pic1, pic2 };
            for (int k = 0; k < 2; k++)
            {
                // An empty part on either side skips that picture. This also keeps Substring from
                // running on an empty string.
                if (wz_z[k] == "" || wz_y[k] == "") continue;
                // "&" on both sides selects index 0, which is keyed "待定" in the image list.
                if (wz_z[k] == "&" && wz_y[k] == "&")
                {
                    pic[k].Image = imageList1.Images[0];
                }
                else if (wz_z[k] == "&")
                {
                    // When only the left side is "&", a right side starting with "*" gives index 4
                    // ("直-直"), and any other right side gives index 3 ("直-钩").
                    if (wz_y[k].Substring(0, 1) == "*") pic[k].Image = imageList1.Images[4];
                    else pic[k].Image = imageList1.Images[3];
                }
                else if (wz_y[k] == "&")
                {
                    // The mirror case: when the right side is "&", a left side starting with "*"
                    // gives index 2 ("钩-直"), otherwise index 1 ("钩-钩").
                    if (wz_z[k].Substring(0, 1) == "*") pic[k].Image = imageList1.Images[2];
                    else pic[k].Image = imageList1.Images[1];
                }
                else if (wz_z[k].Substring(0, 1) == "*" && wz_y[k].Substring(0, 1) == "*")
                {
                    // Both sides starting with "*" give index 6. Only the left starting with "*"
                    // gives 8, only the right gives 7, and neither gives 5.
                    pic[k].Image = imageList1.Images[6];
                }
                else if (wz_z[k].Substring(0, 1) == "*")
                {
                    pic[k].Image = imageList1.Images[8];
                }
                else if (wz_y[k].Substring(0, 1) == "*")
                {
                    pic[k].Image = imageList1.Images[7];
                }
                else
                {
                    pic[k].Image = imageList1.Images[5];
                }
            }

            // Changing the end shapes clears the tie-type choice, so the drawing falls back to
            // type 1 until a radio button is picked again.
            radioButton_gj.Checked = false;
            radioButton_ux.Checked = false;
            radioButton_xs15.Checked = false;
        }
        /// <summary>
        /// Wired to both end comboboxes, so either change redraws both previews from the current
        /// texts.
        /// </summary>
        private void comboBox_zwz_SelectedIndexChanged(object sender, EventArgs e)
        {
            ShowGraph(comboBox_zwz.Text, comboBox_ywz.Text, PictureBox1, PictureBox2);
        }

        /// <summary>
        /// Shared by both end comboboxes. After redrawing the previews, it adds the typed text to
        /// w_setup.ldwz.
        /// </summary>
        private void comboBox_zwz_Validating(object sender, CancelEventArgs e)
        {
            ShowGraph(comboBox_zwz.Text, comboBox_ywz.Text, PictureBox1, PictureBox2);
            ComboBox comboBox = (ComboBox)sender;
            int before = w_setup.ldwz.Count;
            w_setup.ldwz.Add(comboBox.Text);
            // The lists are rebuilt only when Add actually grew the collection. If the collection
            // rejects a repeated value, the lists are left untouched.
            if (before < w_setup.ldwz.Count)
            {
                comboBox_zwz.Items.Clear();
                comboBox_ywz.Items.Clear();
                foreach (string wz in w_setup.ldwz)
                {
                    comboBox_zwz.Items.Add(wz);
                    comboBox_ywz.Items.Add(wz);
                }
            }
        }

        /// <summary>
        /// Turns an end string of two comma-separated parts into two integer lengths, pairing each
        /// part with one side of a "a/b" bar string. A single bar with no "/" is used for both
        /// parts.
        /// </summary>
        private int[] DataChange(string str, string pj)
        {
            int[] xx = new int[2];
            string[] vs = str.Split(',');
            string[] p = pj.Split('/');
            // Example: pj "C8" gives pp {"C8","C8"}, and pj "C8/C10" gives {"C8","C10"}.
            string[] pp = { p[0], p.Length > 1 ? p[1] : p[0] };
            for (int i = 0; i < 2; i++)
            {
                // "mgcd" itself contains "d", so it is excluded here. Example: "10d" drops its
                // last character and gives met.gjzj(pp[i]) * 10.
                if (vs[i].Contains("d") && !vs[i].Contains("mgcd"))
                {
                    xx[i] = (int)(met.gjzj(pp[i]) * int.Parse(vs[i].Substring(0, vs[i].Length - 1)));
                }
                else if (vs[i].Contains("mgcd"))
                {
                    // Drops the four-character suffix and scales the met.mgcd result. Example:
                    // "1.5mgcd" gives met.mgcd(pp[i], w_setup.mgcs, 200) * 1.5, truncated to int.
                    xx[i] = (int)(met.mgcd(pp[i], w_setup.mgcs, 200) * float.Parse(vs[i].Substring(0, vs[i].Length - 4)));
                }
                else
                {
                    // A plain number is used as the length itself. str must have at least two
                    // parts, or the indexing throws.
                    xx[i] = int.Parse(vs[i]);
                }
            }
            return xx;
        }

        /// <summary>
        /// Encodes which end legs exist. Both legs zero gives 100, only the start leg gives 210,
        /// only the end leg gives 201, and both legs give 311. DrawLine branches on these codes.
        /// </summary>
        private int LineSegment(int cc1, int cc3)
        {
            int line = 311;
            if (cc1 == 0 && cc3 == 0) line = 100;
            else if (cc1 != 0 && cc3 == 0) line = 210;
            else if (cc1 == 0 && cc3 != 0) line = 201;
            return line;
        }

        /// <summary>
        /// Two tie triples count as the same when their middles match and their ends match in
        /// order, swapped, or as negations of each other. Example: (100,500,-50) and (-100,500,50)
        /// pass the third test.
        /// </summary>
        private bool Identical(int x1, int x2, int x3, int y1, int y2, int y3)
        {
            bool ret = false;
            if (x2 == y2)
            {
                if ((x1 == y1 && x3 == y3) || (x1 == y3 && x3 == y1) || (x1 + y1 == 0 && x3 + y3 == 0) || (x1 + y3 == 0 && x3 + y1 == 0))
                {
                    ret = true;
                }
            }
            return ret;
        }

        /// <summary>
        /// Draws a polyline starting at (px,py). With xy 0 the main run goes +x by cc2 and the legs
        /// drop in -y. Otherwise the run goes +y and the legs point in +x.
        /// </summary>
        private void DrawLine(double px, double py, int xy, int cc1, int cc2, int cc3)
        {
            int line = LineSegment(cc1, cc3);
            if (line == 311)
            {
                // Both point sets are built, but only the one matching xy is drawn. The order is
                // start leg, corner, far corner, end leg.
                double[] points1 = { px, py - cc1, px, py, px + cc2, py, px + cc2, py - cc3 };
                double[] points2 = { px + cc1, py, px, py, px, py + cc2, px + cc3, py + cc2 };
                if (xy == 0)
                    cad.DrawPolyLine("", points1, g_setup.hxxk);
                else
                    cad.DrawPolyLine("", points2, g_setup.hxxk);
            }
            else if (line == 100)
            {
                // Straight case: a single segment of length cc2 along the run axis.
                double[] xx = { px, py, xy == 0 ? px + cc2 : px, xy == 0 ? py : py + cc2 };
                cad.DrawPolyLine("", xx, g_setup.hxxk);
            }
            else
            {
                double[] points = new double[6];
                if (line == 201)
                    points = new double[] { px, py, xy == 0 ? px + cc2 : px, xy == 0 ? py : py + cc2, xy == 0 ? px + cc2 : px + cc3, xy == 0 ? py - cc3 : py + cc2 };
                if (line == 210)
                    points = new double[] { xy == 0 ? px : px + cc1, xy == 0 ? py - cc1 : py, px, py, xy == 0 ? px + cc2 : px, xy == 0 ? py : py + cc2 };
                cad.DrawPolyLine("", points, g_setup.hxxk);
            }
        }

        /// <summary>
        /// Draws an open three-sided shape: an arm of cd1 back to (px,py), a cross piece of kd,
        /// then an arm of cd2. With xy 0 the cross piece goes +y. Otherwise it goes -x.
        /// </summary>
        private void DrawU(double px, double py, int xy, int cd1, int cd2, int kd)
        {
            double[] points1 = { xy == 0 ? px + cd1 : px, xy == 0 ? py : py + cd1, px, py, xy == 0 ? px : px - kd, xy == 0 ? py + kd : py, xy == 0 ? px + cd2 : px - kd, xy == 0 ? py + kd : py + cd2 };
            cad.DrawPolyLine("", points1, g_setup.hxxk);
        }

        private void DrawRectangle(double px, double py, int xy, int cd, int kd)
        {
            // The start point is repeated at the end so the cd by kd polyline closes. It lies
            // above the point when xy is 0 and to its left otherwise.
            double[] points1 = { px, py, xy == 0 ? px : px - kd, xy == 0 ? py + kd : py, xy == 0 ? px + cd : px - kd, xy == 0 ? py + kd : py + cd, xy == 0 ? px + cd : px, xy == 0 ? py : py + cd, px, py };
            cad.DrawPolyLine("", points1, g_setup.hxxk);
        }

        /// <summary>
        /// Runs a pick loop of at most 99 walls. Each wall is a sequence of points ended when
        /// ClickSelectPoint throws. An empty first pick, a cancelled tie pick, or an odd or
        /// too-short point count stops the whole loop.
        /// </summary>
        private void 拾取数据_Click(object sender, EventArgs e)
        {
            // The arrays are parallel: each text box is reported by the name at the same index
            // when it is empty.
            TextBox[] boxs = { textBox_cg, textBox_qh, textBox_sj, textBox_spj, textBox_lckj };
            string[] t = { "标高", "墙厚", "竖筋", "水平筋", "裂缝控制" };
            for (int i = 0; i < boxs.Length; i++)
            {
                if (boxs[i].Text == "")
                {
                    MessageBox.Show(t[i] + "不可为空!", "提醒", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
            }
            // Nothing is drawn unless the CAD connection succeeds. Drawing goes to the "墙钢筋线"
            // layer created here.
            if (!cad.ConnectCAD(g_setup)) return;
            cad.AddLayer("墙钢筋线", 2);
            double[] xy = new double[3];
            for (int k = 1; k < 100; k++)
            {
                List<double> points = new List<double>();
                // A failed first pick becomes null, which ends the loop over walls.
                try { xy = cad.ClickSelectPoint("拾取第一点"); } catch { xy = null; }
                if (xy == null) { break; }
                points.Add(xy[0]);
                points.Add(xy[1]);
                for (int i = 2; i < 100; i++)
                {
                    try
                    {
                        // Each pick passes the previous point as the base. At most 98 further
                        // points are read, and the exception ends this wall.
                        xy = cad.ClickSelectPoint(xy, "拾取下一点[Enter按键:移动标注]第" + i + "点");
                        points.Add(xy[0]);
                        points.Add(xy[1]);
                    }
                    catch
                    {
                        break;
                    }
                }
                string qc = "";
                int direc = 1;
                // dx and dy are the extents from the first to the last picked point. direc is 0
                // (horizontal) when dx is larger, and 1 otherwise, including a tie.
                int dx = (int)Math.Abs(points[0] - points[points.Count - 2]);
                int dy = (int)Math.Abs(points[1] - points[points.Count - 1]);
                if (dx > dy) direc = 0;
                // Needs at least 4 points and an even number of them. Example: 4 points give 8
                // values and 3 segments; 5 points fail the check and stop the loop.
                if (points.Count >= 8 && (points.Count / 2) % 2 == 0)
                {
                    int[] xx = new int[(points.Count / 2) - 1];
                    int j = 0;
                    if (!checkBox_fzjq.Checked)
                    {
                        for (int i = 2; i < points.Count; i += 2)
                        {
                            // Measures each segment only along the main axis: x differences when
                            // direc is 0, y differences when it is 1. Example:
                            // (0,0),(0,200),(3000,200),(3000,0) gives 0, 3000, 0 before
                            // met.ceiling.
                            xx[j] = met.ceiling(Math.Abs(points[i + direc] - points[i + direc - 2]), 5);
                            j++;
                        }
                    }
                    //分子墙
                    else
                    {
                        for (int i = 2; i < points.Count - 1; i += 2)
                        {
                            int x = (int)Math.Abs(points[i] - points[i - 2]);
                            int y = (int)Math.Abs(points[i + 1] - points[i - 1]);
                            // For angled walls each segment is its true length, the square root of
                            // x squared plus y squared, from truncated integer differences.
                            xx[j] = met.ceiling(Math.Sqrt(x * x + y * y), 5);
                            j++;
                        }
                    }
                    // qc joins the segment lengths with "+". This string is the key stored in the
                    // wlc column and compared in IsEquality.
                    qc = string.Join("+", xx);
                    if (checkBox_sqqh.Checked)
                    {
                        // Optionally replaces the wall thickness and bar texts with values
                        // measured from the drawing. The later steps then use these new values.
                        textBox_qh.Text = cad.MeasuringLength1("LINE", checkBox_fzjq.Checked).ToString();
                    }
                    if (checkBox_sqpj.Checked)
                    {
                        textBox_sj.Text = cad.PickWallReinforcingBars("拾取竖筋", "竖筋");
                        textBox_spj.Text = cad.PickWallReinforcingBars("拾取水平筋", "水平筋");
                    }
                    double[] xy1 = new double[3];

                    if (!checkBox_hzjt.Checked)
                    {
                        // Without tie drawing the wall gets only a label, reused from a matching
                        // row or numbered one past the last label.
                        string dimText = IsEquality("拉筋", qc, "");
                        if (dimText == "")
                        {
                            int[] row = Row_Number();
                            // The + runs before the string concatenation, so a last label of 7
                            // yields "8".
                            dimText = row[1] + 1 + "";
                            RecordToTable(row[0], dimText, 1, qc, "");
                        }
                        // The label sits at the midpoint between the first and last picked points.
                        // A rotation of 1.571 radians (about 90 degrees) turns it for vertical
                        // walls.
                        xy1[0] = (points[0] + points[points.Count - 2]) / 2;
                        xy1[1] = (points[1] + points[points.Count - 1]) / 2;
                        if (!checkBox_fzjq.Checked)
                        {
                            cad.DimensionText("", dimText, xy1, g_setup.bzzg, 1.571 * direc);
                        }
                        else
                        {
                            double[] mm = { points[2], points[3], 0 };
                            double[] nn = { points[4], points[5], 0 };
                            // For angled walls the text follows the direction of the second
                            // segment, from the second to the third picked point.
                            double jd = cad.PointToRadian(mm, nn);
                            cad.DimensionText("", dimText, xy1, g_setup.bzzg, jd);
                        }
                    }
                    else
                    {
                        // c1 holds two triples: indices 0–2 for the start leg, run and end leg,
                        // and 3–5 for the second set of DataChange values.
                        int[] c1 = new int[6];
                        int[] c3 = DataChange(comboBox_zwz.Text, textBox_spj.Text);
                        int[] cx = DataChange(comboBox_ywz.Text, textBox_spj.Text);
                        int[] zj = met.BothEndsDeduction_Hook(comboBox_ldkj.Text, textBox_spj.Text);
                        c1[0] = c3[0];
                        if (checkBox_fzjq.Checked)
                            c1[1] = (int)Math.Sqrt(dx * dx + dy * dy);
                        else
                            c1[1] = Math.Max(dx, dy);
                        c1[2] = cx[0];
                        c1[3] = c3[1];
                        // c1[4] must be computed before c1[1] is overwritten, because both
                        // subtract a deduction from the same raw span.
                        c1[4] = met.ceiling(c1[1] - zj[1], 5);
                        c1[5] = cx[1];
                        c1[1] = met.ceiling(c1[1] - zj[0], 5);
                        double[] pp;
                        try { pp = cad.ClickSelectPoint("拾取拉筋标注点"); } catch { pp = null; }
                        if (pp == null) { break; }
                        // zj[0] is an int, so the halving truncates. For example, 75 gives 37.
                        double q = zj[0] / 2;
                        // jj is the spacing between stacked drawings and labels. It is the larger
                        // of 30 bar diameters plus 50 and the text height plus 50.
                        double jj = Math.Max(met.gjzj(textBox_spj.Text) * 15 * 2 + 50, g_setup.bzzg + 50);
                        // The type number is stored in the spjxs column and is also used to match
                        // rows. 1 means the drawn legs only, 16 hook, 10 U, and 15 straight 15D.
                        int type = 1;
                        if (radioButton_gj.Checked) type = 16;
                        else if (radioButton_ux.Checked) type = 10;
                        else if (radioButton_xs15.Checked) type = 15;
                        if (!checkBox_fzjq.Checked)
                        {
                            // Non-angled ties are shifted along the run by half the start
                            // deduction.
                            if (dx > dy)
                                pp[0] += q;
                            else
                                pp[1] += q;
                        }

                        string pj = "";
                        if (type == 1)
                        {
                            if (dx > dy)
                            {
                                // c1[4] / 2 is integer division. The text is pulled back by its
                                // height and sits 30 units off the line.
                                xy1[0] = pp[0] + c1[4] / 2 - g_setup.bzzg;
                                xy1[1] = pp[1] + 30;
                            }
                            else
                            {
                                xy1[0] = pp[0] - 30;
                                xy1[1] = pp[1] + c1[4] / 2 - g_setup.bzzg;
                            }
                            // Type 1 draws the second triple first, then moves by jj (up when
                            // horizontal, left when vertical) and draws the first triple.
                            DrawLine(pp[0], pp[1], direc, c1[3], c1[4], c1[5]);
                            cad.DimensionText("", c1[4].ToString(), xy1, g_setup.bzzg, 1.571 * direc);
                            if (direc == 0)
                            {
                                pp[1] += jj; xy1[1] += jj;
                            }
                            else
                            {
                                pp[0] -= jj; xy1[0] -= jj;
                            }
                            DrawLine(pp[0], pp[1], direc, c1[0], c1[1], c1[2]);
                            cad.DimensionText("", c1[1].ToString(), xy1, g_setup.bzzg, 1.571 * direc);
                            pj = c1[0] + "/" + c1[1] + "/" + c1[2];
                            // The second triple is appended only when Identical reports the two
                            // triples differ.
                            if (!Identical(c1[0], c1[1], c1[2], c1[3], c1[4], c1[5]))
                                pj = pj + "(" + c1[3] + "/" + c1[4] + "/" + c1[5];
                        }
                        // lc is the width of the tie shapes. Both text boxes must hold integers,
                        // or int.Parse throws. Example: 200 and 15 give 185.
                        int lc = int.Parse(textBox_qh.Text) - int.Parse(textBox_lckj.Text);
                        //钩型和U形的钩型线画法
                        if (type == 16 || type == 10)
                        {
                            if (direc == 0)
                            {
                                xy1[0] = pp[0] + c1[1] / 2 - g_setup.bzzg;
                                xy1[1] = pp[1] + (lc + 30);
                            }
                            else
                            {
                                xy1[0] = pp[0] - (lc + 30);
                                xy1[1] = pp[1] + c1[1] / 2 - g_setup.bzzg;
                            }
                            // Type 16 draws a closed c1[1] by lc rectangle, and type 10 an open
                            // one with both arms c1[1]. Both leave pj empty.
                            if (type == 16) { DrawRectangle(pp[0], pp[1], direc, c1[1], lc); }
                            else
                            {
                                DrawU(pp[0], pp[1], direc, c1[1], c1[1], lc);
                            }
                            cad.DimensionText("", c1[1].ToString(), xy1, g_setup.bzzg, 1.571 * direc);
                        }

                        if (type == 15)
                        {
                            float djxs = float.Parse(comboBox_djxs1.Text); int cd = int.Parse(comboBox_cd1.Text);
                            // Type 15's long arm is the run minus the chosen short length, plus
                            // the scaled met.mgcd value. Example: run 2900 and length 150 give
                            // 2750 plus that term.
                            int cd1 = c1[1] - cd + met.ceiling(met.mgcd(textBox_spj.Text, w_setup.mgcs, 200) * djxs, 5);
                            DrawU(pp[0], pp[1], direc, cd, cd1, lc);
                            if (direc == 0)
                            {
                                xy1[0] = pp[0] + cd / 2 - g_setup.bzzg;
                                xy1[1] = pp[1] - (g_setup.bzzg + 30);
                            }
                            else
                            {
                                xy1[0] = pp[0] + (g_setup.bzzg + 30);
                                xy1[1] = pp[1] + cd / 2 - g_setup.bzzg;
                            }
                            cad.DimensionText("", cd.ToString(), xy1, g_setup.bzzg, 1.571 * direc);
                            if (direc == 0)
                            {
                                xy1[0] = pp[0] + cd1 / 2 - g_setup.bzzg;
                                xy1[1] = pp[1] + (lc + 30);
                            }
                            else
                            {
                                xy1[0] = pp[0] - (lc + 30);
                                xy1[1] = pp[1] + cd1 / 2 - g_setup.bzzg;
                            }
                            cad.DimensionText("", cd1.ToString(), xy1, g_setup.bzzg, 1.571 * direc);
                            // The key stored in xs15 for type 15 is the short length and factor,
                            // such as "150/10".
                            pj = cd + "/" + djxs;
                        }
                        // The type number becomes the spjxs text compared against existing rows.
                        string dimText = IsEquality(type + "", qc, pj);
                        if (dimText == "")
                        {
                            int[] row = Row_Number();
                            dimText = row[1] + 1 + "";
                            RecordToTable(row[0], dimText, type, qc, pj);
                        }
                        if (checkBox_bzpj.Checked)
                        {
                            // With bar notes on, the label is aligned to the tie's start along the
                            // run, and the bar texts are added on a second line.
                            if (direc == 0) xy1[0] = pp[0]; else xy1[1] = pp[1];
                            dimText = dimText + "\n竖筋:" + textBox_sj.Text + " 水平筋:" + textBox_spj.Text;
                        }
                        // The label is moved one more jj step away from the drawings before it is
                        // placed.
                        if (direc == 0) xy1[1] += jj; else xy1[0] -= jj;
                        cad.DimensionText("", dimText, xy1, g_setup.bzzg, 1.571 * direc);
                    }
                }
                else
                {
                    break;
                }
            }
            // Raises the window above others once picking ends.
            TopMost = true;
        }
        /// <summary>
        /// Returns the label of the first grid row matching this tie, and raises that row's gjsl
        /// count. Returns "" when none matches or when merging (hbspjsj) is off.
        /// </summary>
        private string IsEquality(string xs, string qc, string xs15)
        {
            // Stays "" when merging is off, so every pick gets a new row.
            string dimText = "";
            if (w_setup.hbspjsj)
            {
                for (int i = 0; i < dgv.RowCount; i++)
                {
                    // Only rows with a non-empty wlc are considered, which skips blank rows.
                    if (dgv["wlc", i].Value != null && dgv["wlc", i].Value.ToString() != "")
                    {
                        if (dgv["spjxs", i].Value != null && dgv["spjxs", i].Value.ToString() == xs &&
                            dgv["wgd", i].Value != null && dgv["wgd", i].Value.ToString() == textBox_qh.Text &&
                            dgv["cg", i].Value != null && dgv["cg", i].Value.ToString() == textBox_cg.Text &&
                            dgv["nspjsj", i].Value != null && dgv["nspjsj", i].Value.ToString() == textBox_spj.Text)
                        {
                            // A row with no xs15 value matches only an empty xs15.
                            if ((dgv["xs15", i].Value == null && xs15 == "") ||
                            (dgv["xs15", i].Value != null && dgv["xs15", i].Value.ToString() == xs15))
                            {
                                // A match also needs equal met.szlj results and equal second "+"
                                // segments. Both strings must have at least two segments.
                                int qc1 = met.szlj(qc);
                                int qc2 = met.szlj(dgv["wlc", i].Value.ToString());
                                string[] ss = qc.Split('+');
                                string[] ss2 = dgv["wlc", i].Value.ToString().Split('+');
                                if (qc1 == qc2 && ss[1] == ss2[1])
                                {
                                    dimText = dgv["bianhao", i].Value.ToString();
                                    // gjsl must hold an integer, since it is parsed before the
                                    // increment.
                                    dgv["gjsl", i].Value = int.Parse(dgv["gjsl", i].Value.ToString()) + 1;
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            return dimText;
        }
        /// <summary>
        /// Returns {first row whose column 1 is empty, label number of the nearest row above it}.
        /// Example: labels 1 to 5 in rows 0 to 4, with row 5 blank, give {5,5}.
        /// </summary>
        private int[] Row_Number()
        {
            int[] xx = new int[2];
            int i = 0;
            for (i = 0; i < dgv.RowCount; i++)
            {
                if (dgv[1, i].Value == null || string.IsNullOrWhiteSpace(dgv[1, i].Value.ToString()))
                {
                    // If no row has an empty column 1, both entries stay 0.
                    xx[0] = i;
                    break;
                }
            }
            for (i = xx[0] - 1; i >= 0; i--)
            {
                if (dgv["bianhao", i].Value != null)
                {
                    // The scan goes upward, so the nearest labelled row wins over earlier ones.
                    xx[1] = (int)met.TextToNum(dgv["bianhao", i].Value.ToString());
                    break;
                }
            }
            return xx;
        }

        /// <summary>
        /// Fills row newRow, the first blank row found by Row_Number, with the label, type, count
        /// 1, segment key and current settings. Rows.Add grows the grid by one row first.
        /// </summary>
        private void RecordToTable(int newRow, string bzwb, int xs, string qc, string xs15)
        {
            dgv.Rows.Add();
            dgv["bianhao", newRow].Value = bzwb;
            dgv["spjxs", newRow].Value = xs;
            dgv["gjsl", newRow].Value = 1;
            dgv["wlc", newRow].Value = qc;
            dgv["xs15", newRow].Value = xs15;
            dgv["wgd", newRow].Value = textBox_qh.Text;
            dgv["gjfl", newRow].Value = w_setup.bw;
            dgv["cg", newRow].Value = textBox_cg.Text;
            dgv["bh", newRow].Value = w_setup.lghbh;
            dgv["nxb", newRow].Value = textBox_sj.Text;
            dgv["nspjsj", newRow].Value = textBox_spj.Text;
            dgv["lgsj", newRow].Value = w_setup.lg;
            dgv["cdgg", newRow].Value = w_setup.cjmw;
            dgv["cdhjgg", newRow].Value = w_setup.jcncd;
            dgv["tjcdj", newRow].Value = w_setup.jd1;
            dgv["tjcdj2", newRow].Value = w_setup.jd2;
            dgv["dmf", newRow].Value = w_setup.dmw;
            dgv["lcbhc", newRow].Value = textBox_lckj.Text;
            dgv["ldbhc", newRow].Value = comboBox_ldkj.Text;
            // The last column, whatever its name, always starts as false.
            dgv[dgv.ColumnCount - 1, newRow].Value = false;
        }
    }
}
