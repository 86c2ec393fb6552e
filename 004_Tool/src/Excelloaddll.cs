namespace Tool.Excel
{
    /// <summary>
    /// 载入Excel库(NPOI)：Program.Main 在主窗口打开前调用一次
    /// </summary>
    public static class Excelloaddll
    {
        /// <summary>
        /// 批量模式: loads the Excel library through which the tables are exported and read in
        /// batches, so the first export does not wait for it.
        /// </summary>
        public static void piliangmoshi()
        {
            new NPOI.HSSF.UserModel.HSSFWorkbook();
        }
    }
}
