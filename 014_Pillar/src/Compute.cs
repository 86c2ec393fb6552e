/*
 * Expands a table of column rows into a seven-column detail table of rebar rows. Compute creates
 * one Zhu, one ZhuCyvatix and one Gujin and reuses them for every row. Zhu.SetValue loads the
 * current row into zhu, and the other two helpers read that same instance. Depending on the
 * category and on which rebar fields are filled, ToDetaiTable calls helper methods that append
 * rows to dt2 by ref. The caller must set g_setup and p_setup first, because they are handed to
 * the helpers at the start of each call. PillarSetup holds serializable default settings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Windows.Forms;

namespace Pillar
{
    /// <summary>
    /// The helper objects live as long as this Compute, so their state carries over between rows
    /// and between calls. Each row's values reach them only through the fields that SetValue
    /// overwrites on the shared zhu.
    /// </summary>
    public class Compute
    {
        /// <summary>
        /// Both public setup fields are null until the caller assigns them. ToDetaiTable passes
        /// them to gujin and zhujin as they are at call time.
        /// </summary>
        public Publics.GlobalSetup g_setup;//全局设置文件
        public PillarSetup p_setup;

        /// <summary>
        /// The same zhu instance is assigned to zhujin.zhu and gujin.zhu, so loading a row into it
        /// is how the helpers see the current pillar.
        /// </summary>
        Zhu zhu;
        ZhuCyvatix zhujin;
        Gujin gujin;

        public Compute()
        {
            zhu = new Zhu();
            zhujin = new ZhuCyvatix();
            gujin = new Gujin();
        }

        /// <summary>
        /// 树形节点表格中添加明细行
        /// </summary>
        /// <param name="dt">添加明细行的数据表</param>
        /// <returns>处理后的数据表</returns>
        public DataTable ToDetaiTable(DataTable dt)
        {
            //dt=当前表格里要添加明细的柱子数据构成的表
            zhujin.zhu = zhu;
            // This wiring is repeated on every call, so setup objects replaced between calls take
            // effect the next time.
            gujin.zhu = zhu;
            gujin.g_setup = g_setup;
            zhujin.p_setup = p_setup;
            gujin.p_setup = p_setup;
            // The result table has untyped string columns col0 to col6. Only the helpers decide
            // how many rows each pillar adds.
            DataTable dt2 = new DataTable();

            Publics.Methods me = new Publics.Methods();
            //添加表格列
            for (int col = 0; col < 7; col++)
            {
                dt2.Columns.Add("col" + col);
            }
            //处理table，添加明细表行
            for (int r = 0; r < dt.Rows.Count; r++)
            {
                // The last column is compared as text, so a boolean true (whose ToString is
                // "True") passes, while any other value or spelling is treated as unticked.
                string df = dt.Rows[r][dt.Columns.Count - 1].ToString();
                // Only ticked rows (last column True) with a positive quantity get details;
                // unticked rows and zero or unparsable counts are skipped.
                if (df == "True" && me.TextToInt(dt.Rows[r]["数量"].ToString()) > 0)//三阶树
                {
                    int i = r;
                    // row is the index of the first detail row this pillar will add, because dt2
                    // holds only earlier pillars' rows at this point. If no helper appends a row,
                    // writing the label at the end of the try throws, and the catch reports this
                    // row.
                    int row = dt2.Rows.Count;
                    try
                    {
                        zhu.SetValue(dt.Rows[r]);//读取构件属性数据
                        // A model containing "主" takes the first branch, which always loads
                        // yz_huoquzhujinshuju and passes labels ending in "计算式". Otherwise the
                        // second branch runs only if jiaojin or jm is filled, and uses "根数"
                        // labels.
                        if (zhu.jm.Contains("主"))
                        {
                            #region 主柱
                            //加载角筋 基础配置数据
                            zhujin.yz_huoquzhujinshuju();
                            // "框架柱" and the four categories in the list are matched exactly, while
                            // "梯柱" and "暗柱" are matched by Contains. A category containing both
                            // goes to the "梯柱" branch because it is tested first. A category
                            // matching none adds no corner-bar rows but still gets stirrups.
                            if (zhu.gjfl == "框架柱")
                            {
                                #region 框架柱
                                if (zhu.jiaojin != "")
                                    zhujin.chajin_zhujin(ref dt2, "角筋计算式");
                                if (zhu.jm != "")
                                    gujin.yz_chajingujin(ref dt2);
                                #endregion
                            }
                            else//其他构件
                            {
                                #region 其他构件角筋与柱筋计算
                                if (zhu.jiaojin != "")
                                {
                                    if (zhu.gjfl == "转换柱" || zhu.gjfl == "芯柱" || zhu.gjfl == "梁上柱" || zhu.gjfl == "剪力墙上柱")
                                    {
                                        if (zhu.zdcj != "")
                                            zhujin.louceng_chajin(ref dt2, "角筋计算式");

                                        if (zhu.jiaojin != "")
                                            zhujin.louceng_zhujin(ref dt2, "角筋计算式");
                                    }
                                    else if (zhu.gjfl.Contains("梯柱"))
                                    {
                                        if (zhu.jiaojin != "")
                                            zhujin.chajinlianshangwan_zhujin(ref dt2, "角筋计算式");
                                    }
                                    else if (zhu.gjfl.Contains("暗柱"))
                                    {
                                        if (zhu.jiaojin != "")
                                            zhujin.chajin_zhujin(ref dt2, "角筋计算式");
                                    }
                                }
                                if (zhu.jm != "")
                                {
                                    // gj1 and gj3 are processed independently with distinct
                                    // labels, so a row with both filled gets two stirrup calls,
                                    // and an empty gj3 adds nothing.
                                    if (zhu.gj1 != "")
                                        gujin.yz_loucenggujin(ref dt2, "箍筋计算式", zhu.gj1);
                                    if (zhu.gj3 != "")
                                        gujin.yz_loucenggujin(ref dt2, "箍筋计算式1", zhu.gj3);
                                }
                                #endregion
                            }
                            #endregion
                        }
                        else if (zhu.jiaojin != "" || zhu.jm != "")
                        {
                            #region 框柱
                            //加载角筋 基础配置数据
                            if (zhu.jiaojin != "")
                                zhujin.kz_huoquzhujinshuju();

                            // Unlike the main branch, kz_huoquzhujinshuju is loaded only when
                            // jiaojin is filled, because every bar call below also requires it.
                            if (zhu.gjfl == "框架柱")
                            {
                                if (zhu.jiaojin != "")
                                    zhujin.chajin_zhujin(ref dt2, "角筋根数");

                                if (zhu.jm != "")
                                    gujin.gujinjisuan(ref dt2, "梁上箍筋", zhu.gj1);
                            }
                            else
                            {
                                if (zhu.gjfl == "转换柱" || zhu.gjfl == "芯柱" || zhu.gjfl == "梁上柱" || zhu.gjfl == "剪力墙上柱")
                                {
                                    // louceng_chajin needs both a filled zdcj and a filled jiaojin
                                    // here. The second section relies on this by calling it only
                                    // when jiaojin is empty.
                                    if (zhu.zdcj != "" && zhu.jiaojin != "")
                                        zhujin.louceng_chajin(ref dt2, "角筋根数");

                                    if (zhu.jiaojin != "")
                                        zhujin.louceng_zhujin(ref dt2, "角筋根数");
                                }
                                else if (zhu.gjfl.Contains("梯柱"))
                                {
                                    if (zhu.jiaojin != "")
                                        zhujin.chajinlianshangwan_zhujin(ref dt2, "角筋根数");
                                }
                                else if (zhu.gjfl.Contains("暗柱"))
                                {
                                    if (zhu.jiaojin != "")
                                        zhujin.chajin_zhujin(ref dt2, "角筋根数");
                                }

                                if (zhu.gj1 != "" && zhu.jm != "")
                                    gujin.gujinjisuan(ref dt2, "箍筋计算式", zhu.gj1);
                                if (zhu.gj3 != "" && zhu.jm != "")
                                    gujin.gujinjisuan(ref dt2, "箍筋计算式1", zhu.gj3);
                            }
                            #endregion
                        }

                        #region 暗柱
                        // The "暗柱" section runs after and independently of the branches above, so
                        // one row can add both corner-bar and these detail rows to dt2.
                        // az_huoquzhujinshuju is reloaded for every such row.
                        if (zhu.azzj != "" || zhu.azsj != "")
                        {
                            zhujin.az_huoquzhujinshuju(); //加载基础配置数据
                            if (zhu.gjfl == "框架柱")
                            {
                                if (zhu.azzj != "")
                                    zhujin.chajin_zhujin(ref dt2, "暗柱根数");
                                // For "框架柱" the stirrup call receives the label "框架柱". Every other
                                // category, including unmatched ones, reaches the call below with
                                // "箍筋计算式".
                                if (zhu.azsj != "")
                                    gujin.az_gujinjisuan(ref dt2, "框架柱");
                            }
                            else
                            {
                                if (zhu.gjfl == "转换柱" || zhu.gjfl == "芯柱" || zhu.gjfl == "梁上柱" || zhu.gjfl == "剪力墙上柱")
                                {
                                    // louceng_chajin runs here only when jiaojin is empty, which
                                    // together with the earlier jiaojin-guarded calls means each
                                    // row triggers it at most once. For example, with zdcj and
                                    // jiaojin both filled, it already ran above and is skipped
                                    // here.
                                    if (zhu.zdcj != "" && zhu.jiaojin == "")
                                        zhujin.louceng_chajin(ref dt2, "暗柱根数");

                                    if (zhu.azzj != "")
                                        zhujin.louceng_zhujin(ref dt2, "暗柱根数");
                                }
                                else if (zhu.gjfl.Contains("梯柱"))
                                {
                                    if (zhu.azzj != "")
                                        zhujin.chajinlianshangwan_zhujin(ref dt2, "暗柱根数");
                                }
                                else if (zhu.gjfl.Contains("暗柱"))
                                {
                                    if (zhu.azzj != "")
                                        zhujin.chajin_zhujin(ref dt2, "暗柱根数");
                                }
                                //其他
                                if (zhu.azsj != "")
                                    gujin.az_gujinjisuan(ref dt2, "箍筋计算式");

                            }
                        }
                        #endregion
                        // Only the first added row is labelled. For example, wz "1层" and bianhao
                        // "KZ1" give "1层KZ1" in col0, while later rows of the same pillar keep
                        // whatever the helpers wrote.
                        dt2.Rows[row][0] = zhu.wz + zhu.bianhao;
                    }
                    catch (Exception ex)
                    {
                        // A failure stops only this row. Rows already appended for it stay in dt2,
                        // and the loop moves on. The reported number is one-based, so r = 0 shows
                        // as row 1.
                        MessageBox.Show("计算第" + (i + 1) + "行柱设置有误：" + ex.Message + "。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            // The table is returned even when some rows raised errors.
            return dt2;
        }
    }

    /// <summary>
    /// Holds the fields of one column row. SetValue overwrites the row-derived fields on each call,
    /// so nothing from the previous row survives in them.
    /// </summary>
    public class Zhu
    {
        private Publics.GlobalSetup g_setup = new Publics.GlobalSetup();//全局设置文件
        private Publics.Methods met = new Publics.Methods();
        #region 属性
        /// <summary>
        /// zhjgs, bc_gs, hc_gs and jiaojin_zj are not assigned by SetValue.
        /// </summary>
        public int zhjgs;//主筋根数
        public int bc_gs;
        public int hc_gs;
        public float jiaojin_zj;

        public string gjfl;//构件分类
        public string bianhao;//柱编号
        public string wz;//柱位置
        public int sl;//柱数量
        public int cg;//标高差
        public int lianggao;//梁高
        public string jm;
        public string jiaojin;//角筋
        public string Bce;
        public string Hce;
        public string gjlx;
        public string gj1;//箍筋
        public string gj2;
        public string gj3;
        public string azzj;
        public string azsj;//暗柱筋
        public string gdg;
        public string cjmw;
        public string jcncd;
        public int jd1;
        public int jd2;
        public string dmw;
        public string dcfdj;
        public string dcdj;
        public int djjg;
        public string bczc;
        public string sczc;
        public string zdmw;
        public string zdcj;
        public string bcjt;
        public string scjt;
        public string tzhzj;
        public int jjcd;
        public string mgcs;
        #endregion

        //属性赋值
        public void SetValue(DataRow dataRow)
        {
            // Every column named below must exist in the row's table, otherwise the DataRow
            // indexer throws and ToDetaiTable reports that row.
            gjfl = dataRow["构件分类"].ToString();//构件分类
            bianhao = dataRow["类型"].ToString();
            wz = dataRow["名称"].ToString();
            // Empty text becomes 0, while non-numeric text makes int.Parse throw a
            // FormatException. The same pattern applies to cg, jd1, jd2, djjg and jjcd.
            if (dataRow["数量"].ToString() != "")
                sl = int.Parse(dataRow["数量"].ToString());
            else
                sl = 0;
            if (dataRow["标高差"].ToString() != "")
                cg = int.Parse(dataRow["标高差"].ToString());
            else
                cg = 0;
            // Unlike the other integers, "收头" has no empty check, so an empty value throws and the
            // whole row is reported as an error.
            lianggao = int.Parse(dataRow["收头"].ToString());
            jm = dataRow["模式"].ToString();
            jiaojin = dataRow["角筋"].ToString();
            Bce = dataRow["bxmq"].ToString();
            Hce = dataRow["hxmq"].ToString();
            gjlx = dataRow["组合信息"].ToString();
            gj1 = dataRow["箍筋"].ToString();
            // When "箍筋(counter)" is empty, gj2 takes the value of gj1.
            if (dataRow["箍筋(counter)"].ToString() != "")
                gj2 = dataRow["箍筋(counter)"].ToString();
            else
                gj2 = gj1;
            gj3 = dataRow["额外箍筋"].ToString();
            azzj = dataRow["azuj"].ToString();
            azsj = dataRow["暗柱筋"].ToString();

            gdg = dataRow["上端伸出长度"].ToString();
            cjmw = dataRow["中间层名称"].ToString();
            jcncd = dataRow["中间层上伸缩距"].ToString();
            if (dataRow["底部节点设置"].ToString() != "")
                jd1 = int.Parse(dataRow["底部节点设置"].ToString());
            else
                jd1 = 0;
            if (dataRow["顶部节点设置"].ToString() != "")
                jd2 = int.Parse(dataRow["顶部节点设置"].ToString());
            else
                jd2 = 0;
            dmw = dataRow["中间层名称(counter)"].ToString();
            dcfdj = dataRow["插接方式(src)"].ToString();
            dcdj = dataRow["插接方式"].ToString();
            if (dataRow["弯钩长度(src)"].ToString() != "")
                djjg = int.Parse(dataRow["弯钩长度(src)"].ToString());
            else
                djjg = 0;
            bczc = dataRow["bczc"].ToString();
            sczc = dataRow["sczc"].ToString();
            zdmw = dataRow["ZJZDMC"].ToString();
            zdcj = dataRow["ZJCJCJ"].ToString();
            bcjt = dataRow["GYD_ZJJTBL"].ToString();
            scjt = dataRow["GYD_ZJJTBH"].ToString();
            tzhzj = dataRow["ZJGZC"].ToString();
            if (dataRow["弯钩量"].ToString() != "")
                jjcd = int.Parse(dataRow["弯钩量"].ToString());
            else
                jjcd = 0;
            mgcs = dataRow["保护层"].ToString();
        }
    }

    /// <summary>
    /// Defaults come from the constructor. The static FileName belongs to the type rather than an
    /// instance, so it is not part of a serialized instance.
    /// </summary>
    [Serializable]
    public class PillarSetup
    {
        /// <summary>设置文件名（在当前设置目录 EssInfo.dqszPath 下）</summary>
        public static string FileName = "PillarSetup.set";

        #region 构件组参数
        public string xm_bw;
        public int kzdj;
        public string tqd;
        public string mgcs;

        public float djxs;

        public int kzbhc;
        public int azbhc;
        public int lgbhc;
        public string jtxs;

        public string bjmcj;
        public string xzdjcd;
        public string szjbd;

        public int bxzdnccj;

        public int hjzjycfw;

        public int zdbhc;

        public int wmccyfs;

        /// <summary>
        /// Starts as an empty list, not null.
        /// </summary>
        public List<int> ngqzms;

        public int ngkdtz;

        public int jmtzg;
        public int jmtjg;
        #endregion

        #region 其他设置
        public bool tzhsj;
        public string wz;
        /// <summary>
        /// These string settings default to the same column header texts that Zhu.SetValue reads
        /// directly, such as "名称", "标高差" and "收头".
        /// </summary>
        public string cg;
        public string lianggao;
        public string gdg;
        public string cjmw;
        public string jcncd;
        public string jd1;
        public string jd2;
        public string dmw;
        public bool xskz;
        public bool xsaz;
        public bool xscj;
        public bool xskzbhcl;
        public bool xsbcysj;

        public bool pick_kz;
        public bool pick_az;
        public bool pick_dybh;
        public bool pick_drszz;
        public string pick_dybl;

        /// <summary>
        /// colWidth is not initialized by the constructor and stays null until assigned.
        /// </summary>
        public List<int> colWidth;//列宽
        #endregion

        public PillarSetup()
        {
            xm_bw = "";
            kzdj = 3;
            tqd = "max(锚固、搭接,35d)";
            mgcs = "0";

            djxs = 1.4f;

            kzbhc = 20;
            azbhc = 20;
            lgbhc = 10;
            jtxs = "0.5";
            bjmcj = "1/6";
            xzdjcd = "0";
            szjbd = "<=500#0";

            bxzdnccj = 3;
            hjzjycfw = 5;
            zdbhc = 100;
            wmccyfs = 300;
            ngqzms = new List<int>();
            ngkdtz = 10;
            jmtzg = 25;
            jmtjg = 1500;

            tzhsj = false;
            wz = "名称";
            cg = "标高差";
            lianggao = "收头";
            gdg = "上端伸出长度";
            cjmw = "中间层名称";
            jcncd = "中间层上伸缩距";
            jd1 = "底部节点设置";
            jd2 = "顶部节点设置";
            dmw = "中间层名称(counter)";

            xskz = true;
            xsaz = false;
            xscj = false;
            xskzbhcl = false;
            xsbcysj = false;

            pick_kz = true;
            pick_az = false;
            pick_dybh = false;
            pick_drszz = false;
            pick_dybl = "-1";
        }
    }
}
