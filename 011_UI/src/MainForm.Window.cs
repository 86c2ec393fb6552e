/*
 * Saves diagram edits, draws stored polylines into a CAD drawing, and switches the main form
 * between a full layout and a collapsed one. The save handler has two modes. In the common-diagram
 * mode it writes edits back into a serialized table or into separate numbered files. Otherwise it
 * merges rows into the shared Publics.GlobalSetup.jiantu1 table and serializes a compressed copy
 * of it. FormSize records the current bounds in g_setup before it toggles the panels, and
 * SetWindowBounds applies the new bounds.
 */
using System;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace UI
{
    public partial class MainForm : Form
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void 保存常用简图_Click(object sender, EventArgs e)
        {
            
            // The common-diagram path needs more than two grid columns and the "常用简图" mode; any
            // other state falls through to the custom or single-building path.
            if (diagramGrid.ColumnCount > 2 && comboBox_jtqx.Text == "常用简图")
            {
                bool refurbish = false;

                // The stored table is written back at the end only if at least one grid row
                // matched one of its rows.
                DataTable typeTable = (DataTable)DetailGrid.BinaryDeserialize(setPath + "常用简图.dli");
                // The last grid row is not visited.
                for (int i = 0; i < diagramGrid.RowCount - 1; i++)
                {
                    // Only rows marked "√" are saved, and a matched row has its mark cleared.
                    if ((diagramGrid["页面显示", i].Value + "") == "√")
                    {
                        bool rewrite = false;
                        // Every stored row with the same number is updated, so duplicates in the
                        // table all receive the new string.
                        for (int j = 0; j < typeTable.Rows.Count; j++)
                        {                            
                            if (typeTable.Rows[j]["简图编号"].ToString() == (diagramGrid["唯一编号", i].Value + ""))
                            {
                                typeTable.Rows[j]["简图字符串"] = diagramGrid["简图字符串", i].Value + "";
                                diagramGrid["页面显示", i].Value = "";
                                refurbish = true;
                                rewrite = true;
                            }
                        }

                        // An unmatched row becomes its own .boat file only when its unique number
                        // lies in 90000–99999, so 90512 is written and 123 is skipped.
                        if (!rewrite)
                        {
                            int num =  DetailGrid.TextToInt(diagramGrid["唯一编号", i].Value + "");
                            if (num >= 90000 && num <= 99999)
                            {
                                // The file content is the compressed diagram characters, then "|",
                                // then the diagram number.
                                string str = helper.GZipCompressString(diagramGrid["简图字符", i].Value + "") + "|" + diagramGrid["简图编号", i].Value;
                                helper.BinarySerialize(System.Windows.Forms.Application.StartupPath + "\\serialize\\" + diagramGrid["唯一编号", i].Value + ".boat", str);
                            }
                        }
                    }
                }
                if (refurbish) helper.BinarySerialize(setPath + "常用简图.dli", typeTable);

            }
            else
            { 
                if (comboBox_jtqx.Text == "自定义简图" && comboBox_jtfl.Text != "单栋简图表")
                {

                    // The first save copies newTable into the global table, and later saves append
                    // its rows.
                    if (Publics.GlobalSetup.jiantu1 == null && newTable.Rows.Count > 0)
                    {
                        Publics.GlobalSetup.jiantu1 = newTable.Copy();
                    }
                    else {
                        
                        foreach (DataRow d in newTable.Rows)
                        {
                            Publics.GlobalSetup.jiantu1.ImportRow(d);
                        }
                        
                    }

                }
                if (comboBox_jtfl.Text == "单栋简图表")
                {
                    // In single-building mode the grid contents replace the global table entirely.
                    Publics.GlobalSetup.jiantu1 = helper.DataGridViewToDataTable(diagramGrid);
                }

                if (Publics.GlobalSetup.jiantu1 != null)
                {
                    // ToTable builds a new table, so compressing "简图字符" below leaves the global
                    // table unchanged.
                    DataTable da = Publics.GlobalSetup.jiantu1.DefaultView.ToTable();
                    for (int i = 0; i < da.Rows.Count; i++)
                    {
                        da.Rows[i]["简图字符"] = helper.GZipCompressString("" + da.Rows[i]["简图字符串"]);
                    }
                    helper.BinarySerialize(setPath + "单栋简图.dti", da);
                    System.Windows.Forms.MessageBox.Show("简图保存成功");
                    // Clearing newTable stops the same rows from being appended again on the next
                    // save.
                    if (newTable != null) newTable.Rows.Clear();
                }
                

            }




        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ToCad()
        {
            Publics.Acad acad = new Publics.Acad();


            bool ok = acad.ConnectCAD(null);
            // If the connection fails, nothing is drawn and list_ToCad keeps its entries.
            if (!ok) return;
            double[] jd = acad.ClickSelectPoint("请点一下插入吊筋的钢筋线？");
            // Each entry holds a numeric code at [0] and, at [1], polylines separated by '+'. Each
            // polyline is a comma list of alternating integer x and y values.
            for (int i = 0; i < list_ToCad.Count; i++)
            {
                string jijinStr = list_ToCad[i][1];
                string[] jjLineArr = jijinStr.Split('+');
                for (int n = 0; n < jjLineArr.Length; n++)
                {
                    string jjCoordStr = jjLineArr[n];
                    string[] arrLine = jjCoordStr.Split(',');
                    double[] arrDouble = new double[arrLine.Length];
                    for (int c = 0; c < arrLine.Length; c++)
                    {
                        // Even positions are x and become base x + v*50. Odd positions are y and
                        // become base y + (v-45)*-50 - 2250*i. So in entry 0, y=47 gives base y -
                        // 100, and each later entry is shifted 2250 units lower.
                        if (c % 2 == 0)
                            arrDouble[c] = jd[0] + int.Parse(arrLine[c]) * 50;//x
                        else
                            arrDouble[c] = jd[1] + (int.Parse(arrLine[c]) - 45) * -50 - 2250 * i;//y
                    }
                    //分条考虑
                    int jinjinFtNum = int.Parse(list_ToCad[i][0]);
                    // The code is folded into the width, so code 3 gives 20.0003.
                    acad.DrawPolyLine("", arrDouble, 20f + jinjinFtNum/10000f, 4, jinjinFtNum);
                }

            }

            // Clearing the list stops the next export from drawing these lines a second time.
            list_ToCad.Clear();
        }



        [MethodImpl(MethodImplOptions.NoInlining)]
        private void 新增栋号_Click(object sender, EventArgs e)
        {
            FileTree.FormAdds(((Label)sender).Name);
        }


        /// <param name="m">加收缩框用的一些代码</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FormSize(int m)//加收缩框用的一些代码
        {
            // The bounds are stored as the expanded set when the toolbar is shown and the splitter
            // is wider than 100, and as the collapsed "1" set otherwise.
            if (toolStrip1.Visible && splitContainer1.SplitterDistance > 100)
            {
                g_setup.M_x = this.Location.X;
                g_setup.M_y = this.Location.Y;
                g_setup.M_w = this.Size.Width;
                g_setup.M_h = this.Size.Height;
                g_setup.fgkkd = splitContainer1.SplitterDistance;
                SplitterDistanceSaved = splitContainer1.SplitterDistance;

            }
            else
            {
                g_setup.M_x1 = this.Location.X;
                g_setup.M_y1 = this.Location.Y;
                g_setup.M_w1 = this.Size.Width;
                g_setup.M_h1 = this.Size.Height;
            }

            #region 收缩扩展窗体
            // When the toolbar is hidden, the call always expands: it shows the panels and forces
            // m to 2. Otherwise it hides them, and the value passed in chooses the branch.
            if (m > 0)
            {
                bool b = false;
                if (toolStrip1.Visible == false)
                {
                    b = true;
                    m = 2;
                }
                toolStrip1.Visible = b; toolStrip2.Visible = b; tabControl2.Visible = b;
                if (m == 1)
                {
                    label_ctsf.Text = "扩展界面";
                    splitContainer1.SplitterDistance = 0;
                    // The saved collapsed bounds are reused only when they are more than 200
                    // narrower than the expanded width. Otherwise the width is the form width
                    // minus the saved splitter and both toolbar widths, docked at the right of the
                    // primary monitor. For example, 1400-500-30-30 gives 840 and x = screen width
                    // - 830.
                    if (g_setup.M_w1 < g_setup.M_w - 200)
                    {
                        SetWindowBounds(g_setup.M_x1, g_setup.M_y1, g_setup.M_w1, g_setup.M_h1, 0);
                    }
                    else
                    {
                        int c = this.Width - SplitterDistanceSaved - toolStrip1.Width - toolStrip2.Width;
                        SetWindowBounds(SystemInformation.PrimaryMonitorSize.Width - c+10, 0, c, g_setup.M_h, 0);
                    }
                    TopMost = true;
                }
                if (m == 2)
                {
                    label_ctsf.Text = "收缩界面";
                    SetWindowBounds(g_setup.M_x, g_setup.M_y, g_setup.M_w, g_setup.M_h, SplitterDistanceSaved);
                    TopMost = false;
                }
            }
            #endregion
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetWindowBounds(int x, int y, int w, int h, int fgkkd)
        {
            // A width within 20 of the monitor width, or under 300, maximizes the form instead; on
            // a 1920 monitor, 1905 maximizes.
            if (w + 20 > SystemInformation.PrimaryMonitorSize.Width || w < 300)
            {
                this.WindowState = FormWindowState.Maximized;
            }
            else
            {
                this.WindowState = FormWindowState.Normal;
                this.Location = new Point(x, y);
                Size = new Size(w, h);
            }
            // Passing 0 leaves the splitter as it is, which the collapse path relies on.
            if (fgkkd > 0) splitContainer1.SplitterDistance = fgkkd;


        }



        [MethodImpl(MethodImplOptions.NoInlining)]
        private void label_ctsf_Click(object sender, EventArgs e)
        {
            FormSize(1);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            // The designer components are released only on an explicit dispose, not from a
            // finalizer.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
