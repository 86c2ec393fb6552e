/*
 * Turns an always-on-top WinForms palette into a set of buttons that drive a CAD session. Most
 * handlers connect through an Acad instance using the shared g_setup, or through the static
 * CAD.Acad calls, then ask the user to pick in the drawing. Results are shown in a wenbenkuangForm
 * text window or, for two buttons, written to the DataGridView passed to the constructor. The
 * background turns lime while a pick runs. Every button shares one hover handler, which puts a
 * hint keyed on the button's Name into label1, and one leave handler, which clears it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using Publics;
using DataTables;


namespace Tool
{
    public class CadToolForm : Form
    {
        /// <summary>
        /// Public and never set here, so the caller must assign it before any click; handlers pass
        /// it to ConnectCAD and read hxxk and bzzg from it, which throws NullReferenceException if
        /// it is still null.
        /// </summary>
        public GlobalSetup g_setup;
        /// <summary>
        /// The caller's grid; 拾取数据综合 writes into its current cell and 柱料表ToCAD reads the current
        /// row from it.
        /// </summary>
        private DataGridView dgv;
        private System.ComponentModel.IContainer components = null;
        private Button 柱筋根数核对;
        private Button 拾取表数据;
        private Button 拾取数据综合;
        private Button 配筋标注合并;
        private Button 标注跨数三分线;
        private Button 拾取长度数据;
        private Label label1;
        private Button 柱料表ToCAD;
        private Button 梁支座布筋;
        private Button 提取属性文字;

        public CadToolForm(DataGridView dgv)
        {
            // Runs first so the buttons and label exist before the form is used.
            InitializeComponent();
            this.dgv = dgv;
        }

        private void CadToolForm_Load(object sender, EventArgs e)
        {
            int screenWidth = SystemInformation.PrimaryMonitorSize.Width;
            // Docks the form to the top-right of the primary monitor; on a 1920-wide screen a
            // 488-wide form lands at x=1432, y=0.
            this.Location = new Point(screenWidth - this.Width, 0);
            label1.Text = "";
        }

        private void CadToolForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            Acad ac = new Acad();
            // Calls SetWindow(1) on a fresh Acad without connecting, as the pick handlers do after
            // they finish.
            ac.SetWindow(1);
        }

        private void 柱筋根数核对_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            this.BackColor = Color.Lime;
            ac.heduizhujingenshu();
            this.BackColor = Form.DefaultBackColor;

        }

        private void 拾取表数据_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            this.BackColor = Color.Lime;
            // The background is restored before the empty check, so it resets even when nothing
            // was framed.
            DataTable dt = ac.PickTableData();
            this.BackColor = Form.DefaultBackColor;
            if (dt.Rows.Count < 1 || dt.Columns.Count < 1)
            {
                MessageBox.Show("请框选表格数据", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                string str = "";
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    // Each row becomes tab-separated cells ending in CRLF; a 2x2 table a,b / c,d
                    // gives "a\tb\r\nc\td\r\n", ready to paste into a spreadsheet.
                    str += dt.Rows[i][0];
                    for (int j = 1; j < dt.Columns.Count; j++)
                    {
                        str += "\t" + dt.Rows[i][j];
                    }
                    str += "\r\n";
                }
                wenbenkuangForm ob = new wenbenkuangForm(str);
                ob.Show();
            }
        }

        private void 拾取数据综合_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            this.BackColor = Color.Lime;
            List<string> list = ac.PickTool(g_setup.hxxk, g_setup.bzzg);
            ac.SetWindow(1);
            this.BackColor = Form.DefaultBackColor;
            // The grid is written only when something was picked and a cell is current (the hint
            // asks the user to click one first); with no current cell the picks are shown in a text box.
            if (list.Count > 0 && dgv.CurrentCell == null)
            {
                wenbenkuangForm ob = new wenbenkuangForm(String.Join("\r\n", list));
                ob.Show();
            }
            else if (list.Count > 0)
            {
                // The row number in the message is 1-based for the user, while Index is 0-based.
                MessageBox.Show("写入第" + (dgv.CurrentRow.Index + 1) + "行混凝土柱的属性信息!", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Information);

                // The grid cell joins the picks with plain "\n", whereas the text-box branch uses
                // "\r\n".
                dgv.CurrentCell.Value = String.Join("\n", list);
            }
        }

        private void 配筋标注合并_Click(object sender, EventArgs e)
        {
            PeiCyvatixHeiBingForm ob = new PeiCyvatixHeiBingForm();
            ob.Show();
        }

        private void 标注跨数三分线_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            this.BackColor = Color.Lime;
            //图层与样式
            ac.AddLayer("图名图层", 6);
            ac.AddLayer("配筋三分线", 4);
            //变量及赋值
            double[] pinsheng1 = new double[3];
            double[] pinsheng2 = new double[3];
            double[] p1 = new double[3];
            double[] p2 = new double[3];
            double[] p3 = new double[2];
            double[] p4 = new double[2];
            int xy = 0;
            int dis = 0;
            //开始循环
            try
            {
                // The only way out before 99 spans is an exception from the calls inside, which
                // the empty catch swallows; spans drawn before it stay in the drawing.
                for (int i = 1; i < 100; i++)
                {
                    p3 = ac.ClickSelectPoint("请点选第" + i + "跨跨名左上角！");
                    p4 = ac.ClickSelectPoint(p3, "");
                    // The truncated width and height of the picked box decide the axis. The longer
                    // side becomes dis, and xy selects the coordinate that runs along the span: 0
                    // for x when it is horizontal or square, 1 for y when it is vertical.
                    int wid = (int)Math.Abs(p3[0] - p4[0]);
                    int hei = (int)Math.Abs(p3[1] - p4[1]);
                    if (wid < hei)
                    {
                        dis = hei;
                        xy = 1;
                    }
                    else
                    {
                        dis = wid;
                        xy = 0;
                    }
                    // dis is an int, so dis / 3 truncates: dis=1000 puts the third lines at 333
                    // and 666 from p3. The crossing coordinate is set once to p3 ± 1000, and the
                    // later lines reuse it because only index xy changes.
                    p2[xy] = p3[xy] + dis / 3;
                    p1[xy] = p2[xy];
                    p2[1 - xy] = p3[1 - xy] - 1000;
                    p1[1 - xy] = p3[1 - xy] + 1000;
                    ac.DrawLine("3分线始终", p2, p1, 6);

                    p2[xy] = p3[xy] + dis / 3 * 2;
                    p1[xy] = p2[xy];
                    ac.DrawLine("3分线中间", p2, p1, 6);

                    // Centres the span number at dis/2 and shifts it back by 1.05 text heights
                    // (bzzg*1.5*0.7); 50 units off the edge. Rotation is 0 for horizontal spans
                    // and 1.571, about π/2, for vertical ones.
                    pinsheng1[xy] = p3[xy] + dis / 2 - g_setup.bzzg * 1.5 * 0.7;
                    pinsheng1[1 - xy] = p3[1 - xy] + 50;
                    ac.DimensionText("", "" + i, pinsheng1, g_setup.bzzg, 1.571 * xy);

                    // Quarter-point lines at dis/4 and dis/4*3 go on the 几何线 layer in colour 4;
                    // dis=1000 gives 250 and 750.
                    p2[xy] = p3[xy] + dis / 4;
                    p1[xy] = p2[xy];
                    ac.DrawLine("几何线", p2, p1, 4);

                    p2[xy] = p3[xy] + dis / 4 * 3;
                    p1[xy] = p2[xy];
                    ac.DrawLine("几何线", p2, p1, 4);
                }
            }
            catch
            {

            }
            this.BackColor = Form.DefaultBackColor;
        }

        private void 拾取长度数据_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            this.BackColor = Color.Lime;
            double[] p1 = new double[2];
            double[] p2 = new double[2];
            List<int> list = new List<int>();
            try
            {
                Methods mm = new Methods();
                for (int i = 1; i < 100; i++)
                {
                    p1 = ac.ClickSelectPoint("请点选第" + i + "跨跨名左上角！");
                    p2 = ac.ClickSelectPoint(p1, "");
                    int wid = (int)Math.Abs(p1[0] - p2[0]);
                    int hei = (int)Math.Abs(p1[1] - p2[1]);
                    // Each entry is the longer side of the picked box plus 2, passed to mm.ceiling
                    // with 10; the loop ends like the one above, through an exception caught
                    // below.
                    list.Add(mm.ceiling(Math.Max(wid, hei) + 2, 10));
                }
            }
            catch
            {
            }
            this.BackColor = Form.DefaultBackColor;
            ac.SetWindow(1);
            // Shown even when the list is empty; values are separated by ";\t".
            wenbenkuangForm ob = new wenbenkuangForm(String.Join(";\t", list));
            ob.Show();
        }

        private void 柱筋根数核对_MouseMove(object sender, MouseEventArgs e)
        {
            // Each button's MouseMove is wired here, so the strings below must match the Name
            // values set in InitializeComponent; an unmatched name leaves the previous hint.
            Button btn = (Button)sender;
            string btnName = btn.Name;
            if (btnName == "柱筋根数核对")
                label1.Text = "需框选柱名标注\n与柱配筋注释";
            else if (btnName == "拾取表数据")
                label1.Text = "需框选表格数据\n将弹出文本框";
            else if (btnName == "拾取数据综合")
                label1.Text = "拾取数据信息到表格\n需先点击中间任意\n表格单元格作定位";
            else if (btnName == "配筋标注合并")
                label1.Text = "将多个钢筋标记\n进行批量合并一行\n中间加逗号或空格";
            else if (btnName == "标注跨数三分线")
                label1.Text = "将点选识别图中大样\n多跨范围生成三分线";
            else if (btnName == "拾取长度数据")
                label1.Text = "框选多跨数进行数据整理出已校正";
            else if (btnName == "柱料表ToCAD")
                label1.Text = "请定位需导入的\n坐标点框选钢筋表";
            else if (btnName == "梁支座布筋")
                label1.Text = "框选原始注写区域\n排查钢筋标注问题";
            else if (btnName == "提取属性文字")
                label1.Text = "选取各种文字\n提出CAD中";
        }

        private void 柱筋根数核对_MouseLeave(object sender, EventArgs e)
        {
            label1.Text = "";
        }

        private void 柱料表ToCAD_Click(object sender, EventArgs e)
        {
            // Needs a current cell whose row has a non-empty 工程名称 value, which becomes the table
            // name in the command.
            int rowIndex = dgv.CurrentCell == null ? -1 : dgv.CurrentCell.RowIndex;
            string sectionName = rowIndex < 0 ? "" : "" + dgv["工程名称", rowIndex].Value;
            if (rowIndex < 0 || sectionName == "")
            {
                MessageBox.Show("请选中一行写入数据中因为表名就在表中，助记名由表名决定!", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                Methods mm = new Methods();
                if (CAD.Acad.连接CAD())
                {
                    MingXiBiao aa = new MingXiBiao();
                    double[] dian1 = CAD.Acad.获取坐标("请点选插入点位置!");
                    string cmd0 = "cmddefine" + " ";
                    cmd0 += "ie";
                    // The command line is assembled as "cmddefine ie x,y,0 DelMingXiBiao
                    // TableToCADPro <name><TableToCAD output> " and sent in one call, with the
                    // picked point's x and y and a fixed z of 0.
                    string cmd = "DelMingXiBiao" + " " + "TableToCADPro" + " " + sectionName;
                    cmd += aa.TableToCAD(dgv, rowIndex);
                    if (cmd.Length > 10)
                    {
                        cmd0 = cmd0 + " " + dian1[0] + "," + dian1[1] + ",0" + " " + cmd + " ";
                        CAD.Acad.发送命令(cmd0);
                    }
                }
            }
        }

        private void 梁支座布筋_Click(object sender, EventArgs e)
        {
            Acad ac = new Acad();
            if (!ac.ConnectCAD(g_setup)) return;
            ac.LingZhiZuoBuCyvatix();

        }

        private void 提取属性文字_Click(object sender, EventArgs e)
        {
            //确保LSP文件存在
            if (!File.Exists(@"c:\ObroVan\原理文件\ExtractAttText.lsp"))
            {
                if (File.Exists(Application.StartupPath + @"\原理文件\ExtractAttText.lsp"))
                {
                    Directory.CreateDirectory(@"c:\ObroVan\原理文件");
                    File.Copy(Application.StartupPath + @"\原理文件\ExtractAttText.lsp", @"c:\ObroVan\原理文件\ExtractAttText.lsp", true);
                }
                else
                {
                    MessageBox.Show("请打开KuaiJiePei目录下的“ExtractAttText.lsp”\n再拷贝至“c:\\ObroVan\\原理文件\\”目录\n若无“ObroVan\\原理文件\\”目录\n请自建，拷贝原理文件在此处，\n方可应用此功能！\n", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
            }
            // The trailing space ends the command as Enter does on the CAD command line.
            string cmd = "ExtractAttText" + " ";
            if (CAD.Acad.连接CAD())
            {
                CAD.Acad.发送命令(cmd);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays the nine buttons out in three columns (x 25, 167, 308) and three rows (y 8, 46,
        /// 85), with the hint label below them at y 122. TopMost keeps the palette above the CAD
        /// window.
        /// </summary>
        private void InitializeComponent()
        {
            this.柱筋根数核对 = new System.Windows.Forms.Button();
            this.拾取表数据 = new System.Windows.Forms.Button();
            this.拾取数据综合 = new System.Windows.Forms.Button();
            this.配筋标注合并 = new System.Windows.Forms.Button();
            this.标注跨数三分线 = new System.Windows.Forms.Button();
            this.拾取长度数据 = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.柱料表ToCAD = new System.Windows.Forms.Button();
            this.梁支座布筋 = new System.Windows.Forms.Button();
            this.提取属性文字 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // 柱筋根数核对
            // 
            this.柱筋根数核对.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.柱筋根数核对.Location = new System.Drawing.Point(25, 8);
            this.柱筋根数核对.Margin = new System.Windows.Forms.Padding(4);
            this.柱筋根数核对.Name = "柱筋根数核对";
            this.柱筋根数核对.Size = new System.Drawing.Size(133, 31);
            this.柱筋根数核对.TabIndex = 0;
            this.柱筋根数核对.Text = "柱筋根数核对";
            this.柱筋根数核对.UseVisualStyleBackColor = true;
            this.柱筋根数核对.Click += new System.EventHandler(this.柱筋根数核对_Click);
            this.柱筋根数核对.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.柱筋根数核对.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 拾取表数据
            // 
            this.拾取表数据.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.拾取表数据.Location = new System.Drawing.Point(167, 8);
            this.拾取表数据.Margin = new System.Windows.Forms.Padding(4);
            this.拾取表数据.Name = "拾取表数据";
            this.拾取表数据.Size = new System.Drawing.Size(133, 31);
            this.拾取表数据.TabIndex = 1;
            this.拾取表数据.Text = "拾取表数据";
            this.拾取表数据.UseVisualStyleBackColor = true;
            this.拾取表数据.Click += new System.EventHandler(this.拾取表数据_Click);
            this.拾取表数据.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.拾取表数据.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 拾取数据综合
            // 
            this.拾取数据综合.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.拾取数据综合.Location = new System.Drawing.Point(308, 8);
            this.拾取数据综合.Margin = new System.Windows.Forms.Padding(4);
            this.拾取数据综合.Name = "拾取数据综合";
            this.拾取数据综合.Size = new System.Drawing.Size(133, 31);
            this.拾取数据综合.TabIndex = 2;
            this.拾取数据综合.Text = "拾取数据综合";
            this.拾取数据综合.UseVisualStyleBackColor = true;
            this.拾取数据综合.Click += new System.EventHandler(this.拾取数据综合_Click);
            this.拾取数据综合.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.拾取数据综合.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 配筋标注合并
            // 
            this.配筋标注合并.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.配筋标注合并.Location = new System.Drawing.Point(25, 46);
            this.配筋标注合并.Margin = new System.Windows.Forms.Padding(4);
            this.配筋标注合并.Name = "配筋标注合并";
            this.配筋标注合并.Size = new System.Drawing.Size(133, 31);
            this.配筋标注合并.TabIndex = 3;
            this.配筋标注合并.Text = "配筋标注合并";
            this.配筋标注合并.UseVisualStyleBackColor = true;
            this.配筋标注合并.Click += new System.EventHandler(this.配筋标注合并_Click);
            this.配筋标注合并.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.配筋标注合并.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 标注跨数三分线
            // 
            this.标注跨数三分线.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.标注跨数三分线.Location = new System.Drawing.Point(167, 46);
            this.标注跨数三分线.Margin = new System.Windows.Forms.Padding(4);
            this.标注跨数三分线.Name = "标注跨数三分线";
            this.标注跨数三分线.Size = new System.Drawing.Size(133, 31);
            this.标注跨数三分线.TabIndex = 4;
            this.标注跨数三分线.Text = "标注跨数三分线";
            this.标注跨数三分线.UseVisualStyleBackColor = true;
            this.标注跨数三分线.Click += new System.EventHandler(this.标注跨数三分线_Click);
            this.标注跨数三分线.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.标注跨数三分线.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 拾取长度数据
            // 
            this.拾取长度数据.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.拾取长度数据.Location = new System.Drawing.Point(308, 46);
            this.拾取长度数据.Margin = new System.Windows.Forms.Padding(4);
            this.拾取长度数据.Name = "拾取长度数据";
            this.拾取长度数据.Size = new System.Drawing.Size(133, 31);
            this.拾取长度数据.TabIndex = 5;
            this.拾取长度数据.Text = "拾取长度数据";
            this.拾取长度数据.UseVisualStyleBackColor = true;
            this.拾取长度数据.Click += new System.EventHandler(this.拾取长度数据_Click);
            this.拾取长度数据.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.拾取长度数据.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.ForeColor = System.Drawing.Color.Gray;
            this.label1.Location = new System.Drawing.Point(27, 122);
            this.label1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(55, 15);
            this.label1.TabIndex = 6;
            this.label1.Text = "label1";
            // 
            // 柱料表ToCAD
            // 
            this.柱料表ToCAD.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.柱料表ToCAD.Location = new System.Drawing.Point(25, 85);
            this.柱料表ToCAD.Margin = new System.Windows.Forms.Padding(4);
            this.柱料表ToCAD.Name = "柱料表ToCAD";
            this.柱料表ToCAD.Size = new System.Drawing.Size(133, 31);
            this.柱料表ToCAD.TabIndex = 7;
            this.柱料表ToCAD.Text = "柱料表ToCAD";
            this.柱料表ToCAD.UseVisualStyleBackColor = true;
            this.柱料表ToCAD.Click += new System.EventHandler(this.柱料表ToCAD_Click);
            this.柱料表ToCAD.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.柱料表ToCAD.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 梁支座布筋
            // 
            this.梁支座布筋.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.梁支座布筋.Location = new System.Drawing.Point(167, 85);
            this.梁支座布筋.Margin = new System.Windows.Forms.Padding(4);
            this.梁支座布筋.Name = "梁支座布筋";
            this.梁支座布筋.Size = new System.Drawing.Size(133, 31);
            this.梁支座布筋.TabIndex = 8;
            this.梁支座布筋.Text = "梁支座布筋";
            this.梁支座布筋.UseVisualStyleBackColor = true;
            this.梁支座布筋.Click += new System.EventHandler(this.梁支座布筋_Click);
            this.梁支座布筋.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.梁支座布筋.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // 提取属性文字
            // 
            this.提取属性文字.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.提取属性文字.Location = new System.Drawing.Point(308, 85);
            this.提取属性文字.Margin = new System.Windows.Forms.Padding(4);
            this.提取属性文字.Name = "提取属性文字";
            this.提取属性文字.Size = new System.Drawing.Size(133, 31);
            this.提取属性文字.TabIndex = 9;
            this.提取属性文字.Text = "提取属性文字";
            this.提取属性文字.UseVisualStyleBackColor = true;
            this.提取属性文字.Click += new System.EventHandler(this.提取属性文字_Click);
            this.提取属性文字.MouseLeave += new System.EventHandler(this.柱筋根数核对_MouseLeave);
            this.提取属性文字.MouseMove += new System.Windows.Forms.MouseEventHandler(this.柱筋根数核对_MouseMove);
            // 
            // CadToolForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(472, 146);
            this.Controls.Add(this.提取属性文字);
            this.Controls.Add(this.梁支座布筋);
            this.Controls.Add(this.柱料表ToCAD);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.拾取长度数据);
            this.Controls.Add(this.标注跨数三分线);
            this.Controls.Add(this.配筋标注合并);
            this.Controls.Add(this.拾取数据综合);
            this.Controls.Add(this.拾取表数据);
            this.Controls.Add(this.柱筋根数核对);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CadToolForm";
            this.Text = "CadToolForm";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.CadToolForm_FormClosing);
            this.Load += new System.EventHandler(this.CadToolForm_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
