/*
 * Splits a tokenised rebar description into table segments and runs the detail grid's right-click
 * commands. Fenduan expects the all-digit tokens to lead the token array, followed by symbol
 * tokens. It returns seven-slot string arrays: a left-end segment, merged middle segments and,
 * when there is more than one middle number, a right-end segment. ShowContextMenuStrip fills the
 * menu with command texts that LiaoBiaoBianJi matches exactly. Between copy and paste,
 * LiaoBiaoBianJi keeps its state in copyDgvData, copyArray and copyTable, and it recomputes
 * changed rows through Length_WeightCompute. RowHeightChanged and Number_Weight keep the Number8,
 * Number9 and Number14 cells in step with row height, diameter and count.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using System.Collections;
using Publics;

namespace DataTables
{
    public partial class DetailTable
    {
        //进行分段
        /*
            * 0:不分段 ；1:*x*；2：*x；3：x*；4:-;5:x*x;6:x*x*;
            */
        private ArrayList Fenduan(string[] wenzi, string zhijing, string genshu, int left_type, int right_type)
        {
            // Result list; each element is a string[7] segment laid out as described at a below.
            ArrayList arr = new ArrayList();

            // temp_arr keeps, in order, every token made only of digits, e.g. {"100","200","星"}
            // gives {"100","200"}.
            List<string> temp_arr = new List<string>();
            for (int k = 0; k < wenzi.Length; k++)
            {
                Regex rx = new Regex(@"^\d+$");
                if (rx.IsMatch(wenzi[k]))
                    temp_arr.Add(wenzi[k]);
            }

            // type[code] is the number of extra numbers an end shape takes besides the one it
            // shares with the middle; codes must be 0 to 12 or the lookup throws. Example: 6
            // numbers, left_type 5 (2) and right_type 1 (1) give mount = 6 - 2 - 1 = 3.
            int[] type = { 0, 1, 1, 1, 1, 2, 2, 2, 2, 3, 4, 2, 2 };
            int mount = temp_arr.Count - type[left_type] - type[right_type];
            string[] texts = new string[mount];

            for (int k = 0; k < mount; k++)
            {

                // texts holds the numbers from index type[left_type] onward; in the example that
                // is temp_arr[2..4], later joined into slot 5.
                texts[k] = temp_arr[k + type[left_type]];

            }
            List<string> temp_fh_arr = new List<string>();
            // When the left end has a shape, an empty slot goes first, so the symbol list is
            // shifted one place right.
            if (left_type >0)
                temp_fh_arr.Add("");//这是克服有一边没有*的bug

            int q = temp_arr.Count;
            // Symbol tokens are read from index temp_arr.Count on, so the digit tokens must come
            // first in wenzi; "星" becomes "*", "直" becomes "x", and other tokens are kept as they
            // are.
            for (int k = q; k < wenzi.Length;k++ )
            {
                if (wenzi[k] == "星")
                    temp_fh_arr.Add("*");
                else if (wenzi[k] == "直")
                    temp_fh_arr.Add("x");
                else
                    temp_fh_arr.Add(wenzi[k]);
            }

            // Padding to mount, plus the empty slots added below, leaves at least mount + 1
            // entries, which the indexed symbol reads further down rely on.
            while (temp_fh_arr.Count < mount)
            {
                temp_fh_arr.Add("");
            }
            if (right_type > 0)
                temp_fh_arr.Add("");//这是克服有一边没有*的bug
            if(temp_fh_arr.Count < mount+1)
                temp_fh_arr.Add("");//这是克服有一边没有*的bug



            // a[1] holds the end-shape code as two digits, e.g. left_type 3 gives "03" and 12
            // gives "12".
            string[] a = new string[7];
            //a[0]图形，a[1]直径，a[2]钢筋种类，a[3]钢筋所在列数（直径列），a[4]钢筋根数（根数列），a[5]文字，a[6]间距
            if (left_type < 10)
                a[1] = "0" + left_type + "";
            else
                a[1] = left_type + "";

            string s = "";
            // The left segment's text joins the first type[left_type] + 1 numbers; with left_type
            // 5 that is temp_arr[0..2], so its last number is also the first entry of texts.
            for (int k = 0; k < type[left_type] + 1; k++)
            {
                s = s + temp_arr[k] + " ";

            }
            //如果前后有*号，那么将最前面的文字加进去
            if (left_type == 0 && (temp_fh_arr[1] == "*" || temp_fh_arr[1] == "x"))
                s = s + temp_fh_arr[0] + " ";

            //如果前面有*，那么加上*，不加空格，由直径判断必须有空格
            if (temp_fh_arr[1] == "*" || temp_fh_arr[1] == "x")
                s = s + "*";

            // The last character of s (the space after the last piece) is dropped. This needs s to be non-empty, because
            // Substring with length -1 throws.
            a[2] = s.Substring(0, s.Length - 1);
            a[3] = zhijing;
            a[4] = genshu;
            ////源程序部分
            if (left_type == 0 && temp_fh_arr[0] != "" && temp_fh_arr[0] != "n" && temp_fh_arr[0] != "N")
            {
                //检查是不是*号、x号、其他
                string temp_s = "";
                // Every branch leaves temp_s equal to temp_fh_arr[0], which becomes the spacing
                // slot a[6]; "", "n" and "N" leave it unset.
                if (temp_fh_arr[0] == "*")
                    temp_s = "*";
                else if (temp_fh_arr[0] == "x")
                    temp_s = "x";
                else
                    temp_s = temp_fh_arr[0] + "";

                a[6] = temp_s;
            }

            arr.Add(a);

            // fh_i walks the symbol list in step with k, starting at 1 because slot 0 belongs to
            // the left end.
            int fh_i = 1;
            // Middle pieces run from the number after the left end's numbers to just before the
            // right end's first number; in the example k runs from 3 to 3, and the right end takes
            // indices 4 and 5.
            for (int k = type[left_type] + 1; k < temp_arr.Count - type[right_type] - 1; k++)
            {

                a = new string[7];

                // Every middle piece gets the same code "49", so the merge test below comes down
                // to comparing texts.
                a[1] = "49";//HPB235
                string ss = "";
                // A token of the form n%m gives text n and a count of genshu * m; "200%3" with
                // genshu 4 gives text "200" and count 12.
                Regex rxGS = new Regex(@"(\d+)\%(\d+)");
                Match mGS = rxGS.Match(temp_arr[k]);
                string gsStr = "";
                if (mGS.Success)
                {
                    gsStr = mGS.Groups[2].Value;
                    ss = mGS.Groups[1].Value + " ";
                }
                else
                    ss = temp_arr[k] + " ";

                // A * or x symbol before the piece is appended with a space, and "." or "，" add an
                // extra space; after that, an x symbol after the piece adds only a space and a *
                // adds "* ".
                if (temp_fh_arr[fh_i] == "*" || temp_fh_arr[fh_i] == "x")
                    ss = ss + temp_fh_arr[fh_i] + " ";
                //这是判断是*x还是x*
                else if (temp_fh_arr[fh_i] == "." || temp_fh_arr[fh_i] == "，")
                    ss += " ";
                if (temp_fh_arr[fh_i + 1] == "*" || temp_fh_arr[fh_i + 1] == "x")
                {
                    if (temp_fh_arr[fh_i + 1] == "x")
                        ss += " ";
                    else
                        ss = ss + temp_fh_arr[fh_i + 1] + " ";

                }


                // Dropping the last character removes the trailing space that every branch above
                // leaves.
                a[2] = ss.Substring(0, ss.Length - 1);
                a[3] = zhijing;
                if (gsStr != "")
                    a[4] = (int.Parse(genshu) * int.Parse(gsStr)).ToString();
                else
                    a[4] = genshu;
                // The candidate is compared with the last segment added, which may be the left end
                // or an earlier middle piece.
                string[] tempStr = (string[])arr[arr.Count - 1];

                string oldfh = tempStr[1];
                string oldss = tempStr[2];
                string oldgs = tempStr[4];
                if (temp_fh_arr[fh_i] != "" && temp_fh_arr[fh_i] != "n" && temp_fh_arr[fh_i] != "N")
                {
                    //检查是不是*号、x号、其他
                    string temp_s = "";
                    if (temp_fh_arr[fh_i] == "*")
                        temp_s = "*";
                    else if (temp_fh_arr[fh_i] == "x")
                        temp_s = "x";
                    else
                        temp_s = temp_fh_arr[fh_i] + "";

                    a[6] = temp_s;
                }




                //下面是前图形和文字相同的
                if (oldfh == a[1] && oldss == a[2])
                {
                    //判断是最后一个
                    if (k == temp_arr.Count - type[right_type] - 2)
                    {
                        ((string[])arr[arr.Count - 1])[4] = genshu + "/" + ((int.Parse(oldgs) + int.Parse(a[4])) / int.Parse(genshu));
                    }
                    else
                        ((string[])arr[arr.Count - 1])[4] = (int.Parse(oldgs) + int.Parse(a[4])).ToString();

                }
                else
                {
                    // Matching text was merged above: counts are summed, and on the last middle
                    // piece they are written as genshu/multiple (genshu 4, old 4, new 4 gives
                    // "4/2"). Otherwise a count that is not exactly one genshu becomes
                    // genshu/multiple using integer division (4 and 12 give "4/3"). genshu must
                    // parse as a non-zero integer, or the parse or the division throws.
                    if (int.Parse(a[4]) / int.Parse(genshu) != 1)
                    {
                        a[4] = genshu + "/" + (int.Parse(a[4]) / int.Parse(genshu));
                    }
                    arr.Add(a);
                }
                fh_i++;
            }

            //最后一个

            //8.15  添加下面一行if，克服最后一个有问题的bug
            if (texts.Length > 1)
            {
                // The right end is added only when texts has more than one number; its code is
                // written as two digits, like the left end's.
                a = new string[7];
                if (right_type < 10)
                    a[1] = "0" + right_type;
                else
                    a[1] = "" + right_type;

                s = "";
                // The right end's text joins the last type[right_type] + 1 numbers, so its first
                // number is shared with the last entry of texts.
                for (int k = temp_arr.Count - type[right_type] - 1; k < temp_arr.Count; k++)
                {
                    s = s + temp_arr[k] + " ";

                }

                //如果前面有*，那么加上*，不加空格，由直径判断必须有空格
                if (temp_fh_arr[temp_fh_arr.Count - 2] == "*" || temp_fh_arr[temp_fh_arr.Count-2] == "x")
                    s = s + temp_fh_arr[temp_fh_arr.Count - 2] + " ";


                //如果前后有*号，那么将最后面的文字加进去
                if (right_type == 0 && (temp_fh_arr[temp_fh_arr.Count - 1] == "*" || temp_fh_arr[temp_fh_arr.Count - 1] == "x"))
                    s = s + temp_fh_arr[temp_fh_arr.Count - 1] + " ";


                // Drops the trailing space before the diameter and count are filled in.
                a[2] = s.Substring(0, s.Length - 1);
                a[3] = zhijing;
                a[4] = genshu;
                
                //源程序部分
                if (temp_fh_arr[temp_fh_arr.Count - 2] != "" && temp_fh_arr[temp_fh_arr.Count - 2] != "n" && temp_fh_arr[temp_fh_arr.Count - 2] != "N")
                {
                    //检查是不是*号、x号、其他
                    string temp_s = "";
                    // The right end's spacing comes from the second-to-last symbol, using the same
                    // "", "n" and "N" exclusion as the other segments.
                    if (temp_fh_arr[temp_fh_arr.Count - 2] == "*")
                        temp_s = "*";
                    else if (temp_fh_arr[temp_fh_arr.Count - 2] == "x")
                        temp_s = "x";
                    else
                        temp_s = temp_fh_arr[temp_fh_arr.Count - 2] + "";

                    a[6] = temp_s;
                }
                arr.Add(a);
            }
            //修改文字类型
            if (arr.Count > 1)
                ((string[])arr[1])[5] = String.Join("+", texts);
            // If there is an element after the left end, its slot 5 gets the middle numbers joined
            // with "+", e.g. {"200","300"} gives "200+300".
            return arr;
        }

        /// <summary>
        /// Runs the menu command whose text is ItemText; curCol == -1 means the row header was
        /// clicked, and any other value means a cell was.
        /// </summary>
        public void LiaoBiaoBianJi(string ItemText, int curRow,int curCol,CheckBox checkBox1)
        {
            //复制集中隐变
            if (ItemText == "复制")
            {
                //判断是否是选中的行列（3+1）
                if (curCol == -1)
                    copyDgvData = edit.dgvCopySelectedRows(dgv);
                else if (dgv.SelectedCells.Count == 1 & curCol != 1)//如果只选中一个
                {
                    // A single non-empty cell outside column 1 is copied as the pair (column
                    // index, text); a later cell paste writes it only into selected cells of that
                    // same column.
                    if (dgv.SelectedCells[0].Value != null)
                    {
                        copyArray[0] = curCol + "";
                        copyArray[1] = dgv.SelectedCells[0].Value.ToString();
                    }
                }
                else
                {
                    // Any other selection is copied as a table, and the empty copyArray[0] tells
                    // the cell paste to use copyTable instead.
                    copyTable = edit.CopyCell(dgv, 0);
                    copyArray[0] = "";
                }
            }
            else
            {
                //单元格的求和
                if (curCol > -1)
                {
                    // The two sum commands apply to cells only and return early, so no row or cell
                    // command runs after them.
                    if (ItemText == "求和")
                    {
                        edit.SumCell(dgv);
                        return;
                    }
                    else if (ItemText == "长度求和")
                    {
                        edit.SumColumn(dgv);
                        return;
                    }
                }

                //行放鼠标右键
                if (curCol == -1)
                {
                    if (ItemText == "剪切")
                    {
                        // A row cut copies the selected rows into copyDgvData first and then
                        // deletes them.
                        copyDgvData = edit.dgvCopySelectedRows(dgv);
                        edit.dgvDeleteSelectedRows(dgv);
                    }
                    else if (ItemText == "粘贴")
                    {
                        // Pasting needs copied rows; with none the command does nothing.
                        if (copyDgvData.Count == 0)
                            return;
                        dgv = edit.dgvPaste(dgv, copyDgvData, t_setup.Lb_hg);
                        // The row count passed on is copyDgvData.Count divided by the column
                        // count, e.g. 60 / 20 = 3 rows starting at curRow.
                        GenShuGuiGeShiFouBaoLiu(curRow, copyDgvData.Count / dgv.ColumnCount);
                        // Clearing makes each copy paste only once; ShowContextMenuStrip then
                        // leaves 粘贴 and 插入拷贝 out of the row menu.
                        copyDgvData.Clear();
                    }
                    else if (ItemText == "插入行")
                    {
                        edit.dgvInsertSelectedRows(dgv, t_setup.Lb_hg);
                    }
                    else if (ItemText == "插入拷贝")
                    {
                        if (copyDgvData.Count == 0)
                            return;
                        dgv = edit.dgvInsertCopy(dgv, copyDgvData, t_setup.Lb_hg);
                        GenShuGuiGeShiFouBaoLiu(curRow, copyDgvData.Count / dgv.ColumnCount);
                        copyDgvData.Clear();
                    }
                    else if (ItemText == "隐藏行")
                    {
                        edit.dgvHideSelectedRows(dgv);
                        // After hiding rows, checkBox1 is placed at a fixed spot, ticked and
                        // shown.
                        checkBox1.Location = new Point(16, 50);
                        checkBox1.Checked = true;
                        checkBox1.Show();
                    }
                    else if (ItemText == "修改行高")
                    {
                        // An empty answer cancels; other input is clamped to 30..90, so 120
                        // becomes 90 and 10 becomes 30.
                        String s = InputBox1.ShowInputBox("修改行高", "需要将格子的高度变成？（30-90）", "60");
                        if (s == "") return;
                        int a = met.TextToInt(s);
                        if (a > 90) a = 90;
                        if (a < 30) a = 30;
                        edit.SetRowHeight(dgv, a);
                    }
                    else if(ItemText=="删行")
                    {
                        edit.dgvDeleteSelectedRows(dgv);
                    }
                }
                else //单元格
                {
                    //剪切单元格
                    if (ItemText == "剪切")
                    {
                        copyTable = edit.CopyCell(dgv, 1);
                    }
                    else if (ItemText == "粘贴")
                    {
                        //单元格
                        if (copyArray[0] != "")
                        {
                            // A single-value paste writes only into selected cells of the copied
                            // column and recomputes each row it changes.
                            int a = int.Parse(copyArray[0]);
                            for (int k = 0; k < dgv.SelectedCells.Count; k++)
                            {
                                // The grid's last row is skipped here, as the other row loops in
                                // this file also stop before it.
                                if (dgv.SelectedCells[k].RowIndex == dgv.RowCount - 1)
                                    continue;
                                if (dgv.SelectedCells[k].ColumnIndex == a)
                                {
                                    dgv.SelectedCells[k].Value = copyArray[1];
                                    Length_WeightCompute(dgv.SelectedCells[k].RowIndex);
                                }
                            }
                        }
                        else if (copyTable.Rows.Count > 1)
                        {
                            edit.PasteCell(dgv, copyTable);
                            // Table row k maps to grid row curRow + k - 1, so a 3-row copyTable
                            // recomputes curRow and curRow + 1; rows at or past the last grid row
                            // are skipped.
                            for (int k = 1; k < copyTable.Rows.Count; k++)
                            {
                                //物理级钢筋可能少一行
                                if (curRow + k - 1 >= dgv.RowCount - 1)
                                    continue;
                                Length_WeightCompute(curRow + k - 1);
                            }
                            if (curCol == 1)
                            {
                                dgv[curCol, curRow].Selected = false;
                                dgv[curCol, curRow].Selected = true;
                            }
                        }


                    }
                    else if (ItemText == "插入行")
                    {
                        edit.dgvInsertSelectedRows(dgv, t_setup.Lb_hg);
                    }
                    else if (ItemText == "扣除一端")
                    {
                        edit.dgvDeleteSelectedCell(dgv);
                    }
                    else if (ItemText == "扣除两端")
                    {
                        edit.dgvDeleteSelectedColumn(dgv);
                    }
                    else if (dgv.Columns[curCol].Name == "Number12" && ItemText == "替换")
                    {
                        // Keeps the text before the first '*' and appends "*" plus the answer, so
                        // "200*3" with "5" gives "200*5"; the answer "x" leaves only "200". Only
                        // non-empty cells in the clicked column change.
                        string s = InputBox1.ShowInputBox("替换", "需要将选中格子替换为？", "x");
                        if (string.IsNullOrEmpty(s)) return;
                        for (int k = 0; k < dgv.SelectedCells.Count; k++)
                        {
                            if (dgv.SelectedCells[k].Value == null)
                                continue;
                            if (dgv.SelectedCells[k].ColumnIndex != curCol)
                                continue;
                            string[] tmpArr = dgv.SelectedCells[k].Value.ToString().Split('*');
                            if (s == "x")
                                dgv.SelectedCells[k].Value = tmpArr[0];
                            else
                                dgv.SelectedCells[k].Value = tmpArr[0] + "*" + s;
                            Length_WeightCompute(dgv.SelectedCells[k].RowIndex);
                        }
                    }
                    else if (dgv.Columns[curCol].Name == "Number10" && ItemText == "显示大类"
                        && dgv["Number10", curRow].Value != null && dgv["Number10", curRow].Value.ToString() != "")
                    {
                        // Rows stay visible only where Number10, Number3 and Number16 all equal
                        // the clicked row's values; every other row except the last is hidden.
                        string temp1 = dgv["Number10", curRow].Value.ToString();
                        string temp2 = dgv["Number3", curRow].Value.ToString();
                        string temp3 = dgv["Number16", curRow].Value.ToString();
                        for(int k=0;k<=dgv.RowCount-2;k++)
                        {
                            
                            if (dgv["Number10", k].Value != null && dgv["Number10", k].Value.ToString() == temp1 &&
                               dgv["Number3", k].Value.ToString() == temp2 && dgv["Number16", k].Value.ToString() == temp3)
                                dgv.Rows[k].Visible = true;
                            else
                                dgv.Rows[k].Visible = false;
                        }
                        // checkBox1 goes to the right edge of the clicked row's column-1 cell, 18
                        // pixels in from that edge; range and dLeft keep the values used.
                        range = dgv.GetCellDisplayRectangle(1, curRow, false);
                        dLeft = range.Left + dgv.Left;
                        checkBox1.Location = new Point(dLeft + range.Width - 18, 50);
                        checkBox1.Checked = true;
                        checkBox1.Show();
                    }

                }
            }
        }
        //根数规格是否保留
        private void GenShuGuiGeShiFouBaoLiu(int curRow, int rowCount)
        {
            // After a paste, Number10 is cleared unless Fzblgg is set, and Number12 and Number13
            // are cleared unless Fzblgs is set; with both set nothing changes.
            if (t_setup.Fzblgg && t_setup.Fzblgs)
                return;
            for (int i = curRow; i < curRow + rowCount; i++)
            {
                if (!t_setup.Fzblgg)
                    dgv["Number10", i].Value = "";
                if (!t_setup.Fzblgs)
                {
                    dgv["Number12", i].Value = "";
                    dgv["Number13", i].Value = "";
                }
            }
        }
    

        //构建菜单栏并显示菜单栏
        public void ShowContextMenuStrip(ContextMenuStrip contextMenuStrip1, DataGridViewCellMouseEventArgs e, int curRow, int curCol)
        {
                // Menu texts must match the strings that LiaoBiaoBianJi compares ItemText against.
                String[] strArr=null;
                if (curCol == -1)
                {
                    if (copyDgvData.Count == 0)
                        strArr = new string[] { "复制", "剪切", "插入行", "隐藏行", "修改行高", "删行" };
                    else
                        strArr = new string[] { "复制", "剪切", "粘贴", "插入行", "插入拷贝", "隐藏行", "修改行高", "删行" };
                }
                else if (curRow < dgv.RowCount)
                {
                    strArr = new string[] { "复制", "剪切", "粘贴", "插入行", "扣除一端", "扣除两端",
                                 "求和","长度求和","删行","替换","查找替换","显示大类"};
                }

                // The menu is rebuilt from empty on each call, so the paste items follow the
                // current state of copyDgvData.
                contextMenuStrip1.Items.Clear();

                foreach (String strItem in strArr)
                {
                    ToolStripMenuItem tempItem = new ToolStripMenuItem();
                    tempItem.Text = strItem;
                    contextMenuStrip1.Items.Add(tempItem);
                }
            
        }

        //修改行高
        public void RowHeightChanged(DataGridView dgv, DataGridViewRowEventArgs e)
        {
            // Number8 stores "height;unit"; the unit after ';' is kept (毫米 if there is none) and
            // the height is replaced, so "60;厘米" with a new height of 45 becomes "45;厘米".
            string rowHeightText = (string)dgv["Number8", e.Row.Index].Value;
            String strDanWei = "毫米";
            if (rowHeightText != null&&rowHeightText!="")
            {
                string[] helpArr = rowHeightText.Split(';');
                if (helpArr.Length > 1)
                    strDanWei = helpArr[1];
            }
            dgv["Number8", e.Row.Index].Value = e.Row.Height + ";" + strDanWei;
        }
        //根数和直径互动
        public void Number_Weight(DataGridView dgv)
        {
            // Covers every row but the last one; a row is computed only when Number10 has more
            // than one character and both diameter and count are filled in.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                string cyvatixGou = (string)dgv["Number10", i].Value;
                if (cyvatixGou != null)
                {
                    // cyvatixGou needs more than one character, because its first character is dropped
                    // before it is passed to WeightCompute.
                    if (cyvatixGou.Length > 1)
                    {
                        // A null diameter or count skips the row without a message; only an empty,
                        // non-null value triggers the warnings below.
                        if (dgv["Number11", i].Value != null)
                        {
                            String g_zj = "" + dgv["Number11", i].Value;
                            if (g_zj.Length > 0)
                            {
                                if (dgv["Number13", i].Value != null)
                                {
                                    //这是根数为空的情况
                                    string g_gs = "" + dgv["Number13", i].Value;
                                    if (g_gs.Length > 0)
                                    {
                                        // Number9 gets the 1-based row number, and Number14 gets
                                        // the result of WeightCompute using the Number10 text
                                        // after its first character.
                                        dgv["Number9", i].Value = i + 1;
                                        dgv["Number14", i].Value = WeightCompute(cyvatixGou.Substring(1), g_zj, met.IsNumeric(g_gs));
                                    }
                                    else
                                    {
                                        MessageBox.Show("第" + (i + 1) + "行钢筋根数没有填，无法计算长度", "注意", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    }
                                }
                            }
                            else
                            {
                                MessageBox.Show("第" + (i + 1) + "行钢筋直径没有填，无法计算长度", "注意", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                        }
                    }
                }
            }
        }
    }
    }
