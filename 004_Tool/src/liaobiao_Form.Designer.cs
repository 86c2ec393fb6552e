namespace Tool
{
    partial class liaobiao_Form
    {
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.TextBox textBox1;
        private System.Windows.Forms.CheckBox checkBox1;
        private System.Windows.Forms.ComboBox comboBox1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton 打开料表;
        private System.Windows.Forms.ToolStripButton 上传数据库;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ToolStripButton 料表设置;
        private System.Windows.Forms.ToolStripButton 钢筋图形;
        private System.Windows.Forms.ToolStripButton 汇总料表;
        private System.Windows.Forms.ToolStripButton 生成料牌;
        private System.Windows.Forms.ToolStripButton 打印料表;
        private System.Windows.Forms.ToolStripButton 料表保存;
        private System.Windows.Forms.ToolStripButton 料表另存为;
        private System.Windows.Forms.Button button_Rework;
        private System.Windows.Forms.Button button_Undo;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(liaobiao_Form));
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.打开料表 = new System.Windows.Forms.ToolStripButton();
            this.料表设置 = new System.Windows.Forms.ToolStripButton();
            this.钢筋图形 = new System.Windows.Forms.ToolStripButton();
            this.汇总料表 = new System.Windows.Forms.ToolStripButton();
            this.生成料牌 = new System.Windows.Forms.ToolStripButton();
            this.打印料表 = new System.Windows.Forms.ToolStripButton();
            this.料表保存 = new System.Windows.Forms.ToolStripButton();
            this.料表另存为 = new System.Windows.Forms.ToolStripButton();
            this.上传数据库 = new System.Windows.Forms.ToolStripButton();
            this.label1 = new System.Windows.Forms.Label();
            this.button_Rework = new System.Windows.Forms.Button();
            this.button_Undo = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.toolStrip1.SuspendLayout();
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
            this.dataGridView1.Location = new System.Drawing.Point(0, 33);
            this.dataGridView1.Name = "dataGridView1";
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView1.RowHeadersWidth = 45;
            this.dataGridView1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.PaleGreen;
            this.dataGridView1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black;
            this.dataGridView1.RowTemplate.Height = 44;
            this.dataGridView1.Size = new System.Drawing.Size(912, 628);
            this.dataGridView1.TabIndex = 1;
            this.dataGridView1.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellDoubleClick);
            this.dataGridView1.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellEndEdit);
            this.dataGridView1.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView_CellMouseDown);
            this.dataGridView1.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.dataGridView1_CellPainting);
            this.dataGridView1.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_ColumnHeaderMouseClick);
            this.dataGridView1.RowHeightChanged += new System.Windows.Forms.DataGridViewRowEventHandler(this.dataGridView_RowHeightChanged);
            this.dataGridView1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridView1_KeyDown);
            // 
            // textBox1
            // 
            this.textBox1.Location = new System.Drawing.Point(227, 6);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new System.Drawing.Size(270, 21);
            this.textBox1.TabIndex = 4;
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.BackColor = System.Drawing.Color.White;
            this.checkBox1.Checked = true;
            this.checkBox1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox1.Location = new System.Drawing.Point(48, 43);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(15, 14);
            this.checkBox1.TabIndex = 61;
            this.checkBox1.UseVisualStyleBackColor = false;
            this.checkBox1.Click += new System.EventHandler(this.checkBox1_Click);
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(12, 40);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(27, 20);
            this.comboBox1.TabIndex = 60;
            this.comboBox1.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // toolStrip1
            // 
            this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Right;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.打开料表,
            this.料表设置,
            this.钢筋图形,
            this.汇总料表,
            this.生成料牌,
            this.打印料表,
            this.料表保存,
            this.料表另存为,
            this.上传数据库});
            this.toolStrip1.Location = new System.Drawing.Point(915, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(96, 661);
            this.toolStrip1.TabIndex = 66;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // 打开料表
            // 
            this.打开料表.AutoSize = false;
            this.打开料表.Image = ((System.Drawing.Image)(resources.GetObject("打开料表.Image")));
            this.打开料表.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.打开料表.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.打开料表.Name = "打开料表";
            this.打开料表.Size = new System.Drawing.Size(95, 40);
            this.打开料表.Text = "打开料表";
            this.打开料表.Click += new System.EventHandler(this.打开料表_Click);
            // 
            // 料表设置
            // 
            this.料表设置.AutoSize = false;
            this.料表设置.Image = ((System.Drawing.Image)(resources.GetObject("料表设置.Image")));
            this.料表设置.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.料表设置.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.料表设置.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.料表设置.Name = "料表设置";
            this.料表设置.Size = new System.Drawing.Size(95, 40);
            this.料表设置.Text = "料表设置";
            this.料表设置.Click += new System.EventHandler(this.料表设置_Click);
            // 
            // 钢筋图形
            // 
            this.钢筋图形.AutoSize = false;
            this.钢筋图形.Image = ((System.Drawing.Image)(resources.GetObject("钢筋图形.Image")));
            this.钢筋图形.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.钢筋图形.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.钢筋图形.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.钢筋图形.Name = "钢筋图形";
            this.钢筋图形.Size = new System.Drawing.Size(95, 40);
            this.钢筋图形.Text = "钢筋图形";
            this.钢筋图形.ToolTipText = "查看钢筋图形";
            this.钢筋图形.Click += new System.EventHandler(this.钢筋图形_Click);
            // 
            // 汇总料表
            // 
            this.汇总料表.AutoSize = false;
            this.汇总料表.Image = ((System.Drawing.Image)(resources.GetObject("汇总料表.Image")));
            this.汇总料表.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.汇总料表.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.汇总料表.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.汇总料表.Name = "汇总料表";
            this.汇总料表.Size = new System.Drawing.Size(95, 40);
            this.汇总料表.Text = "汇总料表";
            this.汇总料表.Click += new System.EventHandler(this.汇总料表_Click);
            // 
            // 生成料牌
            // 
            this.生成料牌.AutoSize = false;
            this.生成料牌.Image = ((System.Drawing.Image)(resources.GetObject("生成料牌.Image")));
            this.生成料牌.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.生成料牌.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.生成料牌.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.生成料牌.Name = "生成料牌";
            this.生成料牌.Size = new System.Drawing.Size(95, 40);
            this.生成料牌.Text = "生成料牌";
            this.生成料牌.Click += new System.EventHandler(this.生成料牌_Click);
            // 
            // 打印料表
            // 
            this.打印料表.AutoSize = false;
            this.打印料表.Image = ((System.Drawing.Image)(resources.GetObject("打印料表.Image")));
            this.打印料表.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.打印料表.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.打印料表.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.打印料表.Name = "打印料表";
            this.打印料表.Size = new System.Drawing.Size(94, 40);
            this.打印料表.Text = "打印料表";
            this.打印料表.Click += new System.EventHandler(this.打印料表_Click);
            // 
            // 料表保存
            // 
            this.料表保存.AutoSize = false;
            this.料表保存.Image = ((System.Drawing.Image)(resources.GetObject("料表保存.Image")));
            this.料表保存.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.料表保存.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.料表保存.Name = "料表保存";
            this.料表保存.Size = new System.Drawing.Size(94, 40);
            this.料表保存.Text = "料表保存";
            this.料表保存.Click += new System.EventHandler(this.料表保存_Click);
            // 
            // 料表另存为
            // 
            this.料表另存为.AutoSize = false;
            this.料表另存为.Image = ((System.Drawing.Image)(resources.GetObject("料表另存为.Image")));
            this.料表另存为.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.料表另存为.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.料表另存为.Name = "料表另存为";
            this.料表另存为.Size = new System.Drawing.Size(94, 40);
            this.料表另存为.Text = "料表另存为";
            this.料表另存为.Click += new System.EventHandler(this.料表另存为_Click);
            // 
            // 上传数据库
            // 
            this.上传数据库.AutoSize = false;
            this.上传数据库.Image = ((System.Drawing.Image)(resources.GetObject("上传数据库.Image")));
            this.上传数据库.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.上传数据库.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.上传数据库.Name = "上传数据库";
            this.上传数据库.Size = new System.Drawing.Size(94, 40);
            this.上传数据库.Text = "上传数据库";
            this.上传数据库.Click += new System.EventHandler(this.上传数据库_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(102, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(119, 12);
            this.label1.TabIndex = 67;
            this.label1.Text = "结构构件名称与编号:";
            // 
            // button_Rework
            // 
            this.button_Rework.BackColor = System.Drawing.Color.WhiteSmoke;
            this.button_Rework.Image = ((System.Drawing.Image)(resources.GetObject("button_Rework.Image")));
            this.button_Rework.Location = new System.Drawing.Point(56, 0);
            this.button_Rework.Name = "button_Rework";
            this.button_Rework.Size = new System.Drawing.Size(32, 32);
            this.button_Rework.TabIndex = 69;
            this.button_Rework.UseVisualStyleBackColor = false;
            this.button_Rework.Click += new System.EventHandler(this.button_Rework_Click);
            // 
            // button_Undo
            // 
            this.button_Undo.BackColor = System.Drawing.Color.WhiteSmoke;
            this.button_Undo.Image = ((System.Drawing.Image)(resources.GetObject("button_Undo.Image")));
            this.button_Undo.Location = new System.Drawing.Point(13, 0);
            this.button_Undo.Name = "button_Undo";
            this.button_Undo.Size = new System.Drawing.Size(32, 32);
            this.button_Undo.TabIndex = 68;
            this.button_Undo.UseVisualStyleBackColor = false;
            this.button_Undo.Click += new System.EventHandler(this.button_Undo_Click);
            // 
            // liaobiao_Form
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1011, 661);
            this.Controls.Add(this.button_Rework);
            this.Controls.Add(this.button_Undo);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.checkBox1);
            this.Controls.Add(this.comboBox1);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.dataGridView1);
            this.Name = "liaobiao_Form";
            this.Text = "料表(WG-JBJ)";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.liaobiao_Form_FormClosing);
            this.Load += new System.EventHandler(this.liaobiao_Form_Load);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.MainForm_KeyPress);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
