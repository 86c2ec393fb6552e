/*
 * Copies, pastes, clears, sums, inserts, hides and deletes cells and rows of a WinForms
 * DataGridView, and maps editing keys onto these actions. There are three copy formats, and each
 * is read by its own paste method. dgvCopySelectedCell yields (RowIndex, ColumnIndex, value) rows
 * for dgvPasteCell. CopyCell yields a flag row plus whole rows of sixteen named columns for
 * PasteCell. dgvCopySelectedRows yields a flat row-major ArrayList ending in the column count,
 * which dgvPaste and dgvInsertCopy read. Many loops skip the grid's last row (index RowCount - 1),
 * and several paths set a row's height from the first ';'-separated field of its Remark3 cell, the
 * field SetRowHeight writes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Windows.Forms;

namespace Publics
{
    /// <summary>
    /// Holds no state: each call works only on the grid and data passed in, and creates its own
    /// Methods helper where it needs one.
    /// </summary>
    public class DataGridViewEdit
    {
        /// <summary>
        /// Records each selected cell as a row (RowIndex, ColumnIndex, value), in SelectedCells
        /// order, skipping cells in the last grid row. With del == 1 each recorded cell is cleared
        /// to "" right after it is read. With no selection the returned table has no columns at
        /// all. On an exception the message is shown and the rows gathered so far are returned.
        /// </summary>
        public DataTable dgvCopySelectedCell(DataGridView dgv, int del = 0)
        {
            DataTable dt0 = new DataTable();
            try
            {
                if (dgv.SelectedCells.Count > 0)
                {
                    dt0.Columns.Add("RowIndex", typeof(int));
                    dt0.Columns.Add("ColumnIndex", typeof(int));
                    dt0.Columns.Add("value", typeof(string));
                    int cellCount = dgv.SelectedCells.Count;
                    for (int i = 0; i < cellCount; i++)
                    {
                        if (dgv.SelectedCells[i].RowIndex == dgv.RowCount - 1) continue;
                        DataRow dr = dt0.NewRow();
                        dr["RowIndex"] = dgv.SelectedCells[i].RowIndex;
                        dr["ColumnIndex"] = dgv.SelectedCells[i].ColumnIndex;
                        dr["value"] = dgv.SelectedCells[i].Value;
                        dt0.Rows.Add(dr);
                        if (del == 1) dgv.SelectedCells[i].Value = "";
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
            return dt0;
        }


        /// <summary>
        /// Copies whole grid rows, limited to sixteen named columns, for PasteCell. Row 0 of the
        /// result is a flag row: "1" marks a column not to paste and "0" a column that held a
        /// selected cell. Rows 1 and on are the grid rows from the top to the bottom of the
        /// selection, all sixteen columns each. With no selection an empty table without columns is
        /// returned.
        /// </summary>
        public DataTable CopyCell(DataGridView dgv, int del = 0)
        {
            DataTable dtCpyCell = new DataTable();
            int cellCount = dgv.SelectedCells.Count;
            if (cellCount == 0) return dtCpyCell;

            // The grid must have a column with each of these names, because every copied row reads
            // them by name; this order is also the column order PasteCell writes back by index.
            string[] columns = { "ParameterHeight", "ParameterDifference", "ParameterMate", "ParameterSecondCut",
            "IsCalculate", "Remark1", "Remark2", "Remark3", "ParameterType",
            "ParameterColor", "ParameterA", "ParameterGeneralPlateWidth", "ParameterWidth",
            "ParameterB", "ParameterC", "ParameterD" };
            foreach (var col in columns)
            {
                dtCpyCell.Columns.Add(col, typeof(string));
            }

            /// 获取选中区域的坐标范围
            int right = dgv.SelectedCells[cellCount - 1].ColumnIndex;   //列
            int bottom = dgv.SelectedCells[cellCount - 1].RowIndex;     //行
            int left = dgv.SelectedCells[0].ColumnIndex;
            int top = dgv.SelectedCells[0].RowIndex;

            // The first and last SelectedCells entries need not be the top and bottom of the
            // selection, so Min and Max are taken. For example, first at row 7 and last at row 3
            // give minRow 3 and maxRow 7.
            int minRow = Math.Min(bottom, top);
            int maxRow = Math.Max(bottom, top);
            int minCol = Math.Min(right, left);
            int maxCol = Math.Max(right, left);

            // 先赋值一行数据
            DataRow dr0 = dtCpyCell.NewRow();
            for (int j = 0; j < columns.Length; j++)
            {
                dr0[columns[j]] = "1";
            }
            dtCpyCell.Rows.Add(dr0);

            /// 赋值复制的单元格
            HashSet<string> colNames = new HashSet<string>();
            // Collects the distinct column names of the selected cells, so a column selected in
            // many rows is flagged once.
            for (int i = 0; i < cellCount; i++)
            {
                int col = dgv.SelectedCells[i].ColumnIndex;
                colNames.Add(dgv.Columns[col].Name);
            }
            foreach (var item in colNames)
            {
                for (int j = 0; j < columns.Length; j++)
                {
                    // Selecting ParameterDifference also flags the six columns from ParameterMate
                    // to Remark3, so they are pasted along with it. For example, a selection in
                    // ParameterDifference and ParameterWidth leaves "0" in those eight columns and
                    // "1" in the other eight.
                    if (item == "ParameterDifference")
                    {
                        dtCpyCell.Rows[0]["ParameterDifference"] = "0";
                        dtCpyCell.Rows[0]["ParameterMate"] = "0";
                        dtCpyCell.Rows[0]["ParameterSecondCut"] = "0";
                        dtCpyCell.Rows[0]["IsCalculate"] = "0";
                        dtCpyCell.Rows[0]["Remark1"] = "0";
                        dtCpyCell.Rows[0]["Remark2"] = "0";
                        dtCpyCell.Rows[0]["Remark3"] = "0";
                    }
                    else if (columns[j] == item)
                    {
                        dtCpyCell.Rows[0][j] = "0";
                    }
                }
            }

            /// 复制选中行的数据
            for (int i = minRow; i < maxRow + 1; i++)
            {
                if (i == dgv.RowCount - 1) continue;
                DataRow dr = dtCpyCell.NewRow();
                for (int j = 0; j < columns.Length; j++)
                {
                    dr[columns[j]] = dgv[columns[j], i].Value;
                }
                dtCpyCell.Rows.Add(dr);
            }
            ///del=1 删除数据
            if (del == 1)
            {
                // Clearing runs only after all values are read, so cut data is already in the
                // table.
                for (int i1 = 0; i1 < cellCount; i1++)
                {
                    dgv.SelectedCells[i1].Value = "";
                }
            }
            return dtCpyCell;
        }

        /// <summary>
        /// Writes the data rows of a CopyCell table into the grid from the current cell's row, for
        /// each column whose row-0 flag is "0". Table column i goes to grid column i, so the grid's
        /// first sixteen columns must be in CopyCell's order. With fewer than two rows there is no
        /// data row and nothing is done.
        /// </summary>
        public void PasteCell(DataGridView dgv, DataTable copyTable)
        {
            try
            {
                if (copyTable.Rows.Count < 2) return;
                Methods japi = new Methods();
                int pasteRowIndex = dgv.CurrentCell.RowIndex;
                for (int i = 0; i < copyTable.Columns.Count; i++)
                {
                    if (copyTable.Rows[0][i].ToString() == "0")
                    {
                        for (int j = 1; j < copyTable.Rows.Count; j++)
                        {
                            // When a target reaches the last grid row, a row is added first, so a
                            // paste near the bottom grows the grid. For example, with RowCount 5,
                            // current row 3 and three data rows, j = 1 writes row 3, while j = 2
                            // targets row 4 and j = 3 targets row 5, and each of those two first
                            // adds a row.
                            if ((pasteRowIndex + j - 1) >= (dgv.RowCount - 1)) { dgv.Rows.Add(); }

                            dgv[i, pasteRowIndex + j - 1].Value = copyTable.Rows[j][i].ToString();
                            dgv[i, (pasteRowIndex + j - 1)].Selected = true;

                            // Row height is corrected once per row, after its Remark3 is
                            // written. Remark3 is read as "height;...", and the height is the
                            // first field but never below 44. For example, "60;44" gives 60 and
                            // "30;44" gives 44.
                            if (i == copyTable.Columns.IndexOf("Remark3"))
                            {
                                string sectionShapeCode = (string)dgv["Remark3", pasteRowIndex + j - 1].Value;
                                //行高修正
                                if (!string.IsNullOrEmpty(sectionShapeCode))
                                {
                                    string[] sectionShapeCodeArray = sectionShapeCode.Split(';');
                                    dgv.Rows[pasteRowIndex + j - 1].Height = Math.Max(japi.IsNumeric(sectionShapeCodeArray[0]), 44);
                                }
                            }
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
        }

        /// <summary>
        /// Clears every selected cell to "", cells in the last grid row included.
        /// </summary>
        public void dgvDeleteSelectedCell(DataGridView dgv)
        {
            try
            {
                for (int i = 0; i < dgv.SelectedCells.Count; i++)
                {
                    dgv.SelectedCells[i].Value = "";
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
        }

        /// <summary>
        /// Clears the current cell's column in every row, the last included; with no current cell
        /// the error is shown as a message.
        /// </summary>
        public void dgvDeleteSelectedColumn(DataGridView dgv)
        {
            try
            {
                int colIndex = dgv.CurrentCell.ColumnIndex;
                for (int i = 0; i < dgv.RowCount; i++)
                {
                    dgv[colIndex, i].Value = "";
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
        }
        /// <summary>
        /// Pastes a dgvCopySelectedCell table. Its rows are sorted by row and then column, and
        /// every cell moves by one row offset, so the topmost copied row lands on the current row
        /// while the columns stay the same. A single copied cell is instead written into every
        /// selected, visible cell of its own column outside the last row, filling a selection with
        /// one value.
        /// </summary>
        public void dgvPasteCell(DataGridView dgv, DataTable copyCell)
        {
            try
            {
                if (copyCell.Rows.Count == 0) return;

                /// 排序
                copyCell.DefaultView.Sort = "RowIndex asc,ColumnIndex asc";
                // Setting the sort changes the DefaultView of the caller's table too; ToTable
                // gives a sorted copy to read from.
                DataTable dt = copyCell.DefaultView.ToTable();

                if (copyCell.Rows.Count > 1)
                {
                    int curRow = dgv.CurrentCell.RowIndex;
                    int col, row;
                    // For example, copied rows 5 and 6 with current row 10 give rowInterval 5, so
                    // the cells go to rows 10 and 11; a negative offset moves data up.
                    int rowInterval = curRow - int.Parse(dt.Rows[0][0].ToString());
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        row = int.Parse(dt.Rows[i][0].ToString());
                        col = int.Parse(dt.Rows[i][1].ToString());
                        // Targets on the last grid row are skipped; a target past the grid's end
                        // throws, and the remaining cells are left as the message is shown.
                        if (row + rowInterval == dgv.RowCount - 1) continue;
                        dgv[col, row + rowInterval].Value = dt.Rows[i][2].ToString();
                        dgv[col, row + rowInterval].Selected = true;
                    }
                }
                else if (copyCell.Rows.Count == 1)
                {
                    int colIndex = int.Parse(dt.Rows[0][1].ToString());
                    string value = dt.Rows[0][2].ToString();
                    for (int i = 0; i < dgv.SelectedCells.Count; i++)
                    {
                        if (dgv.SelectedCells[i].RowIndex == dgv.RowCount - 1 ||
                            dgv.SelectedCells[i].Visible == false) continue;
                        if (dgv.SelectedCells[i].ColumnIndex == colIndex)
                        {
                            dgv.SelectedCells[i].Value = value;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
        }
        /// <summary>
        /// Adds up the selected cells that parse as float; empty or text cells are passed over by
        /// the empty catch. The sum is shown in a message box, not returned.
        /// </summary>
        public void SumCell(DataGridView dgv)
        {
            float sum = 0;
            for (int i = 0; i < dgv.SelectedCells.Count; i++)
            {
                try
                {
                    sum += float.Parse(dgv.SelectedCells[i].Value.ToString());
                }
                catch { };
            }
            MessageBox.Show("选中区域内的数据和：" + sum, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        /// <summary>
        /// Sums the whole column of the current cell and selects each cell that parsed. The total
        /// is shown rounded to two decimals.
        /// </summary>
        public void SumColumn(DataGridView dgv)
        {
            int colIndex = dgv.CurrentCell.ColumnIndex;
            float sum = 0;
            for (int i = 0; i < dgv.RowCount; i++)
            {
                try
                {
                    sum += float.Parse(dgv[colIndex, i].Value.ToString());
                    dgv[colIndex, i].Selected = true;
                }
                catch { };
            }
            MessageBox.Show("该列数据总和：" + Math.Round(sum, 2), "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        /// <summary>
        /// Flattens the grid rows from the lowest to the highest selected index, unselected rows
        /// between included, into one row-major list, skipping the last grid row. ColumnCount is
        /// appended as the last element. For example, rows 2 and 3 of a 5-column grid give 10
        /// values plus 5, so 11 elements. With no selected rows the list is empty.
        /// </summary>
        public ArrayList dgvCopySelectedRows(DataGridView dgv)
        {
            ArrayList copyDgvData = new ArrayList();
            try
            {
                if (dgv.SelectedRows.Count > 0)
                {
                    List<int> rowIndexList = new List<int>();
                    foreach (DataGridViewRow dgr in dgv.SelectedRows)
                    {
                        rowIndexList.Add(dgr.Index);
                    }
                    rowIndexList.Sort();
                    for (int i = rowIndexList[0]; i <= rowIndexList[rowIndexList.Count - 1]; i++)
                    {
                        if (i == dgv.RowCount - 1) continue;
                        for (int j = 0; j < dgv.ColumnCount; j++)
                        {
                            copyDgvData.Add(dgv[j, i].Value);
                        }
                    }
                    // The trailing count lets dgvPaste and dgvInsertCopy cut the flat list back
                    // into rows.
                    copyDgvData.Add(dgv.ColumnCount);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
            return copyDgvData;
        }
        /// <summary>
        /// Overwrites grid rows from the current row with a dgvCopySelectedRows list. Rows that
        /// would reach the last grid row are dropped, not added. Returns the same grid.
        /// </summary>
        public DataGridView dgvPaste(DataGridView dgv, ArrayList copyDgvData, int lb_hg = 18)
        {
            int curRow = dgv.CurrentRow.Index;
            // The list must end with the column count, and an empty list makes this index throw
            // before the try. For example, 11 elements ending in 5 give colNum 5 and rowNum (11 -
            // 1) / 5 = 2.
            int colNum = (int)copyDgvData[copyDgvData.Count - 1];
            int rowNum = (copyDgvData.Count - 1) / colNum;

            try
            {
                Methods japi = new Methods();
                for (int i = 0; i < rowNum; i++)
                {
                    if (i + curRow >= dgv.RowCount - 1) continue;
                    for (int j = 0; j < colNum; j++)
                    {
                        dgv[j, i + curRow].Value = copyDgvData[j + i * colNum];
                    }

                    // Heights are set only on grids whose second column is ParameterDifference,
                    // which are read as having Remark3. The height is the first Remark3 field,
                    // never below lb_hg.
                    if (dgv.Columns[1].Name == "ParameterDifference")
                    {
                        string sectionShapeCode = (string)dgv["Remark3", i + curRow].Value;
                        //行高修正
                        if (!string.IsNullOrEmpty(sectionShapeCode))
                        {
                            string[] sectionShapeCodeArray = sectionShapeCode.Split(';');
                            dgv.Rows[i + curRow].Height = Math.Max(japi.IsNumeric(sectionShapeCodeArray[0]), lb_hg);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
            return dgv;
        }
        /// <summary>
        /// Inserts blank rows above the topmost selected row. With selected rows, as many rows as
        /// are selected are inserted. Otherwise the count is the row span of the selected cells, so
        /// cells in rows 4 and 6 insert three rows at 4. An lb_hg other than 18 sets the height of
        /// rows from the lowest to the highest original selected index, which are the new rows when
        /// the selection is contiguous.
        /// </summary>
        public void dgvInsertSelectedRows(DataGridView dgv, int lb_hg = 18)
        {
            if (dgv.SelectedRows.Count > 0)
            {
                List<int> rowIndexList = new List<int>();
                for (int i = 0; i < dgv.SelectedRows.Count; i++)
                {
                    rowIndexList.Add(dgv.SelectedRows[i].Index);
                }
                rowIndexList.Sort();
                dgv.Rows.Insert(rowIndexList[0], dgv.SelectedRows.Count);
                if (lb_hg != 18)
                {
                    for (int i = rowIndexList[0]; i <= rowIndexList[rowIndexList.Count - 1]; i++)
                    {
                        dgv.Rows[i].Height = lb_hg;
                    }
                }
                rowIndexList.Clear();
            }
            else
            {
                int cellCount = dgv.SelectedCells.Count;
                if (cellCount > 0)
                {
                    List<int> rowIndexList = new List<int>();
                    for (int i = 0; i < cellCount; i++)
                    {
                        rowIndexList.Add(dgv.SelectedCells[i].RowIndex);
                    }
                    rowIndexList.Sort();
                    dgv.Rows.Insert(rowIndexList[0], rowIndexList[rowIndexList.Count - 1] - rowIndexList[0] + 1);
                    rowIndexList.Clear();
                }
            }
        }
        /// <summary>
        /// Inserts rowNum blank rows at the current row and then fills them, so existing rows move
        /// down rather than being overwritten as in dgvPaste. It reads the same list format and
        /// sets heights the same way. The insert runs before the try, so an error in the list
        /// propagates.
        /// </summary>
        public DataGridView dgvInsertCopy(DataGridView dgv, ArrayList copyDgvData, int lb_hg = 18)
        {
            int curRow = dgv.CurrentRow.Index;
            int colNum = (int)copyDgvData[copyDgvData.Count - 1];
            int rowNum = (copyDgvData.Count - 1) / colNum;
            dgv.Rows.Insert(curRow, rowNum);
            try
            {
                Methods japi = new Methods();
                for (int i = 0; i < rowNum; i++)
                {
                    for (int j = 0; j < colNum; j++)
                    {
                        dgv[j, i + curRow].Value = copyDgvData[j + i * colNum];
                    }
                    if (dgv.Columns[1].Name == "ParameterDifference")
                    {
                        string sectionShapeCode = (string)dgv["Remark3", i + curRow].Value;
                        //行高修正
                        if (!string.IsNullOrEmpty(sectionShapeCode))
                        {
                            string[] sectionShapeCodeArray = sectionShapeCode.Split(';');
                            dgv.Rows[i + curRow].Height = Math.Max(japi.IsNumeric(sectionShapeCodeArray[0]), lb_hg);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
            return dgv;
        }
        /// <summary>
        /// Hides, but does not remove, the selected rows; they stay in the grid and in RowCount.
        /// </summary>
        public void dgvHideSelectedRows(DataGridView dgv)
        {
            for (int i = 0; i < dgv.SelectedRows.Count; i++)
            {
                dgv.SelectedRows[i].Visible = false;
            }
        }
        /// <summary>
        /// Sets every selected row to rowH. On grids with Remark3, the height is stored as the
        /// first field, and the second field is kept, or 44 when there is none. For example,
        /// "60;30" with rowH 80 becomes "80;30", and an empty Remark3 becomes "80;44". The paste
        /// methods read this first field back as the row height.
        /// </summary>
        public void SetRowHeight(DataGridView dgv, int rowH)
        {
            Methods japi = new Methods();
            for (int i = 0; i < dgv.SelectedRows.Count; i++)
            {
                int rowIndex = dgv.SelectedRows[i].Index;
                dgv.Rows[rowIndex].Height = rowH;
                // The detail table has no Remark3: its RowHeightChanged keeps the height in Number8.
                if (!dgv.Columns.Contains("Remark3")) continue;
                int bevelLength = 44;
                if (dgv["Remark3", rowIndex].Value != null && dgv["Remark3", rowIndex].Value.ToString() != "")
                {
                    string[] parts = dgv["Remark3", rowIndex].Value.ToString().Split(';');
                    if (parts.Length > 1) bevelLength = japi.TextToInt(parts[1]);
                }
                dgv["Remark3", rowIndex].Value = rowH + ";" + bevelLength;
            }
        }

        /// <summary>
        /// Removes each selected row except the last grid row; an error is shown as a message.
        /// </summary>
        public void dgvDeleteSelectedRows(DataGridView dgv)
        {
            try
            {
                foreach (DataGridViewRow dgr in dgv.SelectedRows)
                {
                    if (dgr.Index == dgv.RowCount - 1) continue;
                    dgv.Rows.Remove(dgr);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message.ToString());
            }
        }
        /// <summary>
        /// Handles editing keys for row curRow and returns true when one was handled. D duplicates
        /// the row above into the current position, and D2 splits the row into two rows with halved
        /// widths. Minus deletes the row, and plus inserts a blank row above it. dgvInsertCopy
        /// inserts at dgv.CurrentRow, so curRow must be the current row.
        /// </summary>
        public bool ShortcutKey(KeyEventArgs e, DataGridView dgv, int curRow, int lb_hg = 18)
        {
            Methods japi = new Methods();
            ArrayList copyDgvData = new ArrayList();
            bool isShortcut = false;
            // Selecting the row above adds it to the copy; the duplicate is inserted at the
            // current row, and the current cell stays at curRow, now the copy.
            if (curRow > 0 && e.KeyCode == Keys.D)
            {
                dgv.Rows[curRow - 1].Selected = true;
                copyDgvData = dgvCopySelectedRows(dgv);
                dgvInsertCopy(dgv, copyDgvData, lb_hg);
                dgv.CurrentCell = dgv[0, curRow];
                copyDgvData.Clear();
                isShortcut = true;
            }
            else if (dgv["ParameterWidth", curRow].Value != null && e.KeyCode == Keys.D2)
            {
                double width = double.Parse(dgv["ParameterWidth", curRow].Value.ToString());
                int wd1 = japi.ceiling(width / 2 + 0.1, 1);
                int wd2 = japi.ceiling(width / 2 - 0.1, 1);
                dgv.Rows[curRow].Selected = true;
                copyDgvData = dgvCopySelectedRows(dgv);
                dgvInsertCopy(dgv, copyDgvData, lb_hg);
                dgv["ParameterWidth", curRow].Value = wd1;
                dgv["ParameterGeneralPlateWidth", curRow].Value = wd1;
                dgv["ParameterWidth", curRow + 1].Value = wd2;
                dgv["ParameterGeneralPlateWidth", curRow + 1].Value = wd2;
                // Moves two rows down, past both halves, but no further than the row before the
                // last.
                curRow = Math.Min(dgv.RowCount - 2, curRow + 2);
                dgv.CurrentCell = dgv[0, curRow];
                copyDgvData.Clear();
                isShortcut = true;
            }
            else if (e.KeyCode == Keys.Subtract || e.KeyCode == Keys.OemMinus)
            {
                // Selecting the row lets dgvDeleteSelectedRows remove it, unless it is the last
                // grid row.
                dgv.Rows[curRow].Selected = true;
                dgvDeleteSelectedRows(dgv);
                if (curRow == dgv.RowCount - 1 && curRow > 0) curRow--;
                isShortcut = true;
            }
            else if (e.KeyCode == Keys.Add || e.KeyCode == Keys.Oemplus)
            {
                // The blank row is inserted at curRow, so the current cell set after it lands on
                // the new row.
                dgv.Rows[curRow].Selected = true;
                dgvInsertSelectedRows(dgv, lb_hg);
                dgv.CurrentCell = dgv[0, curRow];
                isShortcut = true;
            }
            return isShortcut;
        }

        /// <summary>
        /// Writes boo into the last column of each selected cell's row, skipping the last grid row.
        /// The current cell then moves to column 0 of the last enumerated cell's row, even when
        /// that row was skipped; with no selection it moves to row 0.
        /// </summary>
        public void False_True(DataGridView dgv, bool boo)
        {
            int curRow = 0;
            int lastCol = dgv.ColumnCount - 1;
            foreach (DataGridViewCell dgvc in dgv.SelectedCells)
            {
                curRow = dgvc.RowIndex;
                if (curRow == dgv.RowCount - 1) continue;
                dgv[lastCol, curRow].Value = boo;
            }
            dgv.CurrentCell = dgv[0, curRow];
        }
    }
}
