/*
 * Draws evenly spaced floor distribution bars between two support picks, and turns bar lengths
 * picked from lines or arcs into numbered rows of a rebar detail table. DrawLine and PickLineData
 * each connect to CAD first, then take the bar spec either from a drawing pick or from f_setup.tcj
 * when f_setup.aszpj is set. PickLineData gets its number prefix and start from StartNumber,
 * groups lengths and writes each group through DataToDetaiTable.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Publics;

namespace Floor
{
    public class DuoXianDuan : Ban
    {
        /// <summary>
        /// Shared CAD connection used by every method here; each public method reconnects through
        /// it before issuing prompts.
        /// </summary>
        Acad cad = new Acad();
        public void DrawLine()
        {
            if (!cad.ConnectCAD(g_setup)) return;
            if (!f_setup.aszpj)
            {
                pj = cad.PickFloorReinforcingBars("选择分布筋[$/dg/zdy]:", f_setup.tcj, f_setup.has_zdybh);
            }
            else
            {
                pj = f_setup.tcj;
            }
            double[] pt1 = cad.ClickSelectPoint("选择绘制的支座线:");
            double[] pt2 = cad.ClickSelectPoint(pt1, "");
            // The span is the larger of the x and y distances between the two support picks,
            // truncated to int, so a slanted pick is measured along its dominant axis.
            int a1 = (int)Math.Abs(pt1[0] - pt2[0]);
            int a2 = (int)Math.Abs(pt1[1] - pt2[1]);
            this.jk = Math.Max(a1, a2);
            this.bjqd = LayingRebarOrigin(pj);
            this.jj = met.bjjj(pj);
            // Example: span 3000, offset 200 and spacing 200 give (3000 - 200) / 200 + 1 = 15
            // bars, plus the g_setup.gssrsz adjustment, then rounded.
            this.gs = (int)Math.Round((this.jk - this.bjqd) / this.jj + 1.0f + g_setup.gssrsz); //根数
            cad.AddLayer("横向钢筋", 4);
            cad.AddLayer("纵向钢筋", 6);
            double[] sps = cad.ClickSelectPoint("点击画钢筋位置:");
            double[] spe = cad.ClickSelectPoint(sps, "@");
            int h = 1;
          
            double[] spts = new double[3];
            double[] spte = new double[3];
            for (int i = 0; i < this.gs; i++)
            {
                // A support that is more vertical than horizontal (a1 < a2) gets horizontal bars
                // stepped along y; otherwise vertical bars are stepped along x.
                if (a1 < a2)
                {
                    // h points from pt1 toward pt2, so bars always advance from the first support
                    // pick.
                    if (pt1[1] > pt2[1]) h = -1; else h = 1;
                    spts[0] = sps[0];
                    // The first bar sits half the offset from pt1, then each next one a spacing
                    // further: offset 100 and spacing 200 give 50, 250, 450 and so on.
                    spts[1] = pt1[1] + (this.bjqd / 2 + this.jj * i) * h;

                    spte[0] = spe[0];
                    spte[1] = spts[1];
                    cad.DrawLine("横向钢筋", spts, spte);
                }
                else
                {
                    if(pt1[0]>pt2[0]) h=-1;else h=1;
                    spts[0] = pt1[0] + (this.bjqd / 2 + this.jj * i) * h;
                    spts[1] = sps[1];

                    spte[0] = spts[0];
                    spte[1] = spe[1];
                    cad.DrawLine("纵向钢筋", spts, spte);
                }
            }
        }
        /// <summary>
        /// 抽取线上钢筋数据
        /// </summary>
        public DataTable PickLineData(DataTable dt,string type)
        {
            if (cad.ConnectCAD(g_setup))
            {
                if (!f_setup.aszpj)
                {
                    pj = cad.PickFloorReinforcingBars("选择分布筋[$/dg/zdy]:", f_setup.tcj, f_setup.has_zdybh);
                }
                else
                {
                    pj = f_setup.tcj;
                }
                this.bw = f_setup.bw.Substring(0, 2);
                int[] dbtl =met.BothEndsDeduction_Hook(f_setup.dbkj,pj);
                int ss=dbtl[0];
                int ee=dbtl[1];
                // This local array gs shadows the field this.gs; its two values are passed as the
                // left and right deduction columns, while this.gs holds the running bar count.
                int[] gs = met.BothEndsDeduction_Hook(f_setup.ldw, pj);
                this.jj = met.bjjj(pj);
                string[] ps = this.StartNumber();
                try
                {
                    int atm = (int)(this.jj - 30.0f);
                    List<int> cds;
                    if (type == "圆弧")
                        cds = cad.PickArcLength(ss, ee, g_setup.sqhwzys, atm, ps[0], int.Parse(ps[1]));
                    else
                        cds = cad.PickLineLength(ss, ee, g_setup.sqhwzys, atm, ps[0], int.Parse(ps[1]));
                    
                    // An empty list throws here and the empty catch ends the pick, returning only
                    // the rows already added.
                    this.cd = cds[0];
                    this.gs = 1;
                    int bhs = int.Parse(ps[1]);
                    if (cds.Count > 1)
                    {
                        for (int i = 1; i < cds.Count; i++)
                        {
                            // Lengths within f_setup.schb of the current group's first length join
                            // that group. Example with schb 10 and lengths 1000, 1005, 1200: 1005
                            // makes a count of 2; 1200 writes row 1-2 for length 1000, then, being
                            // last, writes row 3 for length 1200.
                            if (Math.Abs(cds[i] - this.cd) > f_setup.schb)
                            {
                                dt = this.DataToDetaiTable(f_setup.bw,this.pj, this.cd, gs[0], gs[1], this.gs, ps[0]+bhs, (bhs+this.gs-1).ToString(), type, dt);
                                this.cd = cds[i];
                                this.gs = 1;
                                bhs = int.Parse(ps[1]) + i;
                                
                                // The last length always flushes its group, since no later length
                                // would trigger the write.
                                if(i==cds.Count-1)
                                {
                                    dt = this.DataToDetaiTable(f_setup.bw, this.pj, this.cd, gs[0], gs[1], this.gs, ps[0] + bhs, bhs.ToString(), type, dt);
                                }
                            }
                            else
                            {
                                this.gs=this.gs+1;
                                if(i==cds.Count-1)
                                {
                                    dt = this.DataToDetaiTable(f_setup.bw, this.pj, this.cd, gs[0], gs[1], this.gs, ps[0] + bhs, (bhs + this.gs-1).ToString(), type, dt);
                                }
                            }
                        }
                    }
                    else if (cds.Count == 1)
                    {
                        dt = this.DataToDetaiTable(f_setup.bw, this.pj, this.cd, gs[0], gs[1], this.gs, ps[0] + bhs, bhs.ToString(), type, dt);
                    }
                }
                catch
                {
                }
                System.Threading.Thread.Sleep(2000);
            }
            // Runs even when the connection failed, before dt is returned.
            cad.SetWindow(1);
            return dt;
        }

        string[] StartNumber()
        {
            string[] bhs = new string[2];
            // Input "FZ:5" gives prefix "FZ" and start 5; a plain number gives an empty prefix;
            // text without a colon falls back to an empty prefix and start 1.
            string ss = cad.PromptInputString("输入起始编号[FZ[01]串筋号:总根数|根数]", "1");
            if (met.IsNumeric(ss) > 0)
            {
                bhs[0] = "";
                bhs[1] = ss;
            }
            else
            {
                string[] x = ss.Split(':');
                if (x.Length > 1)
                {
                    bhs[0] = x[0];
                    bhs[1] = x[1];
                }
                else
                {
                    bhs[0] = "";
                    bhs[1] = "1";
                }
            }
            return bhs;
        }
        DataTable DataToDetaiTable(string bw, string pj, int cd, int zwz, int ywz, int gs, string bh1, string bh2, string bz, DataTable dt)
        {
            try
            {
                DataRow dr3 = dt.NewRow();
                // Equal numbers give a single label, otherwise a "from-to" range.
                if (met.TextToInt(bh1) == met.TextToInt(bh2))
                    dr3[0] = bh1+"号";
                else  dr3[0] = bh1+"-"+bh2+"号";
                dr3[1] = bw;
                dr3[2] = 1;
                dr3[3] = 200;
                dr3[4] = cd;
                // The count is written in front of the bar spec text in one cell.
                dr3[5] = gs.ToString() + pj;
                dr3[6] = zwz;
                dr3[7] = ywz;
                dr3[8] = bz;
                dr3[9] = "";
                // Any failure, such as a table with fewer than ten columns, is swallowed and dt
                // comes back without the row.
                dt.Rows.Add(dr3);
            }
            catch { }
            return dt;
        }
    }
}
