/*
 * Asks the user for one line of text in a fixed-size dialog centred on the screen. The constructor
 * is private, so callers can only use the static ShowInputBox, which builds, shows and disposes
 * the dialog.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Publics
{
    /// <summary>
    /// A small modal prompt: a caption, a question and one text field.
    /// </summary>
    public class InputBox1 : Form
    {
        private TextBox textBox1 = new TextBox();

        private InputBox1(string title, string prompt, string defaultText)
        {
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(320, 110);
            Label label1 = new Label { Text = prompt, Location = new Point(12, 10), Size = new Size(296, 30) };
            textBox1.Text = defaultText;
            textBox1.SetBounds(12, 44, 296, 21);
            // Each button carries a DialogResult, so clicking either one closes the modal dialog
            // with that result without needing a click handler.
            Button ok = new Button { Text = "确定", DialogResult = DialogResult.OK, Location = new Point(152, 76) };
            Button cancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Location = new Point(233, 76) };
            Controls.AddRange(new Control[] { label1, textBox1, ok, cancel });
            // AcceptButton and CancelButton make Enter act as OK and Esc act as Cancel.
            AcceptButton = ok;
            CancelButton = cancel;
        }

        /// <summary>
        /// Returns the text entered, or "" when the prompt is cancelled.
        /// </summary>
        public static string ShowInputBox(string title, string prompt, string defaultText)
        {
            // The text is read inside the using block, before the form is disposed.
            using (InputBox1 box = new InputBox1(title, prompt, defaultText))
            {
                // Cancelling and confirming an empty field both return "", so a caller cannot tell
                // the two apart.
                return box.ShowDialog() == DialogResult.OK ? box.textBox1.Text : "";
            }
        }
    }
}
