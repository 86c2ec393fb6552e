/*
 * Turns a Zhu record's piece specifications into rows of a caller's DataTable. First, one of the
 * *_huoquzhujinshuju methods fills the spec list zhjgg (and, in most cases, zhu.zhjgs). Then a
 * layout method computes per-piece lengths, tails and joint texts into lists indexed like zhjgg.
 * xiangtonghebing builds a keyed table from those lists and merges neighbouring pieces with equal
 * keys, and the public output methods turn each merged row into a display row with length text,
 * spec, numeric code, count and position labels. The scratch fields gs, jb and zj are overwritten
 * by every met.gs_jb_zj call, so a value read from them belongs to the most recent call. The
 * corner positions jiao1 to jiao4 are set only by kz_huoquzhujinshuju, and the corner handling and
 * V marking use whatever values they hold.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Text.RegularExpressions;
using Publics;
using Microsoft.VisualBasic;
namespace Pillar
{
    public class ZhuCyvatix
    {
        /// <summary>
        /// The record is read and partly written back: jiaojin_zj, bc_gs, hc_gs and zhjgs are set
        /// in this class, and later methods use zhjgs as the piece count.
        /// </summary>
        public Zhu zhu;
        /// <summary>
        /// Supplies the jtxs table for joint forms, djxs for met.djcd, and the zdbhc and wmccyfs
        /// values used in the length and suffix rules.
        /// </summary>
        public PillarSetup p_setup;
        Methods met = new Methods();
        /// <summary>
        /// Scratch spec parts filled through ref by met.gs_jb_zj; gg also holds the spec of the row
        /// currently being written.
        /// </summary>
        string gg, jb, bz;
        float zj;
        /// <summary>
        /// d1 and d3 are the front and end tail of the row being written, and dybh is its numeric
        /// code. jiao1 to jiao4 are the 1-based positions of the four corner pieces.
        /// </summary>
        int gs,d1,d3,dybh,jiao1,jiao2,jiao3,jiao4;
        string jtxs;
        List<string> zhjgg = new List<string>();//助金规格
        List<int> zhjcd=new List<int>();//助金长度
        List<int> xmwcd=new List<int>();//助金线模尾长度
        /// <summary>
        /// Scratch result of zhuzhuangchang; louceng_duozhongzhujin copies it into xzzc and szzc
        /// because the next call clears it.
        /// </summary>
        List<int> lssj=new List<int>();
        List<int> xzzc = new List<int>();//下托杆
        List<int> szzc = new List<int>();//上托杆
        List<string> xjt = new List<string>();//下接头
        List<string> sjt = new List<string>();//上接头
        /// <summary>
        /// Holds 0 or 1 per piece; 1 marks a piece that xiangtonghebing keeps when its code
        /// contains Z.
        /// </summary>
        List<int> zdcj = new List<int>();//指定插尽
        /// <summary>
        /// End tail length per piece, 0 where a piece has none.
        /// </summary>
        List<int> zdwmcd = new List<int>();//指定线模尾
        

        #region 字符串转数值
        /// <summary>
        /// 字符串转数字，1=XP，2=XW,3=DP,4=DW,5=DPW
        /// </summary>
        /// <param name="jb">捆扎方式</param>
        /// <param name="d1">前线模尾</param>
        /// <param name="d3">后线模尾</param>
        /// <returns></returns>       
        int zjxh(string jb, int d1, int d3)
        {
            // This default is kept when jb is not X and both tails are positive, because no branch
            // covers that case. Example: jb X, d1 150, d3 0 gives 12422. Every call in this class
            // passes d3 as 0, so only the d3 < 1 cases are reached from here.
            int a = 10202;//默认为DW10202但下

            if (jb == "X")
            {
                if (d1 < 1 && d3 < 1) a = 12222;
                if (d1 > 0 && d3 < 1) a = 12422;
                if (d1 < 1 && d3 > 0) a = 12224;
                if (d1 > 0 && d3 > 0) a = 12424;
            }
            else
            {
                if (d1 < 1 && d3 < 1) a = 10000;
                if (d1 > 0 && d3 < 1) a = 2020;
                if (d1 < 1 && d3 > 0) a = 2021;
            }
            return a;
        }
        #endregion
        #region 获取助金数据
        /// <summary>
        ///获取助金数据1-1-3-2-1
        /// </summary>
        public void kz_huoquzhujinshuju()
        {
            // Cleared first, so a failed count check leaves the list empty rather than holding the
            // previous record's specs.
            zhjgg.Clear();
            met.gs_jb_zj(zhu.jiaojin, ref gs, ref jb, ref zj);
            zhu.jiaojin_zj = zj;
            // A record is processed only when its jiaojin count is 4. Any other count shows the
            // message and leaves zhjgg, zhjgs and the corner positions unchanged.
            if (gs != 4) MessageBox.Show("交锦倍数不等于4，请核实", Publics.QR.sojf, MessageBoxButtons.OK, MessageBoxIcon.Information);
            else
            {
                gg = jb + zj;
                // The piece total is the four corners plus each side's middle run twice, once for
                // each of the two opposite sides.
                zhu.bc_gs = met.gjgs(zhu.Bce);
                zhu.hc_gs = met.gjgs(zhu.Hce);
                zhu.zhjgs = 4 + zhu.bc_gs * 2 + zhu.hc_gs * 2;
                jiao1 = 1;
                // The corner positions follow the default build order: corner, Bce run, corner,
                // Hce run, corner, Bce run, corner, Hce run. With bc_gs 3 and hc_gs 2 and runs of
                // those sizes, zhjgs is 14 and the corners fall at 1, 5, 8 and 12.
                jiao2 = jiao1 + zhu.bc_gs + 1;
                jiao3 = jiao2 + zhu.hc_gs + 1;
                jiao4 = jiao3 + zhu.bc_gs + 1;
                // A custom list in tzhzj is used only when the text is longer than 18 characters
                // and has exactly zhjgs ';'- or '+'-separated entries. Otherwise the list is built from
                // the corner and side specifications.
                if (zhu.tzhzj.Length > 18)
                {
                    string[] sp = zhu.tzhzj.Split(';', '+');
                    if (sp.Length == zhu.zhjgs)
                    {
                        for (int i = 0; i < sp.Length; i++)
                        {
                            zhjgg.Add(sp[i]);
                        }
                    }
                }                
                // Default build, used when no usable custom list was given. gg still holds the
                // jiaojin spec here, because zhongbuzhujinpailie changes gs, jb and zj but not gg.
                if (zhjgg.Count == 0)
                {
                    zhjgg.Add(gg);//取交锦的规格
                    zhongbuzhujinpailie(zhu.Bce, 1);//取上竹中部的规格
                    zhjgg.Add(gg);
                    zhongbuzhujinpailie(zhu.Hce, 1);
                    zhjgg.Add(gg);
                    // The second pass over each side uses wz 2, so that run is added in reverse
                    // order and mirrors the first.
                    zhongbuzhujinpailie(zhu.Bce, 2);
                    zhjgg.Add(gg);
                    zhongbuzhujinpailie(zhu.Hce, 2);
                }                  
            }
        }
        /// <summary>
        /// 中部助金序列
        /// </summary>
        /// <param name="pj">品级</param>
        /// <param name="wz">上下节头中部位置</param>
        void zhongbuzhujinpailie(string pj,int wz)
        {
            // Expands each '+'-separated part into gs copies of its spec. Parts giving 2 of A and
            // 1 of B yield A, A, B, or B, A, A when wz is 2.
            List<string> zz=new List<string>();
            string[] ps = pj.Split('+');
            for (int i = 0; i < ps.Length; i++)
            {
                // This call overwrites the shared gs, jb and zj fields.
                met.gs_jb_zj(ps[i], ref gs, ref jb, ref zj);
                for (int j = 0; j < gs; j++)
                {
                    zz.Add(jb + zj);
                }
            }
            if (wz == 2) zz.Reverse();

            for (int i = 0; i < zz.Count; i++)
            {
                zhjgg.Add(zz[i]);
            }
        }
        /// <summary>
        /// 制定助金规格的助金长度
        /// </summary>
        /// <param name="szz">输入指定助金长度字符</param>
        /// <param name="pj">品级</param>
        /// <returns></returns>

        int maowanchangdu(string szz, string pj)
        {
            // Conversion.Val reads the leading number of the text and gives 0 for text without
            // one, so an empty entry takes the factor branch with 0.
            int cd =(int)Conversion.Val(szz);
            // Values under 80 are factors of met.gjzj(pj), while 80 and above are lengths used as
            // they are. The product is truncated to int before met.ceiling is applied with step 5.
            if (cd < 80) cd = (int)(met.gjzj(pj) * cd);
            cd = met.ceiling(cd, 5);
            return cd;
        }
        /// <summary>
        /// ///制定长度规格的基础长度
        /// </summary>
        /// <param name="szz"></param>
        int jichuneichangdu(string szz,string pj)
        {
            // Returns 0 for text of one character or less, and for values of 9000 or more.
            int cj = 0;
            if (szz.Length>1)
            {
                double cd = Conversion.Val(szz);
                // Values above 0 and under 2 scale met.mgcd for the spec. Values under 80,
                // including zero and negatives, scale met.gjzj. Values from 80 up to 9000 are used
                // directly. Each result goes through met.ceiling with step 5.
                if (cd > 0 && cd < 2) 
                {
                    cj = met.ceiling(met.mgcd(pj, zhu.mgcs,250)*cd, 5);
                }
                else if (cd < 80)
                {
                    cj = met.ceiling(met.gjzj(pj) * cd, 5);
                }
                else if (cd >= 80 && cd < 9000)
                {
                    cj = met.ceiling(cd, 5);
                }
            }
            return cj;
        }
        /// <summary>
        /// 插尽=猫碗长=助金长度+定持长度
        /// </summary>
        public void chajin_maowanzhuangchang()
        {
            zhjcd.Clear();
            xmwcd.Clear();
            // Each piece gets its base length plus jd1 at even 0-based positions and jd2 at odd
            // ones.
            for (int i = 0; i < zhjgg.Count; i++)
            {
                int lhcd = jichuneichangdu(zhu.jcncd,zhjgg[i]);
                if (i % 2 == 0) zhjcd.Add(lhcd + zhu.jd1);
                else zhjcd.Add(lhcd + zhu.jd2);
                xmwcd.Add(maowanchangdu(zhu.cjmw,zhjgg[i]));
            }
            // A positive jjcd replaces the corners' base length but keeps their jd offset.
            // Example: base 300 with jd1 20 gives 320, and jjcd 450 turns it into 320 + 150 = 470.
            // The corner tails become 150.
            if (zhu.jjcd > 0)
            {
                zhjcd[jiao1 - 1] +=( zhu.jjcd - jichuneichangdu(zhu.jcncd, zhjgg[jiao1 - 1]));
                xmwcd[jiao1 - 1] = 150;
                zhjcd[jiao2 - 1] +=(zhu.jjcd - jichuneichangdu(zhu.jcncd, zhjgg[jiao2 - 1]));
                xmwcd[jiao2 - 1] = 150;
                zhjcd[jiao3 - 1] += (zhu.jjcd - jichuneichangdu(zhu.jcncd, zhjgg[jiao3 - 1]));
                xmwcd[jiao3 - 1] = 150;
                zhjcd[jiao4 - 1] += (zhu.jjcd - jichuneichangdu(zhu.jcncd, zhjgg[jiao4 - 1]));
                xmwcd[jiao4 - 1] = 150;
            }
        }
        /// <summary>
        /// 计算定持长度
        /// </summary>
        public void dingchizhujinchangdu()
        {
            zhjcd.Clear();
            // dcfdj sets the length of pieces whose joint form is not H. A text a/b gives a to
            // even positions and b to odd ones, a single number serves both, and an empty text
            // uses zhu.cg.
            int[] dcfdj = new int[2];
            if (zhu.dcfdj != "")
            {
                if (zhu.dcfdj.Contains("/"))
                {
                    // Both parts must be 2 to 4 digits. A text containing '/' that does not match
                    // leaves the groups empty, and int.Parse then throws.
                    string patten = @"^(\d{2,4})\/(\d{2,4})$";
                    Match m = Regex.Match(zhu.dcfdj, patten);
                    dcfdj[0] = int.Parse(m.Groups[1].Value);
                    dcfdj[1] = int.Parse(m.Groups[2].Value);
                }
                else
                {
                    dcfdj[0] = int.Parse(zhu.dcfdj);
                    dcfdj[1] = dcfdj[0];
                }
            }
            else// 序号39，额外定持长度为0时，走正常逻辑
            {
                dcfdj[0] = zhu.cg;
                dcfdj[1] = dcfdj[0];
            }
            // When dcdj is empty it stays 0,0 but is never read, since H pieces then use the
            // computed length instead.
            int[] dcdj = new int[2];
            if (zhu.dcdj != "")
            {
                if (zhu.dcdj.Contains("/"))
                {
                    string patten = @"^(\d{2,4})\/(\d{2,4})$";
                    Match m = Regex.Match(zhu.dcdj, patten);
                    dcdj[0] = int.Parse(m.Groups[1].Value);
                    dcdj[1] = int.Parse(m.Groups[2].Value);
                }
                else
                {
                    dcdj[0] = int.Parse(zhu.dcdj);
                    dcdj[1] = dcdj[0];
                }
            }
            for (int i = 0; i < zhjgg.Count; i++)
            {
                // The joint form comes from met.jtxs applied to the spec's met.gjzj value, and it
                // decides which of the two length sources a piece uses.
                if (met.jtxs(met.gjzj(zhjgg[i]), p_setup.jtxs) == "H")     //panduan
                {
                    // 序号38字段为空，走正常定持逻辑
                    if (zhu.dcdj != "")
                    {
                        zhjcd.Add(dcdj[i % 2]);
                    }
                    else
                    {
                        // The computed H length is zhu.cg plus met.djcd for the spec, passed
                        // through met.ceiling with step 10.
                        zhjcd.Add(met.ceiling(zhu.cg + met.djcd(zhjgg[i],zhu.mgcs,p_setup.djxs), 10));
                    }
                }
                else
                {
                    zhjcd.Add(dcfdj[i % 2]);
                }
            }
        }
        /// <summary>
        /// 助金长度
        /// </summary>
        /// <param name="shuju">存放格式要求存放字段bczc</param>
        void zhuzhuangchang(string shuju)
        {
            lssj.Clear();
            // The cases are tried in this order: one entry per piece, two plain entries
            // alternating by parity, the n#v form, and finally the jd1/jd2 default. An empty text
            // splits into one empty entry and takes the default when zhjgs is not 1.
            string[] fz = shuju.Split(';', '+');
            if (fz.Length == zhu.zhjgs)
            {
                for (int i = 0; i < fz.Length; i++) lssj.Add(int.Parse(fz[i]));
            }
            else if (fz.Length == 2 && !shuju.Contains("#"))
            {
                // Two plain entries alternate: even positions take the first and odd positions the
                // second.
                for (int i = 0; i < zhjgg.Count; i++) lssj.Add(int.Parse(fz[i % 2]));
            }
            else if (shuju.Contains("#"))//字符串格式是1#30;2#32;3-4#35
            {
                for (int i = 0; i < zhjgg.Count; i++)
                {   
                    if (i % 2 == 0) lssj.Add(zhu.jd1);
                    else lssj.Add(zhu.jd2);
                }
                // Entries override the defaults from left to right, so a later entry wins. With
                // '1#30;2#32;3-4#35', positions 1 and 2 get 30 and 32, and the range 3-4 sets
                // indices 2 and 3 to 35.
                int wz = 0;
                int jg = 0;
                for (int i = 0; i < fz.Length; i++)
                {
                    wz = fz[i].IndexOf('#');
                    jg = int.Parse(fz[i].Substring(wz + 1));
                    // A '#' at index 1 or 2 means a one- or two-digit position. A '#' further
                    // right is read as an inclusive, 1-based range a-b.
                    if (wz > 0 && wz < 3)
                    {
                        lssj[int.Parse(fz[i].Substring(0, wz)) - 1] = jg;
                    }
                    else if (wz > 2)
                    {
                        int dsjgh = fz[i].IndexOf('-');
                        int js = int.Parse(fz[i].Substring(0, dsjgh));
                        // The end number lies between the '-' and the '#'. For '3-4#35', dsjgh is
                        // 1 and wz is 3, so one character is read.
                        int js1 = int.Parse(fz[i].Substring(dsjgh + 1, wz-dsjgh-1));
                        for (int j = js-1; j < js1; j++)
                        {
                            lssj[j] = jg;
                        }
                    }
                }
            }
            else//去除竹格式为空和D格式的，默认处理
            {
                for (int i = 0; i < zhjgg.Count; i++)
                {
                    if (i % 2 == 0) lssj.Add(zhu.jd1);
                    else lssj.Add(zhu.jd2);
                }
            }
        }
        /// <summary>
        /// 下节头
        /// </summary>
        /// <param name="shuju">字符串</param>
        void xiajietou(string shuju)
        {
            xjt.Clear();
            string[] fz = shuju.Split(';', '+');
            // Joint texts are taken as given only when there is one per piece. Otherwise they are
            // derived from each spec through met.jtxs, which needs zhjgg to hold at least zhjgs
            // entries.
            if (fz.Length == zhu.zhjgs)
            {
                for (int i = 0; i < fz.Length; i++) xjt.Add(fz[i]);
            }
            else
            {//按照正常节头描述
                for (int i = 0; i < zhu.zhjgs; i++) xjt.Add(met.jtxs(met.gjzj(zhjgg[i]), p_setup.jtxs));
            }
        }
        /// <summary>
        /// 上节头
        /// </summary>
        /// <param name="shuju">字符串</param>
        void shangjietou(string shuju)
        {
            sjt.Clear();
            string[] fz = shuju.Split(';', '+');
            // Same rule as xiajietou, filling sjt instead.
            if (fz.Length == zhu.zhjgs)
            {
                for (int i = 0; i < fz.Length; i++) sjt.Add(fz[i]);
            }
            else
            {//按照正常节头描述
                for (int i = 0; i < zhu.zhjgs; i++) sjt.Add(met.jtxs(met.gjzj(zhjgg[i]), p_setup.jtxs));
            }
        }
        /// <summary>
        /// 指定猫碗长度
        /// </summary>
        /// <param name="zlx">助类型</param>
        /// <param name="bw">捆扎方式</param>
        /// <param name="shuju">指定猫碗长度</param>
        void zhidingmaowanchangdu(string zlx, string bw, string shuju)
        {
            zdwmcd.Clear();
            // Only the X binding gets default end tails from zhu.dmw; all other bindings start at
            // 0.
            if (bw == "X")
            {
                for (int i = 0; i < zhu.zhjgs; i++)
                {
                    zdwmcd.Add(maowanchangdu(zhu.dmw,zhjgg[i]));
                }
            }
            else
            {
                for (int i = 0; i < zhu.zhjgs; i++)
                {
                    zdwmcd.Add(0);
                }
            }
            if (shuju != "")
            {
                // When zlx is S and jiaojin is not empty, the overrides are skipped and the
                // defaults stay.
                if (zlx == "S" && zhu.jiaojin != "") return;
                string[] wz = shuju.Split(';', '+');
                int na = 0;
                int jdz = 0;
                for (int i = 0; i < wz.Length; i++)
                {
                    na = wz[i].IndexOf('#');
                    // The value after '#' is parsed before the position check. An entry without
                    // '#' has na of -1, so the whole entry is parsed and then neither branch
                    // applies.
                    jdz = int.Parse(wz[i].Substring(na + 1));
                    // Uses the same position and range syntax as zhuzhuangchang.
                    if (na > 0 && na < 3)
                    {
                        zdwmcd[int.Parse(wz[i].Substring(0, na)) - 1] = jdz;
                    }
                    else if (na > 2)
                    {
                        int dsjgh = wz[i].IndexOf('-');
                        int js = int.Parse(wz[i].Substring(0, dsjgh));
                        int js1 = int.Parse(wz[i].Substring(dsjgh + 1, na-dsjgh-1));
                        for (int j = js-1; j < js1; j++)
                        {
                            zdwmcd[j] = jdz;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// 指定插尽
        /// </summary>
        /// <param name="shuju">字符串</param>
        void zhidingchajin(string shuju)
        {
            zdcj.Clear();
            // Every piece starts unmarked. Only positions listed before '#' are set to 1, and the
            // value after '#' is never read.
            for (int i = 0; i < zhu.zhjgs; i++)
                zdcj.Add(0);
            string[] wz = shuju.Split(';', '+');
            int na = 0;
            for (int i = 0; i < wz.Length; i++)
            {
                na = wz[i].IndexOf('#');
                if (na > 0 && na < 3)
                {
                    zdcj[int.Parse(wz[i].Substring(0, na)) - 1] = 1;
                }
                else if (na > 2)
                {
                    int dsjgh = wz[i].IndexOf('-');
                    int js = int.Parse(wz[i].Substring(0, dsjgh));
                    int js1 = int.Parse(wz[i].Substring(dsjgh + 1, na-dsjgh-1));
                    for (int j = js-1; j < js1; j++)
                    {
                        zdcj[j] = 1;
                    }
                }
            }
        }
        #endregion
        /// <summary>
        /// 合并相同
        /// </summary>
        /// <param name="gjm">格式码</param>
        /// <returns></returns>
        public DataTable xiangtonghebing(string gjm)
        {
            // Builds one row per piece from the parallel lists, then merges neighbours that share
            // a key. ttxsj2 is the key, joined from the fields each branch fills, and ttxsj
            // collects the position labels of a merged run.
            DataTable dt = new DataTable();
            dt.Columns.Add("XH", typeof(int));//虽然有顺序号，但是后面经过排序，要以DataTable自带的XH
            dt.Columns.Add("bz", typeof(string));
            dt.Columns.Add("gg", typeof(string));
            dt.Columns.Add("xmw", typeof(int));
            dt.Columns.Add("cd", typeof(int));
            dt.Columns.Add("dw", typeof(int));
            dt.Columns.Add("jthz", typeof(string));
            dt.Columns.Add("jt", typeof(string));
            dt.Columns.Add("ttxsj", typeof(string));
            dt.Columns.Add("ttxsj2", typeof(string));
            dt.Columns.Add("time", typeof(int));
            for (int i = 0; i < zhu.zhjgs; i++)
            {
                DataRow dr = dt.NewRow();
                dr["XH"] = i + 1;
                dr["gg"] = zhjgg[i];
                dr["cd"] = zhjcd[i];
                // gjm is the caller's zlx followed by a code, so letters in zlx take part in these
                // tests too. The S branch wins over DW, and R, X and D are tried only when neither
                // applies. Each key is made of exactly the columns filled in its branch.
                if ((gjm.Contains("S")) && (!(gjm.Contains("D"))))
                {
                    dr["xmw"] = xmwcd[i];
                    dr["ttxsj2"] = zhjgg[i] + zhjcd[i] + xmwcd[i];
                }
                else if (gjm.Contains("DW"))
                {                    
                    dr["ttxsj2"] = zhjgg[i] + zhjcd[i];
                }
                else
                {
                    if (gjm.Contains("R"))
                    {
                        // R carries both joints and the end tail. It reads sjt, which
                        // louceng_duozhongzhujin fills only when gjm is not X.
                        dr["dw"] = zdwmcd[i];
                        dr["jthz"] = xjt[i];
                        dr["jt"] = sjt[i];
                        dr["ttxsj2"] = zhjgg[i] + zhjcd[i] + xjt[i] + sjt[i] + zdwmcd[i];
                    }
                    else if (gjm.Contains("X"))
                    {
                        dr["dw"] = zdwmcd[i];
                        dr["jthz"] = xjt[i];
                        dr["ttxsj2"] = zhjgg[i] + zhjcd[i] + xjt[i] + zdwmcd[i];
                    }
                    else if (gjm.Contains("D"))
                    {
                        dr["xmw"] = xmwcd[i];
                        dr["dw"] = zdwmcd[i];
                        dr["ttxsj2"] = zhjgg[i] + zhjcd[i] + xmwcd[i] + zdwmcd[i];
                    }
                }
                dr["time"] = 1;
                dt.Rows.Add(dr);
            }
            // V marks the four corner rows with 'o', which then prefixes their labels, as in
            // 'o1#'.
            if (gjm.Contains("V"))
            {
                dt.Rows[jiao1 - 1]["bz"] = "o"; dt.Rows[jiao2 - 1]["bz"] = "o";
                dt.Rows[jiao3 - 1]["bz"] = "o"; dt.Rows[jiao4 - 1]["bz"] = "o";
            }
            if (gjm.Contains("Z"))
            {
                // Runs backwards so that removing a row does not shift rows still to be visited;
                // unmarked pieces are dropped.
                for (int i = dt.Rows.Count - 1; i >= 0; i--)
                {
                    dt.Rows[i]["time"] = zdcj[i];
                    if (zdcj[i] == 0)
                        dt.Rows.RemoveAt(i);
                }
            }

            dt.DefaultView.Sort = "XH";//重新按照顺序来排，因为虽然有顺序号，但是后面经过排序，要以DataTable自带的XH
            // ToTable copies the sorted view, so the merge works on a new table. The merge starts
            // from the last row, so at least one row must remain after the Z filter.
            DataTable dt1 = dt.DefaultView.ToTable();
            string na = dt1.Rows[dt1.Rows.Count - 1]["ttxsj2"].ToString(); //最后一条数据的ttxsj2
            //合并
            string a1 = dt1.Rows[dt1.Rows.Count - 1]["bz"].ToString() + dt1.Rows[dt1.Rows.Count - 1]["XH"].ToString() + "#";
            string a2 = "";
            int c = 1;//次数默认为1
            dt1.Rows[dt1.Rows.Count - 1]["ttxsj"] = a1;
            // Walks from the end toward the first row, comparing each row with the key of the run
            // being built. On a match, the row takes over the run: its label goes in front, its
            // time becomes the run length, and the row after it, the previous head, is removed.
            // Only adjacent rows merge.
            for (int i = dt1.Rows.Count - 2; i >= 0; i--)
            {
                a2 = dt1.Rows[i]["bz"].ToString() + dt1.Rows[i]["XH"].ToString() + "#";
                if (na.Equals(dt1.Rows[i]["ttxsj2"].ToString()))
                {
                    // Example: keys A, A, B at XH 1 to 3 leave row XH 1 with time 2 and ttxsj
                    // '1#2#', and row XH 3 with time 1 and ttxsj '3#'.
                    a1 = a2 + a1;
                    c++;
                    dt1.Rows[i]["time"] = c;

                    // Removing index i + 1 leaves index i - 1, the next one visited, in place.
                    dt1.Rows.RemoveAt(i + 1);
                }
                else
                {
                    // A new key starts a fresh run with this row as its head and a count of 1.
                    a1 = a2;
                    na = dt1.Rows[i]["ttxsj2"].ToString();
                    c = 1;
                }
                dt1.Rows[i]["ttxsj"] = a1;
            }
            return dt1;
        }

        /// <summary>
        /// 夹层弧价，楼层猫制，指定指定
        /// </summary>
        /// <param name="dt"></param>
        void louceng_zhitiaozhujin(DataTable dt,string zlx)
        {
            // Lengths come from the fixed-length rules, and merging uses only spec and length.
            dingchizhujinchangdu();
            DataTable dt1 = xiangtonghebing(zlx + "DW");
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                DataRow dr = dt.NewRow();
                gg = dt1.Rows[i]["gg"].ToString();
                met.gs_jb_zj(gg, ref gs, ref jb, ref zj);
                // gs_jb_zj is called here for zj; the count written comes from the merged time.
                gs = (int)dt1.Rows[i]["time"];
                jtxs = met.jtxs(zj, p_setup.jtxs);
                // dr[1] is the length text, dr[2] the spec, dr[3] the code, dr[4] the count (with
                // '*sl' when zhu.sl is above 1), dr[5] the remark and dr[6] a colour, so dt needs
                // at least seven columns.
                dr[1] = dt1.Rows[i]["cd"].ToString() + (jtxs == "V" ? "I" : "");
                dr[2] = gg;
                dr[3] = 10000;
                if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
                else dr[4] = gs;
                if (jtxs == "H") bz = "H" + met.djcd(gg, zhu.mgcs, p_setup.djxs)+ "mm撑边";
                else bz = jtxs;
                // Position labels are shown only when the merge left more than two rows.
                if (dt1.Rows.Count > 2)
                {
                    string wz = dt1.Rows[i]["ttxsj"].ToString();
                    dr[5] = wz + "," + bz;
                }
                else
                {
                    dr[5] = bz;
                }
                if (jtxs == "V") dr[6] = "#F4FA58";
                else if (jtxs == "WH") dr[6] = "#E7F4FA";
                else if (jtxs == "H") dr[6] = "#FACC2E";
                dt.Rows.Add(dr);
            }
        }
        /// <summary>
        ///夹层弧价，楼层猫制，指定指定
        /// </summary>
        /// <param name="dt"></param>
        void louceng_duozhongzhujin(DataTable dt,string zlx,string gjm)
        {
            // zhuzhuangchang writes into lssj, which its next call clears, so each result is
            // copied out first.
            zhuzhuangchang(zhu.bczc);
            xzzc = new List<int>(lssj);
            zhuzhuangchang(zhu.sczc);
            szzc= new List<int>(lssj);
            xiajietou(zhu.bcjt);
            if(gjm!="X")shangjietou(zhu.scjt);
            // gjm is passed as the binding, so default tails from zhu.dmw apply only for X.
            zhidingmaowanchangdu(zlx,gjm,zhu.zdmw);//指定猫碗长度
            zhjcd.Clear();
            int zdbhc = 0;
            // The length is cg minus the bottom value, then plus the top value when the piece has
            // no end tail, or minus p_setup.zdbhc when it has one. Example: cg 3000, bottom 30,
            // top 35 and no tail gives 3005.
            for (int i = 0; i < zhu.zhjgs; i++)
            {
                if (zdwmcd[i] == 0)
                    zdbhc = szzc[i];
                else
                    zdbhc = -p_setup.zdbhc;
                zhjcd.Add(zhu.cg - xzzc[i] + zdbhc);
            }
            DataTable dt1 = xiangtonghebing(zlx + gjm);
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                DataRow dr = dt.NewRow();
                gg = dt1.Rows[i]["gg"].ToString();
                met.gs_jb_zj(gg, ref gs, ref jb, ref zj);
                gs = (int)dt1.Rows[i]["time"];
                jtxs = met.jtxs(zj, p_setup.jtxs);
                int bhc = 0;
                int cj = (int)dt1.Rows[i]["cd"];
                // H joints add met.djcd to the shown length and keep that amount for the remark.
                if (jtxs == "H")
                {
                    bhc = met.djcd(gg, zhu.mgcs, p_setup.djxs);
                    cj += bhc;
                    dr[6] = "#FACC2E";
                }
                string sht = "";
                // For a bottom joint containing V, the suffix depends on the end tail and the top
                // joint. A tail above p_setup.wmccyfs gives wmsht plus the joint text and a white
                // colour. A positive tail, or a top joint without V, gives wxsht plus the text.
                // Otherwise wxsht appears on both sides. The local sjt hides the field of the same
                // name.
                if (dt1.Rows[i]["jthz"].ToString().Contains("V"))
                {
                    dr[6] = "#F4FA58";
                    // This takes the joint text from its third character on. A text of two
                    // characters or fewer gives an empty string.
                    string sjt = dt1.Rows[i]["jthz"].ToString().Length > 2 ? dt1.Rows[i]["jthz"].ToString().Substring(2) : "";
                    if ((int)dt1.Rows[i]["dw"] > p_setup.wmccyfs)
                    {
                        sht = "wmsht" + sjt;
                        dr[6] = "#FFFFFF";
                    }
                    else if ((int)dt1.Rows[i]["dw"] > 0 || !dt1.Rows[i]["jt"].ToString().Contains("V"))
                    {
                        sht = "wxsht" + sjt;
                    }
                    else
                        sht = "wxsht" + sjt + "wxsht";
                    // A joint text that differs from the piece's own zj overrides the colour.
                    if (sjt != "" && sjt != zj + "") dr[6] = "#E7F4FA";
                }

                // Rows with an end tail show 'length mm+tail' and get code 2021; all other rows
                // get code 10000.
                if ((int)dt1.Rows[i]["dw"] > 0)
                {
                    dr[1] = cj + "mm+" + dt1.Rows[i]["dw"].ToString() + sht;
                    dr[3] = 2021;
                }
                else
                {
                    dr[1] = cj + sht;
                    dr[3] = 10000;
                }
                dr[2] = gg;
                if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
                else dr[4] = gs;
                if (jtxs == "H") bz = "H" + bhc + "mm撑边";
                else bz = jtxs;
                if (dt1.Rows.Count > 2)
                {
                    string wz = dt1.Rows[i]["ttxsj"].ToString();
                    dr[5] = wz + "," + bz;
                }
                else
                {
                    dr[5] = bz;
                }
                // Rows that received no colour above take this default.
                if (dr[6].ToString() == "") dr[6] = "#E7F4FA";
                dt.Rows.Add(dr);
            }
        }
        /// <summary>
        /// 插尽猫制助金
        /// </summary>
        /// <param name="dt"></param>
        public void chajin_zhujin(ref DataTable dt, string zlx)
        {
            // Needs zhjgg, and for a positive jjcd also the corner positions, from
            // kz_huoquzhujinshuju.
            chajin_maowanzhuangchang();
            DataTable dt1 = xiangtonghebing(zlx + "S");
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                DataRow dr = dt.NewRow();
                gg = dt1.Rows[i]["gg"].ToString();
                met.gs_jb_zj(gg, ref gs, ref jb, ref zj);
                d1 = (int)dt1.Rows[i]["xmw"];
                // The code depends on jb and on whether this row has a front tail.
                dybh = zjxh(jb, d1, 0);
                gs = (int)dt1.Rows[i]["time"];
                jtxs = met.jtxs(zj, p_setup.jtxs);
                // For UD, the shown length adds zhu.cg to the merged length.
                if (zhu.gjfl.Contains("UD"))
                {
                    dr[1] = (d1 > 0 ? d1 + "mm+" : "") + (int.Parse(dt1.Rows[i]["cd"].ToString())+zhu.cg )+ (jtxs == "V" ? "I" : "");
                }
                else
                {
                    dr[1] = (d1 > 0 ? d1 + "mm+" : "") + dt1.Rows[i]["cd"].ToString() + (jtxs == "V" ? "I" : "");
                }
                dr[2] = gg;
                dr[3] = dybh;
                if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
                else dr[4] = gs;
                string wz;
                if (dt1.Rows.Count > 2)
                {
                    wz = dt1.Rows[i]["ttxsj"].ToString();
                    // Labels contain 'o' only when the merge code held V, which here can only come
                    // from zlx. Such rows show jjcd instead of the base length.
                    if (zhu.jjcd > 0 && wz.Contains("o"))
                        dr[5] = wz + "||插尽" + zhu.jjcd + "mm";
                    else
                        dr[5] = wz + "||插尽" + jichuneichangdu(zhu.jcncd, gg) + "mm";
                }
                else
                {
                    dr[5] = "插尽" + jichuneichangdu(zhu.jcncd, gg) + "mm";
                }
                dt.Rows.Add(dr);
            }
        }
        /// <summary>
        /// 插带猫制助金
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="zlx"></param>
        public void chajinlianshangwan_zhujin(ref DataTable dt,string zlx)
        {
            // Here the length is cg plus the base length minus p_setup.zdbhc, with no jd offsets
            // and no corner changes.
            xmwcd.Clear();
            zhjcd.Clear();
            for (int i = 0; i < zhjgg.Count; i++)
            {
                xmwcd.Add( maowanchangdu(zhu.cjmw, zhjgg[i]));
                zhjcd.Add(zhu.cg + jichuneichangdu(zhu.jcncd,zhjgg[i]) - p_setup.zdbhc);
            }
            // Binding X gives each piece a default end tail from zhu.dmw before the zdmw overrides
            // are applied.
            zhidingmaowanchangdu(zlx, "X", zhu.zdmw);
            DataTable dt1 =xiangtonghebing(zlx + "D");
            
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                DataRow dr = dt.NewRow();
                gg = dt1.Rows[i]["gg"].ToString();
                met.gs_jb_zj(gg, ref gs, ref jb, ref zj);
                d1 = (int)dt1.Rows[i]["xmw"];
                d3 = (int)dt1.Rows[i]["dw"];
                gs = (int)dt1.Rows[i]["time"];
                // Example: front tail 150, length 3200 and end tail 100 give '150mm+3200+100mm';
                // zero tails are left out.
                dr[1] = (d1 > 0 ? d1 + "mm+" : "") + dt1.Rows[i]["cd"].ToString() + (d3 > 0 ? "+" + d3 + "mm" : "");
                dr[2] = gg;
                dr[3] = 10201;
                if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
                else dr[4] = gs;
                string wz;
                if (dt1.Rows.Count > 2)
                {
                    wz = dt1.Rows[i]["ttxsj"].ToString();
                    if (zhu.jjcd > 0 && wz.Contains("o"))
                        dr[5] = wz + "||插尽" + zhu.jjcd + "mm";
                    else
                        dr[5] = wz + "||插尽" + jichuneichangdu(zhu.jcncd, gg) + "mm";
                }
                else
                {
                    dr[5] = "插尽" + jichuneichangdu(zhu.jcncd, gg) + "mm";
                }
                dt.Rows.Add(dr);
            }
        }
        /// <summary>
        /// 插尽螺纹直接助金
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="zlx"></param>
        public void louceng_chajin(ref DataTable dt, string zlx)
        {
            // Only pieces marked in zhu.zdcj survive the Z merge.
            chajin_maowanzhuangchang();
            zhidingchajin(zhu.zdcj);//指定插尽
            DataTable dt1 = xiangtonghebing(zlx + "Z");
            for (int i = 0; i < dt1.Rows.Count; i++)
            {
                DataRow dr = dt.NewRow();
                gg = dt1.Rows[i]["gg"].ToString();
                met.gs_jb_zj(gg, ref gs, ref jb, ref zj);
                d1 = (int)dt1.Rows[i]["xmw"];
                gs = (int)dt1.Rows[i]["time"];
                jtxs = met.jtxs(zj, p_setup.jtxs);
                // Code 2022 is used with a front tail, 2023 without.
                if (d1 > 0)
                {
                    dybh = 2022;
                    dr[1] = d1 + "mm+" + dt1.Rows[i]["cd"].ToString();
                }
                else
                {
                    dybh = 2023;
                    dr[1] = dt1.Rows[i]["cd"].ToString();
                }
                // A '+' is always appended, followed by 'I' for a V joint.
                dr[1] += "+" + (jtxs == "V" ? "I" : "");
                dr[2] = gg;
                dr[3] = dybh;
                if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
                else dr[4] = gs;
                // Labels are shown whatever the row count.
                string wz =  dt1.Rows[i]["ttxsj"].ToString();
                dr[5] = wz + "||插尽" + jichuneichangdu(zhu.jcncd, gg) + "mm";
                dr[6] = "#F4FA58";
                dt.Rows.Add(dr);
            }
        }
        /// <summary>
        /// 螺纹插尽助金
        /// </summary>
        /// <param name="dt"></param>
        public void louceng_zhujin(ref DataTable dt,string zlx)
        {
            // HS and HB use the fixed-length path when dcfdj or dcdj is set, and otherwise the
            // two-joint R path. X and BS use the bottom-joint X path. Any other gjfl value adds no
            // rows.
            if (zhu.gjfl == "HS" || zhu.gjfl == "HB")
            {
                if (zhu.dcfdj != "" || zhu.dcdj != "")
                {
                    louceng_zhitiaozhujin(dt, zlx);
                }
                else 
                {
                    louceng_duozhongzhujin(dt, zlx, "R");
                }
            }
            else if (zhu.gjfl == "X" || zhu.gjfl == "BS")
            {
                louceng_duozhongzhujin(dt, zlx, "X");
            }
        }
        /// <summary>
        /// 获取爱装助金
        /// </summary>
        public void az_huoquzhujinshuju()
        {
            // Builds zhjgg by expanding each '+' part of azzj; jiao1 to jiao4 are not set here.
            zhjgg.Clear();
            zhu.zhjgs = met.gjgs(zhu.azzj);
            string[] pp = zhu.azzj.Split('+');
            for (int i = 0; i < pp.Length; i++)
            {
                met.gs_jb_zj(pp[i], ref gs, ref jb, ref zj);
                gg = jb + zj;
                for (int j = 0; j < gs; j++)
                {
                    zhjgg.Add(gg);
                }
            }
        }
        /// <summary>
        /// 获取验证助金
        /// </summary>
        public void yz_huoquzhujinshuju()
        {
            zhjgg.Clear();
            // Same expansion as az_huoquzhujinshuju, applied to jiaojin.
            zhu.zhjgs = met.gjgs(zhu.jiaojin);
            string[] pp = zhu.jiaojin.Split('+');
            for (int i = 0; i < pp.Length; i++)
            {
                met.gs_jb_zj(pp[i], ref gs, ref jb, ref zj);
                gg = jb + zj;
                for (int j = 0; j < gs; j++)
                {
                    zhjgg.Add(gg);
                }
            }
        }
        /// <summary>
        /// 验证插尽助金
        /// </summary>
        public void yz_chajin_zhujin( ref DataTable dt ,string zlx)
        {
            // Writes two rows for the single jiaojin spec, splitting its count between the jd1 and
            // jd2 lengths.
            DataRow dr = dt.NewRow();
            //UD和U的文字不同
            met.gs_jb_zj(zhu.jiaojin, ref gs, ref jb, ref zj);
            gg = jb + zj;
            d1 = maowanchangdu(zhu.cjmw, gg);
            dybh = zjxh(jb, d1, 0);
            jtxs = met.jtxs(zj, p_setup.jtxs);
            if (zhu.gjfl.Contains("UD"))
            {
                // The length is the base length plus jd1, with zhu.cg added for UD.
                dr[1] = (d1 > 0 ? d1 + "mm+" : "") + (jichuneichangdu(zhu.jcncd, gg)+zhu.cg+zhu.jd1) + (jtxs == "V" ? "I" : "");
            }
            else
            {
                dr[1] = (d1 > 0 ? d1 + "mm+" : "") + ( jichuneichangdu(zhu.jcncd, gg)+zhu.jd1) + (jtxs == "V" ? "I" : "");
            }
            dr[2] = gg;
            dr[3] = dybh;
            // gs / 2 is integer division, so adding 0.1 and rounding leaves it unchanged. gs 5
            // gives 2 here and 3 in the second row; gs 4 gives 2 and 2.
            int sl = (int)Math.Round(gs / 2 + 0.1);
            if (zhu.sl > 1) dr[4] = sl + "*" + zhu.sl;
            else dr[4] = sl;
            dr[5] = "插尽" + jichuneichangdu(zhu.jcncd, gg) + "mm";
            dt.Rows.Add(dr);

            // The second row reuses the same spec, code and tail, with jd2 and no remark.
            dr = dt.NewRow();
            if (zhu.gjfl.Contains("UD"))
            {
                dr[1] = (d1 > 0 ? d1 + "mm+" : "") + ( jichuneichangdu(zhu.jcncd, gg) + zhu.cg+zhu.jd2) + (jtxs == "V" ? "I" : "");
            }
            else
            {
                dr[1] = (d1 > 0 ? d1 + "mm+" : "") + ( jichuneichangdu(zhu.jcncd, gg) + zhu.jd2) + (jtxs == "V" ? "I" : "");
            }
            dr[2] = gg;
            dr[3] = dybh;
            int yy = gs - sl;
            if (zhu.sl > 1) dr[4] = yy + "*" + zhu.sl;
            else dr[4] = yy;
            dt.Rows.Add(dr);
        }
    }
}
