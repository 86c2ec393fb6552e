/*
 * Shows a fixed-size about box. Its single label is built in OnLoad, so essInfo must be assigned
 * after construction and before the form is shown.
 */
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace UI
{
    /// <summary>
    /// 关于：版本、程序版本号、机号和已用时间
    /// </summary>
    public class VersionInfForm : Form
    {
        public EssInfo essInfo;

        public VersionInfForm()
        {
            Text = "关于";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 140);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
        }

        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);
            // versions and id are read from the EssInfo type itself, and time from the assigned
            // instance. The lines are joined with CRLF.
            Controls.Add(new Label
            {
                Text = EssInfo.versions + "\r\n版本：" + Application.ProductVersion + "\r\n机号：" + EssInfo.id + "\r\n已用时间：" + essInfo.time,
                Location = new Point(20, 20),
                AutoSize = true
            });
        }
    }
}
