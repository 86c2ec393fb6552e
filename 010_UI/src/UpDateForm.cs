/*
 * Shows the given table in a read-only grid that fills the form. Its rows and columns come only
 * from dt_version.
 */
using System.Data;
using System.Windows.Forms;

namespace UI
{
    /// <summary>
    /// 软件更新：列出服务器“软件更新”表中的新版本信息
    /// </summary>
    public class UpDateForm : Form
    {
        public UpDateForm(DataTable dt_version)
        {
            Text = "软件更新";
            StartPosition = FormStartPosition.CenterParent;
            Controls.Add(new DataGridView { Dock = DockStyle.Fill, DataSource = dt_version, ReadOnly = true });
        }
    }
}
