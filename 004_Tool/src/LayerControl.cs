/*
 * A dialog for acting on CAD layers named in one comma-separated text box. All six buttons share
 * one click handler. Each click connects to CAD again and then calls one Acad method. The clicked
 * button's Name, which InitializeComponent sets equal to its caption, selects which method runs.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Publics;

namespace Tool
{
    /// <summary>
    /// 图层管理：列出图层名(逗号分隔，可从CAD拾取)，对其关闭、打开、关闭其他图层、全部打开、置为当前。
    /// </summary>
    public class LayerControl : Form
    {
        /// <summary>
        /// Handed to ConnectCAD on every click; the form itself never assigns it.
        /// </summary>
        public GlobalSetup g_setup;
        private Label label1;
        private TextBox textBox_tc;

        public LayerControl()
        {
            InitializeComponent();
        }

        private void 图层_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            // Empty entries are dropped, so "a,,b," gives two names. An empty box gives an empty
            // array.
            string[] names = textBox_tc.Text.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            // Dispatch compares this Name with literal captions, so renaming a button in
            // InitializeComponent disconnects its action.
            string btnName = ((Button)sender).Name;
            if (btnName == "拾取图层")
            {
                // The layers of the picked objects join those listed; an empty pick leaves the list.
                string[] picked = ac.GetLayerName("实体", textBox_tc.Text);
                if (picked != null) textBox_tc.Text = String.Join(",", picked);
            }
            else if (btnName == "关闭图层") ac.ShowOrOffLayer(names, false);
            else if (btnName == "打开图层") ac.ShowOrOffLayer(names, true);
            else if (btnName == "关闭其他") ac.CloseOtherLayer(names, false);
            else if (btnName == "全部打开") ac.ShowOrOffAllLayer(true);
            else if (btnName == "置为当前" && names.Length > 0) ac.AsCurrentLayer(names[0]);
        }

        /// <summary>
        /// Buttons lie in a 3-column grid: i=4 gives x=20+1*102=122, y=74+1*34=108.
        /// </summary>
        private void InitializeComponent()
        {
            label1 = new Label();
            textBox_tc = new TextBox();
            label1.AutoSize = true;
            label1.Location = new Point(20, 20);
            label1.Text = "图层(逗号分隔)：";
            textBox_tc.Location = new Point(20, 40);
            textBox_tc.Name = "textBox_tc";
            textBox_tc.Size = new Size(300, 21);
            Controls.Add(label1);
            Controls.Add(textBox_tc);
            string[] buttons = { "拾取图层", "关闭图层", "打开图层", "关闭其他", "全部打开", "置为当前" };
            for (int i = 0; i < buttons.Length; i++)
            {
                Button btn = new Button();
                btn.Location = new Point(20 + i % 3 * 102, 74 + i / 3 * 34);
                btn.Name = buttons[i];
                btn.Size = new Size(94, 26);
                btn.Text = buttons[i];
                btn.Click += new EventHandler(图层_Click);
                Controls.Add(btn);
            }
            ClientSize = new Size(340, 150);
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "图层管理";
            TopMost = true;
        }
    }
}
