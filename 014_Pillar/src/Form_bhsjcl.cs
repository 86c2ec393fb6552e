/*
 * Works on a column-table DataGridView passed in by the constructor, in which consecutive rows
 * whose column 0 holds the same dotted number (such as 1.2.3) are handled as one row and the row
 * above it in a single stack. The buttons sort those rows, mark each group's last row as "墩台顶",
 * check for section reductions, derive per-bar arrangement codes between a row and the next, and
 * write the results as "+"-joined strings into columns 21 to 27; through the Acad object they also
 * draw section details and read picked labels back into the grid. Most methods pass data through
 * fields: dqhs selects the row, hqbcsj and hqscsj fill the bc_ and sc_ fields for rows dqhs and
 * dqhs+1, 柱筋排列 fills zhjpl, and 柱筋坐标 fills p0 and p1, so each step has to run after the steps that
 * fill what it reads. p_setup and g_setup must be assigned before the form loads, and Load must
 * finish reading Database.dat before 柱筋排列 can match any change in bar count.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using Publics;
using Microsoft.VisualBasic;

namespace Pillar
{
    /// <summary>
    /// 此程序回提取到的柱表数据进行分析
    /// </summary>
    public class Form_bhsjcl:Form
    {
        /// <summary>
        /// Shared helper used for grid/table conversion, bar parsing and the rounding done by
        /// met.ceiling.
        /// </summary>
        Methods met = new Methods();
        /// <summary>
        /// Single CAD connection used for every drawing, prompt and pick on this form; handlers
        /// call ConnectCAD before using it.
        /// </summary>
        Acad cad = new Acad();
        /// <summary>
        /// 柱表
        /// </summary>
        private DataGridView dgv;
        /// <summary>
        /// 常用设置
        /// </summary>
        public PillarSetup p_setup;
        public GlobalSetup g_setup;
        //-----------------
        private bool booUp;
        /// <summary>
        /// Row index read by hqbcsj and hqtzhsj; hqscsj and several writers use dqhs + 1 as the row
        /// above.
        /// </summary>
        private int dqhs; //当前行数
        /// <summary>
        /// Last digit of p_setup.bjmcj, used as the divisor of the reduction threshold lg / bjmcj
        /// in 变截面锚弯分析.
        /// </summary>
        private int bjmcj;
        /// <summary>
        /// Keys of the form "current-upper" bar counts from column 1 of Database.dat; plwz1 and
        /// plwz2 hold the digit strings at the same index for the two sides.
        /// </summary>
        private string[] sxcgs;
        private string[] plwz1;
        private string[] plwz2;
		//-------------------------------
        private int bc_cc;
        private int hc_cc;
        private int bc_gs;
        private int hc_gs;
        /// <summary>
        /// Total bars around the section: 4 corners plus both side counts twice.
        /// </summary>
        private int bc_zhjzgs;
        private int cg;
        private int lg;
        /// <summary>
        /// Taken from columns 18 and 19 in hqbcsj; 拾取到柱表 and 调整后上截面数据 overwrite them with a min/max
        /// pair instead.
        /// </summary>
        private int jd1;
        private int jd2;
        private string bw;
        private string bh;
        private string wz;
        private string jm;
        private string sjpj;
        private string bcpj;
        private string hcpj;
        private string tzhzjgg;
        private string zdmw;
        /// <summary>
        /// Per-bar lengths read from column 21 by hqtzhsj, one entry per bar in perimeter order.
        /// </summary>
        private List<int> bc_xzc;
        /// <summary>
        /// Per-bar lengths read from column 22 by hqtzhsj.
        /// </summary>
        private List<int> bc_szc;
        /// <summary>
        /// Per-bar size strings in perimeter order, filled by 本层柱筋数据 or by hqtzhsj from column 24.
        /// </summary>
        private List<string> bc_zhjgg;
        private List<string> sc_zhjgg;
        /// <summary>
        /// Per-bar marker, "下插" at the positions listed in column 23 and null elsewhere.
        /// </summary>
        private string[] bc_cj;

        //------------------------------
        private int sc_bc_cc;
        private int sc_hc_cc;
        private int sc_bc_gs;
        private int sc_hc_gs;
        private int sc_zhjzgs;
        private int sc_jd1;
        private int sc_jd2;
        private string sc_bw;
        private string sc_bh;
        private string sc_wz;
        private string sc_jm;
        private string sc_sjpj;
        private string sc_bcpj;
        private string sc_hcpj;
        /// <summary>
        /// X and Y of each bar label point, filled by 柱筋坐标 in the same perimeter order as bc_zhjgg.
        /// </summary>
        private List<double> p0;
        private List<double> p1;
        /// <summary>
        /// Set by 拾取到柱表 to the min/max of columns 18 and 19 of the next row in the same group, or
        /// of the picked row itself.
        /// </summary>
        private int sjd1;
        private int sjd2;
        /// <summary>
        /// Arrangement codes: index 0 holds a placeholder 0 and every later index holds one digit
        /// per bar position; the analysis loops start at index 1.
        /// </summary>
        private List<int> zhjpl;
        /// <summary>
        /// Joint strings built by 本层上_上层下接头, written to column 26 of the row and column 27 of the
        /// row above.
        /// </summary>
        private string tzh_jt1;
        private string tzh_jt2;

        internal System.Windows.Forms.Button 绘制柱大样;
        internal System.Windows.Forms.Button 检查是否顶层;
        internal System.Windows.Forms.Button 检查变截面;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.CheckBox checkBox_tzhsj;
        internal System.Windows.Forms.TextBox textBox_jmtjg;
        internal System.Windows.Forms.Button 自动分析数据;
        internal System.Windows.Forms.TextBox textBox_jmtzg;
        internal System.Windows.Forms.Button 拾取到柱表;
        internal System.Windows.Forms.CheckBox checkBox_abhpl;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Button 数据调整;
        internal System.Windows.Forms.Button 删除分析数据;

        private IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Lays out the buttons, boxes and labels and wires each control to its handler; the form's
        /// Name is "DataAlignment", which is why the load and closing handlers carry that prefix.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_bhsjcl));
            this.绘制柱大样 = new System.Windows.Forms.Button();
            this.检查是否顶层 = new System.Windows.Forms.Button();
            this.检查变截面 = new System.Windows.Forms.Button();
            this.Label1 = new System.Windows.Forms.Label();
            this.checkBox_tzhsj = new System.Windows.Forms.CheckBox();
            this.textBox_jmtjg = new System.Windows.Forms.TextBox();
            this.自动分析数据 = new System.Windows.Forms.Button();
            this.textBox_jmtzg = new System.Windows.Forms.TextBox();
            this.拾取到柱表 = new System.Windows.Forms.Button();
            this.checkBox_abhpl = new System.Windows.Forms.CheckBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.数据调整 = new System.Windows.Forms.Button();
            this.删除分析数据 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // 绘制柱大样
            // 
            this.绘制柱大样.ForeColor = System.Drawing.Color.Blue;
            this.绘制柱大样.Location = new System.Drawing.Point(31, 217);
            this.绘制柱大样.Margin = new System.Windows.Forms.Padding(1);
            this.绘制柱大样.Name = "绘制柱大样";
            this.绘制柱大样.Size = new System.Drawing.Size(96, 26);
            this.绘制柱大样.TabIndex = 20;
            this.绘制柱大样.Text = "绘制柱大样";
            this.绘制柱大样.UseVisualStyleBackColor = true;
            this.绘制柱大样.Click += new System.EventHandler(this.绘制柱大样_Click);
            // 
            // 检查是否顶层
            // 
            this.检查是否顶层.ForeColor = System.Drawing.Color.Blue;
            this.检查是否顶层.Location = new System.Drawing.Point(31, 60);
            this.检查是否顶层.Margin = new System.Windows.Forms.Padding(1);
            this.检查是否顶层.Name = "检查是否顶层";
            this.检查是否顶层.Size = new System.Drawing.Size(96, 26);
            this.检查是否顶层.TabIndex = 34;
            this.检查是否顶层.Text = "检查是否顶层";
            this.检查是否顶层.UseVisualStyleBackColor = true;
            this.检查是否顶层.Click += new System.EventHandler(this.检查是否顶层_Click);
            // 
            // 检查变截面
            // 
            this.检查变截面.ForeColor = System.Drawing.Color.Blue;
            this.检查变截面.Location = new System.Drawing.Point(31, 32);
            this.检查变截面.Margin = new System.Windows.Forms.Padding(1);
            this.检查变截面.Name = "检查变截面";
            this.检查变截面.Size = new System.Drawing.Size(96, 26);
            this.检查变截面.TabIndex = 33;
            this.检查变截面.Text = "检查变截面";
            this.检查变截面.UseVisualStyleBackColor = true;
            this.检查变截面.Click += new System.EventHandler(this.检查变截面_Click);
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(37, 153);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(29, 12);
            this.Label1.TabIndex = 22;
            this.Label1.Text = "VUE:";
            // 
            // checkBox_tzhsj
            // 
            this.checkBox_tzhsj.AutoSize = true;
            this.checkBox_tzhsj.Location = new System.Drawing.Point(42, 199);
            this.checkBox_tzhsj.Name = "checkBox_tzhsj";
            this.checkBox_tzhsj.Size = new System.Drawing.Size(84, 16);
            this.checkBox_tzhsj.TabIndex = 28;
            this.checkBox_tzhsj.Text = "提柱筋数据";
            this.checkBox_tzhsj.UseVisualStyleBackColor = true;
            this.checkBox_tzhsj.CheckedChanged += new System.EventHandler(this.checkBox_tzhsj_CheckedChanged);
            // 
            // textBox_jmtjg
            // 
            this.textBox_jmtjg.ForeColor = System.Drawing.Color.Blue;
            this.textBox_jmtjg.Location = new System.Drawing.Point(66, 174);
            this.textBox_jmtjg.MaxLength = 4;
            this.textBox_jmtjg.Name = "textBox_jmtjg";
            this.textBox_jmtjg.Size = new System.Drawing.Size(51, 21);
            this.textBox_jmtjg.TabIndex = 27;
            this.textBox_jmtjg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_jmtjg.TextChanged += new System.EventHandler(this.textBox_jmtjg_TextChanged);
            // 
            // 自动分析数据
            // 
            this.自动分析数据.Font = new System.Drawing.Font("微软雅黑", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.自动分析数据.ForeColor = System.Drawing.Color.Blue;
            this.自动分析数据.Location = new System.Drawing.Point(31, 88);
            this.自动分析数据.Margin = new System.Windows.Forms.Padding(1);
            this.自动分析数据.Name = "自动分析数据";
            this.自动分析数据.Size = new System.Drawing.Size(96, 26);
            this.自动分析数据.TabIndex = 23;
            this.自动分析数据.Text = "自动分析数据";
            this.自动分析数据.UseVisualStyleBackColor = true;
            this.自动分析数据.Click += new System.EventHandler(this.自动分析数据_Click);
            // 
            // textBox_jmtzg
            // 
            this.textBox_jmtzg.ForeColor = System.Drawing.Color.Blue;
            this.textBox_jmtzg.Location = new System.Drawing.Point(66, 150);
            this.textBox_jmtzg.MaxLength = 2;
            this.textBox_jmtzg.Name = "textBox_jmtzg";
            this.textBox_jmtzg.Size = new System.Drawing.Size(51, 21);
            this.textBox_jmtzg.TabIndex = 21;
            this.textBox_jmtzg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.textBox_jmtzg.TextChanged += new System.EventHandler(this.textBox_jmtzg_TextChanged);
            // 
            // 拾取到柱表
            // 
            this.拾取到柱表.ForeColor = System.Drawing.Color.Blue;
            this.拾取到柱表.Location = new System.Drawing.Point(31, 272);
            this.拾取到柱表.Margin = new System.Windows.Forms.Padding(1);
            this.拾取到柱表.Name = "拾取到柱表";
            this.拾取到柱表.Size = new System.Drawing.Size(96, 26);
            this.拾取到柱表.TabIndex = 25;
            this.拾取到柱表.Text = "拾取到柱表";
            this.拾取到柱表.UseVisualStyleBackColor = true;
            this.拾取到柱表.Click += new System.EventHandler(this.拾取到柱表_Click);
            // 
            // checkBox_abhpl
            // 
            this.checkBox_abhpl.AutoSize = true;
            this.checkBox_abhpl.Location = new System.Drawing.Point(39, 12);
            this.checkBox_abhpl.Name = "checkBox_abhpl";
            this.checkBox_abhpl.Size = new System.Drawing.Size(84, 16);
            this.checkBox_abhpl.TabIndex = 29;
            this.checkBox_abhpl.Text = "按标准排列";
            this.checkBox_abhpl.UseVisualStyleBackColor = true;
            this.checkBox_abhpl.CheckedChanged += new System.EventHandler(this.checkBox_abhpl_CheckedChanged);
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(37, 177);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(29, 12);
            this.Label2.TabIndex = 26;
            this.Label2.Text = "HUE:";
            // 
            // 数据调整
            // 
            this.数据调整.ForeColor = System.Drawing.Color.Blue;
            this.数据调整.Location = new System.Drawing.Point(31, 244);
            this.数据调整.Margin = new System.Windows.Forms.Padding(1);
            this.数据调整.Name = "数据调整";
            this.数据调整.Size = new System.Drawing.Size(96, 26);
            this.数据调整.TabIndex = 24;
            this.数据调整.Text = "数据调整";
            this.数据调整.UseVisualStyleBackColor = true;
            this.数据调整.Click += new System.EventHandler(this.数据调整_Click);
            // 
            // 删除分析数据
            // 
            this.删除分析数据.Font = new System.Drawing.Font("微软雅黑", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.删除分析数据.ForeColor = System.Drawing.Color.Red;
            this.删除分析数据.Location = new System.Drawing.Point(31, 116);
            this.删除分析数据.Margin = new System.Windows.Forms.Padding(1);
            this.删除分析数据.Name = "删除分析数据";
            this.删除分析数据.Size = new System.Drawing.Size(96, 26);
            this.删除分析数据.TabIndex = 35;
            this.删除分析数据.Text = "删除分析数据";
            this.删除分析数据.UseVisualStyleBackColor = true;
            this.删除分析数据.Click += new System.EventHandler(this.删除分析数据_Click);
            // 
            // DataAlignment
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(155, 308);
            this.Controls.Add(this.删除分析数据);
            this.Controls.Add(this.绘制柱大样);
            this.Controls.Add(this.检查是否顶层);
            this.Controls.Add(this.检查变截面);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.checkBox_tzhsj);
            this.Controls.Add(this.textBox_jmtjg);
            this.Controls.Add(this.自动分析数据);
            this.Controls.Add(this.textBox_jmtzg);
            this.Controls.Add(this.拾取到柱表);
            this.Controls.Add(this.checkBox_abhpl);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.数据调整);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DataAlignment";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "桩柱墩台";
            this.TopMost = true;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DataAlignment_FormClosing);
            this.Load += new System.EventHandler(this.DataAlignment_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Keeps the caller's grid itself, so every sort and write below edits that grid directly.
        /// </summary>
        public Form_bhsjcl(System.Windows.Forms.DataGridView dgv)
        {
            this.InitializeComponent();
            this.dgv = dgv;
        }        
        
        //-----------------以上为程序自动生成---------------//

        private void DataAlignment_Load(object sender, EventArgs e)
        {
            // Puts the window against the right edge of the primary monitor, at the top.
            int width = SystemInformation.PrimaryMonitorSize.Width;
            //设置窗口显示位置
            this.Location = new System.Drawing.Point(width - this.Width, 0);
            booUp = false;
            Match mc;
            string qshzh;
            string zzh;
            // Switches on the sort mode when the first two rows share the same dotted number, e.g.
            // "1.2.3A" and "1.2.3B" both give "1.2.3"; the Checked change fires the sort handler,
            // but booUp is still false so it returns at once.
            if (dgv.RowCount > 2 && dgv[0, 0].Value != null && dgv[0, 1].Value != null && dgv[4, 0].Value != null && dgv[4, 1].Value != null)
            {
                mc = Regex.Match(dgv[0, 0].Value.ToString(), @"\d+\.\d+\.\d+");
                qshzh = mc.Value;
                mc = Regex.Match(dgv[0, 1].Value.ToString(), @"\d+\.\d+\.\d+");
                zzh = mc.Value;
                if (!string.IsNullOrEmpty(qshzh)&&string.Equals(qshzh, zzh))
                {
                    checkBox_abhpl.Checked = true;
                }
            }         
            // Setting these boxes fires their TextChanged handlers, which write the same values
            // back into p_setup.
            textBox_jmtzg.Text = "" + p_setup.jmtzg;
            textBox_jmtjg.Text = "" + p_setup.jmtjg;
            checkBox_tzhsj.Checked = p_setup.tzhsj;
            // Only the last character of p_setup.bjmcj is parsed, e.g. a value ending in "6" gives
            // 6; a non-digit last character makes Int32.Parse throw.
            bjmcj = Int32.Parse(Strings.Right(p_setup.bjmcj, 1));

            //# 读取二进制数据
            DataTable cdt = (DataTable)met.BinaryDeserialize(Application.StartupPath + @"\数据\Database.dat");
            sxcgs = new string[cdt.Rows.Count];
            plwz1 = new string[cdt.Rows.Count];
            plwz2 = new string[cdt.Rows.Count];
            for (int i = 0; i < cdt.Rows.Count; i++)
            {
                sxcgs[i] = cdt.Rows[i][1].ToString();
                plwz1[i] = cdt.Rows[i][2].ToString();
                plwz2[i] = cdt.Rows[i][3].ToString();
            }
            // Enabled only after every setting is copied, so later checkbox changes re-sort the
            // grid.
            booUp = true;
        }

        /// <summary>
        /// 窗口关闭操作
        /// </summary>
        private void DataAlignment_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Calls cad.SetWindow(1), as the error paths of the CAD handlers also do.
            cad.SetWindow(1);
        }
        
        #region ---------设置---------
        private void textBox_jmtzg_TextChanged(object sender, EventArgs e)
        {
            // The value is only saved once the text has at least 2 characters, or 3 in the next
            // handler, so partial entries are not saved; non-digit input keeps the stored value.
            if (textBox_jmtzg.Text.Length > 1 && int.TryParse(textBox_jmtzg.Text, out int jmtzg))
            {
                p_setup.jmtzg = jmtzg;
            }
        }

        private void textBox_jmtjg_TextChanged(object sender, EventArgs e)
        {
            if (textBox_jmtjg.Text.Length > 2 && int.TryParse(textBox_jmtjg.Text, out int jmtjg))
            {
                p_setup.jmtjg = jmtjg;
            }
        }

        private void checkBox_tzhsj_CheckedChanged(object sender, EventArgs e)
        {
            p_setup.tzhsj = checkBox_tzhsj.Checked;
        }
        #endregion

        #region 按标准排列
        /// <summary>
        /// Checked: numbers column 4 of every row but the last as 0001, 0002 and so on, then sorts
        /// on the integer at the start of "序号" and on "部位". Unchecked: sorts on "序号" and "部位" as
        /// stored.
        /// </summary>
        private void checkBox_abhpl_CheckedChanged(object sender, EventArgs e)
        {
            if (!booUp) return;

            // Grids whose first row has no dotted number in column 0 are left as they are.
            Match mc = Regex.Match(dgv[0, 0].Value.ToString(), @"\d+\.\d+\.\d+");
            if (string.IsNullOrEmpty(mc.Value)) return;

            if (checkBox_abhpl.Checked)
            {
                for (int i = 0; i < dgv.RowCount - 1; i++)
                {
                    dgv[4, i].Value = (i+1).ToString().PadLeft(4, '0');
                }

                DataTable tdt = met.DataGridViewToDataTable(dgv);
                // An integer column makes the sort numeric, so "10…" comes after "9…" rather than
                // before it; e.g. a 序号 of "12a" gives 12.
                tdt.Columns.Add("jhs", Type.GetType("System.Int32"));

                for (int i = 0; i < tdt.Rows.Count; i++)
                {
                    mc = Regex.Match(tdt.Rows[i]["序号"].ToString(), @"^(\d+)");
                    tdt.Rows[i]["jhs"] = mc.Groups[1].Value;
                }
                tdt.DefaultView.Sort = "jhs,部位";
                DataTable ccdt = tdt.DefaultView.ToTable();
                ccdt.Columns.Remove("jhs");
                // The grid is emptied and refilled from the sorted copy, so the row order changes
                // in place.
                dgv.Rows.Clear();
                met.DataTableToDataGridView(ccdt, dgv);
            }
            else
            {
                DataTable tdt = met.DataGridViewToDataTable(dgv);
                tdt.DefaultView.Sort = "序号,部位";
                DataTable ccdt = tdt.DefaultView.ToTable();
                dgv.Rows.Clear();
                met.DataTableToDataGridView(ccdt, dgv);
            }
        }
        #endregion

        #region 获取数据
        /// <summary>
        /// 获取本层数据
        /// </summary>
        private void hqbcsj()
        {//========= 获取本层桩数据 =========

            // Reads fixed columns of row dqhs; a null cell throws on ToString and a blank or
            // non-numeric cell in column 6, 7, 18 or 19 throws in int.Parse, and the callers catch
            // both.
            bw = dgv[1, dqhs].Value.ToString();//部位
            bh = dgv[0, dqhs].Value.ToString(); //桩型
            wz = dgv[3, dqhs].Value.ToString(); //位置
            cg = int.Parse(dgv[6,dqhs].Value.ToString());//承台高
            lg = int.Parse(dgv[7, dqhs].Value.ToString());//连接长度
            jm = dgv[8, dqhs].Value.ToString(); //截面尺寸
            sjpj = dgv[9, dqhs].Value.ToString(); //顶筋配筋
            bcpj = dgv[10, dqhs].Value.ToString();//边插筋配筋
            hcpj = dgv[11, dqhs].Value.ToString();//角插筋配筋
            tzhzjgg = dgv[24, dqhs].Value.ToString();//柱筋规格
            jd1 = int.Parse(dgv[18, dqhs].Value.ToString());
            jd2 = int.Parse(dgv[19, dqhs].Value.ToString());
            zdmw = dgv[20, dqhs].Value.ToString();
            // An empty column 12 gets p_setup.mgcs, so the later calls that read column 12 for
            // met.mgcd find a value.
            if (dgv[12, dqhs].Value == null || dgv[12, dqhs].Value.ToString() == "") dgv[12, dqhs].Value = p_setup.mgcs;

            // Takes the first two numbers of a section text such as "800×600" or
            // "1000×800(500×400)"; any bracketed pair is ignored here.
            String regex = @"(\d+)×(\d+)";
            Match cc = Regex.Match(jm, regex);//柱尺寸
            bc_cc = met.szlj(cc.Groups[1].Value);
            hc_cc = met.szlj(cc.Groups[2].Value);
            //计算边插筋根数
            bc_gs = met.gjgs(bcpj);
            hc_gs = met.gjgs(hcpj);
            // E.g. 3 bars on one side and 2 on the other give 4 + 6 + 4 = 14.
            bc_zhjzgs = 4 + bc_gs * 2 + hc_gs * 2;     
        }

        /// <summary>
        /// 获取本层调整后数据
        /// </summary>
        private void hqtzhsj()
        {
            // Rebuilds the per-bar lists from the values a pick stored in columns 21 to 24,
            // falling back to the plain values where those columns do not fit.
            Regex regex;
            Match mc;
            //保存提柱筋的数据
            if (tzhzjgg != "")
            {
                bc_zhjgg = new List<string>();
                regex = new Regex(@"C\d+");
                mc = regex.Match(tzhzjgg);
                while (mc.Success)
                {
                    bc_zhjgg.Add(mc.Value);
                    mc = mc.NextMatch();
                }
            }
            //保存本层下桩长
            bc_xzc = new List<int>();
            // Every digit run becomes one length, e.g. "1200+900+1200" gives three.
            if (dgv[21, dqhs].Value != null && dgv[21, dqhs].Value.ToString() != "")
            {
                regex = new Regex(@"\d+");
                mc = regex.Match(dgv[21, dqhs].Value.ToString());
                while (mc.Success)
                {
                    bc_xzc.Add(Int32.Parse(mc.Value));
                    mc = mc.NextMatch();
                }
            }
            // A count that does not match the bar total, including an empty cell, is replaced by
            // alternating jd1, jd2 pairs; the total is always even, so the loop fills exactly that
            // many.
            if (bc_xzc.Count != bc_zhjzgs)
            {
                bc_xzc = new List<int>();
                for (int i = 0; i < bc_zhjzgs; i += 2)
                {
                    bc_xzc.Add(jd1);
                    bc_xzc.Add(jd2);
                }
            }
            //保存本层上桩长   
            bc_szc = new List<int>();
            if (dgv[22, dqhs].Value != null && dgv[22, dqhs].Value.ToString() != "")
            {
                regex = new Regex(@"\d+");
                mc = regex.Match(dgv[22, dqhs].Value.ToString());
                while (mc.Success)
                {
                    bc_szc.Add(Int32.Parse(mc.Value));
                    mc = mc.NextMatch();
                }
            }
            if (bc_szc.Count != bc_zhjzgs)
            {
                bc_szc = new List<int>();
                for (int i = 0; i < bc_zhjzgs; i += 2)
                {
                    bc_szc.Add(jd1);
                    bc_szc.Add(jd2);
                }
            }
            //保存本层插角筋根数         
            bc_cj = new string[bc_zhjzgs];
            if (dgv[23, dqhs].Value != null && dgv[23, dqhs].Value.ToString() != "")
            {
                regex = new Regex(@"\d+");
                mc = regex.Match(dgv[23, dqhs].Value.ToString());
                while (mc.Success)
                {
                    bc_cj[Int32.Parse(mc.Value) - 1] = "下插";
                    mc = mc.NextMatch();
                }
            }
        }

        /// <summary>
        /// 获取上桩数据
        /// </summary>
        private void hqscsj()
        {//========= 获取上桩数据 =========        
            // Same reads as hqbcsj for row dqhs + 1, without cg, lg, column 24, zdmw or the column
            // 12 default.
            sc_bw = dgv[1, dqhs + 1].Value.ToString();
            sc_bh = dgv[0, dqhs + 1].Value.ToString(); //桩型
            sc_wz = dgv[3, dqhs + 1].Value.ToString(); //位置
            sc_jm = dgv[8, dqhs + 1].Value.ToString(); //截面尺寸
            sc_sjpj = dgv[9, dqhs + 1].Value.ToString(); //顶筋配筋
            sc_bcpj = dgv[10, dqhs + 1].Value.ToString();//边插筋配筋
            sc_hcpj = dgv[11, dqhs + 1].Value.ToString();//角插筋配筋
            sc_jd1 = int.Parse(dgv[18, dqhs + 1].Value.ToString());
            sc_jd2 = int.Parse(dgv[19, dqhs + 1].Value.ToString());

            String regex = @"(\d+)×(\d+)";
            Match cc = Regex.Match(sc_jm, regex);//柱尺寸
            sc_bc_cc = met.szlj(cc.Groups[1].Value);
            sc_hc_cc = met.szlj(cc.Groups[2].Value);
            //计算边插筋根数
            sc_bc_gs = met.gjgs(sc_bcpj);
            sc_hc_gs = met.gjgs(sc_hcpj);
            sc_zhjzgs = 4 + sc_bc_gs * 2 + sc_hc_gs * 2;            
        }

        /// <summary>
        /// 求本层柱筋信息
        /// </summary>
        /// <returns></returns>
        private List<string> zbzhjgg(string pj)
        {
            // Expands a reinforcement text into one size per bar, e.g. "2C25+1C28" gives C25, C25,
            // C28; text of 2 characters or fewer gives an empty list, and a piece that does not
            // match makes Int32.Parse throw on the empty group.
            List<string> gg = new List<string>();
            if (pj.Length > 2)
            {
                string[] pjs = pj.Split('+');
                for (int i = 0; i < pjs.Length; i++)
                {
                    Match mc = Regex.Match(pjs[i], @"(\d+)([A-Z])(\d+)");
                    int gs = Int32.Parse(mc.Groups[1].Value);
                    String jj = mc.Groups[2].Value + mc.Groups[3].Value;
                    for (int j = 0; j < gs; j++)
                    {
                        gg.Add(jj);
                    }
                }
            }
            return gg;
        }

        /// <summary>
        /// 获取本层柱筋规格
        /// </summary>
        private void 本层柱筋数据()
        {
            // Builds the perimeter order corner, side bars, corner, second-side bars, corner, side
            // bars reversed, corner, second-side bars reversed; e.g. corner C28, "2C25" and "1C22"
            // give C28,C25,C25,C28,C22,C28,C25,C25,C28,C22.
            string sjgg = met.gjgg(sjpj);
            List<string> bcgg = zbzhjgg(bcpj);
            List<string> hcgg = zbzhjgg(hcpj);
            bc_zhjgg = new List<string>();
            bc_zhjgg.Add(sjgg);
            bc_zhjgg.AddRange(bcgg);
            bc_zhjgg.Add(sjgg);
            bc_zhjgg.AddRange(hcgg);
            bc_zhjgg.Add(sjgg);
            // t1 is bcgg itself, so Reverse reorders the list in place; the first AddRange had
            // already copied the unreversed order.
            List<string> t1 = bcgg; t1.Reverse();
            bc_zhjgg.AddRange(t1);
            bc_zhjgg.Add(sjgg);
            List<string> t2 = hcgg; t2.Reverse();
            bc_zhjgg.AddRange(t2);
        }
        /// <summary>
        /// 获取上层柱筋规格
        /// </summary>
        private void 上层柱筋数据()
        {
            // Same perimeter order as 本层柱筋数据, built from the row above into sc_zhjgg.
            string sjgg = met.gjgg(sc_sjpj);
            List<string> bcgg = zbzhjgg(sc_bcpj);
            List<string> hcgg = zbzhjgg(sc_hcpj);
            sc_zhjgg = new List<string>();
            sc_zhjgg.Add(sjgg);
            sc_zhjgg.AddRange(bcgg);
            sc_zhjgg.Add(sjgg);
            sc_zhjgg.AddRange(hcgg);
            sc_zhjgg.Add(sjgg);
            List<string> t1 = bcgg; t1.Reverse();
            sc_zhjgg.AddRange(t1);
            sc_zhjgg.Add(sjgg);
            List<string> t2 = hcgg; t2.Reverse();
            sc_zhjgg.AddRange(t2);
        }
        #endregion

        #region 绘制柱大样
        /// <summary>
        /// Length from the text in zdmw: Conversion.Val reads its leading number t; 0 &lt; t &lt; 2
        /// scales met.mgcd(pj, mgcs, 250), any other t below 80 scales met.gjzj(pj), and 80 to 8999
        /// is used as it is, each passed through met.ceiling with step 5. Text of one character or
        /// less, and t of 9000 or more, give 0.
        /// </summary>
        private int mwcd(string txt, string pj, string mgcs)
        {
            int mwcd0 = 0;
            if (txt.Length > 1)
            {
                double t = Conversion.Val(txt);
                if (t > 0 && t < 2)
                {
                    mwcd0 = met.ceiling(met.mgcd(pj, mgcs, 250) * t, 5);
                }
                else if (t < 80)
                {
                    mwcd0 = met.ceiling(met.gjzj(pj) * t, 5);
                }
                else if (t >= 80 && t < 9000)
                {
                    mwcd0 = met.ceiling(t, 5);
                }
            }
            return mwcd0;
        }

        /// <summary>
        /// True when the text holds a bracketed second pair, e.g. "1000×800(500×400)".
        /// </summary>
        private bool 截面是否有轴线尺寸(string jm)
        {
            bool boo = false;
            if (Regex.IsMatch(jm, @"(\d+)×(\d+)\((\d+)×(\d+)\)"))
            {
                boo = true;
            }
            return boo;
        }

        /// <summary>
        /// Returns the four numbers of "a×b(c×d)" in order, or four zeros when the pattern is
        /// absent.
        /// </summary>
        private int[] jmcc4(string jm)
        {
            int[] jmccs = new int[4];
            String t = @"(\d+)×(\d+)\((\d+)×(\d+)\)";
            if (Regex.IsMatch(jm, t))
            {
                Match mc = Regex.Match(jm, t);
                jmccs[0] = Int32.Parse(mc.Groups[1].Value);
                jmccs[1] = Int32.Parse(mc.Groups[2].Value);
                jmccs[2] = Int32.Parse(mc.Groups[3].Value);
                jmccs[3] = Int32.Parse(mc.Groups[4].Value);
            }
            return jmccs;
        }       
        
        /// <summary>
        /// Works only in sorted mode because it walks down the rows of one dotted-number group from
        /// the current row.
        /// </summary>
        private void 绘制柱大样_Click(object sender, EventArgs e)
        {
            if (!checkBox_abhpl.Checked)
            {
                MessageBox.Show("请按照标准排列才可使用此功能！", "温馨提示！", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            try
            {
                // A grid with no current row throws here and the catch shows the message.
                dqhs = dgv.CurrentRow.Index;//读取当前行号
                if (cad.ConnectCAD(g_setup))
                {
                    // This local p0 is the picked base point and is separate from the p0 field
                    // that holds bar coordinates.
                    double[] p0 = cad.ClickSelectPoint(Commands.pillar_xzcl);
                    double x0 = p0[0];
                    double y0 = p0[1];
                    double[] p1 = new double[3];

                    do
                    {
                        //--------------连续读取下桩数据----------------------//
                        if (dgv[0, dqhs].Value == null || dgv[0, dqhs].Value.ToString() == "")
                        {
                            break;
                        }

                        // "墩台底" rows draw nothing and do not move y0.
                        if (dgv[1, dqhs].Value.ToString() != "墩台底")
                        {
                            p1[0] = x0;
                            p1[1] = y0;

                            // hqbcsj must run before 本层柱筋数据 and the drawing, because both read the
                            // bc_ fields it sets.
                            hqbcsj();//---------获取本层桩数据
                            本层柱筋数据();
                            绘制与标注(p1);//------------绘制下桩大样与标注

                            // 柱筋坐标 moved p1[1] down by 75 during the first drawing, so both
                            // coordinates are set again before each later drawing.
                            p1[0] = x0 + p_setup.jmtjg;
                            p1[1] = y0 + 50;
                            cad.DimensionText(bh + wz, p1, 100f, 2);

                            p1[1] = y0;
                            if (!checkBox_tzhsj.Checked)//绘制正常的大样
                            {
                                // Normal mode draws the same lower-row data twice, at y0 and at y0
                                // + jmtjg, next to the first drawing at x0.
                                绘制与标注(p1);//------------绘制下桩大样与标注
                                p1[1] = y0 + p_setup.jmtjg;
                                绘制与标注(p1);//------------绘制上桩大样与标注
                            }
                            else //绘制调整后的柱大样
                            {
                                // hqtzhsj runs after 本层柱筋数据 so that an empty column 24 leaves the
                                // sizes from 本层柱筋数据 in place.
                                hqtzhsj();
                                if (dgv[1, dqhs].Value.ToString() != "墩台顶")
                                {
                                    // The upper labels compare lengths against the next row's
                                    // columns 18 and 19; a "墩台顶" row labels every bar "非标" and
                                    // does not use them.
                                    sc_jd1 = int.Parse(dgv[18, dqhs + 1].Value.ToString());
                                    sc_jd2 = int.Parse(dgv[19, dqhs + 1].Value.ToString());
                                }
                                绘制与标注_调整后下截面(p1);//------------绘制下桩大样与标注(经过提柱筋处理的)
                                p1[1] = y0 + p_setup.jmtjg;
                                绘制与标注_调整后上截面(p1);//------------绘制上桩大样与标注(未提柱筋处理的)
                            }
                            // Each row takes two section heights of vertical space, so the next
                            // row starts 2 × jmtjg higher.
                            y0 = y0 + p_setup.jmtjg * 2;
                        }

                        dqhs++;
                        if (dgv[0, dqhs].Value == null) break;
                        // The walk stops at a null column 0 or when the next row's dotted number
                        // differs, e.g. "1.2.3" followed by "1.2.4".
                        Match t = Regex.Match(dgv[0, dqhs - 1].Value.ToString(), @"\d+\.\d+\.\d+");
                        string zz2 = t.Value;
                        t = Regex.Match(dgv[0, dqhs].Value.ToString(), @"\d+\.\d+\.\d+");
                        string zz1 = t.Value;
                        if (!string.Equals(zz2, zz1))
                        {
                            break;
                        }
                    } while (true);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "桩柱墩台", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cad.SetWindow(1);
            }
        }
 

        /// <summary>
        /// 绘制与标注
        /// </summary>
        private void 绘制与标注(double[] pt0)
        {
            // All three drawing routines draw the frame, the optional axis lines and the bar
            // points from the current row's sizes; only the labelling step differs.
            画矩形框(pt0, cg, bc_cc, hc_cc);
            if (截面是否有轴线尺寸(jm))
            {
                int[] ccs = jmcc4(jm);
                // Passes the first and third numbers of the "a×b(c×d)" text to 画轴线.
                画轴线(pt0, cg, bc_cc, hc_cc, ccs[0], ccs[2]);
            }
            柱筋坐标(pt0, cg, bc_cc, hc_cc, bc_gs, hc_gs);
            标注柱筋数据();
        }

        /// <summary>
        /// 绘制与标注
        /// </summary>
        private void 绘制与标注_调整后下截面(double[] pt0)
        {
            画矩形框(pt0, cg, bc_cc, hc_cc);
            if (截面是否有轴线尺寸(jm))
            {
                int[] ccs = jmcc4(jm);
                画轴线(pt0, cg, bc_cc, hc_cc, ccs[0], ccs[2]);
            }
            柱筋坐标(pt0, cg, bc_cc, hc_cc, bc_gs, hc_gs);
            标注柱筋数据_调整后下截面();
        }

        /// <summary>
        /// 绘制与标注
        /// </summary>
        private void 绘制与标注_调整后上截面(double[] pt0)
        {
            画矩形框(pt0, cg, bc_cc, hc_cc);
            if (截面是否有轴线尺寸(jm))
            {
                int[] ccs = jmcc4(jm);
                画轴线(pt0, cg, bc_cc, hc_cc, ccs[0], ccs[2]);
            }
            柱筋坐标(pt0, cg, bc_cc, hc_cc, bc_gs, hc_gs);
            标注柱筋数据_调整后上截面();
        }

        /// <summary>
        /// 绘制矩形框
        /// </summary>
        private void 画矩形框(double[] pt0, int cg, int bc_cc, int hc_cc)
        {//绘制矩形框
            // Closed polyline of five vertices with its top-left corner at pt0; e.g. pt0 (0,0) and
            // 800 by 600 give (0,0),(800,0),(800,-600),(0,-600),(0,0).
            double[] pts = new double[10];
            pts[0] = pt0[0];
            pts[1] = pt0[1];
            pts[2] = pts[0] + bc_cc;
            pts[3] = pts[1];
            pts[4] = pts[2];
            pts[5] = pts[1] - hc_cc;
            pts[6] = pts[0];
            pts[7] = pts[5];
            pts[8] = pts[0];
            pts[9] = pts[1];
            cad.DrawPolyLine("", pts, 0.0f, 4, -1f);
        }

        //绘制轴线
        private void 画轴线(double[] pt0, int cg, int bc_cc, int hc_cc, int bc1_cc, int hc1_cc)
        {
            // Draws a vertical line at x = pt0.x + bc1_cc and a horizontal line at y = pt0.y −
            // (hc_cc − hc1_cc), each reaching 50 beyond the frame; e.g. bc1_cc 300, hc_cc 600,
            // hc1_cc 200 give x0+300 and y0−400.
            double[] p0 = new double[3];
            double[] p1 = new double[3];
            double[] p2 = new double[3];
            double[] p3 = new double[3];
            p0[0] = pt0[0] + bc1_cc;
            p1[0] = p0[0];
            p0[1] = pt0[1] + 50;
            p1[1] = pt0[1] - hc_cc - 50;

            p2[0] = pt0[0] - 50;
            p3[0] = pt0[0] + bc_cc + 50;
            p2[1] = pt0[1] - (hc_cc - hc1_cc);
            p3[1] = p2[1];
            cad.DrawLine(p0, p1, 2);
            cad.DrawLine(p2, p3, 2);
        }

        private void 柱筋坐标(double[] pt0, int cg, int bc_cc, int hc_cc, int bc_gs, int hc_gs)
        {
            // Lowers the caller's point by 75 in place; the callers set it again before the next
            // drawing.
            pt0[1] -= 75;
            // Spacing across an inner rectangle 100 smaller than the section; integer division,
            // e.g. 800 wide with 2 side bars gives 700 / 3 = 233.
            int a = (bc_cc - 100) / (bc_gs + 1);
            int b = (hc_cc - 100) / (hc_gs + 1);
            p0 = new List<double>();
            p1 = new List<double>();
            // Points run along the top left to right, down the right side, along the bottom right
            // to left, then up the left side, giving 2(bc_gs+1) + 2(hc_gs+1) points in the same
            // order as bc_zhjgg.
            for (int i = 0; i <= bc_gs; i++)
            {
                p0.Add(pt0[0] + a * i);
                p1.Add(pt0[1]);
            }
            for (int i = 0; i <= hc_gs; i++)
            {
                p0.Add(pt0[0] + bc_cc - 100);
                p1.Add(pt0[1] - b * i);
            }
            for (int i = 0; i <= bc_gs; i++)
            {
                p0.Add(pt0[0] + bc_cc - 100 - a * i);
                p1.Add(pt0[1] - (hc_cc - 100));
            }
            for (int i = 0; i <= hc_gs; i++)
            {
                p0.Add(pt0[0]);
                p1.Add(pt0[1] - (hc_cc - 100) + b * i);
            }
        }

        //标注柱筋数据
        private void 标注柱筋数据()
        {
            // Marks bars in pairs: with jd1 > jd2, even positions get "上标" and odd ones "下标", and
            // the reverse otherwise; the bar count is even, so i + 1 stays inside the array.
            int cs = bc_zhjgg.Count;
            String[] b1d = new String[cs];
            for (int i = 0; i < cs; i += 2)
            {
                b1d[i] = (jd1 > jd2) ? "上标" : "下标";
                b1d[i + 1] = (jd1 > jd2) ? "下标" : "上标";
            }
            double[] p2 = new double[3];
            p2[2] = 3000;
            for (int i = 0; i < cs; i++)
            {
                p2[0] = p0[i];
                p2[1] = p1[i];
                // Label text drops the size's first character and adds the marker, e.g. "C25"
                // becomes "25上标"; the size argument grows by 0.01 per bar so each label gets its
                // own value.
                cad.DimensionText(bc_zhjgg[i].Substring(1) + b1d[i], p2, (float)(p_setup.jmtzg + (i + 1) * 0.01), (b1d[i] == "上标") ? 1 : 5);
            }
        }

        //标注柱筋数据
        private void 标注柱筋数据_调整后下截面()
        {
            // Chooses each pair's markers from its own lengths in bc_xzc, e.g. 900 then 1200 gives
            // "下标", "上标", and adds "下插" where bc_cj marks the bar.
            int cs = bc_zhjgg.Count;
            String[] b1d = new String[cs];

            for (int i = 0; i < cs; i += 2)
            {
                b1d[i] = (bc_xzc[i] > bc_xzc[i + 1]) ? "上标" : "下标";
                b1d[i + 1] = (bc_xzc[i] > bc_xzc[i + 1]) ? "下标" : "上标";
            }
            double[] p2 = new double[3];
            p2[2] = 3000;
            for (int i = 0; i < cs; i++)
            {
                p2[0] = p0[i];
                p2[1] = p1[i];
                cad.DimensionText(bc_zhjgg[i].Substring(1) + b1d[i]+bc_cj[i],p2, 
                    (float)(p_setup.jmtzg + (i + 1) * 0.01), (b1d[i] == "上标") ? 1 : 5);
            }
        }


        /// <summary>
        /// Classifies a length against the smaller of sc_jd1 and sc_jd2; with 900 and 1200, 1200
        /// gives "上标", 900 gives "下标", 600 gives "上插" and 0 gives "非标".
        /// </summary>
        private string 上桩长分析(int cd)
        {
            String tzd = "";
            if (cd == 0) tzd ="非标";
            else if (cd > Math.Min(sc_jd1, sc_jd2))
                tzd = "上标";
            else if (cd < Math.Min(sc_jd1, sc_jd2))
                tzd = "上插";
            else tzd = "下标";
            return tzd;
        }

        //标注柱筋数据
        private void 标注柱筋数据_调整后上截面()
        {
            // Every bar of a "墩台顶" row is labelled "非标"; other rows classify each bar's bc_szc
            // length with 上桩长分析.
            int cs = bc_zhjgg.Count;
            String[] b1d = new String[cs];

            if (bw == "墩台顶")
            {
                for (int i = 0; i < cs; i++)
                {
                    b1d[i] = "非标";
                }
            }
            else
            {
                for (int i = 0; i < cs; i++)
                {
                    b1d[i] = 上桩长分析(bc_szc[i]);
                }
            }
            double[] p2 = new double[3];
            p2[2] = 3000;
            for (int i = 0; i < cs; i++)
            {
                p2[0] = p0[i];
                p2[1] = p1[i];
                // Style argument per marker: "上标" 1, "上插" 4, "非标" 3 and anything else 5.
                int t = 5;
                if (b1d[i] == "上标") t = 1;
                else if (b1d[i] == "上插") t = 4;
                else if (b1d[i] == "非标") t = 3;
                cad.DimensionText(bc_zhjgg[i].Substring(1)+b1d[i],p2, 
                    (float)(p_setup.jmtzg + (i + 1) * 0.01), t);
            }
        }
        #endregion

        #region 数据调整
        /// <summary>
        /// Repeats the prompt up to 100 times; an answer of 0 or above 7 ends it, and an exception
        /// is shown without ending the loop.
        /// </summary>
        private void 数据调整_Click(object sender, EventArgs e)
        {
            if (!cad.ConnectCAD(g_setup)) return;
            int kzd;
            int j = 0;
            while (j < 100)
            {
                try
                {
                    kzd = cad.PromptInputNumber("\n请选择数据调整方式：1布置锚柱筋|2一柱一换|3一柱两换|4一柱三换|5一柱四换|6一柱五换|7一柱六换", 0);
                    if (kzd == 0 || kzd > 7)
                    {
                        break;
                    }
                    cad.kz_shujutiaozheng(kzd);
                }
                catch (Exception ex)
                {
                    cad.SetWindow(1);
                    MessageBox.Show(ex.Message, "桩柱墩台", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                j++;
            }
            cad.SetWindow(1);
        }
        #endregion

        #region 拾取到柱表
        /// <summary>
        /// Up to 99 picks; picked text of 3 characters or fewer ends the loop.
        /// </summary>
        private void 拾取到柱表_Click(object sender, EventArgs e)
        {
            if (!cad.ConnectCAD(g_setup))
            {
            }
            else
            {
                try
                {
                    for (int i = 1; i < 100; i++)//连续输取数据
                    {
                        String zh = cad.PickText("\n请点取要获取的柱号标注：", g_setup.sqhwzys);
                        if (zh.Length > 3)
                        {
                            for (int j = 0; j < dgv.RowCount - 1; j++)
                            {
                                // A row matches when column 0 joined to column 3 equals the picked
                                // text; every row is checked, so the last match wins, and with no
                                // match dqhs stays on the previous row.
                                bh = dgv[0, j].Value.ToString() + dgv[3, j].Value.ToString();
                                if (bh == zh)
                                {
                                    dqhs = j;
                                    // jd1 and jd2 become the min and max of columns 18 and 19, so
                                    // a "上标" label later maps to the larger one.
                                    jd2 = Math.Max(Int32.Parse(dgv[18, j].Value.ToString()), Int32.Parse(dgv[19, j].Value.ToString()));
                                    jd1 = Math.Min(Int32.Parse(dgv[18, j].Value.ToString()), Int32.Parse(dgv[19, j].Value.ToString()));
                                    lg = Int32.Parse(dgv[7, j].Value.ToString());
                                    sjpj = dgv[9, j].Value.ToString();
                                    zdmw = dgv[20, j].Value.ToString();
                                    sjd2 = jd2;
                                    sjd1 = jd1;
                                    if (dgv[0, dqhs + 1].Value != null && dgv[0, dqhs + 1].Value.ToString() != "")
                                    {
                                        Match t = Regex.Match(dgv[0, dqhs].Value.ToString(), @"\d+\.\d+\.\d+");
                                        string zz2 = t.Value;
                                        t = Regex.Match(dgv[0, dqhs + 1].Value.ToString(), @"\d+\.\d+\.\d+");
                                        string zz1 = t.Value;
                                        if (string.Equals(zz2, zz1))
                                        {
                                            sjd2 = Math.Max(Int32.Parse(dgv[18, j + 1].Value.ToString()), Int32.Parse(dgv[19, j + 1].Value.ToString()));
                                            sjd1 = Math.Min(Int32.Parse(dgv[18, j + 1].Value.ToString()), Int32.Parse(dgv[19, j + 1].Value.ToString()));
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {
                            cad.SetWindow(1);
                            break;
                        }
                        //默认调整插筋
                        调整后柱筋_本层桩长_指定插筋();
                        调整后上截面数据();
                    }
                }
                catch (Exception ex)
                {
                    cad.SetWindow(1);
                    MessageBox.Show(ex.Message, "桩柱墩台", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// Turns the picked labels of the lower section into the grid strings of columns 21, 23 and
        /// 27.
        /// </summary>
        private void 调整后柱筋_本层桩长_指定插筋()
        {
            try
            {
                ArrayList al = cad.huoquzigao_wenzi();
                // Nothing picked skips this step; labels that cannot be read are reported below.
                if (al.Count == 0) return;
                // al[0] holds the 1-based bar positions and al[1] the label texts in the same
                // order; the arrays below are sized Count + 1 and read at 1..Count, so the
                // positions need to be exactly 1..Count, and a larger one throws.
                List<int> ys = (List<int>)al[0];
                List<String> nrs = (List<String>)al[1];
                String zccc = "";
                String zc = "";
                String cj = "";
                int[] c1s = new int[ys.Count + 1];
                String[] c2s = new String[ys.Count + 1];
                String[] c3s = new String[ys.Count + 1];
                Boolean boo = false;
                for (int i = 0; i < ys.Count; i++)
                {
                    // The first two characters are the bar size, e.g. "25上标下插" gives 25, length
                    // jd2 and, at position 3, "3L".
                    c1s[ys[i]] = Int32.Parse(Strings.Left(nrs[i], 2));
                    if (nrs[i].Contains("上标") || nrs[i].Contains("下标"))
                    {
                        c2s[ys[i]] = "" + ((nrs[i].Contains("上标")) ? jd2 : jd1);
                    }
                    if (nrs[i].Contains("下插"))
                    {
                        c3s[ys[i]] = "" + ys[i] + "L";
                        boo = true;
                    }
                }

                HashSet<string> haset = new HashSet<string>();
                for (int i = 1; i <= ys.Count; i++)
                {
                    // Every string is built with a leading "+" that Substring(1) removes before
                    // storing.
                    zccc = zccc + "+" + met.jtxs(c1s[i],p_setup.jtxs);
                    zc = zc + "+" + c2s[i];
                    haset.Add(c2s[i]);
                    if (c3s[i] != null) cj = cj + "+" + c3s[i];
                }
                // Per-bar lengths are stored only when the bars do not all take the same value.
                if (haset.Count > 1) dgv[21, dqhs].Value = zc.Substring(1);
                // Column 27 is written on every successful read; column 23 is cleared when no
                // label says "下插".
                dgv[27, dqhs].Value = zccc.Substring(1);
                if (boo) dgv[23, dqhs].Value = cj.Substring(1);
                else dgv[23, dqhs].Value = "";
            }
            catch (Exception ex)
            {
                cad.SetWindow(1);
                MessageBox.Show(ex.Message, "桩柱墩台", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Turns the picked labels of the upper section into column 22, 24, 25 and 26 strings; the
        /// size prefix comes from met.gjjb of the corner reinforcement.
        /// </summary>
        private void 调整后上截面数据()
        {
            try
            {
                ArrayList al = cad.huoquzigao_wenzi();
                // Nothing picked skips this step; labels that cannot be read are reported below.
                if (al.Count == 0) return;
                List<int> ys = (List<int>)al[0];
                List<String> nrs = (List<String>)al[1];
                String content = "";
                String lx1 = "";
                String lx2 = "";
                String lx3 = "";
                int[] c1s = new int[ys.Count + 1];
                int[] c2s = new int[ys.Count + 1];
                int[] c3s = new int[ys.Count + 1];
                String[] c4s = new String[ys.Count + 1];
                String jjsj = met.gjjb(sjpj);
                Boolean boo = false;
                // Except for "墩台顶" rows, jd1 and jd2 switch to the next row's min and max and keep
                // those values until the next pick resets them.
                if (dgv[1, dqhs].Value.ToString() != "墩台顶")
                {
                    jd2 = Math.Max(Int32.Parse(dgv[18, dqhs + 1].Value.ToString()), Int32.Parse(dgv[19, dqhs + 1].Value.ToString()));
                    jd1 = Math.Min(Int32.Parse(dgv[18, dqhs + 1].Value.ToString()), Int32.Parse(dgv[19, dqhs + 1].Value.ToString()));
                }
                for (int i = 0; i < ys.Count; i++)
                {
                    c1s[ys[i]] = Int32.Parse(Strings.Left(nrs[i], 2));
                    if (nrs[i].Contains("上标") || nrs[i].Contains("下标"))
                    {
                        c2s[ys[i]] = (nrs[i].Contains("上标")) ? jd2 : jd1;
                        c4s[ys[i]] = met.jtxs(c1s[ys[i]],p_setup.jtxs);
                    }
                    if (nrs[i].Contains("非标"))
                    {
                        c4s[ys[i]] = "非标";
                        if (nrs[i].Length > 4)
                        {
                            // A 非标 label longer than 4 characters carries an explicit length after
                            // the size and 非标, e.g. "20非标600"; otherwise the length is the bar size
                            // times the first two digits of zdmw.
                            c3s[ys[i]] = Int32.Parse(nrs[i].Substring(4));
                            boo = true;
                        }
                        else
                        {
                            c3s[ys[i]] = c1s[ys[i]] * Int32.Parse(Strings.Left(zdmw, 2));
                            if (dgv[1, dqhs].Value.ToString() != "墩台顶") boo = true;
                        }
                    }
                    else
                        c3s[ys[i]] = 0;
                    // "上插" is checked after "非标", so it sets the type to "非标" and replaces the
                    // length with met.mgcd × xzdjcd − lg, rounded by met.ceiling with step 10.
                    if (nrs[i].Contains("上插"))
                    {
                        c4s[ys[i]] = "非标";
                        c2s[ys[i]] = met.ceiling(met.mgcd(jjsj + c1s[ys[i]],
                        dgv[12, dqhs].Value.ToString(), 250) * met.TextToNum(p_setup.xzdjcd) - lg, 10);
                    }
                }

                HashSet<int> haset = new HashSet<int>();
                for (int i = 1; i <= ys.Count; i++)
                {

                    content = content + "+" + jjsj + c1s[i];
                    lx1 = lx1 + "+" + c4s[i];
                    lx2 = lx2 + "+" + c2s[i];
                    haset.Add(c2s[i]);
                    // Only bars with a positive extra length appear, e.g. "2L600+5L500".
                    if (c3s[i] > 0) lx3 = lx3 + "+" + i + "L" + c3s[i];
                }
                // Bars whose label has neither marker keep length 0 and an empty type, so they
                // still take a slot in the strings.
                if (haset.Count > 1) dgv[22, dqhs].Value = lx2.Substring(1);
                if (dgv[1, dqhs].Value.ToString() != "墩台顶")
                {
                    dgv[26, dqhs].Value = lx1.Substring(1);
                    dgv[24, dqhs].Value = content.Substring(1);
                }
                if (boo) dgv[25, dqhs].Value = lx3.Substring(1);
                else dgv[25, dqhs].Value = "";
            }
            catch (Exception ex)
            {
                cad.SetWindow(1);
                MessageBox.Show(ex.Message, "桩柱墩台", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        #endregion

        #region 检查变截面
        /// <summary>
        /// Only looks at pairs of rows with the same dotted number.
        /// </summary>
        private void 检查变截面_Click(object sender, EventArgs e)
        {
            if (checkBox_abhpl.Checked)
            {
                for (int i = 0; i < dgv.RowCount - 1; i++)
                {
                    if (dgv[0, i + 1].Value == null)
                    {
                        break;
                    }
                    Match mc = Regex.Match(dgv[0, i].Value.ToString(), @"\d+\.\d+\.\d+");
                    string zz1 = mc.Value;
                    mc = Regex.Match(dgv[0, i + 1].Value.ToString(), @"\d+\.\d+\.\d+");
                    string zz2 = mc.Value;
                    if (string.Equals(zz1, zz2))
                    {
                        string jm1 = dgv[8, i].Value.ToString();
                        string jm2 = dgv[8, i + 1].Value.ToString();
                        String regex = @"(\d+)×(\d+)";
                        mc = Regex.Match(jm1, regex);
                        int cc1 = met.szlj(mc.Groups[1].Value);
                        int hc1 = met.szlj(mc.Groups[2].Value);
                        mc = Regex.Match(jm2, regex);
                        int cc2 = met.szlj(mc.Groups[1].Value);
                        int hc2 = met.szlj(mc.Groups[2].Value);
                        // Flags a reduction of more than 100 in either size, e.g. "1000×800" above
                        // it "800×800", unless both texts carry the bracketed pair.
                        if (cc1 - cc2 > 100 || hc1 - hc2 > 100)
                        {
                            if (截面是否有轴线尺寸(jm1) && 截面是否有轴线尺寸(jm2))
                            {
                            }
                            else
                            {
                                dgv.FirstDisplayedScrollingRowIndex = i;
                                DialogResult result = MessageBox.Show("第" + (i + 1) + "行与第" + (i + 2) + "行变截面后方向没有轴线数据，是否不检查继续后面的处理？", "温馨提示！", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                                // No goes on with the next rows; Yes stops the check.
                                if (result == DialogResult.No) continue;
                                else break;
                            }
                        }                        
                    }
                }
            }
            else MessageBox.Show("请按照标准排列才可使用此功能！", "温馨提示！", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        #endregion

        #region 检查是否顶层
        /// <summary>
        /// Starting at the second row, marks a row "墩台顶" when the next row's dotted number differs,
        /// unless its 部位 is "基中检查"; a null next row marks the current row and stops.
        /// </summary>
        private void 检查是否顶层_Click(object sender, EventArgs e)
        {
            if (checkBox_abhpl.Checked)
            {
                for (int i = 1; i < dgv.RowCount - 1; i++)
                {
                    if (dgv[0, i + 1].Value == null)
                    {
                        dgv[1, i].Value = "墩台顶";
                        break;
                    }
                    Match mc = Regex.Match(dgv[0, i].Value.ToString(), @"\d+\.\d+\.\d+");
                    string zz1 = mc.Value;
                    mc = Regex.Match(dgv[0, i + 1].Value.ToString(), @"\d+\.\d+\.\d+");
                    string zz2 = mc.Value;
                    if (!string.Equals(zz1, zz2) && dgv[1, i].Value.ToString() != "基中检查")
                    {
                        dgv[1, i].Value = "墩台顶";
                    }
                }
            }
            else MessageBox.Show("请按照标准排列才可使用此功能！", "温馨提示！", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        #endregion

        #region 自动分析数据
        /// <summary>
        /// Analyses each row that has a 部位, a next row in the same group, an empty column 24 and is
        /// neither "墩台底" nor "墩台顶"; a failing row is reported with its 1-based number and the loop
        /// moves on.
        /// </summary>
        private void 自动分析数据_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                try
                {
                    if (dgv[1, i].Value == null || dgv[1, i].Value.ToString() == "" || dgv[0, i + 1].Value == null)
                        continue;
                    String bw = dgv[1, i].Value.ToString();
                    Match mc = Regex.Match(dgv[0, i].Value.ToString(), @"\d+\.\d+\.\d+");
                    string zz1 = mc.Value;
                    mc = Regex.Match(dgv[0, i + 1].Value.ToString(), @"\d+\.\d+\.\d+");
                    string zz2 = mc.Value;
                    if ((dgv[24, i].Value == null || dgv[24, i].Value.ToString() == "") && bw != "墩台底" && bw != "墩台顶" && string.Equals(zz1, zz2))
                    {
                        dqhs = i;
                        // Order matters: both rows are read, both size lists built, then codes,
                        // reductions and size changes are applied before any strings are written.
                        hqbcsj();
                        hqscsj();
                        本层柱筋数据();
                        上层柱筋数据();
                        柱筋排列();//到了这里不要再操作zhjpl的数值了，否则变截面没法做了；
                        // Fewer than 5 entries means 柱筋排列 found no arrangement, so the row is left
                        // unchanged.
                        if (zhjpl.Count < 5) continue;
                        变截面锚弯分析();
                        规格调整();
                        //--------本层柱筋规格
                        String qz_gg = "";
                        for (int j = 0; j < bc_zhjgg.Count; j++)
                        {
                            qz_gg = qz_gg + "+" + bc_zhjgg[j];
                        }
                        dgv[24, dqhs].Value = qz_gg.Substring(1);
                        //--------本层锚插长度
                        String qz_mw = "";
                        for (int j = 0; j < bc_zhjgg.Count; j += 2)
                        {
                            qz_mw = qz_mw + "+" + jd1;
                            qz_mw = qz_mw + "+" + jd2;
                        }
                        dgv[21, dqhs].Value = qz_mw.Substring(1);
                        //--------保存上层锚柱筋长度
                        int[] cd0 = new int[sc_zhjgg.Count + 1];
                        for (int j = 0; j < sc_zhjgg.Count; j += 2)
                        {
                            cd0[j + 1] = sc_jd1;
                            cd0[j + 2] = sc_jd2;
                        }
                        String mwc = "";
                        // a1 counts this row's bars and b1 the upper row's bars, both from 1;
                        // codes 8, 7 and 6 move both, 0 and 5 only a1 and 1 only b1. E.g. codes
                        // 8,0,8 with 900/1200 give "900+<computed length>+1200".
                        int a1 = 1;
                        int b1 = 1;
                        for (int j = 1; j < zhjpl.Count; j++)
                        {
                            if (zhjpl[j] == 8)
                            {
                                mwc = mwc + "+" + cd0[b1];
                                a1++;
                                b1++;
                            }
                            else if (zhjpl[j] == 7)
                            {
                                mwc = mwc + "+" + met.ceiling(met.mgcd(bc_zhjgg[a1 - 1],
                                dgv[12, dqhs].Value.ToString(), 250) * met.TextToNum(p_setup.xzdjcd) - lg, 10);
                                a1++;
                                b1++;
                            }
                            else if (zhjpl[j] == 6)
                            {
                                mwc = mwc + "+非标";
                                a1++;
                                b1++;
                            }
                            else if (zhjpl[j] == 1)
                            {
                                b1++;
                            }
                            else if (zhjpl[j] == 0)
                            {
                                mwc = mwc + "+" + met.ceiling(met.mgcd(bc_zhjgg[a1 - 1],
                                dgv[12, dqhs].Value.ToString(), 250) * met.TextToNum(p_setup.xzdjcd) - lg, 10);
                                a1++;
                            }
                            else if (zhjpl[j] == 5)
                            {
                                mwc = mwc + "+非标";
                                a1++;
                            }
                        }
                        dgv[22, dqhs].Value = mwc.Substring(1);
                        //--------保存本层锚柱筋长度
                        String zj1 = "";
                        String zj2 = "";
                        a1 = 1;
                        b1 = 1;
                        for (int j = 1; j < zhjpl.Count; j++)
                        {
                            if (zhjpl[j] == 0)
                            {
                                a1++;
                            }
                            else if (zhjpl[j] == 5)
                            {
                                zj1 = zj1 + "+" + a1 + "L" + mwcd(zdmw, bc_zhjgg[a1-1], dgv[12, dqhs].Value.ToString());
                                a1++;
                            }
                            else if (zhjpl[j] == 6)
                            {
                                zj1 = zj1 + "+" + a1 + "L" + mwcd(zdmw, bc_zhjgg[a1 - 1], dgv[12, dqhs].Value.ToString());
                                zj2 = zj2 + "+" + b1 + "L";
                                a1++;
                                b1++;
                            }
                            else if (zhjpl[j] == 1 || zhjpl[j] == 7)
                            {
                                zj2 = zj2 + "+" + b1 + "L";
                                b1++;
                                if (zhjpl[j] == 7)
                                {
                                    a1++;
                                }
                            }
                            else
                            {
                                a1++;
                                b1++;
                            }
                        }
                        // Written only when at least one entry was added, e.g. "+3L" has length 3.
                        if (zj1.Length > 2) dgv[25, dqhs].Value = zj1.Substring(1);
                        if (zj2.Length > 2) dgv[23, dqhs+1].Value = zj2.Substring(1);
                        //--------保存本层上截面搭接方式；
                        本层上_上层下接头();
                        // Labels start with "+", the symbols ($, {, }) stand alone.
                        if (tzh_jt1.Length > 2)dgv[26, dqhs].Value = tzh_jt1.Substring(tzh_jt1.StartsWith("+") ? 1 : 0);
                        if(tzh_jt2.Length>2)dgv[27, dqhs+1].Value = tzh_jt2.Substring(tzh_jt2.StartsWith("+") ? 1 : 0);
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show("第"+(i+1)+"行自动竖向分析失败：" +ex.Message, "错误信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }            
            }
        }

        /// <summary>
        /// 柱筋排列
        /// </summary>
        private void 柱筋排列()
        {
            // Builds one code per bar in the same perimeter order as the size lists; counts above
            // 12 or a count change missing from Database.dat leave the list empty.
            zhjpl = new List<int>();
            if (bc_gs > 12 || hc_gs > 12 || sc_bc_gs > 12 || sc_hc_gs > 12) return;
            string bclj = "";
            string bcuj = "";
            if (bc_gs == sc_bc_gs)
            {
                // Equal counts give an "8" for the corner and each side bar, e.g. 2 side bars give
                // "888".
                for (int i = 1; i <= bc_gs + 1; i++)
                {
                    bclj = bclj + "8";
                }
                bcuj = bclj;
            }
            else
            {
                // Looks up a change such as "3-2" and puts a corner "8" in front of the stored
                // digit strings.
                string tj = bc_gs + "-" + sc_bc_gs;
                for (int i = 0; i < sxcgs.Length; i++)
                {
                    if (tj == sxcgs[i])
                    {
                        bclj = "8" + plwz1[i];
                        bcuj = "8" + plwz2[i];
                        break;
                    }
                }
            }
            string hclj = "";
            string hcuj = "";
            if (hc_gs == sc_hc_gs)
            {
                for (int i = 1; i <= hc_gs + 1; i++)
                {
                    hclj = hclj + "8";
                }
                hcuj = hclj;
            }
            else
            {
                string tj = hc_gs + "-" + sc_hc_gs;
                for (int i = 0; i < sxcgs.Length; i++)
                {
                    if (tj == sxcgs[i])
                    {
                        hclj = "8" + plwz1[i];
                        hcuj = "8" + plwz2[i];
                        break;
                    }
                }
            }
            if (bclj != "" && hclj != "")
            {
                // E.g. 2 side and 1 second-side bar on both rows give "888"+"88"+"888"+"88", so
                // zhjpl holds 0 and then ten 8s.
                String zjpl = bclj + hclj + bcuj + hcuj;
                zhjpl.Add(0);
                for (int i = 1; i <= zjpl.Length; i++)
                {
                    zhjpl.Add(Int32.Parse(zjpl.Substring(i - 1, 1)));
                }
            }
        }

        /// <summary>
        /// Runs only when both rows carry the bracketed pair; when one of the four values drops by
        /// more than lg / bjmcj (integer division, e.g. 600 / 6 = 100), the codes of one side
        /// become 6 where above 1 and 5 otherwise.
        /// </summary>
        private void 变截面锚弯分析()
        {
            if(截面是否有轴线尺寸(jm)&& 截面是否有轴线尺寸(sc_jm))
            {
                int t1 = 1;
                // Consecutive inclusive ranges share their end index, so each corner belongs to
                // both sides; with 2 and 1 bars they are [1,4], [4,6], [6,9], [9,10].
                int t2 = Math.Max(bc_gs, sc_bc_gs) + 2;
                string regex = @"(\d+)×(\d+)\((\d+)×(\d+)\)";
                Match mc = Regex.Match(jm, regex);
                int cc1 = Int32.Parse(mc.Groups[1].Value);
                int hc1 = Int32.Parse(mc.Groups[2].Value);
                int bc1 = Int32.Parse(mc.Groups[3].Value);
                int hc11 = Int32.Parse(mc.Groups[4].Value);
                mc = Regex.Match(sc_jm, regex);
                int cc2 = Int32.Parse(mc.Groups[1].Value);
                int hc2 = Int32.Parse(mc.Groups[2].Value);
                int bc2 = Int32.Parse(mc.Groups[3].Value);
                int hc22 = Int32.Parse(mc.Groups[4].Value);
                if (hc11 - hc22 > lg / bjmcj)
                {
                    for (int j = t1; j <= t2; j++)
                    {
                        if (zhjpl[j] > 1) zhjpl[j] = 6;
                        else zhjpl[j] = 5;
                    }
                }
                t1 = t2; t2 = Math.Max(bc_gs, sc_bc_gs) + Math.Max(hc_gs, sc_hc_gs) + 3;
                if (hc1 - hc2 > lg / bjmcj)
                {
                    for (int j = t1; j <= t2; j++)
                    {
                        if (zhjpl[j] > 1) zhjpl[j] = 6;
                        else zhjpl[j] = 5;
                    }
                }
                t1 = t2; t2 = Math.Max(bc_gs, sc_bc_gs) * 2 + Math.Max(hc_gs, sc_hc_gs) + 4;
                if (bc1 - bc2 > lg / bjmcj)
                {
                    for (int j = t1; j <= t2; j++)
                    {
                        if (zhjpl[j] > 1) zhjpl[j] = 6;
                        else zhjpl[j] = 5;
                    }
                }
                t1 = t2; t2 = Math.Max(bc_gs, sc_bc_gs) * 2 + Math.Max(hc_gs, sc_hc_gs) * 2 + 4;
                if (cc1 - cc2 > lg / bjmcj)
                {
                    // The last side wraps back to the first corner, index 1.
                    if (zhjpl[1] > 1) zhjpl[1] = 6;
                    for (int j = t1; j <= t2; j++)
                    {
                        if (zhjpl[j] > 1) zhjpl[j] = 6;
                        else zhjpl[j] = 5;
                    }
                }
            }          
        }

        /// <summary>
        /// For each code 8 whose size value is smaller than the upper bar's, takes the upper size
        /// when p_setup.szjbd is "下桩查上桩" or the gap is within bxzdnccj, and otherwise turns the
        /// code into 7; e.g. 25 against 28 with a limit of 3 becomes 28.
        /// </summary>
        private void 规格调整()
        {
            int a = 0;
            int b = 0;
            for (int i = 1; i < zhjpl.Count; i++)
            {
                if (zhjpl[i] == 8)
                {
                    if (met.TextToNum(bc_zhjgg[a]) < met.TextToNum(sc_zhjgg[b]))
                    {
                        if (p_setup.szjbd=="下桩查上桩"|| met.TextToNum(sc_zhjgg[b]) - met.TextToNum( bc_zhjgg[a])<= p_setup.bxzdnccj)
                        {
                            bc_zhjgg[a] = sc_zhjgg[b];
                        }
                        else
                        {
                            zhjpl[i] = 7;
                        }
                    }
                    a++;
                    b++;
                }
                else if (zhjpl[i] == 6)
                {
                    a++;
                    b++;
                }
                else if (zhjpl[i] == 0)
                {
                    a++;
                }
                else if (zhjpl[i] == 1)
                {
                    b++;
                }
            }
        }

        /// <summary>
        /// Builds the two joint strings by walking zhjpl with a for this row's bars and b for the
        /// upper row's bars, as 规格调整 does.
        /// </summary>
        private void 本层上_上层下接头()
        {//--------保存本层上截面搭接方式；
            tzh_jt1 = "";
            tzh_jt2 = "";//--------保存本层下截面搭接方式；
            int a = 0;
            int b = 0;
            for (int i = 1; i < zhjpl.Count; i++)
            {
                if (zhjpl[i] == 8)
                {
                    string w1 =met.jtxs(met.TextToNum(bc_zhjgg[a]), p_setup.jtxs);
                    string w2 =met.jtxs(met.TextToNum(sc_zhjgg[b]), p_setup.jtxs);
                    // Equal types append the type, and the upper string also appends this bar's
                    // size when the sizes differ, e.g. 25 under 28 with both "HRB400" gives
                    // "+HRB400" and "+HRB40025".
                    if((w1 == "HRB400" && w2 == "HRB400") || (w1 == "HPB300" && w2 == "HPB300"))
                    {
                        tzh_jt1 = tzh_jt1 + "+" + w1;
                        tzh_jt2 = tzh_jt2 + "+" + w1+((met.TextToNum(bc_zhjgg[a])== met.TextToNum(sc_zhjgg[b]))? "": met.TextToNum(bc_zhjgg[a]).ToString());
                    }
                    else if((w1 != "CRB500" || w2 != "CRB500") && Math.Abs(met.TextToNum(bc_zhjgg[a]) - met.TextToNum(sc_zhjgg[b]))<= p_setup.hjzjycfw)
                    {
                        // "$" when the pair is not both "CRB500" and the size gap is within
                        // hjzjycfw, "}" otherwise.
                        tzh_jt1 = tzh_jt1 + "$";
                        tzh_jt2 = tzh_jt2 + "$";
                    }
                    else 
                    {
                        tzh_jt1 = tzh_jt1 + "}";
                        tzh_jt2 = tzh_jt2 + "}";
                    }
                    a++;
                    b++;
                }
                else if (zhjpl[i] == 7 || zhjpl[i] == 6)
                {
                    // Codes 7 and 6 put "{" in this row's string and the upper bar's type in the
                    // upper string.
                    tzh_jt1 = tzh_jt1 + "{";
                    tzh_jt2 = tzh_jt2 + "+" + met.jtxs(met.TextToNum(sc_zhjgg[b]), p_setup.jtxs);
                    a++;
                    b++;
                }
                else if (zhjpl[i] == 1)
                {
                    tzh_jt2 = tzh_jt2 + "+" + met.jtxs(met.TextToNum(sc_zhjgg[b]), p_setup.jtxs);
                    b++;
                }
                else if (zhjpl[i] == 0 || zhjpl[i] == 5 )
                {
                    tzh_jt1 = tzh_jt1 + "{";
                    a++;
                }
            }
        }
        #endregion
        #region 删除分析数据
        /// <summary>
        /// Clears columns 25 to 31 of every row after a Yes; columns 21 to 24 keep their values, so
        /// rows with column 24 filled are still skipped by 自动分析数据.
        /// </summary>
        private void 删除分析数据_Click(object sender, EventArgs e)
        {
            DialogResult dr = MessageBox.Show("删除所有分析数据？", "提示", MessageBoxButtons.YesNo,MessageBoxIcon.Information);
            if(dr==DialogResult.Yes)
            {
                for (int s = 25; s < 32; s++)
                {
                    for (int i = 0; i < dgv.RowCount; i++)
                    {
                        dgv[s, i].Value = "";
                    }
                }
            }
        }
        #endregion
    }
}
