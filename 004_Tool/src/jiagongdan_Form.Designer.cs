namespace Tool
{
    partial class jiagongdan_Form
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.comboBox_xm = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.comboBox_lc = new System.Windows.Forms.ComboBox();
            this.comboBox_zt = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.查询 = new System.Windows.Forms.Button();
            this.label_zl = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.comboBox_gj = new System.Windows.Forms.ComboBox();
            this.checkBox2 = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridView1
            // 
            this.dataGridView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView1.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridView1.ColumnHeadersHeight = 36;
            this.dataGridView1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.dataGridView1.Location = new System.Drawing.Point(0, 40);
            this.dataGridView1.Name = "dataGridView1";
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView1.RowHeadersWidth = 45;
            this.dataGridView1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.PaleGreen;
            this.dataGridView1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black;
            this.dataGridView1.RowTemplate.Height = 44;
            this.dataGridView1.Size = new System.Drawing.Size(929, 477);
            this.dataGridView1.TabIndex = 1;
            this.dataGridView1.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellDoubleClick);
            this.dataGridView1.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellEndEdit);
            this.dataGridView1.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView_CellMouseDown);
            this.dataGridView1.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.dataGridView1_CellPainting);
            this.dataGridView1.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_ColumnHeaderMouseClick);
            this.dataGridView1.RowHeightChanged += new System.Windows.Forms.DataGridViewRowEventHandler(this.dataGridView_RowHeightChanged);
            this.dataGridView1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView1_KeyDown);
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.BackColor = System.Drawing.Color.White;
            this.checkBox1.Checked = true;
            this.checkBox1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox1.Location = new System.Drawing.Point(48, 47);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(15, 14);
            this.checkBox1.TabIndex = 61;
            this.checkBox1.UseVisualStyleBackColor = false;
            this.checkBox1.Click += new System.EventHandler(this.checkBox1_Click);
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(12, 44);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(27, 20);
            this.comboBox1.TabIndex = 60;
            this.comboBox1.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(14, 13);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 12);
            this.label1.TabIndex = 62;
            this.label1.Text = "加工单号";
            // 
            // comboBox_xm
            // 
            this.comboBox_xm.FormattingEnabled = true;
            this.comboBox_xm.Location = new System.Drawing.Point(73, 10);
            this.comboBox_xm.Name = "comboBox_xm";
            this.comboBox_xm.Size = new System.Drawing.Size(118, 20);
            this.comboBox_xm.TabIndex = 63;
            this.comboBox_xm.SelectedIndexChanged += new System.EventHandler(this.comboBox_xm_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(197, 13);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(29, 12);
            this.label2.TabIndex = 64;
            this.label2.Text = "楼层";
            // 
            // comboBox_lc
            // 
            this.comboBox_lc.FormattingEnabled = true;
            this.comboBox_lc.Location = new System.Drawing.Point(232, 10);
            this.comboBox_lc.Name = "comboBox_lc";
            this.comboBox_lc.Size = new System.Drawing.Size(81, 20);
            this.comboBox_lc.TabIndex = 65;
            // 
            // comboBox_zt
            // 
            this.comboBox_zt.FormattingEnabled = true;
            this.comboBox_zt.Items.AddRange(new object[] {
            "未开工",
            "已开工",
            "已完成",
            "已发货"});
            this.comboBox_zt.Location = new System.Drawing.Point(529, 10);
            this.comboBox_zt.Name = "comboBox_zt";
            this.comboBox_zt.Size = new System.Drawing.Size(80, 20);
            this.comboBox_zt.TabIndex = 66;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(319, 13);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(29, 12);
            this.label3.TabIndex = 67;
            this.label3.Text = "构件";
            // 
            // 查询
            // 
            this.查询.Location = new System.Drawing.Point(688, 6);
            this.查询.Name = "查询";
            this.查询.Size = new System.Drawing.Size(90, 26);
            this.查询.TabIndex = 68;
            this.查询.Text = "查询";
            this.查询.UseVisualStyleBackColor = true;
            this.查询.Click += new System.EventHandler(this.查询_Click);
            // 
            // label_zl
            // 
            this.label_zl.AutoSize = true;
            this.label_zl.Location = new System.Drawing.Point(796, 13);
            this.label_zl.Name = "label_zl";
            this.label_zl.Size = new System.Drawing.Size(35, 12);
            this.label_zl.TabIndex = 69;
            this.label_zl.Text = "重量:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(494, 13);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(29, 12);
            this.label4.TabIndex = 70;
            this.label4.Text = "状态";
            // 
            // comboBox_gj
            // 
            this.comboBox_gj.FormattingEnabled = true;
            this.comboBox_gj.Location = new System.Drawing.Point(354, 10);
            this.comboBox_gj.Name = "comboBox_gj";
            this.comboBox_gj.Size = new System.Drawing.Size(134, 20);
            this.comboBox_gj.TabIndex = 71;
            // 
            // checkBox2
            // 
            this.checkBox2.AutoSize = true;
            this.checkBox2.Location = new System.Drawing.Point(615, 12);
            this.checkBox2.Name = "checkBox2";
            this.checkBox2.Size = new System.Drawing.Size(72, 16);
            this.checkBox2.TabIndex = 72;
            this.checkBox2.Text = "隐藏坡度";
            this.checkBox2.UseVisualStyleBackColor = true;
            this.checkBox2.CheckedChanged += new System.EventHandler(this.checkBox2_CheckedChanged);
            // 
            // jiagongdan_Form
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(929, 517);
            this.Controls.Add(this.checkBox2);
            this.Controls.Add(this.comboBox_gj);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label_zl);
            this.Controls.Add(this.查询);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.comboBox_zt);
            this.Controls.Add(this.comboBox_lc);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.comboBox_xm);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.checkBox1);
            this.Controls.Add(this.comboBox1);
            this.Controls.Add(this.dataGridView1);
            this.Name = "jiagongdan_Form";
            this.Text = "T加工单";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.jiagongdan_Form_FormClosing);
            this.Load += new System.EventHandler(this.jiagongdan_Form_Load);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.MainForm_KeyPress);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        public System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.CheckBox checkBox1;
        private System.Windows.Forms.ComboBox comboBox1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox comboBox_xm;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox comboBox_lc;
        private System.Windows.Forms.ComboBox comboBox_zt;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button 查询;
        private System.Windows.Forms.Label label_zl;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ComboBox comboBox_gj;
        private System.Windows.Forms.CheckBox checkBox2;


    }
}
