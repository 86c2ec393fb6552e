/*
 * Starts the Windows Forms app only when a file named by a looked-up string exists under the
 * startup folder, and asks before opening another copy. MainForm keeps one shared SoundPlayer.
 */
namespace UI
{
    using System;
    using System.Media;
    using System.Windows.Forms;

    public partial class MainForm : Form
    {
        /// <summary>
        /// Static, so every MainForm instance uses this one player.
        /// </summary>
        private static SoundPlayer player = new SoundPlayer();
    }
}
namespace UI
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    internal static class Program
    {
        [MethodImpl(MethodImplOptions.NoInlining), STAThread]
        private static void Main()
        {
            // If the file is missing, Main returns without showing any window.
            if (File.Exists(Application.StartupPath + StringLookup.Get(0x40fe)))
            {
                string processName = Process.GetCurrentProcess().ProcessName;
                // The count includes this process, so more than one means another copy is running.
                if (Process.GetProcessesByName(processName).Length > 1)
                {
                    if (MessageBox.Show(StringLookup.Get(0x4122), StringLookup.Get(0x4150), MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.No)
                    {
                        // Answering No exits, and Yes goes on to open another instance.
                        return;
                    }
                }
                Application.EnableVisualStyles();
                // Must come before the first window is created, or WinForms throws.
                Application.SetCompatibleTextRenderingDefault(false);
                Application.Run(new MainForm());
            }
        }
    }
}
