/*
 * Shows a help document as plain text in a read-only, vertically scrolling box that fills the
 * window. The path is built from FileName only when the form loads, so FileName has to be set
 * before the form is shown.
 */
using System;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Wb_bangzhu
{
    /// <summary>
    /// 帮助窗口：显示 StartupPath\帮助档案 下的帮助文档（FileName 为主题名或以 \ 开头的相对路径）。
    /// </summary>
    public class Form_help : Form
    {
        private TextBox textBox1 = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill };

        /// <summary>帮助主题或文档路径</summary>
        public string FileName { get; set; }

        public Form_help()
        {
            Text = "帮助";
            ClientSize = new Size(480, 600);
            Controls.Add(textBox1);
            Load += (s, e) => ShowDocument();
        }

        private void ShowDocument()
        {
            // A FileName starting with \ is taken relative to StartupPath, so "\a\b.txt" gives
            // StartupPath\a\b.txt. Otherwise it is a topic: "墙表" gives StartupPath\帮助档案\墙表.htm. A
            // null or empty FileName points at the folder itself, which File.Exists reports as
            // missing.
            string path = FileName != null && FileName.StartsWith("\\") ? Application.StartupPath + FileName
                : Application.StartupPath + "\\帮助档案\\" + FileName + (string.IsNullOrEmpty(FileName) ? "" : ".htm");
            // Everything between angle brackets is removed, which drops HTML tags; entities such
            // as &nbsp; stay as written.
            if (File.Exists(path))
                textBox1.Text = Regex.Replace(File.ReadAllText(path), "<[^>]*>", "");
            else
                textBox1.Text = "帮助文档不存在：" + path;
        }
    }
}
