/*
 * Builds the text-encoded drawing of a bent bar from its two end codes, its segment texts and the
 * joint texts between them, and returns the seven strings described inside. It first drops segment
 * entries of two characters or fewer and lines the joint array up so that slot i+1 holds the joint
 * after segment i. It then moves a drawing cursor (x, y) left to right, appending line points,
 * tick marks, label points and texts. End legs come from Cal_Left_Str, called before the middle
 * segments and again after them at the cursor's current position. Finally it counts the joint
 * texts and builds the letter formula and the drawing size.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Publics;
namespace DataTables
{
    public partial class DetailTable
    {
        /// <summary>
        /// lefts[0] and rights[0] are end codes; any further elements are end texts, written after
        /// the end leg is drawn.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string[] Cal_Dayang_Str(int[] lefts, int[] rights, string[] mids, string[] jies)
        {
            // Seven outputs, in order: the end code pair, line points followed by joint tick
            // points, segment label points followed by joint label points, label texts followed by
            // joint texts, the length formula, counts per joint type, and the drawing size.
            string[] arrString = new string[] { "", "", "", "", "", "", "" };
            // Accumulators: str holds line points, str4 segment label points, str2 joint label
            // points, str5 tick marks, str6 segment texts and str3 joint texts; pieces inside a
            // string are separated by " / ".
            string str = "";
            string str4 = "";
            string str2 = "";
            string str5 = "";
            string str6 = "";
            string str3 = "";
            // True when no joint data was passed; a missing first joint then gets no "0"
            // placeholder label.
            bool flag = false;
            if (jies == null)
            {
                jies = new string[] { "" };
            }
            // Counts the kept segments: a first or last entry of two characters or fewer is not
            // drawn, so {"ab","300","200","1200"} gives 3; the count never drops below 1.
            int length = mids.Length;
            if (mids[0].Length <= 2)
            {
                length--;
            }
            if (mids[mids.Length - 1].Length <= 2)
            {
                length--;
            }
            if (length < 1)
            {
                length = 1;
            }
            if ((jies == null) || ((jies.Length == 0) || ((jies.Length == 1) && (jies[0] == ""))))
            {
                flag = true;
            }
            string[] destinationArray = new string[jies.Length];
            jies.CopyTo(destinationArray, 0);
            // When the first segment is kept, every joint moves right one slot and slot 0 is left
            // empty; otherwise the array is cut or padded with nulls to one slot per segment plus
            // one.
            if (mids[0].Length > 2)
            {
                string[] strArray = new string[length + 1];
                strArray[0] = "";
                for (int j = 0; j < jies.Length; j++)
                {
                    strArray[j + 1] = jies[j];
                }
                jies = strArray;
            }
            else if (jies.Length != (length + 1))
            {
                string[] strArray3 = new string[length + 1];
                int num2 = (jies.Length < strArray3.Length) ? jies.Length : strArray3.Length;
                for (int k = 0; k < num2; k++)
                {
                    strArray3[k] = jies[k];
                }
                jies = strArray3;
            }
            // Keeps only entries longer than two characters, in their original order.
            if (length != mids.Length)
            {
                int num4 = 0;
                string[] strArray4 = new string[length];
                for (int m = 0; m < mids.Length; m++)
                {
                    if (mids[m].Length > 2)
                    {
                        strArray4[num4] = mids[m];
                        num4++;
                    }
                }
                mids = strArray4;
            }
            // Pieces on the drawing, counting each drawn end leg; rows is that divided by 5 and
            // rounded up: 5 gives 1.49, so 1 row, and 6 gives 1.69, so 2 rows.
            int num5 = mids.Length;
            if (lefts.Length > 1)
            {
                num5++;
            }
            if (rights.Length > 1)
            {
                num5++;
            }
            int num6 = (int)Math.Round((num5 / 5f) + 0.49);
            // The cursor starts at x 5, y 22; y becomes 15 when either end code is 9 or 10.
            int num7 = 5;
            int num8 = 0x16;
            if (((lefts[0] == 9) || (lefts[0] == 10)) || ((rights[0] == 9) || (rights[0] == 10)))
            {
                num8 = 15;
            }
            // The left leg is drawn from the start point, and the cursor moves 34 right past it.
            if (lefts.Length > 1)
            {
                string[] strArray5 = this.Cal_Left_Str(lefts[0], num7, num8, true);
                str = str + strArray5[0];
                str4 = str4 + strArray5[1];
                for (int n = 0; n < (lefts.Length - 1); n++)
                {
                    str6 = str6 + lefts[n + 1] + "　";
                }
                num7 += 0x22;
            }
            else if ((jies[0] != "") && (jies[0] != null))
            {
                if (mids.Length <= 3)
                {
                    num7 += 0x22;
                }
                object[] strArray6 = new object[] { str5, " / ", num7, ",", num8 - 3, ",", num7, ",", num8 + 3, "," };
                str5 = string.Concat(strArray6);
                object[] strArray7 = new object[] { str2, (num7 - 1), ",", num8 + 4 };
                str2 = string.Concat(strArray7);
                str3 = str3 + jies[0] + "　";
            }
            else if (!flag)
            {
                if (mids.Length <= 3)
                {
                    num7 += 0x22;
                }
                object[] strArray2 = new object[] { str2, (num7 - 1), ",", num8 + 4 };
                str2 = string.Concat(strArray2);
                str3 = str3 + "0　";
            }
            // With one to three segments, one line runs from x 39 to 141 and is split evenly: one
            // segment is labelled at 90, two at 64 and 115, three at 56, 90 and 124, with labels
            // 17 above the line.
            if (mids.Length < 4)
            {
                num7 = 0x27;
                string str7 = num7 + "," + num8 + ",";
                // Reads the last point already in str (a trailing comma leaves an empty last
                // element, so the two before it are taken). If it equals the start point, the line
                // carries on from it; otherwise a new piece starts.
                string[] strArray8 = str.Split(new char[] { ',' });
                string str8 = "";
                if (strArray8.Length > 2)
                {
                    if (strArray8[strArray8.Length - 1] == "")
                    {
                        str8 = strArray8[strArray8.Length - 3] + "," + strArray8[strArray8.Length - 2] + ",";
                    }
                    else
                    {
                        str8 = strArray8[strArray8.Length - 2] + "," + strArray8[strArray8.Length - 1] + ",";
                    }
                }
                if (str8 != str7)
                {
                    if (lefts.Length > 1)
                    {
                        str = str + " / ";
                    }
                    str = str + str7;
                }
                else
                {
                    str = str + ",";
                }
                object[] strArray9 = new object[] { str, (num7 + 0x66), ",", num8 };
                str = string.Concat(strArray9);
                if (mids.Length == 1)
                {
                    if (str4 != "")
                    {
                        str4 = str4 + " / ";
                    }
                    object[] strArray10 = new object[] { str4, (num7 + 0x33), ",", num8 - 0x11 };
                    str4 = string.Concat(strArray10);
                    str6 = str6 + mids[0] + "　";
                    // The joint after a single segment is ticked at the right end, x 141.
                    if ((jies[1] != "") && (jies[1] != null))
                    {
                        object[] strArray11 = new object[] { str5, " / ", (num7 + 0x66), ",", num8 - 3, ",", (num7 + 0x66), ",", num8 + 3 };
                        str5 = string.Concat(strArray11);
                        if (str2 != "")
                        {
                            str2 = str2 + " / ";
                        }
                        object[] strArray12 = new object[] { str2, (num7 + 0x65), ",", num8 + 4 };
                        str2 = string.Concat(strArray12);
                        str3 = str3 + jies[1] + "　";
                    }
                }
                else if (mids.Length == 2)
                {
                    if (str4 != "")
                    {
                        str4 = str4 + " / ";
                    }
                    object[] strArray13 = new object[] { str4, (num7 + 0x19), ",", num8 - 0x11, " / ", (num7 + 0x4c), ",", num8 - 0x11 };
                    str4 = string.Concat(strArray13);
                    str6 = str6 + mids[0] + "　" + mids[1] + "　";
                    // Two segments are 51 wide each, so the joint ticks fall at x 90 and 141.
                    for (int i = 0; i < 2; i++)
                    {
                        if ((jies[i + 1] != "") && (jies[i + 1] != null))
                        {
                            object[] strArray14 = new object[] { str5, " / ", (num7 + 0x33), ",", num8 - 3, ",", (num7 + 0x33), ",", num8 + 3 };
                            str5 = string.Concat(strArray14);
                            if (str2 != "")
                            {
                                str2 = str2 + " / ";
                            }
                            object[] strArray15 = new object[] { str2, (num7 + 50), ",", num8 + 4 };
                            str2 = string.Concat(strArray15);
                            str3 = str3 + jies[i + 1] + "　";
                        }
                        else if (i != 1)
                        {
                            if (str2 != "")
                            {
                                str2 = str2 + " / ";
                            }
                            object[] strArray16 = new object[] { str2, (num7 + 50), ",", num8 + 4 };
                            str2 = string.Concat(strArray16);
                            str3 = str3 + "0　";
                        }
                        num7 += 0x33;
                    }
                }
                else if (mids.Length == 3)
                {
                    if (str4 != "")
                    {
                        str4 = str4 + " / ";
                    }
                    object[] strArray17 = new object[] { str4, (num7 + 0x11), ",", num8 - 0x11, " / ", (num7 + 0x33), ",", num8 - 0x11, " / ", (num7 + 0x55), ",", num8 - 0x11 };
                    str4 = string.Concat(strArray17);
                    str6 = str6 + mids[0] + "　" + mids[1] + "　" + mids[2] + "　";
                    // Three segments are 34 wide each, with ticks at x 73, 107 and 141.
                    for (int i = 0; i < 3; i++)
                    {
                        if ((jies[i + 1] != "") && (jies[i + 1] != null))
                        {
                            object[] strArray18 = new object[] { str5, " / ", (num7 + 0x22), ",", num8 - 3, ",", (num7 + 0x22), ",", num8 + 3 };
                            str5 = string.Concat(strArray18);
                            if (str2 != "")
                            {
                                str2 = str2 + " / ";
                            }
                            object[] strArray19 = new object[] { str2, (num7 + 0x21), ",", num8 + 4 };
                            str2 = string.Concat(strArray19);
                            str3 = str3 + jies[i + 1] + "　";
                        }
                        else if (i != 2)
                        {
                            if (str2 != "")
                            {
                                str2 = str2 + " / ";
                            }
                            object[] strArray20 = new object[] { str2, (num7 + 0x21), ",", num8 + 4 };
                            str2 = string.Concat(strArray20);
                            str3 = str3 + "0　";
                        }
                        num7 += 0x22;
                    }
                }
                // Puts the cursor at the line's end so the right leg starts there.
                num7 = 141;
            }
            else
            {
                // With four or more segments, each one is 34 wide and labelled 17 along and 17
                // above; num9 is the number of the current row.
                int num9 = 1;
                for (int i = 0; i < mids.Length; i++)
                {
                    string str7 = num7 + "," + num8 + ",";
                    string[] strArray21 = str.Split(new char[] { ',' });
                    string str8 = "";
                    if (strArray21.Length > 2)
                    {
                        if (strArray21[strArray21.Length - 1] == "")
                        {
                            str8 = strArray21[strArray21.Length - 3] + "," + strArray21[strArray21.Length - 2] + ",";
                        }
                        else
                        {
                            str8 = strArray21[strArray21.Length - 2] + "," + strArray21[strArray21.Length - 1] + ",";
                        }
                    }
                    if (str8 != str7)
                    {
                        if ((i != 0) || (lefts.Length > 1))
                        {
                            str = str + " / ";
                        }
                        str = str + str7;
                    }
                    else
                    {
                        str = str + ",";
                    }
                    object[] strArray22 = new object[] { str, (num7 + 0x22), ",", num8 };
                    str = string.Concat(strArray22);
                    if (str4 != "")
                    {
                        str4 = str4 + " / ";
                    }
                    object[] strArray23 = new object[] { str4, (num7 + 0x11), ",", num8 - 0x11 };
                    str4 = string.Concat(strArray23);
                    str6 = str6 + mids[i] + "　";
                    if ((jies[i + 1] != "") && (jies[i + 1] != null))
                    {
                        if (str2 != "")
                        {
                            str2 = str2 + " / ";
                        }
                        object[] strArray24 = new object[] { str2, (num7 + 0x21), ",", num8 + 4 };
                        str2 = string.Concat(strArray24);
                        str3 = str3 + jies[i + 1] + "　";
                    }
                    else if (i != (mids.Length - 1))
                    {
                        if (str2 != "")
                        {
                            str2 = str2 + " / ";
                        }
                        object[] strArray25 = new object[] { str2, (num7 + 0x21), ",", num8 + 4 };
                        str2 = string.Concat(strArray25);
                        str3 = str3 + "0　";
                    }
                    // A tick ends each segment except the last one when the last joint is empty.
                    if ((i != (mids.Length - 1)) || ((jies[jies.Length - 1] != "") && (jies[jies.Length - 1] != null)))
                    {
                        object[] strArray26 = new object[] { str5, " / ", (num7 + 0x22), ",", num8 - 3, ",", (num7 + 0x22), ",", num8 + 3 };
                        str5 = string.Concat(strArray26);
                    }
                    // A row wraps once a segment has been drawn at x above 140, so it holds at
                    // most five pieces including a leg. It also wraps early on the last full row
                    // when the total leaves one piece over: with a left leg and 6 pieces it wraps
                    // at x 107, after four, so two pieces go on row 2.
                    if (((num5 > 5) && (((num5 % 5) == 1) && ((num9 == (num5 / 5)) && (num7 > 0x69)))) || (num7 > 140))
                    {
                        if (i != (mids.Length - 1))
                        {
                            // A tick is placed at the start of the next row (y+44, from -3 to +3),
                            // except after the last segment.
                            object[] strArray27 = new object[] { str5, " / ", 5, ",", (num8 + 0x29), ",", 5, ",", (num8 + 0x2f) };
                            str5 = string.Concat(strArray27);
                        }
                        num7 = 5;
                        num8 += 0x2c;
                        num9++;
                    }
                    else
                    {
                        num7 += 0x22;
                    }
                }
            }
            // The right leg is drawn from wherever the cursor stopped; its line points are joined
            // with "," and its label point with " / ".
            if (rights.Length > 1)
            {
                string[] strArray28 = this.Cal_Left_Str(rights[0], num7, num8, false);
                str = str + "," + strArray28[0];
                str4 = str4 + " / " + strArray28[1];
                for (int n = 0; n < (rights.Length - 1); n++)
                {
                    str6 = str6 + rights[n + 1] + "　";
                }
            }
            List<string> list = new List<string>();
            List<int> list2 = new List<int>();
            // Counts each distinct non-empty joint text, in order of first appearance; the last
            // slot is not counted.
            for (int i = 0; i < (jies.Length - 1); i++)
            {
                if ((jies[i] != "") && (jies[i] != null))
                {
                    bool flag2 = false;
                    for (int j = 0; j < list.Count; j++)
                    {
                        if (jies[i] == list[j])
                        {
                            flag2 = true;
                            list2[j]++;
                        }
                    }
                    if (!flag2)
                    {
                        list.Add(jies[i]);
                        list2.Add(1);
                    }
                }
            }
            string str13 = "";
            bool flag3 = false;
            string b = "";
            int num12 = 0;
            // A segment containing "特" is taken as "text*n": the number after '*' is parsed with
            // int.Parse, which throws when the text has no '*' or no number after it. When several
            // segments match, the last one wins.
            for (int j = 0; j < mids.Length; j++)
            {
                if (mids[j].Contains("特"))
                {
                    num12 = int.Parse(mids[j].Split(new char[] { '*' })[1]);
                    flag3 = true;
                    b = (j > 0) ? destinationArray[j - 1] : "";
                }
            }
            // The joint text that came before the marked segment gets n-1 added to its count.
            if (flag3)
            {
                for (int i = 0; i < list.Count; i++)
                {
                    if (list[i] == b)
                    {
                        list2[i] += num12 - 1;
                    }
                }
            }
            // For example, counts 2 and 1 for joint texts "x" and "y" give "x2,y1".
            for (int i = 0; i < list.Count; i++)
            {
                str13 = str13 + list[i] + list2[i];
                if (i != (list.Count - 1))
                {
                    str13 = str13 + ",";
                }
            }
            if (mids.Length > 1)
            {
                arrString[0] = arrString[0] + " 　" + lefts[0].ToString().PadLeft(2, '0') + rights[0].ToString().PadLeft(2, '0');
            }
            else
            {
                arrString[0] = arrString[0] + " 　" + lefts[0].ToString().PadLeft(2, '0') + rights[0].ToString().PadLeft(2, '0');
            }
            arrString[1] = str;
            arrString[1] = arrString[1] + str5;
            arrString[2] = str4;
            if (str2 != "")
            {
                arrString[2] = arrString[2] + " / " + str2;
            }
            arrString[3] = str6;
            arrString[3] = arrString[3] + str3;
            // Drops the trailing separator after the last text.
            arrString[3] = arrString[3].Substring(0, arrString[3].Length - 1);
            // Number7 is the length: the end legs and the segments summed.
            arrString[4] = string.Join("+", Enumerable.Range(0, lefts.Length + mids.Length + rights.Length - 2).Select(i => (char)('A' + i)));
            arrString[5] = str13;
            // The width is the larger of rows*44 and segments*20, and the height the larger of
            // rows*44 and 44; two rows with three segments give "88;88".
            arrString[6] = Math.Max(num6 * 0x2c, mids.Length * 20) + ";" + Math.Max(num6 * 0x2c, 0x2c);
            // The grid reads the line parts and the label points '+'-separated and the texts ';'-separated.
            arrString[1] = arrString[1].Replace(" / ", "+").Trim('+');
            arrString[2] = arrString[2].Replace(" / ", "+").Trim('+');
            arrString[3] = arrString[3].Replace('　', ';');
            return arrString;
        }
    }
}
