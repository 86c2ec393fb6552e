namespace Tool
{
    /// <summary>
    /// 启动时载入钢筋数据表：Program.Main 在主窗口打开前调用一次
    /// </summary>
    public class DataTables
    {
        /// <summary>
        /// Loads the rebar tables that every detail table reads (StartupPath\Array: the shape
        /// catalogue DataTable.dat and the .set shapes), so a missing or broken catalogue shows
        /// before the main window opens.
        /// </summary>
        public void Cyvatix_cyvatix()
        {
            new global::DataTables.DetailTable();
        }
    }
}
