/*
 * Shows the text passed to the constructor in an editable multiline box that fills the form, so it
 * can be selected and copied.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Tool
{
    /// <summary>
    /// 文本框：显示从CAD拾取的数据，供复制到表格
    /// </summary>
    public class wenbenkuangForm : Form
    {
        private TextBox textBox1;

        public wenbenkuangForm(string text)
        {
            textBox1 = new TextBox();
            textBox1.Dock = DockStyle.Fill;
            textBox1.Multiline = true;
            textBox1.ScrollBars = ScrollBars.Both;
            // Long lines stay unbroken and scroll sideways, keeping rows intact for pasting.
            textBox1.WordWrap = false;
            textBox1.Text = text;
            ClientSize = new Size(420, 300);
            Controls.Add(textBox1);
            StartPosition = FormStartPosition.CenterScreen;
            Text = "文本框";
            TopMost = true;
        }
    }
}
