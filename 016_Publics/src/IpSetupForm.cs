/*
 * Dialog that chooses between a server address and stand-alone mode, keeping the choice in the
 * static EssInfo.LAN_Ip and in ip.txt next to the executable. On load, the box shows the current
 * EssInfo.LAN_Ip in place of the designer default. 登录 stores the typed text in both places. 单机版
 * empties the field and removes the file.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Publics
{
    public class IpSetupForm : Form
    {
        public EssInfo essInfo;
        Methods met = new Methods();
        private IContainer components = null;
        private Button 登录;
        private Label label1;
        private TextBox textBox1;
        private Button 单机版;

        public IpSetupForm()
        {
            InitializeComponent();
        }

        private void IpSetupForm_Load(object sender, EventArgs e)
        {
            textBox1.Text = EssInfo.LAN_Ip;
        }

        private void 登录_Click(object sender, EventArgs e)
        {
            EssInfo.LAN_Ip = textBox1.Text;
            // Passing false overwrites any existing file, so ip.txt holds only the latest address,
            // on one line.
            StreamWriter strw = new StreamWriter(Application.StartupPath + @"\ip.txt", false);
            strw.WriteLine(EssInfo.LAN_Ip);
            strw.Close();
            this.Close();
        }
        private void 单机版_Click(object sender, EventArgs e)
        {
            EssInfo.LAN_Ip = "";
            // File.Delete does not throw when the file is absent, so choosing stand-alone
            // repeatedly works.
            File.Delete(Application.StartupPath + @"\ip.txt");
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(IpSetupForm));
            this.登录 = new Button();
            this.label1 = new Label();
            this.textBox1 = new TextBox();
            this.单机版 = new Button();
            this.SuspendLayout();
            // 
            // 登录
            // 
            this.登录.Location = new Point(52, 75);
            this.登录.Name = "登录";
            this.登录.Size = new Size(90, 26);
            this.登录.TabIndex = 0;
            this.登录.Text = "登录";
            this.登录.UseVisualStyleBackColor = true;
            this.登录.Click += new EventHandler(this.登录_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new Font("宋体", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.label1.Location = new Point(31, 37);
            this.label1.Name = "label1";
            this.label1.Size = new Size(63, 14);
            this.label1.TabIndex = 1;
            this.label1.Text = "服务器IP:";
            // 
            // textBox1
            // 
            this.textBox1.Font = new Font("宋体", 10.5F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(134)));
            this.textBox1.Location = new Point(100, 34);
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new Size(125, 23);
            this.textBox1.TabIndex = 2;
            this.textBox1.Text = "127.0.0.1";
            this.textBox1.TextAlign = HorizontalAlignment.Center;
            // 
            // 单机版
            // 
            this.单机版.Location = new Point(158, 75);
            this.单机版.Name = "单机版";
            this.单机版.Size = new Size(90, 26);
            this.单机版.TabIndex = 3;
            this.单机版.Text = "单机版";
            this.单机版.UseVisualStyleBackColor = true;
            this.单机版.Click += new EventHandler(this.单机版_Click);
            // 
            // IpSetupForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(284, 141);
            this.Controls.Add(this.单机版);
            this.Controls.Add(this.textBox1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.登录);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "IpSetupForm";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "服务器设置";
            this.TopMost = true;
            this.Load += new EventHandler(this.IpSetupForm_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
