/*
 * Turns picks made in a CAD drawing into slab bottom-rebar rows in a table and into labels on the
 * 配筋图 layer, and adds two small picking helpers. PickRectangleFloor runs a repeated session on the
 * shared cad connection. For each slab it gathers edge coordinates and bar specs, then derives
 * segment widths, bar counts and bar lengths. It then reuses a matching table row or appends a new
 * one, and writes the labels, calling DrawLine_X and DrawLine_Y when leader lines are chosen.
 * Sizes, spacings and switches come from g_setup, f_setup and members not declared here.
 * PickGirderLineLayerName returns picked layer names, and bilishiqu derives a scale factor from
 * two points and two typed distances.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Tool;
using Publics;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
namespace Floor
{
    /// <summary>
    /// Keeps one pick's results (b1–b4, h1–h4, gs1, gs2, xcd, ycd, bianhao and others) in fields it
    /// does not declare, so each slab's values stay there until the next pick overwrites them.
    /// </summary>
    public class BanCyvatix : Ban
    {
        /// <summary>
        /// The single CAD connection wrapper, created in the constructor and used by every method;
        /// each public method calls ConnectCAD before using it.
        /// </summary>
        Acad cad;

        /// <summary>
        /// 直接坐标方式进行板表编辑
        /// </summary>
        /// <param name="dgv">板表</param>
        /// <param name="dgv2">梁表（为了检查旧编号）</param>
        /// <param name="blx">板类型</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string PickRectangleFloor(DataGridView dgv, DataGridView dgv2, string blx)
        {

            {
                // Becomes the return value. It is only set to the _01/_02/_03 extraction error
                // texts; the manual-click errors are shown in message boxes instead and leave it
                // empty.
                string biaozhu = "";
                // When the connection fails, the loop is skipped and the method falls through to
                // SetWindow and returns an empty string.
                if (cad.ConnectCAD(g_setup))
                {
                    cad.AddLayer("配筋图", 6);
                    // co[0] and co[1] are the default x and y specs, used again later as fallbacks
                    // when a pick returns an empty spec.
                    string[] co = TextBoxValue(f_setup.bdj);//默认配筋
                    xpj = co[0];//x方向配筋
                    ypj = co[1];//y方向配筋

                    string[] rebarlayername = {
                        "承重区域主筋",
                        "加强区域主筋"
                    };
                    ArrayList allData = new ArrayList();
                    List<double> xcoordinate = new List<double>();//x向坐标
                    List<double> ycoordinate = new List<double>();//y向坐标
                    // Each pass handles one slab, for at most 99 passes. Every break leaves the
                    // whole session, so a stop, an empty pick or a data error ends further
                    // picking, while rows already written stay in the table.
                    for (int t = 1; t < 100; t++)
                    {
                        allData.Clear();
                        xcoordinate.Clear();
                        ycoordinate.Clear();
                        // With aszpj off and lqcc on, the bar specs are picked before the
                        // coordinates; in other cases xpj and ypj keep the defaults or take the
                        // values from PickFloorData.
                        if (f_setup.aszpj == false && f_setup.lqcc)
                        {
                            xpj = cad.PickFloorReinforcingBars(rebarlayername[0], co[0], f_setup.has_zdybh);
                            if (xpj == "stop")
                            {
                                break;
                            }
                            else if (xpj.Contains(','))
                            {
                                // A single pick that returns text with a comma fills both specs at
                                // once, and the second pick is skipped; for example, "A,B" gives
                                // xpj "A" and ypj "B".
                                string[] splits = xpj.Split(',');
                                xpj = splits[0];
                                ypj = splits[1];
                            }
                            else
                            {
                                ypj = cad.PickFloorReinforcingBars(rebarlayername[1], co[1], f_setup.has_zdybh);
                            }
                            // A "stop" from either pick ends the session before any coordinates
                            // are taken.
                            if (ypj == "stop")
                            {
                                break;
                            }
                        }
                        double[] pt;
                        if (f_setup.lqcc == false)
                        {
                            // The result is laid out as [0] x coordinate list, [1] y coordinate
                            // list, [2] x spec and [3] y spec. An empty result is treated as the
                            // user ending the session rather than as an error.
                            allData = cad.PickFloorData(f_setup.lbx, co[0], f_setup.has_zdybh, g_setup.gldydx, f_setup.scbzcc);
                            if (allData.Count == 0)
                            {
                                break;
                            }
                            else if (allData.Count != 4)
                            {
                                biaozhu = "提取数据出错_01！";
                                break;
                            }
                            else
                            {
                                xcoordinate = (List<double>)allData[0];
                                // Coordinates come in edge pairs, so each list must hold at least
                                // two pairs and be of even length. The segment maths below reads the first two
                                // and last two entries.
                                if (xcoordinate.Count < 4 || xcoordinate.Count % 2 > 0)
                                {
                                    biaozhu = "提取数据出错_02！";
                                    break;
                                }
                                ycoordinate = (List<double>)allData[1];
                                if (ycoordinate.Count < 4 || ycoordinate.Count % 2 > 0)
                                {
                                    biaozhu = "提取数据出错_03！";
                                    break;
                                }
                                // An empty picked spec falls back to the default from co.
                                xpj = (string)allData[2] == "" ? co[0] : (string)allData[2];
                                ypj = (string)allData[3] == "" ? co[1] : (string)allData[3];
                            }
                        }
                        else
                        {
                            // Slot 0 is reserved and is later overwritten with the number of y
                            // values. The x values follow it, then the y values.
                            List<double> list = new List<double>();
                            list.Add(0);
                            int tucengshu = 1;
                            pt = new double[3];
                            // Caps the clicks per direction at 4 or 20, counting the first click.
                            int enzheng = f_setup.lqcc_4d == true ? 4 : 20;
                            // Pass u=0 records the x component of each point and pass u=1 the y
                            // component. A failed first click in either pass ends both passes.
                            for (int u = 0; u < 2; u++)
                            {
                                try
                                {
                                    pt = cad.ClickSelectPoint(rebarlayername[u] + "等级号");
                                }
                                catch
                                {
                                    break;
                                }
                                list.Add(pt[u]);
                                // Each later click is taken relative to the previous point. The
                                // first failure ends the pass, and tucengshu keeps the click count
                                // reached.
                                for (int y = 1; y < enzheng; y++)
                                {
                                    try
                                    {
                                        pt = cad.ClickSelectPoint(pt, rebarlayername[u] + "等级号" + (y + 1) + "层");
                                        list.Add(pt[u]);
                                        tucengshu = y + 1;
                                    }
                                    catch
                                    {
                                        break;
                                    }
                                }
                            }
                            // The split below uses list[0] as the length of the y list.
                            list[0] = tucengshu;
                            int count = list.Count;
                            if (count == 1)
                            {
                                MessageBox.Show("取得【是】？亲，本命令是在“配筋图”图层里总共取得2个坐标。" + "\r\n\r\n" + "   请重新取得边界线坐标！");
                                break;
                            }
                            else if ((count - 1) % 2 > 0 || list[0] % 2 > 0 || list[0] < 4 || count - 1 - list[0] < 4)
                            {
                                MessageBox.Show("本次求得坐标返回数据有误，均为奇数个。" + "\r\n" + "把点错啦。重新来过吧。" + "\r\n" + "点对了才是两两配套一对一对的哦。请您重新取得边界线坐标！");
                                break;
                            }
                            // The x values are list[1] up to list[count - list[0] - 1]; in the
                            // 9-entry example these are indices 1–4, and the y loop then takes
                            // indices 5–8.
                            for (int i = 1, loopTo = (int)Math.Round(list.Count - list[0]); i < loopTo; i++)
                            {
                                xcoordinate.Add(list[i]);
                            }
                            int loopTo1 = list.Count;
                            for (int i = xcoordinate.Count + 1; i < loopTo1; i++)
                            {
                                ycoordinate.Add(list[i]);
                            }
                          }
                        // Coordinates are edge pairs. b1 is the width of the first pair, b2 runs
                        // from the end of the first pair to the start of the last pair, and b3 is
                        // the width of the last pair; h1–h3 are derived the same way. For example,
                        // x = 0,200,3200,3400 gives 200, 3000 and 200 before met.ceiling(…, 5).
                        int xcount = xcoordinate.Count;
                        b1 = met.ceiling((xcoordinate[1] - xcoordinate[0]), 5);
                        b2 = met.ceiling((xcoordinate[xcount - 2] - xcoordinate[1]), 5);
                        b3 = met.ceiling((xcoordinate[xcount - 1] - xcoordinate[xcount - 2]), 5);
                        int ycount = ycoordinate.Count;
                        h1 = met.ceiling((ycoordinate[1] - ycoordinate[0]), 5);
                        h2 = met.ceiling((ycoordinate[ycount - 2] - ycoordinate[1]), 5);
                        h3 = met.ceiling((ycoordinate[ycount - 1] - ycoordinate[ycount - 2]), 5);
                        // A bridge slab takes two more point pairs. b4 is the x difference and h4
                        // the y difference, truncated to int and keeping their sign, so a second
                        // point left of or below the first gives a negative value.
                        if (blx == "桥")
                        {
                            double[] pt1 = new double[2];
                            double[] pt2 = new double[2];
                            pt1 = cad.ClickSelectPoint("进行挑板变分割提取长度【x方向区域长度】请指定一个点：");
                            pt2 = cad.ClickSelectPoint(pt1, "进行挑板变分割提取长度【x方向区域长度】请指定第二个角点：");
                            b4 = (int)(pt2[0] - pt1[0]);
                            pt1 = cad.ClickSelectPoint("支座与桥板间配筋图层_进行挑板变分割提取长度【y方向区域长度】请指定一个点：");
                            pt2 = cad.ClickSelectPoint(pt1, "支座与桥板间配筋图层_进行挑板变分割提取长度【y方向区域长度】请指定第二个角点:");
                            h4 = (int)(pt2[1] - pt1[1]);
                        }
                        int[] arr = AnchorageLength(b1, b3, h1, h3, xpj, ypj);//arr[0]【锚固长度】（预埋筋的弯钩长度长度）arr[1]【搭接长度】arr[2]【变化处锚固长度】arr[3]【变化处搭接长度】
                        xjj = met.bjjj(xpj);
                        yjj = met.bjjj(ypj);
                        xbjqd = LayingRebarOrigin(xpj);
                        ybjqd = LayingRebarOrigin(ypj);
                        // gs1 counts the x-direction bars. With more than one bay it sums, for
                        // each gap between consecutive pairs, round((gap − xbjqd)/xjj + 1 +
                        // gssrsz). For example, with a gap of 3000, xbjqd 50, xjj 150 and gssrsz
                        // 0, the sum is 2950/150 + 1 ≈ 20.67, which rounds to 21.
                        if (ycount > 4)
                        {
                            gs1 = 0;
                            for (int i = 2; i < ycount; i += 2)
                            {
                                gs1 += (int)Math.Round(
                                        (ycoordinate[i] - ycoordinate[i - 1] - xbjqd)
                                        / xjj + 1 + g_setup.gssrsz);
                            }
                        }
                        else
                        {
                            gs1 = (int)Math.Round((h2 - xbjqd) / xjj + 1 + g_setup.gssrsz);
                        }
                        // gs2 counts the y-direction bars the same way, using the x coordinates,
                        // ybjqd and yjj, or b2 when there is a single bay.
                        if (xcount > 4)
                        {
                            gs2 = 0;
                            for (int i = 2; i < xcount; i += 2)
                            {
                                gs2 += (int)Math.Round(
                                        (xcoordinate[i] - xcoordinate[i - 1] - ybjqd)
                                        / yjj + 1 + g_setup.gssrsz);
                            }
                        }
                        else
                        {
                            gs2 = (int)Math.Round((b2 - ybjqd) / yjj + 1 + g_setup.gssrsz);
                        }
                        // Bar lengths are the two anchorage terms plus the span, passed through
                        // met.ceiling with f_setup.bjcdqz. The y length uses arr[2] and arr[3].
                        xcd = met.ceiling(arr[0] + arr[1] + b2, f_setup.bjcdqz);
                        ycd = met.ceiling(arr[2] + arr[3] + h2, f_setup.bjcdqz);
                        int xcd1 = 0;
                        int ycd1 = 0;
                        // xcd1 and ycd1 stay 0 unless the slab is a bridge; they feed only the
                        // bridge match and the bridge labels.
                        if (blx == "桥")
                        {
                            xcd1 = met.ceiling(arr[0] + arr[1] + b4, f_setup.bjcdqz);//主筋+故意指定加强筋x
                            ycd1 = met.ceiling(arr[2] + arr[3] + h4, f_setup.bjcdqz);//次筋+故意指定加强筋y
                        }
                        int dgv1xh = 0;//现有设计共同值1行数
                        int have = 0;//现有设计共同值2的行数
                        // dgv1xh becomes the index of the first row whose first cell is empty,
                        // which is taken as the number of used rows. It stays 0 if no such row
                        // exists.
                        for (int i = 0, loopTo2 = (int)Math.Round(dgv.RowCount - 1d); i <= loopTo2; i++)
                        {
                            if (dgv[0, i].Value == null || string.IsNullOrWhiteSpace(dgv[0, i].Value.ToString()))
                            {
                                dgv1xh = i;
                                break;
                            }
                        }
                        // have equal to dgv1xh means "no match"; finding a matching row lowers it
                        // to that row's index.
                        have = dgv1xh;
                        if (f_setup.xthb == true)//如果选择了类型相同归类为一种钢筋表
                        {
                            // With xthb on, an existing bottom-rebar row with the same specs and
                            // the same computed lengths is reused instead of adding a new row.
                            for (int i = 0, loopTo3 = dgv1xh - 1; i <= loopTo3; i++)
                            {
                                if (dgv["xpj", i].Value == null || dgv["xpj", i].Value.ToString() == "")
                                {
                                    continue;
                                }
                                string gsxcd;//筋条数
                                string gsycd;//筋条数
                                // The spec strings are built with the same optional count prefix
                                // that a new row stores, so the string comparison below can match
                                // stored rows.
                                if (ycount > 4)
                                {
                                    gsxcd = gs1 + xpj;
                                }
                                else
                                {
                                    gsxcd = xpj;
                                }
                                if (xcount > 4)
                                {
                                    gsycd = gs2 + ypj;
                                }
                                else
                                {
                                    gsycd = ypj;
                                }
                                if (dgv["bz", i].Value.ToString() == "板底筋" && 
                                    dgv["xpj", i].Value.ToString() == gsxcd && 
                                    dgv["ypj", i].Value.ToString() == gsycd)
                                {
                                    // Lengths are not stored in the table, so the row's lengths
                                    // are recomputed from its stored b1, b3, h1, h3, xb and yb and
                                    // compared with the current xcd and ycd.
                                    int[] arr1 = AnchorageLength(
                                        int.Parse(dgv["b1", i].Value.ToString()),
                                        int.Parse(dgv["b3", i].Value.ToString()),
                                        int.Parse(dgv["h1", i].Value.ToString()),
                                        int.Parse(dgv["h3", i].Value.ToString()),
                                        dgv["xpj", i].Value.ToString(), dgv["ypj", i].Value.ToString()
                                    );
                                    int cdxcd = met.ceiling(arr1[0] + arr1[1] + int.Parse(dgv["xb", i].Value.ToString()), f_setup.bjcdqz);
                                    int cdycd = met.ceiling(arr1[2] + arr1[3] + int.Parse(dgv["yb", i].Value.ToString()), f_setup.bjcdqz);
                                    if (cdxcd == xcd && cdycd == ycd)
                                    {
                                        if (blx != "桥")
                                        {
                                            have = i;
                                            break;
                                        }
                                        else if (dgv["cdt", i].Value != null && dgv["hzt", i].Value != null)
                                        {
                                            string xczhbhzc = dgv["cdt", i].Value.ToString();
                                            string yczhbhzc = dgv["hzt", i].Value.ToString();
                                            if (xczhbhzc != "" && yczhbhzc != "")
                                            {
                                                int cdxcd1 = met.ceiling(arr[0] + arr[1] + int.Parse(xczhbhzc), f_setup.bjcdqz);
                                                int cdycd1 = met.ceiling(arr[2] + arr[3] + int.Parse(yczhbhzc), f_setup.bjcdqz);
                                                if (xcd1 == cdxcd1 && ycd1 == cdycd1)
                                                {
                                                    have = i;
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        // A match reuses that row's number and increments its piece count by one.
                        if (have < dgv1xh)//代表存在和以往一致的值
                        {
                            bianhao = dgv["bjlxh", have].Value.ToString();//编号
                            dgv["gs", have].Value = int.Parse(dgv["gs", have].Value.ToString()) + 1;
                        }
                        else
                        {
                            // A new number is one above the numeric value that met.TextToInt reads
                            // from the last bottom-rebar row in either table, with an X suffix;
                            // for example, values 3 and 5 give "6X".
                            int dgv1xh1 = 0;//板表中的X类编号
                            int dgv2xh1 = 0;//梁表中的X类编号
                            int loopTo4 = dgv1xh - 1;
                            for (int i = loopTo4; i >= 0; i += -1)
                            {
                                if (dgv["bz", i].Value.ToString() == "板底筋")
                                {
                                    dgv1xh1 = met.TextToInt(dgv["bjlxh", i].Value.ToString());
                                    break;
                                }
                            }
                            // The scan of the beam table starts at RowCount − 2, so the table's
                            // last row is never read.
                            int loopTo5 = (int)Math.Round(dgv2.RowCount - 2d);
                            for (int i = loopTo5; i >= 0; i += -1)
                            {
                                if (dgv2["bz", i].Value.ToString() == "板底筋")
                                {
                                    dgv2xh1 = met.TextToInt(dgv2["bjlxh", i].Value.ToString());
                                    break;
                                }
                            }
                            bianhao = (Math.Max(dgv1xh1, dgv2xh1) + 1) + "X";
                        }
                        if (blx != "桥")
                        {
                            if (f_setup.fxbhx == false)
                            {
                                // Without leader lines, three labels are stacked upward from the
                                // clicked point, each bzzg higher: y length—count spec, then x
                                // length—count spec, then the number.
                                pt = cad.ClickSelectPoint("请指定钢筋条数标注位置？");
                                cad.DimensionText("配筋图", ycd + "—" + gs2 + ypj, pt, g_setup.bzzg, 0);//标注纵筋条数长度程式
                                pt[1] = pt[1] + g_setup.bzzg;
                                cad.DimensionText("配筋图", xcd + "—" + gs1 + xpj, pt, g_setup.bzzg, 0);//标注横筋条数长度程式
                                pt[1] = pt[1] + g_setup.bzzg;
                                cad.DimensionText("配筋图", bianhao, pt, g_setup.bzzg, 0);
                            }
                            else
                            {
                                //指定两个下标位置
                                pt = new double[3];
                                // The x leader starts arr[0] before the first x edge and sits at
                                // the middle of the first y gap, lowered by the text height. Index
                                // 2 is always present because each list holds at least four
                                // values.
                                pt[0] = xcoordinate[1] - arr[0];
                                pt[1] = (ycoordinate[1] + ycoordinate[2]) / 2 - g_setup.bzzg;
                                DrawLine_X("配筋图", pt, xcd, xcd + "—" + gs1, xpj, bianhao);
                                pt[0] = (xcoordinate[1] + xcoordinate[2]) / 2 - g_setup.bzzg;
                                pt[1] = ycoordinate[1] - arr[2];
                                DrawLine_Y("配筋图", pt, ycd, ycd + "—" + gs2, ypj);
                            }
                        }
                        if (blx == "桥")//专门处理锚入桥板的
                        {
                            // For bridges, gs3 counts x bars across h4 and gs4 is the rest of gs1;
                            // gs5 counts y bars across b4 and gs6 is the rest of gs2.
                            int gs3 = (int)Math.Round((h4 - xbjqd) / xjj + 1 + g_setup.gssrsz);//额外x向筋的条数gs3
                            int gs4 = gs1 - gs3;//不加的x向筋的条数gs4
                            int gs5 = (int)Math.Round((b4 - ybjqd) / yjj + 1 + g_setup.gssrsz);//额外y向筋的条数gs5
                            int gs6 = gs2 - gs5;//不加的y向筋的条数gs6
                            pt = cad.ClickSelectPoint("请指定钢筋条数标注位置？");//pt数组弹出指定一个点做为钢筋条数标注位置

                            // From the bottom up, the labels pair ycd1 with gs6, ycd with gs5,
                            // xcd1 with gs4 and xcd with gs3, and the number comes last.
                            string[] texts = new string[5];
                            texts[0] = ycd1 + "—" + gs6 + ypj;//筋条数
                            texts[1] = ycd + "—" + gs5 + ypj;//筋条数
                            texts[2] = xcd1 + "—" + gs4 + xpj;//筋条数
                            texts[3] = xcd + "—" + gs3 + xpj;//筋条数
                            texts[4] = bianhao;
                            for (int i = 0; i < 5; i++)
                            {
                                cad.DimensionText("配筋图", texts[i], pt, g_setup.bzzg, 0);//配筋长度标注程式
                                pt[1] = pt[1] + g_setup.bzzg;
                            }
                        }
                        // A matched row was already updated, so only the no-match case writes a
                        // row.
                        if (have < dgv1xh)
                        {
                        }
                        else
                        {
                            // The values are written into row have, which equals dgv1xh, the first
                            // empty row; Rows.Add appends one more row to the grid.
                            dgv.Rows.Add();
                            dgv["bjlxh", have].Value = bianhao;
                            dgv["bz", have].Value = "板底筋";
                            dgv["gs", have].Value = 1;
                            dgv["b1", have].Value = b1;
                            dgv["xb", have].Value = b2;
                            dgv["b3", have].Value = b3;
                            dgv["h1", have].Value = h1;
                            dgv["yb", have].Value = h2;
                            dgv["h3", have].Value = h3;
                            // The count prefix is stored only when there are several bays, which
                            // is the form the merge comparison rebuilds.
                            if (ycount > 4)
                            {
                                dgv["xpj", have].Value = gs1 + xpj;
                            }
                            else
                            {
                                dgv["xpj", have].Value = xpj;
                            }
                            if (xcount > 4)
                            {
                                dgv["ypj", have].Value = gs2 + ypj;
                            }
                            else
                            {
                                dgv["ypj", have].Value = ypj;
                            }
                            if (blx == "桥")
                            {
                                dgv["cdt", have].Value = b4;
                                dgv["hzt", have].Value = h4;
                            }
                            // The last column of the new row is initialised to false.
                            dgv[dgv.ColumnCount - 1, have].Value = false;
                        }
                    }
                }
                // Runs whether or not the connection succeeded, before the error text is returned.
                cad.SetWindow(1);
                return biaozhu;
            }
        }

        /// <summary>
        /// 通过前端筋的中点拾取层名
        /// </summary>
        /// <param name="original">初始默认层名称</param>
        /// <returns>层名(多个时此方法仅返回第一个)</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string PickGirderLineLayerName(string original)
        {
            // Stays empty when no layer is picked or when any step throws, since the catch
            // swallows every exception.
            string result = "";

            {
                var withBlock = cad;
                try
                {
                    if (withBlock.ConnectCAD(null))
                    {
                        // The prompt passes original to GetLayerName, and SetWindow runs before
                        // the picked names are examined.
                        string[] firstWord = withBlock.GetLayerName("请选择梁中心线图层：", original);
                        withBlock.SetWindow(1);
                        // 连续点取layername定义层名，可得多个不同层名，拼成字符串
                        if (firstWord.Length > 0)
                        {
                            result = string.Join(",", firstWord);
                        }
                    }
                }
                catch
                {
                }
                return result;
            }
        }

        /// <summary>
        /// 独立求得指定两段长度求得比例
        /// </summary>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public float bilishiqu()
        {
            // Stays 1 when the connection fails or any step throws.
            float bilishu = 1;
            if (cad.ConnectCAD(null))//连接CAD
            {
                try
                {
                    double[] biaogepoint1 = new double[3];//第一个点
                    double[] biaogepoint2 = new double[3];//第二个点
                    double[] biaogepoint3 = new double[3];//第三个点
                    float duizhao_juli = 0;//对照距离中求得的两点间距离
                    float xiamian = 0;//对照距离中求得的两点间距离的值
                    // The first pass stores its click in biaogepoint2 and the second pass clicks
                    // relative to it, storing the result in biaogepoint3; each pass also reads one
                    // distance text.
                    for (int i = 0; i < 2; i++)
                    {
                        if (i == 0)
                        {
                            biaogepoint1 = cad.ClickSelectPoint("比例尺定位第" + (i + 1) + "点：(按照CAD图纸，指定已知距离的起始点)");
                        }
                        else
                        {
                            biaogepoint1 = cad.ClickSelectPoint(biaogepoint2, "比例尺定位第" + (i + 1) + "点：(按照CAD图纸，指定已知距离的结束点)");
                        }
                        string text = cad.PickText("请选择第" + (i + 1) + "个输入距离的文字", 7);
                        // The user is prompted repeatedly until met.TextToNum yields a nonzero
                        // number.
                        while (met.TextToNum(text) == 0)
                        {
                            text = cad.PromptInputString("程序无法从文字内容中找到尺寸文字，请查验原始文字！", "");//弹出输入框需要手动输入一个尺寸数字
                        }
                        if (i == 0)
                        {
                            biaogepoint2 = biaogepoint1;
                            duizhao_juli = met.TextToNum(text);
                        }
                        else
                        {
                            biaogepoint3 = biaogepoint1;
                            xiamian = met.TextToNum(text);
                        }
                    }
                    double cad_juli1 = 0;//CAD两点间的X直线距离
                    double cad_juli2 = 0;//CAD两点间的Y直线距离
                    double cad_juli_max = 0;
                    cad_juli1 = Math.Abs(biaogepoint2[0] - biaogepoint3[0]);
                    cad_juli2 = Math.Abs(biaogepoint2[1] - biaogepoint3[1]);
                    // Only the larger of the x and y separations between the two clicks is used.
                    cad_juli_max = Math.Max(cad_juli1, cad_juli2);//找出最大值进行后续计算
                    // The reference distance is the difference between the two typed values,
                    // multiplied by 1000.
                    duizhao_juli = Math.Abs(duizhao_juli - xiamian) * 1000;
                    // Both branches compute round(sqrt(d² + m²)/m, 3). For example, values 0 and 3
                    // give d = 3000, and a separation of 4000 gives 5000/4000 = 1.25.
                    if (cad_juli1 > cad_juli2)
                    {
                        bilishu = (float)Math.Round(Math.Sqrt(duizhao_juli * duizhao_juli + cad_juli_max * cad_juli_max) / cad_juli_max, 3);
                    }
                    else
                    {
                        bilishu = (float)Math.Round(Math.Sqrt(duizhao_juli * duizhao_juli + cad_juli_max * cad_juli_max) / cad_juli_max, 3);
                    }
                }
                catch
                {
                }
            }
            return bilishu;
        }

        /// <summary>
        /// X方向引线
        /// </summary>
        /// <param name="layerName">层名</param>
        /// <param name="pt">基点</param>
        /// <param name="cd">引线长度</param>
        /// <param name="cd_gs">标注文字之一</param>
        /// <param name="xpj">钢筋型号</param>
        /// <param name="id">标注文字之一</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DrawLine_X(string layerName, double[] pt, int cd, string cd_gs, string xpj, string id)
        {
            //引线转折点
            double[] polyPoints = new double[8];
            //生成引线坐标数组
            polyPoints[2] = pt[0];
            // The polyline runs (x+100, y+100) → (x, y) → (x+cd, y) → (x+cd−100, y+100), a
            // horizontal bar with upturned ends; for example, base (1000, 500) with cd 3000 gives
            // 1100,600 → 1000,500 → 4000,500 → 3900,600.
            polyPoints[3] = pt[1];

            polyPoints[4] = polyPoints[2] + cd;
            polyPoints[5] = polyPoints[3];
            polyPoints[0] = polyPoints[2] + 100;
            polyPoints[1] = polyPoints[3] + 100;
            polyPoints[6] = polyPoints[4] - 100;
            polyPoints[7] = polyPoints[5] + 100;
            //绘制引线
            cad.DrawPolyLine(layerName, polyPoints, g_setup.hxxk, -1, -1);
            //标注钢筋条数和长度
            pt[0] = (polyPoints[2] + polyPoints[4] - g_setup.bzzg) / 2;
            pt[1] += 100;
            cad.DimensionText("配筋图", xpj, pt, g_setup.bzzg, 0);//标注配筋长度标注程式
            // Spec, length—count and number are stacked upward, one text height apart.
            pt[1] += g_setup.bzzg;
            cad.DimensionText("配筋图", cd_gs, pt, g_setup.bzzg, 0);//标注配筋长度标注程式
            pt[1] += g_setup.bzzg;
            cad.DimensionText("配筋图", id, pt, g_setup.bzzg, 0);
        }

        /// <summary>
        /// Y方向引线
        /// </summary>
        /// <param name="layerName">层名</param>
        /// <param name="pt">基点</param>
        /// <param name="cd">引线长度</param>
        /// <param name="cd_gs">标注文字之一</param>
        /// <param name="ypj">钢筋型号</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DrawLine_Y(string layerName, double[] pt, int cd, string cd_gs, string ypj)
        {
            //引线转折点
            double[] polyPoints = new double[8];
            //生成引线坐标数组
            polyPoints[2] = pt[0];
            // The polyline runs (x−100, y+100) → (x, y) → (x, y+cd) → (x−100, y+cd−100), a
            // vertical bar with ends turned left.
            polyPoints[3] = pt[1];
            polyPoints[4] = polyPoints[2];
            polyPoints[5] = polyPoints[3] + cd;
            polyPoints[0] = polyPoints[2] - 100;
            polyPoints[1] = polyPoints[3] + 100;
            polyPoints[6] = polyPoints[4] - 100;
            polyPoints[7] = polyPoints[5] - 100;
            //绘制引线
            cad.DrawPolyLine(layerName, polyPoints, g_setup.hxxk, -1, -1);
            //标注钢筋条数和长度
            pt[0] -= 100;
            // The texts sit 100 left of the bar, centred on its midpoint, and are rotated 1.571
            // rad (about 90°) so they read vertically. The count text is moved a further text
            // height left, and no number is written.
            pt[1] = (polyPoints[3] + polyPoints[5] - g_setup.bzzg) / 2;
            cad.DimensionText("配筋图", ypj, pt, g_setup.bzzg, 1.571f);//标注配筋长度标注程式
            pt[0] -= g_setup.bzzg;
            cad.DimensionText("配筋图", cd_gs, pt, g_setup.bzzg, 1.571f);//标注配筋长度标注程式
        }

        /// <summary>
        /// Creates the Acad wrapper; the methods above rely on cad being non-null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public BanCyvatix()
        {
            cad = new Acad();
        }
    }
}
