/*
 * Static helpers that drive a drawing program through the ToCAD wrapper, guarded by a hardware key
 * check, and pass material rows to another process over a named pipe. Callers fill the shared list
 * arrL with string-array rows, optionally reshape them, and then send them; the send clears the
 * list whatever the outcome. The remaining methods prompt the user for points, text and
 * selections, measure distances as whole numbers, parse reinforcement notation with regular
 * expressions and compute a length from coefficient tables. Settings travel between the shared 设置
 * array and files under the 设置 folder through BinaryFormatter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Text.RegularExpressions;

namespace CAD
{
    public class Acad
    {
        /// <summary>
        /// Shared buffer of rows waiting to be sent; each entry must be a string[] because
        /// GeShiZhuanHuan casts every element.
        /// </summary>
        public static ArrayList arrL = new ArrayList();
        /// <summary>
        /// Starts with 50 empty slots, but 取出设置 swaps in the whole loaded array, so its length
        /// afterwards is whatever the file held.
        /// </summary>
        public static string[] 设置 = new string[50];

        /// <summary>
        /// 将料表写入CAD
        /// </summary>
        public static void 写入料表()
        {
            // A failure here only shows a message box; the caller gets no signal that the rows
            // were not delivered.
            try
            {
                using (System.IO.Pipes.NamedPipeClientStream pipeClient = new System.IO.Pipes.NamedPipeClientStream(".", "PipeTest", System.IO.Pipes.PipeDirection.Out,
           System.IO.Pipes.PipeOptions.None, System.Security.Principal.TokenImpersonationLevel.Impersonation))
                {
                    // Waits at most 1000 ms for the server end of "PipeTest" on the local machine,
                    // and throws a TimeoutException if none is listening.
                    pipeClient.Connect(1000);                                                          //开启管道通讯;
                    System.Runtime.Serialization.Formatters.Binary.BinaryFormatter bf = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                    bf.Serialize(pipeClient, arrL);
                }
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message);
            }
            // Runs after both success and failure, so rows are never kept for a retry.
            arrL.Clear();
        }
        /// <summary>
        /// 格式转换后写入料表
        /// </summary>
        /// 
        public static void 写入料表A()
        {
            // The reshape has to come first because 写入料表 empties arrL once it is done.
            GeShiZhuanHuan();
            写入料表();
        }
        private static void GeShiZhuanHuan()
        {
            // Rows of length 0 or 1 are left alone; any longer row must hold at least 7 elements,
            // or arr[6] throws IndexOutOfRangeException.
            for (int i = 0; i < arrL.Count; i++)
            {
                string[] arr = (string[])arrL[i];
                if (arr.Length > 1)
                {
                    string[] new_arr = { "", "", "", "", "", "", "" };
                    new_arr[0] = arr[0];
                    new_arr[1] = arr[1];
                    // Moves arr[2..5] into slots 3..6; for example {a,b,c,d,e,f,g,h,i} becomes
                    // {a,b,"g,h,i",c,d,e,f}.
                    for (int j = 2; j < 6; j++)
                    {
                        new_arr[j + 1] = arr[j];
                    }
                    new_arr[2] = arr[6];
                    // Every element from index 7 on is appended to slot 2 with a comma in front,
                    // so the result always has exactly 7 slots.
                    for (int j = 7; j < arr.Length; j++)
                    {
                        new_arr[2] += "," + arr[j];
                    }
                    arrL[i] = new_arr;
                }
            }
        }
        /// <summary>
        /// 连接CAD
        /// </summary>
        /// <returns></returns>
        public static bool 连接CAD()
        {
            // Stays false unless the key check passes and the later Connect call returns true.
            bool flag = false;
            try
            {
                // When ServerIP.txt is present, the key is checked over the network at the address
                // on its first line; otherwise local USB ports are searched.
                if (File.Exists(Application.StartupPath + @"\设置\ServerIP.txt"))
                {
                    StreamReader sr = new StreamReader(Application.StartupPath + @"\设置\ServerIP.txt", false);
                    string iPAddress = sr.ReadLine();
                    sr.Close();
                    // An empty or missing first line leaves flag false without any message.
                    if (iPAddress != null && iPAddress != "")
                    {
                        softkey softkey173 = new softkey();
                        int port = 3001;
                        // The server step counts as a success only when ServerConnect returns 0;
                        // Ini must run before CheckKey.
                        if (softkey173.ServerConnect(iPAddress.ToString().Trim(), port) == 0)
                        {
                            softkey173.Ini();
                            if (!softkey173.CheckKey())
                            {
                                MessageBox.Show("加密锁认证出问题！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                            else
                                flag = true;
                        }
                    }
                }
                else
                {
                    //遍历USB口，检查这些USB口是否有加密锁 
                    Tws tws1 = new Tws();
                    String USBport = "";
                    // A non-zero return from FindPort counts as a failure.
                    if (tws1.FindPort(0, ref USBport) != 0)
                    {
                        MessageBox.Show("加密锁认证出问题！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                    else
                        flag = true;
                }
                // The drawing program is contacted only after one of the two key paths has set
                // flag.
                if (flag)
                {
                    flag = ToCAD.Apption.Connect(true, true);
                }
            }
            catch
            {
                // Every exception in this method, including ones from the file or key calls, ends
                // up in this single message.
                MessageBox.Show("连接CAD出错，请先开启CAD程序！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            return flag;
        }
        /// <summary>
        /// 窗体小化
        /// </summary>
        public static void 窗体小化()
        {
            try
            {
                // Errors are swallowed on purpose, so a missing connection is silently ignored.
                ToCAD.Apption.MinWindow();
            }
            catch
            {
            }
        }
        /// <summary>
        /// 创建新图层(图层名称,图层颜色)
        /// </summary>
        public static void 创建图层(string layerName, int color)
        {
            ToCAD.Layer aLayer = ToCAD.Layers.Add(layerName);
            aLayer.Color = color;
            // Makes the new layer current, so the entities drawn after this go onto it.
            ToCAD.Document.ActiveLayer(layerName);
        }
        /// <summary>
        /// 获取点坐标
        /// </summary>
        /// 
        public static double[] 获取坐标(string info = "")
        {
            return ToCAD.Utility.GetPoint(info);
        }
        /// <summary>
        /// 发送命令行
        /// </summary>
        public static void 发送命令(string cmd)
        {
            ToCAD.Document.SendCommand(cmd);
        }
        /// <summary>
        /// 拾取文字
        /// </summary>
        public static string 拾取文字(string info, int sqhwzys = -1)
        {
            try
            {
                // If the pick fails or the entity has no text, the exception falls through to the
                // catch, which returns an empty string.
                ToCAD.Entity ent = ToCAD.Utility.GetEntity(info);
                // A negative sqhwzys (the default) leaves the picked entity's colour unchanged.
                if (sqhwzys >= 0)
                    ent.Color = sqhwzys;
                return thgjfh(ent.TextString);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 栏选文字
        /// </summary>
        public static string[] 栏选文字(int color)
        {
            // Limits on-screen selection to entities of type "text", with no layer filter.
            ToCAD.SelectionSet aSelectionSet = mySelectionSets("text", "");
            int count = aSelectionSet.Count;
            string[] strs = new string[count];
            for (int i = 0; i < count; i++)
            {
                ToCAD.Entity ent = aSelectionSet[i];
                strs[i] = thgjfh(ent.TextString.Trim());
                // Every selected entity is recoloured, which shows on screen what has already been
                // read.
                aSelectionSet[i].Color = color;
            }
            return strs;
        }
        private static ToCAD.SelectionSet mySelectionSets(string entity, string layer)
        {
            ToCAD.SelectionSet aSelectionSet = new ToCAD.SelectionSet();
            int cnt = 1;
            // In DXF filters, group code 0 matches the entity type and code 8 matches the layer
            // name; the arrays get a second slot only when a layer is given.
            if (layer != "") cnt++;
            short[] dxfCode = new short[cnt];
            object[] filterValue = new object[cnt];
            dxfCode[0] = 0; filterValue[0] = entity;
            if (layer != "")
            {
                dxfCode[1] = 8; filterValue[1] = layer;
            }
            aSelectionSet.SelectOnScreen(dxfCode, filterValue);
            return aSelectionSet;
        }
        /// <summary>
        /// 逐一量取
        /// </summary>
        /// 
        public static int[] 逐一量取(string info, bool fzjb = true)
        {
            List<int> lst_cch = new List<int>();
            try
            {
                // Asks for up to 100 independent point pairs; the first exception from either
                // GetPoint call ends the loop, and any half-finished pair is dropped.
                for (int i = 0; i < 100; i++)
                {
                    double[] p1 = ToCAD.Utility.GetPoint(info);
                    double[] p2 = ToCAD.Utility.GetPoint(p1, "");
                    double dx = Math.Abs(p1[0] - p2[0]);
                    double dy = Math.Abs(p1[1] - p2[1]);
                    // With fzjb true the larger axis span is kept: p1=(0,0), p2=(300,400) gives
                    // max(300.05,400.05) = 400.05, truncated to 400; with false, sqrt(250000.05)
                    // truncates to 500.
                    if (!fzjb)
                        lst_cch.Add((int)Math.Sqrt(dx * dx + dy * dy + 0.05));
                    else
                        lst_cch.Add((int)Math.Max(dx + 0.05, dy + 0.05));
                }
            }
            catch
            {
            }
            // Returns null rather than an empty array when nothing was measured, so callers must
            // check for null.
            int[] arr_cch = null;
            if (lst_cch.Count > 0)
            {
                arr_cch = new int[lst_cch.Count];
                lst_cch.CopyTo(arr_cch);
            }
            return arr_cch;
        }
        /// <summary>
        /// 连续量取
        /// </summary>
        /// 
        public static int[] 连续量取(string info, bool fzjb = true)
        {
            List<int> lst_cch = new List<int>();
            try
            {
                // The prompt is info followed by a fixed suffix and the 1-based index of the
                // point.
                double[] p1 = ToCAD.Utility.GetPoint(info + "购买第" + 1);
                // Chains points so that each segment starts where the last one ended; i runs from
                // 2 to 99, which caps the result at 98 lengths.
                for (int i = 2; i < 100; i++)
                {
                    double[] p2 = ToCAD.Utility.GetPoint(p1, info + "购买第" + i);
                    double dx = Math.Abs(p1[0] - p2[0]);
                    double dy = Math.Abs(p1[1] - p2[1]);
                    if (!fzjb)
                        lst_cch.Add((int)Math.Sqrt(dx * dx + dy * dy + 0.05));
                    else
                        lst_cch.Add((int)Math.Max(dx + 0.05, dy + 0.05));
                    // Moving the start point forward is what turns pairwise measuring into a
                    // continuous chain.
                    p1 = p2;
                }
            }
            catch
            {
            }
            int[] arr_cch = null;
            if (lst_cch.Count > 0)
            {
                arr_cch = new int[lst_cch.Count];
                lst_cch.CopyTo(arr_cch);
            }
            return arr_cch;
        }
        /// <summary>
        /// 标注文字
        /// </summary>
        /// 
        public static void 标注文字(string txt, float fontH, double fontR)
        {
            // Asks for the position first, then writes the text with the given height and
            // rotation.
            double[] pt = ToCAD.Utility.GetPoint("请选择文字位置!");
            ToCAD.Entity ent = ToCAD.Document.AddText(txt, pt, fontH);
            ent.Rotation = fontR;
        }
        /// <summary>
        /// 画直线
        /// </summary>
        /// 
        public static void 画直线(double[] ptSt, double[] ptEd, int color)
        {
            ToCAD.Entity ent = ToCAD.Document.AddLine(ptSt, ptEd);
            ent.Color = color;
        }
        /// <summary>
        /// 画多段线
        /// </summary>
        /// 
        public static void 画多段线(double[] pt, float width, int color = -1)
        {
            ToCAD.Entity ent = ToCAD.Document.AddLightWeightPolyline(pt);
            ent.ConstantWidth = width;
            // The default of -1 keeps the polyline's current colour.
            if (color > -1)
                ent.Color = color;
        }
        /// <summary>
        ///  钢筋不同表示方法
        /// </summary>
        /// 
        public static string[] 钢筋数组(string pj)
        {
            string[] arr = { "", "", "", "", "", "" };
            // Regex.Match is not anchored, so the pattern can be found anywhere in pj; for example
            // "S12@150<100>2000(8)" gives S, 12, 150, 100, 2000, 8.
            string pattern = @"(?<dj>S)(?<bj>[\d]+)@(?<fj>\d{3})<?(?<jj>\d{3})?>?(?<jc>\d+)?\((?<sl>\d+)\)";     //标准形式
            // When nothing matches, all six fields stay as empty strings.
            if (Regex.IsMatch(pj, pattern))
            {
                Match matc = Regex.Match(pj, pattern);
                arr[0] = matc.Groups["dj"].Value;         //筋的级别
                arr[1] = matc.Groups["bj"].Value;         //筋的直径
                arr[2] = matc.Groups["fj"].Value;         //筋的间距
                arr[3] = matc.Groups["jj"].Value;         //筋的加细间距
                arr[4] = matc.Groups["jc"].Value;         //筋的加长度
                arr[5] = matc.Groups["sl"].Value;         //筋的数目
            }
            return arr;
        }
        /// <summary>
        /// 锚固长度
        /// </summary>
        /// 
        public static int 锚固长度(string pj, string kzdj, string tqd)
        {
            int alcd = 0;
            // Always uses the default table selector of 锚固倍数, and then the overload with the
            // default minimum of 250.
            string beishu = 锚固倍数(kzdj, tqd);
            alcd = 锚固长度(pj, beishu);
            return alcd;
        }
        /// <summary>
        /// 锚固倍数
        /// </summary>
        /// 
        public static string 锚固倍数(string kzdj, string tqd, string tjbb = "11G101")
        {
            string alcd = "";
            string[] arr_ms = null;
            // Only the exact text "03G101" picks the first table; any other value, the default
            // included, picks the second.
            if (tjbb == "03G101")
            {
                arr_ms = new string[] { @"C25;35,30,25,25,25,25,25,25,25,25,,", @"C30;30,27,24,24,23,23,22,22,22,22,,", @"C35;26,24,22,21,21,20,20,20,19,19,,", 
                                       @"C40;24,22,20,19,19,18,18,17,17,17,,", @"C45;22,21,19,18,17,17,17,16,16,16,,", @"C50;21,20,18,17,16,16,16,15,15,15,,",
                                       @"C25;,40,35,30,30,30,30,30,30,30,,", @"C30;,35,32,29,28,28,27,27,26,26,,", @"C35;,31,29,26,25,25,24,24,23,23,,",
                                       @"C40;,29,26,24,23,22,21,21,21,20,,", @"C45;,27,25,22,21,20,20,20,19,19,,", @"C50;,25,23,21,20,19,19,18,18,18,,",
                                       @"C25;,,48,42,38,38,38,38,38,38,,", @"C30;,,42,38,35,34,33,32,31,31,,", @"C35;,,38,35,32,30,29,29,28,28,,",
                                       @"C40;,,35,32,29,28,27,26,26,25,,", @"C45;,,32,30,28,26,26,25,24,24,,", @"C50;,,31,28,26,25,24,23,23,22,,"};
            }
            else
            {
                arr_ms = new string[] { @"C25;34,29,25,25,25,25,25,25,25,25,,", @"C30;30,26,22,22,22,22,22,22,22,22,,", @"C35;27,24,21,20,20,20,20,20,20,20,,", 
                                       @"C40;25,22,20,19,19,19,19,19,19,19,,", @"C45;23,21,18,18,18,18,18,18,18,18,,", @"C50;21,20,18,17,17,17,17,17,17,17,,",
                                       @"C25;,41,36,32,32,32,32,32,32,32,,", @"C30;,36,32,28,28,28,28,28,28,28,,", @"C35;,33,29,25,25,25,25,25,25,25,,",
                                       @"C40;,31,27,24,23,23,23,23,23,23,,", @"C45;,29,25,22,21,21,21,21,21,21,,", @"C50;,26,24,21,20,20,20,20,20,20,,",
                                       @"C25;,,49,43,38,38,38,38,38,38,,", @"C30;,,43,38,34,34,34,34,34,34,,", @"C35;,,39,34,30,29,29,29,29,29,,",
                                       @"C40;,,37,32,29,28,28,28,28,28,,", @"C45;,,35,31,27,26,25,25,25,25,,", @"C50;,,31,29,26,25,24,24,24,24,,"};
            }
            // This is a plain substring test on the whole row, label and values together, and the
            // first row that hits in table order wins; if none hits, an empty string is returned.
            for (int i = 0; i < arr_ms.Length; i++)
            {
                if (arr_ms[i].Contains(kzdj + tqd))
                {
                    // Returns the comma list after ';' (ten values and two empty trailing fields),
                    // which the other 锚固长度 overload indexes by letter.
                    alcd = arr_ms[i].Split(';')[1];
                    break;
                }
            }
            return alcd;
        }
        /// <summary>
        /// 锚固长度
        /// </summary>
        /// 
        public static int 锚固长度(string pj, string mgcs, int zxcd = 250)
        {
            // Group 1 is the number after C (matched case-insensitively), group 2 the letter A–D
            // in parentheses; group 3 is never read.
            string pattern = @"(?i:C)(\d+)\((A|B|C|D)\)-(\d+.?\d+)";
            Match ggms = Regex.Match(pj, pattern);
            string lbdj = ggms.Groups[2].Value;
            // If pj does not match, the group is empty and float.Parse throws a FormatException
            // that is not caught here.
            float zjgg = float.Parse(ggms.Groups[1].Value);
            float yzisxs = 1.0f;
            if (zjgg > 25) yzisxs = 1.1f;
            // An explicit 0 is treated the same as the default minimum of 250.
            if (zxcd == 0) zxcd = 250;
            string hxts = mgcs;
            string[] fhhxs = hxts.Split(',');
            // The letter picks the field (A=0 through D=3); for "C28(B)-300" with field 30 the
            // result is 30×28×1.1 = 924, which is above 250. An empty field makes int.Parse throw.
            return (int)Math.Max((int.Parse(fhhxs[char.Parse(lbdj) - 65]) * zjgg * yzisxs), zxcd);
        }
        /// <summary>
        /// 取出设置
        /// </summary>
        /// 
        public static void 取出设置(string fileName)
        {
            string wjm = Application.StartupPath + @"\设置\" + fileName;
            // A missing file leaves the current 设置 unchanged.
            if (!File.Exists(wjm)) return;
            object obj = 读取(wjm);
            // If 读取 fails it returns null, and 设置 is kept; any object that is not a string[] makes
            // the cast throw.
            if (obj != null)
            {
                设置 = (string[])obj;
            }
        }
        /// <summary>
        /// 保存设置
        /// </summary>
        /// 
        public static void 保存设置(string fileName)
        {
            保存(Application.StartupPath + @"\设置\" + fileName, 设置);
        }
        /// <summary>
        /// 文件保存
        /// </summary>
        public static void 保存(string fileName, Object obj)
        {
            System.Runtime.Serialization.Formatters.Binary.BinaryFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
            // FileMode.Create replaces any existing file with the same name.
            FileStream fs = new FileStream(fileName, FileMode.Create);
            formatter.Serialize(fs, obj);
            fs.Close();
        }
        /// <summary>
        /// 文件读取
        /// </summary>
        public static Object 读取(string fileName)
        {
            object obj = null; FileStream fs = null;
            try
            {
                System.Runtime.Serialization.Formatters.Binary.BinaryFormatter formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                fs = new FileStream(fileName, FileMode.Open);
                obj = formatter.Deserialize(fs);
            }
            catch (Exception error)
            {
                // Errors are reported only through a message box, and the caller receives null.
                MessageBox.Show(error.Message);
            }
            // The stream is closed on both paths before returning.
            if (fs != null) fs.Close();
            return obj;
        }
        /// <summary>
        /// 图号归范函数
        /// </summary>
        private static string thgjfh(string pj)
        {
            // Rewrites certain symbol characters in picked text into two-letter codes; the
            // replacements run in order, so a character replaced earlier is already gone when
            // later lines run.
            pj = pj.Replace("φ", "jj");
            pj = pj.Replace("Ф", "fj");
            pj = pj.Replace("φ", "bj");
            pj = pj.Replace("Φ", "dj");
            return pj;
        }
    }
}
