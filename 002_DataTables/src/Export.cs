using System.Data;
using System.IO;
using System.Windows.Forms;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace Excel
{
    /// <summary>
    /// 常用组合简图库与 Excel 文件（StartupPath\整体简图库\整体简图库.xls）之间的导出、导入：
    /// 首行为列名，其后每行一条简图。
    /// </summary>
    public class Export
    {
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
                for (int j = 0; j < dt.Columns.Count; j++) row.CreateCell(j).SetCellValue(dt.Rows[i][j].ToString());
            }
            using (FileStream fs = File.Create(jtFile)) book.Write(fs);
        }

        /// <summary>读回导出（并已修改）的简图库</summary>
        public DataTable ExcelToDataTable()
        {
            DataTable dt = new DataTable("整体简图库");
            ISheet sheet;
            using (FileStream fs = File.OpenRead(jtFile)) sheet = new HSSFWorkbook(fs).GetSheetAt(0);
            IRow head = sheet.GetRow(0);
            for (int j = 0; j < head.LastCellNum; j++) dt.Columns.Add(head.GetCell(j).StringCellValue);
            for (int i = 1; i <= sheet.LastRowNum; i++)
            {
                IRow row = sheet.GetRow(i);
                if (row == null) continue;
                DataRow dr = dt.NewRow();
                for (int j = 0; j < dt.Columns.Count; j++) dr[j] = row.GetCell(j) == null ? "" : row.GetCell(j).ToString();
                dt.Rows.Add(dr);
            }
            return dt;
        }
    }
}
