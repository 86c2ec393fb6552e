namespace UI {
    partial class MainForm {
        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
            menuStrip1 = new System.Windows.Forms.MenuStrip();
            小工具ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            缩尺分解ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            通长筋接头分解ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            删除0根数行ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            计算构件重量ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            清除构件重量ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            调整料表行高ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            按备注调整行高ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            CAD图形到料表ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            导出文件列表ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            计算器ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            屏幕截图ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            CAD工具TToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            图层管理ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            递增编号ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            柱编号ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            梁编号ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            梁标注分层ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            删除重叠文字ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            替换钢筋符号ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            数量统计ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            其他工具ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            帮助HToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            使用帮助ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            在线视频ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            e筋论坛ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            关于EJINToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            复制ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            粘贴ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            插入ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            插入复制行ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            删除选定行ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            imageList1 = new System.Windows.Forms.ImageList(components);
            tabControl1 = new System.Windows.Forms.TabControl();
            明细表 = new System.Windows.Forms.TabPage();
            label_ctsf = new System.Windows.Forms.Label();
            button_remind = new System.Windows.Forms.Button();
            DetailGrid = new DataTables.MingXiBiao();
            textBox_ydy = new System.Windows.Forms.TextBox();
            label1 = new System.Windows.Forms.Label();
            checkBox_lock = new System.Windows.Forms.CheckBox();
            textBox_xtcs = new System.Windows.Forms.TextBox();
            label8 = new System.Windows.Forms.Label();
            label_lbmc = new System.Windows.Forms.Label();
            button_Backup = new System.Windows.Forms.Button();
            button_Rework = new System.Windows.Forms.Button();
            button_Undo = new System.Windows.Forms.Button();
            button_Save = new System.Windows.Forms.Button();
            textBox_ldbh = new System.Windows.Forms.TextBox();
            label17 = new System.Windows.Forms.Label();
            汇总表 = new System.Windows.Forms.TabPage();
            加工分类 = new System.Windows.Forms.Button();
            分隔合计 = new System.Windows.Forms.Button();
            detailGridTwo = new DataTables.MingXiBiao();
            同步明细表 = new System.Windows.Forms.Button();
            全部分解 = new System.Windows.Forms.Button();
            label_lbmc1 = new System.Windows.Forms.Label();
            再汇总 = new System.Windows.Forms.Button();
            SS_Save = new System.Windows.Forms.Button();
            SS_Saveas = new System.Windows.Forms.Button();
            textBox_ldbh1 = new System.Windows.Forms.TextBox();
            label18 = new System.Windows.Forms.Label();
            SS_Open = new System.Windows.Forms.Button();
            封面 = new System.Windows.Forms.TabPage();
            label_xtcs = new System.Windows.Forms.Label();
            label_bz = new System.Windows.Forms.Label();
            textBox_bz = new System.Windows.Forms.TextBox();
            textBox_rq = new System.Windows.Forms.TextBox();
            textBox_bh = new System.Windows.Forms.TextBox();
            label6 = new System.Windows.Forms.Label();
            label5 = new System.Windows.Forms.Label();
            pictureBox2 = new System.Windows.Forms.PictureBox();
            textBox_bw = new System.Windows.Forms.TextBox();
            pictureBox1 = new System.Windows.Forms.PictureBox();
            textBox_xm = new System.Windows.Forms.TextBox();
            label4 = new System.Windows.Forms.Label();
            dataGridView3 = new System.Windows.Forms.DataGridView();
            统计表 = new System.Windows.Forms.TabPage();
            generalGrid = new DataTables.TongYongBiao();
            label_tjbw = new System.Windows.Forms.Label();
            竖向合计 = new System.Windows.Forms.Button();
            label_tjzl = new System.Windows.Forms.Label();
            tabControl2 = new System.Windows.Forms.TabControl();
            表单管理 = new System.Windows.Forms.TabPage();
            新增料表 = new System.Windows.Forms.Label();
            新增区段 = new System.Windows.Forms.Label();
            新增楼层 = new System.Windows.Forms.Label();
            新增栋号 = new System.Windows.Forms.Label();
            FileTree = new FilesList.TreeViews();
            label_wjcd = new System.Windows.Forms.Label();
            label_wjcc1 = new System.Windows.Forms.Label();
            构件索引 = new System.Windows.Forms.TabPage();
            打印索引 = new System.Windows.Forms.Button();
            treeView2 = new System.Windows.Forms.TreeView();
            简图库 = new System.Windows.Forms.TabPage();
            diagramGrid = new System.Windows.Forms.DataGridView();
            bianhao = new System.Windows.Forms.DataGridViewTextBoxColumn();
            gangjinjiantu = new System.Windows.Forms.DataGridViewTextBoxColumn();
            jixieshuju = new System.Windows.Forms.DataGridViewTextBoxColumn();
            xiugai = new System.Windows.Forms.DataGridViewTextBoxColumn();
            保存常用简图 = new System.Windows.Forms.Button();
            comboBox_jtqx = new System.Windows.Forms.ComboBox();
            comboBox_jtfl = new System.Windows.Forms.ComboBox();
            splitContainer1 = new System.Windows.Forms.SplitContainer();
            toolStrip1 = new System.Windows.Forms.ToolStrip();
            楼梯页面 = new System.Windows.Forms.ToolStripButton();
            承台页面 = new System.Windows.Forms.ToolStripButton();
            基坑页面 = new System.Windows.Forms.ToolStripButton();
            小工具页面 = new System.Windows.Forms.ToolStripDropDownButton();
            图层管理ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            递增编号ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            柱编号ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            梁编号ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            梁标注分层ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            删除重叠文字ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            替换钢筋符号ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            数量统计ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            其他工具ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            土木计算页面 = new System.Windows.Forms.ToolStripButton();
            备忘记录 = new System.Windows.Forms.ToolStripButton();
            E筋网 = new System.Windows.Forms.ToolStripButton();
            墙 = new System.Windows.Forms.ToolStripButton();
            toolStrip2 = new System.Windows.Forms.ToolStrip();
            料表设置 = new System.Windows.Forms.ToolStripButton();
            钢筋图形 = new System.Windows.Forms.ToolStripButton();
            简单计算 = new System.Windows.Forms.ToolStripButton();
            常用文字 = new System.Windows.Forms.ToolStripButton();
            汇总料表 = new System.Windows.Forms.ToolStripButton();
            生成料牌 = new System.Windows.Forms.ToolStripButton();
            导出机械加工数据 = new System.Windows.Forms.ToolStripButton();
            导出Excel = new System.Windows.Forms.ToolStripButton();
            打印 = new System.Windows.Forms.ToolStripButton();
            statusStrip1 = new System.Windows.Forms.StatusStrip();
            toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            toolStripProgressBar1 = new System.Windows.Forms.ToolStripProgressBar();
            timer1 = new System.Windows.Forms.Timer(components);
            timer2 = new System.Windows.Forms.Timer(components);
            menuStrip1.SuspendLayout();
            tabControl1.SuspendLayout();
            明细表.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)DetailGrid).BeginInit();
            汇总表.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)detailGridTwo).BeginInit();
            封面.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pictureBox2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pictureBox1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)dataGridView3).BeginInit();
            统计表.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)generalGrid).BeginInit();
            tabControl2.SuspendLayout();
            表单管理.SuspendLayout();
            构件索引.SuspendLayout();
            简图库.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)diagramGrid).BeginInit();
            ((System.ComponentModel.ISupportInitialize)splitContainer1).BeginInit();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            toolStrip1.SuspendLayout();
            toolStrip2.SuspendLayout();
            statusStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // menuStrip1
            // 
            menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { 小工具ToolStripMenuItem, CAD工具TToolStripMenuItem, 帮助HToolStripMenuItem });
            menuStrip1.Location = new System.Drawing.Point(0, 0);
            menuStrip1.Name = "menuStrip1";
            menuStrip1.Padding = new System.Windows.Forms.Padding(8, 2, 0, 2);
            menuStrip1.Size = new System.Drawing.Size(1450, 28);
            menuStrip1.TabIndex = 0;
            menuStrip1.Text = "menuStrip1";
            // 
            // 小工具ToolStripMenuItem
            // 
            小工具ToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { 缩尺分解ToolStripMenuItem, 通长筋接头分解ToolStripMenuItem, 删除0根数行ToolStripMenuItem, 计算构件重量ToolStripMenuItem, 清除构件重量ToolStripMenuItem, 调整料表行高ToolStripMenuItem, 按备注调整行高ToolStripMenuItem, CAD图形到料表ToolStripMenuItem, 导出文件列表ToolStripMenuItem, 计算器ToolStripMenuItem, 屏幕截图ToolStripMenuItem });
            小工具ToolStripMenuItem.Name = "小工具ToolStripMenuItem";
            小工具ToolStripMenuItem.Size = new System.Drawing.Size(91, 24);
            小工具ToolStripMenuItem.Text = "小工具(&G)";
            // 
            // 缩尺分解ToolStripMenuItem
            // 
            缩尺分解ToolStripMenuItem.Name = "缩尺分解ToolStripMenuItem";
            缩尺分解ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            缩尺分解ToolStripMenuItem.Text = "缩尺分解(规则划分)";
            缩尺分解ToolStripMenuItem.Click += new System.EventHandler(缩尺分解ToolStripMenuItem_Click);
            // 
            // 通长筋接头分解ToolStripMenuItem
            // 
            通长筋接头分解ToolStripMenuItem.Name = "通长筋接头分解ToolStripMenuItem";
            通长筋接头分解ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            通长筋接头分解ToolStripMenuItem.Text = "通长筋接头分解";
            通长筋接头分解ToolStripMenuItem.Click += new System.EventHandler(通长筋接头分解ToolStripMenuItem_Click);
            // 
            // 删除0根数行ToolStripMenuItem
            // 
            删除0根数行ToolStripMenuItem.Name = "删除0根数行ToolStripMenuItem";
            删除0根数行ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            删除0根数行ToolStripMenuItem.Text = "删除0根数行";
            删除0根数行ToolStripMenuItem.Click += new System.EventHandler(删除0根数行ToolStripMenuItem_Click);
            // 
            // 计算构件重量ToolStripMenuItem
            // 
            计算构件重量ToolStripMenuItem.Name = "计算构件重量ToolStripMenuItem";
            计算构件重量ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            计算构件重量ToolStripMenuItem.Text = "计算构件重量";
            计算构件重量ToolStripMenuItem.Click += new System.EventHandler(计算构件重量ToolStripMenuItem_Click);
            // 
            // 清除构件重量ToolStripMenuItem
            // 
            清除构件重量ToolStripMenuItem.Name = "清除构件重量ToolStripMenuItem";
            清除构件重量ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            清除构件重量ToolStripMenuItem.Text = "清除构件重量";
            清除构件重量ToolStripMenuItem.Click += new System.EventHandler(清除构件重量ToolStripMenuItem_Click);
            // 
            // 调整料表行高ToolStripMenuItem
            // 
            调整料表行高ToolStripMenuItem.Name = "调整料表行高ToolStripMenuItem";
            调整料表行高ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            调整料表行高ToolStripMenuItem.Text = "调整料表行高";
            调整料表行高ToolStripMenuItem.Click += new System.EventHandler(调整料表行高ToolStripMenuItem_Click);
            // 
            // 按备注调整行高ToolStripMenuItem
            // 
            按备注调整行高ToolStripMenuItem.Name = "按备注调整行高ToolStripMenuItem";
            按备注调整行高ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            按备注调整行高ToolStripMenuItem.Text = "按备注调整行高";
            按备注调整行高ToolStripMenuItem.Click += new System.EventHandler(按备注调整行高ToolStripMenuItem_Click);
            // 
            // CAD图形到料表ToolStripMenuItem
            // 
            CAD图形到料表ToolStripMenuItem.Name = "CAD图形到料表ToolStripMenuItem";
            CAD图形到料表ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            CAD图形到料表ToolStripMenuItem.Text = "CAD图形到料表";
            CAD图形到料表ToolStripMenuItem.Click += new System.EventHandler(CAD图形到料表ToolStripMenuItem_Click);
            // 
            // 导出文件列表ToolStripMenuItem
            // 
            导出文件列表ToolStripMenuItem.Name = "导出文件列表ToolStripMenuItem";
            导出文件列表ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            导出文件列表ToolStripMenuItem.Text = "导出文件列表";
            导出文件列表ToolStripMenuItem.Click += new System.EventHandler(导出文件列表ToolStripMenuItem_Click);
            // 
            // 计算器ToolStripMenuItem
            // 
            计算器ToolStripMenuItem.Name = "计算器ToolStripMenuItem";
            计算器ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            计算器ToolStripMenuItem.Text = "计算器(绕坡屋面)";
            计算器ToolStripMenuItem.Click += new System.EventHandler(计算器ToolStripMenuItem_Click);
            // 
            // 屏幕截图ToolStripMenuItem
            // 
            屏幕截图ToolStripMenuItem.Name = "屏幕截图ToolStripMenuItem";
            屏幕截图ToolStripMenuItem.Size = new System.Drawing.Size(185, 24);
            屏幕截图ToolStripMenuItem.Text = "屏幕截图";
            屏幕截图ToolStripMenuItem.Click += new System.EventHandler(屏幕截图ToolStripMenuItem_Click);
            // 
            // CAD工具TToolStripMenuItem
            // 
            CAD工具TToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { 图层管理ToolStripMenuItem1, 递增编号ToolStripMenuItem1, 柱编号ToolStripMenuItem1, 梁编号ToolStripMenuItem1, 梁标注分层ToolStripMenuItem1, 删除重叠文字ToolStripMenuItem, 替换钢筋符号ToolStripMenuItem, 数量统计ToolStripMenuItem1, 其他工具ToolStripMenuItem1 });
            CAD工具TToolStripMenuItem.Name = "CAD工具TToolStripMenuItem";
            CAD工具TToolStripMenuItem.Size = new System.Drawing.Size(102, 24);
            CAD工具TToolStripMenuItem.Text = "CAD工具(T)";
            // 
            // 图层管理ToolStripMenuItem1
            // 
            图层管理ToolStripMenuItem1.Name = "图层管理ToolStripMenuItem1";
            图层管理ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            图层管理ToolStripMenuItem1.Text = "图层管理1.0";
            图层管理ToolStripMenuItem1.Click += new System.EventHandler(图层管理ToolStripMenuItem_Click);
            // 
            // 递增编号ToolStripMenuItem1
            // 
            递增编号ToolStripMenuItem1.Name = "递增编号ToolStripMenuItem1";
            递增编号ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            递增编号ToolStripMenuItem1.Text = "递增编号1.0";
            递增编号ToolStripMenuItem1.Click += new System.EventHandler(递增编号ToolStripMenuItem_Click);
            // 
            // 柱编号ToolStripMenuItem1
            // 
            柱编号ToolStripMenuItem1.Name = "柱编号ToolStripMenuItem1";
            柱编号ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            柱编号ToolStripMenuItem1.Text = "柱编号1.0";
            柱编号ToolStripMenuItem1.Click += new System.EventHandler(柱编号ToolStripMenuItem_Click);
            // 
            // 梁编号ToolStripMenuItem1
            // 
            梁编号ToolStripMenuItem1.Name = "梁编号ToolStripMenuItem1";
            梁编号ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            梁编号ToolStripMenuItem1.Text = "梁名称标注1.0";
            梁编号ToolStripMenuItem1.Click += new System.EventHandler(梁编号ToolStripMenuItem_Click);
            // 
            // 梁标注分层ToolStripMenuItem1
            // 
            梁标注分层ToolStripMenuItem1.Name = "梁标注分层ToolStripMenuItem1";
            梁标注分层ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            梁标注分层ToolStripMenuItem1.Text = "梁标注分层1.0";
            梁标注分层ToolStripMenuItem1.Click += new System.EventHandler(梁标注分层ToolStripMenuItem_Click);
            // 
            // 删除重叠文字ToolStripMenuItem
            // 
            删除重叠文字ToolStripMenuItem.Name = "删除重叠文字ToolStripMenuItem";
            删除重叠文字ToolStripMenuItem.Size = new System.Drawing.Size(168, 24);
            删除重叠文字ToolStripMenuItem.Text = "删除重叠文字";
            删除重叠文字ToolStripMenuItem.Click += new System.EventHandler(删除重叠文字ToolStripMenuItem_Click);
            // 
            // 替换钢筋符号ToolStripMenuItem
            // 
            替换钢筋符号ToolStripMenuItem.Name = "替换钢筋符号ToolStripMenuItem";
            替换钢筋符号ToolStripMenuItem.Size = new System.Drawing.Size(168, 24);
            替换钢筋符号ToolStripMenuItem.Text = "替换钢筋符号";
            替换钢筋符号ToolStripMenuItem.Click += new System.EventHandler(替换钢筋符号ToolStripMenuItem_Click);
            // 
            // 数量统计ToolStripMenuItem1
            // 
            数量统计ToolStripMenuItem1.Name = "数量统计ToolStripMenuItem1";
            数量统计ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            数量统计ToolStripMenuItem1.Text = "数量统计1.0";
            数量统计ToolStripMenuItem1.Click += new System.EventHandler(数量统计ToolStripMenuItem_Click);
            // 
            // 其他工具ToolStripMenuItem1
            // 
            其他工具ToolStripMenuItem1.Name = "其他工具ToolStripMenuItem1";
            其他工具ToolStripMenuItem1.Size = new System.Drawing.Size(168, 24);
            其他工具ToolStripMenuItem1.Text = "其他工具1.0";
            其他工具ToolStripMenuItem1.Click += new System.EventHandler(其他工具ToolStripMenuItem_Click);
            // 
            // 帮助HToolStripMenuItem
            // 
            帮助HToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { 使用帮助ToolStripMenuItem, 在线视频ToolStripMenuItem, e筋论坛ToolStripMenuItem, 关于EJINToolStripMenuItem });
            帮助HToolStripMenuItem.Name = "帮助HToolStripMenuItem";
            帮助HToolStripMenuItem.Size = new System.Drawing.Size(73, 24);
            帮助HToolStripMenuItem.Text = "帮助(H)";
            // 
            // 使用帮助ToolStripMenuItem
            // 
            使用帮助ToolStripMenuItem.Name = "使用帮助ToolStripMenuItem";
            使用帮助ToolStripMenuItem.Size = new System.Drawing.Size(144, 24);
            使用帮助ToolStripMenuItem.Text = "使用帮助";
            使用帮助ToolStripMenuItem.Click += new System.EventHandler(使用帮助ToolStripMenuItem_Click);
            // 
            // 在线视频ToolStripMenuItem
            // 
            在线视频ToolStripMenuItem.Name = "在线视频ToolStripMenuItem";
            在线视频ToolStripMenuItem.Size = new System.Drawing.Size(144, 24);
            在线视频ToolStripMenuItem.Text = "在线视频";
            在线视频ToolStripMenuItem.Click += new System.EventHandler(在线视频ToolStripMenuItem_Click);
            // 
            // e筋论坛ToolStripMenuItem
            // 
            e筋论坛ToolStripMenuItem.Name = "e筋论坛ToolStripMenuItem";
            e筋论坛ToolStripMenuItem.Size = new System.Drawing.Size(144, 24);
            e筋论坛ToolStripMenuItem.Text = "e筋论坛";
            e筋论坛ToolStripMenuItem.Click += new System.EventHandler(e筋论坛ToolStripMenuItem_Click);
            // 
            // 关于EJINToolStripMenuItem
            // 
            关于EJINToolStripMenuItem.Name = "关于EJINToolStripMenuItem";
            关于EJINToolStripMenuItem.Size = new System.Drawing.Size(144, 24);
            关于EJINToolStripMenuItem.Text = "关于E筋网";
            关于EJINToolStripMenuItem.Click += new System.EventHandler(关于EJINToolStripMenuItem_Click);
            // 
            // 复制ToolStripMenuItem
            // 
            复制ToolStripMenuItem.Name = "复制ToolStripMenuItem";
            复制ToolStripMenuItem.Size = new System.Drawing.Size(32, 19);
            // 
            // 粘贴ToolStripMenuItem
            // 
            粘贴ToolStripMenuItem.Name = "粘贴ToolStripMenuItem";
            粘贴ToolStripMenuItem.Size = new System.Drawing.Size(32, 19);
            // 
            // 插入ToolStripMenuItem
            // 
            插入ToolStripMenuItem.Name = "插入ToolStripMenuItem";
            插入ToolStripMenuItem.Size = new System.Drawing.Size(32, 19);
            // 
            // 插入复制行ToolStripMenuItem
            // 
            插入复制行ToolStripMenuItem.Name = "插入复制行ToolStripMenuItem";
            插入复制行ToolStripMenuItem.Size = new System.Drawing.Size(32, 19);
            // 
            // 删除选定行ToolStripMenuItem
            // 
            删除选定行ToolStripMenuItem.Name = "删除选定行ToolStripMenuItem";
            删除选定行ToolStripMenuItem.Size = new System.Drawing.Size(32, 19);
            // 
            // imageList1
            // 
            imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)resources.GetObject("imageList1.ImageStream"));
            imageList1.TransparentColor = System.Drawing.Color.Transparent;
            imageList1.Images.SetKeyName(0, "明细表(激活).ico");
            imageList1.Images.SetKeyName(1, "汇总料表(激活).ico");
            imageList1.Images.SetKeyName(2, "归档公函.ico");
            imageList1.Images.SetKeyName(3, "筋材统计(激活).ico");
            imageList1.Images.SetKeyName(4, "明细表.ico");
            imageList1.Images.SetKeyName(5, "汇总料表.ico");
            imageList1.Images.SetKeyName(6, "通用料表.ico");
            imageList1.Images.SetKeyName(7, "文件统计.ico");
            // 
            // tabControl1
            // 
            tabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom;
            tabControl1.Controls.Add(明细表);
            tabControl1.Controls.Add(汇总表);
            tabControl1.Controls.Add(封面);
            tabControl1.Controls.Add(统计表);
            tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            tabControl1.Location = new System.Drawing.Point(0, 0);
            tabControl1.Margin = new System.Windows.Forms.Padding(4);
            tabControl1.Name = "tabControl1";
            tabControl1.SelectedIndex = 0;
            tabControl1.Size = new System.Drawing.Size(969, 519);
            tabControl1.TabIndex = 5;
            tabControl1.SelectedIndexChanged += tabControl1_SelectedIndexChanged;
            // 
            // 明细表
            // 
            明细表.Controls.Add(label_ctsf);
            明细表.Controls.Add(button_remind);
            明细表.Controls.Add(DetailGrid);
            明细表.Controls.Add(textBox_ydy);
            明细表.Controls.Add(label1);
            明细表.Controls.Add(checkBox_lock);
            明细表.Controls.Add(textBox_xtcs);
            明细表.Controls.Add(label8);
            明细表.Controls.Add(label_lbmc);
            明细表.Controls.Add(button_Backup);
            明细表.Controls.Add(button_Rework);
            明细表.Controls.Add(button_Undo);
            明细表.Controls.Add(button_Save);
            明细表.Controls.Add(textBox_ldbh);
            明细表.Controls.Add(label17);
            明细表.Location = new System.Drawing.Point(4, 4);
            明细表.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            明细表.Name = "明细表";
            明细表.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            明细表.Size = new System.Drawing.Size(961, 490);
            明细表.TabIndex = 0;
            明细表.Text = "明细表";
            明细表.UseVisualStyleBackColor = true;
            // 
            // label_ctsf
            // 
            label_ctsf.AutoSize = true;
            label_ctsf.Font = new System.Drawing.Font("仿宋", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_ctsf.ForeColor = System.Drawing.Color.Blue;
            label_ctsf.Location = new System.Drawing.Point(17, 12);
            label_ctsf.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_ctsf.Name = "label_ctsf";
            label_ctsf.Size = new System.Drawing.Size(29, 20);
            label_ctsf.TabIndex = 70;
            label_ctsf.Text = "常态";
            label_ctsf.Click += label_ctsf_Click;
            // 
            // button_remind
            // 
            button_remind.BackColor = System.Drawing.Color.WhiteSmoke;
            button_remind.Font = new System.Drawing.Font("仿宋", 13.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            button_remind.Location = new System.Drawing.Point(286, 0);
            button_remind.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            button_remind.Name = "button_remind";
            button_remind.Size = new System.Drawing.Size(47, 44);
            button_remind.TabIndex = 69;
            button_remind.Text = "？";
            button_remind.UseVisualStyleBackColor = false;
            button_remind.Click += button_remind_Click;
            // 
            // DetailGrid
            // 
            DetailGrid.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            DetailGrid.BackgroundColor = System.Drawing.SystemColors.Window;
            DetailGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            DetailGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F);
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            DetailGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            DetailGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("仿宋", 12F);
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            DetailGrid.DefaultCellStyle = dataGridViewCellStyle2;
            DetailGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            DetailGrid.Location = new System.Drawing.Point(0, 51);
            DetailGrid.Margin = new System.Windows.Forms.Padding(4);
            DetailGrid.Name = "dgv1";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            DetailGrid.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            DetailGrid.RowHeadersWidth = 45;
            DetailGrid.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.PaleGreen;
            DetailGrid.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black;
            DetailGrid.RowTemplate.Height = 45;
            DetailGrid.ShowCellToolTips = false;
            DetailGrid.Size = new System.Drawing.Size(954, 429);
            DetailGrid.TabIndex = 67;
            // 
            // textBox_ydy
            // 
            textBox_ydy.Location = new System.Drawing.Point(656, 12);
            textBox_ydy.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_ydy.Name = "textBox_ydy";
            textBox_ydy.Size = new System.Drawing.Size(32, 25);
            textBox_ydy.TabIndex = 66;
            textBox_ydy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(600, 18);
            label1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(52, 15);
            label1.TabIndex = 65;
            label1.Text = "第几页:";
            // 
            // checkBox_lock
            // 
            checkBox_lock.AutoSize = true;
            checkBox_lock.Location = new System.Drawing.Point(705, 15);
            checkBox_lock.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            checkBox_lock.Name = "checkBox_lock";
            checkBox_lock.Size = new System.Drawing.Size(59, 19);
            checkBox_lock.TabIndex = 64;
            checkBox_lock.Text = "锁定";
            checkBox_lock.UseVisualStyleBackColor = true;
            checkBox_lock.CheckedChanged += checkBox_lock_CheckedChanged;
            // 
            // textBox_xtcs
            // 
            textBox_xtcs.Location = new System.Drawing.Point(557, 12);
            textBox_xtcs.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_xtcs.Name = "textBox_xtcs";
            textBox_xtcs.Size = new System.Drawing.Size(32, 25);
            textBox_xtcs.TabIndex = 63;
            textBox_xtcs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            textBox_xtcs.Leave += textBox_xtcs_Leave;
            // 
            // label8
            // 
            label8.AutoSize = true;
            label8.Location = new System.Drawing.Point(516, 8);
            label8.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label8.Name = "label8";
            label8.Size = new System.Drawing.Size(37, 30);
            label8.TabIndex = 62;
            label8.Text = "行距 \r\n调整";
            // 
            // label_lbmc
            // 
            label_lbmc.AutoSize = true;
            label_lbmc.Font = new System.Drawing.Font("仿宋", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_lbmc.ForeColor = System.Drawing.Color.Blue;
            label_lbmc.Location = new System.Drawing.Point(772, 12);
            label_lbmc.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_lbmc.Name = "label_lbmc";
            label_lbmc.Size = new System.Drawing.Size(109, 20);
            label_lbmc.TabIndex = 1;
            label_lbmc.Text = "料表名称XXX";
            // 
            // button_Backup
            // 
            button_Backup.BackColor = System.Drawing.Color.WhiteSmoke;
            button_Backup.Image = (System.Drawing.Image)resources.GetObject("button_Backup.Image");
            button_Backup.Location = new System.Drawing.Point(116, 0);
            button_Backup.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            button_Backup.Name = "button_Backup";
            button_Backup.Size = new System.Drawing.Size(47, 44);
            button_Backup.TabIndex = 60;
            button_Backup.UseVisualStyleBackColor = false;
            button_Backup.Click += button_Backup_Click;
            // 
            // button_Rework
            // 
            button_Rework.BackColor = System.Drawing.Color.WhiteSmoke;
            button_Rework.Image = (System.Drawing.Image)resources.GetObject("button_Rework.Image");
            button_Rework.Location = new System.Drawing.Point(231, 0);
            button_Rework.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            button_Rework.Name = "button_Rework";
            button_Rework.Size = new System.Drawing.Size(47, 44);
            button_Rework.TabIndex = 4;
            button_Rework.UseVisualStyleBackColor = false;
            button_Rework.Click += button_Rework_Click;
            // 
            // button_Undo
            // 
            button_Undo.BackColor = System.Drawing.Color.WhiteSmoke;
            button_Undo.Image = (System.Drawing.Image)resources.GetObject("button_Undo.Image");
            button_Undo.Location = new System.Drawing.Point(173, 0);
            button_Undo.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            button_Undo.Name = "button_Undo";
            button_Undo.Size = new System.Drawing.Size(47, 44);
            button_Undo.TabIndex = 3;
            button_Undo.UseVisualStyleBackColor = false;
            button_Undo.Click += button_Undo_Click;
            // 
            // button_Save
            // 
            button_Save.BackColor = System.Drawing.Color.WhiteSmoke;
            button_Save.Image = (System.Drawing.Image)resources.GetObject("button_Save.Image");
            button_Save.Location = new System.Drawing.Point(59, 0);
            button_Save.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            button_Save.Name = "button_Save";
            button_Save.Size = new System.Drawing.Size(47, 44);
            button_Save.TabIndex = 1;
            button_Save.UseVisualStyleBackColor = false;
            button_Save.Click += button_Save_Click;
            // 
            // textBox_ldbh
            // 
            textBox_ldbh.Location = new System.Drawing.Point(381, 12);
            textBox_ldbh.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_ldbh.Name = "textBox_ldbh";
            textBox_ldbh.Size = new System.Drawing.Size(125, 25);
            textBox_ldbh.TabIndex = 52;
            textBox_ldbh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            textBox_ldbh.Leave += textBox_ldbh_Leave;
            // 
            // label17
            // 
            label17.AutoSize = true;
            label17.Location = new System.Drawing.Point(340, 8);
            label17.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label17.Name = "label17";
            label17.Size = new System.Drawing.Size(37, 30);
            label17.TabIndex = 51;
            label17.Text = "楼层 \r\n栋号";
            // 
            // 汇总表
            // 
            汇总表.Controls.Add(加工分类);
            汇总表.Controls.Add(分隔合计);
            汇总表.Controls.Add(detailGridTwo);
            汇总表.Controls.Add(同步明细表);
            汇总表.Controls.Add(全部分解);
            汇总表.Controls.Add(label_lbmc1);
            汇总表.Controls.Add(再汇总);
            汇总表.Controls.Add(SS_Save);
            汇总表.Controls.Add(SS_Saveas);
            汇总表.Controls.Add(textBox_ldbh1);
            汇总表.Controls.Add(label18);
            汇总表.Controls.Add(SS_Open);
            汇总表.Location = new System.Drawing.Point(4, 4);
            汇总表.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            汇总表.Name = "汇总表";
            汇总表.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            汇总表.Size = new System.Drawing.Size(961, 490);
            汇总表.TabIndex = 1;
            汇总表.Text = "汇总料表 ";
            汇总表.UseVisualStyleBackColor = true;
            // 
            // 加工分类
            // 
            加工分类.BackgroundImage = (System.Drawing.Image)resources.GetObject("加工分类.BackgroundImage");
            加工分类.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            加工分类.ForeColor = System.Drawing.Color.FromArgb(0, 192, 0);
            加工分类.Location = new System.Drawing.Point(367, 3);
            加工分类.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            加工分类.Name = "加工分类";
            加工分类.Size = new System.Drawing.Size(85, 35);
            加工分类.TabIndex = 68;
            加工分类.Text = "加工分类";
            加工分类.UseVisualStyleBackColor = true;
            加工分类.Click += 加工分类_Click;
            // 
            // 分隔合计
            // 
            分隔合计.BackgroundImage = (System.Drawing.Image)resources.GetObject("分隔合计.BackgroundImage");
            分隔合计.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            分隔合计.ForeColor = System.Drawing.Color.Blue;
            分隔合计.Location = new System.Drawing.Point(453, 3);
            分隔合计.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            分隔合计.Name = "分隔合计";
            分隔合计.Size = new System.Drawing.Size(85, 35);
            分隔合计.TabIndex = 66;
            分隔合计.Text = "分隔汇总";
            分隔合计.UseVisualStyleBackColor = true;
            分隔合计.Click += 分隔合计_Click;
            // 
            // detailGridTwo
            // 
            detailGridTwo.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            detailGridTwo.BackgroundColor = System.Drawing.SystemColors.Window;
            detailGridTwo.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F);
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            detailGridTwo.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle4;
            detailGridTwo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle5.Font = new System.Drawing.Font("仿宋", 12F);
            dataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            detailGridTwo.DefaultCellStyle = dataGridViewCellStyle5;
            detailGridTwo.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            detailGridTwo.Location = new System.Drawing.Point(0, 51);
            detailGridTwo.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            detailGridTwo.Name = "dgv2";
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle6.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            dataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            detailGridTwo.RowHeadersDefaultCellStyle = dataGridViewCellStyle6;
            detailGridTwo.RowHeadersWidth = 45;
            detailGridTwo.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.PaleGreen;
            detailGridTwo.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black;
            detailGridTwo.RowTemplate.Height = 45;
            detailGridTwo.ShowCellToolTips = false;
            detailGridTwo.Size = new System.Drawing.Size(954, 429);
            detailGridTwo.TabIndex = 65;
            // 
            // 同步明细表
            // 
            同步明细表.BackgroundImage = (System.Drawing.Image)resources.GetObject("同步明细表.BackgroundImage");
            同步明细表.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            同步明细表.ForeColor = System.Drawing.Color.Blue;
            同步明细表.Location = new System.Drawing.Point(539, 3);
            同步明细表.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            同步明细表.Name = "同步明细表";
            同步明细表.Size = new System.Drawing.Size(100, 35);
            同步明细表.TabIndex = 64;
            同步明细表.Text = "同步明细表";
            同步明细表.UseVisualStyleBackColor = true;
            同步明细表.Click += 同步明细表_Click;
            // 
            // 全部分解
            // 
            全部分解.BackgroundImage = (System.Drawing.Image)resources.GetObject("全部分解.BackgroundImage");
            全部分解.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            全部分解.ForeColor = System.Drawing.Color.Blue;
            全部分解.Location = new System.Drawing.Point(205, 3);
            全部分解.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            全部分解.Name = "全部分解";
            全部分解.Size = new System.Drawing.Size(85, 35);
            全部分解.TabIndex = 63;
            全部分解.Text = "全部分解";
            全部分解.UseVisualStyleBackColor = true;
            全部分解.Click += 全部分解_Click;
            // 
            // label_lbmc1
            // 
            label_lbmc1.AutoSize = true;
            label_lbmc1.Font = new System.Drawing.Font("仿宋", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_lbmc1.ForeColor = System.Drawing.Color.Blue;
            label_lbmc1.Location = new System.Drawing.Point(820, 10);
            label_lbmc1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_lbmc1.Name = "label_lbmc1";
            label_lbmc1.Size = new System.Drawing.Size(89, 20);
            label_lbmc1.TabIndex = 62;
            label_lbmc1.Text = "料表名称";
            // 
            // 再汇总
            // 
            再汇总.BackgroundImage = (System.Drawing.Image)resources.GetObject("再汇总.BackgroundImage");
            再汇总.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            再汇总.ForeColor = System.Drawing.Color.Blue;
            再汇总.Location = new System.Drawing.Point(291, 3);
            再汇总.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            再汇总.Name = "再汇总";
            再汇总.Size = new System.Drawing.Size(75, 35);
            再汇总.TabIndex = 61;
            再汇总.Text = "再汇总";
            再汇总.UseVisualStyleBackColor = true;
            再汇总.Click += 再汇总_Click;
            // 
            // SS_Save
            // 
            SS_Save.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            SS_Save.ForeColor = System.Drawing.Color.Blue;
            SS_Save.Image = (System.Drawing.Image)resources.GetObject("SS_Save.Image");
            SS_Save.Location = new System.Drawing.Point(115, 2);
            SS_Save.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            SS_Save.Name = "SS_Save";
            SS_Save.Size = new System.Drawing.Size(40, 38);
            SS_Save.TabIndex = 57;
            SS_Save.UseVisualStyleBackColor = true;
            SS_Save.Click += SS_Save_Click;
            // 
            // SS_Saveas
            // 
            SS_Saveas.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            SS_Saveas.ForeColor = System.Drawing.Color.Blue;
            SS_Saveas.Image = (System.Drawing.Image)resources.GetObject("SS_Saveas.Image");
            SS_Saveas.Location = new System.Drawing.Point(160, 2);
            SS_Saveas.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            SS_Saveas.Name = "SS_Saveas";
            SS_Saveas.Size = new System.Drawing.Size(40, 38);
            SS_Saveas.TabIndex = 56;
            SS_Saveas.UseVisualStyleBackColor = true;
            SS_Saveas.Click += SS_Saveas_Click;
            // 
            // textBox_ldbh1
            // 
            textBox_ldbh1.Location = new System.Drawing.Point(684, 8);
            textBox_ldbh1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_ldbh1.Name = "textBox_ldbh1";
            textBox_ldbh1.Size = new System.Drawing.Size(125, 25);
            textBox_ldbh1.TabIndex = 54;
            // 
            // label18
            // 
            label18.AutoSize = true;
            label18.Location = new System.Drawing.Point(642, 3);
            label18.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label18.Name = "label18";
            label18.Size = new System.Drawing.Size(37, 30);
            label18.TabIndex = 53;
            label18.Text = "楼层 \r\n栋号";
            // 
            // SS_Open
            // 
            SS_Open.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            SS_Open.ForeColor = System.Drawing.Color.Blue;
            SS_Open.Image = (System.Drawing.Image)resources.GetObject("SS_Open.Image");
            SS_Open.Location = new System.Drawing.Point(67, 2);
            SS_Open.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            SS_Open.Name = "SS_Open";
            SS_Open.Size = new System.Drawing.Size(40, 38);
            SS_Open.TabIndex = 39;
            SS_Open.UseVisualStyleBackColor = true;
            SS_Open.Click += SS_Open_Click;
            // 
            // 封面
            // 
            封面.Controls.Add(label_xtcs);
            封面.Controls.Add(label_bz);
            封面.Controls.Add(textBox_bz);
            封面.Controls.Add(textBox_rq);
            封面.Controls.Add(textBox_bh);
            封面.Controls.Add(label6);
            封面.Controls.Add(label5);
            封面.Controls.Add(pictureBox2);
            封面.Controls.Add(textBox_bw);
            封面.Controls.Add(pictureBox1);
            封面.Controls.Add(textBox_xm);
            封面.Controls.Add(label4);
            封面.Controls.Add(dataGridView3);
            封面.Location = new System.Drawing.Point(4, 4);
            封面.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            封面.Name = "封面";
            封面.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            封面.Size = new System.Drawing.Size(961, 490);
            封面.TabIndex = 2;
            封面.Text = "归档封面";
            封面.UseVisualStyleBackColor = true;
            // 
            // label_xtcs
            // 
            label_xtcs.AutoSize = true;
            label_xtcs.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_xtcs.Location = new System.Drawing.Point(139, 331);
            label_xtcs.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_xtcs.Name = "label_xtcs";
            label_xtcs.Size = new System.Drawing.Size(107, 18);
            label_xtcs.TabIndex = 67;
            label_xtcs.Text = "本次共计3件料";
            // 
            // label_bz
            // 
            label_bz.AutoSize = true;
            label_bz.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_bz.Location = new System.Drawing.Point(137, 560);
            label_bz.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_bz.Name = "label_bz";
            label_bz.Size = new System.Drawing.Size(431, 18);
            label_bz.TabIndex = 66;
            label_bz.Text = "备    注(未处理钢筋翻样事项，以使用人员函告内容为准) ：";
            // 
            // textBox_bz
            // 
            textBox_bz.Font = new System.Drawing.Font("仿宋", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            textBox_bz.Location = new System.Drawing.Point(164, 585);
            textBox_bz.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_bz.Multiline = true;
            textBox_bz.Name = "textBox_bz";
            textBox_bz.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            textBox_bz.Size = new System.Drawing.Size(784, 166);
            textBox_bz.TabIndex = 65;
            textBox_bz.Validating += textBox_bz_Validating;
            // 
            // textBox_rq
            // 
            textBox_rq.BackColor = System.Drawing.SystemColors.Window;
            textBox_rq.Font = new System.Drawing.Font("仿宋", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            textBox_rq.Location = new System.Drawing.Point(651, 760);
            textBox_rq.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_rq.Name = "textBox_rq";
            textBox_rq.Size = new System.Drawing.Size(297, 30);
            textBox_rq.TabIndex = 49;
            textBox_rq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // textBox_bh
            // 
            textBox_bh.Font = new System.Drawing.Font("仿宋", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            textBox_bh.Location = new System.Drawing.Point(243, 35);
            textBox_bh.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_bh.Name = "textBox_bh";
            textBox_bh.Size = new System.Drawing.Size(199, 35);
            textBox_bh.TabIndex = 42;
            // 
            // label6
            // 
            label6.AutoSize = true;
            label6.Font = new System.Drawing.Font("仿宋", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label6.Location = new System.Drawing.Point(341, 282);
            label6.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label6.Name = "label6";
            label6.Size = new System.Drawing.Size(118, 24);
            label6.TabIndex = 41;
            label6.Text = "施工项目: ";
            // 
            // label5
            // 
            label5.AutoSize = true;
            label5.Font = new System.Drawing.Font("仿宋", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label5.Location = new System.Drawing.Point(341, 231);
            label5.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(118, 24);
            label5.TabIndex = 40;
            label5.Text = "施工部位: ";
            // 
            // pictureBox2
            // 
            pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            pictureBox2.Image = (System.Drawing.Image)resources.GetObject("pictureBox2.Image");
            pictureBox2.Location = new System.Drawing.Point(937, 45);
            pictureBox2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            pictureBox2.Name = "pictureBox2";
            pictureBox2.Size = new System.Drawing.Size(92, 86);
            pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            pictureBox2.TabIndex = 39;
            pictureBox2.TabStop = false;
            pictureBox2.Click += pictureBox2_Click;
            // 
            // textBox_bw
            // 
            textBox_bw.Font = new System.Drawing.Font("仿宋", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            textBox_bw.Location = new System.Drawing.Point(476, 279);
            textBox_bw.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_bw.Name = "textBox_bw";
            textBox_bw.Size = new System.Drawing.Size(380, 35);
            textBox_bw.TabIndex = 38;
            // 
            // pictureBox1
            // 
            pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            pictureBox1.Image = (System.Drawing.Image)resources.GetObject("pictureBox1.Image");
            pictureBox1.Location = new System.Drawing.Point(297, 96);
            pictureBox1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            pictureBox1.Name = "pictureBox1";
            pictureBox1.Size = new System.Drawing.Size(589, 100);
            pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            pictureBox1.TabIndex = 37;
            pictureBox1.TabStop = false;
            pictureBox1.MouseDown += pictureBox1_MouseDown;
            // 
            // textBox_xm
            // 
            textBox_xm.Font = new System.Drawing.Font("仿宋", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            textBox_xm.Location = new System.Drawing.Point(476, 228);
            textBox_xm.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            textBox_xm.Name = "textBox_xm";
            textBox_xm.Size = new System.Drawing.Size(380, 35);
            textBox_xm.TabIndex = 36;
            // 
            // label4
            // 
            label4.AutoSize = true;
            label4.Font = new System.Drawing.Font("仿宋", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label4.Location = new System.Drawing.Point(108, 42);
            label4.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(118, 24);
            label4.TabIndex = 35;
            label4.Text = "归档编号: ";
            // 
            // dataGridView3
            // 
            dataGridView3.BackgroundColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle7.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            dataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            dataGridView3.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle7;
            dataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridView3.Location = new System.Drawing.Point(125, 358);
            dataGridView3.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            dataGridView3.Name = "dataGridView3";
            dataGridView3.RowHeadersVisible = false;
            dataGridView3.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridView3.RowTemplate.DefaultCellStyle.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            dataGridView3.RowTemplate.Height = 28;
            dataGridView3.Size = new System.Drawing.Size(872, 192);
            dataGridView3.TabIndex = 34;
            // 
            // 统计表
            // 
            统计表.Controls.Add(generalGrid);
            统计表.Controls.Add(label_tjbw);
            统计表.Controls.Add(竖向合计);
            统计表.Controls.Add(label_tjzl);
            统计表.Location = new System.Drawing.Point(4, 4);
            统计表.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            统计表.Name = "统计表";
            统计表.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            统计表.Size = new System.Drawing.Size(961, 490);
            统计表.TabIndex = 3;
            统计表.Text = "通用料表";
            统计表.UseVisualStyleBackColor = true;
            // 
            // generalGrid
            // 
            dataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(237, 255, 240);
            generalGrid.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle8;
            generalGrid.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            generalGrid.BackgroundColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle9.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            dataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            generalGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle9;
            generalGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle10.Font = new System.Drawing.Font("黑体", 10.5F);
            dataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            generalGrid.DefaultCellStyle = dataGridViewCellStyle10;
            generalGrid.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            generalGrid.Location = new System.Drawing.Point(0, 51);
            generalGrid.Margin = new System.Windows.Forms.Padding(4);
            generalGrid.Name = "dgv4";
            dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle11.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            dataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            generalGrid.RowHeadersDefaultCellStyle = dataGridViewCellStyle11;
            generalGrid.RowHeadersWidth = 40;
            generalGrid.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black;
            generalGrid.RowTemplate.Height = 30;
            generalGrid.Size = new System.Drawing.Size(953, 429);
            generalGrid.TabIndex = 64;
            // 
            // label_tjbw
            // 
            label_tjbw.AutoSize = true;
            label_tjbw.Font = new System.Drawing.Font("黑体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_tjbw.Location = new System.Drawing.Point(196, 2);
            label_tjbw.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_tjbw.Name = "label_tjbw";
            label_tjbw.Size = new System.Drawing.Size(53, 18);
            label_tjbw.TabIndex = 63;
            label_tjbw.Text = "计规格:";
            // 
            // 竖向合计
            // 
            竖向合计.BackgroundImage = (System.Drawing.Image)resources.GetObject("竖向合计.BackgroundImage");
            竖向合计.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            竖向合计.ForeColor = System.Drawing.Color.Blue;
            竖向合计.Location = new System.Drawing.Point(69, 5);
            竖向合计.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            竖向合计.Name = "竖向合计";
            竖向合计.Size = new System.Drawing.Size(100, 35);
            竖向合计.TabIndex = 62;
            竖向合计.Text = "竖向合计";
            竖向合计.UseVisualStyleBackColor = true;
            竖向合计.Click += 竖向合计_Click;
            // 
            // label_tjzl
            // 
            label_tjzl.AutoSize = true;
            label_tjzl.Font = new System.Drawing.Font("黑体", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_tjzl.Location = new System.Drawing.Point(196, 25);
            label_tjzl.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_tjzl.Name = "label_tjzl";
            label_tjzl.Size = new System.Drawing.Size(53, 18);
            label_tjzl.TabIndex = 3;
            label_tjzl.Text = "计总量:";
            // 
            // tabControl2
            // 
            tabControl2.Alignment = System.Windows.Forms.TabAlignment.Bottom;
            tabControl2.Controls.Add(表单管理);
            tabControl2.Controls.Add(构件索引);
            tabControl2.Controls.Add(简图库);
            tabControl2.Dock = System.Windows.Forms.DockStyle.Fill;
            tabControl2.Location = new System.Drawing.Point(0, 0);
            tabControl2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            tabControl2.Name = "tabControl2";
            tabControl2.SelectedIndex = 0;
            tabControl2.Size = new System.Drawing.Size(274, 519);
            tabControl2.TabIndex = 0;
            tabControl2.SelectedIndexChanged += tabControl2_SelectedIndexChanged;
            // 
            // 表单管理
            // 
            表单管理.Controls.Add(新增料表);
            表单管理.Controls.Add(新增区段);
            表单管理.Controls.Add(新增楼层);
            表单管理.Controls.Add(新增栋号);
            表单管理.Controls.Add(FileTree);
            表单管理.Controls.Add(label_wjcd);
            表单管理.Controls.Add(label_wjcc1);
            表单管理.Location = new System.Drawing.Point(4, 4);
            表单管理.Margin = new System.Windows.Forms.Padding(4);
            表单管理.Name = "表单管理";
            表单管理.Size = new System.Drawing.Size(266, 490);
            表单管理.TabIndex = 0;
            表单管理.Text = "表单管理";
            表单管理.UseVisualStyleBackColor = true;
            // 
            // 新增料表
            // 
            新增料表.AutoSize = true;
            新增料表.BackColor = System.Drawing.Color.Transparent;
            新增料表.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            新增料表.ForeColor = System.Drawing.Color.Blue;
            新增料表.Location = new System.Drawing.Point(227, 22);
            新增料表.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            新增料表.Name = "新增料表";
            新增料表.Size = new System.Drawing.Size(45, 15);
            新增料表.TabIndex = 72;
            新增料表.Text = "新增料表";
            新增料表.Click += 新增栋号_Click;
            // 
            // 新增区段
            // 
            新增区段.AutoSize = true;
            新增区段.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            新增区段.ForeColor = System.Drawing.Color.Blue;
            新增区段.Location = new System.Drawing.Point(179, 22);
            新增区段.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            新增区段.Name = "新增区段";
            新增区段.Size = new System.Drawing.Size(45, 15);
            新增区段.TabIndex = 71;
            新增区段.Text = "新增区段";
            新增区段.Click += 新增栋号_Click;
            // 
            // 新增楼层
            // 
            新增楼层.AutoSize = true;
            新增楼层.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            新增楼层.ForeColor = System.Drawing.Color.Blue;
            新增楼层.Location = new System.Drawing.Point(132, 22);
            新增楼层.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            新增楼层.Name = "新增楼层";
            新增楼层.Size = new System.Drawing.Size(45, 15);
            新增楼层.TabIndex = 70;
            新增楼层.Text = "新增楼层";
            新增楼层.Click += 新增栋号_Click;
            // 
            // 新增栋号
            // 
            新增栋号.AutoSize = true;
            新增栋号.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            新增栋号.ForeColor = System.Drawing.Color.Blue;
            新增栋号.Location = new System.Drawing.Point(84, 22);
            新增栋号.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            新增栋号.Name = "新增栋号";
            新增栋号.Size = new System.Drawing.Size(45, 15);
            新增栋号.TabIndex = 69;
            新增栋号.Text = "新增栋号";
            新增栋号.Click += 新增栋号_Click;
            // 
            // FileTree
            // 
            FileTree.AllowDrop = true;
            FileTree.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            FileTree.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawAll;
            FileTree.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            FileTree.HideSelection = false;
            FileTree.ItemHeight = 22;
            FileTree.LabelEdit = true;
            FileTree.Location = new System.Drawing.Point(4, 51);
            FileTree.Margin = new System.Windows.Forms.Padding(4);
            FileTree.Name = "tv1";
            FileTree.Size = new System.Drawing.Size(254, 427);
            FileTree.TabIndex = 64;
            // 
            // label_wjcd
            // 
            label_wjcd.AutoSize = true;
            label_wjcd.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_wjcd.ForeColor = System.Drawing.Color.Blue;
            label_wjcd.Location = new System.Drawing.Point(11, 10);
            label_wjcd.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_wjcd.Name = "label_wjcd";
            label_wjcd.Size = new System.Drawing.Size(71, 18);
            label_wjcd.TabIndex = 63;
            label_wjcd.Text = "单位/楼号";
            // 
            // label_wjcc1
            // 
            label_wjcc1.AutoSize = true;
            label_wjcc1.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            label_wjcc1.ForeColor = System.Drawing.Color.Blue;
            label_wjcc1.Location = new System.Drawing.Point(84, 2);
            label_wjcc1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label_wjcc1.Name = "label_wjcc1";
            label_wjcc1.Size = new System.Drawing.Size(127, 15);
            label_wjcc1.TabIndex = 62;
            label_wjcc1.Text = "工程文件存储目录";
            // 
            // 构件索引
            // 
            构件索引.Controls.Add(打印索引);
            构件索引.Controls.Add(treeView2);
            构件索引.Location = new System.Drawing.Point(4, 4);
            构件索引.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            构件索引.Name = "构件索引";
            构件索引.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            构件索引.Size = new System.Drawing.Size(266, 490);
            构件索引.TabIndex = 1;
            构件索引.Text = "构件索引";
            构件索引.UseVisualStyleBackColor = true;
            // 
            // 打印索引
            // 
            打印索引.Location = new System.Drawing.Point(23, 6);
            打印索引.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            打印索引.Name = "打印索引";
            打印索引.Size = new System.Drawing.Size(120, 32);
            打印索引.TabIndex = 2;
            打印索引.Text = "打印索引目录";
            打印索引.UseVisualStyleBackColor = true;
            打印索引.Click += 打印索引_Click;
            // 
            // treeView2
            // 
            treeView2.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            treeView2.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            treeView2.ItemHeight = 22;
            treeView2.Location = new System.Drawing.Point(4, 51);
            treeView2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            treeView2.Name = "treeView2";
            treeView2.Size = new System.Drawing.Size(258, 428);
            treeView2.TabIndex = 1;
            // 
            // 简图库
            // 
            简图库.Controls.Add(diagramGrid);
            简图库.Controls.Add(保存常用简图);
            简图库.Controls.Add(comboBox_jtqx);
            简图库.Controls.Add(comboBox_jtfl);
            简图库.Location = new System.Drawing.Point(4, 4);
            简图库.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            简图库.Name = "简图库";
            简图库.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            简图库.Size = new System.Drawing.Size(266, 490);
            简图库.TabIndex = 2;
            简图库.Text = "简图库";
            简图库.UseVisualStyleBackColor = true;
            // 
            // diagramGrid
            // 
            diagramGrid.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            diagramGrid.BackgroundColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle12.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            dataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            diagramGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle12;
            diagramGrid.ColumnHeadersHeight = 30;
            diagramGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] { bianhao, gangjinjiantu, jixieshuju, xiugai });
            diagramGrid.Location = new System.Drawing.Point(4, 51);
            diagramGrid.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            diagramGrid.Name = "dgv5";
            diagramGrid.RowTemplate.Height = 36;
            diagramGrid.Size = new System.Drawing.Size(255, 429);
            diagramGrid.TabIndex = 19;
            // 
            // bianhao
            // 
            dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            bianhao.DefaultCellStyle = dataGridViewCellStyle13;
            bianhao.HeaderText = "编号";
            bianhao.Name = "bianhao";
            bianhao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            bianhao.Width = 45;
            // 
            // gangjinjiantu
            // 
            dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            gangjinjiantu.DefaultCellStyle = dataGridViewCellStyle14;
            gangjinjiantu.HeaderText = "钢筋简图";
            gangjinjiantu.Name = "gangjinjiantu";
            gangjinjiantu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            gangjinjiantu.Width = 144;
            // 
            // jixieshuju
            // 
            dataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            jixieshuju.DefaultCellStyle = dataGridViewCellStyle15;
            jixieshuju.HeaderText = "机械数据";
            jixieshuju.Name = "jixieshuju";
            jixieshuju.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            jixieshuju.Visible = false;
            jixieshuju.Width = 270;
            // 
            // xiugai
            // 
            dataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            xiugai.DefaultCellStyle = dataGridViewCellStyle16;
            xiugai.HeaderText = "修改";
            xiugai.Name = "xiugai";
            xiugai.Visible = false;
            xiugai.Width = 50;
            // 
            // 保存常用简图
            // 
            保存常用简图.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            保存常用简图.ForeColor = System.Drawing.Color.Blue;
            保存常用简图.Location = new System.Drawing.Point(228, 12);
            保存常用简图.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            保存常用简图.Name = "保存常用简图";
            保存常用简图.Size = new System.Drawing.Size(67, 28);
            保存常用简图.TabIndex = 18;
            保存常用简图.Text = "保存";
            保存常用简图.UseVisualStyleBackColor = true;
            保存常用简图.Click += 保存常用简图_Click;
            // 
            // comboBox_jtqx
            // 
            comboBox_jtqx.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            comboBox_jtqx.FormattingEnabled = true;
            comboBox_jtqx.Items.AddRange(new object[] { "<全部图形>", "主筋简图", "箍筋简图", "钢筋排列", "构件简图", "钢筋局部简图" });
            comboBox_jtqx.Location = new System.Drawing.Point(127, 12);
            comboBox_jtqx.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            comboBox_jtqx.Name = "comboBox_jtqx";
            comboBox_jtqx.Size = new System.Drawing.Size(92, 23);
            comboBox_jtqx.TabIndex = 17;
            comboBox_jtqx.SelectedIndexChanged += comboBox_jtqx_SelectedIndexChanged;
            // 
            // comboBox_jtfl
            // 
            comboBox_jtfl.Font = new System.Drawing.Font("仿宋", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            comboBox_jtfl.FormattingEnabled = true;
            comboBox_jtfl.Items.AddRange(new object[] { "梁构件简图", "柱构件简图", "剪力墙简图", "人防墙简图", "大放脚墙简图", "板构件简图", "基础梁简图", "桩加腋简图", "电梯井简图", "承台简图", "楼梯简图" });
            comboBox_jtfl.Location = new System.Drawing.Point(25, 12);
            comboBox_jtfl.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            comboBox_jtfl.Name = "comboBox_jtfl";
            comboBox_jtfl.Size = new System.Drawing.Size(92, 26);
            comboBox_jtfl.TabIndex = 16;
            comboBox_jtfl.SelectedIndexChanged += comboBox_jtfl_SelectedIndexChanged;
            // 
            // splitContainer1
            // 
            splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            splitContainer1.Location = new System.Drawing.Point(91, 28);
            splitContainer1.Margin = new System.Windows.Forms.Padding(4);
            splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            splitContainer1.Panel1.Controls.Add(tabControl2);
            // 
            // splitContainer1.Panel2
            // 
            splitContainer1.Panel2.Controls.Add(tabControl1);
            splitContainer1.Size = new System.Drawing.Size(1247, 519);
            splitContainer1.SplitterDistance = 274;
            splitContainer1.TabIndex = 44;
            // 
            // toolStrip1
            // 
            toolStrip1.Dock = System.Windows.Forms.DockStyle.Left;
            toolStrip1.ImageScalingSize = new System.Drawing.Size(32, 32);
            toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { 楼梯页面, 承台页面, 基坑页面, 小工具页面, 土木计算页面, 备忘记录, E筋网, 墙 });
            toolStrip1.Location = new System.Drawing.Point(0, 28);
            toolStrip1.Name = "toolStrip1";
            toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional;
            toolStrip1.Size = new System.Drawing.Size(91, 519);
            toolStrip1.TabIndex = 1;
            // 
            // 楼梯页面
            // 
            楼梯页面.AutoSize = false;
            楼梯页面.BackColor = System.Drawing.SystemColors.Control;
            楼梯页面.BackgroundImage = (System.Drawing.Image)resources.GetObject("楼梯页面.BackgroundImage");
            楼梯页面.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            楼梯页面.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            楼梯页面.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            楼梯页面.Image = (System.Drawing.Image)resources.GetObject("楼梯页面.Image");
            楼梯页面.ImageTransparentColor = System.Drawing.Color.Magenta;
            楼梯页面.Name = "楼梯页面";
            楼梯页面.Size = new System.Drawing.Size(90, 30);
            楼梯页面.Text = "楼梯";
            楼梯页面.Click += 楼梯ToolStripMenuItem_Click;
            // 
            // 承台页面
            // 
            承台页面.AutoSize = false;
            承台页面.BackColor = System.Drawing.SystemColors.Control;
            承台页面.BackgroundImage = (System.Drawing.Image)resources.GetObject("承台页面.BackgroundImage");
            承台页面.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            承台页面.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            承台页面.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            承台页面.Image = (System.Drawing.Image)resources.GetObject("承台页面.Image");
            承台页面.ImageTransparentColor = System.Drawing.Color.Magenta;
            承台页面.Name = "承台页面";
            承台页面.Size = new System.Drawing.Size(90, 30);
            承台页面.Text = "承台";
            承台页面.Click += 承台ToolStripMenuItem1_Click;
            // 
            // 基坑页面
            // 
            基坑页面.AutoSize = false;
            基坑页面.BackColor = System.Drawing.SystemColors.Control;
            基坑页面.BackgroundImage = (System.Drawing.Image)resources.GetObject("基坑页面.BackgroundImage");
            基坑页面.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            基坑页面.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            基坑页面.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            基坑页面.Image = (System.Drawing.Image)resources.GetObject("基坑页面.Image");
            基坑页面.ImageTransparentColor = System.Drawing.Color.Magenta;
            基坑页面.Name = "基坑页面";
            基坑页面.Size = new System.Drawing.Size(90, 30);
            基坑页面.Text = "基坑";
            基坑页面.Click += 基坑ToolStripMenuItem1_Click;
            // 
            // 小工具页面
            // 
            小工具页面.AutoSize = false;
            小工具页面.BackColor = System.Drawing.SystemColors.Control;
            小工具页面.BackgroundImage = (System.Drawing.Image)resources.GetObject("小工具页面.BackgroundImage");
            小工具页面.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            小工具页面.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            小工具页面.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { 图层管理ToolStripMenuItem, 递增编号ToolStripMenuItem, 柱编号ToolStripMenuItem, 梁编号ToolStripMenuItem, 梁标注分层ToolStripMenuItem, 删除重叠文字ToolStripMenuItem1, 替换钢筋符号ToolStripMenuItem1, 数量统计ToolStripMenuItem, 其他工具ToolStripMenuItem });
            小工具页面.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            小工具页面.Image = (System.Drawing.Image)resources.GetObject("小工具页面.Image");
            小工具页面.ImageTransparentColor = System.Drawing.Color.Magenta;
            小工具页面.Name = "小工具页面";
            小工具页面.Size = new System.Drawing.Size(90, 30);
            小工具页面.Text = "小工具";
            // 
            // 图层管理ToolStripMenuItem
            // 
            图层管理ToolStripMenuItem.Name = "图层管理ToolStripMenuItem";
            图层管理ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            图层管理ToolStripMenuItem.Text = "图层管理1.0";
            图层管理ToolStripMenuItem.Click += 图层管理ToolStripMenuItem_Click;
            // 
            // 递增编号ToolStripMenuItem
            // 
            递增编号ToolStripMenuItem.Name = "递增编号ToolStripMenuItem";
            递增编号ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            递增编号ToolStripMenuItem.Text = "递增编号1.0";
            递增编号ToolStripMenuItem.Click += 递增编号ToolStripMenuItem_Click;
            // 
            // 柱编号ToolStripMenuItem
            // 
            柱编号ToolStripMenuItem.Name = "柱编号ToolStripMenuItem";
            柱编号ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            柱编号ToolStripMenuItem.Text = "柱编号1.0";
            柱编号ToolStripMenuItem.Click += 柱编号ToolStripMenuItem_Click;
            // 
            // 梁编号ToolStripMenuItem
            // 
            梁编号ToolStripMenuItem.Name = "梁编号ToolStripMenuItem";
            梁编号ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            梁编号ToolStripMenuItem.Text = "梁名称标注1.0";
            梁编号ToolStripMenuItem.Click += 梁编号ToolStripMenuItem_Click;
            // 
            // 梁标注分层ToolStripMenuItem
            // 
            梁标注分层ToolStripMenuItem.Name = "梁标注分层ToolStripMenuItem";
            梁标注分层ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            梁标注分层ToolStripMenuItem.Text = "梁标注分层1.0";
            梁标注分层ToolStripMenuItem.Click += 梁标注分层ToolStripMenuItem_Click;
            // 
            // 删除重叠文字ToolStripMenuItem1
            // 
            删除重叠文字ToolStripMenuItem1.Name = "删除重叠文字ToolStripMenuItem1";
            删除重叠文字ToolStripMenuItem1.Size = new System.Drawing.Size(184, 22);
            删除重叠文字ToolStripMenuItem1.Text = "删除重叠文字";
            删除重叠文字ToolStripMenuItem1.Click += 删除重叠文字ToolStripMenuItem_Click;
            // 
            // 替换钢筋符号ToolStripMenuItem1
            // 
            替换钢筋符号ToolStripMenuItem1.Name = "替换钢筋符号ToolStripMenuItem1";
            替换钢筋符号ToolStripMenuItem1.Size = new System.Drawing.Size(184, 22);
            替换钢筋符号ToolStripMenuItem1.Text = "替换钢筋符号";
            替换钢筋符号ToolStripMenuItem1.Click += 替换钢筋符号ToolStripMenuItem_Click;
            // 
            // 数量统计ToolStripMenuItem
            // 
            数量统计ToolStripMenuItem.Name = "数量统计ToolStripMenuItem";
            数量统计ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            数量统计ToolStripMenuItem.Text = "数量统计1.0";
            数量统计ToolStripMenuItem.Click += 数量统计ToolStripMenuItem_Click;
            // 
            // 其他工具ToolStripMenuItem
            // 
            其他工具ToolStripMenuItem.Name = "其他工具ToolStripMenuItem";
            其他工具ToolStripMenuItem.Size = new System.Drawing.Size(184, 22);
            其他工具ToolStripMenuItem.Text = "其他工具1.0";
            其他工具ToolStripMenuItem.Click += 其他工具ToolStripMenuItem_Click;
            // 
            // 土木计算页面
            // 
            土木计算页面.AutoSize = false;
            土木计算页面.BackColor = System.Drawing.SystemColors.Control;
            土木计算页面.BackgroundImage = (System.Drawing.Image)resources.GetObject("土木计算页面.BackgroundImage");
            土木计算页面.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            土木计算页面.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            土木计算页面.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            土木计算页面.Image = (System.Drawing.Image)resources.GetObject("土木计算页面.Image");
            土木计算页面.ImageTransparentColor = System.Drawing.Color.Magenta;
            土木计算页面.Name = "土木计算页面";
            土木计算页面.Size = new System.Drawing.Size(90, 30);
            土木计算页面.Text = "土木算量";
            土木计算页面.Click += 土木计算ToolStripMenuItem_Click;
            // 
            // 备忘记录
            // 
            备忘记录.AutoSize = false;
            备忘记录.BackColor = System.Drawing.SystemColors.Control;
            备忘记录.BackgroundImage = (System.Drawing.Image)resources.GetObject("备忘记录.BackgroundImage");
            备忘记录.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            备忘记录.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            备忘记录.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            备忘记录.Image = (System.Drawing.Image)resources.GetObject("备忘记录.Image");
            备忘记录.ImageTransparentColor = System.Drawing.Color.Magenta;
            备忘记录.Name = "备忘记录";
            备忘记录.Size = new System.Drawing.Size(90, 30);
            备忘记录.Text = "备忘";
            备忘记录.Click += 备忘记录ToolStripMenuItem_Click;
            // 
            // E筋网
            // 
            E筋网.AutoSize = false;
            E筋网.BackColor = System.Drawing.SystemColors.Control;
            E筋网.BackgroundImage = (System.Drawing.Image)resources.GetObject("E筋网.BackgroundImage");
            E筋网.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            E筋网.Font = new System.Drawing.Font("仿宋", 10.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            E筋网.Image = (System.Drawing.Image)resources.GetObject("E筋网.Image");
            E筋网.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            E筋网.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            E筋网.ImageTransparentColor = System.Drawing.Color.Magenta;
            E筋网.Name = "E筋网";
            E筋网.Size = new System.Drawing.Size(90, 30);
            E筋网.Text = "翻样";
            E筋网.ToolTipText = "E筋网";
            E筋网.Click += E筋网_Click;
            // 
            // 墙
            // 
            墙.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None;
            墙.Image = (System.Drawing.Image)resources.GetObject("墙.Image");
            墙.ImageTransparentColor = System.Drawing.Color.Magenta;
            墙.Name = "墙";
            墙.Size = new System.Drawing.Size(88, 4);
            墙.Text = "墙";
            // 
            // toolStrip2
            // 
            toolStrip2.Dock = System.Windows.Forms.DockStyle.Right;
            toolStrip2.ImageScalingSize = new System.Drawing.Size(80, 32);
            toolStrip2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { 料表设置, 钢筋图形, 简单计算, 常用文字, 汇总料表, 生成料牌, 导出机械加工数据, 导出Excel, 打印 });
            toolStrip2.Location = new System.Drawing.Point(1338, 28);
            toolStrip2.Name = "toolStrip2";
            toolStrip2.Size = new System.Drawing.Size(112, 519);
            toolStrip2.TabIndex = 2;
            // 
            // 料表设置
            // 
            料表设置.Image = (System.Drawing.Image)resources.GetObject("料表设置.Image");
            料表设置.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            料表设置.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            料表设置.ImageTransparentColor = System.Drawing.Color.Magenta;
            料表设置.Name = "料表设置";
            料表设置.Size = new System.Drawing.Size(109, 40);
            料表设置.Text = "料表设置";
            料表设置.Click += 料表设置_Click;
            // 
            // 钢筋图形
            // 
            钢筋图形.Image = (System.Drawing.Image)resources.GetObject("钢筋图形.Image");
            钢筋图形.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            钢筋图形.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            钢筋图形.ImageTransparentColor = System.Drawing.Color.Magenta;
            钢筋图形.Name = "钢筋图形";
            钢筋图形.Size = new System.Drawing.Size(109, 40);
            钢筋图形.Text = "翻样图";
            钢筋图形.ToolTipText = "钢筋翻样图";
            钢筋图形.Click += 钢筋图形_Click;
            // 
            // 简单计算
            // 
            简单计算.Image = (System.Drawing.Image)resources.GetObject("简单计算.Image");
            简单计算.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            简单计算.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            简单计算.ImageTransparentColor = System.Drawing.Color.Magenta;
            简单计算.Name = "简单计算";
            简单计算.Size = new System.Drawing.Size(109, 40);
            简单计算.Text = "简单计算";
            简单计算.Click += 简单计算_Click;
            // 
            // 常用文字
            // 
            常用文字.Image = (System.Drawing.Image)resources.GetObject("常用文字.Image");
            常用文字.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            常用文字.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            常用文字.ImageTransparentColor = System.Drawing.Color.Magenta;
            常用文字.Name = "常用文字";
            常用文字.Size = new System.Drawing.Size(109, 40);
            常用文字.Text = "常用文字";
            常用文字.Click += 常用文字_Click;
            // 
            // 汇总料表
            // 
            汇总料表.Image = (System.Drawing.Image)resources.GetObject("汇总料表.Image");
            汇总料表.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            汇总料表.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            汇总料表.ImageTransparentColor = System.Drawing.Color.Magenta;
            汇总料表.Name = "汇总料表";
            汇总料表.Size = new System.Drawing.Size(109, 40);
            汇总料表.Text = "汇总料表";
            汇总料表.Click += 汇总料表_Click;
            // 
            // 生成料牌
            // 
            生成料牌.Image = (System.Drawing.Image)resources.GetObject("生成料牌.Image");
            生成料牌.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            生成料牌.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            生成料牌.ImageTransparentColor = System.Drawing.Color.Magenta;
            生成料牌.Name = "生成料牌";
            生成料牌.Size = new System.Drawing.Size(109, 42);
            生成料牌.Text = "生成料牌";
            生成料牌.Click += 生成料牌_Click;
            // 
            // 导出机械加工数据
            // 
            导出机械加工数据.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            导出机械加工数据.Image = (System.Drawing.Image)resources.GetObject("导出机械加工数据.Image");
            导出机械加工数据.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            导出机械加工数据.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            导出机械加工数据.ImageTransparentColor = System.Drawing.Color.Magenta;
            导出机械加工数据.Name = "导出机械加工数据";
            导出机械加工数据.Size = new System.Drawing.Size(109, 41);
            导出机械加工数据.Text = "机械加工数据";
            导出机械加工数据.Visible = false;
            导出机械加工数据.Click += 导出机械加工数据_Click;
            // 
            // 导出Excel
            // 
            导出Excel.Font = new System.Drawing.Font("黑体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            导出Excel.Image = (System.Drawing.Image)resources.GetObject("导出Excel.Image");
            导出Excel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            导出Excel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            导出Excel.ImageTransparentColor = System.Drawing.Color.Magenta;
            导出Excel.Name = "导出Excel";
            导出Excel.Size = new System.Drawing.Size(109, 36);
            导出Excel.Text = "导出Excel";
            导出Excel.Click += 导出Excel_Click;
            // 
            // 打印
            // 
            打印.Image = (System.Drawing.Image)resources.GetObject("打印.Image");
            打印.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            打印.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            打印.ImageTransparentColor = System.Drawing.Color.Magenta;
            打印.Name = "打印";
            打印.Size = new System.Drawing.Size(109, 40);
            打印.Text = "打印";
            打印.Click += 打印_Click;
            // 
            // statusStrip1
            // 
            statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { toolStripStatusLabel1, toolStripProgressBar1 });
            statusStrip1.Location = new System.Drawing.Point(0, 547);
            statusStrip1.Name = "statusStrip1";
            statusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 19, 0);
            statusStrip1.Size = new System.Drawing.Size(1450, 28);
            statusStrip1.TabIndex = 47;
            statusStrip1.Text = "statusStrip1";
            // 
            // toolStripStatusLabel1
            // 
            toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            toolStripStatusLabel1.Size = new System.Drawing.Size(157, 23);
            toolStripStatusLabel1.Text = "E筋网翻样软件系统版本";
            // 
            // toolStripProgressBar1
            // 
            toolStripProgressBar1.Name = "toolStripProgressBar1";
            toolStripProgressBar1.Size = new System.Drawing.Size(400, 22);
            // 
            // timer1
            // 
            timer1.Enabled = true;
            timer1.Interval = 1800000;
            timer1.Tick += timer1_Tick;
            // 
            // timer2
            // 
            timer2.Enabled = true;
            timer2.Interval = 3600000;
            timer2.Tick += timer2_Tick;
            // 
            // MainForm
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 15F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(1450, 575);
            Controls.Add(splitContainer1);
            Controls.Add(toolStrip2);
            Controls.Add(toolStrip1);
            Controls.Add(menuStrip1);
            Controls.Add(statusStrip1);
            HelpButton = true;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MainMenuStrip = menuStrip1;
            Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            Name = "MainForm";
            Text = "E筋网钢筋翻样软件Base";
            FormClosing += MainForm_FormClosing;
            Load += MainForm_Load;
            KeyDown += MainForm_KeyDown;
            KeyPress += MainForm_KeyPress;
            menuStrip1.ResumeLayout(false);
            menuStrip1.PerformLayout();
            tabControl1.ResumeLayout(false);
            明细表.ResumeLayout(false);
            明细表.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)DetailGrid).EndInit();
            汇总表.ResumeLayout(false);
            汇总表.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)detailGridTwo).EndInit();
            封面.ResumeLayout(false);
            封面.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)pictureBox2).EndInit();
            ((System.ComponentModel.ISupportInitialize)pictureBox1).EndInit();
            ((System.ComponentModel.ISupportInitialize)dataGridView3).EndInit();
            统计表.ResumeLayout(false);
            统计表.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)generalGrid).EndInit();
            tabControl2.ResumeLayout(false);
            表单管理.ResumeLayout(false);
            表单管理.PerformLayout();
            构件索引.ResumeLayout(false);
            简图库.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)diagramGrid).EndInit();
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)splitContainer1).EndInit();
            splitContainer1.ResumeLayout(false);
            toolStrip1.ResumeLayout(false);
            toolStrip1.PerformLayout();
            toolStrip2.ResumeLayout(false);
            toolStrip2.PerformLayout();
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();

        }

        #endregion
    }
}
