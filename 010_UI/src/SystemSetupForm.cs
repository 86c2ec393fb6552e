/*
 * Gives a dialog that loads the values of the caller's g_setup and essInfo into its controls when
 * shown, and writes the edited values back into those same objects only when OK is pressed. The
 * caller must assign g_setup and essInfo before showing the form, because OnLoad reads them.
 * Cancel leaves both objects unchanged.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DataTables;
using Publics;

namespace UI
{
    /// <summary>
    /// 系统设置：自动保存间隔、备份保留天数、语音提示、工具栏位置和设置文件夹；确定后改 g_setup 和 essInfo，
    /// 主窗口关闭时存入 0.dat 和 Setup.dat，下次启动时生效
    /// </summary>
    public class SystemSetupForm : Form
    {
        public EssInfo essInfo;
        public GlobalSetup g_setup;
        public TableSetup t_setup;
        TextBox dszdbc = new TextBox(), gjbbfbl = new TextBox(), dqsz = new TextBox();
        CheckBox xtyyts = new CheckBox { Text = "语音提示", AutoSize = true };
        ComboBox toolStrip = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Items = { "上方", "左右两侧" } };

        public SystemSetupForm()
        {
            Text = "系统设置";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 220);
            // The names and boxes arrays are paired by index, and each row sits 32 px below the
            // last. For example, i = 2 puts the label at y 82 and its box at y 79.
            string[] names = { "自动保存(分钟)", "备份保留(天)", "设置文件夹", "工具栏位置" };
            Control[] boxes = { dszdbc, gjbbfbl, dqsz, toolStrip };
            for (int i = 0; i < names.Length; i++)
            {
                Controls.Add(new Label { Text = names[i], Location = new Point(15, 18 + i * 32), AutoSize = true });
                boxes[i].SetBounds(130, 15 + i * 32, 210, 24);
                Controls.Add(boxes[i]);
            }
            xtyyts.Location = new Point(130, 145);
            Button ok = new Button { Text = "确定", Location = new Point(180, 185) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(265, 185) };
            ok.Click += new EventHandler(ok_Click);
            Controls.AddRange(new Control[] { xtyyts, ok, cancel });
            // OK has no DialogResult of its own, so ok_Click sets one. Cancel and Esc close the
            // form with Cancel.
            CancelButton = cancel;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            dszdbc.Text = g_setup.dszdbc;
            gjbbfbl.Text = g_setup.gjbbfbl;
            dqsz.Text = essInfo.dqsz;
            // Only 0 shows the top position. Any other stored value shows index 1.
            toolStrip.SelectedIndex = g_setup.toolStrip_location == 0 ? 0 : 1;
            xtyyts.Checked = g_setup.xtyyts;
        }

        private void ok_Click(object sender, EventArgs e)
        {
            // The texts are stored as typed, with no numeric check.
            g_setup.dszdbc = dszdbc.Text;
            g_setup.gjbbfbl = gjbbfbl.Text;
            // OnLoad always selects an item, so 0 or 1 is written back.
            g_setup.toolStrip_location = toolStrip.SelectedIndex;
            g_setup.xtyyts = xtyyts.Checked;
            essInfo.dqsz = dqsz.Text;
            // DialogResult is set before Close so that ShowDialog returns OK.
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
