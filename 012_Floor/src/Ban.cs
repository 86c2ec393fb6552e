/*
 * Converts the rows of a slab rebar grid into rows of a rebar detail table. Each *_ToDetaiTable
 * method walks the grid and keeps the rows whose "bz" cell names its bar category and that Kept
 * accepts. It then parses the row's spec text through met.gs_gg1_gg2_jj and works out length and
 * count. The DataTable methods append rows whose columns 0 to 5 hold label, length text, spec,
 * shape code, count and spacing note, while YXDB_ToDetaiTable appends ArrayList bundles instead.
 * AnchorageLength, sxmjsrcd and LayingRebarOrigin turn f_setup settings into per-row end lengths
 * and a count offset. Values pass between methods through the public fields, which each row
 * overwrites, so g_setup and f_setup must be assigned before any conversion.
 */
namespace Floor
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Text.RegularExpressions;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using Publics;

    /// <summary>
    /// The public fields are working state, not results: each conversion overwrites them row by
    /// row, so after a call they hold whatever the last converted row left, and two conversions
    /// must not run on one instance at the same time.
    /// </summary>
    public class Ban
    {
        /// <summary>
        /// Neither settings object is created here; the caller must assign both before converting,
        /// since counts add g_setup.gssrsz and lengths and offsets read f_setup settings such as
        /// bjcdqz, fjwgkj and bjqd.
        /// </summary>
        public Publics.GlobalSetup g_setup;
        public FloorSetup f_setup;
        /// <summary>
        /// Created in the constructor, so both are ready in any instance; spec parsing and length
        /// rounding are handed to met, and formula evaluation to com.
        /// </summary>
        protected Publics.Methods met;
        protected Publics.Compute com;
        public string bianhao;
        public string bw;
        /// <summary>
        /// Member count read from the "gs" cell; when it exceeds one, each count cell is written as
        /// "perMember*gjsl", for example "13*4".
        /// </summary>
        public int gjsl;
        public int zz1;
        public int zz2;
        public int jk;
        public int cd;
        public int cd1;
        public int cd2;
        public int xcd;
        public int ycd;
        /// <summary>
        /// Offset subtracted from a span before dividing by the spacing in the count formulas; it
        /// comes from LayingRebarOrigin, or in FBJ_ToDetaiTable from half of that plus 20.
        /// </summary>
        public int bjqd;
        public int xbjqd;
        public int ybjqd;
        public string pj;
        public string xpj;
        public string ypj;
        public string gg;
        public string gg1;
        public string gg2;
        public int bh1;
        public int bh2;
        public float jj;
        public float xjj;
        public float yjj;
        /// <summary>
        /// Reset to 0 before met.gs_gg1_gg2_jj fills it by ref; gs1 and gs2 are the shares of the
        /// first and second spec, so gs1 + gs2 equals gs, except in FBJ_ToDetaiTable, where they
        /// are the counts for the two sides.
        /// </summary>
        public int gs;
        public int gs1;
        public int gs2;
        public int xgs;
        public int ygs;
        /// <summary>
        /// Shape code written to column 3 of each DataTable row, taken from met.bjxh except in
        /// FBJ_ToDetaiTable, which picks one of two fixed codes.
        /// </summary>
        public int dybh;
        public string jtxs;
        public int jtcd;
        public int b1;
        public int b2;
        public int b3;
        public int b4;
        public int h1;
        public int h2;
        public int h3;
        public int h4;

        // Methods
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Ban()
        {
            met = new Publics.Methods();
            com = new Compute();
        }


        /// <summary>
        /// 删除列未标记(表头全选写"是",勾选为True)的行才计入料表
        /// </summary>
        protected internal static bool Kept(DataGridView dgv, int i)
        {
            // Concatenating with "" turns a null cell into "", so an empty last cell keeps the
            // row; the test compares exact text, so "true" in lower case or "是" with a trailing
            // space still counts as kept.
            string s = "" + dgv[dgv.ColumnCount - 1, i].Value;
            return s != "是" && s != "True";
        }

        /// <summary>
        /// Returns four anchorage lengths in the order b1 end, b3 end, h1 end, h3 end; callers add
        /// elements 0 and 1 to x-direction bars and 2 and 3 to y-direction bars. Which branch runs
        /// depends only on the text of f_setup.srzzcd, tested in the order W formula, plain number,
        /// "d" factor, then half the support width.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int[] AnchorageLength(int b1, int b3, int h1, int h3, string xpj, string ypj)
        {
            int[] lengths = new int[4];
            // A formula that contains "W" (the support width, as the setting describes it) is
            // evaluated once per support width, with that width put in place of "W". This test
            // comes first, so a formula holding both "W" and "d" takes this branch.
            if (f_setup.srzzcd.Contains("W"))
            {
                // For srzzcd "W/2" and b1 = 300, the text handed to com.Eval is "300/2", and the
                // result is converted with met.TextToInt.
                lengths[0] = met.TextToInt(com.Eval(f_setup.srzzcd.Replace("W", b1 + "")));
                lengths[1] = met.TextToInt(com.Eval(f_setup.srzzcd.Replace("W", b3 + "")));
                lengths[2] = met.TextToInt(com.Eval(f_setup.srzzcd.Replace("W", h1 + "")));
                lengths[3] = met.TextToInt(com.Eval(f_setup.srzzcd.Replace("W", h3 + "")));
                return lengths;
            }
            // A plain number, such as "150", is one fixed length for all four ends.
            if (Regex.IsMatch(f_setup.srzzcd, @"^[1-9]\d*$"))
            {
                int fixedLength = met.TextToInt(f_setup.srzzcd);
                lengths[0] = fixedLength;
                lengths[1] = fixedLength;
                lengths[2] = fixedLength;
                lengths[3] = fixedLength;
                return lengths;
            }
            if (f_setup.srzzcd.Contains("d"))
            {
                // One factor from met.TextToInt is multiplied by met.gjzj of the spec, so both
                // ends of a direction get the same length; with an empty ypj, elements 2 and 3
                // stay 0.
                int factor = met.TextToInt(f_setup.srzzcd);
                lengths[0] = (int)(factor * met.gjzj(xpj));
                lengths[1] = lengths[0];
                if (ypj != "")
                {
                    lengths[2] = (int)(factor * met.gjzj(ypj));
                    lengths[3] = lengths[2];
                }
                return lengths;
            }
            // Integer division: b1 = 250 gives 125 and b1 = 255 gives 127.
            lengths[0] = b1 / 2;
            lengths[1] = b3 / 2;
            lengths[2] = h1 / 2;
            lengths[3] = h3 / 2;
            return lengths;
        }


       /// <summary>
       /// Uses the same four-slot layout as AnchorageLength, each support width minus a deduction
       /// from met.BothEndsDeduction_Hook: deduction[0] comes off b1 and h1, deduction[1] off b3
       /// and h3. With deduction {25, 30}, b1 = 300 gives 275 and b3 = 300 gives 270. The spec
       /// passed on is the pj field as it stands when called, not a parameter.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public int[] sxmjsrcd(int b1, int b3, int h1, int h3)
        {
            int[] lengths = new int[4];
            int[] deduction = met.BothEndsDeduction_Hook(f_setup.dbkj, pj);
            lengths[0] = b1 - deduction[0];
            lengths[1] = b3 - deduction[1];
            lengths[2] = h1 - deduction[0];
            lengths[3] = h3 - deduction[1];
            return lengths;
        }


       /// <summary>
       /// Maps the f_setup.bjqd setting to the count offset: "0" gives met.bjjj(pj), "1" gives
       /// twice that, and any other text is parsed and doubled, so "50" gives 100. Text that is not
       /// an integer makes int.Parse throw FormatException. The starting value 100 is overwritten
       /// on every path.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public int LayingRebarOrigin(string pj)
        {
            int origin = 100;
            if (f_setup.bjqd == "0")
            {
                origin = met.bjjj(pj);
                return origin;
            }
            if (f_setup.bjqd == "1")
            {
                origin = met.bjjj(pj) * 2;
                return origin;
            }
            origin = int.Parse(f_setup.bjqd) * 2;
            return origin;
        }


       /// <summary>
       /// Splits on commas: "a,b" gives {"a","b"}, text with no comma gives the same text in both
       /// slots, and parts after the second are dropped, so "a,b,c" gives {"a","b"}.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] TextBoxValue(string pj)
        {
            string[] values = new string[2];
            string[] parts = pj.Split(new char[] { ',' });
            values[0] = parts[0];
            if (parts.Length > 1)
            {
                values[1] = parts[1];
            }
            else
            {
                values[1] = parts[0];
            }
            return values;
        }


       /// <summary>
       /// 板负筋 rows: the bar length is the grid's "d" value, and the bar count is summed over every
       /// "+"-separated span in zbz2.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable FJ_ToDetaiTable(DataGridView dgv, DataTable dt)
        {
            // The loop stops one short of RowCount, so the grid's last row is never read; every
            // conversion method uses this bound.
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                // Rows marked for deletion in the last column are left out.
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == "板负筋")) && Kept(dgv, i))
                {
                    // An empty or non-numeric "gs" cell makes int.Parse throw, leaving the method
                    // with the rows already added still in dt.
                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    pj = dgv["pj", i].Value.ToString();
                    gs = 0;
                    gg1 = "";
                    gg2 = "";
                    int spacing = 0;
                    // The count, the one or two specs and the spacing are all filled by ref; gg2
                    // stays "" when the spec names only one, which later decides between one and
                    // two output rows.
                    met.gs_gg1_gg2_jj(pj, ref gs, ref gg1, ref gg2, ref spacing);
                    bjqd = LayingRebarOrigin(pj);
                    // End widths are reduced by f_setup.fjwgkj before use in the shape code and
                    // length text: a cell of 120 with fjwgkj 20 gives 100, and a cell at or below
                    // fjwgkj drops that end from the length text.
                    b1 = (int.Parse(dgv["b1", i].Value.ToString()) - f_setup.fjwgkj);
                    b3 = (int.Parse(dgv["b3", i].Value.ToString()) - f_setup.fjwgkj);
                    // zbz2 lists spans joined by "+", such as "2500+3000"; each is counted and
                    // rounded on its own and added to whatever count the spec already gave.
                    string[] spans = dgv["zbz2", i].Value.ToString().Split(new char[] { '+' });
                    for (int j = 0; j < spans.Length; j++)
                    {
                        // Math.Round rounds halves to even: with bjqd 100, spacing 200 and gssrsz
                        // 0, a 2500 span gives 12 + 1 = 13, 2600 gives 13.5 which becomes 14, and
                        // 2400 gives 12.5 which becomes 12.
                        gs += (int)Math.Round((double)(((float.Parse(spans[j]) - bjqd) / spacing) + 1f + g_setup.gssrsz));
                    }
                    int rowCount = 1;
                    gs1 = gs;
                    // A second spec turns the member into two rows, the first with gg1 and the
                    // label, the second with gg2 and no label.
                    if (gg2 != "")
                    {
                        rowCount = 2;
                        gs1 = met.ceiling((gs / 2f) + 0.1, 1);
                        gs2 = gs - gs1;
                    }
                    // Looked up once per grid row from the "BMJ" key, the grade from met.gjjb and
                    // the reduced widths, so both rows share it.
                    dybh = met.bjxh("BMJ", met.gjjb(pj), b1, b3);
                    for (int j = 0; j < rowCount; j++)
                    {
                        DataRow row = dt.NewRow();
                        // Length text is "b1;length;b3" (the detail table's data items), and an end is left out when its width is
                        // not positive.
                        row[1] = ((b1 > 0 ? (b1 + ";") : "") + dgv["d", i].Value.ToString()) + ((b3 > 0) ? (";" + b3) : "");
                        row[3] = dybh;
                        if (j == 0)
                        {
                            row[0] = dgv["bjlxh", i].Value.ToString();
                            row[2] = gg1;
                            if (gjsl > 1)
                            {
                                // When there are several identical members, the count is written
                                // as "perMember*memberCount", the detail table's count formula.
                                row[4] = gs1 + "*" + gjsl;
                            }
                            else
                            {
                                row[4] = gs1;
                            }
                        }
                        else
                        {
                            row[2] = gg2;
                            if (gjsl > 1)
                            {
                                row[4] = gs2 + "*" + gjsl;
                            }
                            else
                            {
                                row[4] = gs2;
                            }
                        }
                        // The spacing note is "@" plus the parsed spacing, such as "@200".
                        row[5] = "@" + spacing;
                        dt.Rows.Add(row);
                    }
                }
            }
            return dt;
       }


       /// <summary>
       /// 板底筋 rows: up to two bar directions per member. Length is the two anchorages plus the
       /// clear span. In the columns array, index j is the direction (0 = x, 1 = y): columns[2 + j]
       /// is the span the bar runs along, columns[3 - j] is the span the bars are spread across,
       /// and columns[4 + j] is the spacing-note prefix.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable BDJ_ToDetaiTable(DataGridView dgv, DataTable dt)
        {
            // A direction runs only when its spec cell (xpj or ypj) is non-empty; a member with
            // only ypj gets no label, since the label is written only for j == 0.
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == "板底筋")) && Kept(dgv, i))
                {
                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    // Anchorages are computed once per grid row, before either direction, from the
                    // four widths and both specs; an empty b1, b3, h1 or h3 cell makes int.Parse
                    // throw.
                    int[] anchorage = AnchorageLength(int.Parse(dgv["b1", i].Value.ToString()), int.Parse(dgv["b3", i].Value.ToString()), int.Parse(dgv["h1", i].Value.ToString()), int.Parse(dgv["h3", i].Value.ToString()), dgv["xpj", i].Value.ToString(), dgv["ypj", i].Value.ToString());
                    // columns[6 + j] and columns[7 - j] are "cdt" and "hzt" in either order, so
                    // both directions test the same pair of cells for a split.
                    string[] columns = new string[] { "xpj", "ypj", "xb", "yb", "cdbzz2", "cdtzz1", "cdt", "hzt" };
                    for (int j = 0; j < 2; j++)
                    {
                        if (((dgv[columns[j], i].Value != null) && (dgv[columns[j], i].Value.ToString() != "")))
                        {
                            pj = dgv[columns[j], i].Value.ToString();
                            gs = 0;
                            gg1 = "";
                            gg2 = "";
                            int spacing = 0;
                            met.gs_gg1_gg2_jj(pj, ref gs, ref gg1, ref gg2, ref spacing);
                            bjqd = LayingRebarOrigin(pj);
                            // For j = 1 the value passed to met.ceiling with f_setup.bjcdqz is
                            // anchorage[2] + anchorage[3] + the "yb" cell.
                            cd = met.ceiling((double)((anchorage[2 * j] + anchorage[1 + (2 * j)]) + int.Parse(dgv[columns[2 + j], i].Value.ToString())), f_setup.bjcdqz);
                            // The span count runs only when the spec gave no count; bars are
                            // spread across the other direction's span, so x bars are counted over
                            // "yb".
                            if (gs == 0)
                            {
                                gs = (int)Math.Round((double)(((float.Parse(dgv[columns[3 - j], i].Value.ToString()) - bjqd) / spacing) + 1f + g_setup.gssrsz));
                            }
                            int rowCount = 1;
                            bool split = false;
                            if (((dgv[columns[6 + j], i].Value != null) && (dgv[columns[6 + j], i].Value.ToString() != "")) && ((dgv[columns[7 - j], i].Value != null) && (dgv[columns[7 - j], i].Value.ToString() != "")))
                            {
                                split = true;
                            }
                            gs1 = gs;
                            // A split overrides a second spec: gg2 is then ignored, rowCount stays
                            // 1, and both split rows use gg1.
                            if ((gg2 != "") && !split)
                            {
                                rowCount = 2;
                                gs1 = met.ceiling((gs / 2f) + 0.1, 1);
                                gs2 = gs - gs1;
                            }
                            // Fetched with both widths 0; the length cell here is the plain number
                            // cd, with no end items.
                            dybh = met.bjxh("BDJ", met.gjjb(pj), 0, 0);
                            int k = 0;
                            while (k < rowCount)
                            {
                                if (!split)
                                {
                                    DataRow row = dt.NewRow();
                                    row[1] = cd;
                                    row[3] = dybh;
                                    if (k == 0)
                                    {
                                        if (j == 0)
                                        {
                                            row[0] = dgv["bjlxh", i].Value.ToString();
                                        }
                                        row[2] = gg1;
                                        if (gjsl > 1)
                                        {
                                            row[4] = gs1 + "*" + gjsl;
                                        }
                                        else
                                        {
                                            row[4] = gs1;
                                        }
                                    }
                                    else
                                    {
                                        row[2] = gg2;
                                        if (gjsl > 1)
                                        {
                                            row[4] = gs2 + "*" + gjsl;
                                        }
                                        else
                                        {
                                            row[4] = gs2;
                                        }
                                    }
                                    row[5] = columns[4 + j] + spacing;
                                    dt.Rows.Add(row);
                                }
                                else
                                {
                                    // In a split, gs1 is the count over the columns[7 - j] span
                                    // alone, using the same formula as the full span, and gs2 is
                                    // whatever remains of gs.
                                    gs1 = (int)Math.Round((double.Parse(dgv[columns[7 - j], i].Value.ToString()) - bjqd) / spacing + 1.0 + g_setup.gssrsz);
                                    gs2 = gs - gs1;
                                    DataRow row = dt.NewRow();
                                    if (j == 0)
                                    {
                                        row[0] = dgv["bjlxh", i].Value.ToString();
                                    }
                                    row[1] = cd;
                                    row[2] = gg1;
                                    row[3] = dybh;
                                    if (gjsl > 1)
                                    {
                                        row[4] = gs1 + "*" + gjsl;
                                    }
                                    else
                                    {
                                        row[4] = gs1;
                                    }
                                    row[5] = columns[4 + j] + spacing;
                                    dt.Rows.Add(row);
                                    row = dt.NewRow();
                                    // The second split row's length uses the columns[6 + j] span
                                    // and is rounded here with Math.Round instead of met.ceiling.
                                    // With anchorages 150 + 150, span 2750 and bjcdqz 100, 3050 /
                                    // 100 + 0.1 = 30.6 rounds to 31, giving 3100. This row carries
                                    // no label and no spacing note.
                                    row[1] = ((int)Math.Round((((anchorage[2 * j] + anchorage[1 + (2 * j)]) + double.Parse(dgv[columns[6 + j], i].Value.ToString())) / ((double)f_setup.bjcdqz) + 0.1)) * f_setup.bjcdqz);
                                    row[2] = gg1;
                                    row[3] = dybh;
                                    if (gjsl > 1)
                                    {
                                        row[4] = gs2 + "*" + gjsl;
                                    }
                                    else
                                    {
                                        row[4] = gs2;
                                    }
                                    dt.Rows.Add(row);
                                }
                                k++;
                            }
                        }
                    }
                }
            }
            return dt;
        }


       /// <summary>
       /// Same two-direction walk as BDJ_ToDetaiTable for rows whose "bz" is "BMJ", with three
       /// differences: end lengths come from sxmjsrcd instead of AnchorageLength, there is no
       /// split, and the length text gains end items from the "cdt" and "hzt" cells.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable BMJ_ToDetaiTable(DataGridView dgv, DataTable dt)
        {
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == "BMJ")) && Kept(dgv, i))
                {
                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    int[] lengths = sxmjsrcd(int.Parse(dgv["b1", i].Value.ToString()), int.Parse(dgv["b3", i].Value.ToString()), int.Parse(dgv["h1", i].Value.ToString()), int.Parse(dgv["h3", i].Value.ToString()));
                    string[] columns = new string[] { "xpj", "ypj", "xb", "yb", "cdbzz2", "cdtzz1", "cdt", "hzt" };
                    for (int j = 0; j < 2; j++)
                    {
                        if (((dgv[columns[j], i].Value != null) && (dgv[columns[j], i].Value.ToString() != "")))
                        {
                            pj = dgv[columns[j], i].Value.ToString();
                            gs = 0;
                            gg1 = "";
                            gg2 = "";
                            int spacing = 0;
                            met.gs_gg1_gg2_jj(pj, ref gs, ref gg1, ref gg2, ref spacing);
                            bjqd = LayingRebarOrigin(pj);
                            // With b1 = b3 = 300, deductions {25, 25} and xb 3000, the value
                            // passed to met.ceiling is 275 + 275 + 3000 = 3550.
                            cd = met.ceiling((double)((lengths[2 * j] + lengths[1 + (2 * j)]) + int.Parse(dgv[columns[2 + j], i].Value.ToString())), f_setup.bjcdqz);
                            if (gs == 0)
                            {
                                gs = (int)Math.Round((double)(((float.Parse(dgv[columns[3 - j], i].Value.ToString()) - bjqd) / spacing) + 1f + g_setup.gssrsz));
                            }
                            int rowCount = 1;
                            gs1 = gs;
                            if (gg2 != "")
                            {
                                rowCount = 2;
                                gs1 = met.ceiling((gs / 2f) + 0.1, 1);
                                gs2 = gs - gs1;
                            }
                            // These raw "cdt" and "hzt" values are read again for each direction;
                            // only a positive value adds an end item, so cdt 120, hzt 0 and cd
                            // 3600 give "120;3600".
                            b1 = int.Parse(dgv["cdt", i].Value.ToString());
                            b3 = int.Parse(dgv["hzt", i].Value.ToString());
                            dybh = met.bjxh("BMJ", met.gjjb(pj), b1, b3);
                            for (int k = 0; k < rowCount; k++)
                            {
                                DataRow row = dt.NewRow();
                                row[1] = (((b1 > 0 ? (b1 + ";") : "") + cd) + ((b3 > 0) ? (";" + b3) : ""));
                                row[3] = dybh;
                                if (k == 0)
                                {
                                    if (j == 0)
                                    {
                                        row[0] = dgv["bjlxh", i].Value.ToString();
                                    }
                                    row[2] = gg1;
                                    if (gjsl > 1)
                                    {
                                        row[4] = gs1 + "*" + gjsl;
                                    }
                                    else
                                    {
                                        row[4] = gs1;
                                    }
                                }
                                else
                                {
                                    row[2] = gg2;
                                    if (gjsl > 1)
                                    {
                                        row[4] = gs2 + "*" + gjsl;
                                    }
                                    else
                                    {
                                        row[4] = gs2;
                                    }
                                }
                                // The prefix is "cdbzz2" for x and "cdtzz1" for y, so x bars at
                                // 200 give "cdbzz2200".
                                row[5] = columns[4 + j] + spacing;
                                dt.Rows.Add(row);
                            }
                        }
                    }
                }
            }
            return dt;
        }


       /// <summary>
       /// 板分布筋 rows: one spec (xpj) for both directions. A column value of "F" turns that direction
       /// or side off. The fbjwg flag only changes the shape code.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable FBJ_ToDetaiTable(DataGridView dgv, DataTable dt, bool fbjwg)
        {
            // The spec is read only through met.gjgg and met.bjjj, so a member has a single spec
            // for both directions and jj is its spacing.
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == "板分布筋")) && Kept(dgv, i))
                {
                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    pj = dgv["xpj", i].Value.ToString();
                    gg = met.gjgg(pj);
                    jj = met.bjjj(pj);
                    // A LayingRebarOrigin result of 200 gives an offset of 120.
                    bjqd = (LayingRebarOrigin(pj) / 2) + 20;
                    if (fbjwg && (met.gjjb(pj) == "4"))
                    {
                        dybh = 12121;
                    }
                    else
                    {
                        dybh = 10000;
                    }
                    // For direction j the length comes from columns[1 + 3j] ("xb" or "yb"), and
                    // bars are counted over columns[3 - 3j] and columns[5 - 3j]: x bars across
                    // "h1" and "h3", y bars across "b1" and "b3".
                    string[] columns = new string[] { "b1", "xb", "b3", "h1", "yb", "h3", "cdbzz2", "cdtzz1" };
                    int rowsAdded = 0;
                    for (int j = 0; j < 2; j++)
                    {
                        // Both side counts are reset per direction, so a side marked "F" adds 0
                        // rather than a value left from the other direction.
                        gs1 = gs2 = 0;
                        if ((dgv[columns[1 + (3 * j)], i].Value != null) && (dgv[columns[1 + (3 * j)], i].Value.ToString() != "F"))
                        {
                            // With xb 3000, fbjdj 100 and fbjcdqz 50, the value passed to
                            // met.ceiling is 3000 + 200 + 50 = 3250.
                            xcd = met.ceiling((double)((int.Parse(dgv[columns[1 + (3 * j)], i].Value.ToString()) + (f_setup.fbjdj * 2)) + f_setup.fbjcdqz), f_setup.fbjcdqz);
                            if (dgv[columns[3 - (3 * j)], i].Value.ToString() != "F")
                            {
                                // With side 1000, bjqd 120, jj 200 and gssrsz 0, 880 / 200 + 1 =
                                // 5.4 rounds to 5.
                                gs1 = (int)Math.Round((double)(((double.Parse(dgv[columns[3 - (3 * j)], i].Value.ToString()) - bjqd) / ((double)jj) + 1.0)+g_setup.gssrsz));
                            }
                            if ((dgv[columns[5 - (3 * j)], i].Value != null) && (dgv[columns[5 - (3 * j)], i].Value.ToString() != "F"))
                            {
                                gs2 =(int)Math.Round((double)(((double.Parse(dgv[columns[5 - (3 * j)], i].Value.ToString()) - bjqd) / ((double)jj) + 1.0)+g_setup.gssrsz));
                            }
                            DataRow row = dt.NewRow();
                            // rowsAdded puts the label on the first row actually written, so when
                            // "xb" is "F" the y row carries it.
                            if (rowsAdded == 0)
                            {
                                row[0] = dgv["bjlxh", i].Value.ToString();
                                rowsAdded++;
                            }
                            row[1] = xcd;
                            row[2] = gg;
                            row[3] = dybh;
                            if (gjsl > 1)
                            {
                                // The count cell is the sum of both sides.
                                row[4] = (gs1 + gs2) + "*" + gjsl;
                            }
                            else
                            {
                                row[4] = gs1 + gs2;
                            }
                            row[5] = columns[6 + j] + jj;
                            dt.Rows.Add(row);
                        }
                    }
                }
            }
            return dt;
        }


       /// <summary>
       /// 板温度筋 rows: always two rows, x then y, with a spec taken from xpj.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable WDJ_ToDetaiTable(DataGridView dgv, DataTable dt)
        {
            // Both rows share the shape code and the end items from b1 and b3 after fjwgkj is
            // subtracted; the x length uses "xb" and the x count "yb", and the y row swaps them.
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == "板温度筋")) && Kept(dgv, i))
                {
                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    pj = dgv["xpj", i].Value.ToString();
                    gg = met.gjgg(pj);
                    jj = met.bjjj(pj);
                    b1 = (int.Parse(dgv["b1", i].Value.ToString()) - f_setup.fjwgkj);
                    b3 = (int.Parse(dgv["b3", i].Value.ToString()) - f_setup.fjwgkj);
                    dybh = met.bjxh("BMJ", met.gjjb(pj), b1, b3);
                    // With xb 3000, wdjdj 100 and wdjcdqz 50, the value passed to met.ceiling is
                    // 3250.
                    xcd = met.ceiling((double)((int.Parse(dgv["xb", i].Value.ToString()) + (f_setup.wdjdj * 2)) + f_setup.wdjcdqz), f_setup.wdjcdqz);
                    // The count is span / jj - 1 + gssrsz, with no offset, where other methods add
                    // 1. With jj 200 and gssrsz 0, yb 3000 gives 14, and 3100 gives 15.5 - 1 =
                    // 14.5, rounded to even 14.
                    xgs = (int)Math.Round((double)((int.Parse(dgv["yb", i].Value.ToString()) / jj) - (1f - g_setup.gssrsz)));
                    DataRow row = dt.NewRow();
                    row[0] = dgv["bjlxh", i].Value.ToString();
                    row[1] = ((b1 > 0 ? (b1 + ";") : "") + xcd) + ((b3 > 0) ? (";" + b3) : "");
                    row[2] = gg;
                    row[3] = dybh;
                    if (gjsl > 1)
                    {
                        row[4] = xgs + "*" + gjsl;
                    }
                    else
                    {
                        row[4] = xgs;
                    }
                    row[5] = "cdbzz2" + jj;
                    dt.Rows.Add(row);
                    ycd = met.ceiling((double)((int.Parse(dgv["yb", i].Value.ToString()) + (f_setup.wdjdj * 2)) + f_setup.wdjcdqz), f_setup.wdjcdqz);
                    ygs = (int)Math.Round((double)((int.Parse(dgv["xb", i].Value.ToString()) / jj) - (1f - g_setup.gssrsz)));
                    row = dt.NewRow();
                    row[1] = ((b1 > 0 ? (b1 + ";") : "") + ycd) + ((b3 > 0) ? (";" + b3) : "");
                    row[2] = gg;
                    row[3] = dybh;
                    if (gjsl > 1)
                    {
                        row[4] = ygs + "*" + gjsl;
                    }
                    else
                    {
                        row[4] = ygs;
                    }
                    row[5] = "cdtzz1" + jj;
                    dt.Rows.Add(row);
                }
            }
            return dt;
        }


       /// <summary>
       /// Handles rows whose "bz" equals the bw argument, which hides the bw field; rows with a
       /// five-character "jtxs" are left for YXDB_ToDetaiTable, which takes exactly those rows.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public DataTable TCJ_ToDetaiTable(DataGridView dgv, DataTable dt, string bw)
        {
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == bw)) && Kept(dgv, i))
                {
                    if ((dgv["jtxs", i].Value != null) && (dgv["jtxs", i].Value.ToString().Length == 5))
                    {
                        continue;
                    }
                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    pj = dgv["pj", i].Value.ToString();
                    // Unlike FJ_ToDetaiTable, the end widths are used as entered, without
                    // subtracting fjwgkj.
                    b1 = int.Parse(dgv["b1", i].Value.ToString());
                    b3 = int.Parse(dgv["b3", i].Value.ToString());
                    gs = 0;
                    gg1 = "";
                    gg2 = "";
                    int spacing = 0;
                    met.gs_gg1_gg2_jj(pj, ref gs, ref gg1, ref gg2, ref spacing);
                    // zbz2 is read only when the spec gave no count, whereas FJ_ToDetaiTable
                    // always adds span counts.
                    if (gs == 0)
                    {
                        bjqd = LayingRebarOrigin(pj);
                        string[] spans = dgv["zbz2", i].Value.ToString().Split(new char[] { '+' });
                        for (int j = 0; j < spans.Length; j++)
                        {
                            gs += (int)Math.Round(((double.Parse(spans[j]) - bjqd) / spacing) + 1.0 + g_setup.gssrsz);
                        }
                    }
                    int rowCount = 1;
                    gs1 = gs;
                    if (gg2 != "")
                    {
                        rowCount = 2;
                        gs1 = met.ceiling((gs / 2f) + 0.1, 1);
                        gs2 = gs - gs1;
                    }
                    // The shape code key is the bw argument itself.
                    dybh = met.bjxh(bw, met.gjjb(pj), b1, b3);
                    for (int k = 0; k < rowCount; k++)
                    {
                        DataRow row = dt.NewRow();
                        row[1] = ((b1 > 0 ? (b1 + ";") : "") + dgv["d", i].Value.ToString()) + ((b3 > 0) ? (";" + b3) : "");
                        if (k == 0)
                        {
                            row[0] = dgv["bjlxh", i].Value.ToString();
                            row[2] = gg1;
                            if (gjsl > 1)
                            {
                                row[4] = gs1 + "*" + gjsl;
                            }
                            else
                            {
                                row[4] = gs1;
                            }
                        }
                        else
                        {
                            row[2] = gg2;
                            if (gjsl > 1)
                            {
                                row[4] = gs2 + "*" + gjsl;
                            }
                            else
                            {
                                row[4] = gs2;
                            }
                        }
                        row[3] = dybh;
                        // A "d" cell containing "E" gets "@spacing||0-0-jtxs-0||", such as
                        // "@150||0-0-L-0||"; Convert.ToString turns a null jtxs into "", giving
                        // "@150||0-0--0||".
                        if (dgv["d", i].Value.ToString().Contains("E"))
                        {
                            row[5] = "@" + spacing + "||0-0-" + Convert.ToString(dgv["jtxs", i].Value) + "-0||";
                        }
                        else if ((dgv["jtxs", i].Value != null) && (dgv["jtxs", i].Value.ToString() != ""))
                        {
                            // Otherwise a non-empty jtxs prefixes the note, such as "L@150".
                            row[5] = dgv["jtxs", i].Value.ToString() + "@" + spacing;
                        }
                        else
                        {
                            row[5] = "@" + spacing;
                        }
                        dt.Rows.Add(row);
                    }
                }
            }
            return dt;
        }


       /// <summary>
       /// Converts the rows TCJ_ToDetaiTable skips: a five-character "jtxs" whose characters 1–2
       /// and 3–4 are the x and y shape numbers. It may write blanks back into the grid and show
       /// message boxes, and each accepted row adds one or two bundles to arrL.
       /// </summary>
       [MethodImpl(MethodImplOptions.NoInlining)]
        public ArrayList YXDB_ToDetaiTable(DataGridView dgv, ArrayList arrL, string bw)
        {
            for (int i = 0; i < (dgv.RowCount - 1); i++)
            {
                if (((dgv["bz", i].Value != null) && (dgv["bz", i].Value.ToString() == bw)) && Kept(dgv, i) && ((dgv["jtxs", i].Value != null) && (dgv["jtxs", i].Value.ToString().Length == 5)))
                {
                    string txt = dgv["jtxs", i].Value.ToString();
                    // Character 0 is never read: "A0512" gives xShape 5 and yShape 12; a non-digit
                    // in those places makes int.Parse throw.
                    int xShape = int.Parse(txt.Substring(1, 2));
                    if (xShape == 0)
                    {
                        // Shape 0 blanks the size cell in the grid itself, so the change stays
                        // visible to the user and to later conversions.
                        dgv["b1", i].Value = "";
                    }
                    int yShape = int.Parse(txt.Substring(3));
                    if (yShape == 0)
                    {
                        dgv["b3", i].Value = "";
                    }
                    // Yes skips this row; No breaks out of the whole loop, returning the bundles
                    // gathered so far.
                    if ((xShape > 12) || (yShape > 12))
                    {
                        DialogResult result = MessageBox.Show((i + 1) + "行：形状编号超出范围，是否跳过该行继续？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                        if (result == DialogResult.Yes)
                        {
                            continue;
                        }
                        break;
                    }
                    string xText = "";
                    if (dgv["b1", i].Value != null)
                    {
                        xText = dgv["b1", i].Value.ToString();
                    }
                    string yText = "";
                    if (dgv["b3", i].Value != null)
                    {
                        yText = dgv["b3", i].Value.ToString();
                    }
                    // Sizes are read after any blanking, so a shape-0 side always yields an empty
                    // list.
                    List<int> list = Get_List(xText);
                    List<int> list2 = Get_List(yText);
                    // Size counts per shape: 1–4 take one number, 5–8 two, 9 three, 10 four, 11
                    // and 12 two, and 0 or below any count; y sizes follow the same table.
                    bool xValid = ((xShape <= 0) || (xShape >= 5) || (list.Count == 1))
                        && ((xShape <= 4) || (xShape >= 9) || (list.Count == 2))
                        && ((xShape <= 10) || (xShape >= 15) || (list.Count == 2));
                    if (xValid)
                    {
                        if ((xShape == 9) || (xShape == 13) || (xShape == 14))
                        {
                            xValid = list.Count == 3;
                        }
                        else
                        {
                            xValid = (xShape != 10) || (list.Count == 4);
                        }
                    }
                    if (!xValid)
                    {
                        MessageBox.Show((i + 1) + "行：b1尺寸个数与形状编号不符，请修改", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        continue;
                    }
                    bool yValid = ((yShape <= 0) || (yShape >= 5) || (list2.Count == 1))
                        && ((yShape <= 4) || (yShape >= 9) || (list2.Count == 2))
                        && ((yShape <= 10) || (yShape >= 15) || (list2.Count == 2));
                    if (yValid)
                    {
                        if ((yShape == 9) || (yShape == 13) || (yShape == 14))
                        {
                            yValid = list2.Count == 3;
                        }
                        else
                        {
                            yValid = (yShape != 10) || (list2.Count == 4);
                        }
                    }
                    if (!yValid)
                    {
                        MessageBox.Show((i + 1) + "行：b3尺寸个数与形状编号不符，请修改", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        continue;
                    }

                    gjsl = int.Parse(dgv["gs", i].Value.ToString());
                    pj = dgv["pj", i].Value.ToString();
                    gs = 0;
                    gg1 = "";
                    gg2 = "";
                    int spacing = 0;
                    met.gs_gg1_gg2_jj(pj, ref gs, ref gg1, ref gg2, ref spacing);
                    if (gs == 0)
                    {
                        bjqd = LayingRebarOrigin(pj);
                        string[] spans = dgv["zbz2", i].Value.ToString().Split(new char[] { '+' });
                        for (int j = 0; j < spans.Length; j++)
                        {
                            // Span counts here go through met.ceiling with 1, not Math.Round as in
                            // TCJ_ToDetaiTable.
                            gs += met.ceiling((double.Parse(spans[j]) - bjqd) / spacing + 1f + g_setup.gssrsz, 1);
                        }
                    }
                    int rowCount = 1;
                    gs1 = gs;
                    if (gg2 != "")
                    {
                        rowCount = 2;
                        gs1 = met.ceiling((gs / 2f) + 0.1, 1);
                        gs2 = gs - gs1;
                    }
                    // Each size array starts with its shape number: shape 5 with sizes [1200, 300]
                    // becomes {5, 1200, 300}.
                    list.Insert(0, xShape);
                    list2.Insert(0, yShape);
                    int[] xSizes = new int[list.Count];
                    list.CopyTo(xSizes);
                    int[] ySizes = new int[list2.Count];
                    list2.CopyTo(ySizes);
                    // The "d" cell must hold an integer here, since long.Parse rejects decimals,
                    // while TCJ_ToDetaiTable copies it as text.
                    long[] dimension = new long[] { long.Parse(dgv["d", i].Value.ToString()) };
                    for (int j = 0; j < rowCount; j++)
                    {
                        // Only slots 0 (label, first row only), 3, 4 and 5 are filled; the other
                        // slots stay "".
                        string[] cells = new string[] { "", "", "", "", "", "", "" };
                        if (j == 0)
                        {
                            cells[0] = dgv["bjlxh", i].Value.ToString();
                            cells[3] = gg1;
                            if (gjsl > 1)
                            {
                                cells[4] = gs1 + "*" + gjsl;
                            }
                            else
                            {
                                cells[4] = gs1 + "";
                            }
                        }
                        else
                        {
                            cells[3] = gg2;
                            if (gjsl > 1)
                            {
                                cells[4] = gs2 + "*" + gjsl;
                            }
                            else
                            {
                                cells[4] = gs2 + "";
                            }
                        }
                        cells[5] = "@" + spacing;
                        // Bundle layout: cells, x sizes, y sizes, the "d" value and a null last
                        // slot. Both rows of a two-spec member share the same three arrays, so
                        // changing one bundle's arrays changes the other's.
                        ArrayList bundle = new ArrayList();
                        bundle.Add(cells);
                        bundle.Add(xSizes);
                        bundle.Add(ySizes);
                        bundle.Add(dimension);
                        bundle.Add(null);
                        arrL.Add(bundle);
                    }
                }
            }
            return arrL;
        }


        /// <summary>
        /// Collects each run of digits as an int: "1200+300" gives [1200, 300], "-50" gives [50]
        /// because the sign is not matched, empty text gives an empty list, and a run beyond int
        /// range makes int.Parse throw OverflowException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private List<int> Get_List(string txt)
        {
            List<int> list = new List<int>();
            Regex regex = new Regex(@"\d+");
            for (Match match = regex.Match(txt); match.Success; match = match.NextMatch())
            {
                list.Add(int.Parse(match.Value));
            }
            return list;
        }
    }

}
