namespace Publics
{
    /// <summary>
    /// 主窗口用到的文件名：备份标记、试用计时文件、启动设置文件
    /// </summary>
    public static class E_Json
    {
        /// <summary>定时备份：SaveDataGridView 的 bc_bf，料表另存到 Liaobiao\ 下带时间的文件</summary>
        public const string Bak_file = "bak";
        /// <summary>打印提示后的备份，同上</summary>
        public const string Bak_file_ts = "bak_ts";
        /// <summary>试用计时文件（"E-CYVATIX TIME=… ID=…"）</summary>
        public const string TimeName = "ejtime.dat";
        /// <summary>启动设置（EssInfo），在程序目录下</summary>
        public const string Setup_file = "\\Setup.dat";
    }
}
