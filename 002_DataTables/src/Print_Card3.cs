/*
 * Prints production cards (料牌) from the rows of the inherited grid, either one card per page or
 * several cards per page in a grid of rows and columns, using a layout read from a binary template
 * file. HeadTextSplit must run first, because it loads the template into Lp_list and Lp_xy and
 * splits the inherited header text into the project, workshop and tool-name strings that the cards
 * show. ComputeTotalPage then reads the layout setting to fix the cards per page, the column count
 * and the page count, which dgvPrinter_PrintPage and YeMaFanWei use. Each PrintPage call moves the
 * shared currentRow forward through the grid and hands each printable row to liaopaidayin, which
 * draws every template member offset to that card's slot.
 */
namespace DataTables
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Drawing.Printing;
    using System.IO;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;
    using ZXing;
    using ZXing.Common;
    using ZXing.QrCode;
    using Ediagram;

    /// <summary>
    /// Card printer whose layout comes from the template loaded by OpenFile; where each card sits
    /// on the page depends on the hangshu and lieshu values set by ComputeTotalPage.
    /// </summary>
    public class Print_Card3 : Print_Base
    {
        /// <summary>
        /// Template members in file order; liaopaidayin draws them in this order, so later members
        /// paint over earlier ones. It is null until OpenFile runs.
        /// </summary>
        private List<LaPaiMember> Lp_list;
        /// <summary>
        /// Card bounding box read from the template. Its width and height are the steps between
        /// card slots, and its W picks the length threshold used by HeadTextSplit.
        /// </summary>
        private CRegBox Lp_xy;

        /// <summary>
        /// Card rows per page; it is used only, together with lieshu, to compute geshu.
        /// </summary>
        private int hangshu;
        /// <summary>
        /// Cards per row; dgvPrinter_PrintPage divides and takes the remainder of slot indexes by
        /// it, so it must stay at least 1.
        /// </summary>
        private int lieshu;

        public Print_Card3()
        {
            this.Lp_list = null;
            this.Lp_xy = null;
            // The defaults of one row and one column keep the slot arithmetic valid when
            // ComputeTotalPage takes the one-card branch, which leaves these fields untouched.
            this.hangshu = 1;
            this.lieshu = 1;
        }

        public override void ComputeTotalPage()
        {
            // 不是"标准0_行_列"的设置按每页一个料牌
            if (base.t_setup.Lb_lpbj == "标准1" || !Regex.IsMatch(base.t_setup.Lb_lpbj, @"标准0_\d_\d"))
            {
                // One card per page, so every grid row except the last gets its own page; a
                // RowCount of 14 gives 13 pages.
                base.totalPage = base.dgvPrint.RowCount - 1;
                base.geshu = 1;
            }
            else
            {
                // The first digit sets the card rows per page and the second sets the columns. For
                // example, "标准0_2_3" gives 2 rows by 3 columns, so 6 cards per page. Group lie is a
                // repeated single-digit group, so its Value holds only the last digit matched.
                string pattern = @"标准0_(?<hang>\d)_(?<lie>\d){1,10}";
                if (Regex.IsMatch(base.t_setup.Lb_lpbj, pattern))
                {
                    Match match = Regex.Match(base.t_setup.Lb_lpbj, pattern);
                    this.lieshu = base.met.IsNumeric(match.Groups["lie"].Value);
                    this.hangshu = base.met.IsNumeric(match.Groups["hang"].Value);
                    base.geshu = this.lieshu * this.hangshu;
                    // Adding 0.499 before rounding works as a ceiling for ordinary fractions: 13
                    // rows at 6 per page give 2.167 + 0.499 = 2.666, which rounds to 3, while 12
                    // rows give 2.499, which rounds to 2.
                    base.totalPage = (int)Math.Round((((double)(base.dgvPrint.RowCount - 1)) / ((double)base.geshu)) + 0.499, 0);
                }
            }
        }

        public override void dgvPrinter_PrintPage(object sende, PrintPageEventArgs e)
        {
            // Every setting other than "标准1" takes the grid path, including settings that do not
            // match the pattern; those run with geshu, hangshu and lieshu all equal to 1.
            if (base.t_setup.Lb_lpbj != "标准1")
            {
                int num = 0;
                int num2 = 0;
                for (num2 = 0; (num2 < base.geshu) && (base.currentRow < base.dgvPrint.RowCount); num2++)
                {
                    // Slots fill left to right, then downward. With 3 columns, slot 4 lands in row
                    // 1, column 1, offset by one card width and one card height.
                    int num3 = num2 / this.lieshu;
                    num = num2 % this.lieshu;
                    string strXmShebei = base.dgvPrint["工艺编码", base.currentRow].Value + "";
                    // A row that fails this check still uses up its slot and advances currentRow,
                    // leaving that position blank.
                    if ((strXmShebei.Length > 20) && ((base.dgvPrint["工时记录", base.currentRow].Value + "") != ""))
                    {
                        this.liaopaidayin(e, base.PLeft + ((int)this.Lp_xy.width) * num, base.PTop + ((int)this.Lp_xy.height) * num3, strXmShebei);
                    }
                    this.currentRow++;
                }
                this.currentPage++;
                Font font = new Font("宋体", 10f, FontStyle.Regular);
                // The footer text in Lb_yj is split at underscores when one appears after the
                // first character. The first two pieces are drawn at left offsets 25 and 230, 10
                // units below the bottom margin, and any further pieces are not drawn.
                if (base.t_setup.Lb_yj.IndexOf('_') > 0)
                {
                    string[] strArray = base.t_setup.Lb_yj.Split(new char[] { '_' });
                    e.Graphics.DrawString(strArray[0], font, base.DrawBrush, (float)(base.PLeft + 0x19), (float)((base.PHeigh - base.PBottom) + 10));
                    e.Graphics.DrawString(strArray[1], font, base.DrawBrush, (float)(base.PLeft + 230), (float)((base.PHeigh - base.PBottom) + 10));
                }
                else
                {
                    e.Graphics.DrawString(base.t_setup.Lb_yj, font, base.DrawBrush, (float)(base.PLeft + 0x19), (float)((base.PHeigh - base.PBottom) + 10));
                }
                // currentPage was already incremented above, so subtracting 1 shows the value it
                // held when this page started.
                e.Graphics.DrawString("第" + (base.currentPage - 1) + "页/共" + base.totalPage + "页 日期" + base.time, font, base.DrawBrush, (float)((e.PageBounds.Width / 2) + 90), (float)((base.PHeigh - base.PBottom) + 10));
            }
            else
            {
                // Single-card path: the current row is drawn at the top-left margin on a page of
                // its own, under the same check as the grid path.
                string str2 = base.dgvPrint["工艺编码", base.currentRow].Value + "";
                if ((str2.Length > 20) && ((base.dgvPrint["工时记录", base.currentRow].Value + "") != ""))
                {
                    this.liaopaidayin(e, base.PLeft, base.PTop, str2);
                }
                this.currentRow++;
            }
            // Pages continue while currentRow is below RowCount - 1, the same row count that
            // ComputeTotalPage divides. After the last page, dayinjiyingbianju(0) runs once before
            // printing stops.
            if (this.currentRow < (base.dgvPrint.RowCount - 1))
            {
                e.HasMorePages = true;
            }
            else
            {
                this.dayinjiyingbianju(0);
                e.HasMorePages = false;
            }
        }

        public override void HeadTextSplit()
        {
            // Loads the template from the laiyuan folder under the application's startup path,
            // replacing any earlier Lp_list and Lp_xy.
            this.OpenFile(Application.StartupPath + @"\laiyuan\laopaikapian3.bg");
            this.liaopaibiaoti();
            // HeadText must hold at least three ';'-separated parts: the number prefix, the
            // project, and the workshop joined to the tool name.
            string[] strArray = base.HeadText.Split(new char[] { ';' });
            base.bh = strArray[0];
            base.xm_lc_gj = strArray[1] + "_" + strArray[2];
            base.xm = strArray[1];
            base.lc_gj = strArray[2];
            // When the combined text is too long for the card (over 18 characters when W is 80 or
            // more, over 12 when W is smaller), the third part is cut at its first underscore so
            // the card can print it on two lines. On a narrow card, "P1" and "L2_ToolHolder" give
            // xm_lc "P1_L2" and gjmc "ToolHolder". The third part must then contain an underscore,
            // or Substring throws. When neither test passes, gjmc keeps whatever value it already
            // had.
            if ((this.Lp_xy.W >= 80) && (base.xm_lc_gj.Length > 0x12))
            {
                int index = strArray[2].IndexOf('_');
                base.xm_lc = strArray[1] + "_" + strArray[2].Substring(0, index);
                base.gjmc = strArray[2].Substring(index + 1);
            }
            else if ((this.Lp_xy.W < 80) && (base.xm_lc_gj.Length > 12))
            {
                int num2 = strArray[2].IndexOf('_');
                base.xm_lc = strArray[1] + "_" + strArray[2].Substring(0, num2);
                base.gjmc = strArray[2].Substring(num2 + 1);
            }
        }

        /// <summary>
        /// Draws one card for the grid row at currentRow, with its top-left corner at (x, y). The
        /// ls argument is that row's 工艺编码 text, which holds the diagram data read by the 简图 and 二维码
        /// members.
        /// </summary>
        private void liaopaidayin(PrintPageEventArgs e, int x, int y, string ls)
        {
            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Center;
            string strRuhe = "";
            string str2 = "";
            // For bh "NN", the card number is the row's 工艺编码 and the sequence is its last four
            // characters passed through met.TextToInt. Otherwise the number is bh plus the 图幅
            // value padded to four digits, so "AB" and "37" give "AB0037". str2 feeds the 小条码
            // barcode, and strRuhe fills 批数 placeholders and the QR payload.
            if (base.bh == "NN")
            {
                str2 = base.dgvPrint["工艺编码", base.currentRow].Value + "";
                strRuhe = base.met.TextToInt(str2.Substring(str2.Length - 4)) + "";
            }
            else
            {
                strRuhe = base.dgvPrint["图幅", base.currentRow].Value + "";
                str2 = base.bh + strRuhe.PadLeft(4, '0');
            }
            // These values are read once per card and fill the placeholders below. For example,
            // "送检情况" takes the 入库数 column value and "入库数" takes the 审核 column value.
            string str3 = base.dgvPrint["批数", base.currentRow].Value + "";
            string str4 = base.dgvPrint["规格", base.currentRow].Value + "";
            string str5 = base.dgvPrint["送检情况", base.currentRow].Value + "";
            string str6 = base.dgvPrint["入库数", base.currentRow].Value + "";
            string str7 = base.dgvPrint["审核", base.currentRow].Value + "";
            for (int i = 0; i < this.Lp_list.Count; i++)
            {
                string str;
                if (this.Lp_list[i] is LaPai_String)
                {
                    List_diagram lis;
                    string[] strArray;
                    string[] strArray2;
                    int num3;
                    double num4;
                    string str8;
                    BitMatrix matrix;
                    RectangleF rectf;
                    LaPai_String _string = (LaPai_String)this.Lp_list[i];
                    if (_string.Text == "简图")
                    {
                        lis = List_diagram.ExRead(ls);
                        lis.ChangeBili(1.2);
                        // Centres the scaled diagram vertically in the row height: a row 100 high
                        // with a diagram height of 60 and an Lb_hg of 40 gives an offset of (100 -
                        // 60) / 2 = 20.
                        int num5 = (base.dgvPrint.Rows[base.currentRow].Height - Math.Max(lis.diaHeight, base.t_setup.Lb_hg)) / 2;
                        lis.DiagramPaint(e.Graphics, ((int)_string.Spoint.X) + x, (((int)_string.Spoint.Y) + y) + num5, true);
                    }
                    else if (_string.Text == "二维码")
                    {
                        string text = "";
                        if (ls.Contains("Table350分"))
                        {
                            text = base.met.bianjiaojiegou(base.dgvPrint["金工", base.currentRow].Value + "", str4.Substring(1), ls);
                        }
                        else
                        {
                            lis = List_diagram.ExRead(ls);
                            strArray = base.met.jiantuData2(lis, null);
                            if (strArray[1].Length > 5)
                            {
                                strArray2 = strArray[1].Split(new char[] { ',' });
                                for (num3 = 0; num3 < strArray2.Length; num3++)
                                {
                                    // Each comma-separated entry loses its last four characters,
                                    // so "abcde1234,fgh5678" becomes "abcde,fgh". Each entry must
                                    // therefore be at least four characters long.
                                    strArray2[num3] = strArray2[num3].Substring(0, strArray2[num3].Length - 4);
                                }
                                text = string.Join(",", strArray2);
                            }
                        }
                        // A QR code is drawn only when the extracted content is longer than five
                        // characters.
                        if (text.Length > 5)
                        {
                            string str9 = str5;
                            // A '*' in the content makes str5 split on '*'. Its first number minus
                            // one goes to met.jisuansuochi1, and its second piece replaces the
                            // drawing field, which defaults to "42" when str5 has no '*'.
                            if (text.Contains("*"))
                            {
                                string[] strArray3 = str5.Split(new char[] { '*' });
                                int num6 = base.met.TextToInt(strArray3[0]) - 1;
                                text = base.met.jisuansuochi1(text, num6);
                                if (strArray3.Length > 1)
                                {
                                    str9 = strArray3[1];
                                }
                                else
                                    str9 = "42";
                            }
                            strArray = time.Split(new char[] { '/' });
                            string str10 = str4.Substring(0, 1);
                            // The first character of str4 counts up from 'A' as 1 ('A' minus '@'
                            // is 1, 'B' gives 2), and the rest is parsed as a float. The weight is
                            // that number times 2.5 for 'A' and times 4 otherwise, so "A12" gives
                            // 30 and "B12" gives 48. float.Parse follows the current culture and
                            // throws on non-numeric text.
                            int num7 = str4.ToCharArray()[0] - '@';
                            float num8 = float.Parse(str4.Substring(1));
                            num4 = (num7 == 1) ? (num8 * 2.5) : (num8 * 4f);
                            // The prefix joins the first '/'-separated part of time and "02". Next
                            // comes bh, or, when bh is empty, the second part, "图号" and the third
                            // part up to its first space. Then "C", strRuhe and "30" follow. The
                            // empty-bh case needs time to hold at least three parts.
                            str8 = ((strArray[0] + "02") + (base.bh == "" ? strArray[1] + "图号" + strArray[2].Split(new char[] { ' ' })[0] : base.bh) + "C") + strRuhe + "30";
                            text = str8 + num7 + "图号" + num8 + "图样" + str9 + "编码" + text + "重量" + Math.Round(num4) + "材料" + str3 + "工时" + str6;
                            // The text is encoded as UTF-8 into a 60 by 60 matrix, then stretched
                            // to fill the member's rectangle.
                            matrix = new MultiFormatWriter().encode(text, BarcodeFormat.QR_CODE, 60, 60, new QrCodeEncodingOptions { CharacterSet = "UTF-8" }.Hints);
                            rectf = new RectangleF(x + _string.Spoint.X, y + _string.Spoint.Y, _string.Width, _string.Heigth);
                            e.Graphics.DrawImage(Print_Base.toBitmap(matrix), rectf);
                        }
                    }
                    else if (_string.Text == "小条码")
                    {
                        base.met.DrawCode39(e.Graphics, str2, x + (int)_string.Spoint.X, y + (int)_string.Spoint.Y, 30);
                    }
                    else
                    {
                        // Text is centred horizontally on the member: this x is the member's
                        // midpoint, and the shared format centres the string on it.
                        float num9 = x + _string.Spoint.X + (_string.Width / ((float)2f));
                        float num10 = y + _string.Spoint.Y;
                        str = "";
                        // The font size is half the member height, rounded, with any value above
                        // 14 dropped to 12. Heights of 20, 26 and 30 give sizes 10, 13 and 12.
                        int num11 = (int)Math.Round((double)(_string.Heigth / ((float)2f)));
                        Font font = new Font("黑体", (float)((num11 > 14) ? 12 : num11), FontStyle.Bold);
                        // Branch order matters here. The Contains test for "项目车间" runs before the
                        // exact "项目" and "车间" tests, and the later Contains tests catch any text
                        // that holds their words.
                        if (_string.Text.Contains("项目车间"))
                        {
                            if (base.gjmc != "")
                            {
                                e.Graphics.DrawString(base.xm_lc, font, base.DrawBrush, num9, num10, format);
                                rectf = new RectangleF(x + _string.Spoint.X, y + _string.Spoint.Y + 22f, _string.Width, _string.Heigth);
                                e.Graphics.DrawString(base.gjmc, font, base.DrawBrush, rectf, format);
                            }
                            else
                            {
                                str = base.xm_lc_gj;
                            }
                        }
                        else if (_string.Text == "项目")
                        {
                            str = base.xm;
                        }
                        else if (_string.Text == "车间")
                        {
                            str = base.lc_gj;
                        }
                        else if (_string.Text.Contains("序号"))
                        {
                            str = base.t_setup.Lb_lpyj;
                        }
                        else if (_string.Text == "图纸")
                        {
                            str = str3;
                        }
                        else if (_string.Text.Contains("图幅"))
                        {
                            str = _string.Text.Replace("图幅", base.bh);
                        }
                        else if (_string.Text.Contains("批数"))
                        {
                            str = _string.Text.Replace("批数", strRuhe);
                        }
                        else if (_string.Text.Contains("送检情况"))
                        {
                            str = _string.Text.Replace("送检情况", str6);
                        }
                        else if (_string.Text.Contains("入库数"))
                        {
                            str = _string.Text.Replace("入库数", str7);
                        }
                        else if (_string.Text.Contains("审核"))
                        {
                            // The cell's Tag supplies the 审核 text; it is skipped for "NN" cards
                            // and for empty tags.
                            if ((base.bh != "NN") && ((base.dgvPrint["审核", base.currentRow].Tag + "") != ""))
                            {
                                str = base.dgvPrint["审核", base.currentRow].Tag + "";
                            }
                        }
                        else if (_string.Text == "工艺流程")
                        {
                            // Only this member uses regular 宋体, at the unclamped half-height size.
                            font = new Font("宋体", (float)num11, FontStyle.Regular);
                            str = str4;
                        }
                        else if (_string.Text.Contains("简写品名") || _string.Text.Contains("名称"))
                        {
                            if (_string.Text.Contains("简写品名"))
                            {
                                str = base.dgvPrint["简称", base.currentRow].Value + "";
                            }
                            else
                            {
                                str = base.dgvPrint["名称", base.currentRow].Value + "";
                            }
                            SizeF ef2 = e.Graphics.MeasureString(str, font);
                            // Names wider than the member wrap inside a box at least 30 high and
                            // are vertically centred. Names over 26 characters use 9-point 宋体.
                            if (ef2.Width > _string.Width)
                            {
                                rectf = new RectangleF(x + _string.Spoint.X, y + _string.Spoint.Y, _string.Width, Math.Max(_string.Heigth, 30f));
                                format.LineAlignment = StringAlignment.Center;
                                if (str.Length > 0x1a)
                                {
                                    e.Graphics.DrawString(str, new Font("宋体", 9f, FontStyle.Regular), base.DrawBrush, rectf, format);
                                }
                                else
                                {
                                    e.Graphics.DrawString(str, font, base.DrawBrush, rectf, format);
                                }
                                // The StringFormat is shared by every member of the card, so its
                                // vertical alignment is reset to Near. str is cleared so the
                                // single-point draw below is skipped.
                                format.LineAlignment = StringAlignment.Near;
                                str = "";
                            }
                        }
                        else
                        {
                            // Any other text is printed exactly as written in the template.
                            str = _string.Text;
                        }
                        if (str != "")
                        {
                            e.Graphics.DrawString(str, font, base.DrawBrush, num9, num10, format);
                        }
                    }
                }
                else if (this.Lp_list[i] is LaPai_Image)
                {
                    LaPai_Image _image = (LaPai_Image)this.Lp_list[i];
                    if (_image.image == null)
                    {
                        // A member with no embedded image falls back to a picture file under
                        // aux_program in the startup path, which is loaded again on each draw.
                        e.Graphics.DrawImage(new Bitmap(Application.StartupPath + @"\aux_program\zhuoyue.jpg"), x + _image.Spoint.X, y + _image.Spoint.Y, _image.Width, _image.Heigth);
                    }
                    else
                        e.Graphics.DrawImage(_image.image, x + _image.Spoint.X, y + _image.Spoint.Y, _image.Width, _image.Heigth);
                }
                else if (this.Lp_list[i] is LaPai_Line)
                {
                    LaPai_Line _line = (LaPai_Line)this.Lp_list[i];
                    // Lines and rectangles use the inherited pen base.p and are offset by the
                    // card's origin.
                    e.Graphics.DrawLine(base.p, x + _line.Spoint.X, y + _line.Spoint.Y, x + _line.Epoint.X, y + _line.Epoint.Y);
                }
                else if (this.Lp_list[i] is LaPai_Rectangle)
                {
                    LaPai_Rectangle _rectangle = (LaPai_Rectangle)this.Lp_list[i];
                    e.Graphics.DrawRectangle(base.p, x + _rectangle.Spoint.X, y + _rectangle.Spoint.Y, _rectangle.Width, _rectangle.Heigth);
                }
            }
        }

        private void OpenFile(string path)
        {
            this.Lp_list = new List<LaPaiMember>();
            FileStream input = new FileStream(path, FileMode.Open);
            // The file layout is an int, the card box, a member count, then each member as an int
            // type code (1 line, 2 rectangle, 3 text, 4 image) followed by that member's own data,
            // and finally a string. The reads must follow this order exactly.
            int num = inFile.ReadInt32(input);
            this.Lp_xy = new CRegBox(input);
            int num2 = inFile.ReadInt32(input);
            for (int i = 0; i < num2; i++)
            {
                switch (inFile.ReadInt32(input))
                {
                    case 1:
                        this.Lp_list.Add(new LaPai_Line(input));
                        break;

                    case 2:
                        this.Lp_list.Add(new LaPai_Rectangle(input));
                        break;

                    case 3:
                        this.Lp_list.Add(new LaPai_String(input));
                        break;

                    case 4:
                        this.Lp_list.Add(new LaPai_Image(input));
                        break;
                }
            }
            string str = inFile.ReadString(input);
            input.Close();
        }

        public override void YeMaFanWei()
        {
            // Passes geshu as ComputeTotalPage last set it, so ComputeTotalPage must run first.
            base.ymfw(geshu);
        }
    }
}
