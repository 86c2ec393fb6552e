/*
 * Turns the section, layout and spacing data in zhu, with cover and rounding settings from
 * p_setup, into DataTable rows that each hold dimensions, a met.gjgg value, a code, a count and a
 * note. Each public method first calls gujinshuju, which parses zhu.jm and zhu.gjlx into private
 * fields. gujinlagou_cc_dybh then picks dimensions and a code for each bar kind from those fields.
 * loucenggujin_gs_bz turns values from met.gujinshuju into a count and a note. The helpers pass
 * results only through shared fields such as gs, bz, jj1 and jj2, so each row uses whatever the
 * latest helper left there, and call order matters. zhu and p_setup must be assigned before any
 * public method runs, and when zhu.sl is above 1 each count gets the suffix "*" plus zhu.sl.
 */
using System;
using System.Data;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Publics;
namespace Pillar
{
    public class Gujin
    {
        /// <summary>
        /// Assigned by the caller. gujinshuju writes zhu.bc_gs and zhu.hc_gs back when zhu.jm
        /// starts with "φ".
        /// </summary>
        public Zhu zhu;
        public PillarSetup p_setup;
        public Publics.GlobalSetup g_setup;
        Methods met;
        string gg;
        string jb;
        /// <summary>
        /// met.gujinshuju fills jj1, jj2, zj and jb by ref inside loucenggujin_gs_bz, and the "搭接:"
        /// notes read jj1 and jj2 back from here.
        /// </summary>
        float zj, jj1, jj2;
        /// <summary>
        /// gs is the shared working count, written by helpers and by met.gujinshuju and read by the
        /// row builders. wggs keeps the first-pass count so the inner pass can tell whether its own
        /// count came out the same.
        /// </summary>
        int gs, wggs, gj_cc1, gj_cc2, lg_cc;
        /// <summary>
        /// bc_cc and hc_cc are the two values parsed from zhu.jm. bc_zs and hc_zs are the numbers
        /// before and after "/" in zhu.gjlx, or 2 each when gjlx is empty.
        /// </summary>
        int bc_cc, hc_cc, bc_zs, hc_zs;
        int bc_tgs, hc_tgs, bc_ngk, hc_ngk;
        float wg_zj, ng_zj;
        string dybh, bz;
        public Gujin()
        {
            met = new Methods();
            bc_cc = 0;
            hc_cc = 0;
        }
        /// <summary>
        /// Writes the five values to columns 1 to 5 of a new row and appends it. Column 0 keeps the
        /// table default, so dt needs at least six columns.
        /// </summary>
        void ToDataTable(DataTable dt, string dr1, string dr2, string dr3, string dr4, string dr5)
        {
            DataRow dr = dt.NewRow();
            dr[1] = dr1; dr[2] = dr2; dr[3] = dr3; dr[4] = dr4; dr[5] = dr5;
            dt.Rows.Add(dr);
        }
        /// <summary>
        /// Must run before any row is built, because every other helper reads the fields it sets. A
        /// jm starting with "φ" gives one number for both sides and inner widths of 200, while any
        /// other jm is split into two sides with computed inner widths.
        /// </summary>
        void gujinshuju()
        {
            string s;
            Match m;
            if (zhu.gjlx != "")
            {
                // For gjlx "4/5" this gives bc_zs = 4 and hc_zs = 5. Spaces around the slash are
                // accepted here.
                s = @"(\d+)\s*/\s*(\d+)";
                m = Regex.Match(zhu.gjlx, s);
                bc_zs = int.Parse(m.Groups[1].Value);
                hc_zs = int.Parse(m.Groups[2].Value);
            }
            else
            {
                bc_zs = 2; hc_zs = 2;
            }
            if (zhu.jm.Substring(0, 1) == "φ")
            {
                Regex reg = new Regex(@"\d+");
                // The first digit run in jm becomes both sides. bc_tgs, hc_tgs, wg_zj and ng_zj
                // are not set on this path and keep their earlier values.
                bc_cc = int.Parse(reg.Match(zhu.jm).Value);
                hc_cc = bc_cc;
                zhu.bc_gs = 2; zhu.hc_gs = 2;
                bc_ngk = 200; hc_ngk = 200;
            }
            else
            {
                string n1 = ""; string n2 = "";
                // The first group is greedy, so the split falls at the last x or ×. Each half is
                // then converted by met.szlj.
                string si = @"(.*)\s*[x×]\s*(.*)";
                Match ms = Regex.Match(zhu.jm, si);
                n1 = ms.Groups[1].Value;
                n2 = ms.Groups[2].Value;
                bc_cc = met.szlj(n1);
                hc_cc = met.szlj(n2);
                if (zhu.gjlx.Contains("/"))
                {
                    s = @"(\d+)/(\d+)";
                    m = Regex.Match(zhu.gjlx, s);
                    // Each is one less than its layout number, so "4/5" gives 3 and 4. Without a
                    // slash both are 1.
                    bc_tgs = int.Parse(m.Groups[1].Value) - 1;
                    hc_tgs = int.Parse(m.Groups[2].Value) - 1;
                }
                else { bc_tgs = 1; hc_tgs = 1; }
                wg_zj = met.gjzj(zhu.gj1);
                ng_zj = met.gjzj(zhu.gj2);
                // wg_zj is a float, so the division does not truncate. With bc_cc 600, kzbhc 25,
                // wg_zj 10, jiaojin_zj 20, bc_gs 3 and bc_tgs 1: (600 - 50 - 20 - 20) / 4 = 127.5.
                // Then ng_zj*2 + 20 + ngkdtz is added before met.CeilModulus applies
                // p_setup.ngqzms.
                bc_ngk = met.CeilModulus((bc_cc - p_setup.kzbhc * 2 - wg_zj * 2 - zhu.jiaojin_zj) / (zhu.bc_gs + 1) * bc_tgs + ng_zj * 2 + zhu.jiaojin_zj + p_setup.ngkdtz, p_setup.ngqzms);
                hc_ngk = met.CeilModulus((hc_cc - p_setup.kzbhc * 2 - wg_zj * 2 - zhu.jiaojin_zj) / (zhu.hc_gs + 1) * hc_tgs + ng_zj * 2 + zhu.jiaojin_zj + p_setup.ngkdtz, p_setup.ngqzms);
            }
        }
        /// <summary>
        /// Only for "下内箍" with a × after the first character does it read the integer after ×, so
        /// gdg "4×2" gives 2. Every other call, including "下腰筋", returns met.szlj(gdg).
        /// </summary>
        int gudinggu_sl(string nwg)
        {
            int n1 = 0;
            if (nwg == "下内箍" && zhu.gdg.IndexOf("×") > 0)
            {
                n1 = int.Parse(zhu.gdg.Substring(zhu.gdg.IndexOf("×")+1));
            }
            else n1 = met.szlj(zhu.gdg);
            return n1;
        }
        /// <summary>
        /// Returns through zgs the count for spec pj over height zhu.cg, and through bz0 a note
        /// starting ";L=...;h=". zgs is assigned after met.gujinshuju on every path, so callers
        /// passing the field gs as zgs still get this count, even though met.gujinshuju also
        /// receives gs by ref.
        /// </summary>
        void loucenggujin_gs_bz(string pj, ref int zgs, ref string bz0)
        {
            zgs = 0; bz0 = "";
            int n1 = 0;
            string s1 = ""; string s2 = "";
            // n1 is an extra count added to the total at the end. s1 labels it in the note only in
            // this first case.
            if (!zhu.gj1.Contains("抗震加强") && zhu.gdg != "" && zhu.gjfl.Contains("梁上箍筋"))
            {
                n1 = met.szlj(zhu.gdg);
                s1 = "内箍" + n1;
            }
            else if (zhu.gdg.Contains("B8"))
            {
                n1 = met.IsNumeric(zhu.gdg);
            }
            if (zhu.djjg > 0) s2 = "另设" + zhu.djjg;
            // j1 and j2 are integer lengths of at least the larger side or 500. With cg 3000,
            // lianggao 600 and sides of 500: j1 = max(400, 500) = 500, and for KL or WKL j2 =
            // max(800, 500) = 800.
            int j1 = 0, j2 = 0, jk_max = Math.Max(Math.Max(bc_cc, hc_cc), 500);
            j1 = Math.Max((zhu.cg - zhu.lianggao) / 6, jk_max);
            if (zhu.gjfl.Contains("KL框架梁") || zhu.gjfl.Contains("WKL"))
                j2 = Math.Max((zhu.cg - zhu.lianggao) / 3, jk_max);
            else
                j2 = j1;
            int s11 = 0, s12 = 0, s13 = 0, s14 = 0, ss3 = 0, jk_lj = 0;
            met.gujinshuju(pj, ref gs, ref jb, ref zj, ref jj1, ref jj2, ref jk_lj);
            ///判断采用公式一开始加密还是公式二开始加密。
            if (jj1 < jj2)
            {
                // Zones are counted only when jj1 is below jj2. With the numbers above and jj1
                // 100, s11 is met.ceiling of (800 - 50) / 100 + 0.4 = 7.9, plus 1. s12 covers what
                // the three jj1 zones and 200 leave, at spacing jj2.
                s11 = met.ceiling((j2 - 50) / jj1 + 0.4, 1) + 1;
                s13 = met.ceiling((j1 - 50) / jj1 + 0.4, 1) + 1;
                s14 = met.ceiling((zhu.lianggao - 100) / jj1 + 0.4, 1) + 1;
                s12 = met.ceiling((zhu.cg - (s11 + s13 + s14 - 3) * jj1 - 200) / (jj2) - 0.7, 1);
                zgs = s11 + s12 + s13 + s14 + zhu.djjg;
            }
            // The zoned note is kept only if its total is below the count that spacing jj1 alone
            // over cg would give. Otherwise bz0 stays empty and the uniform branch below takes
            // over.
            if (jj1 < jj2 && zgs < (zhu.cg - 100) / jj1 + 1.3)
            {
                bz0 = ";L=" + (zhu.cg / 1000f) + ";h=" + zhu.lianggao + ";" + s11 + "@" + s12 + "/" + s13 + "@" + (s14 + (s1 == "" ? n1 : 0)) + s1 + s2 + "@" + jj1 + "/" + jj2;
            }
            if (bz0 == "")
            {
                // Uniform count at spacing jj1 over cg - 100, plus djjg. It is also used whenever
                // jj1 is not below jj2.
                zgs = met.ceiling((zhu.cg - 100) / jj1 + 1.3, 1) + zhu.djjg;
                bz0 = ";L=" + (zhu.cg / 1000f) + ";h=" + zhu.lianggao + ";" + s1 + "@" + jj1;
            }
            //计算扣除打括号的数量
            if (zhu.gj3 != "")
            {
                ss3 = met.ceiling((double)(zhu.lianggao - 10) / met.bjjj(zhu.gj3), 1) + 1;
            }
            // Whichever count was chosen, n1 from gdg is added and ss3 from gj3 is subtracted.
            zgs = zgs + n1 - ss3;
        }
        /// <summary>
        /// Sets gj_cc1, gj_cc2 and dybh for one bar kind. For "下拉筋" and any unlisted name such as
        /// "上拉筋", only lg_cc and dybh change, so gj_cc1 and gj_cc2 keep the previous kind's values.
        /// </summary>
        void gujinlagou_cc_dybh(string nwg)
        {
            if (nwg == "腰筋")
            {
                gj_cc1 = hc_cc - p_setup.kzbhc * 2;
                gj_cc2 = bc_cc - p_setup.kzbhc * 2;
                dybh = "22";
            }
            else if (nwg == "下内箍")
            {
                gj_cc1 = bc_ngk;
                gj_cc2 = hc_cc - p_setup.kzbhc * 2;
                dybh = "23";
            }
            else if (nwg == "上内箍")
            {
                gj_cc1 = hc_ngk;
                gj_cc2 = bc_cc - p_setup.kzbhc * 2;
                dybh = "25";
            }
            else if (nwg == "下拉筋")
            {
                // The length comes from hc_cc here and from bc_cc in the last branch. Twice lgbhc
                // is subtracted before met.ceiling is applied with 5.
                lg_cc = met.ceiling(hc_cc - p_setup.lgbhc * 2, 5);
                dybh = "32";
            }
            else
            {
                lg_cc = met.ceiling(bc_cc - p_setup.lgbhc * 2, 5);
                dybh = "33";
            }
        }

        /// <summary>
        /// Writes the outer row, then the inner rows. gjm "" takes counts from gdg, "梁上箍筋" from
        /// loucenggujin_gs_bz, and "吊筋" from lianggao and gj3; any other gjm reuses gs and bz from
        /// the previous call.
        /// </summary>
        public void gujinjisuan(ref DataTable dt, string gjm, string pj)
        {
            gujinshuju();
            string cc;
            if (gjm == "")
            {
                gs = gudinggu_sl("下腰筋");
                // With bc_gs 3 and hc_gs 2 the note reads "2(5排；4排)".
                bz = ("2(" + (zhu.bc_gs + 2)) + "排；" + (zhu.hc_gs + 2) + "排)";
            }
            else if (gjm == "梁上箍筋")
            {
                loucenggujin_gs_bz(pj, ref gs, ref bz);
                wggs = gs;
            }
            else if (gjm == "吊筋")
            {
                // Integer division: lianggao 600 and met.bjjj 100 give 500/100 + 1 = 6.
                gs = (zhu.lianggao - 100) / met.bjjj(zhu.gj3) + 1;
                bz = "吊筋";
            }
            // Nothing is written when pj is empty or the count is not positive.
            if (pj != "" && gs > 0)
            {
                gujinlagou_cc_dybh("腰筋");
                gg = met.gjgg(pj);
                cc = gs.ToString();
                // A count of "gs*sl" means gs per column times sl identical columns.
                if (zhu.sl > 1) cc = gs + "*" + zhu.sl;
                ToDataTable(dt, gj_cc1 + ";" + gj_cc2, gg, dybh.ToString(), cc, bz);
                // The inner pass uses spec gj2. For "吊筋", gs and pj stay as they were in the first
                // pass.
                if (gjm == "") { gs = gudinggu_sl("下内箍"); pj = zhu.gj2; }
                else if (gjm == "梁上箍筋") { loucenggujin_gs_bz(zhu.gj2, ref gs, ref bz); pj = zhu.gj2; }
                if (gs > 0)
                {
                    gg = met.gjgg(pj);
                    //下内腰筋
                    if (bc_zs > 3)
                    {
                        gujinlagou_cc_dybh("下内箍");
                        // When wggs equals gs, the inner count matched the outer one, and the note
                        // lists jj1 (plus jj2 when positive) instead of the spacing note.
                        if (gjm == "") bz = "共" + (bc_tgs + 1) + "排";
                        else if (gjm == "梁上箍筋" && wggs == gs)
                        {
                            bz = "搭接:" + jj1 + (jj2 > 0 ? "," + jj2 : "");
                        }
                        else if (gjm == "吊筋") bz = "吊筋";
                        // There are bc_zs/2 - 1 inner bars per set, by integer division. bc_zs 6
                        // gives 2, and 5 gives 1 plus the tie row below for the odd number. 3
                        // gives no inner row but one tie row.
                        cc = (gs * (bc_zs / 2 - 1)).ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, gj_cc1 + ";" + gj_cc2, gg, dybh.ToString(), cc, bz);
                    }
                    //下拉筋
                    if (bc_zs > 2 && bc_zs % 2 > 0)
                    {
                        gujinlagou_cc_dybh("下拉筋");
                        cc = gs.ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, lg_cc.ToString(), gg, dybh.ToString(), cc, "");
                    }
                    //上内腰筋
                    if (hc_zs > 3)
                    {
                        gujinlagou_cc_dybh("上内箍");
                        if (gjm == "") bz = "共" + (hc_tgs + 1) + "排";
                        else if (gjm == "梁上箍筋" && wggs == gs)
                        {
                            bz = "搭接:" + jj1 + (jj2 > 0 ? "," + jj2 : "");
                        }
                        else if (gjm == "吊筋") bz = "吊筋";
                        cc = (gs * (hc_zs / 2 - 1)).ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, gj_cc1 + ";" + gj_cc2, gg, dybh.ToString(), cc, bz);
                    }
                    // Applies the same odd-number rule to hc_zs.
                    if (hc_zs > 2 && hc_zs % 2 > 0)
                    {
                        gujinlagou_cc_dybh("上拉筋");
                        cc = gs.ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, lg_cc.ToString(), gg, dybh.ToString(), cc, "");
                    }
                }
            }
        }
        /// <summary>
        /// Parses one azsj entry into spec, first dimension, second dimension, count and label,
        /// leaving unmatched slots null. An entry must contain "*" or "B8" so that the caller can
        /// parse its count.
        /// </summary>
        string[] az_gujinshuju(string gjsj)
        {
            string[] ss = new string[5];
            if (gjsj.Contains(@"非")) ss[0] = zhu.gj2;
            else ss[0] = zhu.gj1;
            string s;
            Match m;
            if (gjsj.Contains("*"))
            {
                // With azbhc 25, "300×500,2" gives "250", "450" and count "2".
                s = @"(\d+)\s*[x×]\s*(\d+)\s*,\s*(\d+)";
                m = Regex.Match(gjsj, s);
                ss[1] = "" + (int.Parse(m.Groups[1].Value) - p_setup.azbhc * 2);
                ss[2] = "" + (int.Parse(m.Groups[2].Value) - p_setup.azbhc * 2);
                ss[3] = m.Groups[3].Value;
                if (gjsj.Contains("矩")) ss[4] = ("拉筋");
                else if (gjsj.Contains("抗扭")) ss[4] = ("梁侧抗扭");
                else if (gjsj.Contains("腰筋"))
                {
                    if (ss[0].Contains("N")) ss[4] = ("纵向钢筋");
                    else ss[4] = ("梁顶部");
                }
            }
            else if (gjsj.Contains("B8"))
            {
                // Only the first dimension is set, less twice lgbhc, and slot 2 stays null.
                s = @"B8@\s*(\d+)\s*,\s*(\d+)";
                m = Regex.Match(gjsj, s);
                ss[1] = "" + (int.Parse(m.Groups[1].Value) - p_setup.lgbhc * 2);
                ss[3] = m.Groups[2].Value;
                ss[4] = ("短边拉筋");
            }
            return ss;
        }
        /// <summary>
        /// Follows the same rule as gudinggu_sl, but reads the text after × when the entry contains
        /// "B8".
        /// </summary>
        int az_gudinggushuliang(string gjsj)
        {
            int n1 = 0;
            if (gjsj.Contains("B8") && zhu.gdg.IndexOf("×") > 0)
            {
                n1 = int.Parse(zhu.gdg.Substring(zhu.gdg.IndexOf("×")+1));
            }
            else n1 = met.szlj(zhu.gdg);
            return n1;
        }
        public void az_gujinjisuan(ref DataTable dt, string gjm)
        {
            // Replaces both wavy characters with "x" in zhu.azsj itself, so the change stays on
            // zhu.
            if (zhu.azsj.Contains("﹋") || zhu.azsj.Contains("﹉"))
            {
                zhu.azsj = zhu.azsj.Replace("﹋", "x");
                zhu.azsj = zhu.azsj.Replace("﹉", "x");
            }
            int j = 0;
            // An entry starts at a character other than a comma, semicolon or whitespace and runs to
            // the next semicolon or hyphen, so the comma before its count stays in it ("300x500,2").
            Regex reg = new Regex(@"[^,;\s][^;\-]+");
            for (Match m = reg.Match(zhu.azsj); m.Success; m = m.NextMatch())
            {
                string[] shuju = az_gujinshuju(m.Value);
                DataRow dr1 = dt.NewRow();
                dr1[1] = shuju[1] + (shuju[2] != "" ? "," + shuju[2] : "");
                dr1[2] = met.gjgg(shuju[0]);
                dr1[3] = shuju[4];
                if (gjm == "")
                {
                    // The fixed count from gdg is multiplied by the entry's count, for example 4 ×
                    // 2 = 8.
                    gs = az_gudinggushuliang(m.Value) * int.Parse(shuju[3]);
                }
                else
                {
                    loucenggujin_gs_bz(shuju[0], ref gs, ref bz);
                    gs *= int.Parse(shuju[3]);
                    // When gj1 equals gj2, only the first entry gets the note; otherwise every
                    // entry does.
                    if (!zhu.gj1.Equals(zhu.gj2) || j == 0)
                    {
                        dr1[5] = bz;
                    }
                }
                // Column 4 gets either the int itself or the string "gs*sl".
                if (zhu.sl > 1) dr1[4] = gs + "*" + zhu.sl;
                else dr1[4] = gs;
                dt.Rows.Add(dr1);
                j++;
            }
        }
        /// <summary>
        /// Always writes exactly two rows, with codes 4205 and 4221.
        /// </summary>
        public void yz_chajingujin(ref DataTable dt)
        {
            gujinshuju();
            DataRow dr = dt.NewRow();
            // The subtraction runs before the string concatenation, so the text starts with the
            // numeric width.
            dr[1] = bc_cc - p_setup.kzbhc * 2 + "," + met.ceiling(met.mgcd(zhu.gj1, p_setup.mgcs,200) * p_setup.djxs, 5) + "/2";
            dr[2] = met.gjgg(zhu.gj1);
            dr[3] = 4205;
            gs = gudinggu_sl("下腰筋");
            if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
            else dr[4] = gs;
            dt.Rows.Add(dr);
            dr = dt.NewRow();
            // wg_zj is set only when jm does not start with "φ"; otherwise this uses whatever
            // value the field holds.
            dr[1] = bc_cc - p_setup.kzbhc * 2 + wg_zj * 2;
            dr[2] = met.gjgg(zhu.gj2);
            dr[3] = 4221;
            // Twice the count after ×, so gdg "4×3" gives 6.
            gs = gudinggu_sl("下内箍") * 2;
            if (zhu.sl > 1) dr[4] = gs + "*" + zhu.sl;
            else dr[4] = gs;
            dt.Rows.Add(dr);
        }
        /// <summary>
        /// Works like gujinjisuan, except that the outer row depends on whether gj1 contains "加强",
        /// its note b1 comes from gj1, and inner-row notes get the prefix "缺".
        /// </summary>
        public void yz_loucenggujin(ref DataTable dt, string gjm, string pj)
        {
            gujinshuju();
            int s1 = 0;
            string b1 = "";
            // Computes b1 for gj1 and passes the field gs to met.gujinshuju by ref. gs is not set
            // again below when gjm is neither "梁上箍筋" nor "吊筋".
            loucenggujin_gs_bz(zhu.gj1, ref s1, ref b1);
            DataRow dr;
            dr = dt.NewRow();
            if (gjm == "梁上箍筋")
            {
                loucenggujin_gs_bz(pj, ref gs, ref bz);
                wggs = gs;
            }
            else if (gjm == "吊筋")
            {
                gs = (zhu.lianggao - 100) / met.bjjj(zhu.gj3) + 1;
                bz = "吊筋";
            }
            if (pj != "" && gs > 0)
            {
                gujinshuju();
                gujinlagou_cc_dybh("腰筋");
                gg = met.gjgg(pj);
                string cc;
                if (gjm != "吊筋" && zhu.gj1.Contains("加强"))
                {
                    // cg - lianggao is divided by gs - 1 as integers. With bc_cc 500, kzbhc 25, cg
                    // 3000, lianggao 600 and gs 25, this gives "450,100,26@100/150(4)".
                    cc = (bc_cc - p_setup.kzbhc * 2) + "," + (zhu.cg - zhu.lianggao) / (gs - 1) + "," + (gs + 1) + "@100/150(4)";
                    // The count here is always 2, joined to sl with ";" rather than "*".
                    ToDataTable(dt, cc, gg, "2\\22", zhu.sl > 1 ? "2;" + zhu.sl : "2", b1);
                }
                else
                {
                    cc = (bc_cc - p_setup.kzbhc * 2) + "," + met.ceiling(met.mgcd(zhu.gj1, p_setup.mgcs,200) * p_setup.djxs, 5) + "/2";
                    ToDataTable(dt, cc, gg, "2\\20", zhu.sl > 1 ? gs + "*" + zhu.sl : gs.ToString(), b1);
                }
                // Only "梁上箍筋" recomputes the count for gj2; for other gjm values the inner rows
                // reuse gs and pj.
                if (gjm == "梁上箍筋") { loucenggujin_gs_bz(zhu.gj2, ref gs, ref bz); pj = zhu.gj2; }
                if (gs > 0)
                {
                    gg = met.gjgg(pj);
                    //下内腰筋
                    if (bc_zs > 3)
                    {
                        gujinlagou_cc_dybh("下内箍");
                        if (gjm == "") bz = "共" + (bc_tgs + 1) + "排";
                        else if (gjm == "梁上箍筋" && wggs == gs)
                        {
                            bz = "搭接:" + jj1 + (jj2 > 0 ? "," + jj2 : "");
                        }
                        else if (gjm == "吊筋") bz = "吊筋";
                        cc = (gs * (bc_zs / 2 - 1)).ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, gj_cc1 + ";" + gj_cc2, gg, dybh.ToString(), cc, "缺" + bz);
                    }
                    //下拉筋
                    if (bc_zs > 2 && bc_zs % 2 > 0)
                    {
                        gujinlagou_cc_dybh("下拉筋");
                        cc = gs.ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, lg_cc.ToString(), gg, dybh.ToString(), cc, "");
                    }
                    //上内腰筋
                    if (hc_zs > 3)
                    {
                        gujinlagou_cc_dybh("上内箍");
                        if (gjm == "") bz = "共" + (hc_tgs + 1) + "排";
                        else if (gjm == "梁上箍筋" && wggs == gs)
                        {
                            bz = "搭接:" + jj1 + (jj2 > 0 ? "," + jj2 : "");
                        }
                        else if (gjm == "吊筋") bz = "吊筋";
                        cc = (gs * (hc_zs / 2 - 1)).ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, gj_cc1 + ";" + gj_cc2, gg, dybh.ToString(), cc, "缺" + bz);
                    }
                    if (hc_zs > 2 && hc_zs % 2 > 0)
                    {
                        gujinlagou_cc_dybh("上拉筋");
                        cc = gs.ToString();
                        if (zhu.sl > 1) cc = cc + "*" + zhu.sl;
                        ToDataTable(dt, lg_cc.ToString(), gg, dybh.ToString(), cc, "");
                    }
                }
            }
        }
    }
}
