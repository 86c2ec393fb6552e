/*
 * Turns each ticked row of a beam data grid into rows of a rebar detail table. ToDetaiTable stores
 * the grid and table in fields, then handles one grid row at a time. For each row, SetValue and
 * LengthRecount first parse the row into shared fields: the length segments, section size, cover
 * and bar notations. The calculation methods then read those fields and append DataRows for
 * longitudinal, horizontal, waist and tie bars. These methods depend on that shared state, so they
 * are only valid after SetValue has run for the current row. The caller must assign tb_setup
 * beforehand, because the anchorage and cover calculations read it.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;

namespace Wall
{
    /// <summary>
    /// 给连梁明细表赋值的类
    /// </summary>
    public class LianLiang
    {                 
        /// <summary>
        /// 公共设置
        /// </summary>
        public Publics.GlobalSetup g_setup;        
        /// <summary>
        /// 连梁设置
        /// </summary>
        public TieBeamSetup tb_setup;  //连梁设置

        /// <summary>
        /// Helper created in the constructor; every parsing and rounding call goes through it.
        /// </summary>
        Publics.Methods met;

        /// <summary>
        /// Source grid and output table; ToDetaiTable sets both before any other method runs.
        /// </summary>
        DataGridView dgv;
        DataTable dt;
        /// <summary>
        /// row is the grid row being read; dtRow is the table's row count before this beam's
        /// output, so it indexes this beam's first output row.
        /// </summary>
        int row,dtRow;

        /// <summary>
        /// Widths of the odd-position segments of the length string, filled by LengthRecount and
        /// used for bar counts per gap.
        /// </summary>
        List<int> jk;

        //存放当前行连梁数据
        int kuan, gao;
        string bz;
        int mgcd, gjsl;
        int zc, zz1, zz2;  //总长，左直锚长度,右直锚长度
        int sxbhc, lcbhc;  //上下保护层，两侧保护层
        string gjfl;
        string bianhao, wz, lx, guj, mj, dj, spj, lg, ljll;  //编号，位置，类型,梁截面，S1钢筋,S11，钢筋 ，S3钢筋,S2钢筋，拉钩
        /// <summary>
        /// True only when the mirror column holds "√"; it selects the bent anchorage in spjmrzzcd.
        /// </summary>
        bool spjyql;

        public LianLiang()
        {
            met = new Publics.Methods();
        }

        /// <summary>
        /// 读取数据表中的数值，1.连梁数量 2.截面 3.左右直锚长度 4.水平筋 5.分布筋 6.S1主筋级别直径 7.S3底部主筋级别直径
        /// 8.S2中部构造筋 9.S11腰筋 10.拉钩
        /// </summary>
        void SetValue()
        {                    
            // Required columns are read with ToString, so an empty cell throws, and the catch in
            // ToDetaiTable reports the row.
            gjfl = dgv["工法", row].Value.ToString();
            bianhao = dgv["编号", row].Value.ToString();
            wz = dgv["位置", row].Value.ToString();
            lx = dgv["连梁类型", row].Value.ToString();
            gjsl = int.Parse(dgv["连梁数量", row].Value.ToString());
            LengthRecount(dgv["左直锚长度+水平筋长度+右直锚长度", row].Value.ToString());
            string s = dgv["截面宽×高", row].Value.ToString();
            met.liangjiemian(s, ref kuan, ref gao);//取出连梁截面的宽度和高度
            guj = dgv["S2腰筋(附加筋)", row].Value.ToString();
            mj = dgv["S1主筋", row].Value.ToString();
            dj = dgv["S3底筋", row].Value.ToString();
            spj = dgv["S11面筋", row].Value.ToString();
            lg = dgv["拉筋", row].Value.ToString();          
            // A blank cover cell falls back to the value in tb_setup.
            if (dgv["保护层厚度（上、下/两侧）", row].Value != null && dgv["保护层厚度（上、下/两侧）", row].Value.ToString() != "")
            {
                sxbhc = met.IsNumeric((string)dgv["保护层厚度（上、下/两侧）", row].Value);
            }
            else sxbhc = tb_setup.gjsxbhc;

            if (dgv["连梁保护层厚度", row].Value != null && dgv["连梁保护层厚度", row].Value.ToString() != "")
            {
                lcbhc = met.IsNumeric((string)dgv["连梁保护层厚度", row].Value);
            }
            else lcbhc = tb_setup.gjlcbhc;
            // A blank mirror-length cell leaves ljll empty, which sends AnLiangZhuCyvatix down its
            // plain branch.
            if (dgv["S11腰筋镜像长度", row].Value != null && dgv["S11腰筋镜像长度", row].Value.ToString() != "") ljll = (string)dgv["S11腰筋镜像长度", row].Value;
            else ljll = "";
            if (dgv["S11腰筋镜像", row].Value == null|| dgv["S11腰筋镜像", row].Value.ToString()!="√")
                spjyql = false;
            else spjyql = true;
        }

        //计算连梁的左直锚长度  总长度  右直锚长度
        void LengthRecount(string str)
        {
            // Adds every '+' segment into zc, keeps the odd-index ones in jk and takes the first
            // and last as the end lengths. For example, "300+1000+200+1500+400" gives zc 3400, jk
            // [1000,1500], zz1 300 and zz2 400.
            zc = 0;
            jk = new List<int>();
            string[] strArr = str.Split('+');
            for (int i = 0; i < strArr.Length; i++)
            {
                zc += int.Parse(strArr[i]);
                if (i % 2 > 0) jk.Add(int.Parse(strArr[i])); //间隙宽度存放
            }           
            zz1 = int.Parse(strArr[0]);
            zz2 = int.Parse(strArr[strArr.Length - 1]);
        }

        //计算单侧锚长度
        void mrzzcd(string pj, int zzcc, ref int mrcd,ref int wzcd)
        {            
            // Starts from the met.mgcd length and a bend of 15 times met.gjzj. When the beam is
            // 转换梁, or the straight length minus mrbhc is shorter than that length, the anchor is
            // cut to zzcc minus zjldbhc and the bend is kept. Otherwise the bend is set to 0. For
            // example, with mrcd 600, zzcc 500 and mrbhc 30, 470 < 600, so the bar is cut and
            // bent.
            mrcd = met.mgcd(pj,tb_setup.mgcs,600);  //默认锚长度
            wzcd = (int)(met.gjzj(pj) * 15);
            if (lx == "转换梁" || zzcc - tb_setup.mrbhc < mrcd)
            {
                mrcd = zzcc - tb_setup.zjldbhc;
            }
            else if (!(zzcc - tb_setup.mrbhc < mrcd))
            {
                wzcd = 0;
            }
        }

        //计算水平筋锚长度
        void spjmrzzcd(string pj, int zzcc, bool spjyql, ref int mrcd, ref int wzcd)
        {
            // A notation starting with "H" gets a 15× straight length and no bend. With mirroring,
            // or a '+' in the notation, the anchor is zzcc less 60 plus a 15× bend. Otherwise it
            // uses met.mgcd with 250. Callers only pass a non-empty pj, as the Substring call
            // needs.
            wzcd = 0;
            float gjzj = met.gjzj(pj);
            if (pj.Substring(0,1) == "H")
            {
                mrcd = (int)(gjzj * 15);                
            }
            else if (spjyql||pj.Contains("+"))
            {
                mrcd = zzcc - 60;
                wzcd = (int)(gjzj * 15);
            }
            else
            {
                mrcd = met.mgcd(pj, tb_setup.mgcs, 250);
            }
        }
        //有侧腰筋时梁中钢筋根数计算
        int gujinshuliang(string guj,int gao,float jj1,float jj2)
        {
            // This local gjsl shadows the beam-count field, so the field is left unchanged. Each
            // gap contributes met.ceiling((gap-100)/jj1+1.3, 1).
            int gjsl = 0;
            for (int j = 0; j < jk.Count; j++)
            {
                gjsl += met.ceiling((jk[j] - 100) / jj1 + 1.3, 1);
            }        
            // With a tighter first spacing, an alternative count uses bg bars at jj1 in each end
            // zone of 1.5×gao−50, plus the remainder of the gap at jj2. The smaller of the two
            // totals is kept.
            if (jj1 < jj2)
            {
                int gjsl2 = 0;
                int bg = met.ceiling(((gao * 1.5 - 50) / jj1 + 1.3), 1);
                for (int j = 0; j < jk.Count; j++)
                {
                    gjsl2 += bg * 2 + met.ceiling((jk[j] - (bg - 1) * 2 * jj1 - 100) / jj2-0.7,1);
                }
                gjsl = Math.Min(gjsl, gjsl2);  //与计算出的根数进行比较按最小的算
            }
            return gjsl;
        }

        /// <summary>
        /// 组合连梁暗梁腰筋钢筋明细表
        /// </summary>
        void LianLiangAnLiangGuCyvatix()
        {
            //计算腰筋几级钢筋间距多少根数
            int gjjb = 0;
            int bkzj = 0;
            string gjjb2 = "";
            float zj = 0;
            float zjjj1 = 0, zjjj3=0;
            met.gujinshuju(guj, ref gjjb, ref gjjb2, ref zj, ref zjjj1, ref zjjj3, ref bkzj);

            // Width and height less twice the side cover and twice the top/bottom cover, joined by
            // ';'.
            DataRow dr = dt.NewRow();
            dr[1] = (kuan - lcbhc * 2) + ";" + (gao - sxbhc * 2);
            dr[2] = gjjb2 + zj;
            dr[3] = 4202;
            int glgs = 0;
            mgcd = met.mgcd(mj, tb_setup.mgcs, 600);
            bz = "";
            if (gjfl == "False" && lx == "组合连梁")
            {
                // Integer division by 150 on each end's capped length. For example, mgcd 600 with
                // zz1 400 and zz2 800 gives 2 + 4 = 6 extra bars.
                glgs = Math.Min(mgcd, zz1) / 150 + Math.Min(mgcd, zz2) / 150;
                bz = "双面";
            }
            // gjjb is reused here: the value from gujinshuju is replaced by the count per beam.
            gjjb = this.gujinshuliang(guj, gao, zjjj1, zjjj3) + glgs;
            // When more than one beam shares the row, the count is written as "per-beam*beam
            // count".
            if (gjsl > 1)
                dr[4] = gjjb + "*" + gjsl;
            else
                dr[4] = gjjb;

            // Equal or looser second spacing prints a single spacing; otherwise both spacings are
            // printed with T and H markers.
            if (zjjj1 >= zjjj3)
            {
                dr[5] = gjjb2 + zj + "|T" + zjjj1 + "@" + bkzj + "+" + bz;
            }
            else
            {
                dr[5] = gjjb2 + zj + "|T" + zjjj1 + "@+" + "|H" + zjjj3 + "@" + bkzj + "+" + bz;
            }            
            dt.Rows.Add(dr);

            ///////////输出侧边腰筋////////////
            if (bkzj > 3)
            {
                // The side row is only written when bkzj exceeds 3. Its count is gjjb × (bkzj/2 −
                // 1), so bkzj 6 gives 2 × gjjb.
                float gdmj = met.gjzj(mj);
                int mjgs = met.Lmj1pgs(mj);
                int gg = 0;
                gg = met.ceiling(kuan - lcbhc * 2 - zj * 2 - gdmj, 1);
                // gg / (mjgs-1) is integer division, because both operands are int.
                int gjcd = met.ceiling(gg / (mjgs - 1) * (mjgs % 2 + 1) + gdmj + zj * 2 + 10, 10);
                dr = dt.NewRow();
                dr[1] = gjcd + ";" + (gao - sxbhc * 2);
                dr[2] = gjjb2 + zj;
                dr[3] = 4202;
                glgs = gjjb * (bkzj / 2 - 1);
                if (gjsl > 1)
                    dr[4] = glgs + "*" + gjsl;
                else
                    dr[4] = glgs;
                dr[5] = "G@150/200+侧面直径修正50.4";
                dt.Rows.Add(dr);
            }
            // An odd bkzj adds one more row with code 4221 and the same count per beam.
            if (bkzj % 2 > 0)
            {
                dr=dt.NewRow();
                dr[1] = (gao - sxbhc * 2);
                dr[2] = gjjb2 + zj;
                dr[3] = 4221;
                if (gjsl > 1)
                    dr[4] = gjjb + "*" + gjsl;
                else
                    dr[4] = gjjb;
                dr[5] = "N@150/200+侧面直径修正44.1";
                dt.Rows.Add(dr);
            }
        }

        /// <summary>
        /// 组合连梁暗梁拉勾钢筋明细表
        /// </summary>
        void LianLiangAnLiangLaGou()
        {
            //计算每米拉勾几级钢筋的根数
            int gjjb = 0;
            int lgjj = 0;
            string gjjb2 = "";
            float zj = 0;
            met.gs_jb_zj_jj(lg, ref gjjb, ref gjjb2, ref zj,ref lgjj);

            DataRow dr = dt.NewRow();
            // Tie length is the width less twice lgbhc from tb_setup.
            dr[1] = kuan - tb_setup.lgbhc * 2;
            dr[2] = gjjb2 + zj;
            dr[3] = 4220;
            gjjb = 0;
            int zksl = met.gjgs(spj);
            for (int j = 0; j < jk.Count; j++)
            {
                // The gap over the tie spacing keeps its fraction before the 0.3 allowance is added.
                gjjb += met.ceiling((float)jk[j] / lgjj + 0.3, 1);
            }
            // When met.gjgs on the S11 notation gives 0, 2 is used, so the count per gap is
            // multiplied by 1. For example, zksl 4 doubles it.
            if (zksl == 0) zksl = 2;
            if (gjsl > 1)
                dr[4] = gjjb * zksl / 2 + "*" + gjsl;
            else
                dr[4] = gjjb * zksl / 2;
            dr[5] = "@" + lgjj;
            dt.Rows.Add(dr);
        }

        /// <summary>
        /// 连梁暗梁纵筋的计算
        /// 参数:所输出的位置信息 纵筋种类
        /// </summary>
        void LianLiangZhuCyvatix(string bw, string pj)
        {
            // Older notations with "(x"/"(X" and a digit are first converted by met.dpbzzh.
            if (System.Text.RegularExpressions.Regex.IsMatch(pj, @"\([x|X]\d"))  //如果存在存在配筋信息兼容旧参数化
            {
                pj = met.dpbzzh(bw, pj);
            }
            int ps = 0;
            string[] zj = pj.Split('/');
            for (int i = 0; i < zj.Length; i++)
            {
                // Top layers are numbered 1, 2, … in written order. Bottom layers are numbered in
                // reverse, so in "A/B" read as 下部, A is layer 2 and B is layer 1.
                if (bw == "上部") ps = i + 1;
                else ps = zj.Length - i;
                string zj_1 = met.pj1(zj[i]);
                ZhuCyvatixJiSuan(bw, zj_1, ps);
                string zj_2 = met.pj2(zj[i]);
                // A second bar group in the layer is output only when met.pj2 returns more than 3
                // characters.
                if (zj_2.Length > 3) ZhuCyvatixJiSuan(bw,zj_2, ps);
            }
        }

        /// <summary>
        /// 连梁暗梁纵筋计算
        /// 参数:配筋信息 竖向位置信息 排数
        /// </summary>
        void ZhuCyvatixJiSuan(string bw,string pj, int ps)
        {
            int gjjb = 0;
            string gjb2 = "";
            float zj = 0;
            met.gs_jb_zj(pj, ref gjjb, ref gjb2, ref zj);  //所计算的每根钢筋信息字符串
            int mg = 0, mgg = 0, mh = 0, mhh = 0;
            mrzzcd(pj, zz1, ref mg, ref mgg);  //左直锚长度
            mrzzcd(pj, zz2, ref mh, ref mhh);  //右直锚长度

            //单钢筋长度、弯钩长度
            int gjcd = zc - zz1 - zz2 + mg + mh;
            // Only bars bent at both ends in layer 2 or deeper are shortened, by 100 per layer
            // beyond the first.
            if (mgg > 0 && mhh > 0 && ps > 1)
            {
                gjcd = gjcd - 100 * (ps - 1);   //减去两次弯折长度, 单排不用减
            }
            DataRow dr = dt.NewRow();

            // The shape is written as "leftBend;length;rightBend", and a zero bend is omitted with
            // its separator.
            dr[1] = (mgg > 0 ? mgg + ";" : "") + gjcd + (mhh > 0 ? ";" + mhh : "");
            dr[2] = gjb2 + zj;
            dr[3] = met.Lzjdybh(bw, gjb2, mgg, mhh);  //简单表号，根据不同的钢筋进行编号，按钢筋种类统计
            if (gjsl > 1)
                dr[4] = gjjb + "*" + gjsl;
            else
                dr[4] = gjjb;
            dr[5] = bw + ps + "筋";
            dt.Rows.Add(dr);
        }

        /// <summary>
        /// 暗梁水平筋计算与输出
        /// </summary>
        void LianLiangAnLiangShuiPingCyvatix(string pj)
        {
            int gjjb = 0;
            int jj = 0;
            string gjjb2 = "";
            float zj = 0;
            //通过配筋信息获得钢筋简单直径级别信息、两个间距
            met.gs_jb_zj_jj(pj, ref gjjb, ref gjjb2, ref zj,ref jj);

            //单钢筋长度、弯钩长度
            int mg = 0, mgg = 0, mh = 0, mhh = 0;
            spjmrzzcd(pj, zz1, spjyql, ref mg,ref mgg); //左直锚长度
            spjmrzzcd(pj, zz2, spjyql, ref mh,ref mhh);  //右直锚长度
            int gjcd = zc - zz1 - zz2 + mg + mh;

            DataRow dr = dt.NewRow();

            dr[1] = (mgg > 0 ? mgg + ";" : "") + gjcd + (mhh > 0 ? ";" + mhh : "");
            dr[2] = gjjb2 + zj;
            dr[3] = met.Lzjdybh("下部", gjjb2, mgg, mhh);
            // When the notation has a '+' and gives no count, the count comes from the height. For
            // example, gao 800 and jj 200 give met.ceiling(2.8, 1) × 2.
            if (gjjb == 0 && spj.Contains("+"))  //水平筋级别为0时根据两个间距为基准重新计算条数
            {
                gjjb = met.ceiling((float)(gao - 100) / jj-0.7, 1) * 2;
            }
            if (gjsl > 1)
                dr[4] = gjjb + "*" + gjsl;
            else
                dr[4] = gjjb;
            dr[5] = "G";
            dt.Rows.Add(dr);
        }
        
        /// <summary>
        /// 暗梁纵筋的计算
        /// 参数:所输出的位置信息 纵筋种类
        /// </summary>
        void AnLiangZhuCyvatix(string bw, string pj)
        {
            // Unlike LianLiangZhuCyvatix, the notation is always passed through met.dpbzzh here.
            pj = met.dpbzzh(bw, pj);
            string[] zj = pj.Split('/');  //多排钢筋分隔符
            int ps = 0;  //排数
            // A mirror length shorter than 4 characters, including empty, uses the ordinary
            // calculation. Longer values use AnLiangZhuCyvatixJiSuan.
            if (ljll.Length < 4)
            {
                for (int i = 0; i < zj.Length; i++)
                {
                    if (bw == "上部") ps = i + 1;
                    else ps = zj.Length - i;
                    string zj_1 = met.pj1(zj[i]);
                    ZhuCyvatixJiSuan(bw, zj_1, ps);
                    string zj_2 = met.pj2(zj[i]);
                    if (zj_2.Length > 3) ZhuCyvatixJiSuan(bw,zj_2, ps);
                }
            }
            else
            {
                for (int i = 0; i < zj.Length; i++)
                {
                    if (bw == "上部") ps = i + 1;
                    else ps = zj.Length - i;
                    string zj_1 = met.pj1(zj[i]);
                    AnLiangZhuCyvatixJiSuan(bw, zj_1, ps);
                    string zj_2 = met.pj2(zj[i]);
                    if (zj_2.Length > 3) AnLiangZhuCyvatixJiSuan(bw, zj_2, ps);
                }
            }
        }

        /// <summary>
        /// 暗梁纵筋计算
        /// 参数:配筋信息 竖向位置信息 排数
        /// </summary>
        void AnLiangZhuCyvatixJiSuan(string bw, string pj, int ps)
        {
            int gjjb = 0;
            string gjb2 = "";
            float zj = 0;
            met.gs_jb_zj(pj, ref gjjb, ref gjb2, ref zj);
            int mg = 0, mgg = 0, mh = 0, mhh = 0;
            mrzzcd(pj, zz1, ref mg, ref mgg);  //左直锚长度
            mrzzcd(pj, zz2, ref mh, ref mhh);  //右直锚长度

            string[] ljll2 = new string[2];
            // Only the first and last '+' parts of the mirror string are used. A part longer than
            // 2 characters is turned into a length through met.mgcd.
            string[] rr = ljll.Split('+');
            ljll2[0] = rr[0];
            ljll2[1] = rr[rr.Length-1];
            int mhhh = 0, mggg = 0; 
            if (ljll2[0].Length > 2)  //有镜像信息  
            {
                mggg = met.mgcd(ljll2[0], tb_setup.mgcs, 600);  //默认镜像长度
            }
            if (ljll2[1].Length > 2)  //有镜像信息  
            {
                mhhh = met.mgcd(ljll2[1], tb_setup.mgcs, 600);  //默认镜像长度
            }
            int zjcc = met.ceiling(met.mgcd(pj, tb_setup.mgcs, 300) * tb_setup.djxs,5);  //中间件距
            int gjcd = 0;
            // Mirrored at both ends: the total less both mirror lengths plus two joint lengths,
            // with no bends. Mirrored only at the right: the left anchor is kept and the right
            // bend is dropped. Any other case, including no usable mirror part, keeps the right
            // anchor and drops the left bend.
            if (mggg > 0 && mhhh > 0)
            {
                gjcd = zc - mggg -mhhh + zjcc * 2;
                mgg = 0;
                mhh = 0;
            }
            else if (mggg== 0 && mhhh > 0)
            {
                gjcd = zc - zz1+mg - mhhh+zjcc;
                mhh = 0;                
            }
            else 
            {
                gjcd = zc - zz2+mh - mggg+zjcc;
                mgg = 0;
            }

            DataRow dr = dt.NewRow();
            dr[1] = (mgg > 0 ? mgg + ";" : "") + gjcd + (mhh > 0 ? ";" + mhh : "");
            dr[2] = gjb2 + zj;
            dr[3] = met.Lzjdybh(bw, gjb2, mgg, mhh);  //简单表号，根据不同的钢筋进行编号
            if (gjsl > 1)
                dr[4] = gjjb + "*" + gjsl;
            else
                dr[4] = gjjb;
            dr[5] = bw + ps + "筋";
            dt.Rows.Add(dr);
        }

        /// <summary>
        /// 将数据表中的数据更新到钢筋明细表中
        /// </summary>
        /// <param name="dgv">数据表</param>
        /// <param name="dt">明细表</param>
        public DataTable ToDetaiTable(DataGridView dgv, DataTable dt)
        {
            this.dgv = dgv;
            this.dt = dt;
            // Columns are indexed from zero, so x is the last one.
            int x = dgv.ColumnCount-1;  //最后一列为计算复选框
            // RowCount - 1 skips the grid's new-row placeholder. The last column must be ticked for
            // the row to be processed; a null there throws before the try block is entered.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv["连梁数量", i].Value != null && dgv[x, i].Value.ToString() == "True") //这一行数据不为空时列出明细表
                {
                    try
                    {
                        row = i;     //当前数据表行数 
                        dtRow = dt.Rows.Count;//当前输出行，用于统计之后表格下移
                        // An empty first cell is given "0" in the grid itself before processing.
                        if (dgv[0, i].Value == null || dgv[0, i].Value.ToString() == "")
                        {
                            dgv[0, i].Value = "0"; //如果没有序号自动填默认值
                        }
                        SetValue();
                        // 转换梁 rows use the mirror-aware longitudinal calculation. Every other type
                        // uses the plain one. Each bar group is skipped when its notation is
                        // empty.
                        if (lx == "转换梁")
                        {
                            if (mj != "") AnLiangZhuCyvatix("上部", mj);
                            if (spj != "") LianLiangAnLiangShuiPingCyvatix(spj);
                            if (dj != "") AnLiangZhuCyvatix("下部", dj);
                        }
                        else
                        {
                            if (mj != "") LianLiangZhuCyvatix("上部", mj);
                            if (spj != "") LianLiangAnLiangShuiPingCyvatix(spj);
                            if (dj != "") LianLiangZhuCyvatix("下部", dj);
                        }
                        if (guj != "") LianLiangAnLiangGuCyvatix();
                        if (lg != "") LianLiangAnLiangLaGou();
                        // The 编号 goes only in column 0 of the first row this beam added.
                        if(dt.Rows.Count>0) dt.Rows[dtRow][0] = dgv["编号", row].Value.ToString();
                    }
                    catch (Exception e)
                    {
                        // The message gives the row number counting from one. Rows already added
                        // for the failing beam stay in dt, and the loop moves on.
                        MessageBox.Show("生成连梁钢筋明细表时出现问题，在第" + (row + 1) + "行数据." + e.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }                    
                }
            }
            // dt is the same table that was passed in, now with the rows appended to it.
            return dt;
        }
    }
}
