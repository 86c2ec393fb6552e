/*
 * Edits the detail rows in place through a floating text box (tex) laid over single entries of a
 * row's Number6 list, at the coordinates stored in Number5. After an edit, the row's length, count
 * and weight are computed again. TextBoxShow loads the shared fields strData, strDataPoint, left
 * and top; DataGridViewTextBox picks an entry; TextFocus places and fills the box; arrData,
 * arrDataPoint, arrLength and arrCurrent carry the parsed entries between these handlers.
 * LengthCompute turns a row's formula and entries into a length string. The count comes from
 * Number12, and WeightCompute gives the weight. When t_setup.Lb_cddwxs is above 1, entries are
 * shown divided by it and stored multiplied back by it.
 */
using Publics;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;
namespace DataTables
{
    public partial class DetailTable
    {
        #region 表格中编辑结束后的处理事件
        /// <summary>
        /// Recomputes one row's length (Number11), count (Number13) and weight (Number14), but only
        /// when the edited column is Number2, Number10 or Number12. Number10 must be non-empty and
        /// Number7 non-null. Any exception, such as int.Parse failing on a count like "a*2", is
        /// shown in a message box instead of being thrown.
        /// </summary>
        public void dgv_CellEndEdit(int row, int col)
        {
            try
            {
                string cName = dgv.Columns[col].Name;
                if (cName != "Number2" && cName != "Number10" && cName != "Number12") return;
                // Sets the shared strData field as well, so later calls to DataGridViewTextBox
                // split this row's current entries.
                strData = (string)dgv["Number6", row].Value;
                string diameter = (string)dgv["Number16", row].Value;
                if (dgv["Number10", row].Value != null && dgv["Number10", row].Value.ToString() != "" && dgv["Number7", row].Value != null)
                {
                    string formula = dgv["Number7", row].Value.ToString();
                    // Number10 is normalized by met.gjjbzh before use. Its text minus the first
                    // character is passed as LengthCompute's diameter argument, and Number16 goes
                    // in as shuoming.
                    dgv["Number10", row].Value = met.gjjbzh(dgv["Number10", row].Value.ToString());
                    string s = dgv["Number10", row].Value.ToString();
                    // An empty formula stops here, after Number10 has already been rewritten, so
                    // Number11, Number13 and Number14 keep their old values.
                    if (formula == null || formula == "")
                    {
                        MessageBox.Show("长度公式不能为空。");
                        return;
                    }
                    dgv["Number11", row].Value = this.LengthCompute(strData, formula, s.Substring(1), diameter);
                    if (dgv["Number12", row].Value != null && dgv["Number12", row].Value.ToString() != "")
                    {
                        string quantityFormula = dgv["Number12", row].Value.ToString();
                        int count = 0;
                        // Only one '*' is supported: "3*4" gives 12 and "5" gives 5. Any further
                        // factors after a second '*' are ignored.
                        if (quantityFormula.Contains("*"))
                        {
                            string[] strs = quantityFormula.Split(new char[] { '*' });
                            count = int.Parse(strs[0]) * int.Parse(strs[1]);
                        }
                        else
                        {
                            count = int.Parse(quantityFormula);
                        }
                        dgv["Number13", row].Value = count.ToString();
                        // LengthCompute returns "" when evaluation fails, and this check skips the
                        // weight in that case.
                        if (dgv["Number11", row].Value.ToString() != "")
                            dgv["Number14", row].Value = WeightCompute((string)s.Substring(1), dgv["Number11", row].Value.ToString(), count);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion
        #region DataGridView画行号
        /// <summary>
        /// Draws the 1-based row number centred in the row header. For example, e.RowIndex 0 is
        /// drawn as "1" inside a rectangle 4 pixels narrower than RowHeadersWidth.
        /// </summary>
        private void dgv_RowPostPaint(Object sender, DataGridViewRowPostPaintEventArgs e)
        {
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dgv.RowHeadersWidth - 4, e.RowBounds.Height);      //创建矩形
            Color foreColor = dgv.RowHeadersDefaultCellStyle.ForeColor;      //获取当前前景色
            // Dark blue replaces the header's style colour only when EssInfo.versions differs from
            // the fixed string, the id is not 16 characters long and state is 0.
            if (EssInfo.versions != "APC3DLF11E10C405FB4D20B3C8E349901")     //如果不是试用版
            {
                if (EssInfo.id.Length != 16 && EssInfo.state == 0)           //授权狗和模块ID没有激活
                {
                    foreColor = Color.DarkBlue;
                }
            }
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), new Font("微软雅黑", 10), rectangle, foreColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);     //画行头的行号
        }
        #endregion
        #region 文本框Validating事件
        /// <summary>
        /// Enter closes the box. It then moves to the next entry of the row if one exists, or else
        /// starts editing the row's Number16 cell.
        /// </summary>
        private void tex_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // iy is the vertical offset that DataGridViewTextBox also adds to every stored
                // point, so the next box lines up with the first one.
                int iy = met.PointMove((string)dgv["Number8", row].Value, dgv.Rows[row].Height, t_setup.Lb_hg);
                tex.Visible = false;
                tex.Width = 0;
                // The pattern is unanchored and the ']' is a literal, so any next entry that
                // contains a digit qualifies.
                if (arrCurrent < arrLength - 1 && Regex.IsMatch(arrData[arrCurrent + 1], @"[0-9]]*"))
                {
                    dgv.CurrentCell = dgv[1, row];
                    arrCurrent++;
                    // Here arrDataPoint is indexed by arrCurrent directly, not by a separate
                    // counter of non-empty entries. An empty point string advances arrCurrent
                    // without showing the box.
                    if (arrDataPoint[arrCurrent] != "")
                    {
                        string[] strs = arrDataPoint[arrCurrent].Split(new char[] { ',' });
                        TextFocus(arrData[arrCurrent], int.Parse(strs[0]), int.Parse(strs[1]) + iy);
                    }
                }
                else
                {
                    dgv.CurrentCell = dgv["Number16", row];
                    // The edit mode is switched only around BeginEdit and then restored, so the
                    // grid keeps its configured mode for later user edits.
                    DataGridViewEditMode editMode = dgv.EditMode;
                    dgv.EditMode = DataGridViewEditMode.EditProgrammatically;
                    dgv.BeginEdit(false);
                    dgv.EditMode = editMode;
                }
            }
        }
        /// <summary>
        /// Converts the box text back to stored units and writes it into the current entry. With
        /// Lb_cddwxs 10: "120" becomes "1200", "10~20" becomes "100~200", "1+2" becomes "10+20",
        /// and "5*3" becomes "50*3" (only the left factor is scaled). Any other text is stored
        /// unchanged.
        /// </summary>
        private void tex_Validating(object sender, CancelEventArgs e)
        {
            // Nothing is written when the row has no coordinate list in Number5.
            if (dgv.Rows[row].Cells["Number5"].Value != null && dgv.Rows[row].Cells["Number5"].Value.ToString() != "")
            {
                string str = tex.Text;
                if (str != "" && t_setup.Lb_cddwxs > 1)
                {
                    if (Regex.IsMatch(str, @"^[0-9]+$"))
                    {
                        str = (int.Parse(str) * t_setup.Lb_cddwxs).ToString();
                    }
                    else if (str.Contains("~"))
                    {
                        string[] strs = str.Split(new char[] { '~' });
                        str = (int.Parse(strs[0]) * t_setup.Lb_cddwxs) + "~" + (int.Parse(strs[1]) * t_setup.Lb_cddwxs);
                    }
                    else if (str.Contains("+"))
                    {
                        string[] strs = str.Split(new char[] { '+' });
                        for (int s = 0; s < strs.Length; s++)
                        {
                            strs[s] = (int.Parse(strs[s]) * t_setup.Lb_cddwxs) + "";
                        }
                        str = String.Join("+", strs);
                    }
                    else if (str.Contains("*"))
                    {
                        string[] strs = str.Split(new char[] { '*' });
                        str = (int.Parse(strs[0]) * t_setup.Lb_cddwxs) + "*" + strs[1];
                    }
                }
                // The whole list is joined again with ';' so Number6 keeps its entry order and
                // count.
                arrData[arrCurrent] = str;
                dgv["Number6", row].Value = string.Join(";", arrData);
                // Column index 1 is passed, so a recompute only happens if that column's name is
                // one that dgv_CellEndEdit accepts.
                this.dgv_CellEndEdit(row, 1);
            }
        }
        #endregion
        #region 显示文本框并选中
        /// <summary>
        /// Finds the entry whose stored point lies near (eX, eY) and opens the box on it. A point
        /// "x,y" counts as a hit when eX is within 15 of x (exclusive) and eY lies strictly between
        /// y+iy-1 and y+iy+15. For example, point "100,40" with iy 5 hits at (110, 50) but misses
        /// at (120, 50).
        /// </summary>
        private void DataGridViewTextBox(int eX, int eY)
        {
            try
            {
                arrData = strData.Split(new char[] { ';' });             //将字符串['']内的数据按照";"分开
                // Points are '+'-separated "x,y" pairs. There is one pair for each non-empty
                // entry, not one for each entry.
                arrDataPoint = strDataPoint.Split(new char[] { '+' });   //将字符串[]内的数据按照"+"分开
                arrLength = arrData.Length;
                int iy = this.met.PointMove((string)dgv["Number8", row].Value, dgv.Rows[row].Height, t_setup.Lb_hg);
                // p counts only non-empty entries, which keeps entries and points paired when the
                // Number6 list has empty slots.
                int p = 0;
                for (int i = 0; i < arrLength; i++)
                {
                    if (!string.IsNullOrEmpty(arrData[i]))
                    {
                        string[] arrDataPointD = arrDataPoint[p].Split(new char[] { ',' });
                        int numD1 = int.Parse(arrDataPointD[0]);
                        int numD2 = int.Parse(arrDataPointD[1]) + iy;
                        // A call with (0, 0) snaps to the first non-empty entry's point, so the
                        // hit test below always selects that entry.
                        if (eX == 0 && eY == 0)
                        {
                            eX = numD1;
                            eY = numD2;
                        }
                        if (eX > numD1 - 15 && eX < numD1 + 15 && eY > numD2 - 1 && eY < numD2 + 15)
                        {
                            this.TextFocus(arrData[i], numD1, numD2);
                            arrCurrent = i;
                            break;
                        }
                        else
                        {
                            p++;
                        }
                    }
                }
            }
            catch {}
        }

        /// <summary>
        /// Sizes the box at 14 pixels per character for all-digit text and 9 otherwise, with a
        /// minimum of 27. For example, "1200" gives 56 pixels and "a" gives 27. The box is centred
        /// horizontally on x1 relative to the column-1 origin held in left and top.
        /// </summary>
        void TextFocus(string arrData, int x1, int y1)
        {
            int wPixel = 9;
            if (Regex.IsMatch(arrData, @"^[0-9]*$"))
                wPixel = 14;
            int wid = Math.Max(arrData.Length * wPixel, 27);            //设置文本框排序数据宽度
            tex.Left = left + x1 - wid / 2;
            tex.Top = top + y1 - 2;
            tex.Width = wid;
            // An empty entry leaves the box's previous text in place.
            if (arrData != "")
            {
                if (t_setup.Lb_cddwxs > 1)
                {
                    if (Regex.IsMatch(arrData, @"^[0-9]+$"))
                    {
                        // Adding 0.1 before Math.Round makes a quotient with an exact .5 fraction
                        // round up, because Math.Round on its own rounds halves to the even
                        // number. This undoes the multiplication applied in tex_Validating.
                        tex.Text = "" + Math.Round(int.Parse(arrData) / t_setup.Lb_cddwxs + 0.1);
                    }
                    else if (arrData.Contains("~"))
                    {
                        string[] arrDataD = arrData.Split(new char[] { '~' });
                        tex.Text = Math.Round(int.Parse(arrDataD[0]) / t_setup.Lb_cddwxs + 0.1)
                        + "~" + Math.Round(int.Parse(arrDataD[1]) / t_setup.Lb_cddwxs + 0.1);
                    }
                    else if (arrData.Contains("+"))
                    {
                        string[] arrDataD = arrData.Split(new char[] { '+' });
                        for (int i = 0; i < arrDataD.Length; i++)
                        {
                            arrDataD[i] = "" + Math.Round(int.Parse(arrDataD[i]) / t_setup.Lb_cddwxs + 0.1);
                        }
                        tex.Text = string.Join("+", arrDataD);
                    }
                    else if (arrData.Contains("*"))
                    {
                        string[] arrDataD = arrData.Split(new char[] { '*' });
                        // Only the left factor is divided, which mirrors tex_Validating.
                        tex.Text = Math.Round(int.Parse(arrDataD[0]) / t_setup.Lb_cddwxs + 0.1)
                        + "*" + arrDataD[1];
                    }
                    else tex.Text = arrData;
                }
                else
                {
                    tex.Text = arrData;
                }
            }
            tex.Visible = true;
            tex.Focus();
            tex.SelectAll();
        }

        #region 文本框值变化事件  
        /// <summary>
        /// The box only grows to fit the typed text and never shrinks. For example, with width 27,
        /// typing "12345" needs 45 pixels, so the width becomes 70 (14 × 5).
        /// </summary>
        private void tex_TextChanged(object sender, EventArgs e)
        {
            int cdLength = tex.Text.Length;
            if (tex.Width < 9 * cdLength)
            {
                if (Regex.IsMatch(tex.Text, @"^[0-9]*$"))
                {
                    tex.Width = 14 * cdLength;
                }
                else
                {
                    tex.Width = 9 * cdLength;
                }
            }
        }
        #endregion

        #region 显示文本框
        /// <summary>
        /// Opens the box on the row's first non-empty entry. It records the top-left corner of
        /// column 1, which TextFocus adds to every stored point.
        /// </summary>
        private void TextBoxShow(int row)
        {
            dgv.CurrentCell = dgv["Number2", row];
            this.strData = (string)dgv.Rows[row].Cells["Number6"].Value;
            this.strDataPoint = (string)dgv.Rows[row].Cells["Number5"].Value;
            // Both lists must be present, because DataGridViewTextBox splits them both.
            if (!string.IsNullOrEmpty(this.strData) && !string.IsNullOrEmpty(this.strDataPoint))
            {
                this.left = dgv.GetCellDisplayRectangle(1, row, true).Left;
                this.top = dgv.GetCellDisplayRectangle(1, row, true).Top;
                this.DataGridViewTextBox(0, 0);
            }
        }
        #endregion

        #endregion
        #region 格子中各项数值的运算
        /// <summary>
        /// 格子运算通用方法
        /// </summary>
        /// <param name="data">公式数据</param>
        /// <param name="formula">长度公式</param>
        /// <param name="diameter">规格</param>
        /// <param name="shuoming">说明</param>
        private string LengthCompute(string data, string formula, string diameter, string shuoming)
        {
            // Returns a length string in the configured unit (t_setup.Lb_cddw). It can be a single
            // value, a "low~high" range, or a "、"-joined list. It returns "" and shows a message
            // when evaluation fails. The hash tables in t_setup are indexed with the diameter
            // argument.
            string result = formula;
            string dia = diameter;
            if (result == "钩形1")
            {
                string[] datas = data.Split(new char[] { ';' });
                // With entries "100;50;0;2" this builds (100*π+0)*3 ≈ 942.48. It is combined below
                // with 50×2 = 100 as √(942.48²+100²) ≈ 947.77.
                string resultJ = comp.Eval("(" + datas[0] + "*" + Math.PI + "+" + datas[2] + ")*" + (met.TextToInt(datas[3]) + 1));
                double p = double.Parse(resultJ);
                double lg = double.Parse(datas[1]) * met.TextToInt(datas[3]);
                p = Math.Sqrt(p * p + lg * lg);
                // The result is still an expression string, which the evaluation step below
                // reduces to a number.
                result = p + "+" + dia + "*" + t_setup.Has_bjwg[diameter];
            }
            else if (result == "钩形2")
            {
                string[] datas = data.Split(new char[] { ';' });
                // Same as the case above, but without an added term, and the multiplier comes from
                // entry 2.
                string resultJ = comp.Eval(datas[0] + "*" + Math.PI + "*" + (met.TextToInt(datas[2]) + 1));
                double p = double.Parse(resultJ);
                double lg = double.Parse(datas[1]) * met.TextToInt(datas[2]);
                p = Math.Sqrt(p * p + lg * lg);
                result = p + "+" + dia + "*" + t_setup.Has_bjwg[diameter];
            }
            else
            {
                if (result.Contains("圆周"))
                {
                    // "圆周" becomes "、", and that later sends the formula to the list branch.
                    result = result.Replace("圆周", "、");
                }
                if (result.Contains("*D"))
                {
                    // Has_jsdkj must hold a string for this diameter; half of its parsed value is
                    // the multiplier inserted after dia.
                    float radius = float.Parse((string)t_setup.Has_jsdkj[diameter]) / 2;
                    result = result.Replace("*D", "*" + dia + "*" + radius);
                }
                // Only the first matching side-length keyword is replaced, because these checks
                // form an else-if chain.
                if (result.Contains("方料边长"))
                {
                    result = result.Replace("方料边长", dia + "*" + t_setup.Has_gkcd[diameter]);
                }
                else if (result.Contains("百料边长"))
                {
                    result = result.Replace("百料边长", dia + "*" + t_setup.Has_lgwg[diameter]);
                }
                else if (result.Contains("圆料边长"))
                {
                    result = result.Replace("圆料边长", dia + "*" + t_setup.Has_bjwg[diameter]);
                }
                string[] datas = data.Split(new char[] { ';' });
                // String.Replace swaps every occurrence of the letter found. For example, "A+A+B"
                // with entries "100;50" becomes "100+100+50".
                for (int n = 0; n < datas.Length; n++)
                {
                    // Only entries that start with a digit are substituted; each one
                    // replaces the first capital letter still left in the formula, so the entry
                    // order must match the order of letters in the formula.
                    if (Regex.IsMatch(datas[n], @"^[0-9]\d*[,\w]*"))
                    {
                        for (int k = 0; k < result.Length; k++)
                        {
                            string Lx = result.Substring(k, 1);
                            if (Regex.IsMatch(Lx, @"[A-Z]"))
                            {
                                result = result.Replace(Lx, datas[n]);
                                break;
                            }
                        }
                    }
                }
            }

            try
            {
                if (result.Contains("、"))
                {
                    // The list is split on commas, each piece is evaluated on its own, and the
                    // results are joined again with "、".
                    string[] strs = result.Split(new char[] { ',' });
                    double[] nums = new double[strs.Length];
                    string[] GzcdNums = new string[strs.Length];
                    for (int j = 0; j < strs.Length; j++)
                    {
                        nums[j] = double.Parse(this.comp.Eval(strs[j])) / t_setup.Lb_cddwxs;
                        if (t_setup.Lb_cddw != "米")
                        {
                            // Non-metre units are rounded by met.ceiling to Lb_xlcdqz and shown as
                            // whole numbers. Metres are divided by 1000 and shown with three
                            // decimals.
                            GzcdNums[j] = met.ceiling(nums[j], t_setup.Lb_xlcdqz).ToString("0");
                        }
                        else
                        {
                            GzcdNums[j] = (met.ceiling(nums[j], t_setup.Lb_xlcdqz) / 1000f).ToString("0.000");
                        }
                    }
                    result = String.Join("、", GzcdNums);
                }
                else
                {
                    result = this.comp.Eval(result);
                    // A '~' after the first character marks a range, and each end is converted
                    // separately. The metre branch divides by 1000 but not by Lb_cddwxs.
                    if (result.IndexOf('~') > 0)
                    {
                        string[] gs = result.Split(new char[] { '~' });
                        if (t_setup.Lb_cddw != "米")
                        {
                            gs[0] = Math.Round((double.Parse(gs[0]) / t_setup.Lb_cddwxs) + 0.01).ToString("0");
                            gs[1] = Math.Round((double.Parse(gs[1]) / t_setup.Lb_cddwxs) + 0.01).ToString("0");
                        }
                        else
                        {
                            gs[0] = Math.Round((double.Parse(gs[0]) / 1000) + 0.001, 2).ToString("0.000");
                            gs[1] = Math.Round((double.Parse(gs[1]) / 1000) + 0.001, 2).ToString("0.000");
                        }
                        result = gs[0] + "~" + gs[1];
                    }
                    else
                    {
                        double num = double.Parse(this.comp.Eval(result)) / t_setup.Lb_cddwxs;
                        // This is a substring test on the fixed list, so any fragment of it, such
                        // as "螺旋" alone, also matches. If Lb_cddw is none of the three units
                        // below, result keeps the evaluated string.
                        if (shuoming != null && shuoming != "" && "钩形,直圆弧,螺旋1,螺旋2,螺旋3,螺旋4,线圈,Ⅱ型" .Contains(shuoming))
                        {
                            if (t_setup.Lb_cddw == "毫米")
                            {
                                result = met.ceiling(num, 10).ToString("0");
                            }
                            else if (t_setup.Lb_cddw == "厘米")
                            {
                                result = Math.Round(num + 0.01).ToString("0");
                            }
                            else if (t_setup.Lb_cddw == "米")
                            {
                                result = Math.Round(num / 1000 + 0.001, 2).ToString("0.000");
                            }
                        }
                        else
                        {
                            if (t_setup.Lb_cddw != "米")
                            {
                                result = met.ceiling(num, t_setup.Lb_xlcdqz).ToString("0");
                            }
                            else
                            {
                                result = (met.ceiling(num, t_setup.Lb_xlcdqz) / 1000f).ToString("0.000");
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                // The message shows the expression that failed. The empty return is what callers
                // check before they compute a weight.
                MessageBox.Show(result + " 蜘蛛网都不是网是...");
                result = "";
            }
            return result;
        }
        #region 长度运算
        /// <summary>
        /// Recomputes length and weight for every row except the last. It skips rows without
        /// Number6 or Number10 entries. Unlike Length_WeightCompute, it neither normalizes Number10
        /// nor rebuilds the count from Number12; it reads the stored Number13 through
        /// met.IsNumeric.
        /// </summary>
        public void LengthCompute()
        {
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                // These cells are cast to string, so each one must hold a string or null.
                string strData = (string)dgv["Number6", i].Value;
                if (!string.IsNullOrEmpty(strData))
                {
                    string diameter = (string)dgv["Number16", i].Value;
                    string cdgs = (string)dgv["Number7", i].Value;
                    string cd = (string)dgv["Number10", i].Value;
                    if (cd == null || cd == "") continue;
                    string length = this.LengthCompute(strData, cdgs, cd.Substring(1), diameter);
                    dgv["Number11", i].Value = length;
                    string count = (string)dgv["Number13", i].Value;
                    if (count != null)
                        dgv["Number14", i].Value = WeightCompute(cd.Substring(1), length, met.IsNumeric(count));
                }
            }
        }
        #endregion
        #region 当要更新长度的时候（改变公式，改变相关组织，件数重新计算）
        /// <summary>
        /// 重新计算指定行的长度、件数和重量
        /// </summary>
        /// <param name="row">行号</param>
        public void Length_WeightCompute(int row)
        {
            // Does the same work as dgv_CellEndEdit but without the column filter, the
            // empty-formula message or the try/catch, so a bad count in Number12 throws to the
            // caller.
            string strData = (string)dgv["Number6", row].Value;
            if (!string.IsNullOrEmpty(strData))
            {
                string diameter = (string)dgv["Number16", row].Value;
                string cdgs = (string)dgv["Number7", row].Value;
                string cd = (string)dgv["Number10", row].Value;
                if (cd == null || cd == "") return;
                // Number10 is rewritten by gjjbzh, but the Substring(1) below uses cd as it was
                // read before that call.
                this.dgv["Number10", row].Value = met.gjjbzh(cd);
                dgv["Number11", row].Value = LengthCompute(strData, cdgs, cd.Substring(1), diameter);
                if (dgv["Number12", row].Value != null && dgv["Number12", row].Value.ToString() != "")
                {
                    string quantityFormula = dgv["Number12", row].Value.ToString();
                    int count = 0;
                    if (quantityFormula.Contains("*"))
                    {
                        string[] strs = quantityFormula.Split(new char[] { '*' });
                        count = int.Parse(strs[0]) * int.Parse(strs[1]);
                    }
                    else
                    {
                        count = int.Parse(quantityFormula);
                    }
                    dgv["Number13", row].Value = count.ToString();
                    // Unlike dgv_CellEndEdit, the weight is computed even when the length came
                    // back as "".
                    dgv["Number14", row].Value = WeightCompute(cd.Substring(1),  dgv["Number11", row].Value.ToString(), count);
                }
            }
        }
        #endregion
        #endregion
    }
}
