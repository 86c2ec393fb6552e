/*
 * Turns grid rows into a spreadsheet export and a command string. kaibojiagongshuju first checks
 * the grid with jcsfdhsj, then builds one record per qualifying row: it reads the row's diagram,
 * takes thickness, size and material strings from jiantuData2, and hands the finished table, path,
 * headers and widths to ExcelHelp. When the size string is missing, bianjiaojiegou builds one from
 * a template row in Publics.GlobalSetup.jiantu0. It fills the template's keywords and
 * P-placeholders, then evaluates pairs of numbers, multiply and divide before add and subtract.
 * jisuansuochi splits size ranges by a bend count, and TableToCAD joins one row's visible cells
 * into a space-led argument string.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using Ediagram;

namespace DataTables
{
    public partial class MingXiBiao : E_dgv
    {
        /// <summary>
        /// Nothing is built when jcsfdhsj(dgv, 1) returns true. A row yields a record only if its
        /// _eyj text is longer than one character and its _jtw cell is not empty.
        /// </summary>
        public void kaibojiagongshuju(DataGridView dgv)
        {
            if (jcsfdhsj(dgv, 1)) return;                                                                                               //检查数据合法性

            List<DataTable> tbs = new List<DataTable>();
            List<string> paths = new List<string>();

            // These names become the column names of the DataTable and are also passed to
            // ExcelHelp as the header row, so their order must match colWidths.
            string[] strs = {                                                                                                           // Sheet表头
                            "工程名称", 
                            "序号",
                            "编号",
                            "幅高",
                            "断面",
                            "检控厚度", 
                            "检控长度", 
                            "messa3",
                            "检控脚长", 
                            "检分析厚度",
                            "检分析长度",
                            "检分析脚长", 
                            "分析结果", 
                            "Dymesh Gla037", 
                            "规格", 
                            "数量", 
                            "长度",
                            "备注" };

            // Holds 18 widths, one per header by position. Index 6 takes its value from the live
            // width of the grid's enableAluminum column, and that same element is written into
            // every record below.
            int[] colWidths = {                                                                                                        // 列宽设置
                              80,30,30,45,45,50,
                              dgv.Columns["enableAluminum"].Width,
                              50,200,50,30,180,30,50,30,
                              100,120,200 };

            // Columns.Add(name) with no type creates string columns, so each value put into the
            // row is stored as text.
            DataTable sq = new DataTable();                                                                                             //建立Sheet读取数据位置
            for (int i = 0; i < strs.Length; i++)
            {
                sq.Columns.Add(strs[i]);
            }
            // The last grid row is not read; in a DataGridView that allows adding rows, that row
            // is the empty new-record row.
            for (int i = 0; i < dgv.RowCount - 1; i++)                                                                                   //复制所有行
            {
                // Concatenating with "" turns a null cell into an empty string, so the Length and
                // Substring calls below work on text.
                string str = "" + dgv["_eyj", i].Value;
                if (str.Length > 1 && dgv["_jtw", i].Value + "" != "")                                                                   //合法数据行
                {
                    List_diagram systemdraw1 = List_diagram.ExRead(dgv["_jtw", i].Value + "");                                           //读取简图
                    // The returned array is used by position: [0] thickness, [1] size string, [2]
                    // material.
                    string[] jgs = jiantuData2(systemdraw1, null);                                                                       //尺寸、泡沫检控器格式

                    DataRow dr = sq.NewRow();                                                                                           // 加入记录行
                    dr["filename"] = "";
                    dr["Rid"] = 0;
                    dr["XMmc"] = dgv["_gc", i].Value + "";
                    dr["SRkh"] = dgv["_cc1", i].Value + "";
                    dr["jtiubh"] = str;
                    dr["SCnomge2"] = dgv["_bh1", i].Value + "";
                    // Writes the column-6 width and the row height separated by two spaces; a
                    // width of 60 and a height of 22 give "60  22".
                    dr["Jgwid"] = colWidths[6] + "  " + dgv.Rows[i].Height;
                    dr["Jingu_thickness"] = jgs[0];
                    dr["messa3"] = dgv["_jgms", i].Value + "";                                                                          //幅高 1型表头
                    if ((dgv["_jgms", i].Value + "") != "")                                                                            //判断有无幅高格式
                    {
                        // Contains is a substring test on the literal. A short value such as "1相"
                        // still matches, while a non-empty value that is not a substring gives an
                        // empty string.
                        dr["table3"] = "1型 1000X2000 1相 300x600∨2000 6P+12空气+6P".Contains(dgv["_jgms", i].Value + "") ? "工程制图范本_铝2" : "";
                    }
                    // The code without its first character; it is the key (zj) for every t_setup
                    // lookup made in tihuanbianliang.
                    string pmjzjy = str.Substring(1);
                    // A size shorter than 5 characters counts as missing. It is rebuilt from the
                    // template for this row's _bh and _gjjt, and the material is forced to the
                    // default.
                    if (jgs[1].Length < 5)                                                                                                //型材缺省补充,内外片相同
                    {
                        jgs[1] = bianjiaojiegou(dgv["_bh", i].Value + "", pmjzjy, dgv["_gjjt", i].Value + "");
                        jgs[2] = "铝2";                                                                                                  //设默认 
                    }
                    // Sizes of 10 characters or fewer are not written, so SFbujin stays empty for
                    // that record.
                    if (jgs[1].Length > 10)                                                                                                //型材有值
                    {
                        if (jgs[1].Contains("*"))                                                                                     //数量在尺寸位
                        {
                            // _sl holds "count*bends". "3*2" gives ce = 2 and SCnomge "2", while
                            // "3" gives ce = 2 and SCnomge "*". A count of 1 gives ce = 0, and
                            // jisuansuochi then returns the size unchanged.
                            string[] moe = dgv["_sl", i].Value.ToString().Split('*');                                                 //数量与折弯
                            int ce = TextToInt(moe[0]) - 1;                                                                            //层数
                            jgs[1] = jisuansuochi(jgs[1], ce);                                                                        //尺寸按折弯展开
                            dr["SCnomge"] = moe.Length > 1 ? moe[1] : "*";                                                            //折弯数
                        }
                        dr["SFbujin"] = jgs[1];                                                                                         //尺寸
                    }
                    dr["SSn"] = 1;
                    dr["xcskl"] = jgs[2];                                                                                                   //型材
                    // The length multiplies TextToInt(str) by 2.5 when the code starts with "Q",
                    // otherwise by 4. If TextToInt gives 12, that is 30 or 48.
                    dr["xcsmidd1"] = TextToInt(str) * (str.Substring(0, 1) == "Q" ? 2.5 : 4);                                              //长度
                    dr["wdevicegrade"] = dgv["_bz", i].Value + "";                                                                            //备注
                    dr["PrintingPreview1"] = dgv["_gjjt", i].Value + "";                                                                      //简图
                    sq.Rows.Add(dr);
                }
            }
            // ExcelHelp runs only when at least one record was added. Both lists then hold exactly
            // one entry, and the output path is t_setup.Open_path.
            if (sq.Rows.Count > 0)
            {
                tbs.Add(sq);
                paths.Add(t_setup.Open_path);

                ExcelHelp Ec = new ExcelHelp();                                                                                                    //写入Excel
                // The settings object is copied onto the helper before the write call, which uses
                // it.
                Ec.t_setup = t_setup;
                Ec.kaibojiagongshuju(tbs, paths, strs, colWidths);
            }
        }

        public string bianjiaojiegou(string bh, string zj, string gjjt)                                                                              //边角结构
        {
            string bhs = "";
            // Values for P1, P2, … in order, taken from the diagram text gjjt.
            string[] dw = Ediagram.List_diagram.GetAllCdu(gjjt);
            // The loop does not stop at a match, so if several rows share the same Jiantuh the
            // last one's template is used. With no match, "" is returned untouched.
            for (int m = 0; m < Publics.GlobalSetup.jiantu0.Rows.Count; m++)
            {
                if (Publics.GlobalSetup.jiantu0.Rows[m]["Jiantuh"].ToString() == bh)
                {
                    bhs = "" + Publics.GlobalSetup.jiantu0.Rows[m]["Bjjg"];
                }
            }
            if (bhs != "")
            {
                bhs = tihuanbianliang(bhs, zj);                                                                                                   // 替换变量
                // j indexes this array and dw in step, so the i-th value fills the i-th
                // placeholder. The last four are lowercase, so replacing "P1" does not alter "p10"
                // to "p13".
                string[] strs = { "P1", "P2", "P3", "P4", "P5", "P6", "P7", "P8", "P9", "p10", "p11", "p12", "p13" };

                for (int j = 0; j < dw.Length; j++)
                {
                    bhs = bhs.Replace(strs[j], dw[j]);
                }

                // Evaluation runs only if some "(number op number)" exists. "(10+4)" passes the *
                // / pass unchanged, then becomes "(14)"; the parentheses stay.
                if (System.Text.RegularExpressions.Regex.IsMatch(bhs, @"\((\d+)([+\-*/])(\d+)\)"))                                               //是否有加减乘除 
                {
                    bhs = sizeyunsuan(bhs, @"[*/]");                                                                                          //数字 * / 
                    bhs = sizeyunsuan(bhs, @"[+\-]");                                                                                         //+ -
                }
            }
            return bhs;
        }

        /// <summary>
        /// Each comma-separated item containing "~" is split on spaces. Field 0 "a~b" becomes a,
        /// field 4 becomes round((b−a)/gs + 0.01), and field 5 becomes gs. Such an item needs at
        /// least six space-separated fields. A gs of 0 or less returns the text unchanged.
        /// </summary>
        public string jisuansuochi(string bjjg, int gs)                                                                                    //尺寸折弯数展开
        {
            if (gs > 0)
            {
                string[] jgs = (bjjg).Split(',');
                for (int k = 0; k < jgs.Length; k++)                                                                                       // 根据折弯重算尺寸
                {
                    // Only items containing "~" are treated as ranges, matching the split below on
                    // "~".
                    if (jgs[k].Contains("~"))                                                                                              // 有尺寸范围
                    {
                        string[] stg = jgs[k].Split(' ');
                        string[] hk = stg[0].Split('~');
                        stg[0] = hk[0];                                                                                                    //尺寸范围取基数                                                                        
                        // The quotient is floating point: "100~350" with gs 3 gives 250/3 = 83.33,
                        // plus 0.01, which rounds to 83.
                        stg[4] = "" + System.Math.Round((TextToNum(hk[1]) - TextToInt(hk[0])) / gs + 0.01);
                        stg[5] = gs + "";                                                                                                  //折弯数
                        jgs[k] = string.Join(" ", stg);
                    }
                }
                bjjg = string.Join(",", jgs);
            }
            return bjjg;
        }
        /// <summary>
        /// Same split as jisuansuochi, but over one space-separated list in groups of five starting
        /// at index 0. The range sits at k, and the result and gs go to k+3 and k+4.
        /// </summary>
        public string jisuansuochi1(string bjjg, int gs)                                                                                    //尺寸折弯数展开
        {
            if (gs > 0)
            {
                string[] jgs = (bjjg).Split(' ');
                for (int k = 0; k < jgs.Length; k+=5)                                                                                       // 根据折弯重算尺寸
                {
                    if (jgs[k].Contains("~"))                                                                                              // 有尺寸范围
                    {
                        string[] hk = jgs[k].Split('~');
                        jgs[k] = hk[0];                                                                                                    //尺寸范围取基数                                                                        
                        jgs[k + 3] = "" + System.Math.Round((TextToNum(hk[1]) - TextToInt(hk[0])) / gs + 0.01);
                        jgs[k+4] = gs + "";                                                                                                 //折弯数   
                    }
                }
                bjjg = string.Join(" ", jgs);
            }
            return bjjg;
        }
        /// <summary>
        /// Repeatedly takes the first "digits op digits" whose operator is in ope, computes it in
        /// float, and rounds to a whole number. It substitutes until no pair remains, working left
        /// to right: "2*3*4" becomes "6*4", then "24".
        /// </summary>
        string sizeyunsuan(string txt, string ope)                                                                                                   //计算
        {
            string sz = @"(\d+)";
            string gz = sz + @"(" + ope + @")" + sz;
            while (System.Text.RegularExpressions.Regex.IsMatch(txt, gz))                                                                            // 独立计算括号一层多个
            {
                System.Text.RegularExpressions.Match Mx = System.Text.RegularExpressions.Regex.Match(txt, gz);
                string qz = Mx.Value;
                string r1 = Mx.Groups[1].Value;          // 第一个数字组
                float n1 = TextToNum(r1);
                string op = Mx.Groups[2].Value;            // 运算符
                string r2 = Mx.Groups[3].Value;          // 第二个数字组
                float n2 = TextToNum(r2);
                double rt = 0;                           // 计算
                if (op == "+") rt = n1 + n2;
                if (op == "-") rt = n1 - n2;
                if (op == "*") rt = n1 * n2;
                if (op == "/") rt = n1 / n2;
                rt = System.Math.Round(rt);
                // The backslash escapes the operator so that "*" or "+" is literal; "12*3" becomes
                // the pattern 12\*3. A count of 1 replaces a single occurrence per loop.
                string rec = r1 + @"\" + op + r2;
                System.Text.RegularExpressions.Regex rx = new  System.Text.RegularExpressions.Regex(rec);               // 只进行一次转换
                txt = rx.Replace(txt, "" + rt, 1); 
            }
            return txt; 
        }

        /// <summary>
        /// Expands keywords using zj as the lookup key into t_setup tables. jkhtmh and jkcdmh are
        /// exclusive: when jkhtmh is present, jkcdmh is left in place.
        /// </summary>
        string tihuanbianliang(string str, string zj) { 
            string bhs = str;

            if (bhs.Contains("jgwid"))                                                                                                      // 替换 内径尺寸
            {
                // Twice the half of the looked-up value is written into the text as "zj-width",
                // leaving the subtraction to sizeyunsuan.
                float wd = TextToNum(t_setup.Has_jsdkj[zj] + "") / 2;
                // With zj "600" and a looked-up 12, wd is 6 and the text becomes "600-12", which
                // later reduces to 588.
                bhs = bhs.Replace("jgwid", "" + zj + "-" + (2 * wd));
            }
            if (bhs.Contains("circumference"))                                                                                              // 替换 圆周率
            {
                // The default double-to-string form of Math.PI is inserted, with all its decimal
                // places.
                bhs = bhs.Replace("circumference", "" + Math.PI);
            }
            if (bhs.Contains("jkhtmh"))                                                                                                    // 替换 铝合金框宽度
            {
                // Nothing is inserted between zj and the looked-up text, so any operator between
                // them has to come from the stored value itself.
                bhs = bhs.Replace("jkhtmh", zj + "" + t_setup.Has_gkcd[zj]);
            }
            else if (bhs.Contains("jkcdmh"))                                                                                               // 替换 铝合金框长度
            {
                bhs = bhs.Replace("jkcdmh", zj + "" + t_setup.Has_lgwg[zj]);
            }
            if (bhs.Contains("bjmh"))                                                                                                      // 替换 硅酮胶尺寸
            {
                bhs = bhs.Replace("bjmh", zj + "" + t_setup.Has_bjwg[zj]);
            }
            return bhs; 
        }

        /// <summary>
        /// 料表一行写入CAD的命令参数：该行各可见列(表名工程名称除外)的值，各以空格开头；
        /// 值中的空格去掉，因为命令行中空格结束一项
        /// </summary>
        public string TableToCAD(DataGridView dgv, int row)
        {
            string cmd = "";
            // Columns are enumerated in collection index order, not display order.
            foreach (DataGridViewColumn col in dgv.Columns)
            {
                // A null cell adds a lone space, so each visible column still takes one position.
                // Cells "A B" and "12" give " AB 12".
                if (col.Visible && col.Name != "工程名称") cmd += " " + (dgv[col.Index, row].Value + "").Replace(" ", "");
            }
            return cmd;
        }
    }
}
