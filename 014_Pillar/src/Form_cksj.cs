/*
 * Shows the bars of the current row of the main grid (dgv) one per row, lets the user edit them,
 * and writes the edits back to that same row. On load, NewTable builds ten columns and 查看数据_Click
 * reads the row, calls kz_huoquzhujinshuju to lay out the bar list and set zhjgs and the four
 * corner positions, then splits each stored "+"-joined string into a per-bar list. Any list whose
 * count differs from zhjgs is replaced by a default. 写入柱表_Click rejoins the grid columns with "+"
 * and writes a list back only when it differs from its default. Both handlers share dqhs, zhjgs
 * and the parsed strings, so writing assumes 查看数据_Click last ran for the same row.
 */
using Publics;
using System;
using System.Collections;
using System.Drawing;
using System.Collections.Generic;
using System.Data;
using System.Text.RegularExpressions;
using System.Windows.Forms;
namespace Pillar
{
    public partial class Form_cksj : Form
    {
        /// <summary>
        /// Index of the dgv row being shown; 写入柱表_Click writes back to this same row, so it must
        /// not change between loading and writing.
        /// </summary>
        int dqhs;//当前行数
        string jiaojin;//角筋
        string Bce;//b边
        string Hce;//h边
        string azzj;//箍筋
        string bczc;//B边支承      
        string sczc;//H边支承
        string zdmw;//指定名称
        string zdcj;//指定侧筋
        string bcjt;//B边截筋类型
        string scjt;//H边截筋类型
        string tzhzj;//桩纵筋
        /// <summary>
        /// bc_gs and hc_gs are the bar counts taken from the B and H side strings; zhjgs is 4 +
        /// 2·bc_gs + 2·hc_gs, so it is always even.
        /// </summary>
        int bc_gs;//b边根数
        int hc_gs;//h边根数
        int zhjgs;//桩纵筋根数
        /// <summary>
        /// 1-based rows of the four corner bars. Example: bc_gs=2 and hc_gs=1 give 1, 4, 6 and 9
        /// out of 10 rows.
        /// </summary>
        int jiao1;//第1角筋位置
        int jiao2;//第2角筋位置 
        int jiao3;//第3角筋位置
        int jiao4;   //第4角筋位置
        public PillarSetup p_setup;
        Methods met = new Methods();
        DataGridViewEdit edit = new DataGridViewEdit();
        /// <summary>
        /// Bar specs in the order of the grid rows, filled by kz_huoquzhujinshuju.
        /// </summary>
        List<String> zhjgg = new List<string>();//桩纵筋规格
        /// <summary>
        /// Stays empty unless a stored list with exactly zhjgs entries was parsed; 查看数据_Click then
        /// points it at zhjgg.
        /// </summary>
        List<String> tzhgg = new List<string>();//调整后桩纵筋规格
        DataGridView dgv;//主界面datagridview
        ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();
        /// <summary>
        /// copyCell starts as an empty table, so pasting before any copy does nothing.
        /// </summary>
        ArrayList copyDgvData = new ArrayList(); //复制的不同列
        DataTable copyCell = new DataTable();   //复制的单元格 
        /// <summary>
        /// Cell under the last right click, set in dataGridView1_CellMouseDown.
        /// </summary>
        int curRow = 0, curCol = 0;
        /// <summary>
        /// The caller's grid is kept by reference, and every read and write goes to the row
        /// selected in it.
        /// </summary>
        public Form_cksj(DataGridView dgv)
        {
            InitializeComponent();
            this.dgv = dgv;

        }
        //窗口加载
        #region
        private void Form_cksj_Load(object sender, EventArgs e)
        {
            // NewTable has to run first, because the fill code addresses cells by the column names
            // it creates.
            NewTable();
            查看数据_Click(null, null);
            // Row headers are painted from jiao1–jiao4 and zhjgs, which the 查看数据_Click call above
            // has just set.
            dataGridView1.RowPostPaint += new DataGridViewRowPostPaintEventHandler(dataGridView1_RowPostPaint);
            contextMenuStrip1.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip1_ItemClicked);
            dataGridView1.CellMouseDown += new DataGridViewCellMouseEventHandler(dataGridView1_CellMouseDown);

        }
        #endregion
        //新建表头
        #region
        public void NewTable()
        {
            // The three arrays are parallel by index. Several Names match the dgv column names
            // read and written for the same data (bczc, sczc, ZJZDMC, ZJCJCJ, GYD_ZJJTBL,
            // GYD_ZJJTBH), so one key addresses both grids.
            string[] Title = { "角筋", "全截\n面数量", "H边\n数量", "B边支承\n钢筋数量", "H边支承\n钢筋数量", "指定\n名称", "侧筋", "截筋方式", "截筋\nB边开H边", "截筋长度" };
            int[] titleWidth = { 50, 50, 50, 50, 50, 50, 50, 70, 70, 40 };
            string[] Names = { "T_jiao", "T_qjgs", "T_Hgs", "bczc", "sczc", "ZJZDMC", "ZJCJCJ", "GYD_ZJJTBL", "GYD_ZJJTBH", "T_jtcd" };//与Datatable名称对应
            for (int i = 0; i < Title.Length; i++)
            {
                DataGridViewTextBoxColumn column = new DataGridViewTextBoxColumn();
                column.Name = Names[i];
                column.HeaderText = Title[i];
                dataGridView1.Columns.Add(column);
                //禁止自动排序
                dataGridView1.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                dataGridView1.Columns[i].Width = titleWidth[i];

            }
            dataGridView1.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("微软雅黑", 9);
            dataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridView1.DefaultCellStyle.Font = new System.Drawing.Font("微软雅黑", 10.5f);
            dataGridView1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridView1.DefaultCellStyle.WrapMode = DataGridViewTriState.True; //设置自动换行             

        }
        #endregion
        //编号2-1
        #region
        private void dataGridView1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            //设置行标题字体颜色
            Rectangle rectangle = new Rectangle(e.RowBounds.Location.X, e.RowBounds.Location.Y, dataGridView1.RowHeadersWidth - 4, e.RowBounds.Height);
            // r is the 1-based bar number. Corner rows get a "◆" prefix, and rows past zhjgs, such
            // as the blank new-row line, get no text. With zhjgs=10, the eleventh row stays blank.
            int r = e.RowIndex + 1;
            string bh = r + "";
            if (jiao1 == r || jiao2 == r || jiao3 == r || jiao4 == r)
            {
                bh = "◆" + bh;


            }
            else if (r > zhjgs) bh = "";
            // The text is drawn right-aligned inside the row header, 4 px narrower than the
            // header.
            TextRenderer.DrawText(e.Graphics, bh, new Font("微软雅黑", 10), rectangle, dataGridView1.RowHeadersDefaultCellStyle.ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);

        }
        #endregion
        //右键菜单
        #region
        private void dataGridView1_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Only right clicks inside the row range open the menu. Its items are rebuilt on every
            // click, and a click on the row header (column -1) shows it with no items.
            if (e.Button == MouseButtons.Right)
            {
                if (e.RowIndex >= 0 && e.RowIndex < dataGridView1.RowCount)
                {
                    curRow = e.RowIndex;//当前行
                    curCol = e.ColumnIndex;//当前列
                    contextMenuStrip1.Items.Clear();//清理不用的菜单

                    if (curCol > -1)
                    {
                        //选择了1行或几行都可显示菜单
                        contextMenuStrip1.Items.Clear();
                        string[] menuList = { "复制选中数值", "用公式粘贴", "粘贴数值", "清空数据", "删除选中列" };
                        foreach (string s in menuList)
                        {
                            var toolStripMenuItem = new ToolStripMenuItem();

                            toolStripMenuItem.Text = s;
                            contextMenuStrip1.Items.Add(toolStripMenuItem);


                        }

                    }

                    // MousePosition is in screen coordinates, which is what Show(x, y) expects
                    // here.
                    contextMenuStrip1.Show(MousePosition.X, MousePosition.Y);
                }
            }
        }
        /// <summary>
        /// 右键菜单单击事件函数
        /// </summary>
        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Items are matched by their text, so these strings must stay identical to the entries
            // in menuList. Both copy items store the result in copyCell, passing mode 0 or 1.
            if (e.ClickedItem.Text == "复制选中数值")
                copyCell = edit.dgvCopySelectedCell(dataGridView1, 0);//复制不同栏目
                                                                     
            else if (e.ClickedItem.Text == "计算公式")
                edit.SumCell(dataGridView1);
            else if (e.ClickedItem.Text == "求和")
                edit.SumColumn(dataGridView1);                       //求和
            else if (e.ClickedItem.Text == "用公式粘贴")
                copyCell = edit.dgvCopySelectedCell(dataGridView1, 1);//复制单一栏目
            else if (e.ClickedItem.Text == "粘贴数值")
            {
                // Nothing has been copied yet, or the copy was empty.
                if (copyCell.Rows.Count == 0)
                    return;
                edit.dgvPasteCell(dataGridView1, copyCell);           //粘贴不同栏目
            }
            else if (e.ClickedItem.Text == "清空数据")
                edit.dgvDeleteSelectedCell(dataGridView1);            //删除勾选的
            else if (e.ClickedItem.Text == "删除选中列")
                edit.dgvDeleteSelectedColumn(dataGridView1);//删除选中列
        }





        #endregion
        //查看桩截面数据
        #region
        private void 查看数据_Click(object sender, EventArgs e)
        {

            // Reads the selected dgv row. An empty 类型 returns silently, and an empty jtlx or the
            // value 无主筋 returns after a message.
            dqhs = dgv.CurrentRow.Index;
            if (dgv["类型", dqhs].Value == null || dgv["类型", dqhs].Value.ToString() == "") return;
            if (dgv["jtlx", dqhs].Value == null || dgv["jtlx", dqhs].Value.ToString() == "")
            {
                MessageBox.Show("桩截面通长钢筋为空！", "错误提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            string jt_lx = dgv["jtlx", dqhs].Value.ToString();
            if (jt_lx == "无主筋")
            {
                MessageBox.Show("0桩主筋直径！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // 标高差, 底部节点设置 and 顶部节点设置 must hold integers, or int.Parse throws; 角筋, bxmq, hxmq and
            // 保护层 must not be null.
            int zjmd = int.Parse(dgv["标高差", dqhs].Value.ToString());
            jiaojin = dgv["角筋", dqhs].Value.ToString();
            Bce = dgv["bxmq", dqhs].Value.ToString();
            Hce = dgv["hxmq", dqhs].Value.ToString();
            // Concatenating with "" turns a null cell into an empty string instead of throwing.
            azzj = "" + dgv["azuj", dqhs].Value;
            int bccm = int.Parse(dgv["底部节点设置", dqhs].Value.ToString());
            int hccm = int.Parse(dgv["顶部节点设置", dqhs].Value.ToString());
            // Each optional cell below becomes "" when null, which later selects the default list.
            if (dgv["bczc", dqhs].Value != null) bczc = dgv["bczc", dqhs].Value.ToString();
            else bczc = "";
            if (dgv["sczc", dqhs].Value != null) sczc = dgv["sczc", dqhs].Value.ToString();
            else sczc = "";
            if (dgv["ZJZDMC", dqhs].Value != null) zdmw = dgv["ZJZDMC", dqhs].Value.ToString();
            else zdmw = "";
            if (dgv["ZJCJCJ", dqhs].Value != null) zdcj = dgv["ZJCJCJ", dqhs].Value.ToString();
            else zdcj = "";
            if (dgv["GYD_ZJJTBL", dqhs].Value != null) bcjt = dgv["GYD_ZJJTBL", dqhs].Value.ToString();
            else bcjt = "";
            if (dgv["GYD_ZJJTBH", dqhs].Value != null) scjt = dgv["GYD_ZJJTBH", dqhs].Value.ToString();
            else scjt = "";
                           //广联达软件数据
            if (dgv["ZJGZC", dqhs].Value != null) tzhzj = dgv["ZJGZC", dqhs].Value.ToString();
            else tzhzj = "";
            string djz = dgv["保护层", dqhs].Value.ToString();
            // Must come before the row loop, since it sets zhjgs, zhjgg, tzhgg and the corner
            // positions.
            kz_huoquzhujinshuju();
            // RowCount includes the new-row placeholder, so a count above 1 means old data rows
            // are present.
            if (dataGridView1.RowCount > 1) dataGridView1.Rows.Clear();
            //桩纵筋形成新表格
            for (int i = 0; i < zhjgs; i++)
            {
                dataGridView1.Rows.Add();
                dataGridView1["T_jiao", i].Value = zhjgg[i];
            }
            //生成调整后桩纵筋列表，如空则等于桩纵筋列表
            if (!(tzhgg.Count == zhjgs))
                tzhgg = zhjgg;
            //b边支承钢筋列表            
            List<int> bbz = new List<int>();
            if (bczc != "")
            {
                bbz = IntSplit(bczc);
            }
            // Default support list alternates bccm and hccm. For example, bccm=500 and hccm=300
            // with 10 bars give 500,300,500,…; because zhjgs is even, two entries per step fill it
            // exactly.
            if (bczc == "" || bbz.Count != zhjgs)
            {
                bbz = new List<int>();
                for (int i = 0; i < zhjgs; i += 2)
                {
                    bbz.Add(bccm);
                    bbz.Add(hccm);
                }
            }
            //h边支承钢筋列表
            List<int> hbz = new List<int>();
            if (sczc != "")
            {
                hbz = IntSplit(sczc);
            }
            // For HB the H-side support list is left as parsed, since the fill loop never reads it
            // for HB.
            if (jt_lx != "无主筋" && jt_lx != "HB")
            {
                if (sczc == "" || hbz.Count != zhjgs)
                {
                    hbz = bbz;
                }
            }
            //b边截筋列表
            List<string> bjj = new List<string>();
            if (bcjt != "")
            {
                bjj = IntTextSignSplit(bcjt);

            }
            // Default cut type per bar comes from met.jtxs on the bar spec and p_setup.jtxs.
            // p_setup is a public field the caller has to assign before the form loads.
            if (bcjt == "" || bjj.Count != zhjgs)
            {
                bjj = new List<string>();
                for (int i = 0; i < zhjgs; i++)
                {
                    bjj.Add(met.jtxs(met.gjzj(zhjgg[i]), p_setup.jtxs));
                }
            }
            //h边截筋列表
            List<string> hjj = new List<string>();
            if (scjt != "")
            {
                hjj = IntTextSignSplit(scjt);
            }
            if (scjt == "" || hjj.Count != zhjgs)
            {
                // hjj then refers to the same list as bjj.
                hjj = bjj;
            }
            //截筋长度-指定名称列表
            int[] cdzdmwlb = new int[zhjgs];
            // Entries are "n#v" (one bar) or "a-b#v" (a range of bars). The position of '#' picks
            // the case: 1 or 2 means a one- or two-digit bar number, more means a range.
            if (zdmw != "")
            {
                List<string> zdmw_list = IntTextSignSplit(zdmw);
                int pythouge = 0, zhuangjinhao = 0, zjmc_index1 = 0, zjmc_index2 = 0;
                for (int i = 0; i < zdmw_list.Count; i++)
                {
                    pythouge = zdmw_list[i].IndexOf('#');
                    int zdmw_num = int.Parse(zdmw_list[i].Substring(pythouge + 1));//指定名称号
                                                                                   //单个指定名称
                    if (pythouge > 0 && pythouge < 3)
                    {
                        // Example: "3#2" sets cdzdmwlb[2]=2, bar 3 counted from 1.
                        cdzdmwlb[int.Parse(zdmw_list[i].Substring(0, pythouge)) - 1] = zdmw_num;
                    }
                    else if (pythouge > 2)
                    {
                        //多个连续桩指定名称
                        zjmc_index1 = zdmw_list[i].IndexOf('-');
                        zjmc_index2 = int.Parse(zdmw_list[i].Substring(0, zjmc_index1));
                        zjmc_index1 = int.Parse(zdmw_list[i].Substring(zjmc_index1 + 1, pythouge - zjmc_index1 - 1));
                        // Example: "5-8#1" has '-' at 1 and '#' at 3, giving start 5 and end 8, so
                        // indexes 4 to 7 (bars 5–8) get 1.
                        for (zhuangjinhao = zjmc_index2 - 1; zhuangjinhao < zjmc_index1; zhuangjinhao++)
                        {
                            cdzdmwlb[zhuangjinhao] = zdmw_num;
                        }
                    }
                }

            }
            //截筋餐长度-指定侧筋列表
            int[] cdzdcjlb = new int[zhjgs];
            if (zdcj != "")
            {
                // Side bars are stored as "n#" or "a-b#", with nothing after the "#".
                List<string> zdcj_list = IntTextSignSplit(zdcj, @"[0-9]+-[0-9]+#|[0-9]+#");
                int pythouge = 0, zhuangjinhao = 0, zjcj_index1 = 0, zjcj_index2 = 0;
                for (int i = 0; i < zdcj_list.Count; i++)
                {
                    pythouge = zdcj_list[i].IndexOf('#');
                    //单个指定侧筋
                    if (pythouge > 0 && pythouge < 3)
                    {
                        // Same layout as the named list, but a match only marks the bar with 1;
                        // there is no value after '#'.
                        cdzdcjlb[int.Parse(zdcj_list[i].Substring(0, pythouge)) - 1] = 1;
                    }
                    else if (pythouge > 2)
                    {
                        //多个连续桩指定侧筋
                        zjcj_index1 = zdcj_list[i].IndexOf('-');
                        zjcj_index2 = int.Parse(zdcj_list[i].Substring(0, zjcj_index1));
                        zjcj_index1 = int.Parse(zdcj_list[i].Substring(zjcj_index1 + 1, pythouge - zjcj_index1 - 1));
                        for (zhuangjinhao = zjcj_index2 - 1; zhuangjinhao < zjcj_index1; zhuangjinhao++)
                        {
                            cdzdcjlb[zhuangjinhao] = 1;
                        }
                    }
                }
            }
            for (int i = 0; i < zhjgs; i++)
            {
                // Adjusted specs that differ from the original are tinted pink so changes stand
                // out.
                dataGridView1["T_qjgs", i].Value = tzhgg[i];//角筋
                if (!String.Equals(dataGridView1["T_jiao", i].Value.ToString(), tzhgg[i]))
                {
                    dataGridView1["T_qjgs", i].Style.BackColor = Color.LightPink;
                }
                dataGridView1["bczc", i].Value = bbz[i];//B边支承钢筋
                if (cdzdmwlb[i] > 0) dataGridView1["ZJZDMC", i].Value = cdzdmwlb[i];
                if (cdzdcjlb[i] == 1) dataGridView1["ZJCJCJ", i].Value = 1;//指定侧筋
                dataGridView1["GYD_ZJJTBL", i].Value = bjj[i];//B边截筋方式
                //截筋长度
                int jtcd = 0;
                // Only the "标准" cut type gets a computed length; every other type gets 0.
                if (String.Equals(bjj[i], "标准"))
                {
                    jtcd = met.ceiling(met.mgcd(tzhgg[i], djz, 250) * p_setup.djxs, 10);
                }
                dataGridView1["T_jtcd", i].Value = jtcd;

                // For HB: T_Hgs = zjmd + jtcd − bbz − p_setup.zdbhc. The sczc and GYD_ZJJTBH cells
                // stay empty, so write-back leaves those dgv columns untouched.
                if (jt_lx == "HB")
                {
                    dataGridView1["T_Hgs", i].Value = zjmd + jtcd - bbz[i] - p_setup.zdbhc;
                }
                else
                {
                    //桩截面平面数据
                    dataGridView1["sczc", i].Value = hbz[i];
                    dataGridView1["GYD_ZJJTBH", i].Value = hjj[i];
                    //截筋长度                    
                    dataGridView1["T_Hgs", i].Value = zjmd + jtcd + (hbz[i] - bbz[i]);
                }
            }
            // Shows the 1-based dgv row number and its 类型.
            label1.Text = "基础" + (dqhs + 1) + ":" + dgv["类型", dqhs].Value.ToString();
        }


        #endregion
        //桩截面LGdata22为参数
        #region
        public void kz_huoquzhujinshuju()
        {
            // tzhgg gets a new list instead of being cleared, because 查看数据_Click may have made it
            // refer to zhjgg, and clearing it would empty zhjgg too.
            zhjgg.Clear();
            tzhgg = new List<string>();
            //1、角筋
            string jj = met.gjgg(jiaojin);
            //3、生成B边、H边排序列表
            bc_gs = met.gjgs(Bce);//B边根数
            hc_gs = met.gjgs(Hce);//h边根数
            zhjgs = 4 + bc_gs * 2 + hc_gs * 2;//总根数

            // Each corner sits one past the end of the previous side. Example: bc_gs=2, hc_gs=1
            // give 1, 1+2+1=4, 4+1+1=6, 6+2+1=9.
            jiao1 = 1; jiao2 = jiao1 + bc_gs + 1; jiao3 = jiao2 + hc_gs + 1; jiao4 = jiao3 + bc_gs + 1;
            // Bars are listed around the section: corner, B side, corner, H side, corner, B side
            // reversed, corner, H side reversed.
            zhjgg.Add(jj);
            zhongbuzhujinpailie(Bce, 1);//B边
            zhjgg.Add(jj);
            zhongbuzhujinpailie(Hce, 1);//H边
            zhjgg.Add(jj);
            zhongbuzhujinpailie(Bce, 2);//B边
            zhjgg.Add(jj);
            zhongbuzhujinpailie(Hce, 2);//H边
            // Only a stored string longer than 18 characters is parsed, and the adjusted list is
            // taken only when its count equals zhjgs; otherwise tzhgg stays empty.
            if (tzhzj.Length > 18)
            {
                List<string> lb_tzhzj = TextIntSplit(tzhzj);
                if (lb_tzhzj.Count == zhjgs)
                    tzhgg = lb_tzhzj;
            }

        }
        #endregion
        //桩截面2-2 桩衣服-角筋数据
        #region
        private void zhongbuzhujinpailie(string pj, int wz)
        {
            // Each "+" part is passed to met.gs_jb_zj, which fills gs, gj and wdgd by reference;
            // gs copies of gj followed by wdgd are then added. A gs of 0 adds nothing.
            int gs = 0;
            string gj = "";
            float wdgd = 0;
            List<string> bhghg = new List<string>();
            foreach (string s in pj.Split('+'))
            {
                met.gs_jb_zj(s, ref gs, ref gj, ref wdgd);
                for (int i2 = 0; i2 < gs; i2++)
                {
                    bhghg.Add(gj + wdgd);
                }
            }
            //过排钢筋
            if (wz == 2) bhghg.Reverse();
            for (int i = 0; i < bhghg.Count; i++)
            {
                zhjgg.Add(bhghg[i]);
            }

        }
        #endregion
        //提取中文数字号_桩截面
        #region
        private List<string> TextIntSplit(string txt)
        {
            List<string> zijiao6 = new List<string>();
            // Collects each run of digits, letters, then digits or dots. "4C25+2C20" yields "4C25"
            // and "2C20"; text outside the matches is dropped.
            Regex aRegex = new Regex(@"\d+[a-zA-Z]+[0-9.]+");//B1C1A1 
            for (Match m = aRegex.Match(txt); m.Success; m = m.NextMatch())
            {
                zijiao6.Add(m.Value);
            }
            return zijiao6;

        }
        //数字提取
        private List<int> IntSplit(string txt)
        {
            List<int> zijiao6 = new List<int>();
            // Every run of digits becomes one number, so "500+300" gives [500, 300]. A minus sign
            // is ignored ("-50" gives 50), and "1.5" gives [1, 5].
            Regex aRegex = new Regex(@"[0-9]+");//B1C1A1 
            for (Match m = aRegex.Match(txt); m.Success; m = m.NextMatch())
            {
                zijiao6.Add(int.Parse(m.Value));
            }
            return zijiao6;

        }
        //提取中文侧筋指定名称
        private List<string> IntTextSignSplit(string txt, string pattern = @"[0-9]+[-]+[0-9]+[#]+[0-9]+|[0-9]+[#]+[0-9]+")
        {
            List<string> zijiao6 = new List<string>();
            // By default accepts either "a-b#n" or "a#n" anywhere in the text.
            Regex aRegex = new Regex(pattern);//B1C1A1 
            // Only the matched pieces are returned, in order; separators and unmatched text are
            // discarded.
            for (Match m = aRegex.Match(txt); m.Success; m = m.NextMatch())
            {
                zijiao6.Add(m.Value);
            }
            return zijiao6;

        }
        #endregion
        //转储到datagridview1数据
        #region
        private void 写入柱表_Click(object sender, EventArgs e)
        {
            //顺序-角筋、B冠宇、H冠宇、指定、B层数、H层数、桩截面三区范围（废弃）、截筋断法、截筋断值
            List<string> zjj = new List<string>();
            // Each list gets one entry per grid row whose cell is non-null; a list is written back
            // only when its count equals zhjgs.
            List<string> Bgs = new List<string>();
            List<string> Hgs = new List<string>();
            List<string> zdm = new List<string>();
            List<string> ceijin = new List<string>();
            List<string> jtff = new List<string>();
            List<string> jtzj = new List<string>();
            // Distinct support values; more than two cannot be the default alternation.
            HashSet<string> bguanhgui = new HashSet<string>();
            HashSet<string> hguanhgui = new HashSet<string>();
            // A cut type counts as default when it is a substring of this string, which includes
            // 标准, 底边大头 and an empty value.
            string ffleix = "+标准+底边大头";
            // sfbc stays true while every adjusted spec equals its original.
            bool sfbc = true;
            bool sfjt = false;
            bool sfjt2 = false;
            // bmr and hmr stay true while each support value matches the default for its row:
            // 底部节点设置 on even indexes and 顶部节点设置 on odd ones, the same alternation 查看数据_Click
            // generates.
            bool bmr = true, hmr = true;
            // RowCount − 1 skips the new-row placeholder at the end.
            for (int i = 0; i < dataGridView1.RowCount - 1; i++)
            {
                if (dataGridView1["T_qjgs", i].Value != null)
                {
                    zjj.Add(dataGridView1["T_qjgs", i].Value.ToString());
                    if (sfbc && !String.Equals(dataGridView1["T_jiao", i].Value.ToString(), dataGridView1["T_qjgs", i].Value.ToString())) sfbc = false;
                }

                if (dataGridView1["bczc", i].Value != null)
                {
                    bguanhgui.Add(dataGridView1["bczc", i].Value.ToString());
                    Bgs.Add(dataGridView1["bczc", i].Value.ToString());
                    if (dataGridView1["bczc", i].Value.ToString() != ("" + dgv[i % 2 == 0 ? "底部节点设置" : "顶部节点设置", dqhs].Value)) bmr = false;
                }
                if (dataGridView1["sczc", i].Value != null)
                {
                    hguanhgui.Add(dataGridView1["sczc", i].Value.ToString());
                    Hgs.Add(dataGridView1["sczc", i].Value.ToString());
                    if (dataGridView1["sczc", i].Value.ToString() != ("" + dgv[i % 2 == 0 ? "底部节点设置" : "顶部节点设置", dqhs].Value)) hmr = false;
                }
                // Named bars need a non-empty value to be kept; each becomes
                // "row#value" with a 1-based row.
                if (dataGridView1["ZJZDMC", i].Value != null && dataGridView1["ZJZDMC", i].Value.ToString().Length > 0)
                {
                    zdm.Add((i + 1) + "#" + dataGridView1["ZJZDMC", i].Value.ToString());

                }
                if (dataGridView1["ZJCJCJ", i].Value != null && dataGridView1["ZJCJCJ", i].Value.ToString() != "")
                {
                    // Written as "n#" so that 查看数据_Click reads it back with its side-bar pattern.
                    ceijin.Add((i + 1) + "#");
                }
                if (dataGridView1["GYD_ZJJTBL", i].Value != null)
                {
                    jtff.Add(dataGridView1["GYD_ZJJTBL", i].Value.ToString());
                    // sfjt and sfjt2 turn true once any cut type falls outside the defaults, which
                    // allows that list to be written.
                    if (!ffleix.Contains(dataGridView1["GYD_ZJJTBL", i].Value.ToString())) sfjt = true;
                }
                if (dataGridView1["GYD_ZJJTBH", i].Value != null)
                {
                    jtzj.Add(dataGridView1["GYD_ZJJTBH", i].Value.ToString());
                    if (!ffleix.Contains(dataGridView1["GYD_ZJJTBH", i].Value.ToString())) sfjt2 = true;
                }
            }
            //输出 桩截面角筋所有界面一样则独立输出,输出Bbz,Hbz若等于Bhg/Hgs则不输出
            if (!sfbc && zjj.Count == zhjgs) dgv["ZJGZC", dqhs].Value = string.Join("+", zjj);
            // Support lists are written back only when they differ from the default two-value
            // alternation and hold one entry per bar, so the default is not stored.
            if ((bguanhgui.Count > 2 || !bmr) && Bgs.Count == zhjgs) dgv["bczc", dqhs].Value = string.Join("+", Bgs);
            if ((hguanhgui.Count > 2 || !hmr) && Hgs.Count == zhjgs) dgv["sczc", dqhs].Value = string.Join("+", Hgs);
            // A list this window wrote ("n#...") is cleared when its marks are all removed.
            if (zdm.Count > 0) dgv["ZJZDMC", dqhs].Value = string.Join("+", zdm);
            else if (zdmw.Contains("#")) dgv["ZJZDMC", dqhs].Value = "";
            if (ceijin.Count > 0) dgv["ZJCJCJ", dqhs].Value = string.Join("+", ceijin);
            else if (zdcj.Contains("#")) dgv["ZJCJCJ", dqhs].Value = "";
            // Cut-type lists are written only when some entry is non-default and every bar has a
            // value.
            if (sfjt && jtff.Count == zhjgs) dgv["GYD_ZJJTBL", dqhs].Value = string.Join("+", jtff);
            if (sfjt2 && jtzj.Count == zhjgs) dgv["GYD_ZJJTBH", dqhs].Value = string.Join("+", jtzj);
            // The grid is emptied after writing; 查看数据 reloads it from dgv.
            dataGridView1.Rows.Clear();
        }
        #endregion
    }
}
