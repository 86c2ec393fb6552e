/*
 * Starts the Windows Forms UI only when WebBrowserServer.exe sits beside the executable, calling
 * helper setup methods before showing MainForm.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace UI
{
    static class Program
    {
        /// <summary>
        /// 应用程序的主入口点。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [STAThread]
        static void Main()
        {
            // If that file is missing, Main returns without opening any window.
            if (File.Exists(Application.StartupPath + "\\WebBrowserServer.exe"))
            {
                Publics.Methods tt = new Publics.Methods();
                tt.kaijijiancha();

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                Tool.DataTables da = new Tool.DataTables();
                da.Cyvatix_cyvatix();
                Tool.Excel.Excelloaddll.piliangmoshi();
                // Blocks in the message loop until MainForm closes.
                Application.Run(new MainForm());
            }
        }
    }
}
