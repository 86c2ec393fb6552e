/*
 * Lets a user lay out lapped, segmented reinforcing bars in a CAD drawing and read drawn bars back
 * as rows for a bar schedule. Settings come from a binary-serialized FloorSetup at Load and are
 * written back on close. The drawing buttons call GetValue and then BasicData, which fill fields
 * that every later step reads (joint length, end deductions, bend allowances, stock step). The
 * layout path turns measured dimensions into zones (starts/ends), steps joint positions through
 * them, writes the result as "a+b+c" plan text and draws each plan as a polyline carrying a
 * numeric code. The pick path decodes that code from drawn polylines and passes the rows to
 * onSetArrayList subscribers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using Publics;
namespace Floor
{
	/// <summary>
	/// Form whose handlers share their intermediate results through the private fields below, so
	/// one handler's output (mdcc, starts, ends, jtcd and others) is the next step's input.
	/// </summary>
	public class HuaFenDuanXian:Form
	{
		public delegate void onSetArrayListEventHandler(ArrayList arrL);
		private onSetArrayListEventHandler onSetArrayListHandler = null;
		/// <summary>
		/// Custom add/remove using the usual lock-free pattern: read the current delegate, combine
		/// or remove, and publish with CompareExchange; if another thread changed the field in
		/// between, the loop retries with the new value.
		/// </summary>
		public event onSetArrayListEventHandler onSetArrayList {
			add {
				onSetArrayListEventHandler onSetArrayListEventHandler = this.onSetArrayListHandler;
				onSetArrayListEventHandler onSetArrayListEventHandler2;
				do {
					onSetArrayListEventHandler2 = onSetArrayListEventHandler;
					onSetArrayListEventHandler onSetArrayListEventHandler3 = (onSetArrayListEventHandler)Delegate.Combine(onSetArrayListEventHandler2, value);
					onSetArrayListEventHandler = Interlocked.CompareExchange<onSetArrayListEventHandler>(ref this.onSetArrayListHandler, onSetArrayListEventHandler3, onSetArrayListEventHandler2);
				} while (onSetArrayListEventHandler != onSetArrayListEventHandler2);
			} remove {
				onSetArrayListEventHandler onSetArrayListEventHandler = this.onSetArrayListHandler;
				onSetArrayListEventHandler onSetArrayListEventHandler2;
				do {
					onSetArrayListEventHandler2 = onSetArrayListEventHandler;
					onSetArrayListEventHandler onSetArrayListEventHandler3 = (onSetArrayListEventHandler)Delegate.Remove(onSetArrayListEventHandler2, value);
					onSetArrayListEventHandler = Interlocked.CompareExchange<onSetArrayListEventHandler>(ref this.onSetArrayListHandler, onSetArrayListEventHandler3, onSetArrayListEventHandler2);
				} while (onSetArrayListEventHandler != onSetArrayListEventHandler2);
			}
		}
		/// <summary>
		/// Replaced in Load when the settings file deserializes; otherwise these defaults stay in
		/// use and are saved on close.
		/// </summary>
		private FloorSetup f_setup = new FloorSetup();
		/// <summary>
		/// Must be assigned by the caller before the form loads, because Load reads bzys and bzzg
		/// from it without a null check.
		/// </summary>
		public GlobalSetup g_setup;
		private Methods met = new Methods();
		private Acad cad = new Acad();
		/// <summary>
		/// Set only by the grid constructor; huoqubianhao reads it when the second tab is selected.
		/// </summary>
		private DataGridView dgv;
		private string jtxs;
		/// <summary>
		/// Values from a drag selection of dimension lines: element 0 gives the direction, element
		/// 1 the base coordinate, and the rest are positions measured from that base.
		/// </summary>
		private List<double> lssj;
		/// <summary>
		/// Running distances along the bar, always starting with 0; pairs after the first entry
		/// bound the support spans used to build zones.
		/// </summary>
		private List<int> mdcc;
		private List<int> gjkcc;
        /// <summary>
        /// Parallel to ends: zone i runs from starts[i] to ends[i], in bar-length units, and is
        /// where joints may be placed.
        /// </summary>
        private List<int> starts;
        private List<int> ends;
        /// <summary>
        /// Joint positions of the first and second bar rows; both begin with 0 and end at or past
        /// zcd.
        /// </summary>
        private List<int> pjjdwz1;
        private List<int> pjjdwz2;
        /// <summary>
        /// Left and right bend segment lengths parsed from the text boxes; their count must match
        /// the end type (see duanbuwanzheshuju).
        /// </summary>
        private List<int> zwzsj;
        private List<int> ywzsj;
		/// <summary>
		/// sdcd is the first segment length, zdkj/ydkj the end deductions, zdysl/ydysl the per-end
		/// bend allowances that BasicData derives from the bar diameter.
		/// </summary>
		private int sdcd, zdkj, ydkj, zdysl, ydysl;
		private bool h3fx = false;
		/// <summary>
		/// xy is a direction flag (0 or 1), gshj a bar count, zcd the usable bar length, jtcd the
		/// joint length, jc the step from one joint to the next (stock length minus jtcd).
		/// </summary>
		private int xy, gshj, zcd, jtcd, jc;
		private IContainer components = null;
		private Label label_jtms;
		private TextBox textBox_pjfa2;
		private Label label40;
		private TextBox textBox_pjfa1;
		private Button 拾取尺寸布筋;
		private Button 标注尺寸;
		private ComboBox comboBox_jtqy;
		private CheckBox checkBox_sxbj;
		private ComboBox comboBox_qscd1;
		private CheckBox checkBox_h3fx;
		private Label label39;
		private Button 按方案布筋;
		private ComboBox comboBox_qscd2;
		private Label label34;
		private Label label38;
		private ComboBox comboBox_ckcd;
		private ComboBox comboBox_yccd1;
		private Label label35;
		private Label label37;
		private ComboBox comboBox_pjxx;
		private ComboBox comboBox_cdqz;
		private Label label36;
		private Label label2;
		private TextBox textBox_tcj;
		private ComboBox comboBox_dbkj;
		private Label label5;
		private ComboBox comboBox_zdlx;
		private ImageList imageList1;
		private Label label6;
		private ImageList imageList2;
		private ComboBox comboBox_ydlx;
		private Label label7;
		private Label label8;
		private TextBox textBox_zwzsj;
		private TextBox textBox_ywzsj;
		private Label label9;
		private Button 拾取分段筋数据;
		private TabControl tabControl1;
		private TabPage tabPage1;
		private TabPage tabPage2;
		private Button 板设置选项;
		private Button 拾取单根分段筋;
		private Button 拾取无梁板数据;
		private ComboBox comboBox_xtjg;
		private Label label1;
		private TextBox textBox_bzzg;
		private ComboBox comboBox_bzys;
		private Label label14;
		private Label label13;
		private TextBox textBox_xybh;
		private Label label3;
		private ComboBox comboBox_jtms;

		/// <summary>
		/// CheckForIllegalCrossThreadCalls is static, so turning it off here affects every control
		/// in the process, not just this form.
		/// </summary>
		public HuaFenDuanXian()
		{
			//
			// Windows 窗体设计器支持所必需的
			//
			Control.CheckForIllegalCrossThreadCalls = false;
			this.InitializeComponent();
		}
		/// <summary>
		/// Only this constructor supplies the grid that huoqubianhao scans; a form built with the
		/// parameterless one has no grid to read.
		/// </summary>
		public HuaFenDuanXian(DataGridView dataGridView1)
		{
			//
			// Windows 窗体设计器支持所必需的
			//
			Control.CheckForIllegalCrossThreadCalls = false;
			this.InitializeComponent();
			this.dgv = dataGridView1;
		}

		private void HuaFenDuanXian_Load(object sender, EventArgs e)
		{
			#region 窗体控件初始化
			// Puts the form at the top-right corner of the primary screen.
			int width = SystemInformation.PrimaryMonitorSize.Width;
			this.Location = new Point(width - base.Width, 0);
			object obj = this.met.BinaryDeserialize(EssInfo.dqszPath + "\\楼板操作_FloorSetup.dll");   // 读取软件设置参数
			if (obj != null) {   // 如果对象不为空
				this.f_setup = (FloorSetup)obj;
			}
			// The loop starts at 1, so the first comma item is never added; named options keep a
			// trailing code (for example -1) that GetValue extracts with a regex.
			string text = "择优选短-1,大放脚自然断-1,猫儿腿机械破开-2,0,300,600,800,1000,1200,1500,1600,1800,2000,2500,3000";
			string[] array = text.Split(',');
			for (int i = 1; i < array.Length; i++) {
				this.comboBox_qscd1.Items.Add(array[i]);
				this.comboBox_qscd2.Items.Add(array[i]);
			}
			// As above, the first item ("0") is skipped, so the list starts at 300.
			text = "0,300,600,800,1000,1200,1500,1600,1800,2000,2500";
			array = text.Split(',');
			for (int i = 1; i < array.Length; i++) {
				this.comboBox_yccd1.Items.Add(array[i]);
			}
			this.textBox_tcj.Text = this.f_setup.fdtcj;
			this.comboBox_zdlx.Text = this.f_setup.zdlx;
			this.comboBox_ydlx.Text = this.f_setup.ydlx;
			this.textBox_zwzsj.Text = this.f_setup.zwzsj;
			this.textBox_ywzsj.Text = this.f_setup.ywzsj;
			this.comboBox_dbkj.Text = this.f_setup.dbkj;
			this.comboBox_jtqy.Text = this.f_setup.jtqy;
			this.comboBox_pjxx.Text = this.f_setup.pjxx;
			this.comboBox_qscd1.Text = this.f_setup.qscd1.ToString();
			this.comboBox_qscd2.Text = this.f_setup.qscd2.ToString();
			this.comboBox_yccd1.Text = this.f_setup.yccd1.ToString();
			this.comboBox_cdqz.Text = this.f_setup.cdqz.ToString();
			this.comboBox_ckcd.Text = this.f_setup.ckcd.ToString();
			this.comboBox_xtjg.Text = this.f_setup.xtjg.ToString();
			// Reads g_setup, which is why it must be set before Show.
			this.comboBox_bzys.Text = this.g_setup.bzys;
			this.textBox_bzzg.Text = this.g_setup.bzzg.ToString();
			// Restores deduction entries typed in earlier sessions (see comboBox_dbkj_Validating).
			if (this.f_setup.ldkj != null) {
				string[] ldkj = this.f_setup.ldkj;
				for (int i = 0; i < ldkj.Length; i++) {
					string item = ldkj[i];
					this.comboBox_dbkj.Items.Add(item);
				}
			}
			#endregion
		}

		private void HuaFenDuanXian_FormClosing(object sender, FormClosingEventArgs e)
		{
			this.cad.SetWindow(1);
			// Writes to the same path Load reads from, so the next Load restores this session's
			// values.
			this.met.BinarySerialize(EssInfo.dqszPath + "\\楼板操作_FloorSetup.dll", this.f_setup);
		}

		#region 事件
		private void textBox_tcj_Leave(object sender, EventArgs e)
		{
			// The setting is copied only when focus leaves the box; GetValue copies it again
			// before layout.
			this.f_setup.fdtcj = this.textBox_tcj.Text;
		}

		private void comboBox_zdlx_DrawItem(object sender, DrawItemEventArgs e)
		{
			// Left and right end-type combos are owner-drawn, each item as a picture from its own
			// image list.
			this.Combo_DrawImage(sender, e, this.imageList1);
		}

		private void comboBox_ydlx_DrawItem(object sender, DrawItemEventArgs e)
		{
			this.Combo_DrawImage(sender, e, this.imageList2);
		}
		/// <summary>
		/// 绘制两端锚固类型ComboBox中选中项的图像
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		/// <param name="imageList1"></param>
		private void Combo_DrawImage(object sender, DrawItemEventArgs e, ImageList imageList1)
		{
			// Selected rows get a vertical gradient with a border; other rows are filled white.
			if ((e.State & DrawItemState.Selected) != DrawItemState.None) {//判断选择项的状态，若该项被选中则执行以下语句：
				LinearGradientBrush brush = new LinearGradientBrush(e.Bounds, Color.FromArgb(255, 251, 237), Color.FromArgb(255, 236, 181), LinearGradientMode.Vertical);
				Rectangle rect = new Rectangle(3, e.Bounds.Y, e.Bounds.Width - 3, e.Bounds.Height - 2);
				e.Graphics.FillRectangle(brush, rect);
				Pen pen = new Pen(Color.FromArgb(229, 195, 101));
				e.Graphics.DrawRectangle(pen, rect);
			}
			else {
				SolidBrush brush = new SolidBrush(Color.FromArgb(255, 255, 255));
				e.Graphics.FillRectangle(brush, e.Bounds);
			}
			int i = e.Index;//索引i
			// Index -1 (nothing to draw, such as the closed edit part with no item) falls back to
			// image 1; otherwise the image index equals the item index, so images must stay in
			// item order.
			if (i == -1) i = 1;
			Image img = imageList1.Images[i];
			Rectangle imgRect = new Rectangle(3, e.Bounds.Y, 70, 22);
			e.Graphics.DrawImage(img, imgRect);
		}

		private void comboBox_dbkj_Validating(object sender, CancelEventArgs e)
		{
			// A value not already in the saved list is added to the combo, and the saved list is
			// rebuilt from all combo items so it persists; a value already present is skipped,
			// which avoids duplicates.
			if (this.f_setup.ldkj == null || !this.f_setup.ldkj.Contains(this.comboBox_dbkj.Text)) {
				this.comboBox_dbkj.Items.Add(this.comboBox_dbkj.Text);
				int count = this.comboBox_dbkj.Items.Count;
				this.f_setup.ldkj = new string[count];
				for (int i = 0; i < count; i++) {
					this.f_setup.ldkj[i] = this.comboBox_dbkj.Items[i].ToString();
				}
			}
		}

		/// <summary>
		/// 拾取尺寸布筋按钮点击事件
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void 拾取尺寸布筋_Click(object sender, EventArgs e)
		{
			// Overall order: connect, read and check the form (GetValue), derive the shared data
			// (BasicData), measure the spans, build zones, compute both joint rows, then describe
			// and draw each row.
			if (!cad.ConnectCAD(g_setup))
				return;
			if (!GetValue())           // 获取参数
			{
				return;
			}
			try {
				cad.AddLayer(GlobalSetup.mymiddledx, 4);
				cad.AddLayer(GlobalSetup.mymulinedx, 3);
				// Must run before any length math below, since it sets zdkj, ydkj, zdysl, ydysl,
				// jtcd and jc.
				BasicData(f_setup.fdtcj, f_setup.dbkj, f_setup.ldw);         // 计算基础数据
				// Wall foundations lay bars by start length instead of by zones.
				if (f_setup.jtqy == "墙体基础")
				{
					this.bufenquyu();
				}
				else {
					this.mdcc = new List<int>();
					// lqcc set: the user clicks the dimension points one by one; otherwise the
					// dimension lines are drag-selected.
					if (this.f_setup.lqcc) {                         // 如果勾选了，测量长度
						MeasuringLength(checkBox_sxbj);
					}
					else {                                            // 没有勾选，框选各尺寸线
						this.lssj = cad.DragSelectLine_OneWay(this.f_setup.lbx, this.g_setup.gldydx);
						if (this.lssj.Count == 0) {
							return;
						}
						// mdcc becomes 0 followed by each selected position minus the base; e.g.
						// lssj {0, 1000, 4000, 4600, 9000} gives mdcc {0, 3000, 3600, 8000} after
						// met.ceiling with step 1.
						this.xy = met.ceiling(this.lssj[0], 1);
						this.checkBox_sxbj.Checked = this.met.IntToBool(this.xy);
						this.mdcc.Add(0);
						for (int i = 2; i < this.lssj.Count; i++) {
							this.mdcc.Add(this.met.ceiling(this.lssj[i] - this.lssj[1], 1));
						}
						this.checkBox_sxbj.Checked = this.met.IntToBool(this.xy);
					}
					// (Count + 2) % 2 equals Count % 2; an odd count cannot form span pairs, so
					// the user is told and nothing is drawn.
					if ((this.mdcc.Count + 2) % 2 > 0) {    // 框选的数量不是偶数
						this.cad.ClickSelectPoint("有效尺寸数量为无效数据，请重新测量");
					}
					else {
						this.checkBox_sxbj.Checked = ((this.xy > 0) ? true : false);
						// If one stock bar already covers the whole bar (length less deductions,
						// plus bends, minus allowances), a single bar is drawn instead of lapped
						// segments.
						if (this.f_setup.yccd1 > this.mdcc[this.mdcc.Count - 1] - this.zdkj - this.ydkj + this.zwzsj.Sum() + this.ywzsj.Sum() - this.zdysl - this.ydysl) {
							this.buchaoyuancaichangdu(this.mdcc[this.mdcc.Count - 1]);
						}
						else {
							// The last character of the zone option is the divisor: "吊搭1/3" gives
							// 3, "吊搭1/4" gives 4.
							int num = int.Parse(this.f_setup.jtqy.Substring(this.f_setup.jtqy.Length - 1));
							this.gjkcc = new List<int>();
							this.starts = new List<int>();   // 区域起点
							this.ends = new List<int>();      // 区域终点
							// Usable length is the last measured distance less both end
							// deductions.
							this.zcd = this.mdcc[this.mdcc.Count - 1] - (this.zdkj + this.ydkj);
							// Zones sit inside each span, trimmed by span/num at both sides; with
							// mdcc {0, 3000, 3600, 8000} and num 3 the span is 600 and the zone is
							// 3200..3400.
							if (this.f_setup.jtqy.Contains("吊搭")) {
								for (int i = 2; i < this.mdcc.Count; i += 2) {
									this.gjkcc.Add(this.mdcc[i] - this.mdcc[i - 1]);
									this.starts.Add(this.mdcc[i - 1] + this.gjkcc[this.gjkcc.Count - 1] / num);
									this.ends.Add(this.mdcc[i] - this.gjkcc[this.gjkcc.Count - 1] / num);
								}
								this.JunctionCompute(this.FirstStageLength(), "吊搭");
							}
							else if (this.f_setup.jtqy.Contains("点柱式")) {
								this.starts.Add(0);
								for (int i = 2; i < this.mdcc.Count; i += 2) {
									this.gjkcc.Add(this.mdcc[i] - this.mdcc[i - 1]);
									this.ends.Add(this.mdcc[i - 1] + this.gjkcc[this.gjkcc.Count - 1] / num);
									this.starts.Add(this.mdcc[i] - this.gjkcc[this.gjkcc.Count - 1] / num);
								}
								this.ends.Add(this.zcd);
								this.JunctionCompute(this.FirstStageLength(), "点柱式");
							}
							this.textBox_pjfa1.Text = this.JunctionDescribe(this.pjjdwz1);
							// The clicked point is the lower-left of the first row; the second row
							// reuses it with an offset.
							double[] array = cad.ClickSelectPoint("请点正确的左侧钢筋下部位置：");
							TextToDrawPolyLine(this.textBox_pjfa1.Text, array);
							// Zone boundary lines are drawn only for the first row and the flag is
							// cleared, so a later run draws them only if GetValue reads the
							// checkbox again.
							if (this.h3fx) {
								this.DrawArsaLine(array, this.checkBox_sxbj.Checked);
								this.h3fx = false;
							}
							this.textBox_pjfa2.Text = this.JunctionDescribe(this.pjjdwz2);
							// The second row is offset by xtjg: along x when bars run vertically,
							// downward in y when they run horizontally.
							if (this.checkBox_sxbj.Checked) {
								array[0] += this.f_setup.xtjg;
							}
							else {
								array[1] -= this.f_setup.xtjg;
							}
							this.TextToDrawPolyLine(this.textBox_pjfa2.Text, array);
						}
					}
				}
			}
			catch (Exception ex) {
				MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			this.Activate();
		}

		private void 按方案布筋_Click(object sender, EventArgs e)
		{
			if (!cad.ConnectCAD(g_setup))
				return;
			if (!GetValue())           // 获取参数
			{
				return;
			}
			// Redraws the plans already in the two text boxes, so the shared fields must be
			// rebuilt from the current settings first.
			BasicData(f_setup.fdtcj, f_setup.dbkj, f_setup.ldw);         // 计算基础数据

			double[] array = new double[3];
			// Plans of 6 characters or fewer are not drawn; if only the second row is drawn, it
			// uses the unpicked point {0, 0, 0} plus the offset.
			if (this.textBox_pjfa1.Text.Length > 6)
			{
				array = cad.ClickSelectPoint("请点正确的左侧钢筋下部位置：");
				this.TextToDrawPolyLine(this.textBox_pjfa1.Text, array);
			}
			if (this.textBox_pjfa2.Text.Length > 6)
			{
				if (this.checkBox_sxbj.Checked) {
					array[0] += this.f_setup.xtjg;
				}
				else {
					array[1] -= this.f_setup.xtjg;
				}
				this.TextToDrawPolyLine(this.textBox_pjfa2.Text, array);
			}
			this.Activate();
		}
		/// <summary>
		/// 标注尺寸
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void 标注尺寸_Click(object sender, EventArgs e)
		{
			if (!this.GetValue())    // 获取参数
				return;
			if (!this.cad.ConnectCAD(this.g_setup))
				return;
			// Uses the text box directly rather than f_setup.fdtcj, which is only updated when the
			// box loses focus or GetValue runs.
			this.BasicData(this.textBox_tcj.Text, this.f_setup.dbkj, this.f_setup.ldw);  // 计算基础数据          
			this.cad.DimensionReinforcingBarsLength1(this.g_setup.bzzg);      // 标注钢筋长度
			this.Activate();
		}

		private void 拾取分段筋数据_Click(object sender, EventArgs e)
		{
			try {
				// GetValue is skipped unless the label colour changed, so f_setup keeps the values
				// from the last GetValue.
				if (this.g_setup.bzys != this.comboBox_bzys.Text) {           // 如果颜色与上次不同获取参数
					if (!this.GetValue()) {                                       // 获取参数
						return;
					}
				}
				if (this.cad.ConnectCAD(this.g_setup)) {
					ArrayList arrayList = new ArrayList();   // 数据集合
					Ban ban = new Ban();
					string[] array = new string[] { GlobalSetup.qhjxdx, GlobalSetup.mulinedx };
					ban.g_setup = this.g_setup;
					ban.f_setup = this.f_setup;
					this.BasicData(this.f_setup.fdtcj, this.f_setup.dbkj, this.f_setup.ldw);  // 计算基础数据          
					this.cad.AddLayer(array[0], 2);
					this.cad.AddLayer(array[1], 3);
					double[] array2 = new double[3];
					double[] array3 = new double[3];
					// Each outer pass is one group of bars that get one label; up to 99 groups.
					for (int i = 1; i < 100; i++) {
						List<int> lssj = new List<int>();   // 临时数据
						int num = 0;
						try {
							// Point pairs are picked until a pick throws; each pair adds its
							// longer axis extent as one span, and the last pair sets the direction
							// (xy 1 when horizontal).
							for (int j = 1; j < 100; j++) {
								if (lssj.Count == 0) {
									array2 = this.cad.ClickSelectPoint("请指定第一点："); // 第一点
								}
								else {
									array2 = this.cad.ClickSelectPoint("请指定下一点：");
								}
								array3 = this.cad.ClickSelectPoint(array2, "");
								int num2 = (int)Math.Abs(array2[0] - array3[0]);  // x轴长度
								int num3 = (int)Math.Abs(array2[1] - array3[1]);  // y轴长度
								if (num2 > num3) {                                   // 方向为横
									this.xy = 1;
									num = num2;
								}
								else {
									this.xy = 0;                                     // 方向为竖
									num = num3;
								}
								lssj.Add(num);                                         // 添加数据长度
							}
						}
						catch {
							// A throw before any span was picked ends the whole command; otherwise
							// the group is processed.
							if (lssj.Count == 0) {            // 如果没选数据直接退出
								break;
							}
						}
						int num4 = ban.LayingRebarOrigin(this.f_setup.fdtcj);
						float num5 = this.met.bjjj(this.f_setup.fdtcj);
						this.gshj = 0;
						num = 0;
						for (int j = 0; j < lssj.Count; j++) {
							// Bars per span are round((span − origin) / spacing + 1 + gssrsz);
							// e.g. span 3000, origin 50, spacing 200 and gssrsz 0 give 15.75,
							// rounded to 16. Math.Round rounds halves to the even neighbour.
							this.gshj += (int)Math.Round((double)((float)(lssj[j] - num4) / num5 + 1f + this.g_setup.gssrsz));  // 根数
							num += lssj[j];
						}
						try {
							arrayList = this.PickReinforcingBarsData(arrayList, this.f_setup.fdtcj, GlobalSetup.bzwz_中对齐, this.textBox_xybh.Text);  // 获取钢筋数据
							double[] array4 = this.cad.ClickSelectPoint("请选择标注位置：");                                         // 标注箭头位置
							// The label is "<mark>-<count><spec>", put on layer array[xy] and
							// turned 1.5708 rad (90°) when xy is 1.
							this.cad.DimensionText(array[this.xy], this.textBox_xybh.Text + "-" + this.gshj.ToString() + this.f_setup.fdtcj, array4, this.g_setup.bzzg, 1.5708 * (double)this.xy); // 钢筋标注
							string[] array5 = this.fenjiebianhao(this.textBox_xybh.Text);
							// The number part of the mark is increased by one for the next group,
							// e.g. "B12-x" becomes "B13-x".
							this.textBox_xybh.Text = array5[0] + (int.Parse(array5[1]) + 1).ToString() + array5[2];   // 钢筋编号改变
						}
						catch {
						}
					}
					// All groups' rows are passed to the subscribers in one call after the loop
					// ends.
					this.onSetArrayListHandler(arrayList);
				}
			}
			catch (Exception ex) {
				MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			this.cad.SetWindow(1);
		}

		private void 拾取无梁板数据_Click(object sender, EventArgs e)
		{
			try {
				if (this.g_setup.bzys != this.comboBox_bzys.Text) {           // 如果颜色与上次不同获取参数
					if (!this.GetValue()) {                                       // 获取参数
						return;
					}
				}
				if (this.cad.ConnectCAD(this.g_setup)) {
					ArrayList arrayList = new ArrayList();   // 数据集合
					Ban ban = new Ban();
					string[] array = new string[] { GlobalSetup.qhjxdx, GlobalSetup.mulinedx };
					ban.g_setup = this.g_setup;
					ban.f_setup = this.f_setup;
					this.BasicData(this.f_setup.fdtcj, this.f_setup.dbkj, this.f_setup.ldw);  // 计算基础数据          
					this.cad.AddLayer(array[0], 2);
					this.cad.AddLayer(array[1], 3);
					double[] array2 = new double[3];
					double[] array3 = new double[3];
					double[] array4 = new double[3];
					int num = 0;
					int num2 = 0;
					int num3 = ban.LayingRebarOrigin(this.f_setup.fdtcj);
					float num4 = this.met.bjjj(this.f_setup.fdtcj);
					// The lower-left corner is picked once; every later group measures its offset
					// from it.
					array4 = this.cad.ClickSelectPoint("框选无梁板左下角：");
					for (int i = 1; i < 100; i++) {
						try {
							int num5 = 0;
							array2 = this.cad.ClickSelectPoint(array4, "框选无梁板右上角：");
							array3 = this.cad.ClickSelectPoint(array2, "拾取钢筋点：");
							int num6 = (int)Math.Abs(array2[0] - array3[0]);
							int num7 = (int)Math.Abs(array2[1] - array3[1]);
							// The direction of the bar pick decides which axis the offset from the
							// corner is measured on.
							if (num6 > num7) {                  // 上下端排钢筋
								num = (int)Math.Abs(array2[0] - array4[0]);
								num5 = num6;
								this.xy = 1;
							}
							else {                               // 左右端列布筋
								num = (int)Math.Abs(array2[1] - array4[1]);
								num5 = num7;
								this.xy = 0;
							}
							// At offset 0 the count is (length − origin) / spacing + 1 and
							// numbering starts at layer 1.
							if (num == 0)              // 偏移为0，单独计算
							{
								this.gshj = (int)(((float)num5 - num3) / num4 + 1f);
								num2 = 1;
							}
							else {
								// With an offset, e.g. offset 1050, origin 50, spacing 200 and
								// length 2000: (1000 % 200 + 2000) / 200 = 10 bars, first layer
								// 1000 / 200 + 2 = 7, so the label reads "...10层7～16".
								this.gshj = (int)(((float)(num - num3) % num4 + (float)num5) / num4);
								num2 = (int)(((float)num - num3) / num4) + 2;
							}
						}
						catch {
							break;
						}
						try {
							string[] array5 = this.fenjiebianhao(this.textBox_xybh.Text);            // 分解当前编号
							string text = array5[1] + "-";
							arrayList = this.PickReinforcingBarsData(arrayList, this.f_setup.fdtcj, GlobalSetup.bzwz_左下角, text);
							double[] array6 = this.cad.ClickSelectPoint("请选择标注位置：");
							text = string.Concat(new object[]
								{
									text,
									this.gshj,
									"层",
									num2,
									"～",
									num2 + this.gshj - 1
								});
							this.cad.DimensionText(array[this.xy], text, array6, this.g_setup.bzzg, 1.5708 * (double)this.xy);           // 钢筋标注
							this.textBox_xybh.Text = array5[0] + (int.Parse(array5[1]) + 1).ToString() + array5[2];
						}
						catch {
						}
					}
					this.onSetArrayListHandler(arrayList);
				}
			}
			catch (Exception ex) {
				MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			this.cad.SetWindow(1);     // CAD窗口置顶
		}

		private void 拾取单根分段筋_Click(object sender, EventArgs e)
		{
			try {
				if (this.g_setup.bzys != this.comboBox_bzys.Text) {           // 如果颜色与上次不同获取参数
					if (!this.GetValue()) {                                       // 获取参数
						return;
					}
				}
				if (this.cad.ConnectCAD(this.g_setup)) {
					ArrayList arrayList = new ArrayList();   // 数据集合
					// The bar spec comes from a bar picked in the drawing and drives BasicData for
					// this command instead of the form value.
					string text = this.cad.PickReinforcingBars("请拾取已标注或场景钢筋：", this.f_setup.fdtcj);
					this.BasicData(text, this.f_setup.dbkj, this.f_setup.ldw);  // 计算基础数据          
					int num = 0;
					for (int i = 1; i < 100; i++) {
						string[] array = this.fenjiebianhao(this.textBox_xybh.Text);
						string text2 = array[1] + "-";
						arrayList = this.PickReinforcingBarsData(arrayList, text, GlobalSetup.bzwz_多排Text, text2); // 获取钢筋数据
						// Each pass picks more bars; a pass that adds no rows ends the loop.
						if (arrayList.Count == num) {
							break;
						}
						num = arrayList.Count;
						double[] array2 = this.cad.ClickSelectPoint("请选择标注位置：");                        // 标注箭头指向
						this.cad.DimensionText("", text2, array2, this.g_setup.bzzg, 0.0);       // 标注钢筋信息
						this.textBox_xybh.Text = array[0] + (int.Parse(array[1]) + 1).ToString() + array[2];
					}
					this.onSetArrayListHandler(arrayList);
				}
			}
			catch (Exception ex) {
				MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			this.cad.SetWindow(1);
		}

		private void 板设置选项_Click(object sender, EventArgs e)
		{
			FloorSetupForm floorSetupForm = new FloorSetupForm();
			floorSetupForm.f_setup = this.f_setup;
			floorSetupForm.g_setup = this.g_setup;
			floorSetupForm.Show();
		}

		private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Entering the second tab proposes the next mark after the last one in the grid, e.g.
			// "KZ3-a" becomes "KZ4-a".
			if (this.tabControl1.SelectedTab.Name == "tabPage2") {
				string[] array = this.huoqubianhao();
				this.textBox_xybh.Text = array[0] + (int.Parse(array[1]) + 1).ToString() + array[2];
			}
		}
        #endregion
        #region 自定义的一些辅助方法

		// 读取界面参数
		private bool GetValue()
		{
			this.f_setup.zdlx = this.comboBox_zdlx.Text;
			this.f_setup.ydlx = this.comboBox_ydlx.Text;
			this.f_setup.zwzsj = this.textBox_zwzsj.Text;
			this.f_setup.ywzsj = this.textBox_ywzsj.Text;
			// The bend data is checked first; when it does not match the end types, nothing else
			// is copied and false stops the caller.
			bool flag = this.duanbuwanzheshuju();
			if (flag) {
				this.f_setup.fdtcj = this.textBox_tcj.Text;
				this.f_setup.dbkj = this.comboBox_dbkj.Text;
				this.f_setup.jtqy = this.comboBox_jtqy.Text;
				this.f_setup.pjxx = this.comboBox_pjxx.Text;
				// A named start option such as "大放脚自然断-1" is stored as its code, -1.
				this.f_setup.qscd1 = int.Parse(Regex.Match(this.comboBox_qscd1.Text, @"-?\d+$").Value);
				// int.Parse fails with a FormatException when the text has no trailing integer.
				this.f_setup.qscd2 = int.Parse(Regex.Match(this.comboBox_qscd2.Text, @"-?\d+$").Value);
				this.f_setup.yccd1 = int.Parse(this.comboBox_yccd1.Text);
				// Stock over 6000 is shortened by 3000 for the alternative step: 9000 gives 6000,
				// while 6000 stays 6000.
				this.f_setup.yccd2 = (this.f_setup.yccd1 > 6000) ? (this.f_setup.yccd1 - 3000) : this.f_setup.yccd1;
				this.f_setup.cdqz = int.Parse(this.comboBox_cdqz.Text);
				this.f_setup.ckcd = int.Parse(this.comboBox_ckcd.Text);
				this.f_setup.xtjg = int.Parse(this.comboBox_xtjg.Text);
				this.h3fx = this.checkBox_h3fx.Checked;
				this.g_setup.bzys = this.comboBox_bzys.Text;
				this.g_setup.bzzg = float.Parse(this.textBox_bzzg.Text);
			}
			return flag;
		}

		// 读取两端弯折数据，并检查数量与锚固类型是否相符
		private bool duanbuwanzheshuju()
		{
			bool result = false;
			this.zwzsj = new List<int>();
			this.ywzsj = new List<int>();
			// Every run of digits is one bend length, so "100,150" and "100 150" both give {100,
			// 150}.
			Regex regex = new Regex("\\d+");
			for (Match match = regex.Match(this.f_setup.zwzsj); match.Success; match = match.NextMatch()) {
				this.zwzsj.Add(int.Parse(match.Value));
			}
			for (Match match = regex.Match(this.f_setup.ywzsj); match.Success; match = match.NextMatch()) {
				this.ywzsj.Add(int.Parse(match.Value));
			}
			// Each end type requires a fixed number of bend lengths (0, 1, 2, 3 or 4). The test is
			// substring containment, so "90°弯锚" also matches inside the two-value list and passes
			// with one or two lengths.
			bool flag = ("无锚固".Contains(this.f_setup.zdlx) && this.zwzsj.Count == 0)
				|| ("90°弯锚,半锚固".Contains(this.f_setup.zdlx) && this.zwzsj.Count == 1)
				|| ("直弯段,90°弯锚135°无弯折,90°弯锚135° 0d,90°弯锚135° 5d".Contains(this.f_setup.zdlx) && this.zwzsj.Count == 2)
				|| ("180°弯锚".Contains(this.f_setup.zdlx) && this.zwzsj.Count == 3)
				|| ("90弯钩锚".Contains(this.f_setup.zdlx) && this.zwzsj.Count == 4);
			if (flag) {
				result = true;
				this.textBox_zwzsj.ForeColor = Color.Black;
			}
			else {
				this.textBox_zwzsj.ForeColor = Color.Red;
				Acad.BoFang("");
				return false;
			}
			// The right end is checked only after the left end passed.
			flag = ("无锚固".Contains(this.f_setup.ydlx) && this.ywzsj.Count == 0)
				|| ("90°弯锚,半锚固".Contains(this.f_setup.ydlx) && this.ywzsj.Count == 1)
				|| ("直弯段,90°弯锚135°无弯折,90°弯锚135° 0d,90°弯锚135° 5d".Contains(this.f_setup.ydlx) && this.ywzsj.Count == 2)
				|| ("180°弯锚".Contains(this.f_setup.ydlx) && this.ywzsj.Count == 3)
				|| ("90弯钩锚".Contains(this.f_setup.ydlx) && this.ywzsj.Count == 4);
			if (flag) {
				result = true;
				this.textBox_ywzsj.ForeColor = Color.Black;
			}
			else {
				this.textBox_ywzsj.ForeColor = Color.Red;
				Acad.BoFang("");
				return false;
			}
			return result;
		}

		// 计算基础数据：接头长度、两端扣减与弯折长度
		private void BasicData(string pj, string ComboBox_dbkj, string ComboBox_ldw)
		{
			// num is the bar diameter from the spec; every allowance below is a multiple of it.
			float num = this.met.gjzj(pj);
			this.jtxs = this.met.jtxs(num, this.f_setup.jtxs);
			// Joint form "l": joint length is anchorage length × djxs via met.ceiling with step
			// 10; form "b": the dmhjtcd formula with D replaced by "+diameter" is evaluated and
			// passed to met.ceiling with step 5; other forms have no joint length.
			if (this.jtxs == "l") {
				this.jtcd = this.met.ceiling((double)(((float)this.met.mgcd(pj, this.f_setup.mgcs, 200) * this.f_setup.djxs)), 10);
			}
			else
			{
				if (this.jtxs == "b") {
					string text = this.f_setup.dmhjtcd.Replace("D", "+" + num);
					Compute compute = new Compute();
					this.jtcd = this.met.ceiling((double)this.met.TextToInt(compute.Eval(text)), 5);
				}
				else
					this.jtcd = 0;
			}
			// Index 0 is the left deduction and index 1 the right one.
			int[] array = this.met.BothEndsDeduction_Hook(ComboBox_dbkj, pj);
			this.zdkj = array[0];
			this.ydkj = array[1];
			// Allowance by end type, first matching branch wins: 0, 2d, 0.5d, 1d, 4d, 6d or 5d,
			// each through met.ceiling with step 5. The right end below uses the same table.
			if ("无锚固".Contains(this.f_setup.zdlx)) {
				this.zdysl = 0;
			}
			else if ("90°弯锚,90°弯锚135° 0d,90°弯锚135° 5d".Contains(this.f_setup.zdlx)) {
				this.zdysl = this.met.ceiling((double)(num * 2f), 5);
			}
			else if ("半锚固".Contains(this.f_setup.zdlx)) {
				this.zdysl = this.met.ceiling((double)num * 0.5, 5);
			}
			else if ("直弯段".Contains(this.f_setup.zdlx)) {
				this.zdysl = this.met.ceiling((double)num, 5);
			}
			else if ("90°弯锚135°无弯折".Contains(this.f_setup.zdlx)) {
				this.zdysl = this.met.ceiling((double)(num * 4f), 5);
			}
			else if ("180°弯锚".Contains(this.f_setup.zdlx)) {
				this.zdysl = this.met.ceiling((double)(num * 6f), 5);
			}
			else if ("90弯钩锚".Contains(this.f_setup.zdlx)) {
				this.zdysl = this.met.ceiling((double)(num * 5f), 5);
			}
			if ("无锚固".Contains(this.f_setup.ydlx)) {
				this.ydysl = 0;
			}
			else if ("90°弯锚,90°弯锚135° 0d,90°弯锚135° 5d".Contains(this.f_setup.ydlx)) {
				this.ydysl = this.met.ceiling((double)(num * 2f), 5);
			}
			else if ("半锚固".Contains(this.f_setup.ydlx)) {
				this.ydysl = this.met.ceiling((double)num * 0.5, 5);
			}
			else if ("直弯段".Contains(this.f_setup.ydlx)) {
				this.ydysl = this.met.ceiling((double)num, 5);
			}
			else if ("90°弯锚135°无弯折".Contains(this.f_setup.ydlx)) {
				this.ydysl = this.met.ceiling((double)(num * 4f), 5);
			}
			else if ("180°弯锚".Contains(this.f_setup.ydlx)) {
				this.ydysl = this.met.ceiling((double)(num * 6f), 5);
			}
			else if ("90弯钩锚".Contains(this.f_setup.ydlx)) {
				this.ydysl = this.met.ceiling((double)(num * 5f), 5);
			}
			// Each full stock bar advances the joint position by the stock length less one joint
			// overlap.
			this.jc = this.f_setup.yccd1 - this.jtcd;
			// Re-parses the bend lists from f_setup so the sums below match the saved text.
			this.duanbuwanzheshuju();
			// First segment length: stock length less left bends plus left allowance.
			this.sdcd = this.met.ceiling((double)(this.f_setup.yccd1 - this.zwzsj.Sum() + this.zdysl), 5);
			this.label_jtms.Text = this.jtxs + ((this.jtcd > 0) ? (this.jtcd + "@") : "");
		}

		// 不超过原材长度时直接绘制整根钢筋
		private void buchaoyuancaichangdu(int cd)
		{
			// Draws one bar from the clicked point with length cd − deductions + bends −
			// allowances.
			double[] array = this.cad.ClickSelectPoint("请点正确的左侧钢筋下部位置：");
			TextToDrawPolyLine(
				string.Concat(new object[]
				{
						cd - this.zdkj - this.ydkj + this.zwzsj.Sum() + this.ywzsj.Sum() - this.zdysl - this.ydysl
				}), array);
		}

		// 逐段量取尺寸
		private void MeasuringLength(CheckBox checkBox_sxbj)
		{
			double[] array = new double[3];
			double[] array2 = new double[3];
			int num = 0;
			int num2 = 0;
			array = this.cad.ClickSelectPoint("");
			this.mdcc.Add(0);
			string text;
			// Points are picked until a pick throws; each step adds the longer of its x or y
			// extent to the running total, so mdcc keeps growing.
			for (int i = 1; i < 100; i++) {
				if (i % 2 == 0)
					text = "";
				else
					text = "";
				try {
					array2 = this.cad.ClickSelectPoint(array, text);
					num = (int)Math.Abs(array2[0] - array[0]);
					num2 = (int)Math.Abs(array2[1] - array[1]);
					this.mdcc.Add(this.mdcc[i - 1] + Math.Max(num, num2));
					array = array2;
				}
				catch {
					break;
				}
			}
			// Only the last step decides direction: a horizontal last step clears the vertical
			// checkbox (xy 0), otherwise it is set (xy 1).
			if (num > num2) {
				checkBox_sxbj.Checked = false;
				this.xy = 0;
			}
			else {
				checkBox_sxbj.Checked = true;
				this.xy = 1;
			}
		}

        private int FirstStageLength()
		{
			// Keeps sdcd unless it lands past a zone end; then the first joint is pulled back to
			// that zone end, rounded by cdqz on the bar length including left bends and allowance.
			// A joint inside a zone, or before every zone, keeps sdcd.
			int num = this.sdcd;
			// Scans the zones from the last one down to the first.
			for (int i = this.ends.Count - 1; i >= 0; i--) { // 从两边端头向里算
				if (this.sdcd > this.ends[i]) {
					num = this.met.ceiling((double)(this.ends[i] + this.zwzsj.Sum() - this.zdysl), this.f_setup.cdqz) - this.zwzsj.Sum() + this.zdysl;
					break;
				}
				if (this.sdcd >= this.starts[i] && this.sdcd <= this.ends[i]) {
					break;
				}
			}
			return num;
		}

		private void JunctionCompute(int dydcd, string jtbw)
		{
			// Alternative step using the shortened stock length; OneJunctionCompute tries it when
			// the normal step misses every zone.
			int jcq = this.f_setup.yccd2 - this.jtcd;
			this.pjjdwz1 = new List<int>();
			int item = dydcd;
			this.pjjdwz1.Add(0);
			this.pjjdwz1.Add(item);
			int num = 0;
			int jtwz = 0;
			// For 吊搭 the first zone lies after the bar start, so the search starts from "before
			// zone 0" (-1).
			if (jtbw == "吊搭") {
				jtwz = -1;
			}
			// Adds joints until the bar end zcd is reached, with at most 50 steps as a bound.
			do {
				num++;
				this.OneJunctionCompute(ref item, ref jtwz, jcq, jtbw);
				this.pjjdwz1.Add(item);
			}
			while (item < this.zcd && num < 50);
			this.pjjdwz2 = new List<int>();
			this.pjjdwz2.Add(0);
			item = 0;
			num = 0;
			jtwz = 0;
			if (jtbw == "吊搭") {
				jtwz = -1;
			}
			do {
				// 与第一排接头位置错开ckcd
				num++;
				// Row two steps from 0 with the same rules, then any joint closer than ckcd to a
				// row-one joint (excluding row one's last entry) is snapped to it and moved by
				// ckcd so the two rows do not share a joint.
				this.OneJunctionCompute(ref item, ref jtwz, jcq, jtbw);
				if (item != this.zcd) {
					bool flag = true;
					for (int i = 1; i < this.pjjdwz1.Count - 1; i++) {
						if (this.pjjdwz1[i] - this.f_setup.ckcd < item && item < this.pjjdwz1[i] + this.f_setup.ckcd) {
							item = this.pjjdwz1[i];
							flag = false;
							break;
						}
					}
					if (!flag) {
						// The shift goes backward before the first 吊搭 zone; forward if that stays
						// inside the zone and the segment stays within jc; back to the previous
						// zone's end if row two has not reached it yet; otherwise backward.
						if (jtwz == -1 || this.starts[jtwz] <= item && item <= this.ends[jtwz]) {
							if (jtwz == -1)
								item -= this.f_setup.ckcd;
							else if (item + this.f_setup.ckcd <= this.ends[jtwz] && item + this.f_setup.ckcd - this.pjjdwz2[this.pjjdwz2.Count - 1] <= this.jc) {
								item += this.f_setup.ckcd;
							}
							else if (jtwz > 0 && item - this.f_setup.ckcd < this.starts[jtwz] && this.pjjdwz2[this.pjjdwz2.Count - 1] < this.starts[jtwz - 1])
								item = this.ends[jtwz - 1];
							else
								item -= this.f_setup.ckcd;
						}
						else
							item -= this.f_setup.ckcd;
					}
				}
				// The first joint of row two gets the same cdqz rounding that FirstStageLength
				// applies to row one.
				if (this.pjjdwz2.Count == 1)
                    item = this.met.ceiling((double)(item + this.zwzsj.Sum() - this.zdysl), this.f_setup.cdqz) - this.zwzsj.Sum() + this.zdysl;
                this.pjjdwz2.Add(item);
            }
            while (item < this.zcd && num < 50);
		}

        /// <summary>
        /// 计算下一个接头位置
        /// </summary>
        /// <param name="jie">当前接头位置</param>
        /// <param name="kua">所在区域在starts与ends中的索引号</param>
        /// <param name="jc2">间距</param>
        /// <param name="jtbw">接头部位</param>
        private void OneJunctionCompute(ref int jie, ref int kua, int jc2, string jtbw)
        {
            int num = 0;
            int num2 = starts.Count;
            // Case 1: the next full step reaches the last zone. It stops at zcd, steps fully if it
            // stays inside the last zone, or for 吊搭 cuts at the last zone's end.
            if (jie + this.jc >= this.starts[num2 - 1])      // 已经到了最后的区域
            {
                kua = num2 - 1;
                if (jie + this.jc >= this.zcd)
                {
                    jie = this.zcd;
                }
                else if (jie + this.jc <= this.ends[num2 - 1])
                {
                    jie += this.jc;
                }
                else if (jtbw == "吊搭")
                {
                    // Cut rule used below too: the bar length up to the target plus one overlap is
                    // rounded by cdqz, and the joint is placed at that length minus the overlap.
                    num = this.met.ceiling((double)(this.ends[num2 - 1] - jie + this.jtcd), this.f_setup.cdqz);
                    jie = jie + num - this.jtcd;
                }
            }
            else if (jie + this.jc < this.starts[kua + 1])
            {
                if (jtbw == "吊搭" && kua == -1)
                {
                    jie += this.jc;
                }
                else if (this.jc >= this.starts[kua + 1] - this.ends[kua])
                {
                    num = this.met.ceiling((double)(this.ends[kua] - jie + this.jtcd), this.f_setup.cdqz);
                    jie = jie + num - this.jtcd;
                }
                else
                {
                    jie += this.jc;
                }
            }
            else
            {
                // Case 3: the step passes the next zone start. kua becomes the zone interval
                // holding jie + jc and num3 the one holding jie + jc2.
                int num3 = 0;
                for (int i = kua + 1; i < num2; i++)
                {
                    if (this.starts[i] <= jie + jc2 && jie + jc2 < this.starts[i + 1])
                    {
                        num3 = i;
                    }
                    if (this.starts[i] <= jie + this.jc && jie + this.jc < this.starts[i + 1])
                    {
                        kua = i;
                        break;
                    }
                }
                // A full step that stays inside its zone is used; otherwise the shorter jc2 step
                // is used when it stays inside its own zone.
                if (jie + this.jc <= this.ends[kua])                          // 仍在本区域内
                {
                    jie = jie + this.jc;
                }
                else if (jie + jc2 <= this.ends[num3])
                {
                    jie = jie + jc2;
                    kua = num3;
                }
                else
                {
                    // Otherwise the cut is made at the end, the middle or the start of the current
                    // zone, whichever lets the next full step (num4, num6, num5) land inside a
                    // later zone; the zone end is the default.
                    int num4 = this.ends[kua] + this.jc;
                    int num5 = this.starts[kua] + this.jc;
                    int num6 = (this.starts[kua] + this.ends[kua]) / 2 + this.jc;
                    if (num4 >= this.zcd || num4 < this.starts[kua + 1])
                    {
                        num = this.met.ceiling((double)(this.ends[kua] - jie + this.jtcd), this.f_setup.cdqz);
                        jie = jie + num - this.jtcd;
                    }
                    else
                    {
                        bool flag = false;
                        for (int i = kua + 1; i < num2; i++)
                        {
                            if (num4 >= this.starts[i] && num4 <= this.ends[i])
                            {
                                num = this.met.ceiling((double)(this.ends[kua] - jie + this.jtcd), this.f_setup.cdqz);
                                jie = jie + num - this.jtcd;
                                flag = true;
                                break;
                            }
                            if (num6 >= this.starts[i] && num6 <= this.ends[i])
                            {
                                num = this.met.ceiling((double)((this.starts[kua] + this.ends[kua]) / 2 - jie + this.jtcd), this.f_setup.cdqz);
                                jie = jie + num - this.jtcd;
                                flag = true;
                                break;
                            }
                            if (num5 >= this.starts[i] && num5 <= this.ends[i])
                            {
                                num = this.met.ceiling((double)(this.starts[kua] - jie + this.jtcd), this.f_setup.cdqz);
                                jie = jie + num - this.jtcd;
                                flag = true;
                                break;
                            }
                        }
                        if (!flag)
                        {
                            num = this.met.ceiling((double)(this.ends[kua] - jie + this.jtcd), this.f_setup.cdqz);
                            jie = jie + num - this.jtcd;
                        }
                    }
                }
            }
        }

		// 由接头位置生成配筋方案描述
		private string JunctionDescribe(List<int> pjjdwz)
		{
			string result = "";
			// Segment lengths: joint-to-joint distance, plus one overlap for every segment after
			// the first, each through met.ceiling with step 10. E.g. joints {0, 5000, 10000,
			// 12000} with jtcd 500 give 5000, 5500, 2500 before rounding.
			int[] array = new int[pjjdwz.Count - 1];          // 每段钢筋的长度
			for (int i = 1; i < pjjdwz.Count; i++) {
				array[i - 1] = this.met.ceiling((double)(pjjdwz[i] - pjjdwz[i - 1] + ((i > 1) ? this.jtcd : 0)), 10);
			}
			// The first segment also carries the left bends less the left allowance and, if
			// positive, goes through met.ceiling with step 100; the last carries the right bends
			// less the right allowance.
			array[0] += this.zwzsj.Sum() - this.zdysl;
			if (array[0] > 0)
				array[0] = this.met.ceiling((double)array[0], 100);
            array[array.Length - 1] += this.ywzsj.Sum() - this.ydysl;
            // Wall foundations laid bottom-up list the segments in reverse order.
            if (this.f_setup.jtqy == "墙体基础" && this.f_setup.pjxx.Contains("自下而上")) {  // 将顺序颠倒
                result = string.Join("+", Enumerable.Reverse(array));
            }
            else {
                result = string.Join("+", array);
            }
            return result;
        }

		private void DrawArsaLine(double[] p0, bool sxbj)               // 绘制分区线
		{
			this.cad.AddLayer(GlobalSetup.mydbcdx, 2);
			double[] array = new double[3];
			double[] array2 = new double[3];
			int num = 0;
			// num picks the axis along the bar: 0 (x) for horizontal, 1 (y) for vertical.
			if (sxbj)                                                     // 如果是竖向布筋
			{
				num = 1;
			}
			for (int i = 0; i < this.starts.Count; i++) {
				// Each zone start and end gets a line across the bar from +500 to −1500 relative
				// to the base point; for vertical bars both ends shift by 1000 (+1500 to −500).
				array[num] = p0[num] + this.starts[i];
				array[1 - num] = p0[1 - num] + 500.0 + (double)(1000 * num);
				array2[num] = p0[num] + (double)this.starts[i];
				array2[1 - num] = p0[1 - num] - 1500.0 + (double)(1000 * num);
				this.cad.DrawLine(array, array2, 2);

				array[num] = p0[num] + this.ends[i];
				array[1 - num] = p0[1 - num] + 500.0 + (double)(1000 * num);
				array2[num] = p0[num] + (double)this.ends[i];
				array2[1 - num] = p0[1 - num] - 1500.0 + (double)(1000 * num);
				this.cad.DrawLine(array, array2, 2);
			}
		}

		private void bufenquyu()               // 墙体基础布筋
		{
			// Returns length, direction flag and base point x, y at indexes 0 to 3.
			double[] array = this.cad.MeasuringLength("请选择楼板板分区边界线：", false);
			this.zcd = (int)array[0] - this.zdkj - this.ydkj + this.zwzsj.Sum() + this.ywzsj.Sum() - this.zdysl - this.ydysl;
			this.xy = (int)array[1];
			this.checkBox_sxbj.Checked = ((this.xy > 0) ? true : false);
			double[] array2 = new double[]
			{
				array[2],
				array[3],
				0.0
			};
			// If the stock bar nearly covers the bar (within 10), a single bar is drawn.
			if (this.f_setup.yccd1 > this.zcd - 10) {
				this.TextToDrawPolyLine("" + this.zcd, array2);
			}
			else if (this.f_setup.pjxx == "四种齐放") {
				this.SiZhongQiShi(array2);
			}
			else
			{
				int num = 1;
				if (this.f_setup.pjxx == "并行二种齐放")
					num = 2;
				// Joints may not fall within the last 500 before the right bends; a joint there
				// aborts with a message.
				int num2 = this.zcd - this.ywzsj.Sum() - 500;
				for (int i = 0; i < num; i++) {
					if (i == 1)   // 第二种钢筋平移xtjg
					{
						if (this.xy > 0) {
							array2[0] += this.f_setup.xtjg;
						}
						else
							array2[1] -= this.f_setup.xtjg;
					}
					int num3;
					if (i == 0) {
						num3 = this.f_setup.qscd1;
					}
					else {
						num3 = this.f_setup.qscd2;
					}
					if (num3 > num2) {
						Acad.BoFang("布筋出现错误，尺寸值大于布筋截止范围！出错次序：" + (1 + i));
						return;
					}
					List<int> list = new List<int>();
					// The first joint sits at the start length + left allowance − half an overlap;
					// each next joint is one step jc further and each added segment is a full
					// stock bar. E.g. zcd 20000, start 3000, allowance 0, jtcd 400, stock 9000, jc
					// 8600 give joints 2800 and 11400 and segments 3000+9000+(20000−11400+200) =
					// 3000+9000+8800.
					list.Add(num3 + this.zdysl - this.jtcd / 2);
					List<int> list2 = new List<int>(); // 筋长度集合
					list2.Add(num3);
					for (int j = 0; j < 100; j++) {
						int item = list[j] + this.jc;
						if (item < this.zcd) {
							if (item < num2) {
								list.Add(item);
								list2.Add(this.f_setup.yccd1);
							}
							else {
								Acad.BoFang("布筋出现错误，尺寸值大于布筋截止范围！出错次序：" + (1 + i));
								return;
							}
						}
						else
						{
							list2.Add(this.zcd - list[j] + this.jtcd / 2 + this.zdysl);
							// 顶底倒换 reverses the segment order before drawing.
							if (this.f_setup.pjxx == "顶底倒换")
								list2.Reverse();

                            TextToDrawPolyLine(string.Join("+", list2), array2);   // 根据方案描述绘制钢筋
                            if (i == 0)
								this.textBox_pjfa1.Text = string.Join("+", list2);
							// 两种齐放 draws the same segments again in reverse order, offset by xtjg,
							// as the second row.
							if (this.f_setup.pjxx == "两种齐放")        // 两种齐放时颠倒顺序再绘制一次
							{
								list2.Reverse();
								this.textBox_pjfa2.Text = string.Join("+", list2);
								if (this.xy > 0) {
									array2[0] += this.f_setup.xtjg;
								}
								else {
									array2[1] -= this.f_setup.xtjg;
                                }
								this.TextToDrawPolyLine(this.textBox_pjfa2.Text, array2);
							}
							else if (i == 1)
								this.textBox_pjfa2.Text = string.Join("+", list2);
							break;
						}
					}
				}
			}
		}

		private void SiZhongQiShi(double[] point) // 四种齐放
		{
			// Four rows, each offset by xtjg from the previous one, whose start lengths grow by
			// ckcd per row.
			int num = this.zcd - this.ywzsj.Sum() - 500;
			int num2 = 0;
			for (int i = 0; i < 4; i++) {
				if (i > 0) {
					if (this.xy > 0)
					{
						point[0] += this.f_setup.xtjg;
					}
					else
						point[1] -= this.f_setup.xtjg;
				}
				num2 = this.f_setup.qscd1 + this.f_setup.ckcd * i;
				// This check aborts all remaining rows, while the check inside the loop below only
				// drops the current row without drawing it.
				if (this.f_setup.qscd1 + this.f_setup.ckcd * i > num) {
					Acad.BoFang("四种齐放布置钢检出现错误，大跨尺寸值大于布置截止位置！");
					return;
				}
				int num3;
				var gjdwz = new List<int> {
					num2 + this.zdysl - this.jtcd / 2
				};
				List<int> lssj = new List<int> {
					num2
				};
				for (int j = 0; j < 100; j++)
				{
					num3 = gjdwz[j] + this.jc;
					if (num3 < this.zcd)
					{
						if (num3 < num)
						{
							gjdwz.Add(num3);   
							lssj.Add(this.f_setup.yccd1);
						}
						else
						{
							Acad.BoFang("四种齐放布置钢检出现错误，大跨尺寸值大于布置截止位置！");
							break;
						}
					}
					else
					{
						lssj.Add(this.zcd - gjdwz[j] + this.jtcd / 2 + this.zdysl);
						TextToDrawPolyLine(string.Join("+", lssj), point);
						// Only the first two rows are written to the plan boxes; all four are
						// drawn.
						if (i == 0)
							this.textBox_pjfa1.Text = string.Join("+", lssj);
						if (i == 1)
							this.textBox_pjfa2.Text = string.Join("+", lssj);
						break;
					}
				}
			}
		}

		private void TextToDrawPolyLine(string txt, double[] p)                     // 按方案描述绘制折线
		{
			List<int> list = new List<int>();
			Regex regex = new Regex("\\d+");
			for (Match match = regex.Match(txt); match.Success; match = match.NextMatch()) { // 多个段数据放入数组
                list.Add(int.Parse(match.Value));
            }
			// The bar is first built in local coordinates with the baseline at y = 0 and x = 0 at
			// the left end, then moved to the picked point.
			double p0 = 0; double p1 = 0;

			// x of the right end: the segment sum less bends and overlaps plus allowances, which
			// undoes the additions made in JunctionDescribe.
			int num = list.Sum() - this.zwzsj.Sum() - this.ywzsj.Sum() - this.jtcd * (list.Count - 1) + this.zdysl + this.ydysl;
            List<double> list0 = new List<double>();
            // The end type's number is its item index in the combo (images in the same order).
            // 0 means a straight end.
            if (this.comboBox_zdlx.SelectedIndex > 0) {
                double[] start = this.Cal_CAD_Left_XY(this.comboBox_zdlx.SelectedIndex, p0, p1, this.zwzsj, true);
                list0.AddRange(start);
            }
            else {
                list0.Add(p0);
                list0.Add(p1);
            }
            // The first joint vertex is placed where the left segment's straight part ends minus
            // half an overlap; each later vertex is the previous x plus the segment length less
            // one overlap.
            for (int i = 0; i < list.Count - 1; i++) {
                if (i == 0)
                    list0.Add(p0 + list[i] - this.zwzsj.Sum() + this.zdysl - this.jtcd / 2);
                else
                    list0.Add(list0[list0.Count - 2] + list[i] - this.jtcd);
                list0.Add(p1);
            }
            if (this.comboBox_ydlx.SelectedIndex > 0) {
                double[] end = this.Cal_CAD_Left_XY(this.comboBox_ydlx.SelectedIndex, num, p1, this.ywzsj, false);
                list0.AddRange(end);
            }
            else {
                list0.Add((double)num);
                list0.Add(p1);
            }

			// Vertical layout turns local (x, y) into (p.x − y, p.y + x + zdkj); horizontal layout
			// shifts to (p.x + x + zdkj, p.y + y).
			if (checkBox_sxbj.Checked) {
				for (int i = 0; i < list0.Count / 2; i++) {
					var orgiX = list0[i*2];
					list0[i * 2] = -list0[i * 2 + 1] + p[0];                    // 折算为CAD中的坐标
					list0[i * 2 + 1] = orgiX + this.zdkj + p[1];
				}
			}
			else
			{
				for (int i = 0; i < list0.Count / 2; i++) {
					list0[i * 2] = list0[i * 2] + (p[0] + this.zdkj);
					list0[i * 2 + 1] = list0[i * 2 + 1] + p[1];
				}
			}
			double[] pts = new double[list0.Count];       // 放入所有点集合
			list0.CopyTo(pts);

			// The code is 1 followed by the segment count (2 digits), left type (2) and right type
			// (2), e.g. 3 segments with types 2 and 5 give 1030205, then the 9 digits of
			// bianhaozhuanghua. PickReinforcingBarsData reads the digits back at the same offsets.
			double num2 = 1000000 + list.Count * 10000 + this.comboBox_zdlx.SelectedIndex * 100 + this.comboBox_ydlx.SelectedIndex;  // 钢筋编号
			double bh = this.bianhaozhuanghua(this.f_setup.fdtcj, this.jtcd, this.jtxs);
			// The code passed with the polyline is num2 × 10^9 + bh.
			this.cad.DrawPolyLine(pts, zdkj, checkBox_sxbj.Checked ? GlobalSetup.mymulinedx : GlobalSetup.mymiddledx, (double)this.g_setup.hxxk, num2 * 1000000000 + bh);
        }

		// 计算端部弯折的各点坐标
		private double[] Cal_CAD_Left_XY(int type, double plus_x, double plus_y, List<int> lens, bool isLeft = true)
		{
			// Points are (x, y) pairs; the first pair is the start at the local origin.
			double[] points = new double[lens.Count * 2 + 2];
			double[] directions = null;
			// Each type lists unit directions per bend, pair 0 being the origin; the number of
			// pairs after it matches FanHuiDuanShu for that type.
			if (type == 1 || type == 2) {
				directions = new double[] { 0, 0, 0, -1 };
			}
			else if (type == 3 || type == 4) {
				directions = new double[] { 0, 0, 1 / Math.Sqrt(2), -1 / Math.Sqrt(2) };
			}
			else if (type == 5 || type == 6) {
				directions = new double[] { 0, 0, 1 / Math.Sqrt(2), -1 / Math.Sqrt(2), 1, 0 };
			}
			else if (type == 7 || type == 8) {
				directions = new double[] { 0, 0, 0, -1, 1, 0 };
			}
			else if (type == 9) {
				directions = new double[] { 0, 0, 0, -1, -1, 0, 0, 1 };
			}
			else if (type == 10) {
				directions = new double[] { 0, 0, 0, -1, -1, 0, -1 / Math.Sqrt(2), 1 / Math.Sqrt(2), -1, 0 };
			}
			else if (type == 11 || type == 12) {
				directions = new double[] { 0, 0, 0, -1, -1, 0 };
			}
			double x = 0;
			double y = 0;
			// Walks from the origin by each bend length along its direction; e.g. type 1 with lens
			// {150} gives (0, 0) then (0, −150).
			for (int i = 1; i < directions.Length / 2; i++) {
				points[i * 2] = directions[i * 2] * lens[i - 1] + x;
				points[i * 2 + 1] = directions[i * 2 + 1] * lens[i - 1] + y;
				x = points[i * 2];
				y = points[i * 2 + 1];
			}
			// Even types are mirror images of the odd type before them, with y flipped (type 2
			// bends upward).
			if (type == 2 || type == 4 || type == 6 || type == 8 || type == 12) {    // 上下翻转
				for (int i = 0; i < points.Length / 2; i++) {
					points[i * 2 + 1] = -points[i * 2 + 1];
				}
			}
			// For the left end, x is mirrored and the points reversed so the polyline runs from
			// the hook tip toward the bar: type 1 becomes (0, −150), (0, 0).
			if (isLeft) {                                                           // 左端：左右翻转并倒序
				for (int i = 0; i < points.Length / 2; i++) {
					points[i * 2] = -points[i * 2];
				}
				double[] reversed = new double[points.Length];
				for (int i = 0; i < points.Length / 2; i++) {
					reversed[i * 2] = points[(points.Length / 2 - 1 - i) * 2];
					reversed[i * 2 + 1] = points[(points.Length / 2 - 1 - i) * 2 + 1];
				}
				points = reversed;
			}
			// Finally the hook is moved to its end point (x = 0 on the left, the right end x on
			// the right).
			for (int i = 0; i < points.Length / 2; i++) {
				points[i * 2] = points[i * 2] + plus_x;
				points[i * 2 + 1] = points[i * 2 + 1] + plus_y;
			}
			return points;
		}

		// 由锚固类型编号返回弯折段数
		private int FanHuiDuanShu(int bh)
		{
			int result = 0;
			// Bend segment counts per end type: 1–4 give 1, 5–8, 11 and 12 give 2, 9 gives 3, 10
			// gives 4, and 0 or unknown types give 0.
			if (bh > 0 && bh < 5)
				result = 1;
			else if ((bh > 4 && bh < 9) || bh == 11 || bh == 12)
				result = 2;
			else if (bh == 9)
				result = 3;
			else if (bh == 10)
				result = 4;
			return result;
		}

		// 拾取图中钢筋并整理为钢筋表数据
		private ArrayList PickReinforcingBarsData(ArrayList result, string pj, string bw, string bianhao)
		{
			ArrayList picked = this.cad.PickReinforcingBarsData(this.g_setup.sqhwzys);
			int count = picked.Count;
			int remainder = 0;
			int perBar = 0;
			// In multi-row mode each bar counts as gjgs(pj); otherwise gshj is split over the
			// picked bars and the first `remainder` get one extra, e.g. 10 over 3 gives 4, 3, 3.
			if (bw == GlobalSetup.bzwz_多排Text) {
				perBar = this.met.gjgs(pj);
			}
			else {
				perBar = this.gshj / count;
				remainder = this.gshj % count;
			}
			string spec = this.met.gjgg(pj);
			for (int m = 0; m < count; m++) {
				ArrayList item = (ArrayList)picked[m];
				string code = (string)item[0];
				// Code characters are read at fixed offsets: 1–2 segment count, 3–4 left type, 5–6
				// right type, 11–14 joint length, 15 joint kind.
				int startType = int.Parse(code.Substring(3, 2));
				int endType = int.Parse(code.Substring(5, 2));
				int startSegments = this.FanHuiDuanShu(startType);
				string[] info = new string[] { "", "", "", "", "", "", "" };
				List<int> startLengths = new List<int>();
				startLengths.Add(startType);
				List<int> endLengths = new List<int>();
				endLengths.Add(endType);
				List<long> middleLengths = new List<long>();
				List<string> joints = new List<string>();
				double[] vertices = (double[])item[1];
				int total = 0;
				// The shared jtcd field is overwritten with each picked bar's joint length and
				// keeps the last one until BasicData runs again.
				this.jtcd = int.Parse(code.Substring(11, 4));
				int segmentCount = int.Parse(code.Substring(1, 2));
				// Polyline edges go in order to the left bends, then the segments, then the right
				// bends; inner segments add a full overlap, end segments half, and a single
				// segment none.
				for (int i = 0; i < vertices.Length / 2 - 1; i++) {
					double dx = Math.Abs(vertices[i * 2 + 2] - vertices[i * 2]);
					double dy = Math.Abs(vertices[i * 2 + 3] - vertices[i * 2 + 1]);
					int length = this.met.ceiling(Math.Sqrt(dx * dx + dy * dy), 5);
					if (i < startSegments)
						startLengths.Add(length);
					else if (i >= startSegments && i < startSegments + segmentCount) {
						total += length;
						if (i > startSegments && i < startSegments + segmentCount - 1) {
							middleLengths.Add((long)(length + this.jtcd));
						}
						else if (segmentCount == 1)
							middleLengths.Add((long)length);
						else
							middleLengths.Add((long)(length + this.jtcd / 2));
						if (i < startSegments + segmentCount - 1)
							joints.Add(this.jtxs.Substring(0, 1));
					}
					else
						endLengths.Add(length);
				}
				// Only the first row of a pick carries the mark.
				if (m == 0)
					info[0] = bianhao;
				info[3] = spec;
				info[4] = (perBar + ((remainder - m > 0) ? 1 : 0)).ToString();
				string jointType = this.jietouzhuanhuan(code.Substring(15, 1));
				if (segmentCount > 0)
					info[5] = "" + total;
				if (jointType != "")
					info[5] = info[5] + "" + jointType + this.jtcd + "@";
				if (bw != GlobalSetup.bzwz_多排Text)
					info[5] = info[5] + "@" + this.met.bjjj(pj);
				if (jointType == "") {
					if (startLengths[0] == 0 && (this.comboBox_jtms.Text == "" || this.comboBox_jtms.Text == "")) {
						middleLengths.Insert(0, 0L);
						joints.Insert(0, "");
					}
					if (endLengths[0] == 0 && (this.comboBox_jtms.Text == "" || this.comboBox_jtms.Text == "")) {
						middleLengths.Add(0L);
						joints.Add("");
					}
				}
				int[] startArray = new int[startSegments + 1];
				int[] endArray = new int[this.FanHuiDuanShu(endType) + 1];
				long[] middleArray = new long[middleLengths.Count];
				ArrayList row = new ArrayList();
				row.Add(info);
				startLengths.CopyTo(startArray);
				row.Add(startArray);
				endLengths.CopyTo(endArray);
				row.Add(endArray);
				middleLengths.CopyTo(middleArray);
				row.Add(middleArray);
				string[] jointArray = new string[joints.Count];
				if (joints.Count > 0)
					joints.CopyTo(jointArray);
				row.Add(jointArray);
				result.Add(row);
			}
			this.g_setup.bzzg = float.Parse(this.textBox_bzzg.Text);
			return result;
		}

		// 生成钢筋编号的数字部分
		private double bianhaozhuanghua(string pj, int jtcd, string jtlx)
		{
			double result = 0.0;
			int gs = 0;
			string jb = "";
			float zj = 0f;
			int jj = 0;
			this.met.gs_jb_zj_jj(pj, ref gs, ref jb, ref zj, ref jj);
			// Subtracting 64 maps the letters A, B, C to 1, 2, 3.
			int grade = jb[0] - 64;
			string diameter = this.met.ceiling((double)zj, 1).ToString().PadLeft(2, '0');
			string length = jtcd.ToString().PadLeft(4, '0');
			string type;
			if (jtlx == "l")
				type = "1";
			else if (jtlx == "")
				type = "2";
			else if (jtlx == "b")
				type = "3";
			else if (jtlx == "")
				type = "4";
			else if (jtlx == "")
				type = "5";
			else
				type = "0";
			// Digits are grade, two-digit diameter, four-digit joint length and one joint-kind
			// digit; e.g. grade C, diameter 12, joint 500 and form "l" give 31205001.
			result = double.Parse(string.Concat(new object[] { "", grade, diameter, length, type }));
			return result;
		}

		// 接头类型编号转换为接头形式
		private string jietouzhuanhuan(string bh)
		{
			string result = "";
			if (bh == "1")
				result = "l";
			else if (bh == "2")
				result = "";
			else if (bh == "3")
				result = "b";
			else if (bh == "4")
				result = "";
			else if (bh == "5")
				result = "";
			return result;
		}

		// 从表格中获取最后一个钢筋编号
		private string[] huoqubianhao()
		{
			string[] result = new string[] { "", "0", "-" };
			int row = 0;
			// Finds the first row whose third column is empty; with none found the backward scan
			// starts at row 0.
			for (int i = 0; i < this.dgv.RowCount; i++) {
				if (this.dgv[2, i].Value == null || this.dgv[2, i].Value.ToString() == "") {
					row = i;
					break;
				}
			}
			// Scans upward for the nearest mark containing "-" and splits it into prefix, number
			// and "-" plus the rest; e.g. "KZ3-a" gives {"KZ", "3", "-a"}.
			for (int i = row; i >= 0; i--) {
				if (this.dgv[0, i].Value != null && this.dgv[0, i].Value.ToString() != "") {
					if (this.dgv[0, i].Value.ToString().Contains("-")) {
						Match match = Regex.Match(this.dgv[0, i].Value.ToString(), @"(\D*)(\d*)(-)(.*)");
						result[0] = match.Groups["1"].Value;
						if (match.Groups["2"].Value != "")
							result[1] = match.Groups["2"].Value;
						result[2] = match.Groups["3"].Value + match.Groups["4"].Value;
						break;
					}
				}
			}
			return result;
		}

		// 分解钢筋编号
		private string[] fenjiebianhao(string txt)
		{
			string[] result = new string[] { "", "0", "-" };
			// Marks without "-", or without a number before it, return the default parts, as
			// huoqubianhao's do.
			if (txt.Contains("-")) {
				// E.g. "B12-x" gives {"B", "12", "-x"}; callers then write "B13-x" back.
				Match match = Regex.Match(txt, @"(\D*)(\d*)(-)(.*)");
				result[0] = match.Groups["1"].Value;
				if (match.Groups["2"].Value != "")
					result[1] = match.Groups["2"].Value;
				result[2] = match.Groups["3"].Value + match.Groups["4"].Value;
			}
			return result;
		}
		#endregion

		protected override void Dispose(bool disposing)
		{
			// Disposes the component container (which owns the image lists) before the base form's
			// cleanup.
			if (disposing && this.components != null) {
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds the controls. The 13 end-type items of comboBox_zdlx and comboBox_ydlx are
		/// DropDownList items whose index is the type code used for images, hook geometry and the
		/// drawn code, so their order must stay in step with both image lists and Cal_CAD_Left_XY.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new Container();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(HuaFenDuanXian));
			this.label_jtms = new Label();
			this.textBox_pjfa2 = new TextBox();
			this.label40 = new Label();
			this.textBox_pjfa1 = new TextBox();
			this.拾取尺寸布筋 = new Button();
			this.标注尺寸 = new Button();
			this.comboBox_jtqy = new ComboBox();
			this.checkBox_sxbj = new CheckBox();
			this.comboBox_qscd1 = new ComboBox();
			this.checkBox_h3fx = new CheckBox();
			this.label39 = new Label();
			this.按方案布筋 = new Button();
			this.comboBox_qscd2 = new ComboBox();
			this.label34 = new Label();
			this.label38 = new Label();
			this.comboBox_ckcd = new ComboBox();
			this.comboBox_yccd1 = new ComboBox();
			this.label35 = new Label();
			this.label37 = new Label();
			this.comboBox_pjxx = new ComboBox();
			this.comboBox_cdqz = new ComboBox();
			this.label36 = new Label();
			this.label2 = new Label();
			this.textBox_tcj = new TextBox();
			this.comboBox_dbkj = new ComboBox();
			this.label5 = new Label();
			this.comboBox_zdlx = new ComboBox();
			this.imageList1 = new ImageList(this.components);
			this.label6 = new Label();
			this.imageList2 = new ImageList(this.components);
			this.comboBox_ydlx = new ComboBox();
			this.label7 = new Label();
			this.label8 = new Label();
			this.textBox_zwzsj = new TextBox();
			this.textBox_ywzsj = new TextBox();
			this.label9 = new Label();
			this.拾取分段筋数据 = new Button();
			this.tabControl1 = new TabControl();
			this.tabPage1 = new TabPage();
			this.comboBox_xtjg = new ComboBox();
			this.label1 = new Label();
			this.tabPage2 = new TabPage();
			this.textBox_xybh = new TextBox();
			this.label3 = new Label();
			this.textBox_bzzg = new TextBox();
			this.comboBox_bzys = new ComboBox();
			this.label14 = new Label();
			this.label13 = new Label();
			this.板设置选项 = new Button();
			this.拾取单根分段筋 = new Button();
			this.拾取无梁板数据 = new Button();
			this.comboBox_jtms = new ComboBox();
			this.tabControl1.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.SuspendLayout();
			// 
			// label_jtms
			// 
			this.label_jtms.AutoSize = true;
			this.label_jtms.ForeColor = Color.Blue;
			this.label_jtms.Location = new Point(200, 317);
			this.label_jtms.Name = "label_jtms";
			this.label_jtms.Size = new Size(53, 12);
			this.label_jtms.TabIndex = 110;
			this.label_jtms.Text = "";
			// 
			// textBox_pjfa2
			// 
			this.textBox_pjfa2.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.textBox_pjfa2.ForeColor = Color.Blue;
			this.textBox_pjfa2.Location = new Point(22, 218);
			this.textBox_pjfa2.Multiline = true;
			this.textBox_pjfa2.Name = "textBox_pjfa2";
			this.textBox_pjfa2.Size = new Size(246, 30);
			this.textBox_pjfa2.TabIndex = 109;
			// 
			// label40
			// 
			this.label40.AutoSize = true;
			this.label40.Location = new Point(10, 13);
			this.label40.Name = "label40";
			this.label40.Size = new Size(53, 12);
			this.label40.TabIndex = 91;
			this.label40.Text = "";
			// 
			// textBox_pjfa1
			// 
			this.textBox_pjfa1.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.textBox_pjfa1.ForeColor = Color.Blue;
			this.textBox_pjfa1.Location = new Point(22, 185);
			this.textBox_pjfa1.Multiline = true;
			this.textBox_pjfa1.Name = "textBox_pjfa1";
			this.textBox_pjfa1.Size = new Size(246, 30);
			this.textBox_pjfa1.TabIndex = 108;
			// 
			// 拾取尺寸布筋
			// 
			this.拾取尺寸布筋.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.拾取尺寸布筋.ForeColor = Color.Blue;
			this.拾取尺寸布筋.Location = new Point(24, 253);
			this.拾取尺寸布筋.Name = "拾取尺寸布筋";
			this.拾取尺寸布筋.Size = new Size(90, 26);
			this.拾取尺寸布筋.TabIndex = 89;
			this.拾取尺寸布筋.Text = "拾取尺寸布筋";
			this.拾取尺寸布筋.UseVisualStyleBackColor = true;
			this.拾取尺寸布筋.Click += new EventHandler(this.拾取尺寸布筋_Click);
			// 
			// 标注尺寸
			// 
			this.标注尺寸.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.标注尺寸.ForeColor = Color.Blue;
			this.标注尺寸.Location = new Point(200, 253);
			this.标注尺寸.Name = "标注尺寸";
			this.标注尺寸.Size = new Size(65, 26);
			this.标注尺寸.TabIndex = 107;
			this.标注尺寸.Text = "标注尺寸";
			this.标注尺寸.UseVisualStyleBackColor = true;
			this.标注尺寸.Click += new EventHandler(this.标注尺寸_Click);
			// 
			// comboBox_jtqy
			// 
			this.comboBox_jtqy.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_jtqy.FormattingEnabled = true;
			this.comboBox_jtqy.Items.AddRange(new object[] {
				"墙体基础",
				"吊搭1/3",
				"吊搭1/4",
				"点柱式1/3"});
			this.comboBox_jtqy.Location = new Point(65, 10);
			this.comboBox_jtqy.Name = "comboBox_jtqy";
			this.comboBox_jtqy.Size = new Size(70, 20);
			this.comboBox_jtqy.TabIndex = 90;
			// 
			// checkBox_sxbj
			// 
			this.checkBox_sxbj.AutoSize = true;
			this.checkBox_sxbj.Location = new Point(200, 163);
			this.checkBox_sxbj.Name = "checkBox_sxbj";
			this.checkBox_sxbj.Size = new Size(72, 16);
			this.checkBox_sxbj.TabIndex = 105;
			this.checkBox_sxbj.Text = "";
			this.checkBox_sxbj.UseVisualStyleBackColor = true;
			// 
			// comboBox_qscd1
			// 
			this.comboBox_qscd1.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_qscd1.FormattingEnabled = true;
			this.comboBox_qscd1.Location = new Point(201, 9);
			this.comboBox_qscd1.Name = "comboBox_qscd1";
			this.comboBox_qscd1.Size = new Size(70, 20);
			this.comboBox_qscd1.TabIndex = 92;
			// 
			// checkBox_h3fx
			// 
			this.checkBox_h3fx.AutoSize = true;
			this.checkBox_h3fx.Location = new Point(127, 163);
			this.checkBox_h3fx.Name = "checkBox_h3fx";
			this.checkBox_h3fx.Size = new Size(72, 16);
			this.checkBox_h3fx.TabIndex = 95;
			this.checkBox_h3fx.Text = "";
			this.checkBox_h3fx.UseVisualStyleBackColor = true;
			// 
			// label39
			// 
			this.label39.AutoSize = true;
			this.label39.Location = new Point(142, 12);
			this.label39.Name = "label39";
			this.label39.Size = new Size(59, 12);
			this.label39.TabIndex = 93;
			this.label39.Text = "";
			// 
			// 按方案布筋
			// 
			this.按方案布筋.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.按方案布筋.ForeColor = Color.Blue;
			this.按方案布筋.Location = new Point(120, 253);
			this.按方案布筋.Name = "按方案布筋";
			this.按方案布筋.Size = new Size(75, 26);
			this.按方案布筋.TabIndex = 106;
			this.按方案布筋.Text = "按方案布筋";
			this.按方案布筋.UseVisualStyleBackColor = true;
			this.按方案布筋.Click += new EventHandler(this.按方案布筋_Click);
			// 
			// comboBox_qscd2
			// 
			this.comboBox_qscd2.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_qscd2.FormattingEnabled = true;
			this.comboBox_qscd2.Location = new Point(201, 33);
			this.comboBox_qscd2.Name = "comboBox_qscd2";
			this.comboBox_qscd2.Size = new Size(70, 20);
			this.comboBox_qscd2.TabIndex = 94;
			// 
			// label34
			// 
			this.label34.AutoSize = true;
			this.label34.Location = new Point(10, 60);
			this.label34.Name = "label34";
			this.label34.Size = new Size(53, 12);
			this.label34.TabIndex = 104;
			this.label34.Text = "";
			// 
			// label38
			// 
			this.label38.AutoSize = true;
			this.label38.Location = new Point(142, 36);
			this.label38.Name = "label38";
			this.label38.Size = new Size(59, 12);
			this.label38.TabIndex = 96;
			this.label38.Text = "";
			// 
			// comboBox_ckcd
			// 
			this.comboBox_ckcd.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_ckcd.FormattingEnabled = true;
			this.comboBox_ckcd.Items.AddRange(new object[] {
				"",
				"",
				"",
				"",
				"",
				"",
				"",
				"",
				""});
			this.comboBox_ckcd.Location = new Point(65, 57);
			this.comboBox_ckcd.Name = "comboBox_ckcd";
			this.comboBox_ckcd.Size = new Size(70, 20);
			this.comboBox_ckcd.TabIndex = 103;
			// 
			// comboBox_yccd1
			// 
			this.comboBox_yccd1.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_yccd1.FormattingEnabled = true;
			this.comboBox_yccd1.Location = new Point(201, 57);
			this.comboBox_yccd1.Name = "comboBox_yccd1";
			this.comboBox_yccd1.Size = new Size(70, 20);
			this.comboBox_yccd1.TabIndex = 97;
			// 
			// label35
			// 
			this.label35.AutoSize = true;
			this.label35.Location = new Point(10, 37);
			this.label35.Name = "label35";
			this.label35.Size = new Size(53, 12);
			this.label35.TabIndex = 102;
			this.label35.Text = "";
			// 
			// label37
			// 
			this.label37.AutoSize = true;
			this.label37.Location = new Point(142, 60);
			this.label37.Name = "label37";
			this.label37.Size = new Size(53, 12);
			this.label37.TabIndex = 98;
			this.label37.Text = "";
			// 
			// comboBox_pjxx
			// 
			this.comboBox_pjxx.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_pjxx.FormattingEnabled = true;
			this.comboBox_pjxx.Items.AddRange(new object[] {
				"两种齐放",
				"并行二种齐放",
				"四种齐放",
				"自下而上",
				"顶底倒换"});
			this.comboBox_pjxx.Location = new Point(65, 34);
			this.comboBox_pjxx.Name = "comboBox_pjxx";
			this.comboBox_pjxx.Size = new Size(70, 20);
			this.comboBox_pjxx.TabIndex = 101;
			// 
			// comboBox_cdqz
			// 
			this.comboBox_cdqz.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_cdqz.FormattingEnabled = true;
			this.comboBox_cdqz.Items.AddRange(new object[] {
				"",
				"",
				"",
				""});
			this.comboBox_cdqz.Location = new Point(201, 81);
			this.comboBox_cdqz.Name = "comboBox_cdqz";
			this.comboBox_cdqz.Size = new Size(70, 20);
			this.comboBox_cdqz.TabIndex = 99;
			// 
			// label36
			// 
			this.label36.AutoSize = true;
			this.label36.Location = new Point(142, 84);
			this.label36.Name = "label36";
			this.label36.Size = new Size(53, 12);
			this.label36.TabIndex = 100;
			this.label36.Text = "";
			// 
			// label2
			// 
			this.label2.AutoSize = true;
			this.label2.Location = new Point(5, 317);
			this.label2.Name = "label2";
			this.label2.Size = new Size(53, 12);
			this.label2.TabIndex = 113;
			this.label2.Text = "";
			// 
			// textBox_tcj
			// 
			this.textBox_tcj.CharacterCasing = CharacterCasing.Upper;
			this.textBox_tcj.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
			this.textBox_tcj.Location = new Point(60, 313);
			this.textBox_tcj.Name = "textBox_tcj";
			this.textBox_tcj.Size = new Size(60, 21);
			this.textBox_tcj.TabIndex = 114;
			this.textBox_tcj.TextAlign = HorizontalAlignment.Center;
			this.textBox_tcj.Leave += new EventHandler(this.textBox_tcj_Leave);
			// 
			// comboBox_dbkj
			// 
			this.comboBox_dbkj.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_dbkj.FormattingEnabled = true;
			this.comboBox_dbkj.Location = new Point(65, 81);
			this.comboBox_dbkj.Name = "comboBox_dbkj";
			this.comboBox_dbkj.Size = new Size(70, 20);
			this.comboBox_dbkj.TabIndex = 118;
			this.comboBox_dbkj.Validating += new CancelEventHandler(this.comboBox_dbkj_Validating);
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new Point(10, 85);
			this.label5.Name = "label5";
			this.label5.Size = new Size(53, 12);
			this.label5.TabIndex = 120;
			this.label5.Text = "";
			// 
			// comboBox_zdlx
			// 
			this.comboBox_zdlx.DrawMode = DrawMode.OwnerDrawFixed;
			this.comboBox_zdlx.DropDownHeight = 300;
			this.comboBox_zdlx.DropDownStyle = ComboBoxStyle.DropDownList;
			this.comboBox_zdlx.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_zdlx.FormattingEnabled = true;
			this.comboBox_zdlx.IntegralHeight = false;
			this.comboBox_zdlx.ItemHeight = 22;
			this.comboBox_zdlx.Items.AddRange(new object[] {
				"无锚固",
				"90°弯锚",
				"90°弯锚",
				"半锚固",
				"半锚固",
				"直弯段",
				"直弯段",
				"90°弯锚135°无弯折",
				"90°弯锚135°无弯折",
				"180°弯锚",
				"90弯钩锚",
				"90°弯锚135° 0d",
				"90°弯锚135° 5d"});
			this.comboBox_zdlx.Location = new Point(42, 104);
			this.comboBox_zdlx.MaxDropDownItems = 12;
			this.comboBox_zdlx.Name = "comboBox_zdlx";
			this.comboBox_zdlx.Size = new Size(93, 28);
			this.comboBox_zdlx.TabIndex = 121;
			this.comboBox_zdlx.DrawItem += new DrawItemEventHandler(this.comboBox_zdlx_DrawItem);
			// 
			// imageList1
			// 
			this.imageList1.ImageStream = (ImageListStreamer)resources.GetObject("imageList1.ImageStream");
			this.imageList1.TransparentColor = Color.Transparent;
			this.imageList1.Images.SetKeyName(0, "");
			this.imageList1.Images.SetKeyName(1, "");
			this.imageList1.Images.SetKeyName(2, "");
			this.imageList1.Images.SetKeyName(3, "");
			this.imageList1.Images.SetKeyName(4, "");
			this.imageList1.Images.SetKeyName(5, "");
			this.imageList1.Images.SetKeyName(6, "");
			this.imageList1.Images.SetKeyName(7, "");
			this.imageList1.Images.SetKeyName(8, "");
			this.imageList1.Images.SetKeyName(9, "");
			this.imageList1.Images.SetKeyName(10, "");
			this.imageList1.Images.SetKeyName(11, "");
			this.imageList1.Images.SetKeyName(12, "");
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new Point(10, 106);
			this.label6.Name = "label6";
			this.label6.Size = new Size(29, 24);
			this.label6.TabIndex = 122;
			this.label6.Text = "";
			// 
			// imageList2
			// 
			this.imageList2.ImageStream = (ImageListStreamer)resources.GetObject("imageList2.ImageStream");
			this.imageList2.TransparentColor = Color.Transparent;
			this.imageList2.Images.SetKeyName(0, "");
			this.imageList2.Images.SetKeyName(1, "");
			this.imageList2.Images.SetKeyName(2, "");
			this.imageList2.Images.SetKeyName(3, "");
			this.imageList2.Images.SetKeyName(4, "");
			this.imageList2.Images.SetKeyName(5, "");
			this.imageList2.Images.SetKeyName(6, "");
			this.imageList2.Images.SetKeyName(7, "");
			this.imageList2.Images.SetKeyName(8, "");
			this.imageList2.Images.SetKeyName(9, "");
			this.imageList2.Images.SetKeyName(10, "");
			this.imageList2.Images.SetKeyName(11, "");
			this.imageList2.Images.SetKeyName(12, "");
			// 
			// comboBox_ydlx
			// 
			this.comboBox_ydlx.DrawMode = DrawMode.OwnerDrawFixed;
			this.comboBox_ydlx.DropDownHeight = 300;
			this.comboBox_ydlx.DropDownStyle = ComboBoxStyle.DropDownList;
			this.comboBox_ydlx.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_ydlx.FormattingEnabled = true;
			this.comboBox_ydlx.IntegralHeight = false;
			this.comboBox_ydlx.ItemHeight = 22;
			this.comboBox_ydlx.Items.AddRange(new object[] {
				"无锚固",
				"90°弯锚",
				"90°弯锚",
				"半锚固",
				"半锚固",
				"直弯段",
				"直弯段",
				"90°弯锚135°无弯折",
				"90°弯锚135°无弯折",
				"180°弯锚",
				"90弯钩锚",
				"90°弯锚135° 0d",
				"90°弯锚135° 5d"});
			this.comboBox_ydlx.Location = new Point(178, 104);
			this.comboBox_ydlx.MaxDropDownItems = 12;
			this.comboBox_ydlx.Name = "comboBox_ydlx";
			this.comboBox_ydlx.Size = new Size(93, 28);
			this.comboBox_ydlx.TabIndex = 123;
			this.comboBox_ydlx.DrawItem += new DrawItemEventHandler(this.comboBox_ydlx_DrawItem);
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Location = new Point(145, 107);
			this.label7.Name = "label7";
			this.label7.Size = new Size(29, 24);
			this.label7.TabIndex = 124;
			this.label7.Text = "";
			// 
			// label8
			// 
			this.label8.AutoSize = true;
			this.label8.Location = new Point(10, 134);
			this.label8.Name = "label8";
			this.label8.Size = new Size(29, 24);
			this.label8.TabIndex = 125;
			this.label8.Text = "";
			// 
			// textBox_zwzsj
			// 
			this.textBox_zwzsj.CharacterCasing = CharacterCasing.Upper;
			this.textBox_zwzsj.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
			this.textBox_zwzsj.Location = new Point(42, 136);
			this.textBox_zwzsj.Name = "textBox_zwzsj";
			this.textBox_zwzsj.Size = new Size(93, 21);
			this.textBox_zwzsj.TabIndex = 126;
			this.textBox_zwzsj.TextAlign = HorizontalAlignment.Center;
			// 
			// textBox_ywzsj
			// 
			this.textBox_ywzsj.CharacterCasing = CharacterCasing.Upper;
			this.textBox_ywzsj.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
			this.textBox_ywzsj.Location = new Point(178, 136);
			this.textBox_ywzsj.Name = "textBox_ywzsj";
			this.textBox_ywzsj.Size = new Size(93, 21);
			this.textBox_ywzsj.TabIndex = 128;
			this.textBox_ywzsj.TextAlign = HorizontalAlignment.Center;
			// 
			// label9
			// 
			this.label9.AutoSize = true;
			this.label9.Location = new Point(145, 134);
			this.label9.Name = "label9";
			this.label9.Size = new Size(29, 24);
			this.label9.TabIndex = 127;
			this.label9.Text = "";
			// 
			// 拾取分段筋数据
			// 
			this.拾取分段筋数据.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.拾取分段筋数据.ForeColor = Color.Blue;
			this.拾取分段筋数据.Location = new Point(79, 23);
			this.拾取分段筋数据.Name = "拾取分段筋数据";
			this.拾取分段筋数据.Size = new Size(120, 30);
			this.拾取分段筋数据.TabIndex = 132;
			this.拾取分段筋数据.Text = "拾取分段筋数据";
			this.拾取分段筋数据.UseVisualStyleBackColor = true;
			this.拾取分段筋数据.Click += new EventHandler(this.拾取分段筋数据_Click);
			// 
			// tabControl1
			// 
			this.tabControl1.Controls.Add(this.tabPage1);
			this.tabControl1.Controls.Add(this.tabPage2);
			this.tabControl1.Location = new Point(-4, -1);
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new Size(293, 310);
			this.tabControl1.TabIndex = 133;
			this.tabControl1.SelectedIndexChanged += new EventHandler(this.tabControl1_SelectedIndexChanged);
			// 
			// tabPage1
			// 
			this.tabPage1.BackColor = SystemColors.Control;
			this.tabPage1.Controls.Add(this.comboBox_xtjg);
			this.tabPage1.Controls.Add(this.label1);
			this.tabPage1.Controls.Add(this.textBox_pjfa1);
			this.tabPage1.Controls.Add(this.textBox_pjfa2);
			this.tabPage1.Controls.Add(this.label40);
			this.tabPage1.Controls.Add(this.label7);
			this.tabPage1.Controls.Add(this.textBox_ywzsj);
			this.tabPage1.Controls.Add(this.label36);
			this.tabPage1.Controls.Add(this.label9);
			this.tabPage1.Controls.Add(this.标注尺寸);
			this.tabPage1.Controls.Add(this.拾取尺寸布筋);
			this.tabPage1.Controls.Add(this.按方案布筋);
			this.tabPage1.Controls.Add(this.comboBox_cdqz);
			this.tabPage1.Controls.Add(this.textBox_zwzsj);
			this.tabPage1.Controls.Add(this.comboBox_pjxx);
			this.tabPage1.Controls.Add(this.label8);
			this.tabPage1.Controls.Add(this.label37);
			this.tabPage1.Controls.Add(this.comboBox_ydlx);
			this.tabPage1.Controls.Add(this.label35);
			this.tabPage1.Controls.Add(this.label6);
			this.tabPage1.Controls.Add(this.comboBox_yccd1);
			this.tabPage1.Controls.Add(this.comboBox_zdlx);
			this.tabPage1.Controls.Add(this.comboBox_ckcd);
			this.tabPage1.Controls.Add(this.label5);
			this.tabPage1.Controls.Add(this.label38);
			this.tabPage1.Controls.Add(this.comboBox_dbkj);
			this.tabPage1.Controls.Add(this.label34);
			this.tabPage1.Controls.Add(this.comboBox_qscd2);
			this.tabPage1.Controls.Add(this.label39);
			this.tabPage1.Controls.Add(this.checkBox_h3fx);
			this.tabPage1.Controls.Add(this.comboBox_qscd1);
			this.tabPage1.Controls.Add(this.checkBox_sxbj);
			this.tabPage1.Controls.Add(this.comboBox_jtqy);
			this.tabPage1.Location = new Point(4, 22);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new Padding(3);
			this.tabPage1.Size = new Size(285, 284);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "";
			// 
			// comboBox_xtjg
			// 
			this.comboBox_xtjg.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_xtjg.FormattingEnabled = true;
			this.comboBox_xtjg.Items.AddRange(new object[] {
				"",
				"",
				"",
				""});
			this.comboBox_xtjg.Location = new Point(66, 161);
			this.comboBox_xtjg.Name = "comboBox_xtjg";
			this.comboBox_xtjg.Size = new Size(50, 20);
			this.comboBox_xtjg.TabIndex = 130;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new Point(10, 165);
			this.label1.Name = "label1";
			this.label1.Size = new Size(53, 12);
			this.label1.TabIndex = 129;
			this.label1.Text = "";
			// 
			// tabPage2
			// 
			this.tabPage2.BackColor = SystemColors.Control;
			this.tabPage2.Controls.Add(this.textBox_xybh);
			this.tabPage2.Controls.Add(this.label3);
			this.tabPage2.Controls.Add(this.textBox_bzzg);
			this.tabPage2.Controls.Add(this.comboBox_bzys);
			this.tabPage2.Controls.Add(this.label14);
			this.tabPage2.Controls.Add(this.label13);
			this.tabPage2.Controls.Add(this.板设置选项);
			this.tabPage2.Controls.Add(this.拾取单根分段筋);
			this.tabPage2.Controls.Add(this.拾取无梁板数据);
			this.tabPage2.Controls.Add(this.拾取分段筋数据);
			this.tabPage2.Location = new Point(4, 22);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new Padding(3);
			this.tabPage2.Size = new Size(285, 284);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "";
			// 
			// textBox_xybh
			// 
			this.textBox_xybh.Location = new Point(126, 236);
			this.textBox_xybh.Name = "textBox_xybh";
			this.textBox_xybh.Size = new Size(75, 21);
			this.textBox_xybh.TabIndex = 141;
			this.textBox_xybh.TextAlign = HorizontalAlignment.Center;
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new Point(67, 239);
			this.label3.Name = "label3";
			this.label3.Size = new Size(53, 12);
			this.label3.TabIndex = 140;
			this.label3.Text = "";
			// 
			// textBox_bzzg
			// 
			this.textBox_bzzg.Location = new Point(126, 209);
			this.textBox_bzzg.Name = "textBox_bzzg";
			this.textBox_bzzg.Size = new Size(75, 21);
			this.textBox_bzzg.TabIndex = 139;
			this.textBox_bzzg.TextAlign = HorizontalAlignment.Center;
			// 
			// comboBox_bzys
			// 
			this.comboBox_bzys.FormattingEnabled = true;
			this.comboBox_bzys.Items.AddRange(new object[] {
				"",
				"",
				""});
			this.comboBox_bzys.Location = new Point(126, 183);
			this.comboBox_bzys.Name = "comboBox_bzys";
			this.comboBox_bzys.Size = new Size(75, 20);
			this.comboBox_bzys.TabIndex = 138;
			// 
			// label14
			// 
			this.label14.AutoSize = true;
			this.label14.Location = new Point(67, 212);
			this.label14.Name = "label14";
			this.label14.Size = new Size(53, 12);
			this.label14.TabIndex = 137;
			this.label14.Text = "";
			// 
			// label13
			// 
			this.label13.AutoSize = true;
			this.label13.Location = new Point(67, 186);
			this.label13.Name = "label13";
			this.label13.Size = new Size(53, 12);
			this.label13.TabIndex = 136;
			this.label13.Text = "";
			// 
			// 板设置选项
			// 
			this.板设置选项.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.板设置选项.ForeColor = Color.Blue;
			this.板设置选项.Location = new Point(79, 140);
			this.板设置选项.Name = "板设置选项";
			this.板设置选项.Size = new Size(120, 30);
			this.板设置选项.TabIndex = 135;
			this.板设置选项.Text = "板设置选项";
			this.板设置选项.UseVisualStyleBackColor = true;
			this.板设置选项.Click += new EventHandler(this.板设置选项_Click);
			// 
			// 拾取单根分段筋
			// 
			this.拾取单根分段筋.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.拾取单根分段筋.ForeColor = Color.Blue;
			this.拾取单根分段筋.Location = new Point(79, 101);
			this.拾取单根分段筋.Name = "拾取单根分段筋";
			this.拾取单根分段筋.Size = new Size(120, 30);
			this.拾取单根分段筋.TabIndex = 134;
			this.拾取单根分段筋.Text = "拾取单根分段筋";
			this.拾取单根分段筋.UseVisualStyleBackColor = true;
			this.拾取单根分段筋.Click += new EventHandler(this.拾取单根分段筋_Click);
			// 
			// 拾取无梁板数据
			// 
			this.拾取无梁板数据.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.拾取无梁板数据.ForeColor = Color.Blue;
			this.拾取无梁板数据.Location = new Point(79, 62);
			this.拾取无梁板数据.Name = "拾取无梁板数据";
			this.拾取无梁板数据.Size = new Size(120, 30);
			this.拾取无梁板数据.TabIndex = 133;
			this.拾取无梁板数据.Text = "拾取无梁板数据";
			this.拾取无梁板数据.UseVisualStyleBackColor = true;
			this.拾取无梁板数据.Click += new EventHandler(this.拾取无梁板数据_Click);
			// 
			// comboBox_jtms
			// 
			this.comboBox_jtms.Font = new Font("", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
			this.comboBox_jtms.FormattingEnabled = true;
			this.comboBox_jtms.Items.AddRange(new object[] {
				"",
				"",
				""});
			this.comboBox_jtms.Location = new Point(124, 314);
			this.comboBox_jtms.Name = "comboBox_jtms";
			this.comboBox_jtms.Size = new Size(70, 20);
			this.comboBox_jtms.TabIndex = 131;
			// 
			// HuaFenDuanXian
			// 
			this.AutoScaleDimensions = new SizeF(6f, 12f);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size(284, 341);
			this.Controls.Add(this.comboBox_jtms);
			this.Controls.Add(this.textBox_tcj);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label_jtms);
			this.Controls.Add(this.tabControl1);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "HuaFenDuanXian";
			this.Text = "";
			this.TopMost = true;
			this.FormClosing += new FormClosingEventHandler(this.HuaFenDuanXian_FormClosing);
			this.Load += new EventHandler(this.HuaFenDuanXian_Load);
			this.tabControl1.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tabPage1.PerformLayout();
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
