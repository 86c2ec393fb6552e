namespace Pillar
{
    partial class PillarForm
    {
        private System.ComponentModel.IContainer components = null;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PillarForm));
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.tooLBoxs1 = new WControl.TooLBoxs();
            this.tBoxButton_help = new WControl.TooLBoxButton();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.checkBox_bcysj = new System.Windows.Forms.CheckBox();
            this.checkBox_az = new System.Windows.Forms.CheckBox();
            this.checkBox_kz = new System.Windows.Forms.CheckBox();
            this.checkBox_kzbhcl = new System.Windows.Forms.CheckBox();
            this.checkBox_cj = new System.Windows.Forms.CheckBox();
            this.tBoxButton_查看数据 = new WControl.TooLBoxButton();
            this.tBoxButton_柱筋长度 = new WControl.TooLBoxButton();
            this.tBoxButton_变化处理 = new WControl.TooLBoxButton();
            this.tBoxButton_生成料表 = new WControl.TooLBoxButton();
            this.tBoxButton_拾取数据 = new WControl.TooLBoxButton();
            this.tBoxButton_拾取编号 = new WControl.TooLBoxButton();
            this.tBoxButton_统计数量 = new WControl.TooLBoxButton();
            this.tButton_setup = new WControl.TooLBoxButton();
            this.tButton_rework = new WControl.TooLBoxButton();
            this.tButton_undo = new WControl.TooLBoxButton();
            this.tButton_open = new WControl.TooLBoxButton();
            this.tButton_saveas = new WControl.TooLBoxButton();
            this.tButton_save = new WControl.TooLBoxButton();
            this.tButton_new = new WControl.TooLBoxButton();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.comboBox2 = new System.Windows.Forms.ComboBox();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.tooLBoxs1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dataGridView1
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(237, 255, 240);
            this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.dataGridView1.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Location = new System.Drawing.Point(0, 86);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.RowTemplate.Height = 30;
            this.dataGridView1.Size = new System.Drawing.Size(1008, 345);
            this.dataGridView1.TabIndex = 82;
            this.dataGridView1.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView1_CellEndEdit);
            this.dataGridView1.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_ColumnHeaderMouseClick);
            this.dataGridView1.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridView1_DataError);
            // 
            // tooLBoxs1
            // 
            this.tooLBoxs1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.tooLBoxs1.Controls.Add(this.tBoxButton_help);
            this.tooLBoxs1.Controls.Add(this.comboBox1);
            this.tooLBoxs1.Controls.Add(this.checkBox_bcysj);
            this.tooLBoxs1.Controls.Add(this.checkBox_az);
            this.tooLBoxs1.Controls.Add(this.checkBox_kz);
            this.tooLBoxs1.Controls.Add(this.checkBox_kzbhcl);
            this.tooLBoxs1.Controls.Add(this.checkBox_cj);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_查看数据);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_柱筋长度);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_变化处理);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_生成料表);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_拾取数据);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_拾取编号);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_统计数量);
            this.tooLBoxs1.Controls.Add(this.tButton_setup);
            this.tooLBoxs1.Controls.Add(this.tButton_rework);
            this.tooLBoxs1.Controls.Add(this.tButton_undo);
            this.tooLBoxs1.Controls.Add(this.tButton_open);
            this.tooLBoxs1.Controls.Add(this.tButton_saveas);
            this.tooLBoxs1.Controls.Add(this.tButton_save);
            this.tooLBoxs1.Controls.Add(this.tButton_new);
            this.tooLBoxs1.Location = new System.Drawing.Point(0, 0);
            this.tooLBoxs1.Name = "tooLBoxs1";
            this.tooLBoxs1.Size = new System.Drawing.Size(1008, 80);
            this.tooLBoxs1.TabIndex = 83;
            this.tooLBoxs1.框子.Add((WControl.newTooLList)resources.GetObject("tooLBoxs1.框子"));
            this.tooLBoxs1.框子.Add((WControl.newTooLList)resources.GetObject("tooLBoxs1.框子1"));
            this.tooLBoxs1.框子.Add((WControl.newTooLList)resources.GetObject("tooLBoxs1.框子2"));
            this.tooLBoxs1.框子.Add((WControl.newTooLList)resources.GetObject("tooLBoxs1.框子3"));
            this.tooLBoxs1.框子.Add((WControl.newTooLList)resources.GetObject("tooLBoxs1.框子4"));
            // 
            // tBoxButton_help
            // 
            this.tBoxButton_help.Image = (System.Drawing.Image)resources.GetObject("tBoxButton_help.Image");
            this.tBoxButton_help.Location = new System.Drawing.Point(386, 12);
            this.tBoxButton_help.Name = "tBoxButton_help";
            this.tBoxButton_help.Size = new System.Drawing.Size(40, 46);
            this.tBoxButton_help.TabIndex = 96;
            this.tBoxButton_help.Text = "帮助";
            this.tBoxButton_help.UseVisualStyleBackColor = true;
            this.tBoxButton_help.布局 = WControl.布局.上图下文;
            this.tBoxButton_help.Click += new System.EventHandler(this.tBoxButton_help_Click);
            // 
            // comboBox1
            // 
            this.comboBox1.BackColor = System.Drawing.SystemColors.Window;
            this.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(856, 23);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(70, 20);
            this.comboBox1.TabIndex = 95;
            this.comboBox1.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            this.comboBox1.Click += new System.EventHandler(this.comboBox1_Click);
            // 
            // checkBox_bcysj
            // 
            this.checkBox_bcysj.AutoSize = true;
            this.checkBox_bcysj.BackColor = System.Drawing.Color.FromArgb(230, 255, 255);
            this.checkBox_bcysj.Location = new System.Drawing.Point(560, 17);
            this.checkBox_bcysj.Name = "checkBox_bcysj";
            this.checkBox_bcysj.Size = new System.Drawing.Size(60, 28);
            this.checkBox_bcysj.TabIndex = 94;
            this.checkBox_bcysj.Text = "不标出处理";
            this.checkBox_bcysj.UseVisualStyleBackColor = false;
            this.checkBox_bcysj.CheckedChanged += new System.EventHandler(this.checkBox_bcysj_CheckedChanged);
            // 
            // checkBox_az
            // 
            this.checkBox_az.AutoSize = true;
            this.checkBox_az.BackColor = System.Drawing.Color.FromArgb(230, 255, 255);
            this.checkBox_az.Location = new System.Drawing.Point(439, 38);
            this.checkBox_az.Name = "checkBox_az";
            this.checkBox_az.Size = new System.Drawing.Size(48, 16);
            this.checkBox_az.TabIndex = 93;
            this.checkBox_az.Text = "暗柱";
            this.checkBox_az.UseVisualStyleBackColor = false;
            this.checkBox_az.CheckedChanged += new System.EventHandler(this.checkBox_az_CheckedChanged);
            // 
            // checkBox_kz
            // 
            this.checkBox_kz.AutoSize = true;
            this.checkBox_kz.BackColor = System.Drawing.Color.FromArgb(230, 255, 255);
            this.checkBox_kz.Location = new System.Drawing.Point(439, 12);
            this.checkBox_kz.Name = "checkBox_kz";
            this.checkBox_kz.Size = new System.Drawing.Size(60, 16);
            this.checkBox_kz.TabIndex = 92;
            this.checkBox_kz.Text = "抗震";
            this.checkBox_kz.UseVisualStyleBackColor = false;
            this.checkBox_kz.CheckedChanged += new System.EventHandler(this.checkBox_kz_CheckedChanged);
            // 
            // checkBox_kzbhcl
            // 
            this.checkBox_kzbhcl.AutoSize = true;
            this.checkBox_kzbhcl.BackColor = System.Drawing.Color.FromArgb(230, 255, 255);
            this.checkBox_kzbhcl.Location = new System.Drawing.Point(493, 38);
            this.checkBox_kzbhcl.Name = "checkBox_kzbhcl";
            this.checkBox_kzbhcl.Size = new System.Drawing.Size(72, 16);
            this.checkBox_kzbhcl.TabIndex = 91;
            this.checkBox_kzbhcl.Text = "变化处理";
            this.checkBox_kzbhcl.UseVisualStyleBackColor = false;
            this.checkBox_kzbhcl.CheckedChanged += new System.EventHandler(this.checkBox_kzbhcl_CheckedChanged);
            // 
            // checkBox_cj
            // 
            this.checkBox_cj.AutoSize = true;
            this.checkBox_cj.BackColor = System.Drawing.Color.FromArgb(230, 255, 255);
            this.checkBox_cj.Location = new System.Drawing.Point(505, 12);
            this.checkBox_cj.Name = "checkBox_cj";
            this.checkBox_cj.Size = new System.Drawing.Size(48, 16);
            this.checkBox_cj.TabIndex = 90;
            this.checkBox_cj.Text = "矩柱";
            this.checkBox_cj.UseVisualStyleBackColor = false;
            this.checkBox_cj.CheckedChanged += new System.EventHandler(this.checkBox_cj_CheckedChanged);
            // 
            // tBoxButton_查看数据
            // 
            this.tBoxButton_查看数据.Location = new System.Drawing.Point(777, 38);
            this.tBoxButton_查看数据.Name = "tBoxButton_查看数据";
            this.tBoxButton_查看数据.Size = new System.Drawing.Size(65, 20);
            this.tBoxButton_查看数据.TabIndex = 13;
            this.tBoxButton_查看数据.Text = "查看数据";
            this.tBoxButton_查看数据.UseVisualStyleBackColor = true;
            this.tBoxButton_查看数据.布局 = WControl.布局.上图下文;
            this.tBoxButton_查看数据.Click += new System.EventHandler(this.tBoxButton_查看数据_Click);
            // 
            // tBoxButton_柱筋长度
            // 
            this.tBoxButton_柱筋长度.Location = new System.Drawing.Point(706, 38);
            this.tBoxButton_柱筋长度.Name = "tBoxButton_柱筋长度";
            this.tBoxButton_柱筋长度.Size = new System.Drawing.Size(65, 20);
            this.tBoxButton_柱筋长度.TabIndex = 12;
            this.tBoxButton_柱筋长度.Text = "柱筋长度";
            this.tBoxButton_柱筋长度.UseVisualStyleBackColor = true;
            this.tBoxButton_柱筋长度.布局 = WControl.布局.上图下文;
            this.tBoxButton_柱筋长度.Click += new System.EventHandler(this.tBoxButton_柱筋长度_Click);
            // 
            // tBoxButton_变化处理
            // 
            this.tBoxButton_变化处理.Location = new System.Drawing.Point(777, 12);
            this.tBoxButton_变化处理.Name = "tBoxButton_变化处理";
            this.tBoxButton_变化处理.Size = new System.Drawing.Size(65, 20);
            this.tBoxButton_变化处理.TabIndex = 11;
            this.tBoxButton_变化处理.Text = "变化处理";
            this.tBoxButton_变化处理.UseVisualStyleBackColor = true;
            this.tBoxButton_变化处理.布局 = WControl.布局.上图下文;
            this.tBoxButton_变化处理.Click += new System.EventHandler(this.tBoxButton_变化处理_Click);
            // 
            // tBoxButton_生成料表
            // 
            this.tBoxButton_生成料表.Image = (System.Drawing.Image)resources.GetObject("tBoxButton_生成料表.Image");
            this.tBoxButton_生成料表.Location = new System.Drawing.Point(932, 12);
            this.tBoxButton_生成料表.Name = "tBoxButton_生成料表";
            this.tBoxButton_生成料表.Size = new System.Drawing.Size(57, 46);
            this.tBoxButton_生成料表.TabIndex = 10;
            this.tBoxButton_生成料表.Text = "生成料表";
            this.tBoxButton_生成料表.UseVisualStyleBackColor = true;
            this.tBoxButton_生成料表.布局 = WControl.布局.上图下文;
            this.tBoxButton_生成料表.Click += new System.EventHandler(this.tBoxButton_生成料表_Click);
            // 
            // tBoxButton_拾取数据
            // 
            this.tBoxButton_拾取数据.Location = new System.Drawing.Point(706, 12);
            this.tBoxButton_拾取数据.Name = "tBoxButton_拾取数据";
            this.tBoxButton_拾取数据.Size = new System.Drawing.Size(65, 20);
            this.tBoxButton_拾取数据.TabIndex = 9;
            this.tBoxButton_拾取数据.Text = "拾取数据";
            this.tBoxButton_拾取数据.UseVisualStyleBackColor = true;
            this.tBoxButton_拾取数据.布局 = WControl.布局.上图下文;
            this.tBoxButton_拾取数据.Click += new System.EventHandler(this.tBoxButton_拾取数据_Click);
            // 
            // tBoxButton_拾取编号
            // 
            this.tBoxButton_拾取编号.Location = new System.Drawing.Point(635, 38);
            this.tBoxButton_拾取编号.Name = "tBoxButton_拾取编号";
            this.tBoxButton_拾取编号.Size = new System.Drawing.Size(65, 20);
            this.tBoxButton_拾取编号.TabIndex = 8;
            this.tBoxButton_拾取编号.Text = "拾取编号";
            this.tBoxButton_拾取编号.UseVisualStyleBackColor = true;
            this.tBoxButton_拾取编号.布局 = WControl.布局.上图下文;
            this.tBoxButton_拾取编号.Click += new System.EventHandler(this.tBoxButton_拾取编号_Click);
            // 
            // tBoxButton_统计数量
            // 
            this.tBoxButton_统计数量.Location = new System.Drawing.Point(635, 12);
            this.tBoxButton_统计数量.Name = "tBoxButton_统计数量";
            this.tBoxButton_统计数量.Size = new System.Drawing.Size(65, 20);
            this.tBoxButton_统计数量.TabIndex = 7;
            this.tBoxButton_统计数量.Text = "统计数量";
            this.tBoxButton_统计数量.UseVisualStyleBackColor = true;
            this.tBoxButton_统计数量.布局 = WControl.布局.上图下文;
            this.tBoxButton_统计数量.Click += new System.EventHandler(this.tBoxButton_统计数量_Click);
            // 
            // tButton_setup
            // 
            this.tButton_setup.Image = (System.Drawing.Image)resources.GetObject("tButton_setup.Image");
            this.tButton_setup.Location = new System.Drawing.Point(331, 12);
            this.tButton_setup.Name = "tButton_setup";
            this.tButton_setup.Size = new System.Drawing.Size(50, 46);
            this.tButton_setup.TabIndex = 6;
            this.tButton_setup.Text = "设置";
            this.tButton_setup.UseVisualStyleBackColor = true;
            this.tButton_setup.布局 = WControl.布局.上图下文;
            this.tButton_setup.Click += new System.EventHandler(this.tButton_setup_Click);
            // 
            // tButton_rework
            // 
            this.tButton_rework.Image = (System.Drawing.Image)resources.GetObject("tButton_rework.Image");
            this.tButton_rework.Location = new System.Drawing.Point(275, 12);
            this.tButton_rework.Name = "tButton_rework";
            this.tButton_rework.Size = new System.Drawing.Size(50, 46);
            this.tButton_rework.TabIndex = 5;
            this.tButton_rework.Text = "恢复";
            this.tButton_rework.UseVisualStyleBackColor = true;
            this.tButton_rework.布局 = WControl.布局.上图下文;
            this.tButton_rework.Click += new System.EventHandler(this.tButton_rework_Click);
            // 
            // tButton_undo
            // 
            this.tButton_undo.Image = (System.Drawing.Image)resources.GetObject("tButton_undo.Image");
            this.tButton_undo.Location = new System.Drawing.Point(224, 12);
            this.tButton_undo.Name = "tButton_undo";
            this.tButton_undo.Size = new System.Drawing.Size(50, 46);
            this.tButton_undo.TabIndex = 4;
            this.tButton_undo.Text = "回退";
            this.tButton_undo.UseVisualStyleBackColor = true;
            this.tButton_undo.布局 = WControl.布局.上图下文;
            this.tButton_undo.Click += new System.EventHandler(this.tButton_undo_Click);
            // 
            // tButton_open
            // 
            this.tButton_open.Image = (System.Drawing.Image)resources.GetObject("tButton_open.Image");
            this.tButton_open.Location = new System.Drawing.Point(61, 12);
            this.tButton_open.Name = "tButton_open";
            this.tButton_open.Size = new System.Drawing.Size(50, 46);
            this.tButton_open.TabIndex = 3;
            this.tButton_open.Text = "打开";
            this.tButton_open.UseVisualStyleBackColor = true;
            this.tButton_open.布局 = WControl.布局.上图下文;
            this.tButton_open.Click += new System.EventHandler(this.tButton_open_Click);
            // 
            // tButton_saveas
            // 
            this.tButton_saveas.Image = (System.Drawing.Image)resources.GetObject("tButton_saveas.Image");
            this.tButton_saveas.Location = new System.Drawing.Point(163, 12);
            this.tButton_saveas.Name = "tButton_saveas";
            this.tButton_saveas.Size = new System.Drawing.Size(50, 46);
            this.tButton_saveas.TabIndex = 2;
            this.tButton_saveas.Text = "另存为";
            this.tButton_saveas.UseVisualStyleBackColor = true;
            this.tButton_saveas.布局 = WControl.布局.上图下文;
            this.tButton_saveas.Click += new System.EventHandler(this.tButton_saveas_Click);
            // 
            // tButton_save
            // 
            this.tButton_save.Image = (System.Drawing.Image)resources.GetObject("tButton_save.Image");
            this.tButton_save.Location = new System.Drawing.Point(112, 12);
            this.tButton_save.Name = "tButton_save";
            this.tButton_save.Size = new System.Drawing.Size(50, 46);
            this.tButton_save.TabIndex = 1;
            this.tButton_save.Text = "保存";
            this.tButton_save.UseVisualStyleBackColor = true;
            this.tButton_save.布局 = WControl.布局.上图下文;
            this.tButton_save.Click += new System.EventHandler(this.tButton_save_Click);
            // 
            // tButton_new
            // 
            this.tButton_new.Image = (System.Drawing.Image)resources.GetObject("tButton_new.Image");
            this.tButton_new.Location = new System.Drawing.Point(9, 12);
            this.tButton_new.Name = "tButton_new";
            this.tButton_new.Size = new System.Drawing.Size(50, 46);
            this.tButton_new.TabIndex = 0;
            this.tButton_new.Text = "新建";
            this.tButton_new.UseVisualStyleBackColor = true;
            this.tButton_new.布局 = WControl.布局.上图下文;
            this.tButton_new.Click += new System.EventHandler(this.tButton_new_Click);
            // 
            // timer1
            // 
            this.timer1.Enabled = true;
            this.timer1.Interval = 3600000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.BackColor = System.Drawing.Color.White;
            this.checkBox1.Checked = true;
            this.checkBox1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox1.Location = new System.Drawing.Point(14, 97);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(15, 14);
            this.checkBox1.TabIndex = 84;
            this.checkBox1.UseVisualStyleBackColor = false;
            this.checkBox1.Click += new System.EventHandler(this.checkBox1_Click);
            // 
            // comboBox2
            // 
            this.comboBox2.FormattingEnabled = true;
            this.comboBox2.Location = new System.Drawing.Point(35, 94);
            this.comboBox2.Name = "comboBox2";
            this.comboBox2.Size = new System.Drawing.Size(27, 20);
            this.comboBox2.TabIndex = 85;
            this.comboBox2.SelectedIndexChanged += new System.EventHandler(this.comboBox2_SelectedIndexChanged);
            // 
            // PillarForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1008, 432);
            this.Controls.Add(this.comboBox2);
            this.Controls.Add(this.checkBox1);
            this.Controls.Add(this.tooLBoxs1);
            this.Controls.Add(this.dataGridView1);
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.Name = "PillarForm";
            this.Text = "柱表";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.PillarForm_FormClosing);
            this.Load += new System.EventHandler(this.PillarForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.tooLBoxs1.ResumeLayout(false);
            this.tooLBoxs1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.DataGridView dataGridView1;
        private WControl.TooLBoxs tooLBoxs1;
        private WControl.TooLBoxButton tButton_new;
        private WControl.TooLBoxButton tButton_saveas;
        private WControl.TooLBoxButton tButton_save;
        private WControl.TooLBoxButton tButton_open;
        private WControl.TooLBoxButton tButton_setup;
        private WControl.TooLBoxButton tButton_rework;
        private WControl.TooLBoxButton tButton_undo;
        private WControl.TooLBoxButton tBoxButton_拾取编号;
        private WControl.TooLBoxButton tBoxButton_统计数量;
        private WControl.TooLBoxButton tBoxButton_生成料表;
        private WControl.TooLBoxButton tBoxButton_拾取数据;
        private System.Windows.Forms.Timer timer1;
        private WControl.TooLBoxButton tBoxButton_变化处理;
        private WControl.TooLBoxButton tBoxButton_柱筋长度;
        private WControl.TooLBoxButton tBoxButton_查看数据;
        private System.Windows.Forms.CheckBox checkBox_bcysj;
        private System.Windows.Forms.CheckBox checkBox_az;
        private System.Windows.Forms.CheckBox checkBox_kz;
        private System.Windows.Forms.CheckBox checkBox_kzbhcl;
        private System.Windows.Forms.CheckBox checkBox_cj;
        private System.Windows.Forms.ComboBox comboBox1;
        private WControl.TooLBoxButton tBoxButton_help;
        private System.Windows.Forms.CheckBox checkBox1;
        private System.Windows.Forms.ComboBox comboBox2;
    }
}
