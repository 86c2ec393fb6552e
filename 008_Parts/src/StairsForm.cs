/*
 * Builds a cut list for a stair railing in a WinForms window: five tabs each hold the dimensions
 * and part specs of one layout, and one button turns the active tab into rows of a DataTable. On
 * click, 生成料表_Click copies the shared boxes and the active tab's boxes into fields, splits the
 * "n*w" tread text into bs and tbdjc, and derives the slope ratios xbc, kxb, gxb, gkb and czkb
 * from bs and hs. It then calls the matching compute method, which appends one row per part and
 * passes the table to onSetDataTable subscribers. All methods share this field state, and most
 * rows first refill gs, jb, zj and jj from met for their part spec, so the ratios and those four
 * fields must be set in that order. The Validating handlers on the tread boxes only refill the two
 * landing boxes of their tab from the same "n*w" text.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Text.RegularExpressions;

namespace Parts
{
	public class StairsForm : Form
	{
		public delegate void onSetDataTableEventHandler(DataTable data);

		private Publics.Methods met;

		private Publics.Compute compute;

		/// <summary>
		/// Text for column 0 of the first row only; later rows leave that column empty.
		/// </summary>
		private string mc;

		/// <summary>
		/// Set count; above 1 every count cell becomes the text "gs*sl" instead of the bare number,
		/// so 12 and 3 give "12*3".
		/// </summary>
		private int sl;

		/// <summary>
		/// Value from textBox_tk; the post row's length is tk - 2*bhc, 1100 - 50 = 1050 with the
		/// defaults, and most fallback counts start from tk - 100.
		/// </summary>
		private float tk;

		/// <summary>
		/// From textBox_bh; the formulas use it mostly as bh - bhc, which is 135 with the box's
		/// default text 160.
		/// </summary>
		private int bh;

		/// <summary>
		/// Fixed at 25 and never read from the form; it is subtracted from bh and, doubled, from
		/// tk.
		/// </summary>
		private int bhc;

		/// <summary>
		/// l1 and l2 come from the active tab; the PT tab has no l1 box, and PT_Compute reads only
		/// l2.
		/// </summary>
		private int l1;

		private int l2;

		/// <summary>
		/// Second number of the "n*w" tread text, set only in the click handler; with hs it fixes
		/// every slope ratio.
		/// </summary>
		private float bs;

		/// <summary>
		/// Read from the active tab's hs box; a zero here makes gxb, gkb and czkb infinite.
		/// </summary>
		private float hs;

		/// <summary>
		/// Raw tread text of the active tab, expected as digits*digits such as "6*390"; it is
		/// parsed only after the numeric boxes.
		/// </summary>
		private string tbdjcS;

		/// <summary>
		/// Product of the two numbers in the tread text (6*390 gives 2340); both sxfjcd and the
		/// click handler write it, and the click handler's value is the one the compute methods
		/// see.
		/// </summary>
		private float tbdjc;

		/// <summary>
		/// Landing lengths read back from the tab's boxes, which sxfjcd prefills from tbdjc; they
		/// enter rows and post counts only when pj_3 is not empty.
		/// </summary>
		private float sfjcd;

		private float xfjcd;

		/// <summary>
		/// Set only by the BT and DT tabs and used only by BT_Compute and DT_Compute; other tabs
		/// leave the last value in place.
		/// </summary>
		private float xpbjc;

		/// <summary>
		/// Set only by the CT and DT tabs and used only by CT_Compute and DT_Compute.
		/// </summary>
		private float spbjc;

		/// <summary>
		/// Part spec strings handed to met; in every compute method an empty pj_3 skips the
		/// lower-row entry, and in all but PT it also selects the single-span upper row.
		/// </summary>
		private string pj_1;

		private string pj_2;

		private string pj_3;

		/// <summary>
		/// Post spec from textBox_fbj, shared by all five tabs.
		/// </summary>
		private string fbj;

		/// <summary>
		/// Read and used by BT, CT and DT; pj_6 only by DT.
		/// </summary>
		private string pj_5;

		private string pj_6;

		/// <summary>
		/// gs, jb, zj and jj are refilled by met.gs_jb_zj_jj before most rows; a gs of 0 after that
		/// call makes the row compute its own count, while zj*15 and jj appear in lengths and
		/// labels.
		/// </summary>
		private int gs;

		private string jb;

		private float zj;

		private int jj;

		/// <summary>
		/// Hypotenuse of one step, sqrt(bs² + hs²); 390 and 160 give about 421.54.
		/// </summary>
		private double xbc;

		/// <summary>
		/// Slope length per unit of horizontal run, xbc / bs, about 1.0809 for 390 by 160.
		/// </summary>
		private double kxb;

		/// <summary>
		/// Slope length per unit of rise, xbc / hs, about 2.6346 for 390 by 160.
		/// </summary>
		private double gxb;

		/// <summary>
		/// Run over rise, bs / hs, which is 2.4375 for 390 by 160.
		/// </summary>
		private double gkb;

		/// <summary>
		/// bs divided by the step triangle's height onto its hypotenuse; algebraically this equals
		/// xbc / hs, the same value as gxb.
		/// </summary>
		private double czkb;

		private IContainer components;

		private TabControl tabControl1;

		private TabPage AT;

		private TabPage BT;

		private TabPage CT;

		private TabPage DT;

		private TabPage PT;

		private TextBox at_tbdjc;

		private TextBox at_sfjcd;

		private TextBox at_xfjcd;

		private TextBox textBox_at3;

		private TextBox textBox_at2;

		private TextBox textBox_at1;

		private TextBox at_l2;

		private TextBox at_l1;

		private Button 生成料表;

		private Label label1;

		private TextBox at_hs;

		private TextBox textBox_mc;

		private TextBox textBox_sl;

		private Label label2;

		private TextBox textBox_tk;

		private Label label3;

		private TextBox textBox_bh;

		private Label label4;

		private Label label5;

		private TextBox textBox_fbj;

		private TextBox bt_xpbjc;

		private TextBox bt_hs;

		private TextBox bt_tbdjc;

		private TextBox bt_sfjcd;

		private TextBox bt_xfjcd;

		private TextBox textBox_bt3;

		private TextBox textBox_bt2;

		private TextBox textBox_bt1;

		private TextBox bt_l2;

		private TextBox bt_l1;

		private TextBox textBox_bt5;

		private TextBox textBox_ct5;

		private TextBox ct_spbjc;

		private TextBox ct_hs;

		private TextBox ct_tbdjc;

		private TextBox ct_xfjcd;

		private TextBox ct_sfjcd;

		private TextBox textBox_ct3;

		private TextBox textBox_ct2;

		private TextBox textBox_ct1;

		private TextBox ct_l2;

		private TextBox ct_l1;

		private TextBox textBox_dt5;

		private TextBox dt_hs;

		private TextBox dt_sfjcd;

		private TextBox dt_xfjcd;

		private TextBox textBox_dt6;

		private TextBox textBox_dt3;

		private TextBox textBox_dt2;

		private TextBox textBox_dt1;

		private TextBox dt_xpbjc;

		private TextBox dt_spbjc;

		private TextBox dt_tbdjc;

		private TextBox dt_l2;

		private TextBox dt_l1;

		private TextBox pt_hs;

		private TextBox pt_tbdjc;

		private TextBox textBox_pt3;

		private TextBox textBox_pt2;

		private TextBox textBox_pt1;

		private TextBox pt_l2;

		private Label label6;

		/// <summary>
		/// Raised once at the end of each compute method with the finished table; no other member
		/// raises it.
		/// </summary>
		public event onSetDataTableEventHandler onSetDataTable;

		/// <summary>
		/// Field defaults only seed the first run; the click handler overwrites them from the
		/// boxes, whose texts can differ (bh is 150 here but textBox_bh shows 160). met must exist
		/// before any handler runs.
		/// </summary>
		public StairsForm()
		{
			met = new Publics.Methods();
			compute = new Publics.Compute();
			mc = "铁艺护栏";
			sl = 1;
			tk = 1100f;
			bh = 150;
			bhc = 25;
			l1 = 150;
			l2 = 150;
			bs = 260f;
			hs = 160f;
			tbdjcS = "6*390";
			tbdjc = 2340f;
			sfjcd = 585f;
			xfjcd = 585f;
			xpbjc = 1000f;
			spbjc = 1200f;
			pj_1 = "无";
			pj_2 = "38*2";
			pj_3 = "";
			fbj = "铁艺注水立柱";
			pj_5 = "38*2";
			pj_6 = "38*2";
			gs = 0;
			jb = "";
			zj = 0f;
			jj = 1;
			components = null;
			InitializeComponent();
		}

		/// <summary>
		/// Pins the window to the top right corner of the primary monitor: x is the screen width
		/// minus the form width, y is 0.
		/// </summary>
		private void StairsForm_Load(object sender, EventArgs e)
		{
			int width = SystemInformation.PrimaryMonitorSize.Width;
			base.Location = new Point(width - base.Width, 0);
		}

		/// <summary>
		/// Fires when focus leaves at_tbdjc; e.Cancel stays false, so focus moves on even after the
		/// format message.
		/// </summary>
		private void at_tbdjc_Validating(object sender, CancelEventArgs e)
		{
			// AT divides the tread product by 4 for both landings; 6*390 gives 2340 / 4 = 585, the
			// boxes' default text.
			sxfjcd(at_tbdjc.Text, at_sfjcd, at_xfjcd, 4, 4);
		}

		private void bt_tbdjc_Validating(object sender, CancelEventArgs e)
		{
			// BT uses 4 for the upper box and 5 for the lower: 2340 / 4 = 585 and 2340 / 5 = 468
			// go to met.ceiling.
			sxfjcd(bt_tbdjc.Text, bt_sfjcd, bt_xfjcd, 4, 5);
		}

		private void ct_tbdjc_Validating(object sender, CancelEventArgs e)
		{
			sxfjcd(ct_tbdjc.Text, ct_sfjcd, ct_xfjcd, 5, 4);
		}

		private void dt_tbdjc_Validating(object sender, CancelEventArgs e)
		{
			sxfjcd(dt_tbdjc.Text, dt_sfjcd, dt_xfjcd, 5, 5);
		}

		/// <summary>
		/// Parses "n*w" text, stores n*w in tbdjc, and writes tbdjc / scd and tbdjc / xcd, each
		/// passed through met.ceiling with 5, into the upper and lower landing boxes. Text that
		/// does not match leaves both boxes unchanged and only shows a message.
		/// </summary>
		private void sxfjcd(string tbdcc, TextBox sfj, TextBox xfj, int scd, int xcd)
		{
			string pattern = "^(\\d+)\\*(\\d+)$";
			if (Regex.IsMatch(tbdcc, pattern))
			{
				Match match = Regex.Match(tbdcc, pattern);
				tbdjc = (float)(int.Parse(match.Groups[1].Value) * int.Parse(match.Groups[2].Value));
				sfj.Text = met.ceiling((double)(tbdjc / (float)scd), 5).ToString();
				xfj.Text = met.ceiling((double)(tbdjc / (float)xcd), 5).ToString();
			}
			else
			{
				MessageBox.Show("输入格式不正确，请重新输入！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}

		/// <summary>
		/// Appends the crossbar row, the upper row, the lower row when pj_3 is set, and the post
		/// row, then raises onSetDataTable. It needs kxb and tbdjc from the click handler, and each
		/// row's gs, jb, zj and jj come from the call just before it, so call and row order matter.
		/// </summary>
		private void AT_Compute(DataTable dt)
		{
			met.gs_jb_zj_jj(pj_1, ref gs, ref jb, ref zj, ref jj);
			DataRow dataRow = dt.NewRow();
			dataRow[0] = mc;
			// Run along the slope, (l1 + l2 + tbdjc - 75) * kxb; defaults give 2565 * 1.0809 ≈
			// 2772.4 before met.ceiling with 10.
			dataRow[1] = met.ceiling((double)((float)l1 + (float)l2 + tbdjc - 75f) * kxb, 10);
			dataRow[2] = jb + zj;
			// Column 3 holds one of two fixed codes, picked by whether jb is 方钢; the pairs differ
			// per row and per tab.
			dataRow[3] = ((jb == "方钢") ? 1208 : 1005);
			if (gs == 0)
			{
				// Fallback count when the spec left gs at 0: with tk 1100 and jj 1 the argument is
				// 1000 + 1.3 = 1001.3.
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			// Column 4 holds a bare count or "count*sets"; the columns are of string type, so the
			// int is stored as text either way.
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "横档-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_2, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[2] = jb + zj;
			// Without pj_3 the upper row is one piece: end allowance zj*15, the full slope run,
			// end allowance zj*15, joined by semicolons.
			if (pj_3 == "")
			{
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)((float)l1 + (float)l2 + tbdjc - 75f) * kxb, 10) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 3208 : 3019);
			}
			else
			{
				// With pj_3 the upper row covers only the sfjcd part: bh - bhc, then (l2 - 50 +
				// sfjcd) * kxb, then zj*15.
				dataRow[1] = bh - bhc + ";" + met.ceiling((double)((float)l2 - 50f + sfjcd) * kxb, 10) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 3101 : 3018);
			}
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "上踏档-" + jj;
			dt.Rows.Add(dataRow);
			if (pj_3 != "")
			{
				met.gs_jb_zj_jj(pj_3, ref gs, ref jb, ref zj, ref jj);
				dataRow = dt.NewRow();
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)((float)l1 - 50f + xfjcd) * kxb, 10) + ";" + (bh - bhc);
				dataRow[2] = jb + zj;
				dataRow[3] = ((jb == "方钢") ? 3102 : 3020);
				if (gs == 0)
				{
					gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
				}
				if (sl > 1)
				{
					dataRow[4] = gs + "*" + sl;
				}
				else
				{
					dataRow[4] = gs;
				}
				dataRow[5] = "下踏踏板-" + jj;
				dt.Rows.Add(dataRow);
			}
			met.gs_jb_zj_jj(fbj, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			// Post length is tk - 2*bhc, 1050 with the defaults.
			dataRow[1] = tk - (float)bhc * 2f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 12222 : 10000);
			if (gs == 0)
			{
				// With pj_3 the count is the sum of three segment counts (tread run, sfjcd, xfjcd,
				// each scaled by kxb); without it one tread-run count is doubled.
				if (pj_3 != "")
				{
					gs = met.ceiling((tbdjc * kxb - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((sfjcd * kxb - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((xfjcd * kxb - 100.0) / (double)jj + 1.3, 1);
				}
				else
				{
					gs = met.ceiling((tbdjc * kxb - 100.0) / (double)jj + 1.3, 1) * 2;
				}
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "立柱-" + jj;
			dt.Rows.Add(dataRow);
			onSetDataTable(dt);
		}

		/// <summary>
		/// Same rows as AT_Compute with xpbjc added to the crossbar and post counts, plus a last
		/// row from pj_5; the crossbar length is two segments joined by a semicolon.
		/// </summary>
		private void BT_Compute(DataTable dt)
		{
			met.gs_jb_zj_jj(pj_1, ref gs, ref jb, ref zj, ref jj);
			DataRow dataRow = dt.NewRow();
			dataRow[0] = mc;
			// First segment uses integer division l1 / 2, so 151 gives 75; defaults give 75 + 50 +
			// 1000 + 135 * 0.25 = 1158.75. Second is (tbdjc + l2 - bhc) * kxb - (bh - bhc) * 0.3.
			dataRow[1] = met.ceiling(l1 / 2 + 50 + xpbjc + (bh - bhc) * 0.25, 10) + ";" + met.ceiling((double)(tbdjc + (float)l2 - (float)bhc) * kxb - (bh - bhc) * 0.3, 10);
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 2206 : 2007);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "横档-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_2, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[2] = jb + zj;
			if (pj_3 == "")
			{
				// The single-piece upper row adds the rise part (bh - 2*bhc) * gxb to the slope
				// run (l2 + tbdjc) * kxb.
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)(l2 + tbdjc) * kxb + ((float)bh - (float)bhc * 2f) * gxb, 10) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 3211 : 3027);
			}
			else
			{
				dataRow[1] = bh - bhc + ";" + met.ceiling((double)((float)l2 - 50f + sfjcd) * kxb, 10) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 3101 : 3018);
			}
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "上踏档-" + jj;
			dt.Rows.Add(dataRow);
			if (pj_3 != "")
			{
				met.gs_jb_zj_jj(pj_3, ref gs, ref jb, ref zj, ref jj);
				dataRow = dt.NewRow();
				dataRow[1] = zj * 15f + ";" + met.ceiling(((float)bh - (float)bhc) * gxb + xfjcd * kxb, 10) + ";" + ((float)bh - (float)bhc);
				dataRow[2] = jb + zj;
				dataRow[3] = ((jb == "方钢") ? 3103 : 3021);
				if (gs == 0)
				{
					gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
				}
				if (sl > 1)
				{
					dataRow[4] = gs + "*" + sl;
				}
				else
				{
					dataRow[4] = gs;
				}
				dataRow[5] = "下踏踏板-" + jj;
				dt.Rows.Add(dataRow);
			}
			met.gs_jb_zj_jj(fbj, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = tk - (float)bhc * 2f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 12222 : 10000);
			if (gs == 0)
			{
				if (pj_3 != "")
				{
					// xpbjc is added to the tread-run and xfjcd counts but not to the sfjcd count.
					gs = met.ceiling((xpbjc + tbdjc * kxb - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((sfjcd * kxb - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((xpbjc + xfjcd * kxb - 100.0) / (double)jj + 1.3, 1);
				}
				else
				{
					gs = met.ceiling((xpbjc + tbdjc * kxb - 100.0) / (double)jj + 1.3, 1) * 2;
				}
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "立柱-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_5, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			// Uses czkb on the rise: (l1 + xpbjc) + (bh - bhc) * czkb - 120; defaults give 1150 +
			// 135 * 2.6346 - 120 ≈ 1385.7.
			dataRow[1] = zj * 15f + ";" + met.ceiling((double)(l1 + xpbjc) + ((float)bh - (float)bhc) * czkb - 120.0, 10) + ";" + zj * 15f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 3209 : 3022);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "扶手立柱-" + jj;
			dt.Rows.Add(dataRow);
			onSetDataTable(dt);
		}

		/// <summary>
		/// Like AT_Compute, but the crossbar gets a zj*15 segment, the upper row gains a spbjc
		/// segment, post counts include spbjc, and a last row from pj_5 is built from gkb.
		/// </summary>
		private void CT_Compute(DataTable dt)
		{
			met.gs_jb_zj_jj(pj_1, ref gs, ref jb, ref zj, ref jj);
			DataRow dataRow = dt.NewRow();
			dataRow[0] = mc;
			// Slope run (l1 + tbdjc + bs - 2*bhc) * kxb plus bh * gxb; the added bs is one more
			// tread width.
			dataRow[1] = met.ceiling((double)((float)l1 + tbdjc + bs - (float)bhc * 2f) * kxb + (float)bh * gxb, 10) + ";" + zj * 15f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 2207 : 2008);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "横档-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_2, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[2] = jb + zj;
			if (pj_3 == "")
			{
				// Third segment spbjc + l2 - bs - 3*bhc is not scaled by any ratio; with the CT
				// box's 1000 and defaults it is 1000 + 150 - 390 - 75 = 685.
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)((float)l1 + tbdjc + bs - (float)bhc * 2f) * kxb, 10) + ";" + (spbjc + (float)l2 - bs - (float)bhc * 3f) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 3204 : 4014);
			}
			else
			{
				dataRow[1] = bh - bhc + ";" + met.ceiling((double)(sfjcd + bs - (float)bhc) * kxb, 10) + ";" + (spbjc + (float)l2 - bs - (float)bhc * 3f) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 4101 : 4009);
			}
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "上踏档-" + jj;
			dt.Rows.Add(dataRow);
			if (pj_3 != "")
			{
				met.gs_jb_zj_jj(pj_3, ref gs, ref jb, ref zj, ref jj);
				dataRow = dt.NewRow();
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)((float)l1 - 50f + xfjcd) * kxb, 10) + ";" + (bh - bhc);
				dataRow[2] = jb + zj;
				dataRow[3] = ((jb == "方钢") ? 3102 : 3020);
				if (gs == 0)
				{
					gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
				}
				if (sl > 1)
				{
					dataRow[4] = gs + "*" + sl;
				}
				else
				{
					dataRow[4] = gs;
				}
				dataRow[5] = "下踏踏板-" + jj;
				dt.Rows.Add(dataRow);
			}
			met.gs_jb_zj_jj(fbj, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = tk - (float)bhc * 2f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 12222 : 10000);
			if (gs == 0)
			{
				if (pj_3 != "")
				{
					gs = met.ceiling((tbdjc * kxb + spbjc - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((sfjcd * kxb + spbjc - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((xfjcd * kxb - 100.0) / (double)jj + 1.3, 1);
				}
				else
				{
					gs = met.ceiling((tbdjc * kxb + spbjc - 100.0) / (double)jj + 1.3, 1) * 2;
				}
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "立柱-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_5, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			// Length spbjc - (hs - bh + bhc) * gkb + l2 / 2, with integer l2 / 2; defaults give
			// 1000 - 25 * 2.4375 + 75 ≈ 1014.1.
			dataRow[1] = zj * 15f + ";" + met.ceiling((double)spbjc - ((float)hs - (float)bh + (float)bhc) * gkb + l2 / 2, 10);
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 2208 : 2009);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "斜撑立柱-" + jj;
			dt.Rows.Add(dataRow);
			onSetDataTable(dt);
		}

		/// <summary>
		/// Combines BT and CT: xpbjc and spbjc both enter the post counts, pj_5 gives the 扶手立柱 row
		/// and pj_6 the 斜撑立柱 row, for five or six rows in all.
		/// </summary>
		private void DT_Compute(DataTable dt)
		{
			met.gs_jb_zj_jj(pj_1, ref gs, ref jb, ref zj, ref jj);
			DataRow dataRow = dt.NewRow();
			dataRow[0] = mc;
			dataRow[1] = met.ceiling(l1 / 2 + 50 + xpbjc + (bh - bhc) * 0.25, 10) + ";" + met.ceiling((double)((tbdjc + bs) * kxb) + ((float)bh - (float)bhc * 2f) * gxb, 10) + ";" + zj * 15f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 3207 : 3017);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			// Count cells here are built as strings explicitly; the result matches the other
			// methods, whose int counts the string column converts.
			string text;
			if (sl > 1)
			{
				text = gs + "*" + sl;
			}
			else
			{
				int num = gs;
				text = num.ToString();
			}
			dataRow[4] = text;
			dataRow[5] = "横档-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_2, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[2] = jb + zj;
			if (pj_3 == "")
			{
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)((tbdjc + bs) * kxb) + ((float)bh - (float)bhc * 2f) * gxb, 10) + ";" + (spbjc + (float)l2 - bs - (float)bhc * 3f) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 3203 : 4013);
			}
			else
			{
				dataRow[1] = bh - bhc + ";" + met.ceiling((double)(sfjcd + bs - (float)bhc) * kxb, 10) + ";" + (spbjc + (float)l2 - bs - (float)bhc * 3f) + ";" + zj * 15f;
				dataRow[3] = ((jb == "方钢") ? 4101 : 4009);
			}
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			string text2;
			if (sl > 1)
			{
				text2 = gs + "*" + sl;
			}
			else
			{
				int num = gs;
				text2 = num.ToString();
			}
			dataRow[4] = text2;
			dataRow[5] = "上踏档-" + jj;
			dt.Rows.Add(dataRow);
			if (pj_3 != "")
			{
				met.gs_jb_zj_jj(pj_3, ref gs, ref jb, ref zj, ref jj);
				dataRow = dt.NewRow();
				dataRow[1] = zj * 15f + ";" + met.ceiling((double)((float)bh - (float)bhc) * gxb + xfjcd * kxb, 10) + ";" + ((float)bh - (float)bhc);
				dataRow[2] = jb + zj;
				dataRow[3] = ((jb == "方钢") ? 3103 : 3021);
				if (gs == 0)
				{
					gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
				}
				string text3;
				if (sl > 1)
				{
					text3 = gs + "*" + sl;
				}
				else
				{
					int num = gs;
					text3 = num.ToString();
				}
				dataRow[4] = text3;
				dataRow[5] = "下踏踏板-" + jj;
				dt.Rows.Add(dataRow);
			}
			met.gs_jb_zj_jj(fbj, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = tk - (float)bhc * 2f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 12222 : 10000);
			if (gs == 0)
			{
				if (pj_3 != "")
				{
					// The tread-run segment gets both xpbjc and spbjc, the sfjcd segment only
					// spbjc, and the xfjcd segment only xpbjc.
					gs = met.ceiling((xpbjc + tbdjc * kxb + spbjc - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((sfjcd * kxb + spbjc - 100.0) / (double)jj + 1.3, 1);
					gs += met.ceiling((xpbjc + xfjcd * kxb - 100.0) / (double)jj + 1.3, 1);
				}
				else
				{
					gs = met.ceiling((xpbjc + tbdjc * kxb + spbjc - 100.0) / (double)jj + 1.3, 1) * 2;
				}
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "立柱-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_5, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = zj * 15f + ";" + met.ceiling((double)(l1 + xpbjc) + ((float)bh - (float)bhc) * czkb - 120.0, 10) + ";" + zj * 15f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 3209 : 3022);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "扶手立柱-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_6, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = zj * 15f + ";" + met.ceiling((double)spbjc - ((float)hs - (float)bh + (float)bhc) * gkb + l2 / 2, 10);
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 2208 : 2009);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "斜撑立柱-" + jj;
			dt.Rows.Add(dataRow);
			onSetDataTable(dt);
		}

		/// <summary>
		/// Flat layout: one length is computed once and reused by the crossbar, upper and lower
		/// rows, and the post count is always recomputed, whatever gs_jb_zj_jj returned.
		/// </summary>
		private void PT_Compute(DataTable dt)
		{
			// Defaults give (2340 + 150 - 75) * 1.0809 ≈ 2610.3 before met.ceiling with 10.
			int length = met.ceiling((tbdjc + (float)l2 - 75f) * kxb, 10);
			met.gs_jb_zj_jj(pj_1, ref gs, ref jb, ref zj, ref jj);
			DataRow dataRow = dt.NewRow();
			dataRow[0] = mc;
			dataRow[1] = length;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 1208 : 1005);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "横档-" + jj;
			dt.Rows.Add(dataRow);
			met.gs_jb_zj_jj(pj_2, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = zj * 15f + ";" + length + ";" + zj * 15f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 3208 : 3019);
			if (gs == 0)
			{
				gs = met.ceiling((tk - 100f) / (float)jj + 1.3, 1);
			}
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "上踏档-" + jj;
			dt.Rows.Add(dataRow);
			if (pj_3 != "")
			{
				// This row uses met.gs_jb_zj, which takes no jj, and has no zero-count fallback,
				// so its count is whatever that call leaves in gs and its label carries no jj.
				met.gs_jb_zj(pj_3, ref gs, ref jb, ref zj);
				dataRow = dt.NewRow();
				dataRow[1] = length;
				dataRow[2] = jb + zj;
				dataRow[3] = ((jb == "方钢") ? 1208 : 1005);
				if (sl > 1)
				{
					dataRow[4] = gs + "*" + sl;
				}
				else
				{
					dataRow[4] = gs;
				}
				dataRow[5] = "下踏踏板";
				dt.Rows.Add(dataRow);
			}
			met.gs_jb_zj_jj(fbj, ref gs, ref jb, ref zj, ref jj);
			dataRow = dt.NewRow();
			dataRow[1] = tk - (float)bhc * 2f;
			dataRow[2] = jb + zj;
			dataRow[3] = ((jb == "方钢") ? 12222 : 10000);
			gs = met.ceiling((tbdjc * kxb - 100.0) / (double)jj + 1.3, 1) * 2;
			if (sl > 1)
			{
				dataRow[4] = gs + "*" + sl;
			}
			else
			{
				dataRow[4] = gs;
			}
			dataRow[5] = "立柱-" + jj;
			dt.Rows.Add(dataRow);
			onSetDataTable(dt);
		}

		/// <summary>
		/// Reads the shared boxes and the active tab's boxes into fields, parses the tread text,
		/// derives the ratios, then dispatches to the tab's compute method; any parse failure
		/// returns before a table is sent.
		/// </summary>
		private void 生成料表_Click(object sender, EventArgs e)
		{
			DataTable dataTable = new DataTable();
			// Seven text columns 列0 to 列6; the rows fill columns 0 to 5.
			for (int i = 0; i < 7; i++)
			{
				dataTable.Columns.Add("列" + i);
			}
			mc = textBox_mc.Text;
			// int.Parse throws on an empty or non-numeric box; the user is told, as for the tread
			// text below, and no table is built.
			try
			{
				sl = int.Parse(textBox_sl.Text);
				tk = (float)int.Parse(textBox_tk.Text);
				bh = int.Parse(textBox_bh.Text);
				fbj = textBox_fbj.Text;
				// Tab names are the page Name values set in InitializeComponent, so renaming a
				// page breaks this dispatch and the one below.
				if (tabControl1.SelectedTab.Name == "AT")
				{
					l1 = int.Parse(at_l1.Text);
					l2 = int.Parse(at_l2.Text);
					hs = (float)int.Parse(at_hs.Text);
					tbdjcS = at_tbdjc.Text;
					sfjcd = (float)int.Parse(at_sfjcd.Text);
					xfjcd = (float)int.Parse(at_xfjcd.Text);
					pj_1 = textBox_at1.Text;
					pj_2 = textBox_at2.Text;
					pj_3 = textBox_at3.Text;
				}
				else if (tabControl1.SelectedTab.Name == "BT")
				{
					l1 = int.Parse(bt_l1.Text);
					l2 = int.Parse(bt_l2.Text);
					hs = (float)int.Parse(bt_hs.Text);
					tbdjcS = bt_tbdjc.Text;
					sfjcd = (float)int.Parse(bt_sfjcd.Text);
					xfjcd = (float)int.Parse(bt_xfjcd.Text);
					xpbjc = (float)int.Parse(bt_xpbjc.Text);
					pj_1 = textBox_bt1.Text;
					pj_2 = textBox_bt2.Text;
					pj_3 = textBox_bt3.Text;
					pj_5 = textBox_bt5.Text;
				}
				else if (tabControl1.SelectedTab.Name == "CT")
				{
					l1 = int.Parse(ct_l1.Text);
					l2 = int.Parse(ct_l2.Text);
					hs = (float)int.Parse(ct_hs.Text);
					tbdjcS = ct_tbdjc.Text;
					sfjcd = (float)int.Parse(ct_sfjcd.Text);
					xfjcd = (float)int.Parse(ct_xfjcd.Text);
					spbjc = (float)int.Parse(ct_spbjc.Text);
					pj_1 = textBox_ct1.Text;
					pj_2 = textBox_ct2.Text;
					pj_3 = textBox_ct3.Text;
					pj_5 = textBox_ct5.Text;
				}
				else if (tabControl1.SelectedTab.Name == "DT")
				{
					l1 = int.Parse(dt_l1.Text);
					l2 = int.Parse(dt_l2.Text);
					hs = (float)int.Parse(dt_hs.Text);
					tbdjcS = dt_tbdjc.Text;
					sfjcd = (float)int.Parse(dt_sfjcd.Text);
					xfjcd = (float)int.Parse(dt_xfjcd.Text);
					spbjc = (float)int.Parse(dt_spbjc.Text);
					xpbjc = (float)int.Parse(dt_xpbjc.Text);
					pj_1 = textBox_dt1.Text;
					pj_2 = textBox_dt2.Text;
					pj_3 = textBox_dt3.Text;
					pj_5 = textBox_dt5.Text;
					pj_6 = textBox_dt6.Text;
				}
				else if (tabControl1.SelectedTab.Name == "PT")
				{
					l2 = int.Parse(pt_l2.Text);
					hs = (float)int.Parse(pt_hs.Text);
					tbdjcS = pt_tbdjc.Text;
					pj_1 = textBox_pt1.Text;
					pj_2 = textBox_pt2.Text;
					pj_3 = textBox_pt3.Text;
				}
			}
			catch (FormatException)
			{
				// Fields assigned before the failing box keep their new values; the next click
				// reads them all again.
				MessageBox.Show("输入格式不正确，请重新输入！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			// Checked after the numeric boxes, so bad tread text is reported only when the numbers
			// parse.
			string pattern = "^(\\d+)\\*(\\d+)$";
			if (Regex.IsMatch(tbdjcS, pattern))
			{
				Match match = Regex.Match(tbdjcS, pattern);
				// tbdjcS is "steps*tread width": bs takes the tread width and tbdjc the product of the
				// two. For "6*390", bs is 390 and tbdjc is 2340.
				bs = (float)int.Parse(match.Groups[2].Value);
				tbdjc = (float)(int.Parse(match.Groups[1].Value) * int.Parse(match.Groups[2].Value));
			}
			else
			{
				MessageBox.Show("输入格式不正确，请重新输入！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			// Ratios must be set before dispatch because every compute method reads kxb, and BT,
			// CT and DT also read gxb, gkb or czkb; for 390 by 160, xbc ≈ 421.54.
			xbc = Math.Sqrt((double)(bs * bs + hs * hs));
			kxb = xbc / (double)bs;
			gxb = xbc / (double)hs;
			gkb = bs / hs;
			czkb = (double)bs / ((double)(bs * hs) / xbc);
			if (tabControl1.SelectedTab.Name == "AT")
			{
				AT_Compute(dataTable);
			}
			else if (tabControl1.SelectedTab.Name == "BT")
			{
				BT_Compute(dataTable);
			}
			else if (tabControl1.SelectedTab.Name == "CT")
			{
				CT_Compute(dataTable);
			}
			else if (tabControl1.SelectedTab.Name == "DT")
			{
				DT_Compute(dataTable);
			}
			else if (tabControl1.SelectedTab.Name == "PT")
			{
				PT_Compute(dataTable);
			}
		}

		/// <summary>
		/// Disposes the designer container when disposing is true, then lets the base Form release
		/// the window.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout: text boxes sit over each tab's background image, and only the AT, BT,
		/// CT and DT tread boxes get Validating handlers, so PT's tread text is checked only on
		/// click. The box texts set here are what the first click reads.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StairsForm));
			this.tabControl1 = new System.Windows.Forms.TabControl();
			this.AT = new System.Windows.Forms.TabPage();
			this.at_hs = new System.Windows.Forms.TextBox();
			this.at_tbdjc = new System.Windows.Forms.TextBox();
			this.at_sfjcd = new System.Windows.Forms.TextBox();
			this.at_xfjcd = new System.Windows.Forms.TextBox();
			this.textBox_at3 = new System.Windows.Forms.TextBox();
			this.textBox_at2 = new System.Windows.Forms.TextBox();
			this.textBox_at1 = new System.Windows.Forms.TextBox();
			this.at_l2 = new System.Windows.Forms.TextBox();
			this.at_l1 = new System.Windows.Forms.TextBox();
			this.BT = new System.Windows.Forms.TabPage();
			this.textBox_bt5 = new System.Windows.Forms.TextBox();
			this.bt_xpbjc = new System.Windows.Forms.TextBox();
			this.bt_hs = new System.Windows.Forms.TextBox();
			this.bt_tbdjc = new System.Windows.Forms.TextBox();
			this.bt_sfjcd = new System.Windows.Forms.TextBox();
			this.bt_xfjcd = new System.Windows.Forms.TextBox();
			this.textBox_bt3 = new System.Windows.Forms.TextBox();
			this.textBox_bt2 = new System.Windows.Forms.TextBox();
			this.textBox_bt1 = new System.Windows.Forms.TextBox();
			this.bt_l2 = new System.Windows.Forms.TextBox();
			this.bt_l1 = new System.Windows.Forms.TextBox();
			this.CT = new System.Windows.Forms.TabPage();
			this.textBox_ct5 = new System.Windows.Forms.TextBox();
			this.ct_spbjc = new System.Windows.Forms.TextBox();
			this.ct_hs = new System.Windows.Forms.TextBox();
			this.ct_tbdjc = new System.Windows.Forms.TextBox();
			this.ct_xfjcd = new System.Windows.Forms.TextBox();
			this.ct_sfjcd = new System.Windows.Forms.TextBox();
			this.textBox_ct3 = new System.Windows.Forms.TextBox();
			this.textBox_ct2 = new System.Windows.Forms.TextBox();
			this.textBox_ct1 = new System.Windows.Forms.TextBox();
			this.ct_l2 = new System.Windows.Forms.TextBox();
			this.ct_l1 = new System.Windows.Forms.TextBox();
			this.DT = new System.Windows.Forms.TabPage();
			this.dt_xpbjc = new System.Windows.Forms.TextBox();
			this.dt_spbjc = new System.Windows.Forms.TextBox();
			this.dt_tbdjc = new System.Windows.Forms.TextBox();
			this.dt_l2 = new System.Windows.Forms.TextBox();
			this.dt_l1 = new System.Windows.Forms.TextBox();
			this.textBox_dt6 = new System.Windows.Forms.TextBox();
			this.textBox_dt3 = new System.Windows.Forms.TextBox();
			this.textBox_dt2 = new System.Windows.Forms.TextBox();
			this.textBox_dt1 = new System.Windows.Forms.TextBox();
			this.textBox_dt5 = new System.Windows.Forms.TextBox();
			this.dt_hs = new System.Windows.Forms.TextBox();
			this.dt_sfjcd = new System.Windows.Forms.TextBox();
			this.dt_xfjcd = new System.Windows.Forms.TextBox();
			this.PT = new System.Windows.Forms.TabPage();
			this.label6 = new System.Windows.Forms.Label();
			this.pt_hs = new System.Windows.Forms.TextBox();
			this.pt_tbdjc = new System.Windows.Forms.TextBox();
			this.textBox_pt3 = new System.Windows.Forms.TextBox();
			this.textBox_pt2 = new System.Windows.Forms.TextBox();
			this.textBox_pt1 = new System.Windows.Forms.TextBox();
			this.pt_l2 = new System.Windows.Forms.TextBox();
			this.生成料表 = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.textBox_mc = new System.Windows.Forms.TextBox();
			this.textBox_sl = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.textBox_tk = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.textBox_bh = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.textBox_fbj = new System.Windows.Forms.TextBox();
			this.tabControl1.SuspendLayout();
			this.AT.SuspendLayout();
			this.BT.SuspendLayout();
			this.CT.SuspendLayout();
			this.DT.SuspendLayout();
			this.PT.SuspendLayout();
			this.SuspendLayout();
			this.tabControl1.Controls.Add(this.AT);
			this.tabControl1.Controls.Add(this.BT);
			this.tabControl1.Controls.Add(this.CT);
			this.tabControl1.Controls.Add(this.DT);
			this.tabControl1.Controls.Add(this.PT);
			this.tabControl1.Location = new System.Drawing.Point(12, 12);
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new System.Drawing.Size(590, 408);
			this.tabControl1.TabIndex = 6;
			this.AT.BackColor = System.Drawing.Color.Gray;
			this.AT.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("AT.BackgroundImage")));
			this.AT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
			this.AT.Controls.Add(this.at_hs);
			this.AT.Controls.Add(this.at_tbdjc);
			this.AT.Controls.Add(this.at_sfjcd);
			this.AT.Controls.Add(this.at_xfjcd);
			this.AT.Controls.Add(this.textBox_at3);
			this.AT.Controls.Add(this.textBox_at2);
			this.AT.Controls.Add(this.textBox_at1);
			this.AT.Controls.Add(this.at_l2);
			this.AT.Controls.Add(this.at_l1);
			this.AT.Location = new System.Drawing.Point(4, 22);
			this.AT.Name = "AT";
			this.AT.Padding = new System.Windows.Forms.Padding(3);
			this.AT.Size = new System.Drawing.Size(582, 382);
			this.AT.TabIndex = 0;
			this.AT.Text = "AT型";
			this.at_hs.BackColor = System.Drawing.Color.White;
			this.at_hs.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.at_hs.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.at_hs.ForeColor = System.Drawing.Color.Magenta;
			this.at_hs.Location = new System.Drawing.Point(126, 251);
			this.at_hs.Name = "at_hs";
			this.at_hs.Size = new System.Drawing.Size(34, 19);
			this.at_hs.TabIndex = 4;
			this.at_hs.Text = "160";
			this.at_hs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.at_tbdjc.BackColor = System.Drawing.Color.White;
			this.at_tbdjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.at_tbdjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.at_tbdjc.ForeColor = System.Drawing.Color.Magenta;
			this.at_tbdjc.Location = new System.Drawing.Point(251, 353);
			this.at_tbdjc.Name = "at_tbdjc";
			this.at_tbdjc.Size = new System.Drawing.Size(93, 19);
			this.at_tbdjc.TabIndex = 2;
			this.at_tbdjc.Text = "6*390";
			this.at_tbdjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.at_tbdjc.Validating += new System.ComponentModel.CancelEventHandler(at_tbdjc_Validating);
			this.at_sfjcd.BackColor = System.Drawing.Color.White;
			this.at_sfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.at_sfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.at_sfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.at_sfjcd.Location = new System.Drawing.Point(375, 70);
			this.at_sfjcd.Name = "at_sfjcd";
			this.at_sfjcd.Size = new System.Drawing.Size(45, 19);
			this.at_sfjcd.TabIndex = 9;
			this.at_sfjcd.Text = "585";
			this.at_sfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.at_xfjcd.BackColor = System.Drawing.Color.White;
			this.at_xfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.at_xfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.at_xfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.at_xfjcd.Location = new System.Drawing.Point(179, 186);
			this.at_xfjcd.Name = "at_xfjcd";
			this.at_xfjcd.Size = new System.Drawing.Size(45, 19);
			this.at_xfjcd.TabIndex = 10;
			this.at_xfjcd.Text = "585";
			this.at_xfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_at3.BackColor = System.Drawing.Color.White;
			this.textBox_at3.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_at3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_at3.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_at3.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_at3.Location = new System.Drawing.Point(276, 262);
			this.textBox_at3.Name = "textBox_at3";
			this.textBox_at3.Size = new System.Drawing.Size(75, 19);
			this.textBox_at3.TabIndex = 7;
			this.textBox_at2.BackColor = System.Drawing.Color.White;
			this.textBox_at2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_at2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_at2.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_at2.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_at2.Location = new System.Drawing.Point(389, 184);
			this.textBox_at2.Name = "textBox_at2";
			this.textBox_at2.Size = new System.Drawing.Size(75, 19);
			this.textBox_at2.TabIndex = 6;
			this.textBox_at2.Text = "38*2";
			this.textBox_at1.BackColor = System.Drawing.Color.White;
			this.textBox_at1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_at1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_at1.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_at1.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_at1.Location = new System.Drawing.Point(331, 224);
			this.textBox_at1.Name = "textBox_at1";
			this.textBox_at1.Size = new System.Drawing.Size(75, 19);
			this.textBox_at1.TabIndex = 5;
			this.textBox_at1.Text = "无";
			this.at_l2.BackColor = System.Drawing.Color.White;
			this.at_l2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.at_l2.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.at_l2.ForeColor = System.Drawing.Color.Magenta;
			this.at_l2.Location = new System.Drawing.Point(441, 356);
			this.at_l2.Name = "at_l2";
			this.at_l2.Size = new System.Drawing.Size(30, 19);
			this.at_l2.TabIndex = 1;
			this.at_l2.Text = "150";
			this.at_l2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.at_l1.BackColor = System.Drawing.Color.White;
			this.at_l1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.at_l1.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.at_l1.ForeColor = System.Drawing.Color.Magenta;
			this.at_l1.Location = new System.Drawing.Point(137, 356);
			this.at_l1.Name = "at_l1";
			this.at_l1.Size = new System.Drawing.Size(30, 19);
			this.at_l1.TabIndex = 0;
			this.at_l1.Text = "150";
			this.at_l1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.BT.BackColor = System.Drawing.Color.LightGray;
			this.BT.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("BT.BackgroundImage")));
			this.BT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
			this.BT.Controls.Add(this.textBox_bt5);
			this.BT.Controls.Add(this.bt_xpbjc);
			this.BT.Controls.Add(this.bt_hs);
			this.BT.Controls.Add(this.bt_tbdjc);
			this.BT.Controls.Add(this.bt_sfjcd);
			this.BT.Controls.Add(this.bt_xfjcd);
			this.BT.Controls.Add(this.textBox_bt3);
			this.BT.Controls.Add(this.textBox_bt2);
			this.BT.Controls.Add(this.textBox_bt1);
			this.BT.Controls.Add(this.bt_l2);
			this.BT.Controls.Add(this.bt_l1);
			this.BT.Location = new System.Drawing.Point(4, 22);
			this.BT.Name = "BT";
			this.BT.Padding = new System.Windows.Forms.Padding(3);
			this.BT.Size = new System.Drawing.Size(582, 382);
			this.BT.TabIndex = 1;
			this.BT.Text = "BT型";
			this.textBox_bt5.BackColor = System.Drawing.Color.White;
			this.textBox_bt5.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_bt5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_bt5.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_bt5.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_bt5.Location = new System.Drawing.Point(308, 262);
			this.textBox_bt5.Name = "textBox_bt5";
			this.textBox_bt5.Size = new System.Drawing.Size(75, 19);
			this.textBox_bt5.TabIndex = 10;
			this.textBox_bt5.Text = "38*2";
			this.textBox_bt5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_xpbjc.BackColor = System.Drawing.Color.White;
			this.bt_xpbjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_xpbjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_xpbjc.ForeColor = System.Drawing.Color.Magenta;
			this.bt_xpbjc.Location = new System.Drawing.Point(116, 351);
			this.bt_xpbjc.Name = "bt_xpbjc";
			this.bt_xpbjc.Size = new System.Drawing.Size(93, 19);
			this.bt_xpbjc.TabIndex = 3;
			this.bt_xpbjc.Text = "1000";
			this.bt_xpbjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_hs.BackColor = System.Drawing.Color.White;
			this.bt_hs.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_hs.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_hs.ForeColor = System.Drawing.Color.Magenta;
			this.bt_hs.Location = new System.Drawing.Point(187, 243);
			this.bt_hs.Name = "bt_hs";
			this.bt_hs.Size = new System.Drawing.Size(34, 19);
			this.bt_hs.TabIndex = 5;
			this.bt_hs.Text = "160";
			this.bt_hs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_tbdjc.BackColor = System.Drawing.Color.White;
			this.bt_tbdjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_tbdjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_tbdjc.ForeColor = System.Drawing.Color.Magenta;
			this.bt_tbdjc.Location = new System.Drawing.Point(316, 351);
			this.bt_tbdjc.Name = "bt_tbdjc";
			this.bt_tbdjc.Size = new System.Drawing.Size(93, 19);
			this.bt_tbdjc.TabIndex = 2;
			this.bt_tbdjc.Text = "6*390";
			this.bt_tbdjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_tbdjc.Validating += new System.ComponentModel.CancelEventHandler(bt_tbdjc_Validating);
			this.bt_sfjcd.BackColor = System.Drawing.Color.White;
			this.bt_sfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_sfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_sfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.bt_sfjcd.Location = new System.Drawing.Point(437, 62);
			this.bt_sfjcd.Name = "bt_sfjcd";
			this.bt_sfjcd.Size = new System.Drawing.Size(45, 19);
			this.bt_sfjcd.TabIndex = 11;
			this.bt_sfjcd.Text = "585";
			this.bt_sfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_xfjcd.BackColor = System.Drawing.Color.White;
			this.bt_xfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_xfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_xfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.bt_xfjcd.Location = new System.Drawing.Point(243, 180);
			this.bt_xfjcd.Name = "bt_xfjcd";
			this.bt_xfjcd.Size = new System.Drawing.Size(45, 19);
			this.bt_xfjcd.TabIndex = 12;
			this.bt_xfjcd.Text = "585";
			this.bt_xfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_bt3.BackColor = System.Drawing.Color.White;
			this.textBox_bt3.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_bt3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_bt3.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_bt3.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_bt3.Location = new System.Drawing.Point(362, 230);
			this.textBox_bt3.Name = "textBox_bt3";
			this.textBox_bt3.Size = new System.Drawing.Size(75, 19);
			this.textBox_bt3.TabIndex = 8;
			this.textBox_bt3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_bt2.BackColor = System.Drawing.Color.White;
			this.textBox_bt2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_bt2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_bt2.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_bt2.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_bt2.Location = new System.Drawing.Point(456, 164);
			this.textBox_bt2.Name = "textBox_bt2";
			this.textBox_bt2.Size = new System.Drawing.Size(75, 19);
			this.textBox_bt2.TabIndex = 7;
			this.textBox_bt2.Text = "38*2";
			this.textBox_bt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_bt1.BackColor = System.Drawing.Color.White;
			this.textBox_bt1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_bt1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_bt1.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_bt1.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_bt1.Location = new System.Drawing.Point(417, 199);
			this.textBox_bt1.Name = "textBox_bt1";
			this.textBox_bt1.Size = new System.Drawing.Size(75, 19);
			this.textBox_bt1.TabIndex = 6;
			this.textBox_bt1.Text = "无";
			this.textBox_bt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_l2.BackColor = System.Drawing.Color.White;
			this.bt_l2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_l2.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_l2.ForeColor = System.Drawing.Color.Magenta;
			this.bt_l2.Location = new System.Drawing.Point(500, 355);
			this.bt_l2.Name = "bt_l2";
			this.bt_l2.Size = new System.Drawing.Size(30, 19);
			this.bt_l2.TabIndex = 1;
			this.bt_l2.Text = "150";
			this.bt_l2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.bt_l1.BackColor = System.Drawing.Color.White;
			this.bt_l1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.bt_l1.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.bt_l1.ForeColor = System.Drawing.Color.Magenta;
			this.bt_l1.Location = new System.Drawing.Point(67, 355);
			this.bt_l1.Name = "bt_l1";
			this.bt_l1.Size = new System.Drawing.Size(30, 19);
			this.bt_l1.TabIndex = 0;
			this.bt_l1.Text = "150";
			this.bt_l1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.CT.BackColor = System.Drawing.Color.Gray;
			this.CT.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("CT.BackgroundImage")));
			this.CT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
			this.CT.Controls.Add(this.textBox_ct5);
			this.CT.Controls.Add(this.ct_spbjc);
			this.CT.Controls.Add(this.ct_hs);
			this.CT.Controls.Add(this.ct_tbdjc);
			this.CT.Controls.Add(this.ct_xfjcd);
			this.CT.Controls.Add(this.ct_sfjcd);
			this.CT.Controls.Add(this.textBox_ct3);
			this.CT.Controls.Add(this.textBox_ct2);
			this.CT.Controls.Add(this.textBox_ct1);
			this.CT.Controls.Add(this.ct_l2);
			this.CT.Controls.Add(this.ct_l1);
			this.CT.Location = new System.Drawing.Point(4, 22);
			this.CT.Name = "CT";
			this.CT.Size = new System.Drawing.Size(582, 382);
			this.CT.TabIndex = 2;
			this.CT.Text = "CT型";
			this.textBox_ct5.BackColor = System.Drawing.Color.White;
			this.textBox_ct5.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_ct5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_ct5.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_ct5.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_ct5.Location = new System.Drawing.Point(426, 134);
			this.textBox_ct5.Name = "textBox_ct5";
			this.textBox_ct5.Size = new System.Drawing.Size(75, 19);
			this.textBox_ct5.TabIndex = 10;
			this.textBox_ct5.Text = "38*2";
			this.textBox_ct5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_spbjc.BackColor = System.Drawing.Color.White;
			this.ct_spbjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_spbjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_spbjc.ForeColor = System.Drawing.Color.Magenta;
			this.ct_spbjc.Location = new System.Drawing.Point(407, 352);
			this.ct_spbjc.Name = "ct_spbjc";
			this.ct_spbjc.Size = new System.Drawing.Size(93, 19);
			this.ct_spbjc.TabIndex = 3;
			this.ct_spbjc.Text = "1000";
			this.ct_spbjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_hs.BackColor = System.Drawing.Color.White;
			this.ct_hs.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_hs.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_hs.ForeColor = System.Drawing.Color.Magenta;
			this.ct_hs.Location = new System.Drawing.Point(72, 260);
			this.ct_hs.Name = "ct_hs";
			this.ct_hs.Size = new System.Drawing.Size(34, 19);
			this.ct_hs.TabIndex = 5;
			this.ct_hs.Text = "160";
			this.ct_hs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_tbdjc.BackColor = System.Drawing.Color.White;
			this.ct_tbdjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_tbdjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_tbdjc.ForeColor = System.Drawing.Color.Magenta;
			this.ct_tbdjc.Location = new System.Drawing.Point(202, 352);
			this.ct_tbdjc.Name = "ct_tbdjc";
			this.ct_tbdjc.Size = new System.Drawing.Size(93, 19);
			this.ct_tbdjc.TabIndex = 2;
			this.ct_tbdjc.Text = "6*390";
			this.ct_tbdjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_tbdjc.Validating += new System.ComponentModel.CancelEventHandler(ct_tbdjc_Validating);
			this.ct_xfjcd.BackColor = System.Drawing.Color.White;
			this.ct_xfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_xfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_xfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.ct_xfjcd.Location = new System.Drawing.Point(127, 193);
			this.ct_xfjcd.Name = "ct_xfjcd";
			this.ct_xfjcd.Size = new System.Drawing.Size(45, 19);
			this.ct_xfjcd.TabIndex = 12;
			this.ct_xfjcd.Text = "585";
			this.ct_xfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_sfjcd.BackColor = System.Drawing.Color.White;
			this.ct_sfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_sfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_sfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.ct_sfjcd.Location = new System.Drawing.Point(322, 78);
			this.ct_sfjcd.Name = "ct_sfjcd";
			this.ct_sfjcd.Size = new System.Drawing.Size(45, 19);
			this.ct_sfjcd.TabIndex = 11;
			this.ct_sfjcd.Text = "585";
			this.ct_sfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_ct3.BackColor = System.Drawing.Color.White;
			this.textBox_ct3.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_ct3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_ct3.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_ct3.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_ct3.Location = new System.Drawing.Point(194, 259);
			this.textBox_ct3.Name = "textBox_ct3";
			this.textBox_ct3.Size = new System.Drawing.Size(75, 19);
			this.textBox_ct3.TabIndex = 8;
			this.textBox_ct3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_ct2.BackColor = System.Drawing.Color.White;
			this.textBox_ct2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_ct2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_ct2.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_ct2.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_ct2.Location = new System.Drawing.Point(358, 175);
			this.textBox_ct2.Name = "textBox_ct2";
			this.textBox_ct2.Size = new System.Drawing.Size(75, 19);
			this.textBox_ct2.TabIndex = 7;
			this.textBox_ct2.Text = "38*2";
			this.textBox_ct2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_ct1.BackColor = System.Drawing.Color.White;
			this.textBox_ct1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_ct1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_ct1.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_ct1.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_ct1.Location = new System.Drawing.Point(279, 219);
			this.textBox_ct1.Name = "textBox_ct1";
			this.textBox_ct1.Size = new System.Drawing.Size(75, 19);
			this.textBox_ct1.TabIndex = 6;
			this.textBox_ct1.Text = "无";
			this.textBox_ct1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_l2.BackColor = System.Drawing.Color.White;
			this.ct_l2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_l2.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_l2.ForeColor = System.Drawing.Color.Magenta;
			this.ct_l2.Location = new System.Drawing.Point(523, 356);
			this.ct_l2.Name = "ct_l2";
			this.ct_l2.Size = new System.Drawing.Size(30, 19);
			this.ct_l2.TabIndex = 1;
			this.ct_l2.Text = "150";
			this.ct_l2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ct_l1.BackColor = System.Drawing.Color.White;
			this.ct_l1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.ct_l1.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.ct_l1.ForeColor = System.Drawing.Color.Magenta;
			this.ct_l1.Location = new System.Drawing.Point(83, 356);
			this.ct_l1.Name = "ct_l1";
			this.ct_l1.Size = new System.Drawing.Size(30, 19);
			this.ct_l1.TabIndex = 0;
			this.ct_l1.Text = "150";
			this.ct_l1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.DT.BackColor = System.Drawing.Color.DarkGray;
			this.DT.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("DT.BackgroundImage")));
			this.DT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
			this.DT.Controls.Add(this.dt_xpbjc);
			this.DT.Controls.Add(this.dt_spbjc);
			this.DT.Controls.Add(this.dt_tbdjc);
			this.DT.Controls.Add(this.dt_l2);
			this.DT.Controls.Add(this.dt_l1);
			this.DT.Controls.Add(this.textBox_dt6);
			this.DT.Controls.Add(this.textBox_dt3);
			this.DT.Controls.Add(this.textBox_dt2);
			this.DT.Controls.Add(this.textBox_dt1);
			this.DT.Controls.Add(this.textBox_dt5);
			this.DT.Controls.Add(this.dt_hs);
			this.DT.Controls.Add(this.dt_sfjcd);
			this.DT.Controls.Add(this.dt_xfjcd);
			this.DT.Location = new System.Drawing.Point(4, 22);
			this.DT.Name = "DT";
			this.DT.Size = new System.Drawing.Size(582, 382);
			this.DT.TabIndex = 3;
			this.DT.Text = "DT型";
			this.dt_xpbjc.BackColor = System.Drawing.Color.White;
			this.dt_xpbjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_xpbjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_xpbjc.ForeColor = System.Drawing.Color.Magenta;
			this.dt_xpbjc.Location = new System.Drawing.Point(68, 349);
			this.dt_xpbjc.Name = "dt_xpbjc";
			this.dt_xpbjc.Size = new System.Drawing.Size(70, 19);
			this.dt_xpbjc.TabIndex = 3;
			this.dt_xpbjc.Text = "1000";
			this.dt_xpbjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_spbjc.BackColor = System.Drawing.Color.White;
			this.dt_spbjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_spbjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_spbjc.ForeColor = System.Drawing.Color.Magenta;
			this.dt_spbjc.Location = new System.Drawing.Point(447, 349);
			this.dt_spbjc.Name = "dt_spbjc";
			this.dt_spbjc.Size = new System.Drawing.Size(70, 19);
			this.dt_spbjc.TabIndex = 4;
			this.dt_spbjc.Text = "1200";
			this.dt_spbjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_tbdjc.BackColor = System.Drawing.Color.White;
			this.dt_tbdjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_tbdjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_tbdjc.ForeColor = System.Drawing.Color.Magenta;
			this.dt_tbdjc.Location = new System.Drawing.Point(240, 349);
			this.dt_tbdjc.Name = "dt_tbdjc";
			this.dt_tbdjc.Size = new System.Drawing.Size(93, 19);
			this.dt_tbdjc.TabIndex = 2;
			this.dt_tbdjc.Text = "6*390";
			this.dt_tbdjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_tbdjc.Validating += new System.ComponentModel.CancelEventHandler(dt_tbdjc_Validating);
			this.dt_l2.BackColor = System.Drawing.Color.White;
			this.dt_l2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_l2.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_l2.ForeColor = System.Drawing.Color.Magenta;
			this.dt_l2.Location = new System.Drawing.Point(542, 353);
			this.dt_l2.Name = "dt_l2";
			this.dt_l2.Size = new System.Drawing.Size(30, 19);
			this.dt_l2.TabIndex = 1;
			this.dt_l2.Text = "150";
			this.dt_l2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_l1.BackColor = System.Drawing.Color.White;
			this.dt_l1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_l1.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_l1.ForeColor = System.Drawing.Color.Magenta;
			this.dt_l1.Location = new System.Drawing.Point(18, 353);
			this.dt_l1.Name = "dt_l1";
			this.dt_l1.Size = new System.Drawing.Size(30, 19);
			this.dt_l1.TabIndex = 0;
			this.dt_l1.Text = "150";
			this.dt_l1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_dt6.BackColor = System.Drawing.Color.White;
			this.textBox_dt6.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_dt6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_dt6.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_dt6.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_dt6.Location = new System.Drawing.Point(462, 133);
			this.textBox_dt6.Name = "textBox_dt6";
			this.textBox_dt6.Size = new System.Drawing.Size(75, 19);
			this.textBox_dt6.TabIndex = 12;
			this.textBox_dt6.Text = "38*2";
			this.textBox_dt6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_dt3.BackColor = System.Drawing.Color.White;
			this.textBox_dt3.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_dt3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_dt3.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_dt3.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_dt3.Location = new System.Drawing.Point(293, 241);
			this.textBox_dt3.Name = "textBox_dt3";
			this.textBox_dt3.Size = new System.Drawing.Size(75, 19);
			this.textBox_dt3.TabIndex = 9;
			this.textBox_dt3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_dt2.BackColor = System.Drawing.Color.White;
			this.textBox_dt2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_dt2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_dt2.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_dt2.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_dt2.Location = new System.Drawing.Point(415, 171);
			this.textBox_dt2.Name = "textBox_dt2";
			this.textBox_dt2.Size = new System.Drawing.Size(75, 19);
			this.textBox_dt2.TabIndex = 8;
			this.textBox_dt2.Text = "38*2";
			this.textBox_dt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_dt1.BackColor = System.Drawing.Color.White;
			this.textBox_dt1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_dt1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_dt1.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_dt1.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_dt1.Location = new System.Drawing.Point(356, 206);
			this.textBox_dt1.Name = "textBox_dt1";
			this.textBox_dt1.Size = new System.Drawing.Size(75, 19);
			this.textBox_dt1.TabIndex = 7;
			this.textBox_dt1.Text = "无";
			this.textBox_dt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_dt5.BackColor = System.Drawing.Color.White;
			this.textBox_dt5.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_dt5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_dt5.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_dt5.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_dt5.Location = new System.Drawing.Point(222, 276);
			this.textBox_dt5.Name = "textBox_dt5";
			this.textBox_dt5.Size = new System.Drawing.Size(75, 19);
			this.textBox_dt5.TabIndex = 11;
			this.textBox_dt5.Text = "38*2";
			this.textBox_dt5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_hs.BackColor = System.Drawing.Color.White;
			this.dt_hs.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_hs.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_hs.ForeColor = System.Drawing.Color.Magenta;
			this.dt_hs.Location = new System.Drawing.Point(126, 257);
			this.dt_hs.Name = "dt_hs";
			this.dt_hs.Size = new System.Drawing.Size(34, 19);
			this.dt_hs.TabIndex = 6;
			this.dt_hs.Text = "160";
			this.dt_hs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_sfjcd.BackColor = System.Drawing.Color.White;
			this.dt_sfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_sfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_sfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.dt_sfjcd.Location = new System.Drawing.Point(358, 87);
			this.dt_sfjcd.Name = "dt_sfjcd";
			this.dt_sfjcd.Size = new System.Drawing.Size(45, 19);
			this.dt_sfjcd.TabIndex = 13;
			this.dt_sfjcd.Text = "585";
			this.dt_sfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.dt_xfjcd.BackColor = System.Drawing.Color.White;
			this.dt_xfjcd.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.dt_xfjcd.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.dt_xfjcd.ForeColor = System.Drawing.Color.Magenta;
			this.dt_xfjcd.Location = new System.Drawing.Point(178, 195);
			this.dt_xfjcd.Name = "dt_xfjcd";
			this.dt_xfjcd.Size = new System.Drawing.Size(45, 19);
			this.dt_xfjcd.TabIndex = 14;
			this.dt_xfjcd.Text = "585";
			this.dt_xfjcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.PT.BackColor = System.Drawing.Color.DimGray;
			this.PT.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("PT.BackgroundImage")));
			this.PT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
			this.PT.Controls.Add(this.label6);
			this.PT.Controls.Add(this.pt_hs);
			this.PT.Controls.Add(this.pt_tbdjc);
			this.PT.Controls.Add(this.textBox_pt3);
			this.PT.Controls.Add(this.textBox_pt2);
			this.PT.Controls.Add(this.textBox_pt1);
			this.PT.Controls.Add(this.pt_l2);
			this.PT.Location = new System.Drawing.Point(4, 22);
			this.PT.Name = "PT";
			this.PT.Size = new System.Drawing.Size(582, 382);
			this.PT.TabIndex = 4;
			this.PT.Text = "平台型";
			this.label6.AutoSize = true;
			this.label6.BackColor = System.Drawing.Color.White;
			this.label6.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
			this.label6.Location = new System.Drawing.Point(224, 213);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(53, 12);
			this.label6.TabIndex = 11;
			this.label6.Text = "不下料!";
			this.pt_hs.BackColor = System.Drawing.Color.White;
			this.pt_hs.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.pt_hs.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.pt_hs.ForeColor = System.Drawing.Color.Magenta;
			this.pt_hs.Location = new System.Drawing.Point(111, 222);
			this.pt_hs.Name = "pt_hs";
			this.pt_hs.Size = new System.Drawing.Size(30, 19);
			this.pt_hs.TabIndex = 4;
			this.pt_hs.Text = "160";
			this.pt_hs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.pt_tbdjc.BackColor = System.Drawing.Color.White;
			this.pt_tbdjc.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.pt_tbdjc.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.pt_tbdjc.ForeColor = System.Drawing.Color.Magenta;
			this.pt_tbdjc.Location = new System.Drawing.Point(248, 322);
			this.pt_tbdjc.Name = "pt_tbdjc";
			this.pt_tbdjc.Size = new System.Drawing.Size(93, 19);
			this.pt_tbdjc.TabIndex = 2;
			this.pt_tbdjc.Text = "6*390";
			this.pt_tbdjc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_pt3.BackColor = System.Drawing.Color.White;
			this.textBox_pt3.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_pt3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_pt3.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_pt3.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_pt3.Location = new System.Drawing.Point(276, 210);
			this.textBox_pt3.Name = "textBox_pt3";
			this.textBox_pt3.Size = new System.Drawing.Size(50, 19);
			this.textBox_pt3.TabIndex = 7;
			this.textBox_pt3.Text = "";
			this.textBox_pt3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_pt2.BackColor = System.Drawing.Color.White;
			this.textBox_pt2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_pt2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_pt2.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_pt2.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_pt2.Location = new System.Drawing.Point(375, 143);
			this.textBox_pt2.Name = "textBox_pt2";
			this.textBox_pt2.Size = new System.Drawing.Size(75, 19);
			this.textBox_pt2.TabIndex = 6;
			this.textBox_pt2.Text = "38*2";
			this.textBox_pt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_pt1.BackColor = System.Drawing.Color.White;
			this.textBox_pt1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textBox_pt1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_pt1.Font = new System.Drawing.Font("微软雅黑", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_pt1.ForeColor = System.Drawing.Color.Magenta;
			this.textBox_pt1.Location = new System.Drawing.Point(323, 175);
			this.textBox_pt1.Name = "textBox_pt1";
			this.textBox_pt1.Size = new System.Drawing.Size(75, 19);
			this.textBox_pt1.TabIndex = 5;
			this.textBox_pt1.Text = "无";
			this.textBox_pt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.pt_l2.BackColor = System.Drawing.Color.White;
			this.pt_l2.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.pt_l2.Font = new System.Drawing.Font("宋体", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.pt_l2.ForeColor = System.Drawing.Color.Magenta;
			this.pt_l2.Location = new System.Drawing.Point(418, 327);
			this.pt_l2.Name = "pt_l2";
			this.pt_l2.Size = new System.Drawing.Size(30, 19);
			this.pt_l2.TabIndex = 1;
			this.pt_l2.Text = "150";
			this.pt_l2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.生成料表.Location = new System.Drawing.Point(500, 426);
			this.生成料表.Name = "生成料表";
			this.生成料表.Size = new System.Drawing.Size(90, 30);
			this.生成料表.TabIndex = 5;
			this.生成料表.Text = "生成料表";
			this.生成料表.UseVisualStyleBackColor = true;
			this.生成料表.Click += new System.EventHandler(生成料表_Click);
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(30, 435);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(29, 12);
			this.label1.TabIndex = 2;
			this.label1.Text = "名称";
			this.textBox_mc.Font = new System.Drawing.Font("宋体", 10.5f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.textBox_mc.ForeColor = System.Drawing.SystemColors.WindowText;
			this.textBox_mc.Location = new System.Drawing.Point(65, 430);
			this.textBox_mc.Name = "textBox_mc";
			this.textBox_mc.Size = new System.Drawing.Size(60, 23);
			this.textBox_mc.TabIndex = 0;
			this.textBox_mc.Text = "铁艺护栏";
			this.textBox_mc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.textBox_sl.Font = new System.Drawing.Font("宋体", 10.5f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.textBox_sl.ForeColor = System.Drawing.SystemColors.WindowText;
			this.textBox_sl.Location = new System.Drawing.Point(166, 430);
			this.textBox_sl.Name = "textBox_sl";
			this.textBox_sl.Size = new System.Drawing.Size(40, 23);
			this.textBox_sl.TabIndex = 1;
			this.textBox_sl.Text = "1";
			this.textBox_sl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.label2.AutoSize = true;
			this.label2.Location = new System.Drawing.Point(131, 435);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(29, 12);
			this.label2.TabIndex = 7;
			this.label2.Text = "数量";
			this.textBox_tk.Font = new System.Drawing.Font("宋体", 10.5f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.textBox_tk.ForeColor = System.Drawing.SystemColors.WindowText;
			this.textBox_tk.Location = new System.Drawing.Point(247, 430);
			this.textBox_tk.Name = "textBox_tk";
			this.textBox_tk.Size = new System.Drawing.Size(40, 23);
			this.textBox_tk.TabIndex = 2;
			this.textBox_tk.Text = "1100";
			this.textBox_tk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(212, 435);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(29, 12);
			this.label3.TabIndex = 8;
			this.label3.Text = "通空";
			this.textBox_bh.Font = new System.Drawing.Font("宋体", 10.5f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
			this.textBox_bh.ForeColor = System.Drawing.SystemColors.WindowText;
			this.textBox_bh.Location = new System.Drawing.Point(328, 430);
			this.textBox_bh.Name = "textBox_bh";
			this.textBox_bh.Size = new System.Drawing.Size(40, 23);
			this.textBox_bh.TabIndex = 3;
			this.textBox_bh.Text = "160";
			this.textBox_bh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(293, 435);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(29, 12);
			this.label4.TabIndex = 9;
			this.label4.Text = "步高";
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(374, 435);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(41, 12);
			this.label5.TabIndex = 10;
			this.label5.Text = "辅主材";
			this.textBox_fbj.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
			this.textBox_fbj.Font = new System.Drawing.Font("微软雅黑", 10.5f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.textBox_fbj.ForeColor = System.Drawing.Color.Fuchsia;
			this.textBox_fbj.Location = new System.Drawing.Point(421, 430);
			this.textBox_fbj.Name = "textBox_fbj";
			this.textBox_fbj.Size = new System.Drawing.Size(70, 24);
			this.textBox_fbj.TabIndex = 4;
			this.textBox_fbj.Text = "铁艺注水立柱";
			this.textBox_fbj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			base.ClientSize = new System.Drawing.Size(617, 467);
			base.Controls.Add(this.textBox_fbj);
			base.Controls.Add(this.label5);
			base.Controls.Add(this.textBox_bh);
			base.Controls.Add(this.label4);
			base.Controls.Add(this.textBox_tk);
			base.Controls.Add(this.label3);
			base.Controls.Add(this.textBox_sl);
			base.Controls.Add(this.label2);
			base.Controls.Add(this.textBox_mc);
			base.Controls.Add(this.label1);
			base.Controls.Add(this.生成料表);
			base.Controls.Add(this.tabControl1);
			base.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = "StairsForm";
			this.Text = "铁艺制作料单[milafen]";
			base.TopMost = true;
			base.Load += new System.EventHandler(StairsForm_Load);
			this.tabControl1.ResumeLayout(false);
			this.AT.ResumeLayout(false);
			this.AT.PerformLayout();
			this.BT.ResumeLayout(false);
			this.BT.PerformLayout();
			this.CT.ResumeLayout(false);
			this.CT.PerformLayout();
			this.DT.ResumeLayout(false);
			this.DT.PerformLayout();
			this.PT.ResumeLayout(false);
			this.PT.PerformLayout();
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}
