/*
 * Menu and toolbar click handlers for the main form. They act on the detail grid (DetailGrid), the
 * summary grid (detailGridTwo) and whichever of the two currentGrid points to, or they connect to
 * CAD through a new Acad object and hand the work to its methods. Most grid handlers return early
 * when the grid has fewer than two rows, and several loops stop before the last row. Child forms
 * receive the shared g_setup and t_setup objects. LANMEREXForm and formDiagram are kept as single
 * instances that are reactivated rather than recreated. The summary handler switches currentGrid
 * to the summary grid, and card printing and export then read from that grid.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using Publics;
using FilesList;
using Tool;
using DataTables;
using System.IO;
using System.Resources;
using System.Diagnostics;

namespace UI 
{
    public partial class MainForm
    {
        private void 清除构件重量ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // With fewer than two rows the loop below would have no row to visit.
            if (DetailGrid.RowCount < 2) return;
            // The loop stops before the last row, so the last row is never examined.
            for (int h = 0; h < DetailGrid.RowCount - 1; h++)
            {
                // Only rows that have both a quantity value and a weight value are checked; a
                // weight whose text contains "*" is blanked, and every other weight is kept.
                if (DetailGrid["构件数量", h].Value != null && DetailGrid["构件重量", h].Value != null)
                {
                    if (DetailGrid["构件重量", h].Value.ToString().Contains("*"))
                    {
                        DetailGrid["构件重量", h].Value = "";
                    }
                }
            }
        }
        
        private void 调整料表行高ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 2) return;
            // The height is stored in t_setup before it is applied, so the shared settings object
            // keeps 45 for later use.
            t_setup.Lb_hg = 45;
            // The row range is counted from currentGrid: with 10 rows, rows 0 through 8 are
            // adjusted.
            DetailGrid.TiaoZhengHangGao(0,currentGrid.RowCount-2,t_setup.Lb_hg);
        }

        private void 按备注调整行高ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 2) return;
            DetailGrid.AnBeiZhuTiaoZhengHangGao(currentGrid); 
        }

        private void CAD图形到料表ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Acad acad = new Acad();
            if (!acad.ConnectCAD(g_setup))
            {
                return;
            }
            // Allows at most 99 picks; entering 0 at the prompt ends the loop earlier.
            for (int i = 1; i < 100; i++)
            {
                int num = acad.PromptInputNumber("输入提取图形后可从CAD状态行复制计算式信息(点击右键直接弹出)", 1);
                if (num == 0)
                    break;

                // Element 11 of the returned list decides the target method: an empty string goes
                // to DiagramToDetailTable, and any other value goes to DiagramToDetailTable_wbh.
                ArrayList arrayList = acad.PickShape_Info(0, num, g_setup.sqhwzys);
                if ((string)arrayList[11] == "")
                {
                    DetailGrid.DiagramToDetailTable(currentGrid, arrayList);
                }
                else
                {
                    DetailGrid.DiagramToDetailTable_wbh(currentGrid, arrayList);
                }
            }
            // Runs once after the loop, whether it ended on 0 or after 99 picks.
            acad.SetWindow(1);
        }

        private void 导出文件列表ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FileTree.TreeViewToExcel();
        }

        private void 计算器ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ProcessStartInfo processStartInfo = new ProcessStartInfo();
            processStartInfo.FileName = "calc.exe";
            Process.Start(processStartInfo);
        }

        private void 土木计算ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A new form is built only when none exists or the previous one was closed and
            // disposed; otherwise the existing window is maximized and activated, so only one
            // instance is open at a time.
            if (LANMEREXForm == null || LANMEREXForm.IsDisposed)
            {
                LANMEREXForm = new LANMEREX.LANMEREXForm();
                LANMEREXForm.g_setup = g_setup;
                LANMEREXForm.Show();
            }
            else
            {
                LANMEREXForm.WindowState = FormWindowState.Maximized;
                LANMEREXForm.Activate();
            }
        }

        private void 备忘记录ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The folder is resolved relative to the parent of the startup directory and is
            // created on first use, so the path handed to Process.Start always exists.
            string m_path = Application.StartupPath + "\\..\\备忘录";
            if (!Directory.Exists(m_path))
            {
                Directory.CreateDirectory(m_path);
            }
            Process.Start(m_path);
        }

        private void 屏幕截图ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CaptureImageToolDemo.FormCSharpWinDemo cap = new CaptureImageToolDemo.FormCSharpWinDemo();
            // The capture form is given currentGrid, so it works on whichever grid is active when
            // the menu is clicked.
            cap.dgv = currentGrid;
            cap.Show();
        }

        private void 递增编号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            AscendNumber ascendNumber = new AscendNumber();
            ascendNumber.g_setup = g_setup;
            ascendNumber.Show();
        }

        private void 梁编号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            GirderNumber ascendNumber = new GirderNumber();
            ascendNumber.g_setup = g_setup;
            ascendNumber.Show();
        }

        private void 柱编号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Acad acad = new Acad();
            if (acad.ConnectCAD(g_setup))
                acad.Zhubianhao();
        }


        private void 图层管理ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LayerControl layerControl = new LayerControl();
            layerControl.g_setup = g_setup;
            layerControl.Show();
        }

        private void 删除重叠文字ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Acad acad = new Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            int num = acad.ShanChuChongDieWenZi();
            acad.SetWindow(1);
            // Reports how many places the CAD call returned as deleted.
            MessageBox.Show("删除重叠文字" + num + "处。");
        }

        private void 梁标注分层ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Acad acad = new Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            acad.LayerSplit();
        }

        private void 替换钢筋符号ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ReplaceSymbol ascendNumber = new ReplaceSymbol();
            ascendNumber.Show();
        }

        private void 数量统计ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Acad acad = new Acad();
            if (!acad.ConnectCAD(g_setup)) return;
            System.Data.DataTable dataTable = acad.QuantityStatistics();
            // p0 is the picked point; its Y value is lowered as each line is written, so it ends
            // at the last line written.
            double[] p0 = acad.ClickSelectPoint("点击生成数量统计的位置");
            acad.DimensionText("", "数量统计:", p0, g_setup.bzzg * 1.2f, 0);
            // jsy keeps the starting Y so that the top edge of the frame can be placed relative to
            // the heading after p0 has moved down.
            double jsy = p0[1];
            int len = 0;
            int heji = 0;
            for (int h = 0; h < dataTable.Rows.Count; h++)
            {
                // Each line joins column 0 and column 5 with a comma, and column 5 is also added
                // to the total through TextToInt.
                string lj = dataTable.Rows[h][0] + "," + dataTable.Rows[h][5];
                heji += helper.TextToInt(dataTable.Rows[h][5] + "");
                // Each line sits 1.5 text heights below the previous one; with bzzg 3, that is 4.5
                // drawing units per line.
                p0[1] -= g_setup.bzzg * 1.5;
                // len ends as the character count of the longest line and sets the frame width.
                if (lj.Length > len) len = lj.Length;
                acad.DimensionText("", lj, p0, g_setup.bzzg, 0);
            }
            p0[1] -= g_setup.bzzg * 1.5;
            acad.DimensionText("", "合计:" + heji, p0, g_setup.bzzg, 0);

            // One extra character of width is added as a margin.
            len += 1;
            // The ten values are five X,Y pairs that trace a closed rectangle, starting and ending
            // at the top-left corner.
            double[] p1 = new double[10];
            p1[0] = p0[0] - g_setup.bzzg * 0.7; p1[1] = jsy - g_setup.bzzg * 0.2;
            p1[2] = p1[0]; p1[3] = p0[1] - g_setup.bzzg * 0.3;
            // Width is len × bzzg × 0.7: a longest line of 9 characters gives len 10, and with
            // bzzg 3 that is 21 units.
            p1[4] = p1[0] + len * g_setup.bzzg * 0.7; p1[5] = p1[3];
            p1[6] = p1[4]; p1[7] = p1[1];
            p1[8] = p1[0]; p1[9] = p1[1];
            acad.DrawPolyLine("", p1, 0.25f, -1, -1);
        }

        private void 其他工具ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CadToolForm ascendNumber = new CadToolForm(DetailGrid);
            ascendNumber.g_setup = g_setup;
            ascendNumber.Show();
        }

        private void 料表设置_Click(object sender, EventArgs e)
        {
            // Falls back to DetailGrid when no grid has been made current yet.
            if (currentGrid == null && DetailGrid != null) currentGrid = DetailGrid;
            if (currentGrid.ColumnCount == 0)
            {
                MessageBox.Show("料表为空！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            TableSetupForm tableSetupForm = new TableSetupForm(currentGrid,detailGridTwo);
            tableSetupForm.g_setup = g_setup;
            tableSetupForm.t_setup = t_setup;
            tableSetupForm.mingxibiao = DetailGrid;
            tableSetupForm.xiangmu="";
            // The dialog is modal, so the unit settings below are read only after the user closes
            // it.
            tableSetupForm.ShowDialog();
            // The third argument is true only when the length unit setting equals "毫米".
            Ediagram.List_diagram.SetDanwei(t_setup.Lb_cddwxs,t_setup.Lb_jtcdqz,t_setup.Lb_cddw=="毫米"?true:false);
            int first = currentGrid.FirstDisplayedScrollingRowIndex;
            // Starts at the first visible row and covers up to 20 rows, stopping before the last
            // row: with first 5 and 12 rows, max is Math.Min(25, 11) = 11, so rows 5 to 10 are
            // visited.
            for (int i = first, max = Math.Min(first + 20, currentGrid.RowCount - 1); i < max; i++)
            {
                // Selects the 钢筋图形 cell and clears the selection on the 选择 cell in each visited
                // row.
                currentGrid["钢筋图形", i].Selected = true; currentGrid["选择", i].Selected = false;
            }
        }

        private void 钢筋图形_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 1) return;
            // Keeps a single diagram window, as with LANMEREXForm: a new one is created only when
            // none is open, otherwise the existing one is maximized and activated.
            if (formDiagram == null || formDiagram.IsDisposed)
            {
                formDiagram = new Ediagram.FormDiagram(currentGrid);
                formDiagram.tabControl2 = tabControl2;
                formDiagram.Show();
            }
            else
            {
                formDiagram.WindowState = FormWindowState.Maximized;
                formDiagram.Activate();
            }
        }
        
        private void 简单计算_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 2) return;
            SimpleCompute simpleCompute = new SimpleCompute(currentGrid);
            simpleCompute.g_setup = g_setup;
            simpleCompute.t_setup = t_setup;
            simpleCompute.mingxibiao = DetailGrid;
            simpleCompute.Show();
        }
        
        private void 常用文字_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 2) return;
            CommonText commonText = new CommonText(currentGrid);
            commonText.g_setup = g_setup;
            commonText.Show();
        }

        private void 汇总料表_Click(object sender, EventArgs e)
        {
            if (DetailGrid.RowCount < 2) return;
            // A false result from Number_Weight aborts before the summary dialog opens.
            if(!DetailGrid.Number_Weight(DetailGrid)) return;
            huizongForm dialog = new huizongForm(DetailGrid, detailGridTwo);
            dialog.g_setup = g_setup;
            dialog.t_setup = t_setup;
            dialog.huizongbiao = detailGridTwo;
            dialog.ShowDialog();
            // After the modal dialog closes, the page is switched and quantities, weights and
            // joints are recomputed only when the summary grid holds more than one row.
            if (detailGridTwo.RowCount > 1)
            {
                qiehuandaohuizongyemian();
                DetailGrid.Number_Weight(detailGridTwo);
                DetailGrid.jisuangjietou(detailGridTwo); 
            }
        }

        /// <summary>
        /// Shows the summary tab, makes the summary grid current, copies both header texts from the
        /// detail page, then calls the save handler directly with null sender and arguments.
        /// </summary>
        void qiehuandaohuizongyemian()
        {
            tabControl1.SelectedTab = 汇总表;
            currentGrid = detailGridTwo;
            textBox_ldbh1.Text = textBox_ldbh.Text;
            label_lbmc1.Text = label_lbmc.Text;
            SS_Save_Click(null, null);
        }

        private void 生成料牌_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 2) return;
            if (!DetailGrid.Number_Weight(currentGrid)) return;
            string ldbh = textBox_ldbh.Text;
            string lbmc = label_lbmc.Text;
            // When the summary tab is selected, the header texts come from the copies on the
            // summary page.
            if (tabControl1.SelectedTab.Name == "汇总表")
            {
                ldbh = textBox_ldbh1.Text; lbmc = label_lbmc1.Text;
            }
            string lb_lb = lbmc;
            string[] list = lb_lb.Split('》');
            // With four or more parts, the third and fourth are joined with "—" and any further
            // parts are dropped: "A》B》C》D" is passed on as "ldbh;A;B;C—D".
            if (list.Length > 3)
            {
                list[2] += "—" + list[3];
            }
            // Fewer than three parts means the card cannot be built, and the user is shown a
            // message instead.
            if (list.Length > 2)
            {
                Print_Base print_Base = null;
                // Only the exact value "竖式" selects Print_Card3; any other value selects
                // Print_Card1.
                if (t_setup.Lb_lpys == "竖式")
                    print_Base = new Print_Card3();
                else
                    print_Base = new Print_Card1();
                print_Base.t_setup = t_setup;
                print_Base.PrintPriview(currentGrid, ldbh + ";" + list[0] + ";" + list[1] + ";" + list[2], null, null, "");
            }
            else
                MessageBox.Show("生成料牌失败,因为工程信息不全。\n\n\n\n软件推荐项目，工号，构件类型用《》间隔。", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void 导出机械加工数据_Click(object sender, EventArgs e)
        {
            DetailGrid.kaibojiagongshuju(currentGrid);
        }

        private void 导出Excel_Click(object sender, EventArgs e)
        {
            // Any exception raised during export is caught at the end and its message is shown to
            // the user.
            try
            {
            string filename = "";
            ExcelHelp excelhelp = new ExcelHelp();
            excelhelp.t_setup = t_setup;
            // The branch is chosen by the Name of the selected tab; any other tab exports nothing.
            if (tabControl1.SelectedTab.Name == "统计表")
            {
                if (generalGrid.ColumnCount < 2) return;
                filename = Application.StartupPath + "\\统计表\\";
                if (!Directory.Exists(filename)) Directory.CreateDirectory(filename);
                // The file name combines the label text with a yyMMdd(HHmm) timestamp, so repeated
                // exports in different minutes do not share a name.
                string m_file = filename + label_tjbw.Text + "-" + System.DateTime.Now.ToString("yyMMdd(HHmm)") + ".Xlsx";
                excelhelp.DataGridViewToExcel(m_file, generalGrid,label_tjbw.Text, "统计表" + DateTime.Now.ToString("(yyMMdd-HHmm)"), label_tjzl.Text,label_tjbw.Text,"", true);
            }
            else if (tabControl1.SelectedTab.Name == "明细表" || tabControl1.SelectedTab.Name == "汇总表")
            {
                if (currentGrid.RowCount < 2) return;
                if(!DetailGrid.Number_Weight(currentGrid)) return;
                filename = Application.StartupPath + "\\明细表\\";
                if (!Directory.Exists(filename)) Directory.CreateDirectory(filename);
                
                DataTable dataTable=((DataGridHelper)DetailGrid).DataGridViewToDataTable(currentGrid);
                ToCover();

                ArrayList arrayList = null;
                // The cover list is built only when dataGridView3 has more than one column;
                // otherwise null is passed on to ToExcel.
                if (dataGridView3.ColumnCount > 1)
                {
                    // Items are added in a fixed sequence: two images, the cover grid, then seven
                    // strings.
                    arrayList = new ArrayList();
                    arrayList.Add(pictureBox1.Image);
                    arrayList.Add(pictureBox2.Image);
                    arrayList.Add(dataGridView3);
                    arrayList.Add("编号：" + textBox_bh.Text);
                    arrayList.Add("姓名：" + textBox_xm.Text);
                    arrayList.Add("版本：" + textBox_bw.Text);
                    arrayList.Add(label_xtcs.Text);
                    arrayList.Add(label_bz.Text);
                    arrayList.Add(textBox_bz.Text);
                    arrayList.Add(textBox_rq.Text);
                }
                // The "-汇总简化表" suffix is added only when the current grid is named "dgv2".
                FileTree.ToExcel(dataTable,t_setup.Open_path + (currentGrid.Name == "dgv2" ? "-汇总简化表" : ""),
                    arrayList);
            }
            }
            catch (Exception m_ex)
            {
                MessageBox.Show(m_ex.Message);
            }
        }

        private void 导出PDF_Click(object sender, EventArgs e)
        {
            if (currentGrid.RowCount < 2) return;
            // Six cover fields are passed in order, and the fifth is always empty.
            string[]cover=new string[6]{textBox_bh.Text,textBox_xm.Text,textBox_bw.Text,textBox_bz.Text,"",textBox_rq.Text};
            Export_PDF exportPDF = new Export_PDF();
            exportPDF.t_setup = t_setup;
            if (tabControl1.SelectedTab.Name == "封面")
            {
                exportPDF.Pdf_Only_Cover(dataGridView3, cover, toolStripProgressBar1);
            }
            else
            {
                if (DetailGrid == null) return;
                string ldbh_1 = "";
                string ldmc_1 = "";
                string[] list = new string[3];
                // When the label keeps its default text, list stays as three nulls and the joined
                // title reduces to "》》".
                if (label_lbmc.Text != "当前明细表")
                {
                    list = label_lbmc.Text.Split('》');
                    // Padding to three entries lets list[0] through list[2] be indexed even when
                    // the label has fewer parts; the added entries are null and concatenate as
                    // empty text.
                    if (list.Length < 3) Array.Resize(ref list, 3);
                    ldmc_1 = "项目名称：" + list[0] + "  施工部位：" + list[1] + "  编制人：" + list[2];
                }
                if (tabControl1.SelectedTab.Name != "汇总表")
                {
                    for (int i = 0; i < DetailGrid.RowCount - 1; i++)
                    {
                        // Renumbers the 序号 column from 1 on every detail row except the last, so
                        // the exported PDF shows consecutive numbers.
                        DetailGrid["序号", i].Value = i + 1;
                    }
                    // When Dygmz is set, the number string gains three further t_setup values
                    // after ";1;".
                    if (!t_setup.Dygmz)
                        ldbh_1 = textBox_ldbh.Text + ";1";
                    else
                        ldbh_1 = textBox_ldbh.Text + ";1;" + t_setup.Kzdj + ";共计划图张" + t_setup.Tqd + t_setup.Mgcs;
                    exportPDF.Pdf_Page(DetailGrid, dataGridView3, list[0] + "》" + list[1] + "》" + list[2], ldbh_1, cover, toolStripProgressBar1, ldmc_1);
                }
                else
                {
                    // The summary export takes its title and number from the summary page's number
                    // text split on ';'.
                    string[] lbh = textBox_ldbh1.Text.Split(';');
                    DataGridView dgv_null = new DataGridView();
                    // Exactly three parts are used directly; any other count falls back to fixed
                    // default text, and an empty new DataGridView takes the place of the cover
                    // grid.
                    if (lbh.Length == 3)
                        exportPDF.Pdf_Page(detailGridTwo,dgv_null, lbh[1] + "》" + lbh[2] + "》" + "编制人：", lbh[0] + ";1", lbh, toolStripProgressBar1, ldmc_1);
                    else
                        exportPDF.Pdf_Page(detailGridTwo, dgv_null, "部位》下料》编制人：", "XXXX;1", lbh, toolStripProgressBar1, ldmc_1);
                }
            }
        }
    }
}
