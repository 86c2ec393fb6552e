/*
 * Sets up the main window of a rebar schedule editor and loads its saved settings. The constructor
 * reads the OS version and screen DPI to set a shared scale factor. GetValue then loads EssInfo,
 * GlobalSetup and TableSetup from XML files under the startup folder. After that the detail,
 * backup, statistics and diagram grids and the file tree are given the shared settings objects,
 * text boxes and event handlers. MainForm_Load starts two background threads, refreshes the file
 * tree, removes leftover files, loads the cover images and restores the saved window bounds.
 */
using System;
using System.IO;
using System.Collections;
using System.ComponentModel;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Printing;
using System.Drawing.Drawing2D;
using System.Web.Script.Serialization;

using System.IO.Pipes;


using System.Security.Cryptography;
using System.Security.Principal;
 
using LANMEREX;
using EBNews;
using FilesList;
using Ediagram;
using Publics;
using Parts;
using Tool;

using DataTables;

using System.Media; 

namespace UI
{
    public partial class MainForm : Form
    {
        #region 需要初始化的变量和控件

        /// <summary>
        /// Begins as a default instance; GetValue replaces it with the contents of EssInfo.set when
        /// that file deserializes. Static members of EssInfo such as xtxsbl, num and dqszPath are
        /// shared by all code that uses the class.
        /// </summary>
        EssInfo essInfo = new EssInfo();//全局数据类
        /// <summary>
        /// Replaced from GlobalSetup.set in GetValue. It supplies the autosave interval and window
        /// bounds and is also handed to Publics.Acad in MainForm_Load.
        /// </summary>
        GlobalSetup g_setup = new GlobalSetup();//全局信息设置类
        /// <summary>
        /// Replaced from TableSetup.set in the current settings folder. That same instance is then
        /// handed to DetailGrid, detailGridTwo and FileTree, so they all read one settings object.
        /// </summary>
        TableSetup t_setup = new TableSetup();//表格设置类
        Methods helper = new Methods();

        FormDiagram formDiagram; //图片编辑界面
        LANMEREXForm LANMEREXForm;//编辑文件界面

        Document doc = new Document();//文档类

        /// <summary>
        /// Set by GetValue to the GlobalSetup folder with a trailing backslash; later paths append
        /// another backslash, which Windows path handling tolerates.
        /// </summary>
        string setPath;//设置文件路径
        /// <summary>
        /// CleanFile puts this in front of the folder part of t_setup.Open_path when looking for
        /// leftover files.
        /// </summary>
        string gjbPath;//轨迹文件路径

        //播放参数录完提示声音
        static SoundPlayer player; 
        #endregion



        DataGridView currentGrid;//当前表格
        object obj;//XML文件反序列化
        int curRow = -1;
        int curCol;
        DataTables.LiaoBiao materialTable = new LiaoBiao();//料表组
        ContextMenuStrip contextMenuStrip2;//明细表菜单
        Publics.MyTextBox textInput = new MyTextBox();//表格双击修改时弹出的文本框
        ContextMenuStrip contextMenuStrip3 = new ContextMenuStrip();



        ContextMenuStrip contextMenuStrip5 = new ContextMenuStrip();//统计页面

        TextForm textForm = null;//显示文本框
        ArrayList inout_arrL = new ArrayList();
        int pendingIndex;
        bool upCell;
        protected ArrayList copyDgvData = new ArrayList();//copydgv
        DataTable newTable = null;//赋值给料表填充料表表格
        List<string[]> list_ToCad = new List<string[]>();//导出Excel

        int errorCount = 0;
        int SplitterDistanceSaved = 0;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem 插入ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 复制ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 粘贴ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 删除选定行ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 插入复制行ToolStripMenuItem;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage 明细表;
        private System.Windows.Forms.TabPage 汇总表;
        private System.Windows.Forms.Button SS_Open;
        private System.Windows.Forms.TabPage 封面;
        private System.Windows.Forms.DataGridView dataGridView3;
        private System.Windows.Forms.TextBox textBox_rq;
        private System.Windows.Forms.TextBox textBox_bh;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.TextBox textBox_bw;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.TextBox textBox_xm;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox textBox_ldbh;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.TextBox textBox_ldbh1;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Button SS_Saveas;
        private System.Windows.Forms.ToolStripMenuItem CAD工具TToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 帮助HToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem e筋论坛ToolStripMenuItem;
        private System.Windows.Forms.TabControl tabControl2;
        private System.Windows.Forms.TabPage 表单管理;
        private System.Windows.Forms.TabPage 构件索引;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStrip toolStrip2;
        private System.Windows.Forms.ToolStripButton 钢筋图形;
        private System.Windows.Forms.ToolStripButton 料表设置;
        private System.Windows.Forms.ToolStripButton 简单计算;
        private System.Windows.Forms.ToolStripButton 常用文字;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
        private System.Windows.Forms.TreeView treeView2;
        private System.Windows.Forms.ToolStripButton 生成料牌;
        private System.Windows.Forms.ToolStripButton 墙;
        private System.Windows.Forms.ToolStripButton 打印;
        private System.Windows.Forms.ToolStripButton 土木计算页面;
        private System.Windows.Forms.ToolStripButton 汇总料表;
        private System.Windows.Forms.Button button_Save;
        private System.Windows.Forms.Button button_Rework;
        private System.Windows.Forms.Button button_Undo;
        private System.Windows.Forms.ToolStripDropDownButton 小工具页面;
        private System.Windows.Forms.ToolStripMenuItem 梁编号ToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton 楼梯页面;
        private System.Windows.Forms.ToolStripMenuItem 递增编号ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 柱编号ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 删除重叠文字ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem 图层管理ToolStripMenuItem;
        private System.Windows.Forms.Label label_lbmc;
        private System.Windows.Forms.TabPage 统计表;
        private System.Windows.Forms.Label label_tjzl;
        private System.Windows.Forms.ToolStripMenuItem 梁标注分层ToolStripMenuItem;
        private System.Windows.Forms.Timer timer1;
        private System.Windows.Forms.Button SS_Save;
        private System.Windows.Forms.ToolStripMenuItem 关于EJINToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 递增编号ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem 梁编号ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem 柱编号ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem 图层管理ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem 删除重叠文字ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 梁标注分层ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem 小工具ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 通长筋接头分解ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 删除0根数行ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 计算构件重量ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 清除构件重量ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 替换钢筋符号ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 替换钢筋符号ToolStripMenuItem1;
        private System.Windows.Forms.ToolStripProgressBar toolStripProgressBar1;
        private System.Windows.Forms.ToolStripButton 导出Excel;
        private System.Windows.Forms.Timer timer2;
        private System.Windows.Forms.ToolStripMenuItem 使用帮助ToolStripMenuItem;
        private System.Windows.Forms.TextBox textBox_bz;
        private System.Windows.Forms.Button 打印索引;
        private System.Windows.Forms.ToolStripButton 备忘记录;
        private System.Windows.Forms.ToolStripMenuItem 调整料表行高ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 计算器ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 缩尺分解ToolStripMenuItem;
        private System.Windows.Forms.Button 再汇总;
        private System.Windows.Forms.ToolStripMenuItem 其他工具ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 其他工具ToolStripMenuItem1;
        private System.Windows.Forms.Label label_bz;
        private System.Windows.Forms.ToolStripMenuItem 在线视频ToolStripMenuItem;
        private System.Windows.Forms.Button 竖向合计;
        private System.Windows.Forms.ToolStripMenuItem 数量统计ToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem 数量统计ToolStripMenuItem1;
        private System.Windows.Forms.TextBox textBox_xtcs;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label_xtcs;
        private System.Windows.Forms.Label label_tjbw;
        private System.Windows.Forms.ToolStripMenuItem 屏幕截图ToolStripMenuItem;
        private System.Windows.Forms.Label label_wjcc1;
        private System.Windows.Forms.Label label_wjcd;
        private System.Windows.Forms.CheckBox checkBox_lock;
        private System.Windows.Forms.TextBox textBox_ydy;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TabPage 简图库;
        private System.Windows.Forms.Button 保存常用简图;
        private System.Windows.Forms.ComboBox comboBox_jtqx;
        private System.Windows.Forms.ComboBox comboBox_jtfl;
        private System.Windows.Forms.DataGridView diagramGrid;
        private System.Windows.Forms.Label label_lbmc1;
        private System.Windows.Forms.Button button_Backup;
        private System.Windows.Forms.ToolStripButton E筋网;
        private System.Windows.Forms.ToolStripMenuItem CAD图形到料表ToolStripMenuItem;
        private System.Windows.Forms.Button 同步明细表;
        private System.Windows.Forms.Button 全部分解;
        private DataTables.MingXiBiao DetailGrid;
        private DataTables.MingXiBiao detailGridTwo;
        private DataTables.TongYongBiao generalGrid;
        private FilesList.TreeViews FileTree;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.ToolStripButton 承台页面;
        private System.Windows.Forms.ToolStripButton 基坑页面;
        private System.Windows.Forms.Label 新增料表;
        private System.Windows.Forms.Label 新增区段;
        private System.Windows.Forms.Label 新增楼层;
        private System.Windows.Forms.Label 新增栋号;
        private System.Windows.Forms.ToolStripMenuItem 按备注调整行高ToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton 导出机械加工数据;
        private System.Windows.Forms.DataGridViewTextBoxColumn bianhao;
        private System.Windows.Forms.DataGridViewTextBoxColumn gangjinjiantu;
        private System.Windows.Forms.DataGridViewTextBoxColumn jixieshuju;
        private System.Windows.Forms.DataGridViewTextBoxColumn xiugai;
        private System.Windows.Forms.Button button_remind;
        private System.Windows.Forms.Button 分隔合计;
        private System.Windows.Forms.ToolStripMenuItem 导出文件列表ToolStripMenuItem;
        private System.Windows.Forms.Label label_ctsf;
        private System.Windows.Forms.Button 加工分类;

        /// <summary>
        /// 初始化界面
        /// </summary>
        public MainForm()
        {
            #region 获取系统版本
            // Only versions 5.1, 6.0 and 6.1 get a name here. Any other version leaves str empty,
            // so the DPI block below is skipped and EssInfo.xtxsbl keeps its existing value.
            Version v = Environment.OSVersion.Version;
            string str = "";
            if (v.Major == 5 && v.Minor == 1)
                str = "Windows XP";
            else if (v.Major == 6 && v.Minor == 0)
                str = "Windows Vista";
            else if (v.Major == 6 && v.Minor == 1)
                str = "Windows 7";
            #endregion
            #region 获取dpi
            // The DPI check runs before InitializeComponent, so it reads the screen DPI through a
            // Graphics object created on the form itself.
            if (str == "Windows 7" || str == "Windows 8")
            {
                Graphics g = this.CreateGraphics();
                float x = g.DpiX;
                float y = g.DpiY;

                // Maps horizontal DPI to a scale factor: 120 gives 1.25, 144 gives 1.5 and 192
                // gives 2. Any other value, such as 96, leaves EssInfo.xtxsbl unchanged.
                if (x == 120) EssInfo.xtxsbl = 1.25f;
                else if (x == 144) EssInfo.xtxsbl = 1.5f;
                else if (x == 192) EssInfo.xtxsbl = 2f;


            }
            #endregion
            // InitializeComponent creates the designer controls configured below. GetValue then
            // replaces the t_setup object, so it has to run before t_setup is handed to the grids
            // and tree; otherwise they would keep the discarded default instance.
            InitializeComponent();
            GetValue();
            // The detail grid is the grid treated as current until something else assigns
            // currentGrid.
            currentGrid = DetailGrid;
            ////////////////////////////明细表
            DetailGrid.t_setup = t_setup;
            // The main detail grid gets the component type plus the cover text boxes, lock
            // checkbox and remind button before NewTable is called on it.
            DetailGrid.goujian = "梁";
            DetailGrid.textBox_ldbh = textBox_ldbh;
            DetailGrid.textBox_xtcs=textBox_xtcs;
            DetailGrid.textBox_ydy=textBox_ydy;
            DetailGrid.checkBox_lock=checkBox_lock;
            DetailGrid.button_remind = button_remind;
            DetailGrid.NewTable();
            // Both detail grids send double-click and mouse-down to the same two handlers in this
            // form.
            DetailGrid.CellDoubleClick +=new DataGridViewCellEventHandler(dataGridView_CellDoubleClick);
            DetailGrid.CellMouseDown += new DataGridViewCellMouseEventHandler(dataGridView_CellMouseDown);
            ////////////////////////////备份页面
            detailGridTwo.tempSave = false;
            detailGridTwo.t_setup = t_setup;
            detailGridTwo.goujian = "梁";
            detailGridTwo.NewTable();
            detailGridTwo.CellDoubleClick += new DataGridViewCellEventHandler(dataGridView_CellDoubleClick);
            detailGridTwo.CellMouseDown += new DataGridViewCellMouseEventHandler(dataGridView_CellMouseDown);

            // The statistics grid has tempSave, filter and number turned off and gets a 10-point
            // Song header font.
            generalGrid.tempSave = false;
            generalGrid.filter = false;
            generalGrid.number = false;
            DataGridViewCellStyle style = new DataGridViewCellStyle();
            style.Font = new System.Drawing.Font("宋体", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            generalGrid.ColumnHeadersDefaultCellStyle = style;
            // It is placed on the 统计表 tab here, at run time, and uses its own dgv4 handlers for
            // begin-edit, mouse-down and value changes.
            统计表.Controls.Add(generalGrid);
            generalGrid.CellBeginEdit += new DataGridViewCellCancelEventHandler(dgv4_CellBeginEdit);
            generalGrid.CellMouseDown += new DataGridViewCellMouseEventHandler(dgv4_CellMouseDown);
            generalGrid.CellValueChanged += new DataGridViewCellEventHandler(dgv4_CellValueChanged);
            /////////////////////////表单管理
            FileTree.ImageList = imageList1;
            FileTree.t_setup = t_setup;
            FileTree.mingxibiao = DetailGrid;
            FileTree.dgv1 = DetailGrid;
            FileTree.dgv4 = generalGrid;
            FileTree.label_lbmc = label_lbmc;
            FileTree.label_tjbw = label_tjbw;
            FileTree.label_tjzl = label_tjzl;
            FileTree.checkBox_lock = checkBox_lock;
            FileTree.textBox_ydy = textBox_ydy;
            FileTree.textBox_xtcs = textBox_xtcs;
            FileTree.textBox_ldbh = textBox_ldbh;
            
            FileTree.NodeMouseClick += new TreeNodeMouseClickEventHandler(treeView1_NodeMouseClick);
            表单管理.Controls.Add(FileTree);
            // The tree owns this context menu; subscribing here sends its item clicks to
            // contextMenuStrip2_ItemClicked in this form.
            contextMenuStrip2 = FileTree.contextMenuStrip2;
            contextMenuStrip2.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip2_ItemClicked);
            contextMenuStrip3.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip3_ItemClicked);
            // The pop-up text box used for editing grid cells on double-click gets its own
            // mouse-down handler.
            textInput.MouseDown += new MouseEventHandler(tex_MouseDown);
            // Passes t_setup.Lb_cddwxs, t_setup.Lb_jtcdqz and a flag to the diagram list. The flag
            // is true only when Lb_cddw is exactly "厘米", and false for any other value, including
            // an empty string.
            Ediagram.List_diagram.SetDanwei(t_setup.Lb_cddwxs, t_setup.Lb_jtcdqz, t_setup.Lb_cddw == "厘米"?true:false);
            diagramGrid.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dgv5_RowPostPaint);
            diagramGrid.CellMouseDown += new DataGridViewCellMouseEventHandler(dgv5_CellMouseDown);
            diagramGrid.CellDoubleClick += new DataGridViewCellEventHandler(dgv5_CellDoubleClick);
            diagramGrid.CellPainting += new DataGridViewCellPaintingEventHandler(dgv5_CellPainting);
            // The first two diagram columns are read-only, text wraps and cell tooltips are off.
            // Custom painting is done by the RowPostPaint and CellPainting handlers wired above.
            diagramGrid.Columns[0].ReadOnly = true;
            diagramGrid.Columns[1].ReadOnly = true;
            diagramGrid.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            diagramGrid.ShowCellToolTips = false;
            diagramGrid.Columns[0].DefaultCellStyle.Font = new Font("宋体",10.5F,System.Drawing.FontStyle.Regular);
            // Sizes scale only when the factor is above 1. At 1.25, the widths 45 and 144 become
            // 56.25 and 180 and the row height 36 becomes 45; each value passes through
            // helper.ceiling before being applied.
            if (EssInfo.xtxsbl > 1)
            { 
                diagramGrid.Columns[0].Width = helper.ceiling(45*EssInfo.xtxsbl, 1);
                diagramGrid.Columns[1].Width = helper.ceiling(144 * EssInfo.xtxsbl, 1);
                diagramGrid.RowTemplate.Height = helper.ceiling(36 * EssInfo.xtxsbl, 1);
                
            }
            // The statistics page menu and the component index tree are wired last.
            contextMenuStrip5.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip5_ItemClicked);
            treeView2.NodeMouseClick += new TreeNodeMouseClickEventHandler(treeView2_NodeMouseClick);
        }



        /// <summary>
        /// 窗体启动
        /// </summary>
        void MainForm_Load(object sender, EventArgs e)
        {
            // With KeyPreview on, the form's key events see keystrokes before the focused control
            // does.
            this.KeyPreview = true;
            // essInfo.ful is compared with a marker built from a fixed character and EssInfo.num,
            // with null counted as empty. Any mismatch clears it. EssInfo.num is set in GetValue
            // only when TableSetup.set loads.
            if ((essInfo.ful ?? "") != "齋" + EssInfo.num) essInfo.ful = "";
            // Both threads are background threads, so neither keeps the process alive after the
            // form closes. They run alongside the rest of the load.
            System.Threading.Thread t = new System.Threading.Thread(StartPipeServer);
            t.IsBackground = true;
            t.Start();

            System.Threading.Thread t1 = new System.Threading.Thread(GetVersionInfo);
            t1.IsBackground = true;
            t1.Start();

            // The tree is refreshed only after the constructor has given it the grids and
            // settings.
            FileTree.RefreshTreeView();

            // A static field, so every use of Publics.Acad sees this GlobalSetup instance.
            Publics.Acad.g_setup = g_setup;
            
            AddExtendedFunctionMenu();//添加用户定义的工具
            CleanFile();
            helper.jianchaEjisuan();
            // A stored value longer than 200 characters is treated as an encoded image and
            // converted with StringToImage. Shorter values fall back to bitmap files in the Ejin
            // folder under the startup path.
            if (t_setup.Fmdwmc.Length > 200) pictureBox1.Image = DetailGrid.StringToImage(t_setup.Fmdwmc);
            else pictureBox1.Image = new Bitmap(System.Windows.Forms.Application.StartupPath + @"\Ejin\Image.bmp");
            if (t_setup.Fmlogo.Length > 200) pictureBox2.Image = DetailGrid.StringToImage(t_setup.Fmlogo);
            else pictureBox2.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath + @"\Ejin\Logo.bmp");
            DetailGrid.leri();
            detailGridTwo.leri();
            ///工具提示
            ToolTip ToolTip1 = new ToolTip();    
            
            // Delays are in milliseconds: a tip stays 5 s, appears after 1 s of hovering, and
            // takes 0.5 s between controls.
            ToolTip1.AutoPopDelay=5000;//提示显示的时间
            ToolTip1.InitialDelay=1000;//指针停留在控件上多长时间后才出现工具提示
            ToolTip1.ReshowDelay=500; //指针从一个控件移动到另一个控件时，经过多长时间才显示下一个工具提示
            //force the ToolTip text to be displayed whether or not the form is active.
            ToolTip1.ShowAlways = true;
            //set up the ToolTip text for the Buttons.
            ToolTip1.SetToolTip(this.button_Save, "保存当前料表内容");
            ToolTip1.SetToolTip(this.button_Backup, "自动备份当前料表内容");
            ToolTip1.SetToolTip(this.button_Undo, "撤销刚才的修改或删除操作");
            ToolTip1.SetToolTip(this.button_Rework, "恢复刚才撤销的操作");
            
            int pos = System.Windows.Forms.Application.ProductVersion.IndexOf(".");
            this.Text = "E筋算量 " + System.Windows.Forms.Application.ProductVersion.Substring(pos + 1);
            
            // The form starts with the save button disabled and the static TableSetup.bool_save
            // flag cleared.
            button_Save.Enabled = false;
            TableSetup.bool_save = false;
            toolStripProgressBar1.Visible = false;
            // Default filters for the diagram library: category "A类构件" and "未自定义".
            comboBox_jtfl.Text = "A类构件";
            comboBox_jtqx.Text="未自定义";
            //同步Publics中设置的窗体位置与大小 用于自动调整窗体位置与大小
            SetWindowBounds(g_setup.M_x, g_setup.M_y, g_setup.M_w, g_setup.M_h,g_setup.fgkkd);
        }


        /// <summary>
        /// 获取全局设置  以及   表格属性设置 以及 图层设置
        /// </summary>
        void GetValue()
        {
            // Every settings file below is read from this folder, or from the current settings
            // subfolder inside it.
            setPath = Application.StartupPath + "\\Ejin\\GlobalSetup\\";
            // When the call returns null, the default EssInfo and the static paths stay as they
            // are.
            obj = essInfo.XmlDeserialize(Application.StartupPath + "\\Ejin\\GlobalSetup\\EssInfo.set"); //读取保存在EssInfo.set中的数据
            if (obj != null)
            {
                essInfo = (EssInfo)obj;
                // The current settings folder is setPath plus the saved folder name and a
                // backslash; TableSetup.set is read from it below.
                EssInfo.dqszPath = setPath + essInfo.dqsz + @"\";
                EssInfo.maxTime = essInfo.time; 
                // The user name and password on EssInfo.header are filled by GZip-decompressing
                // two stored application settings.
                EssInfo.header.UserName = DataTables.DataGridHelper.GZipDecompressString(Properties.Settings.Default.CompressedPayload);
                EssInfo.header.PassWord = DataTables.DataGridHelper.GZipDecompressString(Properties.Settings.Default.CompressedData);
            }
            obj = g_setup.XmlDeserialize(setPath + "\\GlobalSetup.set");
            if (obj != null) g_setup = (GlobalSetup)obj;
            // The autosave setting is in minutes and is converted to milliseconds. For example, 10
            // gives 600000, and 30 is lowered to 29, giving 1740000. A value of 0 or below
            // disables timer2.
            if (helper.TextToInt(g_setup.dszdbc) > 0)
            {
                int a = helper.TextToInt(g_setup.dszdbc);
                if (a == 30) a--;
                timer2.Interval = a * 60000;
            }
            else
            {
                timer2.Enabled = false;
            }
            // Diagram block data is loaded only when its component list file exists. Otherwise a
            // message asks the user to download it by hand, and loading continues.
            if (File.Exists(setPath + "\\图块数据\\组成.txt"))
                helper.huoqujiantushuju();
            else 
                MessageBox.Show("图块数据不存在，需要你手动下载","提示框",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
            // This depends on EssInfo.dqszPath from above. If EssInfo.set did not load, the static
            // path keeps its previous value.
            obj = t_setup.XmlDeserialize(EssInfo.dqszPath+"TableSetup.set");
            if (obj != null)
            {
                t_setup = (TableSetup)obj;
                // Llzl holds a JSON list of string arrays. MaxJsonLength is raised to int.MaxValue
                // so a long string is not rejected by the serializer's default limit.
                JavaScriptSerializer ser = new JavaScriptSerializer();
                ser.MaxJsonLength = int.MaxValue;
                List<string[]> list = ser.Deserialize<List<string[]>>(t_setup.Llzl);
                // Passes the settings object and the parsed list to gangjinzhongliang.
                t_setup.gangjinzhongliang(t_setup, list);
                // A stored row height below 30 is reset to 45; values of 30 and above are kept.
                if (t_setup.Lb_hg < 30) t_setup.Lb_hg = 45;
                // Stores the current day of the month, 1 to 31. The markers checked here and in
                // MainForm_Load are built from this value.
                EssInfo.num = System.DateTime.Now.Day;
            }
            else
            {
                // If TableSetup.set does not load, 当前设置 is copied to 备份, but only when 备份 does not
                // exist yet. Then a fixed settings folder name and a default TableSetup are used.
                string dqszbf = setPath +"\\备份";
                if(!Directory.Exists(dqszbf))
                    helper.CopyDirectory(setPath + "\\当前设置", setPath+"\\备份","");
                
                essInfo.dqsz = "宏宇c196排版";
                EssInfo.dqszPath = setPath + essInfo.dqsz + @"\";
                t_setup = new TableSetup();
            }
            // Static copies, so TableSetup code can read the settings path and ygdbwg without an
            // instance.
            TableSetup.dqszPath = EssInfo.dqszPath;
            TableSetup.ygdbwg = g_setup.ygdbwg;


            // Copies the loaded time value into the application setting maxTime.
            Properties.Settings.Default.maxTime = essInfo.time;

            // essInfo.rea is compared with a marker built from a fixed character and EssInfo.num.
            // On any mismatch it is cleared and the RetryCount setting is incremented by one.
            if (essInfo.rea != "宏" + EssInfo.num)
            {
                essInfo.rea = "";
                Properties.Settings.Default.RetryCount++;
            }
   
        }

        /// <summary>
        /// Runs on a background thread started in MainForm_Load.
        /// </summary>
        void GetVersionInfo() 
        {
            // Queries only when Methods.IsConnected reports a connection. The "xx" column of the
            // first row goes into EssInfo.InForm, and appending "" turns a DBNull value into an
            // empty string. Any exception, including an empty table, is swallowed and leaves
            // InForm unchanged.
            try
            {
                if (Methods.IsConnected()) 
                {
                    DataTable dt = EssInfo.ser.hqgxxx();
                    EssInfo.InForm = dt.Rows[0]["xx"] + "";                    
                }
            }
            catch { }
            
        }

        //清除垃圾文件
        void CleanFile()
        {
            try
            {
                // Keeps the folder part of Open_path including its trailing backslash:
                // "D:\a\b.ejin" gives "D:\a\". With no backslash the index is -1 and the result is
                // an empty string.
                int i = t_setup.Open_path.LastIndexOf(@"\");
                string fileName = t_setup.Open_path.Substring(0, i + 1);
                string a = gjbPath + fileName;
                if (Directory.Exists(a))
                {
                    string[] files = Directory.GetFiles(a);
                    // A .EUp file is deleted only when no .EJson file with the same name sits
                    // beside it. Every .EXml file in the folder is deleted.
                    foreach (string item in files)
                    {
                        if (item.EndsWith(".EUp")) //删除没有用的缩图文件
                        {
                            string b = item.Replace(".EUp", ".EJson");
                            if (!File.Exists(b))
                            {
                                File.Delete(item);
                            }
                        }
                        else if (item.EndsWith(".EXml"))//删除没有用的屏幕截图文件
                            File.Delete(item);
                    }
                }
                // File.Delete does not throw when the cache file is absent. Any exception in this
                // method, such as a null Open_path or a locked file, ends cleanup quietly and
                // skips the remaining deletes.
                File.Delete(System.Windows.Forms.Application.StartupPath + "\\Ejin\\Caches\\cache.xls");
            }
            catch
            {
            
            }
        }
    }
}
