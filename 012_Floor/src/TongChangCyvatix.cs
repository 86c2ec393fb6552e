/*
 * Lets a user pick points in a connected CAD drawing, turns them into bar lengths and counts,
 * draws and labels each bar, and records it as a row in a DataGridView schedule.
 * PickFloorLongSteel handles single runs in a loop: it reads a spec, measures a length from two or
 * four clicks (or from two pairs for a run whose length changes), draws it through DrawSteelLine,
 * measures a spread to get a count, places two labels, and then either extends a matching row or
 * adds a newly numbered one. shuangxiangtongchangjin does the same for a two-way mesh built from
 * grid coordinates, computing both directions at once and drawing through DrawLine_X and
 * DrawLine_Y or plain stacked text. Both methods must connect to CAD first. Their working values
 * live in shared fields such as pj, cd and gs, which each pass overwrites. Both end by calling
 * SetWindow(1).
 */
using Publics;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
namespace Floor
{
	/// <summary>
	/// Each instance keeps one Acad object, created in the constructor, and every prompt, layer,
	/// drawing and text call in both public methods goes through it.
	/// </summary>
	public class TongChangCyvatix : Ban
	{
		private Acad cad;
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public TongChangCyvatix()
		{
			this.cad = new Acad();
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void PickFloorLongSteel(DataGridView dgv, DataGridView dgv1, string txb)
		{
			// If the connection fails, the method returns at once, so no layer is added and
			// neither grid is touched.
			if (!this.cad.ConnectCAD(this.g_setup))
			{
				return;
			}
            // Only the first two characters of f_setup.bw are kept in bw, and that short form
            // drives the layer choice, the row matching and the numbering. The four-point test at
            // 67 compares the full f_setup.bw instead.
            this.bw = this.f_setup.bw.Substring(0, 2);
			// The layer added depends on bw: one named layer with colour 6 for this value, another
			// with colour 4 for any other value.
			if (this.bw == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(266))
			{
				this.cad.AddLayer(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5730), 6);
			}
			else
			{
				this.cad.AddLayer(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), 4);
			}
			double[] pt1 = new double[3];
			double[] pt2 = new double[3];
			double[] pt3 = new double[3];
			double[] pt4 = new double[3];
			double[] startPt = new double[3];
			double[] endPt = new double[3];
			double[] textPt = new double[3];
			// The counter caps the session at 999 passes. In practice it ends earlier, when the
			// spec prompt returns the cancel string or a point pick throws.
			int i = 1;
			while (i < 1000)
			{
				// With aszpj set, the spec prompt is skipped and every pass reuses f_setup.tcj, so
				// only an exception from a point pick can end the loop.
				if (!this.f_setup.aszpj)
				{
					this.pj = this.cad.PickFloorReinforcingBars(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(3836), this.f_setup.tcj, this.f_setup.has_zdybh);
					if (this.pj == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(398))
					{
						break;
					}
				}
				else
				{
					this.pj = this.f_setup.tcj;
				}
				// jj, bjqd, the end deductions (from dbkj) and the hook values (from ldw) are all
				// derived from the current spec. BothEndsDeduction_Hook returns a pair read as
				// left then right.
				this.jj = this.met.bjjj(this.pj);
				this.bjqd = this.LayingRebarOrigin(this.pj);
				int[] deduction = this.met.BothEndsDeduction_Hook(this.f_setup.dbkj, this.pj);
				int leftDeduct = deduction[0];
				int rightDeduct = deduction[1];
				int[] hooks = this.met.BothEndsDeduction_Hook(this.f_setup.ldw, this.pj);
				int leftHook = hooks[0];
				int rightHook = hooks[1];
				// Default orientation is along X with angle 0. The non-fzjb branches switch to a
				// quarter turn (1.571) and alongX 0 when the pick runs further in Y than in X.
				double angle = 0.0;
				int alongX = 1;
				try
				{
					// Four picks give a first segment, a middle span and a last segment. zz1 and
					// zz2 go to AnchorageLength, and the middle span plus both returned values
					// becomes cd.
					if (this.f_setup.bw == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5754))
					{
						pt1 = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5764));
						pt2 = this.cad.ClickSelectPoint(pt1, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5782));
						pt3 = this.cad.ClickSelectPoint(pt2, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5792));
						pt4 = this.cad.ClickSelectPoint(pt3, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5802));
                        if (this.f_setup.fzjb)
						{
							// With fzjb, true straight-line distances are used. For example, (0,0)
							// to (300,400) gives 500.
							this.zz1 = (int)Math.Sqrt((pt2[0] - pt1[0]) * (pt2[0] - pt1[0]) + (pt2[1] - pt1[1]) * (pt2[1] - pt1[1]));
							this.cd = (int)Math.Sqrt((pt3[0] - pt2[0]) * (pt3[0] - pt2[0]) + (pt3[1] - pt2[1]) * (pt3[1] - pt2[1]));
							this.zz2 = (int)Math.Sqrt((pt4[0] - pt3[0]) * (pt4[0] - pt3[0]) + (pt4[1] - pt3[1]) * (pt4[1] - pt3[1]));
						}
						else
						{
							// Without fzjb, the larger of the signed X and Y deltas is taken, not
							// absolute values. For example, (0,0) to (3000,20) gives 3000 along X.
							this.zz1 = (int)Math.Max(pt2[0] - pt1[0], pt2[1] - pt1[1]);
							this.cd = (int)Math.Max(pt3[0] - pt2[0], pt3[1] - pt2[1]);
							this.zz2 = (int)Math.Max(pt4[0] - pt3[0], pt4[1] - pt3[1]);
							if (pt2[0] - pt1[0] < pt2[1] - pt1[1])
							{
								angle = 1.571;
								alongX = 0;
							}
						}
						int[] anchorage = this.AnchorageLength(this.zz1, this.zz2, 0, 0, this.pj, "");
						// The sum is scaled by ybl for a Y run or xbl for an X run before
						// met.ceiling with fjcdqz. For example, a middle span of 3000 with
						// anchorages 150 and 150 at scale 1.0 passes 3300.
						this.cd = this.met.ceiling((double)((this.cd + anchorage[0] + anchorage[1]) * ((alongX == 0) ? this.f_setup.ybl : this.f_setup.xbl)), this.f_setup.fjcdqz);
						startPt = pt1;
						endPt = pt4;
					}
					else
					{
						// When txb differs from this fixed string, one pair of points defines the
						// run. Otherwise two pairs give the end lengths cd1 and cd2 of a run whose
						// length varies across its spread.
						if (txb != q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(3794))
						{
							pt1 = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5810));
							pt2 = this.cad.ClickSelectPoint(pt1, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5822));
							if (this.f_setup.fzjb)
							{
								// In the fzjb case both deductions come straight off the true
								// distance, and no axis scale is applied.
								this.cd = (int)Math.Sqrt((pt2[0] - pt1[0]) * (pt2[0] - pt1[0]) + (pt2[1] - pt1[1]) * (pt2[1] - pt1[1])) - leftDeduct - rightDeduct;
							}
							else
							{
								this.cd = (int)Math.Max(pt2[0] - pt1[0], pt2[1] - pt1[1]);
								if (pt2[0] - pt1[0] < pt2[1] - pt1[1])
								{
									angle = 1.571;
									alongX = 0;
									// Deductions are taken before scaling. For example, dy 4000,
									// deductions 25 and 25, and ybl 1.0 give 3950.
									this.cd = (int)((double)(this.cd - leftDeduct - rightDeduct) * this.f_setup.ybl);
								}
								else
								{
									angle = 0.0;
									alongX = 1;
									this.cd = (int)((double)(this.cd - leftDeduct - rightDeduct) * this.f_setup.xbl);
								}
							}
							this.cd = this.met.ceiling((double)this.cd, this.f_setup.fjcdqz);
							startPt = pt1;
							endPt = pt2;
						}
						else
						{
							pt1 = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5834));
							pt2 = this.cad.ClickSelectPoint(pt1, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5846));
							if (this.f_setup.fzjb)
							{
								this.cd1 = (int)Math.Sqrt((pt2[0] - pt1[0]) * (pt2[0] - pt1[0]) + (pt2[1] - pt1[1]) * (pt2[1] - pt1[1]));
							}
							else
							{
								this.cd1 = (int)Math.Max(pt2[0] - pt1[0], pt2[1] - pt1[1]);
								if (pt2[0] - pt1[0] < pt2[1] - pt1[1])
								{
									angle = 1.571;
									alongX = 0;
								}
							}
							// cd1 and cd2 get the deductions and met.ceiling but no axis scale.
							// The orientation is set from the first pair only.
							this.cd1 = this.met.ceiling((double)(this.cd1 - leftDeduct - rightDeduct), this.f_setup.fjcdqz);
							pt3 = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5858));
							pt4 = this.cad.ClickSelectPoint(pt3, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5870));
							if (this.f_setup.fzjb)
							{
								this.cd2 = (int)Math.Sqrt((pt4[0] - pt3[0]) * (pt4[0] - pt3[0]) + (pt4[1] - pt3[1]) * (pt4[1] - pt3[1]));
							}
							else
							{
								this.cd2 = (int)Math.Max(pt4[0] - pt3[0], pt4[1] - pt3[1]);
							}
							this.cd2 = this.met.ceiling((double)(this.cd2 - leftDeduct - rightDeduct), this.f_setup.fjcdqz);
							// The drawn line runs from the midpoint of the two start picks to the
							// midpoint of the two end picks. For example, starts (0,0) and
							// (0,1000) give (0,500).
							startPt[0] = (pt1[0] + pt3[0]) / 2.0;
							startPt[1] = (pt1[1] + pt3[1]) / 2.0;
							endPt[0] = (pt2[0] + pt4[0]) / 2.0;
							endPt[1] = (pt2[1] + pt4[1]) / 2.0;
						}
					}
				}
				catch
				{
					// Any exception in the measuring block ends the whole loop, so the current
					// pass is neither drawn nor recorded.
					break;
				}
				if (this.f_setup.fzjb)
				{
					// With fzjb, the actual start-to-end direction replaces the 0 or 1.571
					// default, so the bar and its labels follow a slanted pick.
					angle = this.cad.PointToRadian(startPt, endPt);
				}
				this.DrawSteelLine(this.bw, this.f_setup.fzjb, startPt, endPt, angle, leftDeduct, rightDeduct, leftHook, rightHook);
				// firstEmptyRow is the first row whose first cell is null or blank, and it stays 0
				// if no row qualifies. matchRow starts equal to it, which means "no match" for the
				// test at 278.
				int firstEmptyRow = 0;
				int matchRow = 0;
				for (int j = 0; j < dgv.RowCount; j++)
				{
					if (dgv[0, j].Value == null || string.IsNullOrWhiteSpace(dgv[0, j].Value.ToString()))
					{
						firstEmptyRow = j;
						break;
					}
				}
				matchRow = firstEmptyRow;
				this.bianhao = "";
				// Merging is tried only with xthb set and outside the varying-length mode. A row
				// matches when its bw column, parsed length, spec (as read back by bjpj) and both
				// hook columns all equal this pass's values. Its existing number is then reused.
				if (this.f_setup.xthb && txb != q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(3794))
				{
					for (int j = 0; j < firstEmptyRow; j++)
					{
						if (dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(134), j].Value != null && !(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(134), j].Value.ToString() == ""))
						{
							if (!(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), j].Value.ToString() != this.bw))
							{
								// This skips rows whose length cell contains the separator that
								// 296 uses to join cd1 and cd2, so int.Parse only sees single
								// lengths.
								if (!dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(218), j].Value.ToString().Contains(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(430)))
								{
									if (int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(218), j].Value.ToString()) == this.cd)
									{
										if (txb != q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(3794))
										{
											if (this.met.bjpj(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(134), j].Value.ToString()) == this.pj)
											{
												if (int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(150), j].Value.ToString()) == leftHook && int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(168), j].Value.ToString()) == rightHook)
												{
													this.bianhao = dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), j].Value.ToString();
													matchRow = j;
													break;
												}
											}
										}
									}
								}
							}
						}
					}
				}
				// A new number is one more than the larger of the last number with the same bw in
				// dgv (scanning up from the empty row) and in dgv1 (scanning up from its
				// second-to-last row). For example, 3 and 5 give 6, then the separator, then bw.
				if (this.bianhao == "")
				{
					int lastNo = 0;
					int lastNoOther = 0;
					for (int j = firstEmptyRow - 1; j >= 0; j--)
					{
						if (dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), j].Value.ToString() == this.bw)
						{
							lastNo = this.met.TextToInt(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), j].Value.ToString());
							break;
						}
					}
					for (int j = dgv1.RowCount - 2; j >= 0; j--)
					{
						if (dgv1[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), j].Value.ToString() == this.bw)
						{
							lastNoOther = this.met.TextToInt(dgv1[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), j].Value.ToString());
							break;
						}
					}
					this.bianhao = (Math.Max(lastNo, lastNoOther) + 1).ToString() + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(864) + this.bw;
				}
				this.jk = 0;
				this.gs = 0;
				int step = 0;
				string mainLabel = "";
				string subLabel = "";
				// Two more picks measure the spread jk. Without fzjb it is the larger of the X
				// delta scaled by xbl and the Y delta scaled by ybl.
				startPt = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5882));
				endPt = this.cad.ClickSelectPoint(startPt, q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5894));
				if (this.f_setup.fzjb)
				{
					this.jk = (int)Math.Sqrt((endPt[0] - startPt[0]) * (endPt[0] - startPt[0]) + (endPt[1] - startPt[1]) * (endPt[1] - startPt[1]));
				}
				else
				{
					this.jk = (int)Math.Max((endPt[0] - startPt[0]) * this.f_setup.xbl, (endPt[1] - startPt[1]) * this.f_setup.ybl);
				}
				// For example, jk 3050, bjqd 50, jj 200 and gssrsz 0 give 3000/200 + 1 = 16.
				this.gs = (int)Math.Round((double)((this.jk - this.bjqd) / this.jj + 1.0f + this.g_setup.gssrsz));
				if (txb != q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(3794))
				{
					mainLabel = this.bianhao + this.gs + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5906);
					subLabel = this.cd + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5912) + this.pj;
				}
				else
				{
					// step is the length change per bar, truncated to int. cd2 is then recomputed
					// from whole steps so the label stays consistent. For example, cd1 3000, cd2
					// 2000, jk 2000 and jj 200 give step 100, and with gs 11 cd2 becomes 3000 -
					// 10*100 = 2000.
					step = (int)((float)(this.cd1 - this.cd2) / (float)this.jk * this.jj);
					this.cd2 = this.cd1 - (this.gs - 1) * step;
					mainLabel = this.bianhao + this.gs + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5906) + this.cd1 + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(430) + this.cd2;
					subLabel = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(436) + step + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5918) + this.pj;
				}
				textPt = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1078));
				// Angles between a quarter turn and three quarters are turned back by half a turn,
				// then a quarter turn is added. Labels therefore stack on the same side whichever
				// way the bar was picked: angle 0 or π both give an offset of π/2, straight up.
				double offsetAngle = angle;
				if (angle - 0.01 > Math.PI / 2 && angle <= 3 * Math.PI / 2)
				{
					offsetAngle -= Math.PI;
				}
				offsetAngle += Math.PI / 2;
				double baseX = textPt[0];
				double baseY = textPt[1];
				// A fresh array is used, so the array returned by the pick is not written to.
				textPt = new double[3];
				textPt[0] = baseX + Math.Cos(offsetAngle) * 50.0;
				textPt[1] = baseY + Math.Sin(offsetAngle) * 50.0;
				// subLabel sits 50 units off the clicked point and mainLabel sits 70 + bzzg units
				// off it, so the main text lands one text height beyond the sub text.
				this.cad.DimensionText("", subLabel, textPt, this.g_setup.bzzg, angle);
				textPt[0] = baseX + Math.Cos(offsetAngle) * (70.0 + (double)this.g_setup.bzzg);
				textPt[1] = baseY + Math.Sin(offsetAngle) * (70.0 + (double)this.g_setup.bzzg);
				this.cad.DimensionText("", mainLabel, textPt, this.g_setup.bzzg, angle);
				// On a match, only the 186 column changes: the separator and this jk are appended
				// to it, and the 114 column is left as it was.
				if (matchRow < firstEmptyRow)
				{
					DataGridViewCell cell = dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(186), matchRow];
					cell.Value = cell.Value + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(858) + this.jk;
				}
				else
				{
					// The new row is filled at firstEmptyRow with count 1. Its last column is set
					// to false.
					dgv.Rows.Add();
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), firstEmptyRow].Value = this.bianhao;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), firstEmptyRow].Value = this.bw;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(114), firstEmptyRow].Value = 1;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(186), firstEmptyRow].Value = this.jk;
					if (txb != q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(3794))
					{
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(218), firstEmptyRow].Value = this.cd;
					}
					else
					{
						// In varying-length mode the length cell holds "cd1<separator>cd2", and
						// step goes in the 414 column.
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(218), firstEmptyRow].Value = this.cd1 + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(430) + this.cd2;
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(414), firstEmptyRow].Value = step;
					}
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(134), firstEmptyRow].Value = this.pj;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(150), firstEmptyRow].Value = leftHook;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(168), firstEmptyRow].Value = rightHook;
					dgv[dgv.ColumnCount - 1, firstEmptyRow].Value = false;
				}
				i++;
			}
			// SetWindow(1) runs however the loop ended, apart from the early return on a failed
			// connection.
			this.cad.SetWindow(1);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public string shuangxiangtongchangjin(DataGridView dgv, DataGridView dgv2)
		{
			string message = "";
			if (!this.cad.ConnectCAD(this.g_setup))
			{
				// Unlike PickFloorLongSteel, this method still calls SetWindow(1) when the
				// connection fails.
				this.cad.SetWindow(1);
				return message;
			}
			this.cad.AddLayer(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), 4);
			// TextBoxValue on bdj supplies the default X spec in slot 0 and the default Y spec in
			// slot 1. These are the fallbacks whenever a pick leaves a spec blank.
			string[] defaults = this.TextBoxValue(this.f_setup.bdj);
			this.xpj = defaults[0];
			this.ypj = defaults[1];
			string[] pickPrompts = new string[]
			{
				q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5924),
				q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5940)
			};
			string[] axisPrompts = new string[]
			{
				q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5956),
				q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5972)
			};
			ArrayList floorData = new ArrayList();
			List<double> xCoords = new List<double>();
			List<double> yCoords = new List<double>();
			// Each pass starts from empty lists, so nothing carries over between meshes except the
			// shared fields.
			for (int i = 1; i < 100; i++)
			{
				floorData.Clear();
				xCoords.Clear();
				yCoords.Clear();
				// Specs are prompted for only in the manual-pick path (lqcc) and only when aszpj
				// is off. The PickFloorData path takes them from the returned data.
				if (!this.f_setup.aszpj && this.f_setup.lqcc)
				{
					this.xpj = this.cad.PickFloorReinforcingBars(pickPrompts[0], defaults[0], this.f_setup.has_zdybh);
					if (this.xpj == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(398))
					{
						break;
					}
					// A reply containing this fixed string is split on commas into X and Y specs,
					// so no second prompt appears. Otherwise the Y spec is asked for separately.
					if (this.xpj.Contains(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5918)))
					{
						string[] parts = this.xpj.Split(new char[]
						{
							','
						});
						this.xpj = parts[0];
						this.ypj = parts[1];
					}
					else
					{
						this.ypj = this.cad.PickFloorReinforcingBars(pickPrompts[1], defaults[1], this.f_setup.has_zdybh);
						if (this.ypj == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(398))
						{
							break;
						}
					}
				}
				if (!this.f_setup.lqcc)
				{
					// PickFloorData must return exactly four entries: the X list, the Y list, the
					// X spec and the Y spec. An empty result ends the loop silently, while any
					// other count sets the message first.
					floorData = this.cad.PickFloorData(this.f_setup.lbx, defaults[0], this.f_setup.has_zdybh, this.g_setup.gldydx, this.f_setup.scbzcc);
					if (floorData.Count == 0)
					{
						break;
					}
					if (floorData.Count != 4)
					{
						message = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5988);
						break;
					}
					xCoords = (List<double>)floorData[0];
					// Each coordinate list needs an even count of at least 4, because the sizes
					// below take outer gaps from the first and last pairs.
					if (xCoords.Count < 4 || xCoords.Count % 2 > 0)
					{
						message = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6018);
						break;
					}
					yCoords = (List<double>)floorData[1];
					if (yCoords.Count < 4 || yCoords.Count % 2 > 0)
					{
						message = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6046);
						break;
					}
					this.xpj = (((string)floorData[2] == "") ? defaults[0] : ((string)floorData[2]));
					this.ypj = (((string)floorData[3] == "") ? defaults[1] : ((string)floorData[3]));
				}
				else
				{
					// picked[0] is reserved for a count, and the coordinates follow it. Pass j=0
					// stores X values (point[0]) and pass j=1 stores Y values (point[1]). Each
					// axis allows up to maxPoints picks (4 with lqcc_4d, else 20), and a thrown
					// pick ends that axis early.
					List<double> picked = new List<double>();
					picked.Add(0.0);
					int pointCount = 1;
					double[] point = new double[3];
					int maxPoints = 4;
					if (!this.f_setup.lqcc_4d)
					{
						maxPoints = 20;
					}
					for (int j = 0; j < 2; j++)
					{
						try
						{
							point = this.cad.ClickSelectPoint(axisPrompts[j] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6074));
						}
						catch
						{
							break;
						}
						picked.Add(point[j]);
						for (int k = 1; k < maxPoints; k++)
						{
							try
							{
								point = this.cad.ClickSelectPoint(point, axisPrompts[j] + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6082) + (k + 1) + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6090));
								picked.Add(point[j]);
								pointCount = k + 1;
							}
							catch
							{
								break;
							}
						}
					}
					// pointCount holds the number of points from the later axis, which is normally
					// Y, and 439-445 use it to split the list. For example, 4 X and 4 Y picks give
					// Count 9 and picked[0] 4, so X takes entries 1 to 4 and Y takes 5 to 8.
					picked[0] = (double)pointCount;
					int pickedCount = picked.Count;
					// A count of 1 means only the reserved slot is present, so no point was
					// picked.
					if (pickedCount == 1)
					{
						MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6098));
						break;
					}
					// An odd total or an odd Y count cannot form pairs, so the message is shown
					// and the loop ends.
					if ((pickedCount - 1) % 2 > 0 || picked[0] % 2.0 > 0.0)
					{
						MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6122));
						break;
					}
					for (int j = 1; j < (double)picked.Count - picked[0]; j++)
					{
						xCoords.Add(picked[j]);
					}
					for (int j = xCoords.Count + 1; j < picked.Count; j++)
					{
						yCoords.Add(picked[j]);
					}
					if (xCoords.Count < 4 || yCoords.Count < 4)
					{
						MessageBox.Show(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6122));
						break;
					}
				}
				int xCount = xCoords.Count;
				// b1 and b3 are the outer gaps and b2 spans from the second to the second-last
				// coordinate, each passed through met.ceiling with 5. For example, X values 0,
				// 200, 5200, 5400 give 200, 5000 and 200. The h values repeat this for Y.
				this.b1 = this.met.ceiling(xCoords[1] - xCoords[0], 5);
				this.b2 = this.met.ceiling(xCoords[xCount - 2] - xCoords[1], 5);
				this.b3 = this.met.ceiling(xCoords[xCount - 1] - xCoords[xCount - 2], 5);
				int yCount = yCoords.Count;
				this.h1 = this.met.ceiling(yCoords[1] - yCoords[0], 5);
				this.h2 = this.met.ceiling(yCoords[yCount - 2] - yCoords[1], 5);
				this.h3 = this.met.ceiling(yCoords[yCount - 1] - yCoords[yCount - 2], 5);
				int[] hooks = this.met.BothEndsDeduction_Hook(this.f_setup.ldw, this.xpj);
				int leftHook = hooks[0];
				int rightHook = hooks[1];
				// sxmjsrcd returns four values: indexes 0 and 1 pair with the X ends and 2 and 3
				// with the Y ends, as used in 493-494 and 584-588.
				int[] anchorage = this.sxmjsrcd(this.b1, this.b3, this.h1, this.h3);
				this.xjj = this.met.bjjj(this.xpj);
				this.yjj = this.met.bjjj(this.ypj);
				this.xbjqd = this.LayingRebarOrigin(this.xpj);
				this.ybjqd = this.LayingRebarOrigin(this.ypj);
				// With more than four Y coordinates, gs1 sums one count per inner gap yCoords[j] -
				// yCoords[j-1] for j = 2, 4, and so on. For example, Y values 0, 200, 3200, 3400,
				// 6400, 6600 give two gaps of 3000. gs2 repeats this for X.
				if (yCount > 4)
				{
					this.gs1 = 0;
					for (int j = 2; j < yCount; j += 2)
					{
						this.gs1 += (int)Math.Round((yCoords[j] - yCoords[j - 1] - (double)this.xbjqd) / this.xjj + 1.0 + this.g_setup.gssrsz);
					}
				}
				else
				{
					this.gs1 = (int)Math.Round((double)((this.h2 - this.xbjqd) / this.xjj + 1.0f + this.g_setup.gssrsz));
				}
				if (xCount > 4)
				{
					this.gs2 = 0;
					for (int j = 2; j < xCount; j += 2)
					{
						this.gs2 += (int)Math.Round((xCoords[j] - xCoords[j - 1] - (double)this.ybjqd) / this.yjj + 1.0 + this.g_setup.gssrsz);
					}
				}
				else
				{
					this.gs2 = (int)Math.Round((double)((this.b2 - this.ybjqd) / this.yjj + 1.0f + this.g_setup.gssrsz));
				}
				// Each length is the middle span plus both anchorages, passed to met.ceiling with
				// bjcdqz.
				this.xcd = this.met.ceiling((double)(anchorage[0] + anchorage[1] + this.b2), this.f_setup.bjcdqz);
				this.ycd = this.met.ceiling((double)(anchorage[2] + anchorage[3] + this.h2), this.f_setup.bjcdqz);
				int firstEmptyRow = 0;
				int matchRow = 0;
				for (int l = 0; l < dgv.RowCount; l++)
				{
					if (dgv[0, l].Value == null || string.IsNullOrWhiteSpace(dgv[0, l].Value.ToString()))
					{
						firstEmptyRow = l;
						break;
					}
				}
				matchRow = firstEmptyRow;
				// A row matches when its 78 column holds this fixed string and its two spec
				// columns equal xSpec and ySpec. It must also give the same two lengths when the
				// anchorages are recomputed from its stored b and h values. The specs carry a
				// count prefix only when that direction has more than four coordinates, mirroring
				// what 603-617 store.
				if (this.f_setup.xthb)
				{
					for (int l = 0; l < firstEmptyRow; l++)
					{
						if (!(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(306), l].Value == null) && !(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(306), l].Value.ToString() == ""))
						{
							string xSpec;
							if (yCount > 4)
							{
								xSpec = this.gs1 + this.xpj;
							}
							else
							{
								xSpec = this.xpj;
							}
							string ySpec;
							if (xCount > 4)
							{
								ySpec = this.gs2 + this.ypj;
							}
							else
							{
								ySpec = this.ypj;
							}
							if (dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), l].Value.ToString() == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(204) && !(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(306), l].Value.ToString() != xSpec) && !(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(316), l].Value.ToString() != ySpec))
							{
								int[] rowAnchorage = this.sxmjsrcd(int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(274), l].Value.ToString()), int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(282), l].Value.ToString()), int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(290), l].Value.ToString()), int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(298), l].Value.ToString()));
								int rowXcd = this.met.ceiling((double)(rowAnchorage[0] + rowAnchorage[1] + int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(326), l].Value.ToString())), this.f_setup.bjcdqz);
								int rowYcd = this.met.ceiling((double)(rowAnchorage[2] + rowAnchorage[3] + int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(334), l].Value.ToString())), this.f_setup.bjcdqz);
								if (rowXcd == this.xcd && rowYcd == this.ycd)
								{
									matchRow = l;
									break;
								}
							}
						}
					}
				}
				// A match reuses that row's number and adds 1 to its 114 count, so no new row is
				// written later.
				if (matchRow < firstEmptyRow)
				{
					this.bianhao = dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), matchRow].Value.ToString();
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(114), matchRow].Value = int.Parse(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(114), matchRow].Value.ToString()) + 1;
				}
				else
				{
					// The number is one above the larger of the last matching-type number in dgv
					// and in dgv2 (scanned from its second-to-last row), followed by a fixed
					// suffix.
					int lastNo = 0;
					int lastNoOther = 0;
					for (int l = firstEmptyRow - 1; l >= 0; l--)
					{
						if (dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), l].Value != null && dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), l].Value.ToString() == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(204))
						{
							lastNo = this.met.TextToInt(dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), l].Value.ToString());
							break;
						}
					}
					for (int l = dgv2.RowCount - 2; l >= 0; l--)
					{
						if (dgv2[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), l].Value != null && dgv2[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), l].Value.ToString() == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(204))
						{
							lastNoOther = this.met.TextToInt(dgv2[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), l].Value.ToString());
							break;
						}
					}
					this.bianhao = (Math.Max(lastNo, lastNoOther) + 1).ToString() + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(6178);
				}
				double[] labelPt;
				// Without fxbhx, three texts are stacked upward from one clicked point, each one
				// bzzg higher: the Y length and count, the X length and count, and then the
				// number.
				if (!this.f_setup.fxbhx)
				{
					labelPt = this.cad.ClickSelectPoint(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1078));
					this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), this.ycd + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(870) + this.gs2 + this.ypj, labelPt, this.g_setup.bzzg, 0.0);
					labelPt[1] += (double)this.g_setup.bzzg;
					this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), this.xcd + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(870) + this.gs1 + this.xpj, labelPt, this.g_setup.bzzg, 0.0);
					labelPt[1] += (double)this.g_setup.bzzg;
					this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), this.bianhao, labelPt, this.g_setup.bzzg, 0.0);
				}
				else
				{
					labelPt = new double[3];
					// The X bar starts one anchorage left of xCoords[1], midway between yCoords[1]
					// and yCoords[2]. Both coordinates are set again at 587-588 because DrawLine_X
					// moves the point it is given.
					labelPt[0] = xCoords[1] - (double)anchorage[0];
					labelPt[1] = (yCoords[1] + yCoords[2]) / 2.0;
					this.DrawLine_X(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), labelPt, this.xcd, this.xcd + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(870) + this.gs1, this.xpj, this.bianhao);
					labelPt[0] = (xCoords[1] + xCoords[2]) / 2.0;
					labelPt[1] = yCoords[1] - (double)anchorage[2];
					this.DrawLine_Y(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), labelPt, this.ycd, this.ycd + q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(870) + this.gs2, this.ypj);
				}
				// Rows are added only after drawing, and only when no match was found. They store
				// the measured sizes so later passes can recompute lengths for matching.
				if (matchRow >= firstEmptyRow)
				{
					dgv.Rows.Add();
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(236), firstEmptyRow].Value = this.bianhao;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(78), firstEmptyRow].Value = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(204);
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(114), firstEmptyRow].Value = 1;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(274), firstEmptyRow].Value = this.b1;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(326), firstEmptyRow].Value = this.b2;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(282), firstEmptyRow].Value = this.b3;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(290), firstEmptyRow].Value = this.h1;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(334), firstEmptyRow].Value = this.h2;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(298), firstEmptyRow].Value = this.h3;
					if (yCount > 4)
					{
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(306), firstEmptyRow].Value = this.gs1 + this.xpj;
					}
					else
					{
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(306), firstEmptyRow].Value = this.xpj;
					}
					if (xCount > 4)
					{
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(316), firstEmptyRow].Value = this.gs2 + this.ypj;
					}
					else
					{
						dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(316), firstEmptyRow].Value = this.ypj;
					}
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(366), firstEmptyRow].Value = leftHook;
					dgv[q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(374), firstEmptyRow].Value = rightHook;
					dgv[dgv.ColumnCount - 1, firstEmptyRow].Value = false;
				}
			}
			this.cad.SetWindow(1);
            return message;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void DrawSteelLine(string bw, bool fzjb, double[] p0, double[] p1, double hd, int zkj, int ykj, int zw, int yw)
		{
			double[] pts = new double[8];
            int side = 1; if (bw == q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(266)) { side = -1; }
			// Angles are folded into 0 to a quarter turn so a single threshold can tell
			// horizontal from vertical.
			if (hd > Math.PI)
			{
				hd = Math.Abs(hd - 2 * Math.PI);
			}
			if (hd > Math.PI / 2)
			{
				hd = Math.PI - hd;
			}
			// After folding, anything under 0.79 (just over an eighth turn) counts as horizontal.
			// For example, 3.0 folds to π - 3.0 ≈ 0.14.
			if (hd < 0.79)
			{
				// A bar picked right to left is set in towards its left end.
				int dir = (p1[0] < p0[0]) ? -1 : 1;
				pts[0] = p0[0] + (double)zkj * dir;
				pts[1] = p0[1] - (double)zw * (double)side;
				pts[2] = pts[0];
				pts[3] = p0[1];
				pts[4] = p1[0] - (double)ykj * dir;
				// With fzjb, the end keeps its own Y, so the bar can slope. Otherwise it is forced
				// level with the start.
				pts[5] = (fzjb ? p1[1] : pts[3]);
				pts[6] = pts[4];
				pts[7] = pts[5] - (double)yw * (double)side;
			}
			else
			{
				// In the vertical case the deductions move up from p0 and down from p1 with no
				// direction check, and the hooks shift along X by side.
				pts[0] = p0[0] + (double)zw * (double)side;
				pts[1] = p0[1] + (double)zkj;
				pts[2] = p0[0];
				pts[3] = pts[1];
                pts[4] = (fzjb ? p1[0] : pts[2]);
				pts[5] = p1[1] - (double)ykj;
                pts[6] = pts[4] + (double)yw * (double)side;
				pts[7] = pts[5];
			}
			// The polyline goes to layer "" with width hxxk.
			this.cad.DrawPolyLine("", pts, this.g_setup.hxxk, -1, -1f);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void DrawLine_X(string layerName, double[] pt, int cd, string cd_gs, string xpj, string id)
		{
			double[] pts = new double[8];
			pts[2] = pt[0];
			pts[3] = pt[1];
			pts[4] = pts[2] + (double)cd;
			pts[5] = pts[3];
			pts[0] = pts[2];
			pts[1] = pts[3] - 200.0;
			pts[6] = pts[4];
			pts[7] = pts[5] - 200.0;
			this.cad.DrawPolyLine(layerName, pts, this.g_setup.hxxk, -1, -1f);
			pt[0] = (pts[2] + pts[4]) / 2.0 + 100.0;
			pt[1] += 100.0;
			this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), xpj, pt, this.g_setup.bzzg, 0.0);
			pt[1] += (double)this.g_setup.bzzg;
			this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), cd_gs, pt, this.g_setup.bzzg, 0.0);
			pt[1] += (double)this.g_setup.bzzg;
			this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), id, pt, this.g_setup.bzzg, 0.0);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void DrawLine_Y(string layerName, double[] pt, int cd, string cd_gs, string ypj)
		{
			double[] pts = new double[8];
			pts[2] = pt[0];
			pts[3] = pt[1];
			pts[4] = pts[2];
			pts[5] = pts[3] + (double)cd;
			pts[0] = pts[2] + 200.0;
			pts[1] = pts[3];
			pts[6] = pts[4] + 200.0;
			pts[7] = pts[5];
			this.cad.DrawPolyLine(layerName, pts, this.g_setup.hxxk, -1, -1f);
			pt[0] -= 100.0;
			pt[1] = (pts[3] + pts[5]) / 2.0 + 100.0;
			this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), ypj, pt, this.g_setup.bzzg, 1.5709999799728394);
			pt[0] -= (double)this.g_setup.bzzg;
			this.cad.DimensionText(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(5742), cd_gs, pt, this.g_setup.bzzg, 1.5709999799728394);
		}
	}
}
