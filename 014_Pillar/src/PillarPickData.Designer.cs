using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;
using Tool;
using WControl;

namespace Pillar
{
    public class PillarPickData : System.Windows.Forms.Form
    {
        //窗体间传递参数
        public PillarSetup p_setup;
        public GlobalSetup g_setup;

        private Methods met;
        private DataGridView dgv;
        private Acad cad;

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PillarPickData));
			this.checkBox_drszz = new System.Windows.Forms.CheckBox();
			this.checkBox_dybh = new System.Windows.Forms.CheckBox();
			this.加入柱表 = new System.Windows.Forms.Button();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.textBox_dybl = new System.Windows.Forms.TextBox();
			this.label9 = new System.Windows.Forms.Label();
			this.大样比例 = new System.Windows.Forms.Button();
			this.label8 = new System.Windows.Forms.Label();
			this.textBox_azsj = new System.Windows.Forms.TextBox();
			this.label10 = new System.Windows.Forms.Label();
			this.textBox_gjlx = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.textBox_zhuhao = new System.Windows.Forms.TextBox();
			this.textBox_jiemian = new System.Windows.Forms.TextBox();
			this.textBox_zhujin = new System.Windows.Forms.TextBox();
			this.textBox_jiaojin = new System.Windows.Forms.TextBox();
			this.textBox_B = new System.Windows.Forms.TextBox();
			this.textBox_H = new System.Windows.Forms.TextBox();
			this.textBox_gj1 = new System.Windows.Forms.TextBox();
			this.textBox_gj2 = new System.Windows.Forms.TextBox();
			this.textBox_gj3 = new System.Windows.Forms.TextBox();
			this.label7 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.拾取数据 = new System.Windows.Forms.Button();
			this.checkBox_kz = new System.Windows.Forms.CheckBox();
			this.checkBox_az = new System.Windows.Forms.CheckBox();
			this.GroupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// checkBox_drszz
			// 
			this.checkBox_drszz.AutoSize = true;
			this.checkBox_drszz.Location = new System.Drawing.Point(217, 278);
			this.checkBox_drszz.Name = "checkBox_drszz";
			this.checkBox_drszz.Size = new System.Drawing.Size(60, 28);
			this.checkBox_drszz.TabIndex = 45;
			this.checkBox_drszz.Text = "柱样式";
			this.checkBox_drszz.UseVisualStyleBackColor = true;
			// 
			// checkBox_dybh
			// 
			this.checkBox_dybh.AutoSize = true;
			this.checkBox_dybh.Location = new System.Drawing.Point(139, 284);
			this.checkBox_dybh.Name = "checkBox_dybh";
			this.checkBox_dybh.Size = new System.Drawing.Size(72, 16);
			this.checkBox_dybh.TabIndex = 44;
			this.checkBox_dybh.Text = "大样编号";
			this.checkBox_dybh.UseVisualStyleBackColor = true;
			// 
			// 加入柱表
			// 
			this.加入柱表.ForeColor = System.Drawing.Color.Blue;
			this.加入柱表.Location = new System.Drawing.Point(148, 310);
			this.加入柱表.Name = "加入柱表";
			this.加入柱表.Size = new System.Drawing.Size(85, 26);
			this.加入柱表.TabIndex = 42;
			this.加入柱表.Text = "加入柱表";
			this.加入柱表.UseVisualStyleBackColor = true;
			this.加入柱表.Click += new System.EventHandler(this.加入柱表_Click);
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.textBox_dybl);
			this.GroupBox1.Controls.Add(this.label9);
			this.GroupBox1.Controls.Add(this.大样比例);
			this.GroupBox1.Controls.Add(this.label8);
			this.GroupBox1.Controls.Add(this.textBox_azsj);
			this.GroupBox1.Controls.Add(this.label10);
			this.GroupBox1.Controls.Add(this.textBox_gjlx);
			this.GroupBox1.Controls.Add(this.label6);
			this.GroupBox1.Controls.Add(this.textBox_zhuhao);
			this.GroupBox1.Controls.Add(this.textBox_jiemian);
			this.GroupBox1.Controls.Add(this.textBox_zhujin);
			this.GroupBox1.Controls.Add(this.textBox_jiaojin);
			this.GroupBox1.Controls.Add(this.textBox_B);
			this.GroupBox1.Controls.Add(this.textBox_H);
			this.GroupBox1.Controls.Add(this.textBox_gj1);
			this.GroupBox1.Controls.Add(this.textBox_gj2);
			this.GroupBox1.Controls.Add(this.textBox_gj3);
			this.GroupBox1.Controls.Add(this.label7);
			this.GroupBox1.Controls.Add(this.label5);
			this.GroupBox1.Controls.Add(this.label4);
			this.GroupBox1.Controls.Add(this.label3);
			this.GroupBox1.Controls.Add(this.label2);
			this.GroupBox1.Controls.Add(this.label1);
			this.GroupBox1.Location = new System.Drawing.Point(12, 12);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(279, 261);
			this.GroupBox1.TabIndex = 43;
			this.GroupBox1.TabStop = false;
			// 
			// textBox_dybl
			// 
			this.textBox_dybl.Location = new System.Drawing.Point(231, 230);
			this.textBox_dybl.Name = "textBox_dybl";
			this.textBox_dybl.Size = new System.Drawing.Size(35, 21);
			this.textBox_dybl.TabIndex = 36;
			this.textBox_dybl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label9
			// 
			this.label9.AutoSize = true;
			this.label9.Location = new System.Drawing.Point(20, 228);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(41, 24);
			this.label9.TabIndex = 37;
			this.label9.Text = "大样比例";
			// 
			// 大样比例
			// 
			this.大样比例.ForeColor = System.Drawing.Color.Blue;
			this.大样比例.Location = new System.Drawing.Point(164, 229);
			this.大样比例.Name = "大样比例";
			this.大样比例.Size = new System.Drawing.Size(67, 23);
			this.大样比例.TabIndex = 52;
			this.大样比例.Text = "大样比例";
			this.大样比例.UseVisualStyleBackColor = true;
			this.大样比例.Click += new System.EventHandler(this.大样比例_Click);
			// 
			// label8
			// 
			this.label8.AutoSize = true;
			this.label8.Location = new System.Drawing.Point(19, 199);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(47, 24);
			this.label8.TabIndex = 36;
			this.label8.Text = "埋件数据";
			// 
			// textBox_azsj
			// 
			this.textBox_azsj.Location = new System.Drawing.Point(176, 69);
			this.textBox_azsj.Multiline = true;
			this.textBox_azsj.Name = "textBox_azsj";
			this.textBox_azsj.Size = new System.Drawing.Size(85, 155);
			this.textBox_azsj.TabIndex = 7;
			this.textBox_azsj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label10
			// 
			this.label10.AutoSize = true;
			this.label10.Location = new System.Drawing.Point(179, 18);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(53, 12);
			this.label10.TabIndex = 35;
			this.label10.Text = "柱埋件数";
			// 
			// textBox_gjlx
			// 
			this.textBox_gjlx.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_gjlx.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_gjlx.Location = new System.Drawing.Point(75, 149);
			this.textBox_gjlx.Name = "textBox_gjlx";
			this.textBox_gjlx.Size = new System.Drawing.Size(85, 21);
			this.textBox_gjlx.TabIndex = 34;
			this.textBox_gjlx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(15, 153);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(53, 12);
			this.label6.TabIndex = 33;
			this.label6.Text = "钢筋连接";
			// 
			// textBox_zhuhao
			// 
			this.textBox_zhuhao.Location = new System.Drawing.Point(75, 15);
			this.textBox_zhuhao.Name = "textBox_zhuhao";
			this.textBox_zhuhao.Size = new System.Drawing.Size(85, 21);
			this.textBox_zhuhao.TabIndex = 0;
			this.textBox_zhuhao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_jiemian
			// 
			this.textBox_jiemian.Location = new System.Drawing.Point(75, 42);
			this.textBox_jiemian.Name = "textBox_jiemian";
			this.textBox_jiemian.Size = new System.Drawing.Size(85, 21);
			this.textBox_jiemian.TabIndex = 3;
			this.textBox_jiemian.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_zhujin
			// 
			this.textBox_zhujin.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_zhujin.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_zhujin.Location = new System.Drawing.Point(176, 42);
			this.textBox_zhujin.Name = "textBox_zhujin";
			this.textBox_zhujin.Size = new System.Drawing.Size(85, 21);
			this.textBox_zhujin.TabIndex = 4;
			this.textBox_zhujin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_jiaojin
			// 
			this.textBox_jiaojin.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_jiaojin.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_jiaojin.Location = new System.Drawing.Point(75, 69);
			this.textBox_jiaojin.Name = "textBox_jiaojin";
			this.textBox_jiaojin.Size = new System.Drawing.Size(85, 21);
			this.textBox_jiaojin.TabIndex = 5;
			this.textBox_jiaojin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_B
			// 
			this.textBox_B.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_B.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_B.Location = new System.Drawing.Point(75, 96);
			this.textBox_B.Name = "textBox_B";
			this.textBox_B.Size = new System.Drawing.Size(85, 21);
			this.textBox_B.TabIndex = 6;
			this.textBox_B.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_H
			// 
			this.textBox_H.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_H.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_H.Location = new System.Drawing.Point(75, 123);
			this.textBox_H.Name = "textBox_H";
			this.textBox_H.Size = new System.Drawing.Size(85, 21);
			this.textBox_H.TabIndex = 7;
			this.textBox_H.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_gj1
			// 
			this.textBox_gj1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_gj1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_gj1.Location = new System.Drawing.Point(75, 176);
			this.textBox_gj1.Name = "textBox_gj1";
			this.textBox_gj1.Size = new System.Drawing.Size(85, 21);
			this.textBox_gj1.TabIndex = 9;
			this.textBox_gj1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_gj2
			// 
			this.textBox_gj2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_gj2.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_gj2.Location = new System.Drawing.Point(75, 203);
			this.textBox_gj2.Name = "textBox_gj2";
			this.textBox_gj2.Size = new System.Drawing.Size(85, 21);
			this.textBox_gj2.TabIndex = 10;
			this.textBox_gj2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// textBox_gj3
			// 
			this.textBox_gj3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_gj3.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.textBox_gj3.Location = new System.Drawing.Point(75, 230);
			this.textBox_gj3.Name = "textBox_gj3";
			this.textBox_gj3.Size = new System.Drawing.Size(85, 21);
			this.textBox_gj3.TabIndex = 11;
			this.textBox_gj3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Location = new System.Drawing.Point(20, 172);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(47, 24);
			this.label7.TabIndex = 12;
			this.label7.Text = "柱棱筋";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(16, 126);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(47, 12);
			this.label5.TabIndex = 10;
			this.label5.Text = "梁高H";
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(16, 99);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(47, 12);
			this.label4.TabIndex = 9;
			this.label4.Text = "梁宽B";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(20, 72);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(41, 12);
			this.label3.TabIndex = 8;
			this.label3.Text = "角筋尺";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(20, 45);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(41, 12);
			this.label2.TabIndex = 6;
			this.label2.Text = "节面筋";
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(20, 18);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(41, 12);
			this.label1.TabIndex = 2;
			this.label1.Text = "柱编号";
			// 
			// 拾取数据
			// 
			this.拾取数据.ForeColor = System.Drawing.Color.Blue;
			this.拾取数据.Location = new System.Drawing.Point(57, 310);
			this.拾取数据.Name = "拾取数据";
			this.拾取数据.Size = new System.Drawing.Size(85, 26);
			this.拾取数据.TabIndex = 41;
			this.拾取数据.Text = "拾取数据";
			this.拾取数据.UseVisualStyleBackColor = true;
			this.拾取数据.Click += new System.EventHandler(this.拾取数据_Click);
			// 
			// checkBox_kz
			// 
			this.checkBox_kz.AutoSize = true;
			this.checkBox_kz.Location = new System.Drawing.Point(24, 284);
			this.checkBox_kz.Name = "checkBox_kz";
			this.checkBox_kz.Size = new System.Drawing.Size(60, 16);
			this.checkBox_kz.TabIndex = 50;
			this.checkBox_kz.Text = "柱筋";
			this.checkBox_kz.UseVisualStyleBackColor = true;
			// 
			// checkBox_az
			// 
			this.checkBox_az.AutoSize = true;
			this.checkBox_az.Location = new System.Drawing.Point(85, 284);
			this.checkBox_az.Name = "checkBox_az";
			this.checkBox_az.Size = new System.Drawing.Size(48, 16);
			this.checkBox_az.TabIndex = 51;
			this.checkBox_az.Text = "埋件";
			this.checkBox_az.UseVisualStyleBackColor = true;
			// 
			// PillarPickData
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(305, 348);
			this.Controls.Add(this.checkBox_az);
			this.Controls.Add(this.checkBox_kz);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.拾取数据);
			this.Controls.Add(this.加入柱表);
			this.Controls.Add(this.checkBox_drszz);
			this.Controls.Add(this.checkBox_dybh);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PillarPickData";
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "拾取数据";
			this.TopMost = true;
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.PillarPickData_FormClosing);
			this.Load += new System.EventHandler(this.PillarPickData_Load);
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

        }

        private System.ComponentModel.IContainer components;
        internal CheckBox checkBox_drszz;
        internal CheckBox checkBox_dybh;
        internal Button 加入柱表;
        internal GroupBox GroupBox1;
        internal TextBox textBox_dybl;
        internal Label label10;
        internal TextBox textBox_gjlx;
        internal Label label6;
        internal TextBox textBox_zhuhao;
        internal TextBox textBox_jiemian;
        internal TextBox textBox_zhujin;
        internal TextBox textBox_jiaojin;
        internal TextBox textBox_B;
        internal TextBox textBox_H;
        internal TextBox textBox_gj1;
        internal TextBox textBox_gj2;
        internal TextBox textBox_gj3;
        internal Label label7;
        internal Label label5;
        internal Label label4;
        internal Label label3;
        internal Label label2;
        internal Label label1;
        internal Button 拾取数据;
        internal TextBox textBox_azsj;
        internal Button 大样比例;
        internal CheckBox checkBox_kz;
        internal CheckBox checkBox_az;
        internal Label label9;
        internal Label label8;


        public PillarPickData(DataGridView dgv)
        {
            this.components = null;
            this.met = new global::Publics.Methods();
            this.cad = new global::Publics.Acad();
            this.InitializeComponent();
            this.dgv = dgv;
        }



        private void PillarPickData_Load(object sender, global::System.EventArgs e)
        {
            int primaryMonitorAreaWidth = global::System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width;
            this.Location = new global::System.Drawing.Point(primaryMonitorAreaWidth - base.Width, 0);
            this.checkBox_kz.Checked = this.p_setup.pick_kz;
            this.checkBox_az.Checked = this.p_setup.pick_az;
            this.checkBox_dybh.Checked = this.p_setup.pick_dybh;
            this.checkBox_drszz.Checked = this.p_setup.pick_drszz;
            this.textBox_dybl.Text = this.p_setup.pick_dybl;
        }


        private void PillarPickData_FormClosing(object sender, global::System.Windows.Forms.FormClosingEventArgs e)
        {
            this.p_setup.pick_kz = this.checkBox_kz.Checked;
            this.p_setup.pick_az = this.checkBox_az.Checked;
            this.p_setup.pick_dybh = this.checkBox_dybh.Checked;
            this.p_setup.pick_drszz = this.checkBox_drszz.Checked;
            this.p_setup.pick_dybl = this.textBox_dybl.Text;
            this.cad.SetWindow(1);
        }

        #region 删除拾取数据
        private void DeleteData()
        {
            this.textBox_zhuhao.Text = "";
            this.textBox_jiemian.Text = "";
            this.textBox_zhujin.Text = "";
            this.textBox_jiaojin.Text = "";
            this.textBox_B.Text = "";
            this.textBox_H.Text = "";
            this.textBox_gjlx.Text = "";
            this.textBox_gj1.Text = "";
            this.textBox_gj2.Text = "";
            this.textBox_gj3.Text = "";
            this.textBox_azsj.Text = "";
        }
        #endregion

        #region 拾取大样比例
        private void 大样比例_Click(object sender, global::System.EventArgs e)
        {
            if (!this.cad.ConnectCAD(this.g_setup))
            {
                return;
            }
            
            this.textBox_dybl.Text = this.cad.GetScale().ToString();
        }
        #endregion

        #region 埋件数量
        private void DataToTectBox(string shuju)
        {
            if (this.textBox_azsj.Text.Length < 5)
            {
                this.textBox_azsj.Text = shuju;
                return;
            }
            string a = shuju.Substring(0, shuju.Length - 1);
            string text = this.textBox_azsj.Text;
            char[] separator = new char[]
            {
                ','
            };
            string[] array = text.Split(separator);
            bool flag = false;
            for (int i = 0; i < array.Length; i++)
            {
                string text2 = array[i].Replace("(", "");
                int num2;
                if (text2.StartsWith(a, StringComparison.Ordinal) && (!char.IsDigit(a[a.Length - 1]) || text2.Length == a.Length + 1) && int.TryParse(text2.Substring(a.Length), out num2))
                {
                    int num = int.Parse(shuju.Substring(shuju.Length - 1));
                    array[i] = "(" + a + (num + num2).ToString();
                    flag = true;
                    break;
                }
            }
            if (flag)
            {
                this.textBox_azsj.Text = string.Join(",", array);
                return;
            }
            if (!flag)
            {
                TextBox azsjBox = this.textBox_azsj;
                azsjBox.Text = azsjBox.Text + ",(" + shuju;
            }
        }
        #endregion

        #region 拾取数据

        private void 拾取数据_Click(object sender, global::System.EventArgs e)
        {
            if (!this.cad.ConnectCAD(this.g_setup))
            {
                return;
            }
            string pickType = "";
            if (this.checkBox_kz.Checked)
            {
                pickType = "KZ246";
            }
            string text = "";
            string text2 = "";
            string text3 = "";
            string text4 = "";
            string text5 = "";
            string text6 = "";
            string text7 = "";
            string text8 = "";
            string text9 = "";
            float num = this.met.TextToNum(this.textBox_dybl.Text);
            if (num <= 0f)
            {
                num = 1f;
            }
            this.cad.PickPillarData(pickType, ref text, ref text2, ref text3, ref text4, ref text5, ref text6, ref text7, ref text8, ref text9, this.g_setup.sqhwzys);
            this.textBox_zhuhao.Text = text;
            if (this.checkBox_kz.Checked)
            {
                this.textBox_jiemian.Text = text2;
                if (text3.IndexOf('+') > 2)
                {
                    string[] array = text3.Split(new char[]
                    {
                        '+'
                    });
                    text3 = array[0];
                    int num2 = 0;
                    string text10 = "";
                    float num3 = 0f;
                    this.met.gs_jb_zj(array[1], ref num2, ref text10, ref num3);
                    if (text4 == "")
                    {
                        text4 = (num2 / 4f).ToString() + text10 + num3.ToString();
                    }
                    if (text5 == "")
                    {
                        text5 = (num2 / 4f).ToString() + text10 + num3.ToString();
                    }
                }
                else
                {
                    if (this.met.gjgs(text3) > 4)
                    {
                        int num4 = 0;
                        string text11 = "";
                        float num5 = 0f;
                        this.met.gs_jb_zj(text3, ref num4, ref text11, ref num5);
                        text3 = 4.ToString() + text11 + num5.ToString();
                        num4 -= 4;
                        if (text4 == "")
                        {
                            text4 = (num4 / 4f).ToString() + text11 + num5.ToString();
                        }
                        if (text5 == "")
                        {
                            text5 = (num4 / 4f).ToString() + text11 + num5.ToString();
                        }
                    }
                    else
                    {
                        if (this.met.gjgs(text4) > 3 && text5 == "")
                        {
                            int num6 = 0;
                            string text12 = "";
                            float num7 = 0f;
                            this.met.gs_jb_zj(text4, ref num6, ref text12, ref num7);
                            text4 = (num6 / 4f).ToString() + text12 + num7.ToString();
                            text5 = (num6 / 4f).ToString() + text12 + num7.ToString();
                        }
                    }
                }
                this.textBox_jiaojin.Text = text3;
                this.textBox_B.Text = text4;
                this.textBox_H.Text = text5;
                if (text6 == "")
                {
                    this.textBox_gjlx.Text = (this.met.gjgs(text4) + 2).ToString() + "/" + (this.met.gjgs(text5) + 2).ToString();
                }
                else
                {
                    this.textBox_gjlx.Text = text6;
                }
            }
            else
            {
                if (this.checkBox_az.Checked)
                {
                    this.textBox_zhujin.Text = text3 + ((text4 != "") ? (" " + text4) : "") + ((text5 != "") ? (" " + text5) : "");
                }
            }
            this.textBox_gj1.Text = text7;
            this.textBox_gj2.Text = text8;
            this.textBox_gj3.Text = text9;
            if (this.checkBox_kz.Checked && this.checkBox_az.Checked)
            {
                text3 = "";
                text4 = "";
                text5 = "";
                this.cad.PickPillarData(ref text3, ref text4, ref text5, this.g_setup.sqhwzys);
                this.textBox_zhujin.Text = text3 + ((text4 != "") ? (" " + text4) : "") + ((text5 != "") ? (" " + text5) : "");
            }
            if (this.checkBox_az.Checked)
            {
                this.textBox_azsj.Text = "";
                for (int i = 0; i < 20; i++)
                {
                    int num8 = this.cad.PromptInputNumber("在埋件类型上选一个点即可:1-爪锚 2-拉结埋 3-劲型埋 4-平板埋 9-不拾取:", 11);
                    if (num8 == 0)
                    {
                        break;
                    }
                    int qzjsl = 1;
                    if (num8 > 10)
                    {
                        qzjsl = num8 % 10;
                        num8 /= 10;
                    }
                    if (num8 == 1)
                    {
                        string text13 = "";
                        string text14 = "";
                        this.cad.PickEmbeddedColumnSize_wg(ref text13, ref text14);
                        this.DataToTectBox(text13 + text14 + " " + qzjsl.ToString());
                    }
                    else
                    {
                        if (num8 == 2 || num8 == 4)
                        {
                            int num9 = 0;
                            int num10 = 0;
                            string text15 = "";
                            this.cad.PickEmbeddedColumnSize_ng(ref text15, ref num9, ref num10, ref qzjsl);
                            num9 = this.met.CeilModulus((double)(num9 * num + this.met.gjzj(text7) * 2f + this.p_setup.ngkdtz), this.p_setup.ngqzms) + this.p_setup.kzbhc * 2;
                            if (num8 == 4)
                            {
                                this.DataToTectBox(string.Concat(new string[]
                                {
                                    text15,
                                    num10.ToString(),
                                    "-",
                                    num9.ToString(),
                                    "-",
                                    qzjsl.ToString()
                                }));
                            }
                            else
                            {
                                this.DataToTectBox(string.Concat(new string[]
                                {
                                    text15,
                                    num10.ToString(),
                                    "-",
                                    num9.ToString(),
                                    "-",
                                    qzjsl.ToString()
                                }));
                            }
                        }
                        else
                        {
                            if (num8 == 3)
                            {
                                string text16 = "";
                                int num10 = 0;
                                int num11 = 0;
                                this.cad.PickEmbeddedColumnSize_lg(ref text16, ref num10, ref num11, this.g_setup.sqhwzys);
                                this.DataToTectBox(string.Concat(new string[]
                                {
                                    text16,
                                    num10.ToString(),
                                    "-",
                                    num11.ToString()
                                }));
                            }
                        }
                    }
                }
            }
        }
        #endregion 
        #region 柱表增加大样编号
        private void 加入柱表_Click(object sender, global::System.EventArgs e)
        {
            if (string.IsNullOrEmpty(this.textBox_zhuhao.Text))
            {
                return;
            }
            int num = 0;
            if (!this.checkBox_dybh.Checked)
            {
                this.dgv.Rows.Add();
                num = this.dgv.RowCount - 2;
            }
            bool flag = false;
            for (int i = num; i < this.dgv.RowCount - 1; i++)
            {
                string text = ((string)this.dgv["类型", i].Value) ?? "";
                if (this.checkBox_dybh.Checked && text.IndexOf('#') > 0)
                {
                    int num2 = text.IndexOf('#');
                    text = text.Substring(num2 + 1);
                }
                if (!this.checkBox_dybh.Checked || (text.Equals(this.textBox_zhuhao.Text) && string.IsNullOrEmpty((string)this.dgv["箍筋", i].Value)))
                {
                    {
                        if (!this.checkBox_dybh.Checked)
                        {
                            this.dgv["类型", i].Value = this.textBox_zhuhao.Text;
                            this.dgv["数量", i].Value = 1;
                        }
                        this.dgv["模式", i].Value = this.textBox_jiemian.Text;
                        this.dgv["jtlx", i].Value = this.textBox_zhujin.Text;
                        this.dgv["角筋", i].Value = this.textBox_jiaojin.Text;
                        this.dgv["bxmq", i].Value = this.textBox_B.Text;
                        this.dgv["hxmq", i].Value = this.textBox_H.Text;
                        this.dgv["组合信息", i].Value = this.textBox_gjlx.Text;
                        this.dgv["箍筋", i].Value = this.textBox_gj1.Text;
                        this.dgv["箍筋(counter)", i].Value = this.textBox_gj2.Text;
                        this.dgv["额外箍筋", i].Value = this.textBox_gj3.Text;
                        this.dgv["保护层", i].Value = this.p_setup.mgcs;
                        //补钢筋自动切换位置
                        this.dgv[this.dgv.ColumnCount - 1, i].Value = true;
                        if (this.textBox_azsj.Text.Length > 4)
                        {
                            this.dgv["暗柱筋", i].Value = this.textBox_azsj.Text.Replace("(", "");
                        }
                        if (this.checkBox_drszz.Checked)
                        {
                            this.dgv["名称", i].Value = this.p_setup.wz;
                            this.dgv["标高差", i].Value = this.p_setup.cg;
                            this.dgv["收头", i].Value = this.p_setup.lianggao;
                            this.dgv["上端伸出长度", i].Value = this.p_setup.gdg;
                            this.dgv["中间层名称", i].Value = this.p_setup.cjmw;
                            this.dgv["中间层上伸缩距", i].Value = this.p_setup.jcncd;
                            this.dgv["底部节点设置", i].Value = this.p_setup.jd1;
                            this.dgv["顶部节点设置", i].Value = this.p_setup.jd2;
                            this.dgv["中间层名称(counter)", i].Value = this.p_setup.dmw;
                        }
                        flag = true;
                    }
                }
            }
            if (!flag)
            {
                global::System.Windows.Forms.MessageBox.Show("没有找到资料行，无法进行赋值！", "提示", global::System.Windows.Forms.MessageBoxButtons.OK, global::System.Windows.Forms.MessageBoxIcon.Asterisk);
            }
            else
            {
                this.cad.SetWindow(1);
            }
        }
        #endregion
    }
}
