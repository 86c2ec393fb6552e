/*
 * Converts each ticked row of a wall-frame grid into material rows appended to a DataTable, then
 * optionally merges rows that match. ToDetaiTable drives the work: for each row it calls SetValue,
 * which parses the grid cells into instance fields, then calls the horizontal, vertical,
 * added-piece, dhjjj and wave-groove writers chosen by the frame type. The writers pass values
 * through those shared fields (pj, gg, jj, gs, d1, d3, d5 and others) instead of parameters, so
 * SetValue must run first and each writer overwrites what the previous one set. Table columns are:
 * 0 label, 1 length text, 2 spec, 3 order number, 4 count, 5 note, 6 form, 7 merge flag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data;
using System.Text.RegularExpressions;

using WControl;
using Tool;
using Publics;

namespace Wall
{
    /// <summary>
    /// Every method reads and writes the same instance fields, so one instance should run one
    /// ToDetaiTable call at a time.
    /// </summary>
    public class Qiang
    {

        //From Globals
        public GlobalSetup g_setup;
        public WallSetup w_setup;

        //From public class
        private Methods met;

        //From this dll 
        private DataGridView dgv;
        /// <summary>
        /// Target table passed to ToDetaiTable. Rows are created with NewRow and filled by index 0
        /// to 7, so the table needs at least eight columns.
        /// </summary>
        private DataTable dt;
        /// <summary>
        /// Index of the grid row being converted. SetValue and the barcode step read cells at this
        /// index.
        /// </summary>
        private int row;
        /// <summary>
        /// Row count of dt before the current grid row was processed. It therefore points at the
        /// first row added for that grid row, which receives the barcode.
        /// </summary>
        private int dtRow;                                  //dt的行数
        /// <summary>
        /// Filled by WallLengthRecount with the parts at odd positions of the wall length text.
        /// shujingenshu and lagougenshu loop over it.
        /// </summary>
        private List<int> jk;                               //数竖龙骨长度
        /// <summary>
        /// The spec in use. Each writer sets it before passing it to the met helpers.
        /// </summary>
        private string pj;                                  //骨架配件
        private string gg;                                  //规格
        /// <summary>
        /// Set by shuipingjinshuju_huaxian and dinghuojiaojiajin. shuipingjinshuju and
        /// shuipingjinshuju_neiwaibutong declare a local int with the same name instead.
        /// </summary>
        private float zj;                                   //周记
        private float jj;                                   //间距
        private int dybh;                                   //订货编号
        private int gs;                                     //根数
        /// <summary>
        /// gs1 and gs2 hold the two parts of a split count for paired rows. lagougenshu also
        /// overwrites them.
        /// </summary>
        private int gs1;                                    //数竖龙骨根数
        private int gs2;                                    //数竖龙骨根数
        /// <summary>
        /// In most writers d1, d3 and d5 are the left, middle and right parts of the column 1
        /// length text, written as 'd1;d3;d5'. A side that is zero or below is left out.
        /// </summary>
        private int d1;                                     //横连性差
        private int d3;                                     //水差
        private int d5;                                     //内差
        private string bz;                                  //备注
        private int mgcd;                                   //木方长度
        private string jtxs;                                //骨架形式
        private int gjsl;                                   //骨架数量
        private int spjxs;                                  //水平接形式
        /// <summary>
        /// cg, bh and qh are read directly from the grid cells. qc is summed from the '+' parts of
        /// the wall length.
        /// </summary>
        private int cg;                                     //长
        private int bh;                                     //宽
        private int qc;                                     //墙长
        private int qh;                                     //墙高
        private int z1;                                     //左侧数量
        private int z2;                                     //右侧数量
        private int mrbhc;                                  //边龙骨补缺差
        private int lcbhc;                                  //横连补缺差
        private int ldbhc;                                  //水平补缺差
        /// <summary>
        /// Set once per ToDetaiTable call from w_setup.spjdbwz. It is multiplied by a spec's zj to
        /// give a side length in the horizontal writers.
        /// </summary>
        private int spjdbwz;                                //水平接到边位置
        //Check
        private string gjfl;                                //骨架类型
        private string bianhao;                             //编号
        private string xs15;                                //水平接形式1.5版 15;250/200
        private string dccd;                                //地差深度
        private string nsj;                                 //内骨架配件数据
        private string wsj;                                 //外骨架配件数据
        private string nspj;                                //水平接内
        private string wspj;                                //水平接外
        private string lg;                                  //浪沟数据
        //Added 
        private string fjj1;                                //附加件1
        private string fjj2;                                //附加件2
        private string dhjjj;                               //定高骨架附加机1
        private int cjmw1;                                  //长件木方 插件木方
        private int cjmw2;                                  //长件木方 插件木方
        private int gdds;                                   //高度根数
        private int jcncd;                                  //插件内差长度 jcncd=cg-qdbhc
        private int jcncd1;                                 //内插件
        private int jcncd2;                                 //外插件
        private int jd1;                                    //横连插接差 jczcd=cg-qdbhc+jdc
        private int jd2;                                    //横连插接差
        private int dmw;                                    //地木方
        private int dmw1;                                   //地木方
        private int dmw2;                                   //地木方

        /// <summary>
        /// Only the helper object is created here. g_setup and w_setup stay null until the caller
        /// assigns them.
        /// </summary>
        public Qiang()
        {
            met = new Methods();
        }

        #region 设置要计算的值======================================================
        /// <summary>
        /// Parses the current grid row into fields. Optional text fields and gdds are reset first
        /// and refilled only when their cell is non-null, so a blank cell never carries the
        /// previous row's value. Cells read without a null check throw when empty, which aborts the
        /// row through ToDetaiTable's catch.
        /// </summary>
        private void SetValue()
        {
            dccd = ""; xs15 = ""; fjj1 = ""; fjj2 = ""; dhjjj = ""; gdds = 0;
            gjfl = dgv["gjfl", row].Value.ToString();
            bianhao = dgv["bianhao", row].Value.ToString();
            spjxs = int.Parse(dgv["spjxs", row].Value.ToString());
            gjsl = int.Parse(dgv["gjsl", row].Value.ToString());
            cg = int.Parse(dgv["cg", row].Value.ToString());
            bh = int.Parse(dgv["bh", row].Value.ToString());
            if (dgv["dccd", row].Value != null) dccd = dgv["dccd", row].Value.ToString();
            // Sets qc, jk, z1 and z2 from the wall length text before qh is read.
            WallLengthRecount(dgv["wlc", row].Value.ToString());
            qh = int.Parse(dgv["wgd", row].Value.ToString());
            if (dgv["xs15", row].Value != null) xs15 = dgv["xs15", row].Value.ToString();

            // lcbhc comes from the whole cell; ldbhc comes only from the text before the first
            // '@'. When either value is zero or below, the writers use a fallback instead, such as
            // 120, 80 or twice mrbhc.
            lcbhc = met.IsNumeric((string)dgv["lcbhc", row].Value);        //补缺差
            ldbhc = met.IsNumeric(met.TextSplit((string)dgv["ldbhc", row].Value, "@", 0));        //补缺差

            // The 'nxb' cell holds the inner and outer vertical specs separated by a comma. For
            // frame types starting with "00", an empty outer spec copies the inner one, so the
            // outer-side writers also run.
            nsj = met.TextSplit(dgv["nxb", row].Value.ToString(), ",", 0);
            wsj = met.TextSplit(dgv["nxb", row].Value.ToString(), ",", 1);
            if (wsj == "" && gjfl.Substring(0, 2) == "00") wsj = nsj;

            // Same inner/outer split and copy rule, applied to the horizontal specs.
            nspj = met.TextSplit(dgv["nspjsj", row].Value.ToString(), ",", 0);
            wspj = met.TextSplit(dgv["nspjsj", row].Value.ToString(), ",", 1);
            if (wspj == "" && gjfl.Substring(0, 2) == "00") wspj = nspj;

            // lg must always be present and well formed, because lagoushuju runs for every
            // converted row.
            lg = dgv["lgsj", row].Value.ToString();
            #region 附加件 定高件
            if (dgv["fjjg1", row].Value != null) fjj1 = dgv["fjjg1", row].Value.ToString(); //附加机骨 
            if (dgv["fjjg2", row].Value != null) fjj2 = dgv["fjjg2", row].Value.ToString(); //附加机骨 
            if (dgv["dingaojiaojiajin", row].Value != null) dhjjj = dgv["dingaojiaojiajin", row].Value.ToString(); //定高焦焦件
            // gdds is added to the horizontal counts. For "无骨架" horizontal rows it is the whole
            // count.
            if (dgv["tigao", row].Value != null) gdds = met.IsNumeric(dgv["tigao", row].Value.ToString());            //TG根数
            #endregion
            #region 解码
            string sj;
            //规格解码
            if (dgv["cdgg", row].Value != null)
            {
                // The first comma part is the inner value and the second is the outer value. A
                // missing second part reuses the first. Each goes through LengthCompute with the
                // matching side's spec.
                cjmw1 = LengthCompute(met.TextSplit(dgv["cdgg", row].Value.ToString(), ",", 0), nsj);
                sj = met.TextSplit(dgv["cdgg", row].Value.ToString(), ",", 1);
                if (sj == "") sj = met.TextSplit(dgv["cdgg", row].Value.ToString(), ",", 0);
                cjmw2 = LengthCompute(sj, wsj);
            }
            else
            {
                cjmw1 = 0; cjmw2 = 0;
            }
            // Both sides are decoded. jd1 uses the inner spec and jd2 the outer spec, but later
            // writers add jd1 and jd2 to their two rows whichever side they serve.
            jcncd1 = LengthCompute(dgv["cdhjgg", row].Value.ToString(), nsj);
            jcncd2 = LengthCompute(dgv["cdhjgg", row].Value.ToString(), wsj);
            jd1 = LengthCompute(dgv["tjcdj", row].Value.ToString(), nsj);
            jd2 = LengthCompute(dgv["tjcdj2", row].Value.ToString(), wsj);
            //地木方数据解码
            if (dgv["dmf", row].Value != null)
            {
                // Same inner/outer rule as cdgg. A dmw of zero on a side makes shujin_liantong
                // write its two-row form for that side.
                dmw1 = LengthCompute(met.TextSplit(dgv["dmf", row].Value.ToString(), ",", 0), nsj);
                sj = met.TextSplit(dgv["dmf", row].Value.ToString(), ",", 1);
                if (sj == "") sj = met.TextSplit(dgv["dmf", row].Value.ToString(), ",", 0);
                dmw2 = LengthCompute(sj, wsj);
            }
            else
            {
                dmw1 = 0; dmw2 = 0;
            } 
            #endregion
        }
        #endregion

        #region 墙长的特殊处理 两龙骨之间的间隔数和长度================================
        /// <summary>
        /// Reads a '+'-joined wall length such as "300+1200+100+900+300". qc sums every part
        /// (2800), jk keeps the parts at odd positions (1200 and 900) as the spans counted for
        /// studs, and z1/z2 take the first and last parts (300 and 300). A single part gives z1 =
        /// z2 = qc and an empty jk, so stud counts become 0. A non-integer part throws.
        /// </summary>
        private void WallLengthRecount(string str)
        {
            qc = 0; jk = new List<int>();
            string[] lofg = str.Split('+');
            for (int i = 0; i < lofg.Length; i++)
            {
                qc += int.Parse(lofg[i]);
                if(i % 2 > 0) jk.Add(int.Parse(lofg[i]));
            }
            z1 = int.Parse(lofg[0]);
            z2 = int.Parse(lofg[lofg.Length-1]);
        }
        #endregion

        #region 长度数据换算 适用于附加件
        /// <summary>
        /// 长度数据换算 适用于 (1000), (756.3)
        /// </summary>
        /// <param name="str"></param>
        /// <param name="pj"></param>
        private int LengthCompute(string str,string pj)
        {
            // A nonzero result from met.IsNumeric is returned as it is. Otherwise, for non-empty
            // text and a spec longer than one character, the number from met.TextToNum is scaled
            // and truncated to int: text containing '(' is multiplied by met.gjzj of the spec, and
            // other text by met.mgcd of the spec. Any other input returns the 0.
            int i = met.IsNumeric(str);
            if (i == 0 && str != "" && pj.Length >1)
            {
                float j = met.TextToNum(str);
                if (str.Contains("("))//负边骨架 高度*数量
                    i = (int)(j *met.gjzj(pj));
                else//若是其他计算方法 
                    i = (int)(j * met.mgcd(pj, w_setup.mgcs, 200)); 
            }
            return i;
        }
        #endregion

        #region 计算竖龙骨的根数  +80 原为  +50
        /// <summary>
        /// Sums a stud count over the spans in jk; a span where span + 80 is not above jj adds
        /// nothing. The mode comes from w_setup.bjqd, and g_setup.gssrsz is added before rounding.
        /// For span 1200, jj 400 and offset 0: "默认" gives round(1280/400 - 1) = 2, "进" gives
        /// round(880/400 + 1) = 3, and a numeric bjqd of 50 gives round(1100/400 + 1) = 4.
        /// Math.Round rounds an exact .5 to the even number, and a bjqd that is not numeric throws.
        /// </summary>
        private int shujingenshu(float jj)
        {
            int lggs = 0; //龙骨根数
            for (int i = 0; i < jk.Count; i++)
            {
                if (jk[i] + 80 > jj)
                {
                    if (w_setup.bjqd == "默认")//默认是四舍五入
                        lggs += (int)Math.Round(((jk[i] + 80) / jj - 1) + g_setup.gssrsz);
                    else if (w_setup.bjqd == "进")//进 比如 1119/350  
                        lggs += (int)Math.Round(((jk[i] + 80 - jj) / jj + 1) + g_setup.gssrsz); //-间距是为了向上取整
                    else
                        lggs += (int)Math.Round(((jk[i] - int.Parse(w_setup.bjqd) * 2) / jj + 1) + g_setup.gssrsz);
                }
            }
            return lggs;
        }
        #endregion

        #region 浪亭根数计算
        /// <summary>
        /// Counts wave-groove pieces over the spans longer than half of jj1. Along a span it takes
        /// round((span + 80)/jj1 + 0.3), and across the height round(cg/jj2 + 0.3). An empty xs
        /// adds a second staggered grid of (gs1-1)×(gs2-1). For span 1200, jj1 203, cg 1000 and jj2
        /// 200: gs1 = round(6.61) = 7 and gs2 = round(5.3) = 5, giving 35 + 24 = 59, or 35 when xs
        /// is "C".
        /// </summary>
        private int lagougenshu(float jj1,float jj2, string xs)
        {
            int gs = 0;
            for (int i = 0; i < jk.Count; i++)
            {
                if (jk[i] > jj1/2)
                {
                    gs1 = (int)Math.Round((jk[i] + 80) / jj1 + 0.3);       //长度方向根数
                    gs2 = (int)Math.Round(cg / jj2 + 0.3);     //高度方向根数
                    if (xs == "") gs += gs1 * gs2 + (gs1 - 1) * (gs2 - 1);
                    else gs += gs1 * gs2;
                }
            }
            return gs;
        }
        #endregion

        #region 订货编号第一级别 墙骨架左右情况
        /// <summary>
        /// Maps the frame kind and two side values to a five-digit order number; only whether each
        /// value is positive matters. For kind "木方" all four combinations are matched. For other
        /// kinds, both sides positive matches no case and returns the 10202 default.
        /// </summary>
        private int qsjxh(string jb, int d1, int d5)
        {
            int i = 10202;                                              //双槽双龙骨
            if (jb == "木方")
            {
                if (d1 < 1 && d5 < 1) i = 12222;                        //双木方
                if (d1 > 0 && d5 < 1) i = 12422;                        //左木方
                if (d1 < 1 && d5 > 0) i = 12224;                        //右木方
                if (d1 > 0 && d5 > 0) i = 12424;                        //左右木方
            }
            else
            {
                if (d1 < 1 && d5 < 1) i = 10000;                        //双龙骨
                if (d1 > 0 && d5 < 1) i = 10200;                        //左龙骨
                if (d1 < 1 && d5 > 0) i = 10002;                        //右龙骨
            }
            return i;
        }
        #endregion

        #region 订货编号第二级别 水平骨架左右内外情况-注意负边
        /// <summary>
        /// Here the sign of each side counts, so negative values pick their own numbers. Branch
        /// order matters: the same-sign cases are tested first, so the later "both nonzero" test
        /// only catches opposite signs. For example, 15 and -15 give 12324 for "木方" and 10102
        /// otherwise. For "木方", both positive and both negative share 12424.
        /// </summary>
        private int qspjxh(string jb, int d1, int d5)
        {
            int i = 10202;                                              //双槽双龙骨
            if (jb == "木方")
            {
                if (d1 > 0 && d5 > 0 || d1 < 0 && d5 < 0) i = 12424;    //左右#(平边)
                else if (d1 == 0 && d5 == 0) i = 12222;                 //左右#(内外)
                else if (d1 != 0 && d5 != 0) i = 12324;                 //左右相反
                else if (d5 == 0) i = 12422;                            //左#
                else if (d1 == 0) i = 12224;                            //右#
            }
            else
            {
                if (d1 > 0 && d5 > 0) i = 10101;                        //左右C(平边)
                else if (d1 < 0 && d5 < 0) i = 10202;                   //左右#(平边)
                else if (d1 == 0 && d5 == 0) i = 10000;                 //左右C(内外)
                else if (d1 != 0 && d5 != 0) i = 10102;                 //左右C#相反情况
                else if (d5 == 0) i = 10200;                            //左C#
                else if (d1 == 0) i = 10002;                            //右C#
            }
            return i;
        }

        /// <summary>
        /// Looks up the order number by horizontal joint form 1 to 15; any other form returns
        /// 10202. Forms 5, 7, 8, 13 and 14 return two five-digit numbers joined into one ten-digit
        /// value, which shuipingjinshuju splits into its first and last five digits for its two
        /// rows. The largest such value, 1242412424, still fits in an int.
        /// </summary>
        private int qspjxh(string jb, int spjxs)
        {
            int i = 10202;                                              //双槽双龙骨
            if (jb == "木方")
            {
                if (spjxs == 1 || spjxs == 2) i = 12424;                //左右#(平边)//规格大的时候
                else if (spjxs == 3) i = 12324;                         //左右相反
                else if (spjxs == 4) i = 5202;                          //左#
                else if (spjxs == 5) i = 1232412424;                    //左右#(中高补借)
                else if (spjxs == 6) i = 12324;                         //左右#上长下短(考虑木方规格0)
                else if (spjxs == 7) i = 1242412324;                    //左右#(中高补借)
                else if (spjxs == 8) i = 1242412424;                    //左右#(内外) 
                else if (spjxs == 9) i = 12222;                         //左右#(无边龙骨)
                else if (spjxs == 10) i = 3206;                         //单根单排
                else if (spjxs == 11) i = 5201;                         //左C#
                else if (spjxs == 12) i = 12422;                        //左#
                else if (spjxs == 13) i = 1232612426;                   //左右相反
                else if (spjxs == 14) i = 1242212424;                   //左在中间
                else if (spjxs == 15) i = 3202;                         //单根单排
            }
            else
            {
                if (spjxs == 1 || spjxs == 2) i = 10202;                //左右#(平边)
                else if (spjxs == 3) i = 10102;                         //左右相反
                else if (spjxs == 4) i = 5004;                          //左#
                else if (spjxs == 5) i = 1010210202;                    //左右#(中高补借)
                else if (spjxs == 6) i = 10102;                         //左右#上长下短(考虑木方规格0)
                else if (spjxs == 7) i = 1020210102;                    //左右#(中高补借)
                else if (spjxs == 8) i = 1020210202;                    //左右#(内外) 
                else if (spjxs == 9) i = 10000;                         //左右C(无边龙骨)
                else if (spjxs == 10) i = 3007;                         //单根单排
                else if (spjxs == 11) i = 5003;                         //左C#
                else if (spjxs == 12) i = 10200;                        //左C
                else if (spjxs == 13) i = 1010410204;                   //左右相反
                else if (spjxs == 14) i = 1010010202;                   //左在中间
                else if (spjxs == 15) i = 3008;                         //单根单排
            }
            return i;
        }
        #endregion

        #region 竖插件龙骨数据
        /// <summary>
        /// Writes two vertical rows for one side. "外墙" uses the outer spec, cjmw2 and jcncd2; any
        /// other value uses the inner ones. Row lengths are jcncd + jd1 and jcncd + jd2, prefixed
        /// by 'd1;' when d1 is positive and followed by "首*2" for joint form "左右". "中间" gives both
        /// rows the full stud count. A single side splits it: 5 becomes round(2.4) = 2 and
        /// round(2.6) = 3, and 4 becomes 2 and 2.
        /// </summary>
        private void shujin_chajin(string bw)
        {
            if (bw == "外墙")
            {
                pj = wsj;
                d1 = cjmw2;
                jcncd = jcncd2;
            }
            else
            {
                pj = nsj;
                d1 = cjmw1;
                jcncd = jcncd1;
            }
            gg = met.gjgg(pj); jj = met.bjjj(pj);
            if (bw == "中间")
            {
                gs1 = shujingenshu(jj); gs2 = gs1;
            }
            else
            {
                gs1 = (int)Math.Round(shujingenshu(jj) / 2.0 - 0.1); gs2 = (int)Math.Round(shujingenshu(jj) / 2.0 + 0.1);
            }
            // The right side is passed as 0, so only d1 affects this order number.
            dybh = qsjxh(met.gjjb(pj), d1, 0);
            jtxs = met.jtxs(met.gjzj(pj), w_setup.jtxs);
            DataRow loudayinqiang = dt.NewRow();
            loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + (jcncd + (int)jd1) + ((jtxs == "左右") ? "首*2" : "");
            loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
            if (gjsl > 1) loudayinqiang[4] = gs1 + "*" + gjsl; else loudayinqiang[4] = gs1;
            // Only the first row of the pair carries the note. Column 7 = 1 marks both rows for
            // the merge step in ToDetaiTable.
            loudayinqiang[5] = "墙长" + jcncd + "高度" + jj; loudayinqiang[7] = 1;
            dt.Rows.Add(loudayinqiang);
            loudayinqiang = dt.NewRow();
            loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + (jcncd + (int)jd2) + ((jtxs == "左右") ? "首*2" : "");
            loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
            if (gjsl > 1) loudayinqiang[4] = gs2 + "*" + gjsl; else loudayinqiang[4] = gs2;
            loudayinqiang[5] = "";
            loudayinqiang[7] = 1;
            dt.Rows.Add(loudayinqiang);
        }
        #endregion

        #region 骨架按照桁架的数据录入
        /// <summary>
        /// Writes vertical rows for one side of a "00" frame. Two rows of length jcncd + jd + cg,
        /// with the count split by met.ceiling, are written when the side's dmw is zero, the type
        /// is "边骨加竖", or the type is "定高加竖" on the outer side. Otherwise one row of jcncd + cg -
        /// w_setup.qdbhc with the full count is written.
        /// </summary>
        private void shujin_liantong(string bw, string gjfl)
        {
            if (bw == "外墙")
            {
                pj = wsj;
                d1 = cjmw2;
                jcncd = jcncd2;
                dmw = dmw2;
            }
            else
            {
                pj = nsj;
                d1 = cjmw1;
                jcncd = jcncd1;
                dmw = dmw1;
            }
            gg = met.gjgg(pj); jj = met.bjjj(pj);
            gs = shujingenshu(jj);
            
            gs1 = met.ceiling((gs / 2.0 - 0.1), 1);
            gs2 = met.ceiling((gs / 2.0 + 0.1), 1);
            
            jtxs = met.jtxs(met.gjzj(pj), w_setup.jtxs);
            // When the side's dmw is positive and the type is not "边骨加竖", d5 takes that side's dmw
            // value and is appended as the right part of the single-row length.
            if ((dmw > 0 && gjfl != "边骨加竖") || (dmw > 0 && gjfl == "定高加竖" && bw == "内墙"))
            {
                if (bw == "外墙" && dmw2 > 0)
                    d5 = dmw2;
                else
                    d5 = dmw1;
            }
            bz = bw + "墙长" + jcncd + "高度" + jj;
            dybh = qsjxh(met.gjjb(pj), d1, 0);
            if (dmw == 0 || gjfl == "边骨加竖" || (gjfl == "定高加竖" && bw == "外墙"))
            {
                DataRow loudayinqiang = dt.NewRow();
                loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + (int)(jcncd + jd1 + cg) + ((jtxs == "左右") ? "首*2" : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs1 + "*" + gjsl; else loudayinqiang[4] = gs1; loudayinqiang[5] = bz; loudayinqiang[7] = 1;
                dt.Rows.Add(loudayinqiang);
                loudayinqiang = dt.NewRow();
                loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + (int)(jcncd + jd2 + cg) + ((jtxs == "左右") ? "首*2" : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs2 + "*" + gjsl; else loudayinqiang[4] = gs2; loudayinqiang[7] = 1;
                dt.Rows.Add(loudayinqiang);
            }
            else
            {
                DataRow loudayinqiang = dt.NewRow();
                // Single-row form. The order number comes from both side values, then is replaced
                // by 12324 (kind "木方") or 10102 for the listed side and frame-type pairs.
                loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + (jcncd + cg - w_setup.qdbhc) + (d5 > 0 ? ";" + d5 : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = qsjxh(met.gjjb(pj), d1, d5);
                if (bw == "外墙" && (gjfl == "左龙骨加内木方" || gjfl == "右龙骨加内木方")
                    || bw == "内墙" && (gjfl == "右龙骨加内木方" || gjfl == "定高加竖"))
                {
                    if (met.gjjb(pj) == "木方") loudayinqiang[3] = 12324; else loudayinqiang[3] = 10102;
                }
                if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs; loudayinqiang[5] = bz; loudayinqiang[7] = 1;
                dt.Rows.Add(loudayinqiang);
            }
        }
        #endregion

        #region 楼层竖进数据之直跳
        private void loucengshujin_zhitiao(string pj, string nwc)
        {
            // Writes straight vertical rows for one spec. For joint form "左右", two "*2" markers
            // follow the length and column 6 reads "*2单槽"; other forms put jtxs before "单槽".
            string gs_ggg = "";
            int gs_tqcs = 0;
            string gs_sj = "";
            string gs_ehso = "";
            gg = met.gjgg(pj);
            jj = met.bjjj(pj); jtxs = met.jtxs(met.gjzj(pj), w_setup.jtxs); gs_sj = jtxs;

            if (jtxs == "左右")
            {
                gs_ggg = "*2";
                gs_ehso = "*2";
                gs_sj = "左右" + gs_sj;
            }
            if (jtxs == "中间2跳")
            {
                // Only form "中间2跳" gets an extra length: met.mgcd of the spec times w_setup.djxs,
                // passed through met.ceiling with 5. It is added to cg in the plain row and named
                // in the note.
                gs_tqcs = met.ceiling(met.mgcd(pj, w_setup.mgcs, 200) * w_setup.djxs, 5);
                bz = gs_sj + gs_tqcs + "高度" + jj;
            }
            else
            {
                bz = gs_sj + "高度" + jj;
            }
            dybh = qsjxh(met.gjjb(pj), 0, 0); gs = shujingenshu(jj);
            // "中间" covers both faces by doubling the stud count. A named side keeps the count and
            // puts the side at the front of the note.
            if (nwc == "中间") gs *= 2; else bz = nwc + bz;

            string[] dcsj;//地槽数据
            // A dccd value replaces the length with its '/' parts. One part gives one row with the
            // full count; two parts give two rows with the count split; further parts are ignored.
            // gs_tqcs is not added to these lengths.
            if (dccd != "")
            {
                dcsj = dccd.Split('/');
                gs1 = gs;
                if (dcsj.Length > 1)
                {
                    gs1 = met.ceiling((gs / 2.0 - 0.1), 1);
                    gs2 = met.ceiling((gs / 2.0 + 0.1), 1);
                }
                DataRow loudayinqiang = dt.NewRow();
                loudayinqiang[1] = dcsj[0] + (gs_ggg != "" ? ";" + gs_ggg : ";") + (gs_ehso != "" ? ";" + gs_ehso : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs1 + "*" + gjsl; else loudayinqiang[4] = gs1;
                loudayinqiang[5] = bz; loudayinqiang[6] = (gs_ggg != "" ? gs_ggg : jtxs) + "单槽"; loudayinqiang[7] = 1;
                dt.Rows.Add(loudayinqiang);
                if (dcsj.Length > 1)
                {
                    loudayinqiang = dt.NewRow();
                    loudayinqiang[1] = dcsj[1] + (gs_ggg != "" ? ";" + gs_ggg : ";") + (gs_ehso != "" ? ";" + gs_ehso : "");
                    loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                    if (gjsl > 1) loudayinqiang[4] = gs2 + "*" + gjsl; else loudayinqiang[4] = gs2;
                    loudayinqiang[6] = (gs_ggg != "" ? gs_ggg : jtxs) + "单槽"; loudayinqiang[7] = 1;
                    dt.Rows.Add(loudayinqiang);
                }
            }
            else
            {
                DataRow loudayinqiang = dt.NewRow();
                // For example, cg 2700 with form "左右" gives "2700;*2;*2", while forms without
                // markers give "2700;".
                loudayinqiang[1] = (cg + gs_tqcs) + (gs_ggg != "" ? ";" + gs_ggg : ";") + (gs_ehso != "" ? ";" + gs_ehso : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
                loudayinqiang[5] = bz; loudayinqiang[6] = (gs_ggg != "" ? gs_ggg : jtxs) + "单槽"; loudayinqiang[7] = 1;
                dt.Rows.Add(loudayinqiang);
            }
        } 
        #endregion

        #region 楼层竖进数据之万贸
        /// <summary>
        /// "briromex" verticals always write two rows, one each for jd1 and jd2. "中间" repeats the
        /// full count on both rows; one side splits it.
        /// </summary>
        private void loucengshujin_briromex(string pj, string nwc)
        {
            // The two rows differ only in subtracting jd1 or jd2. The note is "竖进" plus the joint
            // form, and for a named side the side is put at the front.
            string gs_ggg = "";
            int gs_tqcs = 0;
            string gs_sj = "";
            gg = met.gjgg(pj);
            jj = met.bjjj(pj); jtxs = met.jtxs(met.gjzj(pj), w_setup.jtxs);
            gs_sj = jtxs;
            if (jtxs == "左右")
            {
                gs_ggg = "*2";
                gs_sj = "左右" + gs_sj;
            }
            if (jtxs == "中间2跳")
            {
                gs_tqcs = met.ceiling(met.mgcd(pj, w_setup.mgcs, 200) * w_setup.djxs, 5);
                bz = "竖进" + gs_sj + gs_tqcs + "高度" + jj;
            }
            else
            {
                bz = "竖进" + gs_sj + "高度" + jj;
            }
            gs = shujingenshu(jj);
            // d5 takes the side's dmw value (dmw2 for "外墙", dmw1 for anything else including
            // "中间"). It feeds the order number and is appended to the length when positive.
            if (nwc == "外墙") d5 = dmw2; else d5 = dmw1;
            dybh = qsjxh(met.gjjb(pj), 0, d5);
            if (nwc == "中间") { gs1 = gs; gs2 = gs; }
            else
            {
                bz = nwc + bz;
                gs1 = met.ceiling((gs / 2.0 - 0.1), 1);
                gs2 = met.ceiling((gs / 2.0 + 0.1), 1);
            }

            DataRow loudayinqiang = dt.NewRow();
            // Lengths are cg - jd - w_setup.qdbhc + gs_tqcs. For example, cg 2700, jd1 30, qdbhc
            // 50 and no extra give 2620, shown as "2620;" without d5 or "2620;40" with d5 = 40,
            // then ";*2" for "左右".
            loudayinqiang[1] = (cg - jd1 - w_setup.qdbhc + gs_tqcs) + (d5 > 0 ? ";" + d5 : ";") + (gs_ggg != "" ? ";" + gs_ggg : "");
            loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
            if (gjsl > 1) loudayinqiang[4] = gs1 + "*" + gjsl; else loudayinqiang[4] = gs1;
            loudayinqiang[5] = bz; loudayinqiang[6] = (gs_ggg != "" ? gs_ggg : jtxs) + "单槽"; loudayinqiang[7] = 1;
            dt.Rows.Add(loudayinqiang);
            loudayinqiang = dt.NewRow();
            loudayinqiang[1] = (cg - jd2 - w_setup.qdbhc + gs_tqcs) + (d5 > 0 ? ";" + d5 : ";") + (gs_ggg != "" ? ";" + gs_ggg : "");
            loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
            if (gjsl > 1) loudayinqiang[4] = gs2 + "*" + gjsl; else loudayinqiang[4] = gs2;
            loudayinqiang[5] = bz; loudayinqiang[6] = (gs_ggg != "" ? gs_ggg : jtxs) + "单槽"; loudayinqiang[7] = 1;
            dt.Rows.Add(loudayinqiang);
        }
        #endregion

        #region 水平接骨架数据
        private void shuipingjinshuju(string bw)
        {
            // A spec needs more than 4 characters to count as present. The inner spec has
            // priority. If neither qualifies, there are no horizontal rows.
            if(nspj.Length >4)
            {
                pj = nspj;
            }
            else if(wspj.Length >4)
            {
                pj = wspj;
            }
            else pj = "";
            // With no spec of five or more characters, the method returns without adding a row.
            if(pj.Length <5)return;
            gg = met.gjgg(pj);
            int zj = (int)met.gjzj(pj);
            mgcd = met.mgcd(pj, w_setup.mgcs, 200); //获取木方规格
            string[] djwz = xs15.Split(';');     //订镜位置 有  15;70;200;a/b o
            int gssy = 1;                                              //根数系数
            // These forms double the count of horizontal rows.
            if (spjxs == 1 || spjxs == 2 || spjxs == 3 || spjxs == 6 || spjxs == 9 || spjxs == 12 || spjxs == 15) gssy = 2;
            #region 水平接根数计算
            jj = met.bjjj(pj);
            if (bw == "无骨架")
            {
                gs = gdds * gssy;
            }
            else
            {
                // For example, cg 2700, bh 200, jj 400 and gdds 0 give round(2400/400 + 1.3) = 7,
                // then 14 for a doubled form.
                gs = (int)Math.Round(((cg - bh - 100) / jj + 1.3 + gdds)) * gssy;
            }
            
            #endregion
            // With ldbhc not positive the fallback is 120, so qc 2800 gives d3 = 2680. Several
            // forms below replace this value.
            d3 = qc - (ldbhc > 0 ? ldbhc : 120);                           //长度
            #region 判断特殊情况和非特殊情况
            // Single-row forms. Both sides start at zj × spjdbwz, and the chain below overrides
            // them for each form.
            if (spjxs != 5 && spjxs != 7 && spjxs != 8 && spjxs != 13 && spjxs != 14)
            {
                d1 = (int)zj * spjdbwz;         //正负边情况考虑
                d5 = d1;
                if (spjxs == 2) { d1 = (int)zj * 15; d5 = d1; }//左右平移
                else if (spjxs == 3) { d5 = (int)zj * 15; }//左右相反
                else if (spjxs == 4) { d1 = qh - (lcbhc > 0 ? lcbhc : w_setup.mrbhc * 2); d5 = (int)zj * 15; } //只有左边情况存在
                else if (spjxs == 6) { d1 = (int)zj * 15; d5 = (int)(mgcd * 0.8); } //上长下短(新规格)
                else if (spjxs == 9) { d1 = 0; d3 = qc - (ldbhc > 0 ? ldbhc : 120); d5 = 0; }//无边龙骨
                else if (spjxs == 10) { d1 = qh - (lcbhc > 0 ? lcbhc : w_setup.mrbhc * 2); d3 = qc - (ldbhc > 0 ? ldbhc : 80); d5 = 0;}//单根单排
                else if (spjxs == 11) { d1 = qh - (lcbhc > 0 ? lcbhc : w_setup.mrbhc * 2); d3 = qc - (ldbhc > 0 ? ldbhc : 80);}//单根单排
                else if (spjxs == 12) { d3 = qc - (ldbhc > 0 ? ldbhc : 120); d5 = 0; }//无边龙骨
                else if (spjxs == 15)
                {
                    // Form 15 reads xs15 as 'offset/factor'. The offset (1200 when xs15 is empty)
                    // becomes d1, and the optional factor replaces w_setup.djxs. d5 is qc less the
                    // fallback and the offset, plus mgcd times the factor, passed through
                    // met.ceiling with 5.
                    d3 = qh - (lcbhc > 0 ? lcbhc : w_setup.mrbhc * 2);
                    float djxs = w_setup.djxs;
                    int wzpy ; //位置偏移
                    if (xs15 == "") wzpy = 1200;
                    else
                    {
                        string[] bjc = xs15.Split('/'); wzpy = int.Parse(bjc[0]);
                        if (bjc.Length > 1) djxs = float.Parse(bjc[1]);
                    }
                    d1 = wzpy; d5 = met.ceiling(qc - (ldbhc > 0 ? ldbhc : w_setup.mrbhc * 2) - d1 + mgcd * djxs, 5);//单根单排
                }
                dybh = qspjxh(met.gjjb(pj), spjxs);
                // Form 16 has no entry in qspjxh and gets 10202 there. Here its lengths are
                // recomputed and its order number is set to 4203.
                if (spjxs == 16)
                {//单排两边补边龙骨有木方
                    d1 = qh - (lcbhc > 0 ? lcbhc : w_setup.mrbhc * 2);
                    d3 = qc - (ldbhc > 0 ? ldbhc : w_setup.mrbhc * 2);
                    d5 = 0;
                    dybh = 4203;
                }
            }
            else
            {
                // Two-row forms 5, 7, 8, 13 and 14. The first row is written here with the first
                // five digits of the order number. Then d1/d3/d5 are recomputed, and the shared
                // code after this branch writes the second row with the last five digits.
                d1 = (int)zj * 15;
                d5 = d1;//左右宽
                if (spjxs == 5) d1 = (int)zj * spjdbwz;   //左高右减中高补借(左高右低)
                else if (spjxs == 13)
                {
                    d1 = (int)zj * spjdbwz; d3 += qh;
                }
                else if (spjxs == 14)
                {
                    d1 = (int)zj * spjdbwz; d3 += qh; d5 = 0;
                }
                // For example, form 5 on a kind other than "木方" gives 1010210202: 10102 for this
                // row and 10202 for the second.
                dybh = int.Parse(qspjxh(met.gjjb(pj), spjxs).ToString().Substring(0, 5));
                DataRow loudayinqiang = dt.NewRow();
                // For example, d1 30, d3 2680 and d5 0 give "30;2680".
                loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + d3 + (d5 > 0 ? ";" + d5 : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
                loudayinqiang[5] = "水平龙骨" + jj;
                dt.Rows.Add(loudayinqiang);
                // Second-row defaults: both sides are 0.8 × mgcd, truncated, and d3 goes back to
                // the plain wall length. Forms 13 and 14 add qh only to the first row.
                d1 = (int)(mgcd * 0.8); d3 = qc - (ldbhc > 0 ? ldbhc : 120); d5 = d1;
                if (spjxs == 5 || spjxs == 14) d1 = (int)zj * spjdbwz;
                if (spjxs == 7) d1 = (int)zj * 15;
                if (spjxs == 13) d5 = (int)zj * spjdbwz;
                if (spjxs == 14) d5 = (int)zj * 15;
                dybh = int.Parse(qspjxh(met.gjjb(pj), spjxs).ToString().Substring(5));
            }
            // Shared final row: the only row for single-row forms and the second row for two-row
            // forms. Horizontal rows leave column 7 empty, so the merge step leaves them in place.
            DataRow _loudayinqiang = dt.NewRow();
            _loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + d3 + (d5 > 0 ? ";" + d5 : "");
            _loudayinqiang[2] = gg; _loudayinqiang[3] = dybh;
            if (gjsl > 1) _loudayinqiang[4] = gs + "*" + gjsl; else _loudayinqiang[4] = gs;
            _loudayinqiang[5] = "水平龙骨" + jj;
            dt.Rows.Add(_loudayinqiang);
            #endregion
        }
        #endregion

        #region 水平特殊骨架接骨架数据 txt
        //处理 方式  15/200/250/a/b;15/200/250/a/b  注意：负边
        private void shuipingjinshuju_huaxian(string bw)
        {
            // Reads xs15 as one or two ';'-separated parts, each 'left/middle/right'. One part
            // writes a single row with the count doubled. Two parts use factor 1 and add a second
            // row from the outer spec when one is given, otherwise from the inner values still
            // set. The sign of each side picks the order number through the sign-aware qspjxh
            // before absolute values are printed, so "-15/2680/15" on a kind other than "木方" gives
            // 10102 and "15;2680;15".
            try
            {
                pj = nspj; gg = met.gjgg(pj); zj = met.gjzj(pj);
                string[] a;
                int gssx = 2;        //跟素系数
                a = xs15.Split(';');//划线0
                if (a.Length > 1) gssx = 1;
                if (bw == "无骨架") gs = gdds * gssx;
                else
                {
                    jj = met.bjjj(pj);
                    gs = (int)Math.Round(((cg - bh - 100) / jj + 1.3 + gdds)) * gssx;
                }
                string[] bjc = a[0].Split('/');//0划线 L 0 1 R 2    --0 1 2
                d1 = int.Parse(bjc[0]); d5 = int.Parse(bjc[2]);
                dybh = qspjxh(met.gjjb(pj), d1, d5); //订货编号为左右订货编号
                d1 = Math.Abs(d1); d5 = Math.Abs(d5);
                DataRow loudayinqiang = dt.NewRow();
                loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + bjc[1] + (d5 > 0 ? ";" + d5 : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
                loudayinqiang[5] = "水平龙骨" + jj;
                dt.Rows.Add(loudayinqiang);
                if (gssx == 1)
                {
                    if (wspj != "")
                    {
                        pj = wspj; gg = met.gjgg(pj); zj = met.gjzj(pj);
                        if (bw == "无骨架") gs = gdds * gssx;
                        else
                        {
                            jj = met.bjjj(pj);
                            gs = (int)Math.Round(((cg - bh - 100) / jj + 1.3 + gdds)) * gssx;
                        }
                    }
                    string[] bjc2 = a[1].Split('/');//0划线 L 0 1 R 2    --0 1 2
                    d1 = int.Parse(bjc2[0]); d5 = int.Parse(bjc2[2]);
                    dybh = qspjxh(met.gjjb(pj), d1, d5); //订货编号为左右订货编号
                    d1 = Math.Abs(d1); d5 = Math.Abs(d5);
                    DataRow loudayinqiang2 = dt.NewRow();
                    loudayinqiang2[1] = (d1 > 0 ? d1 + ";" : "") + bjc2[1] + (d5 > 0 ? ";" + d5 : "");
                    loudayinqiang2[2] = gg; loudayinqiang2[3] = dybh;
                    if (gjsl > 1) loudayinqiang2[4] = gs + "*" + gjsl; else loudayinqiang2[4] = gs;
                    loudayinqiang2[5] = "水平龙骨" + jj;
                    dt.Rows.Add(loudayinqiang2);
                }

            }
            catch
            {
                // ToDetaiTable's catch names the row and its spec.
                throw;
            }
        }
        #endregion

        #region 水平 骨架按照里外内外不同
        /// <summary>
        /// Writes one horizontal row for one side; ToDetaiTable calls it only for forms 1 and 9
        /// with an outer spec given. Form 1 puts zj × spjdbwz on both sides with the plain wall
        /// length. Form 9 has no side parts and length qc - z1 - z2 + 2 × mgcd; for example, 2800 -
        /// 300 - 300 + 2 × 40 = 2280. Unlike shuipingjinshuju, the count is not doubled.
        /// </summary>
        private void shuipingjinshuju_neiwaibutong(string nwc)
        {
            if (nwc == "外墙") pj = wspj; else pj = nspj;
            gg = met.gjgg(pj); int zj = (int)met.gjzj(pj);
            jj = met.bjjj(pj); gs = (int)Math.Round(((cg - bh - 100) / jj + 1.3 + gdds));
            mgcd = met.mgcd(pj, w_setup.mgcs, 200); //获取木方规格
            #region 判断特殊情况和非特殊情况
            if (spjxs == 1)
            {
                d1 = (int)zj * spjdbwz; d3 = qc - (ldbhc > 0 ? ldbhc : 120); d5 = d1;
            }
            else if (spjxs == 9)
            {//无边龙骨
                d1 = 0; d3 = qc - z1 - z2 + mgcd * 2; d5 = 0;
            }
            dybh = qspjxh(met.gjjb(pj), spjxs);
            DataRow loudayinqiang = dt.NewRow();
            loudayinqiang[1] = (d1 > 0 ? d1 + ";" : "") + d3 + (d5 > 0 ? ";" + d5 : "");
            loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
            if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
            loudayinqiang[5] = "水平龙骨" + jj;
            dt.Rows.Add(loudayinqiang);
            #endregion
        }
        #endregion

        #region 附加件数据
        /*附加件标识符*/
        private void fujiajin(string pjsj)
        {
            // Parses 'spec*lengths'. The lengths are 'left+middle+right' or a single middle value:
            // "100+2400+50" gives "100;2400;50", and "2400" gives "2400". Zero sides are left out.
            // The count is met.gjgs of the spec, or shujingenshu when that returns 0, and met.yjxh
            // picks the order number from the two side values.
            pj = met.TextSplit(pjsj, "*", 0);
            string changjuan = met.TextSplit(pjsj, "*", 1);
                string[] cj1; int[] cj = new int[3];
                cj1 = changjuan.Split('+');
                if (cj1.Length == 1)
                {//中间高
                    cj[1] = int.Parse(cj1[0]);
                }
                else
                {
                    for (int i = 0; i < cj1.Length; i++)
                    {
                        cj[i] = int.Parse(cj1[i]);
                    }
                }       
                gg = met.gjgg(pj); jj = met.bjjj(pj); gs = met.gjgs(pj);
                if (gs == 0) gs = shujingenshu(jj);                                  //有数竖龙骨表面根数
                dybh = met.yjxh(met.gjjb(pj), cj[0], cj[2]);
                DataRow loudayinqiang = dt.NewRow();
                loudayinqiang[1] = (cj[0] > 0 ? cj[0] + ";" : "") + cj[1] + (cj[2] > 0 ? ";" + cj[2] : "");
                loudayinqiang[2] = gg; loudayinqiang[3] = dybh;
                if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
                loudayinqiang[5] = "附加件" + jj;
                dt.Rows.Add(loudayinqiang);
        }
        #endregion

        #region  定高加焦焦数据
        /// <summary>
        /// Writes one row for the dhjjj spec. met.gs_jb_zj fills gs, the spec text and zj through
        /// ref; bj is the one-element array from splitting an empty string, giving a slot for the
        /// ref argument. "内墙" writes 'zj×15;wall length;zj×15' with order number 10101. Any other
        /// side writes qc - z1 - z2 + 2 × mgcd through met.ceiling with 10, with order number
        /// 10000.
        /// </summary>
        private void dinghuojiaojiajin(string bw)
        {
            //骨架型号 长度 备注型号 根数
            pj = dhjjj; string[] bj = "".Split('/'); met.gs_jb_zj(pj, ref gs, ref bj[0], ref zj); //骨架型号 +周长
            mgcd = met.mgcd(pj, w_setup.mgcs, 200); //获取木方规格
            DataRow loudayinqiang = dt.NewRow();
            if (bw == "内墙")
            {

                loudayinqiang[1] = zj * 15 + ";" + (qc - (ldbhc > 0 ? ldbhc : 120)) + ";" + zj * 15; loudayinqiang[3] = 10101;
            }
            else
            {
                loudayinqiang[1] = met.ceiling((qc - z1 - z2 + mgcd * 2), 10); loudayinqiang[3] = 10000;
            }
            // Column 2 joins the spec text filled in by met.gs_jb_zj with zj.
            loudayinqiang[2] = bj[0] + zj;
            if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
            loudayinqiang[5] = bw;
            dt.Rows.Add(loudayinqiang);
        }
        #endregion

        #region 浪沟数据录入
        private void lagoushuju(string bw)
        {
            // Reads lg as 'spec@spacing*count', where the count may end in letters. For example,
            // "203*9C" gives spacing 203, count 9 and xs "C", which drops lagougenshu's staggered
            // grid. Without a count part, the count equals the spacing. An lg without '@' throws
            // and aborts the row.
            string[] lgsj = lg.Split('@');
            string[] chgg = lgsj[1].Split('*');

            pj = lgsj[0];
            int cjmw = int.Parse(chgg[0]);                              //重语法 重新定义 mw:木方
            int mgsl = cjmw;
            string xs = "";
            if (chgg.Length > 1 && chgg[1] != "")                       //203*9C
            {
                if (Regex.IsMatch(chgg[1], @"^[0-9]*$"))       //203*9
                {
                    mgsl = int.Parse(chgg[1]);
                }
                else                                                    //203*9C
                {
                    Regex r = new Regex(@"\d*");
                    Match ma = r.Match(chgg[1]);
                    mgsl = int.Parse(ma.Value);
                    xs = "C";
                }
            }
            // "无骨架" frames count along the wall only: round((qc - z1 - z2 + 100)/spacing + 0.3).
            if (bw == "无骨架") gs = (int)Math.Round((qc - z1 - z2 + 100) / (double)cjmw + 0.3);
            else gs = lagougenshu(cjmw, mgsl, xs);
            DataRow loudayinqiang = dt.NewRow();
            // Length is qh less lcbhc (or twice mrbhc), plus twice met.gjzj of the spec, through
            // met.ceiling with 5. Column 7 = 2 makes the merge step include this row.
            loudayinqiang[1] = met.ceiling(((qh - (lcbhc > 0 ? lcbhc : w_setup.mrbhc * 2) + met.gjzj(pj) * 2)), 5);
            loudayinqiang[2] = met.gjgg(pj); loudayinqiang[3] = 4220;
            if (gjsl > 1) loudayinqiang[4] = gs + "*" + gjsl; else loudayinqiang[4] = gs;
            loudayinqiang[5] = "浪沟" + lgsj[1];
            loudayinqiang[7] = 2;
            dt.Rows.Add(loudayinqiang);
        }
        #endregion

        #region 转换类型和排序
        /// <summary>
        /// Fills dt from the grid and returns the same table. For each ticked row, SetValue parses
        /// the row. "无骨架" frames then get horizontal, insert, added-piece, dhjjj ("外墙") and wave
        /// rows. Other frames get horizontal, vertical by frame type, added-piece, dhjjj ("内墙") and
        /// wave rows. Column 0 of the first row added gets the row's bianhao.
        /// </summary>
        public DataTable ToDetaiTable(DataGridView dgv, DataTable dt)       //默认格式
        {
            this.dgv = dgv; this.dt = dt;
            mrbhc = w_setup.mrbhc;
            // Read once per call; the number from met.TextToNum is truncated to int.
            spjdbwz = (int)met.TextToNum(w_setup.spjdbwz);
            // The last grid column is the tick box tested below.
            int column = dgv.ColumnCount - 1; //7列规格+类型转换数据

            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                // Only rows whose last column is ticked and that have a frame count
                // are converted. The loop stops one row short to skip the grid's new-row
                // placeholder.
                if (dgv["gjsl", i].Value != null && (dgv[column, i].Value.ToString() == "True"))
                {
                    // An exception shows a message with the 1-based grid row and stops only that
                    // row. Rows it already added stay in dt, and the loop continues.
                    try//如果出现错误则取消计算
                    {
                        row = i; dtRow = dt.Rows.Count;
                        if (dgv[0, i].Value == null || dgv[0, i].Value.ToString() == "")
                        {
                            // The default is written back into the grid itself, before SetValue
                            // reads the row.
                            dgv[0, i].Value = "定高双吊";
                        }
                        SetValue();     //会影响骨架表格这里修改了行列
                        if (gjfl == "无骨架")
                        {
                            if (spjxs == 1 && xs15 != "") shuipingjinshuju_huaxian("无骨架");
                            else shuipingjinshuju("无骨架");                                  //水平接数据录入  

                            if (wsj == "") shujin_chajin("中间");        //内外墙竖进插进数据    左右或者中间
                            else
                            {
                                if (nsj.Length > 4) shujin_chajin("内墙");
                                if (wsj.Length > 4) shujin_chajin("外墙");
                            }
                            if (fjj1 != "") fujiajin(fjj1);                             //附加件
                            if (fjj2 != "") fujiajin(fjj2);                             //附加件
                            if (dhjjj != "") dinghuojiaojiajin("外墙");                 //定高加焦焦
                            lagoushuju("无骨架");                                         //浪沟数据
                        }
                        else
                        {
                            // Horizontal dispatch: form 1 with xs15 uses the parsed parts; an
                            // outer spec with form 1 or 9 gives one row per side; anything else
                            // goes to shuipingjinshuju.
                            if (spjxs == 1 && xs15 != "") shuipingjinshuju_huaxian("外墙"); else
                            if (wspj != "" && (spjxs == 1 || spjxs == 9))
                            {
                                if (nspj.Length > 4) shuipingjinshuju_neiwaibutong("内墙");
                                if (wspj.Length > 4) shuipingjinshuju_neiwaibutong("外墙");
                            }
                            else
                                shuipingjinshuju("外墙");
                            // Vertical dispatch by frame type. Types that match none of these
                            // branches write no vertical rows.
                            if (gjfl.Substring(0, 2) == "00")
                            {
                                if (nsj.Length > 4) shujin_liantong("内墙", gjfl); //桁架按照外墙的数据录入
                                if (wsj.Length > 4) shujin_liantong("外墙", gjfl); //桁架按照外墙的数据录入
                            }
                            else if (gjfl == "定高双吊" || gjfl == "定高三级")
                            {
                                if (gjfl == "定高三级")
                                {
                                    // "定高三级" writes an outer straight-jump vertical, falling back
                                    // to the inner spec, plus an inner "briromex" vertical.
                                    loucengshujin_zhitiao(wsj != "" ? wsj : nsj, "外墙");        //支跳数据录入
                                    loucengshujin_briromex(nsj, "内墙");                          //万贸数据录入（单层单跳）
                                }
                                else
                                {
                                    // With no outer spec, one "中间" call covers both faces with a
                                    // doubled count. Otherwise each spec longer than four
                                    // characters gets its own side.
                                    if (wsj == "")
                                        loucengshujin_zhitiao(nsj, "中间");
                                    else
                                    {
                                        if (nsj.Length > 4) loucengshujin_zhitiao(nsj, "内墙");
                                        if (wsj.Length > 4) loucengshujin_zhitiao(wsj, "外墙");
                                    }
                                }
                            }
                            else if (gjfl == "双定高件")
                            {
                                if (wsj == "")
                                {
                                    // "中间" here gives both rows the full count, as the comment on
                                    // loucengshujin_briromex states.
                                    loucengshujin_briromex(nsj, "中间");
                                }
                                else
                                {
                                    if (nsj.Length > 4) loucengshujin_briromex(nsj, "内墙");
                                    if (wsj.Length > 4) loucengshujin_briromex(wsj, "外墙");
                                }
                            }
                            if (fjj1 != "") fujiajin(fjj1);                             //附加件
                            if (fjj2 != "") fujiajin(fjj2);                             //附加件
                            if (dhjjj != "") dinghuojiaojiajin("内墙");                 //定高加焦焦
                            lagoushuju("外墙");                         //浪沟数据
                        }
                        // Throws when this grid row added no rows, which the catch reports like
                        // any other failure.
                        dt.Rows[dtRow][0] = dgv["bianhao", row].Value.ToString();  //添加条码
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("第" + (row + 1) + "行规格转换报错，规格为：\nMicrosoft Excel Error:" + ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            // Merge step, run when w_setup.hbsjsj is set. Rows with a non-empty column 7 are moved
            // into an eight-column table, walking backwards so RemoveAt does not shift rows not
            // yet visited. They are sorted and appended after the rows that stayed. The columns
            // are untyped text, so the sort is by text: "10202" sorts before "4220".
            if (dt.Rows.Count > 0 && w_setup.hbsjsj)
            {
                DataTable dt1 = new DataTable();                                    //转入
                for (int i = 0; i < 8; i++)
                {
                    dt1.Columns.Add("C" + i);
                }
                for (int i = dt.Rows.Count - 1; i > 0; i--)
                {
                    if (dt.Rows[i][7].ToString() != "")
                    {
                        dt1.ImportRow(dt.Rows[i]);
                        dt.Rows.RemoveAt(i);
                    }
                }
                dt1.DefaultView.Sort = "C3 ASC, C2 ASC, C1 ASC, C4 ASC";
                DataTable dt2 = dt1.DefaultView.ToTable();
                int total = dt2.Rows.Count;
                if (total == 0) return dt;
                string last_gg = dt2.Rows[total - 1][3].ToString(); string last_cd = dt2.Rows[total - 1][2].ToString(); string last_wz = dt2.Rows[total - 1][1].ToString();
                gs = Compute(dt2.Rows[total - 1][4].ToString());
                // Walks upward through the sorted rows. A row with the same order number, spec and
                // length as the current group adds its count, parsed by Compute, and the row below
                // it is removed, so each group ends as its topmost row holding the total. For
                // example, counts "3*2" and "4" merge into 10.
                for (int i = total - 2; i >= 0; i--)
                {
                    if (last_gg == dt2.Rows[i][3].ToString() && last_cd == dt2.Rows[i][2].ToString() && last_wz == dt2.Rows[i][1].ToString())
                    {
                        gs += Compute(dt2.Rows[i][4].ToString());
                        dt2.Rows.RemoveAt(i + 1);
                    }
                    else
                    {
                        last_gg = dt2.Rows[i][3].ToString(); last_cd = dt2.Rows[i][2].ToString(); last_wz = dt2.Rows[i][1].ToString();
                        gs = Compute(dt2.Rows[i][4].ToString());
                    }
                    dt2.Rows[i][4] = gs;
                }
                // Labels only the first merged row.
                dt2.Rows[0][0] = "骨架";
                for (int i = 0; i < dt2.Rows.Count; i++)
                {
                    dt.ImportRow(dt2.Rows[i]);
                }
            }
            return dt;
        }
        /// <summary>
        /// 计算带乘100*5 类型的值
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        private int Compute(string str)
        {
            // Turns a count cell into a number. "a*b" gives a × b using only the first two factors
            // ("5*3" is 15), a plain digit string is parsed, and anything else, including empty
            // text, gives 0.
            int i = 0;
            if (str.Contains("*"))
            {
                string[] aa = str.Split('*');
                i = int.Parse(aa[0]) * int.Parse(aa[1]);
            }
            else if (str != "" && Regex.IsMatch(str, @"^\d+$"))
            {
                i = int.Parse(str);
            }
            return i;
        }
        #endregion
    }
}
