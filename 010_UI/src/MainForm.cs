/*
 * Loads the saved settings, prepares the main window and saves the settings again when the window
 * closes. SetValue runs first in MainForm_Load: it reads Setup.dat, 0.dat and t.dat into essInfo,
 * g_setup and t_setup and sets the autosave timer. The load handler then sets up the detail grid,
 * the tree, the toolbars and all event handlers, starts a background pipe thread and removes .zega
 * files that have no matching .dat. On closing, the form offers to save an unsaved table, writes
 * g_setup and essInfo back, saves the tree to XML and prunes dated backups.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Media;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using LANMEREX;
using DataTables;
using Diagram;
using Floor;
using FoldedBeam;
using Pillar;
using Publics;
using Wall;
using Jaltenix;

namespace UI
{
	public partial class MainForm : Form
	{
		/// <summary>
		/// Replaced by the object deserialized from Setup.dat when one exists, and serialized back
		/// to the same file on close; its dqsz and time also seed the static EssInfo.dqszPath and
		/// EssInfo.maxTime.
		/// </summary>
		private EssInfo essInfo = new EssInfo();

		/// <summary>
		/// Read from 0.dat under setPath in SetValue and written back to the same file in
		/// MainForm_FormClosing; the toolbar position and backup retention both live here.
		/// </summary>
		private GlobalSetup g_setup = new GlobalSetup();

		/// <summary>
		/// Comes from t.dat in the current settings folder, or is filled with defaults in SetValue;
		/// the same instance is handed to detailTable before the grid is bound.
		/// </summary>
		private TableSetup t_setup = new TableSetup();

		private Methods met = new Methods();

		private DrawDiagram drawDiagram;

		private Lang_Form liangForm;

		private Jaltenix.Qiang zhuForm;

		private FloorForm floorForm;

		private HuaFenDuanXian fenduanxianForm;

		private PillarForm pillarForm;

		private WallForm wallForm;

		private TieBeamForm tieBeamForm;

		private FabanForm fabanForm;

		private FoldedBeamForm foldedBeamForm;

		private CivilEngineeringCalculation LANMEREXForm;

		private DetailTable detailTable;

		private Document doc = new Document();

		private DataGridViewEdit edit = new DataGridViewEdit();

		/// <summary>
		/// Root folder for settings files; it ends with a backslash, so names such as "0.dat" are
		/// appended directly.
		/// </summary>
		private string setPath = Application.StartupPath + "\\" + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok("仏仌仧仾仼仭仱仯伣仼仾仰仦仲仭仩仯伩仩伿仼仧伡伆伲伂伷伇伏伲伂佡仢仡伍伌仹Ⅴ伄仧仮仹襵仧仱仴仱仼仩仧仭仭仺仺仧仯仵仧仱任仼仹仼Ⅱ仰仰伔伏伈伳伀伌伇伏伖伅伌伈伄伏伖伀仹仧仯仺仴Ⅱ仰仰仯监伓伏伪伨伇仹伒伒仭伆伸伀中模仴仮仯仡仯仩仱伐仧仯仳仧仰仰") + "\\";

		/// <summary>
		/// Root folder for table files; MainForm_Load joins it with t_setup.Open_xm and
		/// t_setup.Opens_lc to reach the folder of the opened project and floor.
		/// </summary>
		private string gjbPath = Application.StartupPath + "\\" + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok("仏仌仧仾仼仭仱仯伣仼仾仰仦仲仭仩仯伩仩伿仼仧伡伆伲伂伷伇伏佻伔伷伇伏伖伄伏伖伀仳仧仵仰Ⅲ伄仧仮仹襵仧仱仴仱仼仩仧仭仭仺仺仧仯仵仧仱任仼伲倍仧仰仳仧仱仹仼") + "\\";

		private static SoundPlayer player = new SoundPlayer();

		private DataGridView dgv;

		private object obj;

		private bool boo_New = true;

		private int curRow = -1;

		private int curCol;

		private string nodeText;

		private int SelectedCol;

		private Rectangle range = default(Rectangle);

		private int dLeft;

		private int dTop;

		private ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();

		private ArrayList copyDgvData = new ArrayList();

		private DataTable copyTable = new DataTable();

		private string[] copyArray = new string[2];

		private ArrayList temp = new ArrayList();

		private int undo;

		private ContextMenuStrip contextMenuStrip2 = new ContextMenuStrip();

		private LiaoBiao liaobiao = new LiaoBiao();

		private string open_xm = "";

		private string open_lc = "";

		private string open_gj = "";

		private string sel_xm = "";

		private string sel_lc = "";

		private string sel_gj = "";

		private string cop_xm = "";

		private string cop_lc = "";

		private string cop_gj = "";

		private string pas_xm = "";

		private string pas_lc = "";

		private string oldName;

		private string tsxx = "";

		private ArrayList inout_arrL = new ArrayList();

		private int yz;

		private bool upCell;

		private IContainer components = null;

		private MenuStrip menuStrip1;

		private ToolStripMenuItem 文件FToolStripMenuItem;

		private ToolStripMenuItem 设置SToolStripMenuItem;

		private ToolStripMenuItem 构件GToolStripMenuItem;

		private ToolStripMenuItem 系统设置ToolStripMenuItem;

		private TreeView treeView1;

		private ToolStripMenuItem 打印ToolStripMenuItem;

		private ToolStripMenuItem 插入ToolStripMenuItem;

		private ToolStripMenuItem 复制ToolStripMenuItem;

		private ToolStripMenuItem 粘贴ToolStripMenuItem;

		private ToolStripMenuItem 删除选定行ToolStripMenuItem;

		public DataGridView dataGridView1;

		private ToolStripMenuItem 插入复制行ToolStripMenuItem;

		private ToolStripMenuItem 板ToolStripMenuItem;

		private ImageList imageList1;

		private TabControl tabControl1;

		private TabPage 明细表;

		private TabPage 汇总表;

		public DataGridView dataGridView2;

		private Button SS_Open;

		private TabPage 封面;

		private DataGridView dataGridView3;

		private TextBox textBox_rq;

		private TextBox textBox_bh;

		private Label label6;

		private Label label5;

		private PictureBox pictureBox2;

		private TextBox textBox_bw;

		private PictureBox pictureBox1;

		private TextBox textBox_xm;

		private Label label4;

		private TextBox textBox_ldbh;

		private Label label17;

		private TextBox textBox_ldbh1;

		private Label label18;

		private Button SS_Saveas;

		private ToolStripMenuItem 梁ToolStripMenuItem;

		private ToolStripMenuItem 柱ToolStripMenuItem;

		private ToolStripMenuItem 墙ToolStripMenuItem;

		private ToolStripMenuItem 连梁ToolStripMenuItem;

		private ToolStripMenuItem 楼梯ToolStripMenuItem;

		private ToolStripMenuItem CAD工具TToolStripMenuItem;

		private ToolStripMenuItem 帮助HToolStripMenuItem;

		private ToolStripMenuItem e筋论坛ToolStripMenuItem;

		private SplitContainer splitContainer1;

		private TabControl tabControl2;

		private TabPage 表单管理;

		private TabPage 构件索引;

		private ToolStripContainer toolStripContainer1;

		private ToolStrip toolStrip1;

		private ToolStripButton 梁页面;

		private ToolStrip toolStrip2;

		private ToolStripButton 钢筋图形;

		private ToolStripButton 料表设置;

		private ToolStripButton 简单计算;

		private ToolStripButton 常用文字;

		private StatusStrip statusStrip1;

		private ToolStripStatusLabel toolStripStatusLabel1;

		private TreeView treeView2;

		private ToolStripButton 生成料牌;

		private ToolStripButton 墙;

		private ToolStripButton 打印;

		private ToolStripButton 墙页面;

		private ToolStripButton 连梁页面;

		private ToolStripButton 土木计算页面;

		private ToolStripButton 汇总料表;

		private Button button_Save;

		private Button button_Undo;

		private Button button_Rework;

		private ToolStripDropDownButton 小工具页面;

		private ToolStripMenuItem 梁编号ToolStripMenuItem;

		private ToolStripButton 楼梯页面;

		private ToolStripMenuItem 递增编号ToolStripMenuItem;

		private ToolStripMenuItem 柱编号ToolStripMenuItem;

		private ToolStripMenuItem 删除重叠文字ToolStripMenuItem1;

		private ToolStripMenuItem 图层管理ToolStripMenuItem;

		private ToolStripMenuItem 柱筋根数核对ToolStripMenuItem;

		private Label label1;

		private TabPage 统计表;

		public DataGridView dataGridView4;

		private Label label2;

		private Button ToExcel;

		private ToolStripMenuItem 梁标注分层ToolStripMenuItem;

		private ComboBox comboBox1;

		private CheckBox checkBox1;

		private System.Windows.Forms.Timer timer1;

		private Button button_Backup;

		private Button SS_Save;

		private ToolStripDropDownButton 基础页面;

		private ToolStripMenuItem 筏板ToolStripMenuItem;

		private ToolStripMenuItem 承台ToolStripMenuItem;

		private ToolStripMenuItem 基坑ToolStripMenuItem;

		private ToolStripMenuItem 基础ToolStripMenuItem;

		private ToolStripMenuItem 筏板ToolStripMenuItem1;

		private ToolStripMenuItem 承台ToolStripMenuItem1;

		private ToolStripMenuItem 基坑ToolStripMenuItem1;

		private ToolStripMenuItem 关于EJINToolStripMenuItem;

		private ToolStripMenuItem 递增编号ToolStripMenuItem1;

		private ToolStripMenuItem 梁编号ToolStripMenuItem1;

		private ToolStripMenuItem 柱编号ToolStripMenuItem1;

		private ToolStripMenuItem 图层管理ToolStripMenuItem1;

		private ToolStripMenuItem 柱筋根数核对ToolStripMenuItem1;

		private ToolStripMenuItem 删除重叠文字ToolStripMenuItem;

		private ToolStripMenuItem 梁标注分层ToolStripMenuItem1;

		private ToolStripMenuItem 小工具ToolStripMenuItem;

		private ToolStripMenuItem 通长筋接头分解ToolStripMenuItem;

		private ToolStripMenuItem 删除0根数行ToolStripMenuItem;

		private ToolStripMenuItem 计算构件重量ToolStripMenuItem;

		private ToolStripMenuItem 清除构件重量ToolStripMenuItem;

		private ToolStripMenuItem 替换钢筋符号ToolStripMenuItem;

		private ToolStripMenuItem 替换钢筋符号ToolStripMenuItem1;

		private ToolStripProgressBar toolStripProgressBar1;

		private ToolStripButton 导出Excel;

		private ToolStripMenuItem 拾取表数据ToolStripMenuItem;

		private ToolStripMenuItem 拾取表数据ToolStripMenuItem1;

		private ToolStripMenuItem 斜屋面梁ToolStripMenuItem;

		private ToolStripButton 斜屋面梁;

		private ToolStripButton 导出PDF;

		private System.Windows.Forms.Timer timer2;

		private ToolStripDropDownButton toolStripDropDownButton1;

		private ToolStripMenuItem 数据表ToolStripMenuItem;

		private ToolStripMenuItem 平面图ToolStripMenuItem;

		private ToolStripMenuItem 条码标识牌ToolStripMenuItem;

		private ToolStripMenuItem 使用帮助ToolStripMenuItem;

		private ToolStripDropDownButton 板页面;

		private ToolStripMenuItem 分段通长筋ToolStripMenuItem;

		private ToolStripMenuItem 楼层板ToolStripMenuItem;

		private ToolStripMenuItem 分段通长筋ToolStripMenuItem1;

		private ToolStripMenuItem 梁支座布筋ToolStripMenuItem;

		private ToolStripMenuItem 梁支座布筋ToolStripMenuItem1;

		private ToolStripMenuItem 楼层板ToolStripMenuItem1;

		private ToolStripMenuItem 数据表ToolStripMenuItem1;

		private ToolStripMenuItem 平面图ToolStripMenuItem1;

		private ToolStripMenuItem 土木计算ToolStripMenuItem;

		private TextBox textBox_bz;

		private Button 打印索引;

		private ToolStripButton 备忘记录;

		private ToolStripMenuItem 备忘记录ToolStripMenuItem;

		private ToolStripMenuItem 拾取数据ToolStripMenuItem;

		private ToolStripMenuItem 拾取数据ToolStripMenuItem1;

		private ToolStripMenuItem 调整料表行高ToolStripMenuItem;

		private ToolStripMenuItem 配筋标注合并ToolStripMenuItem;

		private ToolStripMenuItem 配筋标注合并ToolStripMenuItem1;

		private Label label3;

		private ToolStripMenuItem 计算器ToolStripMenuItem;

		private ToolStripButton 人防页面;

		public MainForm()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Must run before anything reads essInfo, g_setup or t_setup. Each deserialize that
		/// returns null leaves the field's default object in place.
		/// </summary>
		private void SetValue()
		{
			obj = met.BinaryDeserialize(Application.StartupPath + "\\Setup.dat");
			if (obj != null)
			{
				essInfo = (EssInfo)obj;
				EssInfo.dqszPath = setPath + essInfo.dqsz + "\\";
				EssInfo.maxTime = essInfo.time;
			}
			obj = met.BinaryDeserialize(setPath + "0.dat");
			if (obj != null)
			{
				g_setup = (GlobalSetup)obj;
			}
			// The setting is read as minutes for timer2. For example, "10" gives 10 × 60000 =
			// 600000 ms, while 30 is cut to 29 × 60000 = 1740000 ms. A value of 0 or less disables
			// the timer.
			if (met.TextToInt(g_setup.dszdbc) > 0)
			{
				int num = met.TextToInt(g_setup.dszdbc);
				if (num == 30)
				{
					num--;
				}
				timer2.Interval = num * 60000;
			}
			else
			{
				timer2.Enabled = false;
			}
			// Retries until t.dat deserializes: if it is missing, the GJBTS folder is copied to
			// NewTS once and the loop tries again from NewTS; where NewTS still has no readable
			// t.dat, the default table settings are written there.
			while (true)
			{
				obj = met.BinaryDeserialize(EssInfo.dqszPath + "\\t.dat");
				if (obj == null)
				{
					// With no t.dat in the current folder, the first pass copies GJBTS to NewTS
					// when NewTS is absent. A later pass that is already on NewTS stops copying
					// and writes default settings there, so the loop ends in at most three passes.
					string text = setPath + "\\NewTS";
					if (!Directory.Exists(text))
					{
						met.CopyDirectory(setPath + "\\GJBTS", setPath + "\\NewTS", "");
					}
					else if (essInfo.dqsz == "\\NewTS")
					{
						// t_setup.SetValue fills the default values, and they are saved as t.dat
						// so the next start finds a readable file; the row-height check below is
						// skipped on this path.
						t_setup.SetValue(t_setup);
						met.BinarySerialize(EssInfo.dqszPath + "t.dat", t_setup);
						break;
					}
					essInfo.dqsz = "\\NewTS";
					EssInfo.dqszPath = setPath + essInfo.dqsz + "\\";
					continue;
				}
				t_setup = (TableSetup)obj;
				// Row heights under 30 are replaced with 44; a stored 20 becomes 44, while 30 or
				// more is kept as it is.
				if (t_setup.Lb_hg < 30)
				{
					t_setup.Lb_hg = 44;
				}
				break;
			}
		}

		/// <summary>
		/// Order matters: SetValue must finish before t_setup is handed to detailTable, before the
		/// splitter uses Fgkkd and before g_setup reaches Acad.
		/// </summary>
		private void MainForm_Load(object sender, EventArgs e)
		{
			SetValue();
			if (EssInfo.state == 3 && File.Exists(setPath + "\\合作单位.dat"))
			{
				Text = met.QiDongWangLuoShuo();
			}
			comboBox1.Hide();
			checkBox1.Hide();
			dgv = dataGridView1;
			detailTable = new DetailTable();
			detailTable.t_setup = t_setup;
			detailTable.CurrentDataGridView(dataGridView1, 16);
			treeView1.ImageList = imageList1;
			LiaoBiaoWenJianZhuanHuan();
			RefreshTreeView();
			// Acad receives g_setup before NewBoFang runs. If NewBoFang throws, g_setup.xtyyts is
			// turned off, and the result is written to 0.dat on close.
			Acad.g_setup = g_setup;
			try
			{
				Acad.NewBoFang();
			}
			catch
			{
				g_setup.xtyyts = false;
			}
			Jaltenix.梁分析.Radio = Acad.BoFang;
			// The pipe server runs on a background thread, so it does not keep the process alive
			// after the form closes.
			Thread myThread = new Thread(new ThreadStart(StartPipeServer));
			myThread.IsBackground = true;
			myThread.Start();
			// KeyPreview lets the form see key presses before the focused control, which the
			// Ctrl+S, Alt+S, Ctrl+Z and Ctrl+Y shortcuts in the tooltips depend on.
			KeyPreview = true;
			ToolTip toolTip = new ToolTip();
			toolTip.AutoPopDelay = 5000;
			toolTip.InitialDelay = 1000;
			toolTip.ReshowDelay = 500;
			toolTip.ShowAlways = true;
			toolTip.SetToolTip(button_Save, "Ctrl+S");
			toolTip.SetToolTip(button_Backup, "Alt+S");
			toolTip.SetToolTip(button_Undo, "Ctrl+Z");
			toolTip.SetToolTip(button_Rework, "Ctrl+Y");
			// t_setup.Fmdwmc is used as an image file path; when that file does not exist, a fixed
			// image under the startup folder is shown instead.
			if (File.Exists(t_setup.Fmdwmc))
			{
				pictureBox1.Image = Image.FromFile(t_setup.Fmdwmc);
			}
			else
			{
				pictureBox1.Image = Image.FromFile(Path.Combine(Application.StartupPath, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok("仏仌仧仾仼仭仱仯伣仼仾仰厀伖伣仧仮仹襵仧仱仴仱仼仩仧仭仭仺仺仧仯仵仧仱任仼仹伡仳仧仭仯伨伩仫仳伀仩伣仧仱任仼嗔仜仛仳積仳俖仳仾仱仼仧仼仹仹仰仰仳仧仱伈伡")));
			}
			pictureBox2.Image = Image.FromFile(Path.Combine(Application.StartupPath, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok("仏仌仧仾仼仭仱仯伣仼仾仰厀伖伃仧仮仹襵仧仱仴仱仼仩仧仭仭仺仺仧仯仵仧仱任仼仹丠仭仱伣仳嗔仜仛仳積仳俖伣任仲仼仧仯並嵿伪代仮们仧任仩伇仲仧仱嗔仜仛仳積仳俖仾仼仼任伦仹仱仩伲伥伣仧仱任仼仭仯仧伣仮们仧任仩伇仲嵿伪代仮们仧任仩伇仲箑箑嚲伳伯伡伵伻伸伨伮伲伯伡伳伣仼佭伳伳伸伮伡伲伳伪伬")));

			// A value of 0 docks both toolbars in the top panel; any other value puts toolStrip1
			// on the left and toolStrip2 on the right. MainForm_FormClosing stores the choice
			// again by checking whether toolStrip1's panel is docked left.
			if (g_setup.toolStrip_location == 0)
			{
				toolStrip1.Parent = toolStripContainer1.TopToolStripPanel;
				toolStrip2.Parent = toolStripContainer1.TopToolStripPanel;
				toolStrip1.Location = new Point(3, 80);
				toolStrip2.Location = new Point(3, 150);
			}
			else
			{
				toolStrip1.Parent = toolStripContainer1.LeftToolStripPanel;
				toolStrip2.Parent = toolStripContainer1.RightToolStripPanel;
				toolStrip1.Location = new Point(0, 40);
				toolStrip2.Location = new Point(0, 40);
			}
			// Both grids share the same edit, mouse, double-click and row-height handlers, so
			// those handlers must work on whichever grid raised the event; only dataGridView1 gets
			// the value-changed and key handlers.
			dataGridView1.CellEndEdit += dataGridView_CellEndEdit;
			dataGridView1.CellValueChanged += dataGridView1_CellValueChanged;
			dataGridView2.CellEndEdit += dataGridView_CellEndEdit;
			contextMenuStrip1.ItemClicked += contextMenuStrip1_ItemClicked;
			dataGridView1.CellMouseDown += dataGridView_CellMouseDown;
			dataGridView2.CellMouseDown += dataGridView_CellMouseDown;
			dataGridView1.MouseDown += dataGridView_MouseDown;
			dataGridView2.MouseDown += dataGridView_MouseDown;
			dataGridView1.CellDoubleClick += dataGridView_CellDoubleClick;
			dataGridView2.CellDoubleClick += dataGridView_CellDoubleClick;
			dataGridView1.RowHeightChanged += dataGridView_RowHeightChanged;
			dataGridView2.RowHeightChanged += dataGridView_RowHeightChanged;
			dataGridView1.KeyDown += dataGridView1_KeyDown;
			splitContainer1.SplitterMoved += splitContainer1_SplitterMoved;
			splitContainer1.SplitterDistance = t_setup.Fgkkd;
			treeView1.NodeMouseClick += treeView1_NodeMouseClick;
			treeView1.BeforeLabelEdit += treeView1_BeforeLabelEdit;
			treeView1.AfterLabelEdit += treeView1_AfterLabelEdit;
			contextMenuStrip2.ItemClicked += contextMenuStrip2_ItemClicked;
			// When the title is not the one set by the earlier network branch, EssInfo.state picks
			// the edition. Any state other than 0 selects the civil edition, which disables the
			// segmented bar, sloped roof beam and civil-defence entries.
			if (Text != "Zega GJE配")
			{
				if (EssInfo.state == 0)
				{
					Text = "Zega G+JE";
					EssInfo.versions = "Zega G+JE";
				}
				else
				{
					Text = "土建明细";
					EssInfo.versions = "土建明细";
					分段通长筋ToolStripMenuItem.Enabled = false;
					分段通长筋ToolStripMenuItem1.Enabled = false;
					斜屋面梁ToolStripMenuItem.Enabled = false;
					斜屋面梁.Enabled = false;
					人防页面.Enabled = false;

				}
			}

			// Runs only in the state-0 edition when EssInfo.id is not 16 characters long, and it
			// saves dataGridView1 only when xiugaishuju reports true.
			if (EssInfo.id.Length != 16 && EssInfo.state == 0 && Text == "Zega G+JE")
			{
				if (met.xiugaishuju(dataGridView1))
				{
					SaveDataGridView(dataGridView1, "");
				}
			}
			// Removes each .zega file in the opened project and floor folder that lacks a .dat of
			// the same name; for example, "A.zega" is deleted when "A.dat" is missing.
			string text2 = gjbPath + t_setup.Open_xm + "\\" + t_setup.Opens_lc;
			if (Directory.Exists(text2))
			{
				string[] files = Directory.GetFiles(text2);
				string[] array = files;
				foreach (string text3 in array)
				{
					if (text3.EndsWith(".zega"))
					{
						string text4 = text3.Replace(".zega", ".dat");
						if (!File.Exists(text4))
						{
							File.Delete(text3);
						}
					}
				}
			}
			// SaveTemp runs first, then Undo, Redo and Save start disabled.
			SaveTemp();
			button_Undo.Enabled = false;
			button_Rework.Enabled = false;
			button_Save.Enabled = false;
			toolStripProgressBar1.Visible = false;
			// The extra menu is built only when the startup folder holds more than two zip files;
			// names containing "report", "_update" or "zegagj" are skipped.
			string[] files2 = Directory.GetFiles(Application.StartupPath, "*.zip");
			if (files2.Length <= 2)
			{
				return;
			}
			List<string> list = new List<string>();
			string[] array2 = files2;
			foreach (string text5 in array2)
			{
				if (!text5.Contains("report") && !text5.Contains("_update") && !text5.Contains("zegagj"))
				{
					// Takes the file name after the last backslash and drops the four-character
					// ".zip": for "C:\App\v1.zip" the last backslash is at 6 and the length is 13,
					// so Substring(7, 13 − 6 − 5 = 2) gives "v1".
					list.Add(text5.Substring(text5.Replace('/', '\\').LastIndexOf("\\") + 1, text5.Length - text5.Replace('/', '\\').LastIndexOf("\\") - 5));
				}
			}
			if (list.Count <= 0)
			{
				return;
			}
			ToolStripMenuItem toolStripMenuItem = new ToolStripMenuItem("LastVersion");
			menuStrip1.Items.Add(toolStripMenuItem);
			for (int j = 0; j < list.Count; j++)
			{
				ToolStripMenuItem value = new ToolStripMenuItem(list[j], null, windowNewMenu_Click);
				toolStripMenuItem.DropDownItems.Add(value);
			}
		}

		/// <summary>
		/// ToolStripMenuItem.ToString returns the item's text, which is the zip name without its
		/// extension, so the path is rebuilt and opened with the shell's handler for zip files.
		/// </summary>
		private void windowNewMenu_Click(object sender, EventArgs e)
		{
			Process.Start(Application.StartupPath + "\\" + sender.ToString() + ".zip");
		}

		/// <summary>
		/// An enabled Save button stands for unsaved changes. Cancel stops the close, Yes saves
		/// dataGridView1 first, and No closes without saving; the settings below are written in
		/// either of the last two cases.
		/// </summary>
		private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			if (button_Save.Enabled)
			{
				DialogResult dialogResult = MessageBox.Show("文件没有保存，需要保存当前表吗？", "提醒", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk);
				if (dialogResult == DialogResult.Cancel)
				{
					e.Cancel = true;
					return;
				}
				if (dialogResult == DialogResult.Yes)
				{
					SaveDataGridView(dataGridView1, "");
				}
			}
			if (toolStrip1.Parent.Dock == DockStyle.Left)
			{
				g_setup.toolStrip_location = 1;
			}
			else
			{
				g_setup.toolStrip_location = 0;
			}
			met.BinarySerialize(setPath + "0.dat", g_setup);
			// EssInfo.maxTime is copied into essInfo.time only when it is positive, so a zero
			// value does not overwrite the stored time.
			if (EssInfo.maxTime > 0f)
			{
				essInfo.time = EssInfo.maxTime;
			}
			met.BinarySerialize(Application.StartupPath + "\\Setup.dat", essInfo);
			SaveTreeViewToXml(treeView1);
			DeleteBackup();

		}

		/// <summary>
		/// g_setup.gjbbfbl is read as a retention period in days; null or "0" turns pruning off.
		/// Only the subfolders directly under the backup folder of the open project are scanned.
		/// </summary>
		private void DeleteBackup()
		{
			if (g_setup.gjbbfbl != null && g_setup.gjbbfbl != "0")
			{
				string text = Application.StartupPath + "仹仺仾板倖倖仧仯仵仧仱任仼仾仼仯仺仴仵仺仪仯仧仯仴仹仧仧仾仲仹任仺仼不怖仧任仧仹仭仩仮仰址不不" + open_xm;
				if (!Directory.Exists(text))
				{
					return;
				}
				int num = met.TextToInt(g_setup.gjbbfbl);
				// Matches a year-month-day-hour:minute stamp in a file path; files without such a
				// stamp are never deleted.
				string text2 = "\\d{4}-((0?[1-9])|1[0-2])-((0?[1-9])|[12]\\d|(3)[01])-[0-2][0-9]:([0-5]?[0-9])";
				string[] directories = Directory.GetDirectories(text);
				for (int i = 0; i < directories.Length; i++)
				{
					string[] files = Directory.GetFiles(directories[i]);
					string[] array = files;
					foreach (string file in array)
					{
						if (file != "" && Regex.IsMatch(file, text2))
						{
							Match match = Regex.Match(file, text2);
							DateTime dateTime = DateTime.Parse(match.Value);
							// OLE Automation dates count days, so adding num compares in whole
							// days: with num = 7, a file whose stamp is more than seven days
							// before now is deleted.
							if (dateTime.ToOADate() + num < DateTime.Now.ToOADate())
							{
								File.Delete(file);
							}
						}
					}
				}
			}
		}
	}
}
