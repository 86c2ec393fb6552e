/*
 * Moves data between tables and .xls workbooks using NPOI's HSSF classes. JT_ToExcel and
 * ExcelToDataTable share one fixed file, so the diagram library can be exported, edited in Excel
 * and read back, with columns matched by the header row and every value handled as text. ToExcel
 * hands the summary grid to ExcelHelp under a timestamped name, while both CAD exports go through
 * Xie, which writes number-like text as numeric cells and then opens the output folder.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace Excel
{
    /// <summary>
    /// 常用组合简图库与 Excel 文件（StartupPath\整体简图库\整体简图库.xls）之间的导出、导入：
    /// 首行为列名，其后每行一条简图。另有统计表和 CAD 中拾取的数据导出 Excel。
    /// </summary>
    public class Export
    {
        /// <summary>
        /// One path is used both for export and for reading back.
        /// </summary>
        string jtFile = Application.StartupPath + @"\整体简图库\整体简图库.xls";

        /// <summary>导出简图库</summary>
        public void JT_ToExcel(DataTable dt)
        {
            HSSFWorkbook book = new HSSFWorkbook();
            ISheet sheet = book.CreateSheet("整体简图库");
            IRow head = sheet.CreateRow(0);
            for (int j = 0; j < dt.Columns.Count; j++) head.CreateCell(j).SetCellValue(dt.Columns[j].ColumnName);
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                IRow row = sheet.CreateRow(i + 1);
                // Every value is written as a text cell through ToString, so DBNull becomes "".
                for (int j = 0; j < dt.Columns.Count; j++) row.CreateCell(j).SetCellValue(dt.Rows[i][j].ToString());
            }
            using (FileStream fs = File.Create(jtFile)) book.Write(fs);
        }

        /// <summary>读回导出（并已修改）的简图库</summary>
        public DataTable ExcelToDataTable()
        {
            DataTable dt = new DataTable("整体简图库");
            ISheet sheet;
            // Only the first sheet is read; the file stream is closed once the workbook has been
            // loaded.
            using (FileStream fs = File.OpenRead(jtFile)) sheet = new HSSFWorkbook(fs).GetSheetAt(0);
            IRow head = sheet.GetRow(0);
            // Columns are named from the header row's cells, which must therefore hold text.
            for (int j = 0; j < head.LastCellNum; j++) dt.Columns.Add(head.GetCell(j).StringCellValue);
            for (int i = 1; i <= sheet.LastRowNum; i++)
            {
                IRow row = sheet.GetRow(i);
                // Rows the sheet does not store, such as blank rows, are skipped.
                if (row == null) continue;
                DataRow dr = dt.NewRow();
                // Missing cells become "", and the other cells are read through ToString, so
                // numbers come back as text.
                for (int j = 0; j < dt.Columns.Count; j++) dr[j] = row.GetCell(j) == null ? "" : row.GetCell(j).ToString();
                dt.Rows.Add(dr);
            }
            return dt;
        }

        /// <summary>
        /// 统计表导出：StartupPath\统计表\名称-时间.xls，heji 为各规格合计，写在表末备注
        /// </summary>
        public void ToExcel(DataGridView dgv, string mc, string heji)
        {
            // The timestamp goes down to the second, so two exports with the same name in the same
            // second write to the same file.
            string file = Application.StartupPath + @"\统计表\" + mc + "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xls";
            // Creates the 统计表 folder if it does not exist yet.
            Directory.CreateDirectory(file.Substring(0, file.LastIndexOf('\\')));
            new ExcelHelp().DataGridViewToExcel(file, dgv, mc + " 统计表", "日期：" + DateTime.Now.ToString("yyyy年MM月dd日"), heji, "统计表");
        }

        /// <summary>拾取表数据：CAD 中拾取的表格照格子写出</summary>
        public void CadTableDataToExcel(DataTable dt)
        {
            // Each table row becomes one spreadsheet row, with null and DBNull values written as
            // "".
            Xie("表格数据", dt.Rows.Cast<DataRow>().Select(r => r.ItemArray.Select(o => "" + o).ToArray()));
        }

        /// <summary>拾取数据：CAD 中拾取的文字或量得的长度，每项一行</summary>
        public void CadTDataToExcel(List<string> lis)
        {
            Xie("拾取数据", lis.Select(s => new[] { s }));
        }

        /// <summary>
        /// 各行写入 StartupPath\CAD数据\名称-时间.xls（数字写成数字），再打开所在目录
        /// </summary>
        void Xie(string mc, IEnumerable<string[]> rows)
        {
            HSSFWorkbook book = new HSSFWorkbook();
            ISheet sheet = book.CreateSheet(mc);
            int i = 0;
            foreach (string[] r in rows)
            {
                IRow row = sheet.CreateRow(i++);
                for (int j = 0; j < r.Length; j++)
                {
                    double v;
                    // Text that parses as a double becomes a numeric cell, so "1500" can be added
                    // up in Excel, but "007" is stored as 7.
                    if (double.TryParse(r[j], out v)) row.CreateCell(j).SetCellValue(v);
                    else row.CreateCell(j).SetCellValue(r[j]);
                }
            }
            string file = Application.StartupPath + @"\CAD数据\" + mc + "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xls";
            Directory.CreateDirectory(file.Substring(0, file.LastIndexOf('\\')));
            using (FileStream fs = File.Create(file)) book.Write(fs);
            // Opens the folder that holds the new file.
            ExcelHelp.OpenFolder(file);
        }
    }
}
