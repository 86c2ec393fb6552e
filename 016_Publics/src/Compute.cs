using System;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic;

namespace Publics
{
    public class Compute
    {
        /// <summary>
        /// 计算加减乘除
        /// </summary>
        /// <param name="txt">算式</param>
        /// <param name="ope">正则表达式，几则运算</param>
        private void FourOperations(ref  string txt, string ope)
        {
            // A number such as 12, 3.5 or -1: a result below zero keeps its sign in the next step.
            string maths = @"(-?\d+\.?\d*)";
            string mathss = maths + ope + maths;
              //定义关系表达式
          
                while (Regex.IsMatch(txt, mathss))//数学表达式开始计算
                {
                    // 得到数学表达式
                    Match m = Regex.Match(txt, mathss);
                    //得到整个数学表达式， 如11+1， 12+23
                    string mathstxt = m.Value;
                    // 得到数学表达式 前数字，
                    double math1 = Conversion.Val(m.Groups[1].Value);
                    //得到数学表达式 符合运算， 加减乘除
                    string mathsope = m.Groups[2].Value;
                    // 得到数学表达式 后数字，
                    double math2 = Conversion.Val(m.Groups[3].Value);
                    double mathdata = 0;
                    if (mathsope == "+")
                        mathdata = math1 + math2;
                    if (mathsope == "-")
                        mathdata = math1 - math2;
                    if (mathsope == "*")
                        mathdata = math1 * math2;
                    if (mathsope == "/")
                        mathdata = math1 / math2;
                    // The matched text itself, escaped as a regex literal, is what gets replaced.
                    string mathstemp = Regex.Escape(mathstxt);
                    //针对My正则表达式开始而设置
                    // 表达式转换并计算
                    Regex mathsreplace = new Regex(mathstemp);
                    //替换字符串
                    txt = mathsreplace.Replace(txt, mathdata + "", 1);

                }
             
         
        }

        /// <summary>
        /// 计算变数
        /// </summary>
        /// <param name="txt">算式</param>
        private void Variable_Compute(ref string txt)
        {
            // Text holding fractions is split into a numerator expression and a denominator
            // expression. "1/2+3/4" becomes numerators "1+3" and denominators "2+4", which gives
            // "4/6".
            if (txt.Contains("/"))
            {
                string maths1 = txt;
                string maths2 = txt;
                string strTmp1 = @"(\d+\.?\d*)";
                string exp = strTmp1 + '/' + strTmp1;
                while (Regex.IsMatch(maths1, exp))
                {
                    Match s = Regex.Match(maths1, exp);
                    //得到整个数学表达式， 如11/1， 12/23
                    string mathstxt = s.Value;
                    string m = s.Groups[1].Value;
                    maths1 = maths1.Replace(mathstxt, m);
                }
                while (Regex.IsMatch(maths2, exp))
                {
                    Match s = Regex.Match(maths2, exp);
                    //得到整个数学表达式， 如11/1， 12/23
                    string mathstxt = s.Value;
                    string m = s.Groups[2].Value;
                    maths2 = maths2.Replace(mathstxt, m);
                }
                // Minus is folded before plus in each half, matching the order used by Eval.
                FourOperations(ref  maths1, @"(\-)");
                FourOperations(ref  maths1, @"(\+)");
                FourOperations(ref  maths2, @"(\-)");
                FourOperations(ref  maths2, @"(\+)");
                txt = maths1 + "/" + maths2;
              
            }

        }

        /// <summary>
        /// 计算括号
        /// </summary>
        /// <param name="txt">算式</param>
        private void Brackets_Compute(ref string txt)
        {

            // The lazy match with no inner brackets takes the innermost bracket pair first, so
            // nesting resolves from the inside out.
            string express = @"\(([^\(\)]+?)\)";
            while (Regex.IsMatch(txt, express))//数学表达式开始计算
            {

                // 得到数学表达式
                Match m = Regex.Match(txt, express);
                //得到整个数学表达式， 如11+1， 12+23
                string mathstxt = m.Value;
                //查出表达式
                string Expression = m.Groups[1].Value;
                //对表达式 进行分数运算
                FourOperations(ref  Expression, @"([\*/])");
                Variable_Compute(ref  Expression);
                FourOperations(ref  Expression, @"(\-)");
                FourOperations(ref  Expression, @"(\+)");
                //替换括号为运算后的值
                txt = txt.Replace(mathstxt, Expression);
            }

        }


        /// <summary>
        /// 计算数学表达式
        /// </summary>       
        ///<param name="txt">数学表达式 如 1+2,10-2</param>     
        /// <returns>string 计算结果</returns>     
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]

	public string Eval(string txt)
        {
            //除去空格
            string newtxt = txt.Replace(" ", "");
            // Brackets are resolved first, then "*" and "/" from left to right, then fractions,
            // then minus, then plus.
            Brackets_Compute(ref  newtxt);
            FourOperations(ref  newtxt, @"([\*/])");
            Variable_Compute(ref  newtxt);
            FourOperations(ref  newtxt, @"(\-)");
            FourOperations(ref  newtxt, @"(\+)");
            return newtxt;
        }
    }
}
