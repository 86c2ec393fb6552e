/*
 * Dialog for editing the fields of a TieBeamSetup object in place. Load copies each field into a
 * control, and FormClosing writes the controls back into the same object. The caller must assign
 * tb_setup before the form loads, and g_setup before either combo box changes. Changing either of
 * two combo boxes refills one text box from a lookup through met, and that lookup uses a value
 * read from g_setup.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Publics;
namespace Wall
{
    public class TieBeamSetupForm : Form
    {
        private IContainer components = null;

        private ComboBox comboBox_djxs;

        private TextBox textBox_mgcs;

        private ComboBox comboBox_tqd;

        private ComboBox comboBox_kzdj;

        private Label label10;

        private Label label9;

        private Label label7;

        private Label label8;

        private TextBox textBox_mrbhc;

        private Label label1;

        private Label label2;

        private TextBox textBox_gjsxbhc;

        private TextBox textBox_gjlcbhc;

        private TextBox textBox_zjldbhc;

        private Label label3;

        private Label label4;

        private TextBox textBox_lgbhc;

        private Label label5;

        /// <summary>
        /// Only the combo handler reads this, for its tjbb value.
        /// </summary>
        public GlobalSetup g_setup;

        /// <summary>
        /// This object is edited directly rather than copied, so the caller sees the new values
        /// once the form has closed.
        /// </summary>
        public TieBeamSetup tb_setup;

        private Methods met;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(TieBeamSetupForm));
            this.comboBox_djxs = new ComboBox();
            this.textBox_mgcs = new TextBox();
            this.comboBox_tqd = new ComboBox();
            this.comboBox_kzdj = new ComboBox();
            this.label10 = new Label();
            this.label9 = new Label();
            this.label7 = new Label();
            this.label8 = new Label();
            this.textBox_mrbhc = new TextBox();
            this.label1 = new Label();
            this.label2 = new Label();
            this.textBox_gjsxbhc = new TextBox();
            this.textBox_gjlcbhc = new TextBox();
            this.textBox_zjldbhc = new TextBox();
            this.label3 = new Label();
            this.label4 = new Label();
            this.textBox_lgbhc = new TextBox();
            this.label5 = new Label();
            this.SuspendLayout();
            // 
            // comboBox_djxs
            // 
            this.comboBox_djxs.Font = new Font("FontFamily", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.comboBox_djxs.FormattingEnabled = true;
            this.comboBox_djxs.Items.AddRange(new object[] {
            "Item A",
            "Item B",
            "Item C",
            "Item D"});
            this.comboBox_djxs.Location = new Point(84, 135);
            this.comboBox_djxs.Name = "comboBox_djxs";
            this.comboBox_djxs.Size = new Size(45, 22);
            this.comboBox_djxs.TabIndex = 65;
            // 
            // textBox_mgcs
            // 
            this.textBox_mgcs.Font = new Font("FontFamily", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.textBox_mgcs.Location = new Point(83, 100);
            this.textBox_mgcs.Name = "textBox_mgcs";
            this.textBox_mgcs.Size = new Size(90, 23);
            this.textBox_mgcs.TabIndex = 63;
            this.textBox_mgcs.TextAlign = HorizontalAlignment.Center;
            // 
            // comboBox_tqd
            // 
            this.comboBox_tqd.Font = new Font("FontFamily", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.comboBox_tqd.FormattingEnabled = true;
            this.comboBox_tqd.Items.AddRange(new object[] {
            "Grade 1",
            "Grade 2",
            "Grade 3",
            "Grade 4",
            "Grade 5",
            "Grade 6",
            "Grade 7",
            "Grade 8",
            "Grade 9"});
            this.comboBox_tqd.Location = new Point(84, 65);
            this.comboBox_tqd.Name = "comboBox_tqd";
            this.comboBox_tqd.Size = new Size(45, 22);
            this.comboBox_tqd.TabIndex = 62;
            this.comboBox_tqd.SelectedIndexChanged += new EventHandler(this.comboBox_kzdj_SelectedIndexChanged);
            // 
            // comboBox_kzdj
            // 
            this.comboBox_kzdj.Font = new Font("FontFamily", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.comboBox_kzdj.FormattingEnabled = true;
            this.comboBox_kzdj.Items.AddRange(new object[] {
            "Level 1",
            "Level 2",
            "Level 3",
            "Level 4"});
            this.comboBox_kzdj.Location = new Point(83, 32);
            this.comboBox_kzdj.Name = "comboBox_kzdj";
            this.comboBox_kzdj.Size = new Size(45, 22);
            this.comboBox_kzdj.TabIndex = 61;
            this.comboBox_kzdj.SelectedIndexChanged += new EventHandler(this.comboBox_kzdj_SelectedIndexChanged);
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new Point(24, 140);
            this.label10.Name = "label10";
            this.label10.Size = new Size(53, 12);
            this.label10.TabIndex = 9;
            this.label10.Text = "label10";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new Point(24, 105);
            this.label9.Name = "label9";
            this.label9.Size = new Size(53, 12);
            this.label9.TabIndex = 8;
            this.label9.Text = "label9";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new Point(24, 37);
            this.label7.Name = "label7";
            this.label7.Size = new Size(53, 12);
            this.label7.TabIndex = 6;
            this.label7.Text = "label7";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new Point(24, 70);
            this.label8.Name = "label8";
            this.label8.Size = new Size(53, 12);
            this.label8.TabIndex = 7;
            this.label8.Text = "label8";
            // 
            // textBox_mrbhc
            // 
            this.textBox_mrbhc.Font = new Font("FontFamily", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_mrbhc.Location = new Point(280, 31);
            this.textBox_mrbhc.Name = "textBox_mrbhc";
            this.textBox_mrbhc.Size = new Size(50, 21);
            this.textBox_mrbhc.TabIndex = 66;
            this.textBox_mrbhc.TextAlign = HorizontalAlignment.Center;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(185, 36);
            this.label1.Name = "label1";
            this.label1.Size = new Size(89, 12);
            this.label1.TabIndex = 12;
            this.label1.Text = "label1";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(185, 61);
            this.label2.Name = "label2";
            this.label2.Size = new Size(89, 12);
            this.label2.TabIndex = 70;
            this.label2.Text = "label2";
            // 
            // textBox_gjsxbhc
            // 
            this.textBox_gjsxbhc.Font = new Font("FontFamily", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_gjsxbhc.Location = new Point(280, 58);
            this.textBox_gjsxbhc.Name = "textBox_gjsxbhc";
            this.textBox_gjsxbhc.Size = new Size(50, 21);
            this.textBox_gjsxbhc.TabIndex = 71;
            this.textBox_gjsxbhc.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_gjlcbhc
            // 
            this.textBox_gjlcbhc.Font = new Font("FontFamily", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_gjlcbhc.Location = new Point(280, 85);
            this.textBox_gjlcbhc.Name = "textBox_gjlcbhc";
            this.textBox_gjlcbhc.Size = new Size(50, 21);
            this.textBox_gjlcbhc.TabIndex = 72;
            this.textBox_gjlcbhc.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox_zjldbhc
            // 
            this.textBox_zjldbhc.Font = new Font("FontFamily", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_zjldbhc.Location = new Point(280, 112);
            this.textBox_zjldbhc.Name = "textBox_zjldbhc";
            this.textBox_zjldbhc.Size = new Size(50, 21);
            this.textBox_zjldbhc.TabIndex = 73;
            this.textBox_zjldbhc.TextAlign = HorizontalAlignment.Center;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(185, 88);
            this.label3.Name = "label3";
            this.label3.Size = new Size(89, 12);
            this.label3.TabIndex = 75;
            this.label3.Text = "label3";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new Point(185, 115);
            this.label4.Name = "label4";
            this.label4.Size = new Size(89, 12);
            this.label4.TabIndex = 76;
            this.label4.Text = "label4";
            // 
            // textBox_lgbhc
            // 
            this.textBox_lgbhc.Font = new Font("FontFamily", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox_lgbhc.Location = new Point(280, 139);
            this.textBox_lgbhc.Name = "textBox_lgbhc";
            this.textBox_lgbhc.Size = new Size(50, 21);
            this.textBox_lgbhc.TabIndex = 77;
            this.textBox_lgbhc.TextAlign = HorizontalAlignment.Center;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(185, 142);
            this.label5.Name = "label5";
            this.label5.Size = new Size(89, 12);
            this.label5.TabIndex = 78;
            this.label5.Text = "label5";
            // 
            // TieBeamSetupForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(354, 195);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.textBox_lgbhc);
            this.Controls.Add(this.comboBox_djxs);
            this.Controls.Add(this.textBox_mgcs);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.comboBox_tqd);
            this.Controls.Add(this.comboBox_kzdj);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.textBox_mrbhc);
            this.Controls.Add(this.textBox_zjldbhc);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.textBox_gjlcbhc);
            this.Controls.Add(this.textBox_gjsxbhc);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TieBeamSetupForm";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "TieBeamSetupForm";
            this.TopMost = true;
            this.FormClosing += new FormClosingEventHandler(this.TieBeamSetupForm_FormClosing);
            this.Load += new EventHandler(this.TieBeamSetupForm_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        //类构造函数
        public TieBeamSetupForm()
        {
            components = null;
            // This is created before InitializeComponent, which wires up the handler that calls
            // it.
            this.met = new Methods();
            InitializeComponent();
        }

        //加载时操作
        private void TieBeamSetupForm_Load(object sender, EventArgs e)
        {
            this.comboBox_kzdj.Text = ("" + this.tb_setup.kzdj);
            this.comboBox_tqd.Text = this.tb_setup.tqd;
            // This runs after both combo boxes are set, so the stored value replaces anything the
            // combo handler filled in while those boxes were being assigned.
            this.textBox_mgcs.Text = this.tb_setup.mgcs;
            this.comboBox_djxs.Text = ("" + this.tb_setup.djxs);
            this.textBox_mrbhc.Text = ("" + this.tb_setup.mrbhc);
            this.textBox_gjsxbhc.Text = ("" + this.tb_setup.gjsxbhc);
            this.textBox_gjlcbhc.Text = ("" + this.tb_setup.gjlcbhc);
            this.textBox_zjldbhc.Text = ("" + this.tb_setup.zjldbhc);
            this.textBox_lgbhc.Text = ("" + this.tb_setup.lgbhc);
        }

        //关闭时操作
        private void TieBeamSetupForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The numeric boxes go through Parse with no check, so an empty or non-numeric entry
            // throws here and stops the dialog from closing. The grade box's items are text
            // labels, so a picked grade is stored by its position in the list; the factor box's
            // items are text too, so a factor that is not a number keeps the stored one.
            this.tb_setup.kzdj = (this.comboBox_kzdj.SelectedIndex >= 0) ? (this.comboBox_kzdj.SelectedIndex + 1) : Int32.Parse(this.comboBox_kzdj.Text);
            this.tb_setup.tqd = this.comboBox_tqd.Text;
            // The text is stored as it stands, so a user's edit after the automatic fill is kept.
            this.tb_setup.mgcs = this.textBox_mgcs.Text;
            this.tb_setup.djxs = float.TryParse(this.comboBox_djxs.Text, out float djxs) ? djxs : this.tb_setup.djxs;
            this.tb_setup.mrbhc = Int32.Parse(this.textBox_mrbhc.Text);
            this.tb_setup.gjsxbhc = Int32.Parse(this.textBox_gjsxbhc.Text);
            this.tb_setup.gjlcbhc = Int32.Parse(this.textBox_gjlcbhc.Text);
            this.tb_setup.zjldbhc = Int32.Parse(this.textBox_zjldbhc.Text);
            this.tb_setup.lgbhc = Int32.Parse(this.textBox_lgbhc.Text);
        }

        //抗震等级框变化时操作
        private void comboBox_kzdj_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The lookup is skipped while no grade is entered, so the text box keeps its current
            // value.
            if (this.comboBox_tqd.Text != "")
            {
                // Both combo boxes share this handler, so the lookup always reads the current text
                // of both, whichever box fired.
                this.textBox_mgcs.Text = this.met.huoqumaogucanshu(this.g_setup.tjbb, this.comboBox_kzdj.Text, this.comboBox_tqd.Text);
            }
        }
    }
}
