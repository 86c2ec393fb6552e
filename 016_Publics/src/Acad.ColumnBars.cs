/*
 * Acad helpers that read column, beam and bar data from CAD selections. Selections go through
 * mySelectionSets, often after a BoFang call. Text is parsed with regular expressions, GetNumeric
 * or Conversion.Val, matched entities are often recoloured, and results return through ref
 * parameters, lists or DataTables. Entities with an area strictly between 500 and 3000 are the
 * ones heduizhujingenshu counts and shiquzhujinzuobiao locates. Text and polyline entities pass
 * through the shared fields c_Text and c_PLine, which these calls overwrite.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel.Design;
using System.Data.Odbc;
using System.Drawing;
using System.Speech.Synthesis;
using System.IO.Ports;
using System.Media;
using System.Management;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Timers;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Publics;
using ToCAD;

namespace Publics
{
	public partial class Acad : Methods
	{
		/// <summary>
		/// Rectangles are picked by two corners, and Xcc gains each one's longer side, then is
		/// averaged over the count. gs is raised to the count if it is smaller. Each positive
		/// number from the selected texts is added to Ycc, while any other value sets gj2 to 不. If
		/// no rectangle is picked, nothing else happens.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void PickEmbeddedColumnSize_ng(ref string gj2, ref int Xcc, ref int Ycc, ref int gs)
		{
			int num = 0;
			int num2 = 0;
			for (;;)
			{
				// Caps the picks at 20; Esc throws and ends them sooner.
				bool flag = num2 >= 20;
				if (flag)
				{
					break;
				}
                try
                {
                    double[] point = Utility.GetPoint("\n选择镶边柱矩形的起点 ");
                    this.BoFang_bool("pick");
                    double[] point2 = Utility.GetPoint(point, "");
                    this.BoFang_bool("pick");
                    double value = Math.Abs(point[0] - point2[0]);
                    double value2 = Math.Abs(point[1] - point2[1]);
                    Xcc += (int)Math.Max(value, value2);
                    num++;
                    double[] coord = new double[]
                    {
                        point[0],
                        point[1],
                        point2[0],
                        point2[1]
                    };
                    // Draws the picked diagonal as a polyline 30 wide.
                    this.DrawPolyLine("", coord, 30f, -1, -1f);
                }
                catch
                {
                    break;
                }
                num2++;
			}
			bool flag2 = num == 0;
			if (!flag2)
			{
				try
				{
					// The average includes whatever Xcc held on entry: starting from 0, sides 400
					// and 600 give 500.
					Xcc /= num;
				}
				catch
				{
				}
				try
				{
					bool flag3 = num > gs;
					if (flag3)
					{
						gs = num;
					}
				}
				catch
				{
				}
				BoFang("text");
				ToCAD.SelectionSet selectionSets = mySelectionSets("text", "");
				int count = selectionSets.Count;
				num2 = 0;
				while (num2 < count)
				{
					int num3 = (int)Math.Round((double)this.GetNumeric(selectionSets[num2]));
					bool flag4 = num3 > 0;
					if (flag4)
					{
						Ycc += num3;
					}
					else
					{
						gj2 = "不";
					}
					num2++;
				}
			}
		}

		/// <summary>
		/// Recolours every selected entity and counts each one into gs. It then adds each positive
		/// number from the selected texts to cd; a text reading zero or less sets gj2 to 不. Both
		/// counters add to their entry values.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void PickEmbeddedColumnSize_lg(ref string gj2, ref int cd, ref int gs, int color)
		{
			BoFang("hole");
			ToCAD.SelectionSet selectionSets = mySelectionSets("hole", "");
			int count = selectionSets.Count;
			int num = 0;
			while (num < count)
			{
				selectionSets[num].Color = color;
				gs++;
				num++;
			}
			BoFang("text");
			selectionSets = mySelectionSets("text", "");
			count = selectionSets.Count;
			num = 0;
			while (num < count)
			{
				int num2 = (int)Math.Round((double)this.GetNumeric(selectionSets[num]));
				bool flag = num2 > 0;
				if (flag)
				{
					cd += num2;
				}
				else
				{
					gj2 = "不";
				}
				num++;
			}
		}

		/// <summary>
		/// Pairs texts containing 筋配 with number texts containing 不. For each 筋配 text, it first
		/// searches a square of side 4 × text height around the insertion point, then the square
		/// grown by one height per side. The first number found is taken and removed, so it cannot
		/// be paired twice. Rows come back sorted by X ascending, then Y descending.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public DataTable PickNumber()
		{
			DataTable dataTable = new DataTable();
			dataTable.Columns.Add("文本", typeof(string));
			dataTable.Columns.Add("X", typeof(int));
			dataTable.Columns.Add("Y", typeof(int));
			dataTable.Columns.Add("编号", typeof(string));
			dataTable.Columns.Add("高度", typeof(int));
			dataTable.Columns.Add("编号转换值", typeof(int));
			DataTable dataTable2 = new DataTable();
			dataTable2.Columns.Add("编号", typeof(string));
			dataTable2.Columns.Add("X", typeof(int));
			dataTable2.Columns.Add("Y", typeof(int));
			BoFang("text");
			ToCAD.SelectionSet selectionSets = mySelectionSets("num", "");
			int count = selectionSets.Count;
			int num = 0;
			while (num < count)
			{
				this.c_Text = selectionSets[num];
				string trim = this.c_Text.TextString.Trim();
				bool flag = trim.Contains("不");
				if (flag)
				{
					double[] insertionPoint = this.c_Text.InsertionPoint;
					DataRow dataRow = dataTable2.NewRow();
					dataRow["编号"] = trim;
					dataRow["X"] = insertionPoint[0];
					dataRow["Y"] = insertionPoint[1];
					dataTable2.Rows.Add(dataRow);
				}
				else
				{
					bool flag2 = trim.Contains("筋配");
					if (flag2)
					{
						double[] insertionPoint2 = this.c_Text.InsertionPoint;
						DataRow dataRow2 = dataTable.NewRow();
						dataRow2["文本"] = trim;
						dataRow2["X"] = insertionPoint2[0];
						dataRow2["Y"] = insertionPoint2[1];
						dataRow2["高度"] = this.c_Text.Height;
						dataTable.Rows.Add(dataRow2);
					}
				}
				num++;
			}
			num = 0;
			while (num < dataTable.Rows.Count)
			{
				int num2 = (int)dataTable.Rows[num]["X"];
				int num3 = (int)dataTable.Rows[num]["Y"];
				int num4 = (int)dataTable.Rows[num]["高度"];
				// Example: height 50 at (1000, 2000) first searches X and Y from 900 up to 1100,
				// then from 850 up to 1150 after Inflate.
				Rectangle rect = new Rectangle(num2 - num4 * 2, num3 - num4 * 2, num4 * 4, num4 * 4);
				bool flag3 = false;
				int num5 = 0;
                while (num5 < dataTable2.Rows.Count)
                {
                    bool flag4 = rect.Contains((int)dataTable2.Rows[num5]["X"], (int)dataTable2.Rows[num5]["Y"]);
                    if (flag4)
                    {
                        dataTable.Rows[num]["编号"] = dataTable2.Rows[num5]["编号"];
                        // Conversion.Val reads the leading number, e.g. '12不' gives 12.
                        dataTable.Rows[num]["编号转换值"] = (int)Conversion.Val(dataTable2.Rows[num5]["编号"].ToString());
                        dataTable2.Rows.RemoveAt(num5);
                        flag3 = true;
                        break;
                    }
                    num5++;
                }
                if (!flag3)
                {
                    rect.Inflate(num4, num4);
                    num5 = 0;
                    while (num5 < dataTable2.Rows.Count)
                    {
                        bool flag5 = rect.Contains((int)dataTable2.Rows[num5]["X"], (int)dataTable2.Rows[num5]["Y"]);
                        if (flag5)
                        {
                            dataTable.Rows[num]["编号"] = dataTable2.Rows[num5]["编号"];
                            dataTable.Rows[num]["编号转换值"] = this.IsNumeric(dataTable2.Rows[num5]["编号"].ToString());
                            dataTable2.Rows.RemoveAt(num5);
                            flag3 = true;
                            break;
                        }
                        num5++;
                    }
                }
                num++;
			}
			dataTable.DefaultView.Sort = "X,Y Desc";
			DataTable result = dataTable.DefaultView.ToTable();
			return result;
		}

		/// <summary>
		/// Repeats selections, up to 100, until one is empty. Text entities are run through thgjfh
		/// with the four symbol settings and concatenated, and non-point entities with an area
		/// between 500 and 3000 are counted. When gjgs of that text differs from the count, a
		/// prompt shows both numbers. The prompt's answer is not used and exceptions there are
		/// swallowed, so the loop goes on.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void heduizhujingenshu()
		{
			for (int i = 0; i < 100; i++)
			{
				ToCAD.SelectionSet selectionSets = mySelectionSets("config", "");
				bool flag = selectionSets.Count == 0;
				if (flag)
					break;
				string text = "";
				int text2 = 0;
				for (int j = 0; j < selectionSets.Count; j++)
				{
					bool flag2 = selectionSets[j].ObjectName == "AcDbText";
					if (flag2)
					{
						this.c_Text = selectionSets[j];
						string trim = this.c_Text.TextString.Trim();
						text += this.thgjfh(trim, Acad.g_setup.yjgfh, Acad.g_setup.ejgfh, Acad.g_setup.sjgfh, Acad.g_setup.sijgfh);
					}
					else
					{
						bool flag3 = selectionSets[j].ObjectName != "AcDbPoint";
						if (flag3)
						{
							ToCAD.Entity entity = selectionSets[j];
							bool flag4 = entity.Area < 3000.0 && entity.Area > 500.0;
							if (flag4)
							{
								text2++;
							}
						}
					}
				}
				try
				{
                    int num = this.gjgs(text);
					bool flag5 = text2 != num;
					if (flag5)
					{
						Utility.GetInteger("选定筋号个数(" + num + ")与所选定点个数(" + text2 + ")不一致，是否继续？");
					}
				}
				catch
				{
				}
			}
		}

		/// <summary>
		/// Returns the first vertex of each selected entity with an area strictly between 500 and
		/// 3000, the same window heduizhujingenshu counts.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public DataTable shiquzhujinzuobiao()
		{
			DataTable dataTable = new DataTable();
			dataTable.Columns.Add("X", typeof(double));
			dataTable.Columns.Add("Y", typeof(double));
			ToCAD.SelectionSet selectionSets = mySelectionSets("hther", "");
			int count = selectionSets.Count;
			for (int i = 0; i < count; i++)
			{
				ToCAD.Entity entity = selectionSets[i];
				bool flag = entity.Area < 3000.0 && entity.Area > 500.0;
				if (flag)
				{
					DataRow dataRow = dataTable.NewRow();
					dataRow[0] = entity.get_Coordinate(0)[0];
					dataRow[1] = entity.get_Coordinate(0)[1];
					dataTable.Rows.Add(dataRow);
				}
			}
			return dataTable;
		}

		/// <summary>
		/// Rewrites the selected texts according to mode tzfs. Mode 1 swaps 上标 and 下标 (colours 5
		/// and 1). Modes 2 to 5 keep the first two characters and append 下标, 上标, 上插 or 非标, with
		/// colours 5, 1, 4 or 3. Mode 6 appends 1, and mode 7 replaces the first two characters
		/// with a number from 10 to 50. An empty selection or any other mode changes nothing.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void kz_shujutiaozheng(int tzfs)
		{
			ToCAD.SelectionSet selectionSets = mySelectionSets("text", "");
			int count = selectionSets.Count;
			bool flag = count == 0;
			if (!flag)
			{
				bool flag2 = tzfs == 1;
				if (flag2)
				{
					int num = 0;
					do
					{
						this.c_Text = selectionSets[num];
						string text = this.c_Text.TextString.Trim();
						bool flag3 = text.Contains("上标");
						if (flag3)
						{
							this.c_Text.TextString = this.c_Text.TextString.Replace("上标", "下标");
							this.c_Text.Color = 5;
						}
						else
						{
							bool flag4 = text.Contains("下标");
							if (flag4)
							{
								this.c_Text.TextString = this.c_Text.TextString.Replace("下标", "上标");
								this.c_Text.Color = 1;
							}
						}
						num++;
					}
					while (num < count);
				}
				bool flag5 = tzfs > 1 && tzfs < 6;
				if (flag5)
				{
					string[] array = new string[]
					{
						"下标",
						"上标",
						"上插",
						"非标"
					};
					int[] array2 = new int[]
					{
						5,
						1,
						4,
						3
					};
                    if (tzfs == 5)
                    {
                        int num2 = 0;
                        try
                        {
                            num2 = Utility.GetInteger("\n最大疏筋长度（范围内显示，单位mm）：");
                        }
                        catch
                        {
                        }
                        // Mode 5 only: 300 turns 非标 into 非标300. Zero, negative or cancelled input
                        // leaves it plain.
                        array[tzfs - 2] += ((num2 > 0) ? num2.ToString() : "");
                    }
					int num3 = 0;
					do
					{
						this.c_Text = selectionSets[num3];
						string text2 = this.c_Text.TextString.Trim();
						// Example for mode 3: 'A1下标x' becomes 'A1上标'.
						this.c_Text.TextString = Strings.Left(this.c_Text.TextString, 2) + array[tzfs - 2];
						this.c_Text.Color = array2[tzfs - 2];
						num3++;
					}
					while (num3 < count);
				}
				bool flag6 = tzfs == 6;
				if (flag6)
				{
					int num4 = 0;
					do
					{
						this.c_Text = selectionSets[num4];
						// String plus long concatenates, so 'AB' becomes 'AB1'.
						this.c_Text.TextString = this.c_Text.TextString + 1L;
						num4++;
					}
					while (num4 < count);
				}
				bool flag7 = tzfs == 7;
				if (flag7)
				{
					int num5 = this.PromptInputNumber("\n临时不显示的疏筋间距，0显示全部：", 0);
					// Values outside 10 to 50, including the default 0, leave the texts as they
					// are.
					bool flag8 = num5 > 9 && num5 < 51;
					if (flag8)
					{
						int num6 = 0;
						do
						{
							this.c_Text = selectionSets[num6];
							string text3 = this.c_Text.TextString;
							text3 = text3.Substring(2);
							// Example: 20 and 'xx上标' give '20上标'.
							this.c_Text.TextString = num5 + text3;
							num6++;
						}
						while (num6 < count);
					}
				}
			}
		}

		/// <summary>
		/// For a non-empty selection, returns two lists: the last two digits of each text's height
		/// after rounding to two places, and each text string. Example: 3.5 formats as '3.50',
		/// giving 50, and 2.137 rounds to 2.14, giving 14. An empty selection returns an empty
		/// ArrayList.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public ArrayList huoquzigao_wenzi()
		{
			ArrayList result = new ArrayList();
			ToCAD.SelectionSet selectionSets = mySelectionSets("text", "");
			int count = selectionSets.Count;
			bool flag = count > 0;
			if (flag)
			{
				this.BoFang_bool("pick");
				List<int> list = new List<int>();
				List<string> list2 = new List<string>();
				checked
				{
					for (int i = 0; i < count; i++)
					{
						this.c_Text = selectionSets[i];
						string text = Math.Round(this.c_Text.Height, 2).ToString("##,##0.00##");
						list.Add(int.Parse(Strings.Right(text, 2)));
						list2.Add(this.c_Text.TextString);
					}
					result.Add(list);
					result.Add(list2);
					return result;
				}
			}
			return result;
		}

		/// <summary>
		/// Reads a column label and size from the selected texts. A KZ match (optional underscore,
		/// digits, optional -digits) sets zhuhao. A pair of 2 to 4 digits, split by a non-digit and
		/// followed by one, sets Bcc and Hcc. Later texts override earlier ones, and matched texts
		/// are recoloured. '600×500 ' gives 600 and 500, while '600×500' at the end of the text
		/// does not match. If either size is still 0, two more text selections are summed onto Bcc
		/// and Hcc.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void MB_PickPillarData(ref string zhuhao, ref float Bcc, ref float Hcc, int color)
		{
			BoFang("text");
			ToCAD.SelectionSet selectionSets = mySelectionSets("text", "");
			int count = selectionSets.Count;
			int num = 0;
			while (num < count)
			{
				checked
				{
					string text = "";
					this.c_Text = selectionSets[num];
					text = this.c_Text.TextString.Trim();
					string pattern = "KZ_?\\d+(-\\d+)?";
					bool flag = Regex.IsMatch(text, pattern);
					if (flag)
					{
						Match match = Regex.Match(text, pattern);
						zhuhao = match.Value;
						this.c_Text.Color = color;
					}
					string pattern2 = "(?<width>\\d{2,4})\\D(?<height>\\d{2,4})\\D";
					bool flag2 = Regex.IsMatch(text, pattern2);
					if (flag2)
					{
						Match match2 = Regex.Match(text, pattern2);
						Bcc = (float)int.Parse(match2.Groups["width"].Value);
						Hcc = (float)int.Parse(match2.Groups["height"].Value);
						this.c_Text.Color = color;
					}
					num++;
				}
			}
			bool flag3 = (double)Bcc != 0.0 && (double)Hcc != 0.0;
			checked
			{
				if (!flag3)
				{
					BoFang("rectangleW");
					selectionSets = mySelectionSets("text", "");
					num = 0;
					while (num < selectionSets.Count)
					{
						Bcc += (float)((int)Math.Round((double)this.GetNumeric(selectionSets[num])));
						num++;
					}
					BoFang("rectangleH");
					selectionSets = mySelectionSets("text", "");
					num = 0;
					while (num < selectionSets.Count)
					{
						Hcc += (float)((int)Math.Round((double)this.GetNumeric(selectionSets[num])));
						num++;
					}
				}
			}
		}

		/// <summary>
		/// Adds a polyline through pt with width lineW and returns its area divided by 1,000,000,
		/// rounded to three places; a 2000 × 3000 rectangle gives 6.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public double MB_DrawPolyLine_GetArea(double[] pt, float lineW)
		{
			this.c_PLine = ToCAD.Document.AddLightWeightPolyline(pt);
			this.c_PLine.ConstantWidth = (double)lineW;
			return Math.Round(this.c_PLine.Area / 1000000.0, 3);
		}

		/// <summary>
		/// Returns the same area as above plus the length divided by 1000, measured before the
		/// width is set; a 2000 × 3000 rectangle gives 6 and 10.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public double[] MB_DrawPolyLine_GetAreaLength(double[] pt, float lineW)
		{
			double[] array = new double[2];
			this.c_PLine = ToCAD.Document.AddLightWeightPolyline(pt);
			array[0] = Math.Round(this.c_PLine.Area / 1000000.0, 3);
			array[1] = Math.Round(this.c_PLine.Length / 1000.0, 3);
			this.c_PLine.ConstantWidth = (double)lineW;
			return array;
		}

		/// <summary>
		/// Takes the first picked entity as a polyline, then recolours, widens and dimensions it.
		/// It returns the area scaled by bl² (area 1,000,000 with bl = 2 gives 4) and the segment
		/// lengths joined by spaces. With nothing picked, both strings stay null.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public string[] MB_GetPolyLine_GetAreaLength(float bl, float lineW, int color, float bzzg)
		{
			string[] array = new string[2];
			BoFang("pick");
			ToCAD.SelectionSet selectionSets = mySelectionSets("pick", "");
			bool flag = selectionSets.Count > 0;
			if (flag)
			{
				this.c_PLine = selectionSets[0];
				checked
				{
					array[0] = Math.Round(this.c_PLine.Area / 1000000.0 * (double)bl * (double)bl, 3).ToString();
					this.c_PLine.ConstantWidth = (double)lineW;
					selectionSets[0].Color = color;
					List<double> list = this.MB_DimensionLineSize(this.c_PLine, bl, bzzg);
					string text = "";
					for (int i = 0; i < list.Count; i++)
					{
						text = text + " " + list[i];
					}
					array[1] = text.Substring(1);
				}
			}
			return array;
		}

		/// <summary>
		/// Measures each segment as length / 1000 × bl, rounded to three places. It labels each
		/// segment at its midpoint with text of height bzzg, offset by CalTranslatedPoint and
		/// rotated to the segment's angle. Example: (0,0) to (3000,4000) with bl = 1 gives 5.
		/// Lengths are returned in vertex order.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private List<double> MB_DimensionLineSize(ToCAD.Entity c_PLine, float bl, float bzzg)
		{
			List<double> list = new List<double>();
			double[] array = new double[3];
			double[] array2 = null;
			checked
			{
				// Closed polylines repeat the first vertex so the closing side is also measured: 4
				// vertices give 10 values and 4 segments.
				if (c_PLine.Closed)
				{
					double[] coordinates = c_PLine.Coordinates;
					array2 = new double[coordinates.Length + 2];
					coordinates.CopyTo(array2, 0);
					array2[coordinates.Length] = coordinates[0];
					array2[coordinates.Length + 1] = coordinates[1];
				}
				else
				{
					array2 = c_PLine.Coordinates;
				}
				double[] array3 = new double[array2.Length / 2];
				double[] array4 = new double[array2.Length / 2];
				for (int i = 0; i < array2.Length / 2; i++)
				{
					array3[i] = array2[i * 2];
					array4[i] = array2[i * 2 + 1];
				}
				Array.Sort<double>(array3);
				Array.Sort<double>(array4);
				double num = 0.0;
				double num2 = 0.0;
				// Steps one vertex at a time, so n vertices give n - 1 segments.
				for (int i = 0; i < array2.Length - 3; i += 2)
				{
					num = Math.Abs(array2[i + 2] - array2[i]);
					num2 = Math.Abs(array2[i + 3] - array2[i + 1]);
					double num3 = Math.Round(Math.Sqrt(num * num + num2 * num2) / 1000.0 * (double)bl, 3);
					list.Add(num3);
					string text = string.Concat(num3);
					double num4 = unchecked((double)text.Length) * (double)bzzg * 0.7;
					array[0] = (array2[i] + array2[i + 2]) / 2.0;
					array[1] = (array2[i + 1] + array2[i + 3]) / 2.0;
					double[] array5 = new double[]
					{
						array2[i],
						array2[i + 1],
						0.0
					};
					double[] array6 = new double[]
					{
						array2[i + 2],
						array2[i + 3],
						0.0
					};
					double num5 = Utility.AngleFromXAxis(array5, array6);
					int length = text.Length;
					array[0] = (array5[0] + array6[0]) / 2.0;
					array[1] = (array5[1] + array6[1]) / 2.0;
					// Angles between 2.9 and 3.4 rad point roughly toward -X. These get a
					// different offset and are turned back by π so the text reads upright.
					if (num5 > 2.9 && num5 < 3.4)
					{
						array = this.CalTranslatedPoint(array, num5, (double)(-(double)bzzg) * 1.2, (double)length * (double)bzzg * 0.3);
					}
					else
					{
						array = this.CalTranslatedPoint(array, num5, (double)bzzg * 0.25, (double)length * (double)bzzg * 0.3);
					}
					this.c_Text = ToCAD.Document.AddText(text, array, (double)bzzg);
					bool flag = num5 > 2.9 && num5 < 3.4;
					if (flag)
					{
						num5 -= Math.PI;
					}
					this.c_Text.Rotate(array, num5);
				}
				return list;
			}
		}

		/// <summary>
		/// Fills beam data from the selected texts. A spacing match (optional φ, digits, @, Φ or φ,
		/// digits) is appended to gjmc, and a 箍筋 or 筋 + digits + φ/Φ + digits match is put in front
		/// of it. A pair of 2 to 7 digits split by a non-digit sets Bcc and Hcc unless the text has
		/// 总. ks&lt;n&gt;c&lt;m&gt; in a 环向加强筋 text sets ks and tiao. Example: 'φ8@200' adds φ8@200
		/// to gjmc, and 'ks3c2' sets ks = 3 and tiao = '2'.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void MB_PickBeamData(ref string gjmc, ref int sl, ref int ks, ref string tiao, ref float Bcc, ref float Hcc, int color)
		{
			BoFang("text");
			ToCAD.SelectionSet selectionSets = mySelectionSets("text", "");
			int count = selectionSets.Count;
			checked
			{
				int num = 0;
				while (num < count)
				{
					// An exception in one text's checks skips the rest of that text, including its
					// recolouring, and moves on to the next.
					try
					{
						this.c_Text = selectionSets[num];
						string text = this.c_Text.TextString.Trim();
						bool flag = false;
						string pattern = "φ?\\d+(@|Φ|φ)+\\d+";
						bool flag2 = Regex.IsMatch(text, pattern);
						if (flag2)
						{
							Match match = Regex.Match(text, pattern);
							gjmc += match.Value;
							flag = true;
						}
						string pattern2 = "箍?筋\\d+[φΦ]\\d+";
						bool flag3 = Regex.IsMatch(text, pattern2);
						if (flag3)
						{
							Match match2 = Regex.Match(text, pattern2);
							gjmc = match2.Value + gjmc;
							flag = true;
						}
						string pattern3 = "(?<width>\\d{2,7})\\D(?<height>\\d{2,7})";
						bool flag4 = !text.Contains("总") && Regex.IsMatch(text, pattern3);
						if (flag4)
						{
							Match match3 = Regex.Match(text, pattern3);
							Bcc = (float)int.Parse(match3.Groups["width"].Value);
							Hcc = (float)int.Parse(match3.Groups["height"].Value);
							flag = true;
						}
						string pattern4 = "(?<ns>\\d+)(排|行|列|层)";
						bool flag5 = Regex.IsMatch(text, pattern4);
						if (flag5)
						{
							Match match4 = Regex.Match(text, pattern4);
							sl = int.Parse(match4.Groups[1].Value);
							flag = true;
						}
						bool flag6 = text.Contains("环向加强筋") && Regex.IsMatch(text, "ks(?<ks>\\d+)c(?<tiao>\\d+)");
						if (flag6)
						{
							Match match5 = Regex.Match(text, "ks(?<ks>\\d+)c(?<tiao>\\d+)");
							ks = int.Parse(match5.Groups["ks"].Value);
							tiao = match5.Groups["tiao"].Value;
							flag = true;
						}
						bool flag7 = flag;
						if (flag7)
						{
							this.c_Text.Color = color;
						}
					}
					catch
					{
					}
					num++;
				}
			}
		}

		/// <summary>
		/// Collects each selected text without 总 that holds a pair of 2 to 4 digits split by a
		/// non-digit, as [width, height, X, Y], and recolours it. Coordinates are formatted with
		/// separators and up to six decimals. Example: '300x600' at (12345.5, 0) gives {'300',
		/// '600', '12,345.5', '0'}.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public List<string[]> MB_NormalPositionSection(int color)
		{
			List<string[]> list = new List<string[]>();
			BoFang("太平祥符2");
			ToCAD.SelectionSet selectionSets = mySelectionSets("text", "");
			checked
			{
				for (int num = 0; num < selectionSets.Count; num++)
				{
					try
					{
						this.c_Text = selectionSets[num];
						string text = this.c_Text.TextString.Trim();
						string pattern = "(?<width>\\d{2,4})\\D(?<height>\\d{2,4})";
						bool flag = !text.Contains("总") && Regex.IsMatch(text, pattern);
						if (flag)
						{
							string[] item = new string[4];
							Match match = Regex.Match(text, pattern);
							item[0] = match.Groups["width"].Value;
							item[1] = match.Groups["height"].Value;
							item[2] = this.c_Text.InsertionPoint[0].ToString("#,##0.######");
							item[3] = this.c_Text.InsertionPoint[1].ToString("#,##0.######");
							list.Add(item);
							this.c_Text.Color = color;
						}
					}
					catch
					{
					}
				}
				return list;
			}
		}
	}
}
