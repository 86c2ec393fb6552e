/*
 * Reads, measures and draws rebar sketches stored as one '|'-separated string, in the field order
 * given in the class summary. ExRead builds an instance from a string, ChangeBili rescales its
 * height and DiagramPaint draws it. The static helpers work straight on the raw string without an
 * instance. The unit factor and rounding set by SetDanwei are static, so they apply to every
 * sketch drawn afterwards.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using Publics;

namespace Ediagram
{
    /// <summary>
    /// 钢筋简图：读取、量高、绘制。简图字符串存在表格单元里，是一行，字段用 '|' 分开，
    /// 顺序同 Diagram.DrawDiagram.GetShapes：
    ///   线条|文字坐标|文字|计算公式|高度|说明|编号     (缺的尾字段当空)
    /// 线条     Methods.DrawLines 的格式："x,y,x,y,..." 折线，'+' 分开；字母开头的是矩形/圆/弧。
    /// 文字坐标 每个文字一个 "x,y"（x 是文字中心），'+' 分开。
    /// 文字     ';' 分开。数字（可带 ~ + * 连接，如 "300~600"）是长度 cdu，其余是接头/说明 jtou。
    /// 计算公式 大写字母 A、B、C… 是第 1、2、3… 个长度，小写 d 是钢筋直径；空时为各长度之和。
    /// 高度     像素，比例 1 时，默认 45。
    /// 例："10,42,10,20,170,20,170,42|24,24+90,2+156,24|250;3000;250|A+B+C|45"
    /// </summary>
    public class List_diagram
    {
        static Methods met = new Methods();
        static Compute comp = new Compute();
        static int dwxs = 1;        //单位系数
        static int jtqz = 1;        //简图长度取整
        static bool quzheng = false;

        string xian = "", zuobiao = "", wenzi = "", gongshi = "", shuoming = "";
        int gao = 45;
        double bili = 1;
        public int diaHeight = 45;

        static string Ziduan(string[] f, int i)
        {
            // A string with fewer fields still reads, because each missing trailing field comes
            // back as "".
            return i < f.Length ? f[i] : "";
        }

        static bool IsCdu(string str)
        {
            // A length is a number, optionally with decimals, optionally chained to more numbers
            // by ~, + or *. "300~600" and "2*150" match, while "L=300" and "" do not.
            return Regex.IsMatch(str, @"^\d+(\.\d+)?([~+*]\d+(\.\d+)?)*$");
        }

        static string[] Cdu(string wz)
        {
            return wz.Split(';').Where(IsCdu).ToArray();
        }

        //读取简图字符串
        public static List_diagram ExRead(string str)
        {
            string[] f = str.Split('|');
            List_diagram ld = new List_diagram();
            ld.xian = Ziduan(f, 0);
            ld.zuobiao = Ziduan(f, 1);
            ld.wenzi = Ziduan(f, 2);
            ld.gongshi = Ziduan(f, 3);
            ld.shuoming = Ziduan(f, 5);
            // Only a value above zero replaces the default height of 45.
            int h = met.IsNumeric(Ziduan(f, 4));
            if (h > 0) ld.gao = h;
            ld.diaHeight = ld.gao;
            return ld;
        }

        //长度单位：dw 单位系数，qz 取整数，zhengshu 是否按 qz 取整显示
        public static void SetDanwei(int dw, int qz, bool zhengshu)
        {
            dwxs = dw;
            jtqz = qz;
            quzheng = zhengshu;
        }

        //所有长度
        public static string[] GetAllCdu(string str)
        {
            return Cdu(Ziduan(str.Split('|'), 2));
        }

        //所有接头（非长度的文字）
        public static List<string> GetAllJtou(string str)
        {
            return Ziduan(str.Split('|'), 2).Split(';').Where(s => s != "" && !IsCdu(s)).ToList();
        }

        //端部：线条不止一根直线（有弯钩、弧等）
        public static bool HasDbu(string str)
        {
            // This is false only when the line field is empty or is exactly one four-integer
            // segment such as "10,20,170,20". A second segment, a letter-led shape or a decimal
            // makes it true.
            return !Regex.IsMatch(Ziduan(str.Split('|'), 0), @"^(\d+,\d+,\d+,\d+)?$");
        }

        //长度按 qz 取整（简图压缩），* 后的根数不动
        public static string Quzheng_Jiantu(string str, int qz)
        {
            string[] f = str.Split('|');
            if (f.Length < 3) return str;
            string[] wz = f[2].Split(';');
            for (int i = 0; i < wz.Length; i++)
            {
                if (IsCdu(wz[i]))
                    wz[i] = Regex.Replace(wz[i], @"(?<![*\d.])\d+(\.\d+)?", m => met.ceiling(double.Parse(m.Value), qz) + "");
            }
            f[2] = string.Join(";", wz);
            return string.Join("|", f);
        }

        //下料长度：[0] 代入后的算式，[1] 长度；有 "~" 范围时两者都是 "小~大"
        public static string[] CalLength(List_diagram ld, string zj)
        {
            string[] cd = Cdu(ld.wenzi);
            // With no formula, the lengths are added in order; three lengths give "A+B+C".
            string gs = ld.gongshi != "" ? ld.gongshi : string.Join("+", cd.Select((c, i) => (char)('A' + i)));
            gs = gs.Replace("d", zj);
            string[] jg = { "", "" };
            // Two passes run only when some length has a range. Pass 0 takes each range's low end
            // and pass 1 its high end, while a plain length gives its single value in both passes.
            int n = cd.Any(c => c.Contains("~")) ? 2 : 1;
            for (int k = 0; k < n; k++)
            {
                string bds = Regex.Replace(gs, "[A-Z]", m =>
                {
                    int i = m.Value[0] - 'A';
                    // A letter with no matching length stays in the expression unchanged.
                    if (i >= cd.Length) return m.Value;
                    string[] fw = cd[i].Split('~');
                    // Each value is wrapped in brackets before evaluation. For lengths
                    // "250;3000~3600;250" and formula A+B+C, pass 0 gives "(250)+(3000)+(250)" and
                    // pass 1 gives "(250)+(3600)+(250)".
                    return "(" + fw[System.Math.Min(k, fw.Length - 1)] + ")";
                });
                jg[0] += (k > 0 ? "~" : "") + bds;
                jg[1] += (k > 0 ? "~" : "") + met.ceiling(met.TextToNum(comp.Eval(bds)), 1);
            }
            return jg;
        }

        //比例
        public void ChangeBili(double b)
        {
            bili = b;
            // The height is always derived from the unscaled gao, so repeated calls do not
            // compound the scale.
            diaHeight = met.ceiling(gao * b, 1);
        }

        //绘制简图，dayin 打印/导出用黑线，否则屏幕蓝线
        public void DiagramPaint(Graphics g, int x, int y, bool dayin)
        {
            using (Pen p = new Pen(dayin ? Color.Black : Color.FromArgb(0, 0, 160), 2))
            {
                met.DrawLines(g, p, x, y, xian, (float)bili);
            }
            // The rounding step jtqz applies only while quzheng is set; otherwise step 1 is
            // passed.
            met.DiagramText(g, x, y, wenzi, zuobiao, shuoming, quzheng ? jtqz : 1, dwxs, (float)bili, "黑体", 0, (float)bili);
        }
    }
}
