/*
 * Lets the user pick rectangular slab regions in a CAD drawing, draws rebar symbols with their
 * count and length for each pick, and records each bar type in a DataGridView schedule. Both
 * methods share one Acad connection and write shared working values (pj, jj, b2, h2, xcd, xgs and
 * others) declared on Ban before using them. Each pick round reads point coordinates, finds the
 * first blank schedule row, then either reuses a matching row's label and raises its count or
 * numbers a new label. Escape on the first prompt ends the loop, and the CAD window is restored
 * afterwards.
 */
using Publics;
using System;
using System.Windows.Forms;

namespace Floor
{
    public class FenBuCyvatix : Ban
    {
        /// <summary>
        /// Single CAD connection used by both methods; each method calls ConnectCAD on it before
        /// any drawing or point picking.
        /// </summary>
        Acad cad = new Acad();
        /// <summary>
        /// 拾取分部筋
        /// </summary>
        public void PickTemperatureSteel(DataGridView dgv)//拾取分部筋
        {
            if (!cad.ConnectCAD(g_setup)) return;
            cad.AddLayer("结构-板", 5);
            string[] axis = { "X", "Y" };
            // The bar spec comes from f_setup.wdj, and jj, the spacing derived from it by
            // met.bjjj, is the divisor for every count below.
            pj = f_setup.wdj;
            jj = met.bjjj(pj);
            // Caps a session at 99 regions; Esc on a prompt throws, which the catch turns into a
            // break.
            for (int count = 1; count < 100; count++)
            {
                double[] xy = new double[4];

                double[] xyz = new double[2];
                try
                {
                    for (int i = 0; i < 2; i++)
                    {
                        // For axis i only component i of the clicked point is kept, so xy becomes
                        // {xMin, xMax, yMin, yMax} once each pair is swapped into order.
                        xyz = cad.ClickSelectPoint(axis[i] + "轴分布筋起始范围(Esc结束)");

                        xy[0 + 2 * i] = xyz[i];
                        xyz = cad.ClickSelectPoint(xyz, axis[i] + "轴分布筋终止范围(Esc结束)");
                        xy[1 + 2 * i] = xyz[i];
                        if (xy[1 + 2 * i] < xy[2 * i]) { double t = xy[2 * i]; xy[2 * i] = xy[1 + 2 * i]; xy[1 + 2 * i] = t; }
                    }
                }
                catch (Exception) { break; }
                // kongBia is the first row whose column 0 is blank; if no row is blank it stays 0,
                // and the reuse and numbering scans below then examine nothing.
                int kongBia = 0, i_xuanze = 0;
                for (int i = 0; i < dgv.RowCount; i++)
                {
                    if (dgv[0, i].Value == null || string.IsNullOrWhiteSpace(dgv[0, i].Value.ToString()))
                    {
                        kongBia = i;
                        break;
                    }
                }


                b2 = met.ceiling(xy[1] - xy[0], 5);
                h2 = met.ceiling(xy[3] - xy[2], 5);
                i_xuanze = kongBia;
                bianhao = "";
                // With f_setup.xthb set, a region reuses an existing row when its label, spec and
                // rounded spans b2/h2 all match, and that row's count gs goes up by one instead of
                // a new row being added.
                if (f_setup.xthb)
                {
                    for (int i = 0; i < kongBia; i++)
                    {
                        if (dgv["xpj", i].Value == null || dgv["xpj", i].Value.ToString() == "") continue;
                        if (dgv["bz", i].Value.ToString() == "板温度筋" && dgv["xpj", i].Value.ToString() == pj)
                        {
                            if (int.Parse(dgv["xb", i].Value.ToString()) == b2 && int.Parse(dgv["yb", i].Value.ToString()) == h2)
                            {
                                bianhao = dgv["bjlxh", i].Value.ToString();
                                dgv["gs", i].Value = int.Parse(dgv["gs", i].Value.ToString()) + 1;
                                i_xuanze = i;
                                break;
                            }
                        }
                    }
                }
                // A new label takes the number of the nearest temperature-bar row above the blank
                // row, plus one, with the suffix FI; if met.TextToInt gives 3 for that row, the
                // label is 4FI.
                if (bianhao == "")
                {
                    int nubh = 0;
                    for (int i = kongBia - 1; i >= 0; i--)
                    {
                        if (dgv["bz", i].Value.ToString() == "板温度筋")
                        {
                            nubh = met.TextToInt(dgv["bjlxh", i].Value.ToString());
                            break;
                        }
                    }
                    bianhao = (nubh + 1).ToString() + "FI";
                }

                //绘图
                xcd = met.ceiling(b2 + f_setup.wdjdj * 2 + f_setup.wdjcdqz, f_setup.wdjcdqz);
                // Count is h2/jj minus (1 - gssrsz), rounded; with h2 1000, jj 200 and gssrsz 0.5
                // that is 4.5, and Math.Round's default banker's rounding gives 4.
                xgs = (int)Math.Round(h2 / jj - (1 - g_setup.gssrsz));
                double[] xy2 = new double[8];
                double[] pt = new double[3];
                // Four-point polyline for the X bar: it runs along the region's vertical middle
                // from xMin - wdjdj for length xcd, and both ends drop by wzmbh.
                xy2[2] = xy[0] - f_setup.wdjdj;
                xy2[3] = (xy[2] + xy[3]) / 2;
                xy2[0] = xy2[2];
                xy2[1] = xy2[3] - f_setup.wzmbh;
                xy2[4] = xy2[2] + xcd;
                xy2[5] = xy2[3];
                xy2[6] = xy2[4];
                xy2[7] = xy2[1];
                cad.DrawPolyLine("结构-板", xy2, g_setup.hxxk);
                pt[0] = (xy[0] + xy[1]) / 2 + 50;
                pt[1] = xy2[3] + 50;

                cad.DimensionText("结构-板", xgs + "根␣" + xcd, pt, g_setup.bzzg);
                pt[1] -= 100 + g_setup.bzzg;
                cad.DimensionText("结构-板", bianhao, pt, g_setup.bzzg);

                // Resets the text height from xy2[3], the middle Y of the X bar; this must run
                // before xy2 is overwritten for the Y bar.
                pt[1] = xy2[3] + 50;
                ycd = met.ceiling(h2 + f_setup.wdjdj * 2 + f_setup.wdjcdqz, f_setup.wdjcdqz);
                ygs = (int)Math.Round(b2 / jj - (1 - g_setup.gssrsz));
                // Y bar mirrors the X bar: vertical along the horizontal middle from yMin - wdjdj
                // for length ycd, with both ends stepping right by wzmbh.
                xy2[2] = (xy[0] + xy[1]) / 2;
                xy2[3] = xy[2] - f_setup.wdjdj;
                xy2[0] = xy2[2] + f_setup.wzmbh;
                xy2[1] = xy2[3];
                xy2[4] = xy2[2];
                xy2[5] = xy2[3] + ycd;
                xy2[6] = xy2[0];
                xy2[7] = xy2[5];
                cad.DrawPolyLine("结构-板", xy2, g_setup.hxxk);
                pt[0] -= 100;
                // 1.571 rad is about 90°, so the Y bar's count and length text reads vertically,
                // 100 units left of the X text.
                cad.DimensionText("结构-板", ygs + "根␣" + ycd, pt, g_setup.bzzg, 1.571f);
                // A reused row already had its count raised, so only a new label writes a row.
                if (i_xuanze < kongBia) continue;
                // Values go into row kongBia, the blank row found above, after Rows.Add adds
                // another row.
                dgv.Rows.Add();
                dgv["bjlxh", kongBia].Value = bianhao;
                dgv["bz", kongBia].Value = "板温度筋";
                dgv["gs", kongBia].Value = 1;
                dgv["b1", kongBia].Value = f_setup.wzmbh;
                dgv["xb", kongBia].Value = b2;
                dgv["b3", kongBia].Value = f_setup.wzmbh;
                dgv["h1", kongBia].Value = f_setup.wzmbh;
                dgv["yb", kongBia].Value = h2;
                dgv["h3", kongBia].Value = f_setup.wzmbh;
                dgv["xpj", kongBia].Value = pj;
                // The last column is assumed to be a checkbox-style flag and is cleared for each
                // new row.
                dgv[dgv.ColumnCount - 1, kongBia].Value = false;
            }
            cad.SetWindow(1);
        }


        /// <summary>
        /// 拾取分布筋
        /// </summary>
        public void PickScatterSteel(DataGridView dgv)//拾取分布筋
        {
            if (!cad.ConnectCAD(g_setup)) return;
            cad.AddLayer("结构-钢筋", 2);
            string[] axis = { "X", "Y" };
            pj = f_setup.fbj;
            jj = met.bjjj(pj);
            // bjqd is half of LayingRebarOrigin(pj) plus 20, and each span loses it before bar
            // counting.
            bjqd = LayingRebarOrigin(pj) / 2 + 20;//布筋起点
            for (int count = 1; count < 100; count++)
            {
                // xy[0..3] are up to four X boundaries and xy[4..7] up to four Y boundaries; the
                // checks below treat an entry left at 0 as a boundary that was never picked.
                double[] xy = new double[8];
                try
                {
                    for (int i = 0; i < 2; i++)
                    {
                        double[] xyz = cad.ClickSelectPoint(axis[i] + "轴分布筋起始范围(Esc结束)");
                        xy[4 * i] = xyz[i];
                        for (int j = 1; j < 4; j++)
                        {
                            try
                            {
                                // Each later point is picked relative to the previous one, and
                                // Enter ends that axis early through the inner catch without
                                // ending the session.
                                xyz = cad.ClickSelectPoint(xyz, axis[i] + "轴分布筋区域" + (j + 1) + "范围(Enter结束)");
                                xy[j + 4 * i] = xyz[i];
                            }
                            catch { break; }
                        }
                    }
                }
                catch { break; }//结束

                //绘图
                try //拾取发生错误停止绘图在循环开始的时候复位
                {
                    string str1 = "";
                    string str2 = "";
                    gs1 = 0;
                    gs2 = 0;
                    // X bars are drawn only when all four X boundaries exist: their length comes
                    // from the middle X interval, and their count adds the first and, if picked,
                    // the third Y interval.
                    if (xy[3] != 0)
                    {
                        xcd = met.ceiling(Math.Abs(xy[2] - xy[1]) + f_setup.fbjdj * 2 + f_setup.fbjcdqz, f_setup.fbjcdqz);
                        // Per interval: round((span - bjqd) / jj + 1 + gssrsz); with span 2000,
                        // bjqd 70, jj 200 and gssrsz 0 this is 10.65, giving 11 bars.
                        gs1 = (int)Math.Round((Math.Abs(xy[5] - xy[4]) - bjqd) / jj + 1 + g_setup.gssrsz);
                        if (xy[7] != 0) gs2 = (int)Math.Round((Math.Abs(xy[7] - xy[6]) - bjqd) / jj + 1 + g_setup.gssrsz);
                        xgs = gs1 + gs2;
                        str1 = xgs + "根␣" + xcd;
                    }
                    gs1 = 0;
                    gs2 = 0;
                    // Y bars mirror the X case: length from the middle Y interval, and count over
                    // the first and third X intervals.
                    if (xy[7] != 0)
                    {
                        ycd = met.ceiling(Math.Abs(xy[6] - xy[5]) + f_setup.fbjdj * 2 + f_setup.fbjcdqz, f_setup.fbjcdqz);
                        gs1 = (int)Math.Round((Math.Abs(xy[1] - xy[0]) - bjqd) / jj + 1 + g_setup.gssrsz);
                        if (xy[3] != 0) gs2 = (int)Math.Round((Math.Abs(xy[3] - xy[2]) - bjqd) / jj + 1 + g_setup.gssrsz);
                        ygs = gs1 + gs2;
                        str2 = ygs + "根␣" + ycd;
                    }
                    int kongBia = 0, i_xuanze = 0;
                    for (int i = 0; i < dgv.RowCount; i++)
                    {
                        if (dgv[0, i].Value == null || string.IsNullOrWhiteSpace(dgv[0, i].Value.ToString()))
                        {
                            kongBia = i;
                            break;
                        }
                    }

                    i_xuanze = kongBia;
                    bianhao = "";
                    if (f_setup.xthb)
                    {
                        for (int i = 0; i < kongBia; i++)
                        {
                            if (dgv["xpj", i].Value == null || dgv["xpj", i].Value.ToString() == "") continue;
                            if (dgv["bz", i].Value.ToString() == "板分布筋" && (string)dgv["xpj", i].Value == pj)
                            {
                                // Matching compares the rounded middle intervals, the same spans
                                // later stored in the xb and yb columns.
                                if (int.Parse(dgv["xb", i].Value.ToString()) == met.ceiling(Math.Abs(xy[2] - xy[1]), 5) && int.Parse(dgv["yb", i].Value.ToString()) == met.ceiling(Math.Abs(xy[6] - xy[5]), 5))
                                {
                                    bianhao = dgv["bjlxh", i].Value.ToString();
                                    dgv["gs", i].Value = int.Parse(dgv["gs", i].Value.ToString()) + 1;
                                    i_xuanze = i;
                                    break;
                                }
                            }
                        }
                    }
                    if (bianhao == "")
                    {
                        int nubh = 0;
                        for (int i = kongBia - 1; i >= 0; i--)
                        {
                            if (dgv["bz", i].Value.ToString() == "板分布筋")
                            {
                                nubh = met.TextToInt(dgv["bjlxh", i].Value.ToString());
                                break;
                            }
                        }
                        // Scatter-bar labels use the suffix A and their own numbering, separate
                        // from the FI labels.
                        bianhao = (nubh + 1).ToString() + "A";
                    }


                    double[] XY = new double[3];
                    // The label anchor is the centre of the picked extent, using the outer
                    // boundary when four points exist and the first interval otherwise.
                    if (xy[3] != 0)
                        XY[0] = (xy[0] + xy[3]) / 2;
                    else
                        XY[0] = (xy[0] + xy[1]) / 2;
                    if (xy[7] != 0)
                        XY[1] = (xy[4] + xy[7]) / 2;
                    else
                        XY[1] = (xy[4] + xy[5]) / 2;

                    // k estimates half the text width at about a third of the text height per
                    // character of the longer string, so the box fits the widest line.
                    float k = Math.Max(str1.Length, str2.Length) * g_setup.bzzg * 0.33f;
                    XY[0] -= k;
                    XY[1] += g_setup.bzzg;

                    // Closed five-point rectangle 2k wide and 2.3 text heights tall, starting one
                    // text height above the anchor.
                    double[] xyLine = new double[10];
                    xyLine[0] = XY[0];
                    xyLine[1] = XY[1];
                    xyLine[2] = XY[0];
                    xyLine[3] = XY[1] - g_setup.bzzg * 2.3;
                    xyLine[4] = XY[0] + k * 2;
                    xyLine[5] = xyLine[3];
                    xyLine[6] = xyLine[4];
                    xyLine[7] = XY[1];
                    xyLine[8] = XY[0];
                    xyLine[9] = XY[1];
                    cad.DrawPolyLine("结构-钢筋", xyLine, 0.25f);

                    // The label, then the X line, then the Y line are stacked about one text
                    // height apart inside the box; an empty string is skipped but its slot stays.
                    XY[0] += 50;
                    cad.DimensionText("结构-钢筋", bianhao, XY, g_setup.bzzg);
                    XY[1] -= g_setup.bzzg * 1.1;
                    if (str1 != "") cad.DimensionText("结构-钢筋", str1, XY, g_setup.bzzg);
                    XY[1] -= g_setup.bzzg;
                    if (str2 != "") cad.DimensionText("结构-钢筋", str2, XY, g_setup.bzzg);

                    if (i_xuanze < kongBia) continue;
                    dgv.Rows.Add();
                    dgv["bjlxh", kongBia].Value = bianhao;
                    dgv["bz", kongBia].Value = "板分布筋";
                    dgv["gs", kongBia].Value = 1;
                    // Positional columns 3–5 get X interval widths and 6–8 get Y interval widths,
                    // with 0 for any boundary not picked.
                    for (int i = 1; i < 4; i++)
                        dgv[2 + i, kongBia].Value = xy[i] != 0 ? Math.Max(met.ceiling(Math.Abs(xy[i] - xy[i - 1]), 5), 0) : 0;
                    for (int i = 5; i < 8; i++)
                        dgv[1 + i, kongBia].Value = xy[i] != 0 ? Math.Max(met.ceiling(Math.Abs(xy[i] - xy[i - 1]), 5), 0) : 0;
                    dgv["xpj", kongBia].Value = pj;
                    dgv[dgv.ColumnCount - 1, kongBia].Value = false;
                }
                catch (Exception ex) { cad.SetWindow(1); MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information); }
            }
            cad.SetWindow(1);
        }
    }
}
