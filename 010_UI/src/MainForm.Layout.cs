/*
 * Builds the main window in code: menus and twin toolbar dropdown items sharing handlers, tabbed
 * grids and trees, timers, and events.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace UI
{
    public partial class MainForm
    {
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(MainForm));
            Font fs = new Font("仿宋", 10.5F);
            Font fc = new Font("仿宋", 14.25F);
            ToolStripMenuItem MenuItem(string t, EventHandler h) => new ToolStripMenuItem(t, null, h);
            // 菜单项与工具栏下拉里的同名项（twin）共用一个处理方法
            void MenuItemAndTwin(out ToolStripMenuItem a, out ToolStripMenuItem b, string t, EventHandler h)
            {
                a = MenuItem(t, h);
                b = MenuItem(t, h);
            }

            // 文件、设置
            打印ToolStripMenuItem = MenuItem("打印", 打印ToolStripMenuItem_Click);
            文件FToolStripMenuItem = new ToolStripMenuItem("文件(&F)", null, 打印ToolStripMenuItem);
            系统设置ToolStripMenuItem = MenuItem("系统设置", 系统设置ToolStripMenuItem_Click);
            设置SToolStripMenuItem = new ToolStripMenuItem("设置(&S)", null, 系统设置ToolStripMenuItem);
            // 构件
            梁ToolStripMenuItem = MenuItem("梁", 梁ToolStripMenuItem_Click);
            MenuItemAndTwin(out 数据表ToolStripMenuItem, out 数据表ToolStripMenuItem1, "数据表", 数据表ToolStripMenuItem1_Click);
            MenuItemAndTwin(out 平面图ToolStripMenuItem, out 平面图ToolStripMenuItem1, "平面图", 平面图ToolStripMenuItem_Click);
            柱ToolStripMenuItem = new ToolStripMenuItem("柱", null, 数据表ToolStripMenuItem, 平面图ToolStripMenuItem);
            墙ToolStripMenuItem = MenuItem("墙", 墙ToolStripMenuItem_Click);
            连梁ToolStripMenuItem = MenuItem("连梁", 连梁ToolStripMenuItem_Click);
            楼梯ToolStripMenuItem = MenuItem("楼梯", 楼梯ToolStripMenuItem_Click);
            MenuItemAndTwin(out 楼层板ToolStripMenuItem, out 楼层板ToolStripMenuItem1, "楼层板", 楼层板ToolStripMenuItem_Click);
            MenuItemAndTwin(out 分段通长筋ToolStripMenuItem, out 分段通长筋ToolStripMenuItem1, "分段通长筋", 分段通长筋ToolStripMenuItem_Click);
            板ToolStripMenuItem = new ToolStripMenuItem("板", null, 楼层板ToolStripMenuItem, 分段通长筋ToolStripMenuItem);
            MenuItemAndTwin(out 筏板ToolStripMenuItem, out 筏板ToolStripMenuItem1, "筏板", 筏板ToolStripMenuItem1_Click);
            MenuItemAndTwin(out 承台ToolStripMenuItem, out 承台ToolStripMenuItem1, "承台", 承台ToolStripMenuItem1_Click);
            MenuItemAndTwin(out 基坑ToolStripMenuItem, out 基坑ToolStripMenuItem1, "基坑", 基坑ToolStripMenuItem1_Click);
            基础ToolStripMenuItem = new ToolStripMenuItem("基础", null, 筏板ToolStripMenuItem, 承台ToolStripMenuItem, 基坑ToolStripMenuItem);
            斜屋面梁ToolStripMenuItem = MenuItem("斜屋面梁", 斜屋面梁ToolStripMenuItem_Click);
            土木计算ToolStripMenuItem = MenuItem("土木计算", 土木计算ToolStripMenuItem_Click);
            构件GToolStripMenuItem = new ToolStripMenuItem("构件(&G)", null, 梁ToolStripMenuItem, 柱ToolStripMenuItem, 墙ToolStripMenuItem, 连梁ToolStripMenuItem, 楼梯ToolStripMenuItem, 板ToolStripMenuItem, 基础ToolStripMenuItem, 斜屋面梁ToolStripMenuItem, 土木计算ToolStripMenuItem);
            // 小工具
            通长筋接头分解ToolStripMenuItem = MenuItem("通长筋接头分解", 通长筋接头分解ToolStripMenuItem_Click);
            删除0根数行ToolStripMenuItem = MenuItem("删除0根数行", 删除0根数行ToolStripMenuItem_Click);
            计算构件重量ToolStripMenuItem = MenuItem("计算构件重量", 计算构件重量ToolStripMenuItem_Click);
            清除构件重量ToolStripMenuItem = MenuItem("清除构件重量", 清除构件重量ToolStripMenuItem_Click);
            调整料表行高ToolStripMenuItem = MenuItem("调整料表行高", 调整料表行高ToolStripMenuItem_Click);
            计算器ToolStripMenuItem = MenuItem("计算器", 计算器ToolStripMenuItem_Click);
            小工具ToolStripMenuItem = new ToolStripMenuItem("小工具", null, 通长筋接头分解ToolStripMenuItem, 删除0根数行ToolStripMenuItem, 计算构件重量ToolStripMenuItem, 清除构件重量ToolStripMenuItem, 调整料表行高ToolStripMenuItem, 计算器ToolStripMenuItem);
            // CAD 工具：菜单一份，工具栏“小工具”下拉一份（前七对按 011 的分法）
            MenuItemAndTwin(out 图层管理ToolStripMenuItem1, out 图层管理ToolStripMenuItem, "图层管理", 图层管理ToolStripMenuItem_Click);
            MenuItemAndTwin(out 递增编号ToolStripMenuItem1, out 递增编号ToolStripMenuItem, "递增编号", 递增编号ToolStripMenuItem_Click);
            MenuItemAndTwin(out 柱编号ToolStripMenuItem1, out 柱编号ToolStripMenuItem, "柱编号", 柱编号ToolStripMenuItem_Click);
            MenuItemAndTwin(out 梁编号ToolStripMenuItem1, out 梁编号ToolStripMenuItem, "梁编号", 梁编号ToolStripMenuItem_Click);
            MenuItemAndTwin(out 梁标注分层ToolStripMenuItem1, out 梁标注分层ToolStripMenuItem, "梁标注分层", 梁标注分层ToolStripMenuItem_Click);
            MenuItemAndTwin(out 删除重叠文字ToolStripMenuItem, out 删除重叠文字ToolStripMenuItem1, "删除重叠文字", 删除重叠文字ToolStripMenuItem_Click);
            MenuItemAndTwin(out 替换钢筋符号ToolStripMenuItem, out 替换钢筋符号ToolStripMenuItem1, "替换钢筋符号", 替换钢筋符号ToolStripMenuItem_Click);
            MenuItemAndTwin(out 柱筋根数核对ToolStripMenuItem, out 柱筋根数核对ToolStripMenuItem1, "柱筋根数核对", 柱筋根数核对ToolStripMenuItem_Click);
            MenuItemAndTwin(out 梁支座布筋ToolStripMenuItem, out 梁支座布筋ToolStripMenuItem1, "梁支座布筋", 梁支座布筋ToolStripMenuItem_Click);
            MenuItemAndTwin(out 拾取表数据ToolStripMenuItem, out 拾取表数据ToolStripMenuItem1, "拾取表数据", 拾取表数据ToolStripMenuItem_Click);
            MenuItemAndTwin(out 拾取数据ToolStripMenuItem, out 拾取数据ToolStripMenuItem1, "拾取数据", 拾取数据ToolStripMenuItem_Click);
            MenuItemAndTwin(out 配筋标注合并ToolStripMenuItem, out 配筋标注合并ToolStripMenuItem1, "配筋标注合并", 配筋标注合并ToolStripMenuItem_Click);
            条码标识牌ToolStripMenuItem = MenuItem("条码标识牌", 条码标识牌ToolStripMenuItem_Click);
            CAD工具TToolStripMenuItem = new ToolStripMenuItem("CAD工具(&T)", null, 图层管理ToolStripMenuItem1, 递增编号ToolStripMenuItem1, 柱编号ToolStripMenuItem1, 梁编号ToolStripMenuItem1, 梁标注分层ToolStripMenuItem1, 删除重叠文字ToolStripMenuItem, 替换钢筋符号ToolStripMenuItem, 柱筋根数核对ToolStripMenuItem, 梁支座布筋ToolStripMenuItem, 拾取表数据ToolStripMenuItem, 拾取数据ToolStripMenuItem, 配筋标注合并ToolStripMenuItem, 条码标识牌ToolStripMenuItem);
            // 帮助
            使用帮助ToolStripMenuItem = MenuItem("使用帮助", 使用帮助ToolStripMenuItem_Click);
            e筋论坛ToolStripMenuItem = MenuItem("论坛", e筋论坛ToolStripMenuItem_Click);
            关于EJINToolStripMenuItem = MenuItem("关于", 关于EJINToolStripMenuItem_Click);
            备忘记录ToolStripMenuItem = MenuItem("备忘记录", 备忘记录ToolStripMenuItem_Click);
            帮助HToolStripMenuItem = new ToolStripMenuItem("帮助(&H)", null, 使用帮助ToolStripMenuItem, e筋论坛ToolStripMenuItem, 关于EJINToolStripMenuItem, 备忘记录ToolStripMenuItem);
            menuStrip1 = new MenuStrip();
            menuStrip1.Items.AddRange(new ToolStripItem[] { 文件FToolStripMenuItem, 设置SToolStripMenuItem, 构件GToolStripMenuItem, 小工具ToolStripMenuItem, CAD工具TToolStripMenuItem, 帮助HToolStripMenuItem });
            // 没有处理方法的旧项，不挂到菜单上（同 011）
            插入ToolStripMenuItem = new ToolStripMenuItem("插入");
            复制ToolStripMenuItem = new ToolStripMenuItem("复制");
            粘贴ToolStripMenuItem = new ToolStripMenuItem("粘贴");
            删除选定行ToolStripMenuItem = new ToolStripMenuItem("删除选定行");
            插入复制行ToolStripMenuItem = new ToolStripMenuItem("插入复制行");

            // 左工具栏：构件页面与小工具（Mono 的 ToolStripDropDownButton 构造函数不收下拉项，故另加）
            ToolStripDropDownButton Dd(string t, params ToolStripItem[] items)
            {
                ToolStripDropDownButton b = new ToolStripDropDownButton(t);
                b.DropDownItems.AddRange(items);
                return b;
            }
            梁页面 = new ToolStripButton("梁", null, 梁ToolStripMenuItem_Click);
            toolStripDropDownButton1 = Dd("柱", 数据表ToolStripMenuItem1, 平面图ToolStripMenuItem1);
            墙页面 = new ToolStripButton("墙", null, 墙ToolStripMenuItem_Click);
            连梁页面 = new ToolStripButton("连梁", null, 连梁ToolStripMenuItem_Click);
            楼梯页面 = new ToolStripButton("楼梯", null, 楼梯ToolStripMenuItem_Click);
            板页面 = Dd("板", 楼层板ToolStripMenuItem1, 分段通长筋ToolStripMenuItem1);
            基础页面 = Dd("基础", 筏板ToolStripMenuItem1, 承台ToolStripMenuItem1, 基坑ToolStripMenuItem1);
            斜屋面梁 = new ToolStripButton("斜屋面梁", null, 斜屋面梁ToolStripMenuItem_Click);
            人防页面 = new ToolStripButton("人防", null, 人防页面_Click);
            土木计算页面 = new ToolStripButton("土木算量", null, 土木计算ToolStripMenuItem_Click);
            小工具页面 = Dd("小工具", 图层管理ToolStripMenuItem, 递增编号ToolStripMenuItem, 柱编号ToolStripMenuItem, 梁编号ToolStripMenuItem, 梁标注分层ToolStripMenuItem, 删除重叠文字ToolStripMenuItem1, 替换钢筋符号ToolStripMenuItem1, 柱筋根数核对ToolStripMenuItem1, 梁支座布筋ToolStripMenuItem1, 拾取表数据ToolStripMenuItem1, 拾取数据ToolStripMenuItem1, 配筋标注合并ToolStripMenuItem1);
            备忘记录 = new ToolStripButton("备忘", null, 备忘记录ToolStripMenuItem_Click);
            墙 = new ToolStripButton("墙");
            toolStrip1 = new ToolStrip();
            toolStrip1.Font = fs;
            toolStrip1.Items.AddRange(new ToolStripItem[] { 梁页面, toolStripDropDownButton1, 墙页面, 连梁页面, 楼梯页面, 板页面, 基础页面, 斜屋面梁, 人防页面, 土木计算页面, 小工具页面, 备忘记录, 墙 });
            // 右工具栏：料表操作
            料表设置 = new ToolStripButton("料表设置", null, 料表设置_Click);
            钢筋图形 = new ToolStripButton("翻样图", null, 钢筋图形_Click);
            简单计算 = new ToolStripButton("简单计算", null, 简单计算_Click);
            常用文字 = new ToolStripButton("常用文字", null, 常用文字_Click);
            汇总料表 = new ToolStripButton("汇总料表", null, 汇总料表_Click);
            生成料牌 = new ToolStripButton("生成料牌", null, 生成料牌_Click);
            导出Excel = new ToolStripButton("导出Excel", null, 导出Excel_Click);
            导出PDF = new ToolStripButton("导出PDF", null, 导出PDF_Click);
            打印 = new ToolStripButton("打印", null, 打印_Click);
            toolStrip2 = new ToolStrip();
            toolStrip2.Items.AddRange(new ToolStripItem[] { 料表设置, 钢筋图形, 简单计算, 常用文字, 汇总料表, 生成料牌, 导出Excel, 导出PDF, 打印 });
            foreach (ToolStripItem item in toolStrip1.Items)
            {
                item.DisplayStyle = ToolStripItemDisplayStyle.Text;
                item.AutoSize = false;
                item.Size = new Size(90, 30);
            }
            foreach (ToolStripItem item in toolStrip2.Items)
            {
                item.DisplayStyle = ToolStripItemDisplayStyle.Text;
            }
            墙.DisplayStyle = ToolStripItemDisplayStyle.None;
            墙.Size = new Size(88, 4);

            imageList1 = new ImageList(components);
            imageList1.ImageStream = (ImageListStreamer)resources.GetObject("imageList1.ImageStream");
            timer1 = new Timer(components);
            timer1.Interval = 60000;
            timer1.Enabled = true;
            timer2 = new Timer(components);
            timer2.Interval = 3600000;
            timer2.Enabled = true;

            toolStripContainer1 = new ToolStripContainer();
            splitContainer1 = new SplitContainer();
            tabControl1 = new TabControl();
            tabControl2 = new TabControl();
            明细表 = new TabPage("明细表");
            汇总表 = new TabPage("汇总料表");
            封面 = new TabPage("归档封面");
            统计表 = new TabPage("统计表");
            表单管理 = new TabPage("表单管理");
            构件索引 = new TabPage("构件索引");
            dataGridView1 = new DataGridView();
            dataGridView2 = new DataGridView();
            dataGridView3 = new DataGridView();
            dataGridView4 = new DataGridView();
            treeView1 = new TreeView();
            treeView2 = new TreeView();
            button_Save = new Button();
            button_Backup = new Button();
            button_Undo = new Button();
            button_Rework = new Button();
            SS_Open = new Button();
            SS_Save = new Button();
            SS_Saveas = new Button();
            ToExcel = new Button();
            打印索引 = new Button();
            label1 = new Label();
            label2 = new Label();
            label3 = new Label();
            label4 = new Label();
            label5 = new Label();
            label6 = new Label();
            label17 = new Label();
            label18 = new Label();
            textBox_ldbh = new TextBox();
            textBox_ldbh1 = new TextBox();
            textBox_bh = new TextBox();
            textBox_xm = new TextBox();
            textBox_bw = new TextBox();
            textBox_bz = new TextBox();
            textBox_rq = new TextBox();
            pictureBox1 = new PictureBox();
            pictureBox2 = new PictureBox();
            comboBox1 = new ComboBox();
            checkBox1 = new CheckBox();
            statusStrip1 = new StatusStrip();
            toolStripStatusLabel1 = new ToolStripStatusLabel();
            toolStripProgressBar1 = new ToolStripProgressBar();
            SuspendLayout();

            // 明细表：按钮行在上，表格占其余部分（comboBox1/checkBox1 是列头筛选，先加以浮在表格上）
            button_Save.SetBounds(59, 0, 47, 44);
            button_Save.Text = "保存";
            button_Backup.SetBounds(116, 0, 47, 44);
            button_Backup.Text = "备份";
            button_Undo.SetBounds(173, 0, 47, 44);
            button_Undo.Text = "撤销";
            button_Rework.SetBounds(231, 0, 47, 44);
            button_Rework.Text = "重做";
            label17.AutoSize = true;
            label17.Location = new Point(340, 8);
            label17.Text = "楼层 \r\n栋号";
            textBox_ldbh.SetBounds(381, 12, 125, 25);
            textBox_ldbh.TextAlign = HorizontalAlignment.Center;
            label1.AutoSize = true;
            label1.Location = new Point(520, 16);
            label1.ForeColor = Color.Blue;
            label1.Text = "未选择构件！";
            checkBox1.Size = new Size(15, 14);
            comboBox1.Visible = checkBox1.Visible = false;
            // 料表行高 45（同 011 的明细表），选中行淡绿
            foreach (DataGridView g in new[] { dataGridView1, dataGridView2 })
            {
                g.RowTemplate.Height = 45;
                g.RowTemplate.DefaultCellStyle.SelectionBackColor = Color.PaleGreen;
                g.RowTemplate.DefaultCellStyle.SelectionForeColor = Color.Black;
            }
            明细表.Padding = new Padding(0, 51, 0, 0);
            明细表.Controls.AddRange(new Control[] { comboBox1, checkBox1, dataGridView1, button_Save, button_Backup, button_Undo, button_Rework, label17, textBox_ldbh, label1 });
            // 汇总表
            SS_Open.SetBounds(67, 2, 40, 38);
            SS_Open.Text = "打开";
            SS_Save.SetBounds(115, 2, 40, 38);
            SS_Save.Text = "保存";
            SS_Saveas.SetBounds(160, 2, 40, 38);
            SS_Saveas.Text = "另存";
            label18.AutoSize = true;
            label18.Location = new Point(642, 3);
            label18.Text = "楼层 \r\n栋号";
            textBox_ldbh1.SetBounds(684, 8, 125, 25);
            汇总表.Padding = new Padding(0, 51, 0, 0);
            汇总表.Controls.AddRange(new Control[] { dataGridView2, SS_Open, SS_Save, SS_Saveas, label18, textBox_ldbh1 });
            // 封面
            label4.AutoSize = true;
            label4.Location = new Point(108, 42);
            label4.Text = "归档编号: ";
            textBox_bh.SetBounds(243, 35, 199, 35);
            pictureBox2.SetBounds(937, 45, 92, 86);
            pictureBox1.SetBounds(297, 96, 589, 100);
            pictureBox1.BorderStyle = pictureBox2.BorderStyle = BorderStyle.Fixed3D;
            pictureBox1.SizeMode = pictureBox2.SizeMode = PictureBoxSizeMode.Zoom;
            label6.AutoSize = true;
            label6.Location = new Point(341, 231);
            label6.Text = "施工项目: ";
            textBox_xm.SetBounds(476, 228, 380, 35);
            label5.AutoSize = true;
            label5.Location = new Point(341, 282);
            label5.Text = "施工部位: ";
            textBox_bw.SetBounds(476, 279, 380, 35);
            label4.Font = label5.Font = label6.Font = textBox_bh.Font = textBox_xm.Font = textBox_bw.Font = fc;
            dataGridView3.SetBounds(125, 358, 872, 192);
            dataGridView3.RowHeadersVisible = false;
            dataGridView3.RowTemplate.Height = 28;
            textBox_bz.Multiline = true;
            textBox_bz.ScrollBars = ScrollBars.Vertical;
            textBox_bz.SetBounds(164, 585, 784, 166);
            textBox_rq.SetBounds(651, 760, 297, 30);
            textBox_rq.TextAlign = HorizontalAlignment.Center;
            textBox_bz.Font = textBox_rq.Font = new Font("仿宋", 12F);
            封面.AutoScroll = true;
            封面.Controls.AddRange(new Control[] { label4, textBox_bh, pictureBox2, pictureBox1, label6, textBox_xm, label5, textBox_bw, dataGridView3, textBox_bz, textBox_rq });
            // 统计表
            ToExcel.SetBounds(69, 5, 100, 35);
            ToExcel.Text = "导出Excel";
            label3.AutoSize = true;
            label3.Location = new Point(196, 15);
            label3.Text = "合计：";
            label2.AutoSize = true;
            label2.Location = new Point(250, 15);
            统计表.Padding = new Padding(0, 51, 0, 0);
            统计表.Controls.AddRange(new Control[] { dataGridView4, ToExcel, label3, label2 });
            foreach (DataGridView g in new[] { dataGridView1, dataGridView2, dataGridView4 })
            {
                g.Dock = DockStyle.Fill;
            }
            foreach (DataGridView g in new[] { dataGridView1, dataGridView2, dataGridView3, dataGridView4 })
            {
                g.BackgroundColor = SystemColors.Window;
            }
            tabControl1.Alignment = TabAlignment.Bottom;
            tabControl1.Dock = DockStyle.Fill;
            tabControl1.TabPages.AddRange(new[] { 明细表, 汇总表, 封面, 统计表 });
            // 表单管理树（拖放排序、改名）与构件索引
            treeView1.AllowDrop = true;
            treeView1.LabelEdit = true;
            treeView1.HideSelection = false;
            treeView1.Dock = DockStyle.Fill;
            treeView1.Font = treeView2.Font = fs;
            treeView1.ItemHeight = treeView2.ItemHeight = 22;
            表单管理.Controls.Add(treeView1);
            打印索引.SetBounds(23, 6, 120, 32);
            打印索引.Text = "打印索引目录";
            treeView2.Dock = DockStyle.Fill;
            构件索引.Padding = new Padding(0, 51, 0, 0);
            构件索引.Controls.AddRange(new Control[] { treeView2, 打印索引 });
            tabControl2.Alignment = TabAlignment.Bottom;
            tabControl2.Dock = DockStyle.Fill;
            tabControl2.TabPages.AddRange(new[] { 表单管理, 构件索引 });
            // 左右分栏放在工具栏容器的内容区；工具栏初放左右两侧，Load 按设置再放
            splitContainer1.Dock = DockStyle.Fill;
            splitContainer1.Size = new Size(1000, 650);
            splitContainer1.SplitterDistance = 274;
            splitContainer1.Panel1.Controls.Add(tabControl2);
            splitContainer1.Panel2.Controls.Add(tabControl1);
            toolStripContainer1.Dock = DockStyle.Fill;
            toolStripContainer1.ContentPanel.Controls.Add(splitContainer1);
            toolStripContainer1.LeftToolStripPanel.Controls.Add(toolStrip1);
            toolStripContainer1.RightToolStripPanel.Controls.Add(toolStrip2);
            toolStripProgressBar1.Size = new Size(400, 16);
            statusStrip1.Items.AddRange(new ToolStripItem[] { toolStripStatusLabel1, toolStripProgressBar1 });

            // 控件名 = 字段名；代码按名判断的页另起名
            foreach (FieldInfo f in typeof(MainForm).GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic))
            {
                object o = f.GetValue(this);
                if (o is Control c)
                {
                    c.Name = f.Name;
                }
                else if (o is ToolStripItem t)
                {
                    t.Name = f.Name;
                }
            }
            明细表.Name = "tabPage_MX";
            汇总表.Name = "tabPage_CL";
            封面.Name = "tabPage_QESG";
            构件索引.Name = "tabPage_QEPC";

            // 事件
            tabControl1.SelectedIndexChanged += tabControl1_SelectedIndexChanged;
            tabControl2.SelectedIndexChanged += tabControl2_SelectedIndexChanged;
            dataGridView1.CellPainting += dataGridView1_CellPainting;
            dataGridView1.ColumnHeaderMouseClick += dataGridView1_ColumnHeaderMouseClick;
            dataGridView4.CellBeginEdit += dataGridView4_CellBeginEdit;
            dataGridView4.CellValueChanged += dataGridView4_CellValueChanged;
            comboBox1.SelectedIndexChanged += comboBox1_SelectedIndexChanged;
            checkBox1.Click += checkBox1_Click;
            treeView1.MouseDown += treeView1_MouseDown;
            treeView1.AfterCollapse += treeView1_AfterCollapse;
            treeView1.ItemDrag += treeView1_ItemDrag;
            treeView1.DragEnter += treeView1_DragEnter;
            treeView1.DragDrop += treeView1_DragDrop;
            pictureBox1.DoubleClick += pictureBox1_DoubleClick;
            label17.MouseClick += label17_MouseClick;
            textBox_bz.Validating += textBox_bz_Validating;
            button_Save.Click += button_Save_Click;
            button_Backup.Click += button_Backup_Click;
            button_Undo.Click += button_Undo_Click;
            button_Rework.Click += button_Rework_Click;
            SS_Open.Click += SS_Open_Click;
            SS_Save.Click += SS_Save_Click;
            SS_Saveas.Click += SS_Saveas_Click;
            ToExcel.Click += ToExcel_Click;
            打印索引.Click += 打印索引_Click;
            timer1.Tick += timer1_Tick;
            timer2.Tick += timer2_Tick;

            // 窗体
            Controls.Add(toolStripContainer1);
            Controls.Add(statusStrip1);
            Controls.Add(menuStrip1);
            MainMenuStrip = menuStrip1;
            KeyPreview = true;
            Name = "MainForm";
            Size = new Size(1280, 800);
            StartPosition = FormStartPosition.CenterScreen;
            Text = "土建明细";
            Load += MainForm_Load;
            FormClosing += MainForm_FormClosing;
            KeyPress += MainForm_KeyPress;
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
