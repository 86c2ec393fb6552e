/*
 * Shared helpers for the desktop program, gathered in one class with no fields. Licensing routines
 * call a hardware dongle (Tws) or a network key server (softkey) and record the outcome in the
 * shared EssInfo statics. The parsers pull counts, grade letters and numbers out of part-name
 * strings, turning regex groups into numbers through IsNumeric, TextToNum and TextToInt and
 * rounding through ceiling. Estimate helpers such as mgcd, djcd, CeilModulus and LinagGuCyvatix
 * build on those parsers. The GDI+ routines draw barcodes, dimension text and shapes from compact
 * encoded strings, and some state is kept in files beside the executable ("maogu", "ipconfig").
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Drawing.Printing;
using System.Runtime.Serialization.Formatters.Binary;
using System.Runtime.InteropServices;
using System.Management;



namespace Publics
{
     /// <summary>
     /// The class holds no instance state, so instance methods can be called on any instance in any
     /// order; only IsConnected, GetIPAndAddress and GetMacID are static.
     /// </summary>
     public class Methods
     {
         #region 联网
         /// <summary>
         /// Platform call into the Windows internet library; the function returns whether the
         /// system reports an internet connection and writes descriptive flags into its out
         /// parameter.
         /// </summary>
         [DllImport("wininet.dll")]
         private static extern Boolean InternetGetConnectedState(out Int32 connectionDescription, Int32 reservedValue);
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public static Boolean IsConnected()
         {
             // The flags are discarded and only the boolean is returned, so true reflects what the
             // system reports, not that any given host answers.
             Int32 connectionDescription = new Int32();
             Boolean conn = InternetGetConnectedState(out connectionDescription, 0);
             return conn;
         }

         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public static void GetIPAndAddress(ref string getip,ref string getid)
         {
             // Any failure (no network, a page shorter than expected, a changed layout) is
             // swallowed, and both ref arguments keep whatever the caller passed in, because they
             // are assigned only after every step succeeds.
             try
             {
                 String hostName = "http://ip.example/";
                 var hostUrl = new Uri(hostName);
                 var webReq = WebRequest.Create(hostUrl);
                 Stream s = webReq.GetResponse().GetResponseStream();
                 var read = new StreamReader(s, Encoding.Default);
                 string strhtml = read.ReadToEnd();
                 // Scraping is purely positional: reading starts 7 characters past the start of
                 // the "<center>" tag, and the IP candidate is the next 15 characters cut at the
                 // first ']'. If the tag is absent, IndexOf gives -1 and reading starts at index 6
                 // instead of failing.
                 int iip = strhtml.IndexOf("<center>") + 7;
                 string ip = strhtml.Substring(iip, 15);
                 ip = ip.Split(']')[0];
                 // The location text is taken to start 5 characters after the IP text.
                 // Substring(iip, 100) throws when fewer than 100 characters remain, and the catch
                 // then leaves both outputs untouched.
                 iip = iip + ip.Length + 5;
                 string address = strhtml.Substring(iip, 100);
                 // The location ends at the next '<', so any markup after it is dropped.
                 address = address.Split('<')[0];
                 getip = ip;
                 getid = address;
             }
             catch
             {
             }
         }
         #endregion

         #region 取本机MAC号
         /// <summary>
         /// Reads network adapter settings through WMI; ToString on a missing IPEnabled or
         /// MacAddress value would throw, and nothing here catches it.
         /// </summary>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public static string GetMacID()
        {
            // Every adapter is visited and the last IP-enabled one overwrites mac, so with several
            // active adapters the result follows WMI enumeration order; with none enabled the
            // method returns "".
            string mac = "";
            ManagementObjectSearcher query = new ManagementObjectSearcher("select * from Win32_NetworkAdapterConfiguration");
            ManagementObjectCollection queryCollection = query.Get();
            foreach (ManagementObject mo in queryCollection)
            {
                // The boolean property is compared through its string form "True".
                if ((mo["IPEnabled"]).ToString() == "True")
                    mac = (mo["MacAddress"]).ToString();

            }
            return mac;
        }
        #endregion

         #region 检查加密狗
         /// <summary>
         /// Checks a hardware dongle through Tws and records the result in EssInfo: id, szbl and
         /// the value passed to Cal.
         /// </summary>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void kaijijiancha()//检查 开机加密狗
        {
            // Cal(3) runs before any device access, so it is what remains when the dongle is
            // missing, answers wrongly or fails; later Cal calls in this method pass other values.
            EssInfo.Cal(3);
            // Two attempts are allowed, but only an exception leads to the second one, because
            // every path through the try body ends in a return.
            for (int i = 0; i < 2; i++)
            {
                try
                {
                    Tws obj = new Tws();
                    string dbstring = "";
                    // Each Tws call counts as successful only when it returns 0; FindPort fills
                    // dbstring, which every later call receives.
                    if (obj.FindPort(0, ref dbstring) == 0)
                    {
                        string info = "";
                        // A fixed challenge string goes through the device, and the answer must
                        // equal one fixed expected value; any other answer ends the check with Cal
                        // still at 3.
                        if (obj.EncString_New("LET'S DO IT", ref info, dbstring) == 0)
                        {

                            if (info == "digitalmgr")
                            {
                                int ver = 0;
                                int id1 = 0;

                                if (obj.GetID(ref ver, ref id1, dbstring) == 0)
                                {
                                    // Both integers are printed in hex without padding, so the
                                    // 16-character rule needs exactly 16 digits in total. Example:
                                    // ver 0x1234ABCD (8 digits) plus id1 0xFF1234 (6 digits) gives
                                    // 14 characters and is rejected.
                                    EssInfo.id = ver.ToString("X") + id1.ToString("X");
                                    if (EssInfo.id.Length != 16)
                                    {
                                        // On a wrong length the id is cleared and the method
                                        // returns without reading the stored text, so Cal stays at
                                        // 3.
                                        EssInfo.id = "";
                                        return;
                                    }

                                    String tzwz = "";
                                    // Reads a string from the device with start and length
                                    // arguments 0 and 30 and the given key pair; the text is
                                    // comma-separated.
                                    if (obj.YReadString(ref tzwz, 0, 30, "DONGLE_READ_KEY", "DONGLE_READ_KEY", dbstring) == 0)
                                    {
                                        string str = tzwz;
                                        // Fields used: [0] is compared with today's date as
                                        // yyyy-MM-dd, [2] must be an integer for Cal, and [4]
                                        // (optional) goes to szbl. Fewer than three fields or a
                                        // non-integer [2] throws, and the catch moves on to the
                                        // second attempt.
                                        string[] kjtz = str.Split(',');
                                        EssInfo.Cal(Convert.ToInt32(kjtz[2]));
                                        if (kjtz.Length > 4)
                                            EssInfo.szbl = kjtz[4];
                                        // A matching date overrides the value just passed from
                                        // field 2 with Cal(0).
                                        if (kjtz[0] == DateTime.Now.Date.ToString("yyyy-MM-dd"))
                                            EssInfo.Cal(0);
                                        return;
                                    }

                                }
                            }
                        }
                    }
                    return;
                }
                catch
                {

                }
            }
        }
        #endregion

         #region 二进制序列化与反序列化
        //序列化一个对象　Binary
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void BinarySerialize(string fileName, object obj)
        {
            // FileMode.Create replaces any existing file. Errors are shown in a message box
            // instead of being thrown, so callers cannot tell success from failure.
            try
            {
                BinaryFormatter binFormat = new BinaryFormatter();//创建二进制序列化器
                FileStream fStream = new FileStream(fileName, FileMode.Create);
                binFormat.Serialize(fStream, obj);
                fStream.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        //反序列化一个对象　Binary
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public object BinaryDeserialize(string fileName)
        {
            // Returns null when the file is missing, unreadable or not a serialized object, after
            // showing the error; callers that cast the result must expect null.
            object obj = null;
            FileStream fStream = null;
            try
            {
                BinaryFormatter binFormat = new BinaryFormatter();
                fStream = new FileStream(fileName, FileMode.Open);
                obj = binFormat.Deserialize(fStream);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

            // Closing after the try covers both success and a failure that happens after the
            // stream was opened.
            if (fStream != null)
                fStream.Close();

            return obj;
        }
        #endregion

         #region DataGridView与DataTable互相转换
        //DataGridView转化为DataTable
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public DataTable DataGridViewToDataTable(DataGridView dgv)
        {
            // Table columns take the grid column Name, not its header text, and values are copied
            // by position, so column j of the table matches column j of the grid. Two grid columns
            // with the same Name make Columns.Add throw.
            DataTable dt = new DataTable();
            foreach (DataGridViewColumn col in dgv.Columns)
            {
                dt.Columns.Add(col.Name);//将所有列增加到datatable 表头
            }
            //初始化行数
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                // The bound RowCount - 1 leaves out the last grid row, which is the new-row
                // placeholder when the grid lets users add rows; with adding turned off the last
                // real row is left out as well.
                DataRow dr = dt.NewRow();
                for (int j = 0; j < dt.Columns.Count; j++)
                {
                    dr[j] = dgv[j, i].Value;//添加数据
                }
                dt.Rows.Add(dr);
            }
            return dt;
        }

        //DataTable 转DataGridView
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public void DataTableToDataGridView(DataTable dt,DataGridView dgv)
        {
            //增加行数
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                // Rows are appended, but cells are written by index i from 0, so the grid is
                // expected to start empty and to have at least as many columns as the table. Every
                // value is stored as its string form, and DBNull becomes "".
                dgv.Rows.Add();
                for (int j = 0; j < dt.Columns.Count; j++)
                {
                    //显示数据
                    dgv[j, i].Value = dt.Rows[i][j].ToString();
                }
            }
        }

        #endregion

         #region 打开与保存  对话框
         /// <summary>
         /// 载入对话框 并返回 选择的路径
         /// </summary>
         /// <param name="initialDirectory">对话框初始目录</param>
         /// <param name="filter">文件类型过滤 "txt Files (*.txt)|*.txt|All Files (*.*)|*.*";</param>
         /// <param name="title">标题</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string Open(string initialDirectory, string filter, string title)
         {
             // Returns "" when the user cancels, so callers test for an empty string rather than
             // null.
             String path = "";
             OpenFileDialog fileDialog = new OpenFileDialog();
             fileDialog.InitialDirectory = initialDirectory;
             fileDialog.Filter = filter;
             fileDialog.Title = title;
             if (fileDialog.ShowDialog() == DialogResult.OK)
             { 
                 path = fileDialog.FileName;
             }
             return path;
         }

         /// <summary>
         /// 载入保存对话框 并返回 选择的路径
         /// </summary>
         /// <param name="initialDirectory">对话框初始目录</param>
         /// <param name="filter">文件类型过滤 "txt Files (*.txt)|*.txt|All Files (*.*)|*.*";</param>
         /// <param name="title">标题</param>
         /// <param name="fileName">文件初始名称=产品型号</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string Saveas(string initialDirectory, string filter, string title, string fileName)
         {
             // fileName presets the suggested name in the dialog; cancelling returns "".
             String path = "";
             SaveFileDialog fileDialog = new SaveFileDialog();
             fileDialog.InitialDirectory = initialDirectory;
             fileDialog.Filter = filter;
             fileDialog.Title = title;
             fileDialog.FileName = fileName;
             if (fileDialog.ShowDialog() == DialogResult.OK)
             {
                 path = fileDialog.FileName;

             }
             return path;
         }
         #endregion

         #region 复制文件夹
         /// <summary>
         /// 复制文件夹
         /// </summary>
         /// <param name="srcdir">起始地址</param>
         /// <param name="desdir">目标地址</param>
         /// <param name="Time">附加时间</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public bool CopyDirectory(string srcdir = "", string desdir = "", string Time = "")
         {
             // Returns false after showing a message when any IO step throws at this level; files
             // already copied before the failure stay in place.
             bool isok = false;
             try
             {
                 string dirname = "";

                
                 string[] filesystemarry;
                 //创建新文件夹
                 if (!Directory.Exists(desdir))
                 {
                     // Only the creation call trims; every copy path below is built from desdir as
                     // passed.
                     Directory.CreateDirectory(desdir.Trim());//先去除空格，再创建
                 }
                 else
                 {
                     // When desdir already exists, a separate folder named desdir + Time is
                     // created, yet the entries below are still copied into desdir itself.
                     // Example: desdir "D:\out" and Time "_1" create "D:\out_1", while the files
                     // go to "D:\out".
                     Directory.CreateDirectory((desdir + Time).Trim());//先去除空格，再创建
                 }
                 //取出文件夹名，并把源地址与文件夹名附加到目标地址后面，用于递归循环目录时构造目标目录全称
                 dirname = srcdir.Substring(srcdir.Replace('/', '\\').LastIndexOf(@"\") + 1);
                 //得到源文件或文件夹数组（将路径下所有目录段信息以名称形式放入以string类型为元素的数组中）
                 filesystemarry = Directory.GetFileSystemEntries(srcdir);

                 string p,rtIstr;
                 DialogResult dr;
                 // GetFileSystemEntries lists files and subfolders one level deep; the recursion
                 // below handles deeper levels.
                 foreach (String s in filesystemarry)
                 {

                     //是文件夹，递归， 是文件复制
                     if (Directory.Exists(s))
                     {

                         // Each subfolder keeps its own name under desdir, again found with '/'
                         // treated as '\'.
                         rtIstr = desdir + @"\" + s.Substring(s.Replace('/', '\\').LastIndexOf(@"\") + 1);
                         if (!Directory.Exists(rtIstr))
                         {
                             Directory.CreateDirectory(rtIstr);
                         }

                         // The recursive call passes no Time. Errors inside it are caught and
                         // shown there, and its bool result is ignored here, so the outer call can
                         // still return true.
                         CopyDirectory(s, rtIstr);
                     }
                     else
                     {
                         //构造新文件的全称（包含目录）
                         p = s.Substring(s.Replace('/', '\\').LastIndexOf(@"\") + 1);//上层递归循环目录时构造的目标目录
                         rtIstr = desdir + @"\" + p;//desdir = destdir
                         //如果存在文件
                         if (File.Exists(rtIstr))
                         {
                             // The user is asked about each existing file separately; answering No
                             // skips that file and copying goes on.
                             dr = MessageBox.Show("此文件已存在，是否覆盖？", "消息提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question);

                             //选择是 => 覆盖
                             if (dr == DialogResult.Yes)
                             {
                                 File.Copy(s, rtIstr, true);
                             }
                         }
                         else
                         {//没有文件直接复制
                             // Copy without overwrite, because this branch is reached only when
                             // the target did not exist at the check above.
                             File.Copy(s, rtIstr);
                         }
                     }
                 }
                 isok = true;
             }
             catch (Exception ex)
             {
                 MessageBox.Show(ex.Message);
             }
             return isok;
         }
         #endregion

         #region 名称提取数据
         /// <summary>
         /// 名称提取数据
         /// </summary>
         /// <param name="pj">名称</param>
         /// <param name="gs">根数</param>
         /// <param name="jb">价别</param>
         /// <param name="zj">基价</param>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void gs_jb_zj(string pj, ref int gs, ref string jb, ref float zj)
         {
             // Pattern: optional count digits, one grade character (A–Z or lowercase n), then
             // digits; only the first match is used. "2C25" gives gs 2, jb "C", zj 25. With no
             // match every group is empty, so gs is 0, jb is "" and zj is 0.
             const string str = @"(\d*)([A-Zn])(\d+)";
             Match match = Regex.Match(pj, str);
             gs = IsNumeric(match.Groups[1].Value);
             jb = match.Groups[2].Value;
             zj = TextToNum(match.Groups[3].Value);
         }
         #endregion
         #region 名称提取数据
         /// <summary>
         /// 名称提取数据
         /// </summary>
         /// <param name="pj">名称</param>
         /// <param name="gs">根数</param>
         /// <param name="jb">价别</param>
         /// <param name="zj">基价</param>
         /// <param name="jj">加价</param>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void gs_jb_zj_jj(string pj, ref int gs, ref string jb, ref float zj, ref int jj)
         {
             // The pattern also needs '@' and digits. "4B20@150" gives gs 4, jb "B", zj 20, jj
             // 150. Without a match all ref arguments keep their incoming values.
             const string str = @"(\d*)([A-Zn])(\d+)@(\d+)";
             if (Regex.IsMatch(pj, str))
             {
                 Match match = Regex.Match(pj, str);
                 gs = IsNumeric(match.Groups[1].Value);
                 // Groups["2"] looks up a group by name; unnamed groups are named by their number,
                 // so it is the same as Groups[2].
                 jb = match.Groups["2"].Value;
                 zj = TextToNum(match.Groups["3"].Value);
                 jj = IsNumeric(match.Groups["4"].Value);
             }
         }
         #endregion
         #region 名称提取数据
         /// <summary>
         /// 名称提取数据
         /// </summary>
         /// <param name="pj">名称</param>
         /// <param name="gs">格数</param>
         /// <param name="gg1">规格板件 1单位</param>
         /// <param name="gg2">规格板件 2单位</param>
         /// <param name="jj">加价 </param>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void gs_gg1_gg2_jj(string pj, ref int gs, ref string gg1, ref string gg2, ref int jj)
         {
             // The second spec after '/' is optional. "3A10/B12@200" gives gs 3, gg1 "A10", gg2
             // "B12", jj 200. "A10@200" gives gs 0 and gg2 "", because an unmatched group has an
             // empty Value.
             const string str = @"(\d*)([A-Zn]\d+)(?:/([A-Zn]\d+))?@(\d+)";
             if (Regex.IsMatch(pj, str))
             {
                 Match match = Regex.Match(pj, str);
                 gs = IsNumeric(match.Groups[1].Value);
                 gg1 = match.Groups["2"].Value;
                 gg2 = match.Groups["3"].Value;
                 jj = IsNumeric(match.Groups["4"].Value);
             }
         }
         #endregion
         #region 过滤规格
         /// <summary>
         /// GongYiMain 暂用
         /// </summary>
         /// <param name="pj"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string gjgg(string pj)
         {
             // First grade character followed by digits: "2C25@100" gives "C25"; "" when there is
             // none.
             const string str = @"[A-Zn]\d+";
             return Regex.Match(pj, str).Value;
         }

         /// <summary>
         /// 获取价别
         /// </summary>
         /// <param name="pj"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string gjjb(string pj)
         {
             // First A–Z or 'n' anywhere in the string: "2C25" gives "C"; the {1} quantifier
             // changes nothing.
             Regex reg = new Regex(@"[A-Zn]{1}");
             return reg.Match(pj).Value;
         }
         /// <summary>
         /// 获取基价
         /// </summary>
         /// <param name="pj"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public float gjzj(string pj)
         {
             // Here the letter run may be longer than one character; the digits after the first
             // such run are parsed. Without a match the group is empty and float.Parse throws.
             const string str = @"([A-Zn]+)(\d+)";
             Match match = Regex.Match(pj, str);
             float result = float.Parse(match.Groups[2].Value);
             return result;
         }
         /// <summary>
         /// 获取格数
         /// </summary>
         /// <param name="pj"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int gjgs(string pj)
         {
             int result = 0;
             // Adds every digit run that is directly followed by a grade character: "2C25+3B20"
             // gives 2 + 3 = 5, while "C25" alone gives 0.
             Regex reg = new Regex(@"\d+(?=[A-Zn])");
             for (Match m = reg.Match(pj); m.Success; m = m.NextMatch())
             {
                 result += int.Parse(m.Groups[0].Value);
             }
             return result;

         }
         #endregion

         #region 构造计算类
         /// <summary>
         /// 
         /// </summary>
         /// <param name="pj">配件名称</param>
         /// <param name="gs">格数</param>
         /// <param name="jb">价别 </param>
         /// <param name="zj">基价</param>
         /// <param name="jj1">加价</param>
         /// <param name="jj2">加价</param>
         /// <param name="zs">根数</param>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void gujinshuju(string pj, ref int gs, ref string jb, ref float zj, ref float jj1, ref float jj2, ref int zs)
         {
             // Pattern: count, grade, base digits, '@' and jj1 digits, optional '/' and jj2,
             // optional '(' and zs. "6C25@100/50(4" gives gs 6, jb C, zj 25, jj1 100, jj2 50, zs
             // 4. Empty optional groups become 0 through IsNumeric, so jj1 and jj2 hold whole
             // numbers. Without a match the ref arguments stay unchanged.
             const string str = @"(\d*)([A-Zn])(\d+)@(\d+)/?(\d*)\(?(\d*)";
             if (Regex.IsMatch(pj, str))
             {
                 Match match = Regex.Match(pj, str);
                 gs = IsNumeric(match.Groups[1].Value);
                 jb = match.Groups["2"].Value;
                 zj = TextToNum(match.Groups["3"].Value);
                 jj1 = IsNumeric(match.Groups["4"].Value);
                 jj2 = IsNumeric(match.Groups["5"].Value);
                 zs = IsNumeric(match.Groups["6"].Value);
             }
         }
         #endregion

         #region 构造/交叉龙骨计算方法
         /// <summary>
         /// 龙骨计算
         /// 调用 gjgs gjzj
         /// </summary>
         /// <param name="jk">间宽</param>
         /// <param name="zjmcd">左间墙长度</param>
         /// <param name="yjmcd">右间墙长度</param>
         /// <param name="jj"></param>
         /// <param name="fjmjj">最小加加</param>
         /// <param name="gssrsz">根数上浮设置</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int LinagGuCyvatix(int jk, int zjmcd, int yjmcd, float jj, float fjmjj, float gssrsz)
         {
             // With spacing jj at least fjmjj, one spacing runs over the whole width less 100.
             // Example: jk 3000, jj 1200, gssrsz 0 gives 2900 / 1200 + 1 = 3.42, and ceiling makes
             // it 3.
             int result = 0;
             if (jj >= fjmjj)
             {
                 result = ceiling((jk - 100) / jj + 1 + gssrsz, 1);
             }
             else
             {
                 // Otherwise the side lengths get their own counts at spacing jj, and the
                 // remaining middle uses fjmjj. Example: jk 6000, zjmcd 1000, yjmcd 0, jj 400,
                 // fjmjj 1200, gssrsz 0. Left count ceiling(950 / 400 + 1) = 3; left length 2 ×
                 // 400 = 800; middle ceiling(5100 / 1200 - 1) = 3; total 6.
                 int gszj = 0;
                 int gsyj = 0;
                 int gs = 0;
                 if (zjmcd > 0)
                 {
                     gszj = ceiling((zjmcd - 50) / jj + 1 + gssrsz, 1);
                     // Each side length is replaced by the span its own count actually covers,
                     // (count - 1) × jj, so the middle section starts where the side pieces end.
                     zjmcd = ceiling((gszj - 1) * jj, 1);
                 }
                 if (yjmcd > 0)
                 {
                     gsyj = ceiling((yjmcd - 50) / jj + 1 + gssrsz, 1);
                     yjmcd = ceiling((gsyj - 1) * jj, 1);
                 }
                 gs = ceiling((jk - 100 - zjmcd - yjmcd) / fjmjj - (1 - gssrsz), 1);
                 result = gszj + gsyj + gs;
             }
             return result;
         }
         #endregion



         #region 计算荷重加减
         /// <summary>
         /// 计算荷重加减价格
         /// </summary>
         /// <param name="pj"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int bjjj(string pj)
         {
             // Number after '@' or '-' that follows a grade-and-digits spec: "C25@150" gives 150,
             // and "C25-80" gives 80 as a positive value. Without a match int.Parse("") throws.
             const string str = @"[A-Zn]\d+(@|-)(\d+)";
             Match match = Regex.Match(pj, str);
             return Int32.Parse(match.Groups["2"].Value);
         }

         /// <summary>
         /// 取得字符串里提取的所有数字之和
         /// </summary>
         /// <param name="str"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int szlj(string str)
         {
             // Adds every digit run: "3520+3520+800" gives 7840. A single run too long for int
             // makes int.Parse throw, and sums beyond int range wrap in the default unchecked
             // context.
             int i = 0;
             Regex reg = new Regex(@"\d+");
             for (Match m = reg.Match(str); m.Success; m = m.NextMatch())
             {
                 if(m.Value!="")
                i = i + int.Parse(m.Value);
             }
             return i;
         }
         #endregion

         #region 提取界面信息
         /// <summary>
         /// 提取界面大小
         /// </summary>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void liangjiemian(string jiemian, ref int kuan, ref int gao)
         {
             // Width and height are separated by the multiplication sign ×, not the letter x:
             // "814×614" gives kuan 814, gao 614. Without a match int.Parse("") throws.
             const string str = @"(\d+)×(\d+)";
             Match match = Regex.Match(jiemian, str);
             kuan = int.Parse(match.Groups[1].Value);
             gao = int.Parse(match.Groups[2].Value);
         }

         /// <summary>
         /// 返回当前 板材颜色 分组 
         /// </summary>
         /// <param name="tjbb"></param>
         /// <param name="kzdj"></param>
         /// <param name="tqd"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string huoqumaogucanshu11(string tjbb, string kzdj, string tqd)
         {
             // zhi is the first of four consecutive columns to read: 7 when tjbb is "ACT",
             // otherwise 3.
             int zhi = 0;

             if (tjbb == "ACT")//0-ACT 1-YG
                 zhi = 7;
             else
                 zhi = 3;

             // Board thickness "1" or "2" is mapped to 大收边条 before the lookup.
             if (kzdj == "1" || kzdj == "2")
                 kzdj = "大收边条";
             DataTable dt = new DataTable();

             // The table is read from the binary file "maogu" next to the executable; if it is
             // missing, BinaryDeserialize returns null and the Select below throws.
             dt = (DataTable)BinaryDeserialize(Application.StartupPath + "\\maogu");

             DataTable dataTable = dt;
             // Single quotes are doubled so values stay inside the filter literals; only the first
             // matching row is used, and no match makes dataRow[0] throw.
             DataRow[] dataRow = dataTable.Select("板厚='" + (kzdj ?? "").Replace("'", "''") + "' and 挑幅='" + (tqd ?? "").Replace("'", "''") + "'");
             string reStr = "";
             for (int i = 0; i < 4; i++)
             {
                 // Example with zhi 3: columns 3, 4, 5 and 6 become ",a,b,c,d", and Substring(1)
                 // removes the leading comma.
                 reStr += "," + dataRow[0][i + zhi].ToString();
             }
             return reStr.Substring(1);
         }

         /// <summary>
         /// 通过 边条宽度 毛估包边条数量
         /// </summary>
         /// <param name="tjbb">铝C价格</param>
         /// <param name="kzdj">边条宽度 </param>
         /// <param name="tqd">毛估边条数量</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string huoqumaogucanshu(string tjbb, string kzdj, string tqd)
         {
             // Chooses one of two built-in tables by tjbb, then returns the four comma-separated
             // numbers after ';' in the first row whose text contains kzdj + tqd; "" when no row
             // contains it.
             string reStr = "";
             string[] strs = null;
             if (tjbb == "ACT")//0-ACT 1-YG
             {
                 // Keys repeat (150 and 200 appear twice in the first block), and because the
                 // first hit wins, only the earlier copy of a key is ever returned.
                 strs = new string[36] {
                "100;0,0,0,0"//1
                ,"150;0,0,0,0"//2
                ,"200;0,0,0,0"//3
                ,"150;0,0,0,0"//4
                ,"200;0,0,0,0"//5
                ,"400;0,0,0,0"//6
                ,"600;0,0,0,0"//7
                ,"800;0,0,0,0"//8
                ,"1000;0,0,0,0"//9

                ,"100;0,1,0,0"//10
                ,"150;0,1,0,0"//11
                ,"200;0,1,0,2"//12
                ,"250;0,1,0,2"//13
                ,"300;0,1,0,3"//14
                ,"350;0,1,0,3"//15
                ,"400;0,1,0,3"//16
                ,"450;0,1,0,4"//17
                ,"500;0,1,0,4"//18
                ,"550;0,1,0,5"//19
                ,"600;0,1,0,5"//20
                ,"650;0,1,0,5"//21

                ,"大收边条;0,0,0,0"//22
                ,"小收边条;0,0,0,0"//23
                ,"花条;0,0,0,0"//24

                ,"300;1,0,0,2"//25
                ,"350;1,0,0,3"//26
                ,"400;1,0,0,3"//27
                ,"450;1,0,0,4"//28
                ,"500;1,0,0,4"//29
                ,"550;1,0,0,5"//30
                ,"600;1,0,0,5"//31
                ,"650;1,0,0,5"//32
                ,"100;1,1,0,0"//33
                ,"150;1,1,0,0"//34
                ,"200;1,1,0,2"//35
                ,"250;1,1,0,2"//36
            };
             }
             else
             {
                 strs = new string[36] {
                //ACT 边上 龙骨数量 收边条数量 边上收边条数量 
                "100;0.06,0.06,0,0"//1
                ,"150;0.06,0.12,0,0"//2
                ,"200;0.06,0.12,0,0"//3
                ,"150;0.06,0.12,0,0"//4
                ,"200;0.06,0.12,0,0"//5
                ,"400;0.06,0.12,0,0"//6
                ,"600;0.06,0.12,0,0"//7
                ,"800;0.06,0.12,0,0"//8
                ,"1000;0.06,0.12,0,0"//9

                ,"100;0.07,0.14,0.125,0.25"//10
                ,"150;0.12,0.17,0.125,0.25"//11
                ,"200;0.12,0.20,0.125,0.25"//12
                ,"250;0.15,0.22,0.125,0.25"//13
                ,"300;0.15,0.24,0.125,0.25"//14
                ,"350;0.18,0.26,0.150,0.30"//15
                ,"400;0.18,0.28,0.150,0.30"//16
                ,"450;0.20,0.31,0.150,0.30"//17

                ,"大收边条;0.06,0.06,0,0"//18
                ,"小收边条;0.06,0.12,0,0"//19
                ,"花条;0.06,0.12,0,0"//20
                //ygt
                ,"300;0.06,0.19,0.125,0.25"//21
                ,"350;0.07,0.21,0.125,0.25"//22
                ,"400;0.07,0.23,0.125,0.25"//23
                ,"450;0.08,0.25,0.150,0.30"//24
                ,"500;0.08,0.27,0.150,0.30"//25
                ,"550;0.09,0.29,0.150,0.30"//26
                ,"600;0.09,0.31,0.150,0.30"//27
                ,"650;0.10,0.33,0.150,0.30"//28 
                //YG边上
                    ,"100;0,0,0,0"//29
                ,"150;0,0,0,0"//30
                ,"200;0,0,0,0"//31
                ,"250;0,0,0,0"//32
                ,"300;0,0,0,0"//33
                ,"350;0,0,0,0"//34
                ,"400;0,0,0,0"//35
                ,"450;0,0,0,0"//36
            };

             }
             int size = strs.Length;
             for (int i = 0; i < size; i++)
             {
                 // Contains is a substring test over the whole row, values included, and the first
                 // hit wins. kzdj "1" with tqd "50" looks for "150" and stops at row 2; tqd "50"
                 // alone also stops at row 2 ("150…"); an empty key matches row 1.
                 if (strs[i].Contains(kzdj + tqd))
                 {
                     reStr = strs[i].Split(';')[1];
                     break;
                 }
             }
             return reStr;
         }


         #endregion

         #region 根据配件名称计算毛估长度
         /// <summary>
         /// 计算毛估长度
         /// </summary>
         /// <param name="pj"> </param>
         /// <param name="mgcs">毛估参数</param>
         /// <param name="zxcd">最小长度</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int mgcd(string pj, string mgcs, int zxcd)//250
         {
             
             // Only uppercase A–Z is accepted here, because the letter selects a field of mgcs:
             // 'A' gives field 0, 'B' field 1 (character code minus 65).
             const string str = @"([A-Z])(\d+)";
             Match match = Regex.Match(pj, str);
             string jb = match.Groups[1].Value;
             // Base values above 25 get a 10% surcharge through x.
             float zj = float.Parse(match.Groups[2].Value);
             float x = 1.0f;
             if (zj > 25)
                 x = 1.1f;
            // A zxcd of 0 means the default minimum of 250.
            if(zxcd==0)
            { 
                zxcd=250;
            }


             string[] strs = mgcs.Split(',');
             // Example: pj "C25", mgcs "30,35,40" gives field 2 = 40, and x stays 1.0, so 40 × 25
             // = 1000, above the minimum. A field that is not a plain integer makes int.Parse
             // throw.
             return (int)Math.Max(int.Parse(strs[char.Parse(jb) - 65]) * zj * x, zxcd);
         }

         /// <summary>
         /// 定尺长度 10取整
         /// 调用 mgcd ceiling
         /// </summary>
         /// <param name="pj">配件名称</param>
         /// <param name="bz">配件毛重字符串</param>
         /// <param name="djxs">标准长度</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int djcd(string pj, string bz, float djxs)
         {
             // mgcd gets a minimum of 200; the scaled length then has a minimum of 250 and is
             // rounded to tens by ceiling. With mgcd 1000: djxs 1.234 gives 1234, which becomes
             // 1230; djxs 1.236 gives 1236, which becomes 1240.
             return ceiling(Math.Max(mgcd(pj, bz, 200)* djxs, 250), 10);
         }
         #endregion

         #region 价格系数计算
         /// <summary>
         /// 价格系数计算
         /// </summary>
         /// <param name="zj">基价</param>
         /// <param name="bz">表字符</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string jtxs(float zj, string bz)
         {
             // bz lists entries such as "<1000?1.2<2000?1.1", each an upper bound with a
             // coefficient, checked in order. zj 1500 skips 1000 and stops at 2000, giving "1.1".
             // When no bound exceeds zj the literal ">3500" comes back, which is not a number.
             string result = ">3500";
             Regex reg = new Regex(@"<(\d+)\?(\d+\.?\d*)");
             for (Match m = reg.Match(bz); m.Success; m = m.NextMatch())
             {
                 // TextToInt on the whole match takes its first digit run, which is the bound.
                 int regInt = TextToInt(m.Value);
                 if (zj < regInt)
                 {
                     result = m.Groups[2].Value;
                     break;
                 }
             }
             return result;
         }
         #endregion

         #region ceiling(进1)
         /// <summary>
         /// 相近数 四舍五入取整 Ceiling 但是五和六无法做到准确取整 （2.4,5.0）
         /// </summary>
         /// <param name="num"></param>
         /// <param name="intr">进制</param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int ceiling(double num, int intr)
         {
             // Adds 0.05 to num / intr, rounds with Math.Round's default to-even rule, then scales
             // back, so it is not a true ceiling. With intr 1: 2.4 becomes round(2.45) = 2, 2.6
             // becomes round(2.65) = 3. With intr 10: 1234 becomes 1230.
             return (int)(Math.Round((num / intr) + 0.05) * intr);
         }
         #endregion

         #region 模数取整
         /// <summary>
         /// 模数取整 跳
         /// </summary>
         /// <param name="num"></param>
         /// <param name="mod"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int CeilModulus(double num, List<int> mod)
         {
             // Rounds num, then for results above 10 (with at least two moduli) snaps the last two
             // digits to a listed modulus; mod is expected in ascending order between 0 and 100.
             int result = ceiling(num, 1);
             if (result > 10 && mod.Count > 1)
             {
                 // Multiples of 100 stay unchanged only when the last modulus is 100.
                 if (result % 100 == 0 && mod[mod.Count - 1] == 100)
                 {
                     return result;
                 }
                 else
                 {
                     // The result is first pulled back by a third of the first step, so values
                     // just above a modulus fall back to it. With mod [0,25,50,75,100]: 1230
                     // becomes 1222 (22 becomes 25), giving 1225; 1240 becomes 1232 (32 becomes
                     // 50), giving 1250. If the remainder exceeds every modulus, the pulled-back
                     // value is returned.
                     result = result - (mod[1] - mod[0]) / 3;
                     int ans = result % 100;
                     for (int i = 0; i < mod.Count; i++)
                     {
                         if (ans <= mod[i])
                         {
                             result = result + (mod[i] - ans);
                             break;
                         }
                     }
                 }
             }
             return result;
         }
         #endregion

         #region 进制转换类
         /// <summary>
         /// 字符串转数字
         /// </summary>
         /// <param name="str"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int IsNumeric(string str)
         {
             // Takes the first number-like run and returns it as an int, so "abc12.6x" gives 12.6,
             // rounded by ceiling to 13; null, "" or text without digits gives 0. A run like
             // "1.2.3" fits the pattern but makes float.Parse throw.
             int iTemp = 0;
             if (str != null && str != "" && Regex.IsMatch(str, @"\d+(\x2e\d+)*"))
             {
                 Match match = Regex.Match(str, @"\d+(\x2e\d+)*");
                 str = match.Value;
                 if (str.Contains("."))
                     iTemp = ceiling(float.Parse(str), 1);
                 else
                     iTemp = Int32.Parse(str);
             }
             return iTemp;
         }
         /// <summary>
         /// int转换bool
         /// </summary>
         /// <param name="num"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public bool IntToBool(int num)
         {
             // Only exactly 1 maps to true; 2 or -1 give false.
             if (num == 1)
                 return true;
             else
                 return false;
         }
         /// <summary>
         /// bool转换int
         /// </summary>
         /// <param name="boo"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int BoolToInt(bool boo)
         {
             if (boo)
                 return 1;
             else
                 return 0;
         }
         /// <summary>
         /// 提取括号里面的数字（|）
         /// </summary>
         /// <param name="str"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int GetBetweenParenthesesNum(string str)
         {
             // Reads the digit run directly before the first '|': "a(12|3)" gives 12. Without a
             // '|' after digits, int.Parse("") throws.
             Regex reg = new Regex(@"(\d+)(?=\|)");
             return int.Parse(reg.Match(str).Value);
         }

         /// <summary>
         /// 提取所有汉字
         /// </summary>
         /// <param name="str"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string GetText(string str)
         {
             // Joins all matches in order, dropping whatever lies between them.
             string s = "";
             Regex reg = new Regex(@"[\x4e00-\x9fa5]+");
             for (Match m = reg.Match(str); m.Success; m = m.NextMatch())
             {
                 s = s + m.Value;
             }
             return s;
         }

         /// <summary>
         /// 字符串转float
         /// </summary>
         /// <param name="str"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public float TextToNum(string str)
         {
             // First number-like run as a float: "C25.5@3" gives 25.5, and "" gives 0. Null is not
             // tested, so null reaches Regex.IsMatch, which throws.
             float iTemp = 0.0f;
             if (str != "" && Regex.IsMatch(str, @"\d+(\x2e\d+)*"))
             {
                 Match match = Regex.Match(str, @"\d+(\x2e\d+)*");
                 iTemp = float.Parse(match.Value);
             }
             return iTemp;
         }

         /// <summary>
         /// 字符串转数字  gjgs
         /// </summary>
         /// <param name="str"></param>
         /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public int TextToInt(string str)
        {
            // First digit run only: "<1000?1.2" gives 1000, and "12.9" gives 12; null or "" gives
            // 0.
            int iTemp = 0;
            if (str != null && str != "" && Regex.IsMatch(str, @"\d+"))
            {
                Match match = Regex.Match(str, @"\d+");
                iTemp = Int32.Parse(match.Value);
            }
            return iTemp;
        }

            /// <summary>
            /// 字符串分割
            /// </summary>
            /// <param name="str">字符串</param>
            /// <param name="sign">分隔符</param>
            /// <param name="sequence">分隔后的提取顺序 0 第一段 1 第二段</param>
            /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string TextSplit(string str, string sign, int sequence)
         {
             // Only sequence 0 and 1 are served, and any other value gives "". sign must be
             // exactly one character or char.Parse throws. ("A10/B12", "/", 1) gives "B12";
             // ("A10", "/", 1) gives "".
             string result = "";
             if (!string.IsNullOrEmpty(str))
             {
                 string[] str1 = str.Split(char.Parse(sign));
                 if (sequence == 0)
                 {
                     result = str1[0];
                 }
                 else if (sequence == 1 && str1.Length > 1)
                 {
                     result = str1[1];
                 }
             }
             return result;
         }
         #endregion

        /// <summary>
        /// 字符串提取设置宽高
        /// </summary>
        /// <param name="str">14如814×614提取轮廓设置的大小</param>
        /// <returns></returns>
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int[] Width_Height(string str)
        {
            // Same W×H pattern as liangjiemian, but returns {0, 0} instead of throwing when
            // nothing matches; a null str throws at Length.
            int[] x_y = new int[2];
            string patten = @"(\d+)×(\d+)";
            if (str.Length != 0 && Regex.IsMatch(str, patten))
            {
                Match match = Regex.Match(str, patten);
                x_y[0] = Int32.Parse(match.Groups[1].Value);
                x_y[1] = Int32.Parse(match.Groups[2].Value);

            }
            return x_y;

        }

        //数字型转文本
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string gjjbzh(string jb_zj)
        {
            // Strings shorter than 2 characters, or starting with anything other than a digit or a
            // letter, give "".
            string result = "";
            jb_zj = jb_zj.Trim();
            if (jb_zj.Length > 1)
            {
                if (Regex.IsMatch(jb_zj, @"^\d+"))
                {
                    // The first digit becomes a letter by adding 64: "325" gives 'C' + "25" =
                    // "C25"; a leading 0 gives '@'.
                    result = ((char)(int.Parse(jb_zj.Substring(0,1))+64)).ToString()+jb_zj.Substring(1);
                }
                else if (Regex.IsMatch(jb_zj, @"^[a-zA-Z]+"))
                {
                    // A leading letter is simply uppercased: "c25" gives "C25".
                    result = jb_zj.ToUpper();
                }
            }
            return result;
        }

        //50条码（39码）
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void DrawCode39(Graphics g, string strSource, int x, int y, int BarCodeHeight = 30)
        {
            // Draws a Code 39 barcode. Each character gives nine elements (N narrow, W wide),
            // characters are separated by a narrow gap '0', and one fixed nine-element pattern
            // wraps both ends. Elements alternate black bar and white space starting with black;
            // narrow is 1 px and wide is 2 px.
            int xs = x;
            const int BWRatio = 2;
            const int BarWidht = 1;
            int n = strSource.Length;

            string strDecode = "";
            string strValue = @"0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";
            string[] strEncodeTab = new string[]{ "NNNWWNWNN" // 0
                                                    ,"WNNWNNNNW" // 1
                                                    ,"NNWWNNNNW" // 2
                                                    ,"WNWWNNNNN" // 3
                                                    ,"NNNWWNNNW" // 4
                                                    ,"WNNWWNNNN" // 5
                                                    ,"NNWWWNNNN" // 6
                                                    ,"NNNWNNWNW" // 7
                                                    ,"WNNWNNWNN" // 8
                                                    ,"NNWWNNWNN" // 9

                                                    ,"WNNNNWNNW" // A
                                                    ,"NNWNNWNNW" // B
                                                    ,"WNWNNWNNN" // C
                                                    ,"NNNNWWNNW" // D
                                                    ,"WNNNWWNNN" // E
                                                    ,"NNWNWWNNN" // F
                                                    ,"NNNNNWWNW" // G
                                                    ,"WNNNNWWNN" // H
                                                    ,"NNWNNWWNN" // I
                                                    ,"NNNNWWWNN" // J
                                                    
                                                    ,"WNNNNNNWW" // K
                                                    ,"NNWNNNNWW" // L
                                                    ,"WNWNNNNWN" // M
                                                    ,"NNNNWNNWW" // N
                                                    ,"WNNNWNNWN" // O
                                                    ,"NNWNWNNWN" // P
                                                    ,"NNNNNNWWW" // Q
                                                    ,"WNNNNNWWN" // R
                                                    ,"NNWNNNWWN" // S
                                                    ,"NNNNWNWWN" // T
                                                    
                                                    ,"WWNNNNNNW" // U
                                                    ,"NWWNNNNNW" // V
                                                    ,"WWWNNNNNN" // W
                                                    ,"NWNNWNNNW" // X
                                                    ,"WWNNWNNNN" // Y
                                                    ,"NWWNWNNNN" // Z
                                                    
                                                    ,"NWNNNNWNW" // -
                                                    ,"WWNNNNWNN" // .
                                                    ,"NWWNNNWNN" // Space
                                                    ,"NWNWNWNNN" // *
                                                    ,"NWNWWWNWN" // $
                                                    ,"NWWNWNWNN" // /
                                                    ,"NWNWWNWNN" // +
                                                    ,"NNNWNWNWW" // %
                                                    };
                                                    // Lowercase input is accepted by uppercasing before
                                                    // the lookup; n was taken before this line.
                                                    strSource = strSource.ToUpper();
            int i;
            for (i = 0; i < n; i++)
            {
                // Any character outside strValue stops drawing and paints a red "Error Char" label
                // at (x, y), and no bars are drawn.
                if (strValue.IndexOf(strSource[i]) == -1 || strSource[i] == '*')
                {

                    g.DrawString("Error Char", SystemFonts.DefaultFont, Brushes.Red, x, y);
                    return;
                }
                // The table index is the character's position in strValue, digits first and then
                // A–Z.
                strDecode = string.Format("{0}0{1}", strDecode, strEncodeTab[strValue.IndexOf(strSource[i])]);
            }
            // Width example for "0" (three wide elements): the wrap pattern is 6 + 3 × 2 = 12 px,
            // so 12 + 1 gap + 12 + 1 gap + 12 = 38 px.
            strDecode = string.Format("NWNNWNWNN{0}0NWNNWNWNN", strDecode);
            int m = strDecode.Length;
            for (i = 0; i < m; i++)
            {
                // Any element that is not 'W', including the '0' gaps, is narrow.
                int iBarWidth = strDecode[i] == 'W' ? BWRatio : BarWidht; ;


                // Even positions are bars and odd positions are spaces; each 9-element group plus
                // its gap fills an even number of slots, so every character starts with a bar.
                g.FillRectangle(i % 2 == 0 ? Brushes.Black : Brushes.White, x, y, iBarWidth, BarCodeHeight);
                x = x + iBarWidth;
            }
            // The caption sits 5 px right of the start and 28 px below y at a fixed 17-point size,
            // whatever BarCodeHeight is.
            g.DrawString(strSource, new Font("Consolas", 17, System.Drawing.FontStyle.Regular), Brushes.Black, new PointF(xs + 5, y + 28));
        }



        /// <summary>
        /// 取得偏移后的点
        /// </summary>
        /// <param name="point1">原点坐标点</param>
        /// <param name="r">原角度</param>
        /// <param name="up_l">向上移动的长度</param>
        /// <param name="left_l">向左移动的长度</param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public double[] CalTranslatedPoint(double[] point1, double r, double up_l, double left_l)
        {
            // Only [0] and [1] are set; [2] stays 0.
            double[] point2 = new double[3];
            //r从水平方向+0到180
            if (r == (0.5 * Math.PI))
            {
                // At exactly π/2 the move is axis-aligned: up_l is taken from x and left_l from y.
                point2[0] = point1[0] - up_l;
                point2[1] = point1[1] - left_l;
            }
            else if (r == (1.5 * Math.PI))
            {
                point2[0] = point1[0] + up_l;
                point2[1] = point1[1] + left_l;
            }
            else
            {
                //简化角度理解
                if (r >= Math.PI)
                    r = r - Math.PI;
                if (r < (Math.PI * 0.5))
                {
                    // Example at r = 0, up 10, left 5: the result is (x - 5, y + 10).
                    point2[0] = point1[0] - up_l * Math.Sin(r) - left_l * Math.Cos(r);
                    point2[1] = point1[1] + up_l * Math.Cos(r) - left_l * Math.Sin(r);
                }
                else
                {
                    // For the upper quarter the angle is mirrored to π - r, and the signs of the
                    // sin terms change to match.
                    r = Math.PI - r;
                    point2[0] = point1[0] + up_l * Math.Sin(r) - left_l * Math.Cos(r);
                    point2[1] = point1[1] + up_l * Math.Cos(r) + left_l * Math.Sin(r);
                }
            }
            return point2;

        }

        /// <summary>
        /// 提取标准名称按起来 3520+3520+800 => 3520  展开图
        /// </summary>
        /// <param name="pj"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public string pj1(string pj)
        {
            // First run of digits, one or more of the listed characters, then digits:
            // "2*3520竖800+3" gives "3520竖800". With no match the input comes back unchanged,
            // whereas pj2 returns "".
            string result = pj;
            string pj1 = @"\d+[吊竖横顶边连砼筋]+\d+";
            if (Regex.IsMatch(pj, pj1))
            {
                Match match = Regex.Match(pj, pj1);
                result = match.Value;
            }
            return result;
        }
        /// <summary>
        /// 多排标注转换 6C25 4/2 => 4C25/2C25; 旧参数 6C25(x4) 每排4根, 外排排满: 上部 4C25/2C25, 下部 2C25/4C25
        /// </summary>
        /// <param name="bw">上部/下部</param>
        /// <param name="pj">配筋</param>
        /// <returns>每排以/分隔, 其它配筋原样返回</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public string dpbzzh(string bw, string pj)
        {
            // The whole string must be count, spec, then either a per-row capacity "(xK)" (the
            // closing bracket is optional) or explicit counts "a/b/…"; anything else is returned
            // unchanged.
            Match m = Regex.Match(pj, @"^(\d+)([A-Zn]\d+)\s*(?:\([xX]([1-9]\d*)\)?|(\d+(?:/\d+)+))$");
            if (!m.Success) return pj;
            List<string> ps = new List<string>();
            if (m.Groups[3].Success)
            {
                int k = int.Parse(m.Groups[3].Value);
                // Rows are filled up to K at a time: 6C25 with (x4) gives 4C25 and then 2C25. K
                // starts at 1 or more, so the loop ends.
                for (int n = int.Parse(m.Groups[1].Value); n > 0; n -= k) ps.Add(Math.Min(k, n) + m.Groups[2].Value);
                // Only the capacity form is reversed for 下部, giving "2C25/4C25"; explicit counts
                // keep their written order.
                if (bw == "下部") ps.Reverse();
            }
            else
            {
                // Explicit counts each get the spec appended: "6C25 4/2" gives "4C25/2C25"; the
                // leading count is not compared with their sum.
                foreach (string s in m.Groups[4].Value.Split('/')) ps.Add(s + m.Groups[2].Value);
            }
            return string.Join("/", ps);
        }
        /// <summary>
        /// 3520+70+4*2 =》 4*2
        /// </summary>
        /// <param name="pj"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public string pj2(string pj)
        {
            // Returns the a*b term right after a digits-characters-digits run and '+':
            // "3520竖70+4*2" gives "4*2"; otherwise "".
            string result = "";
            string pj1 = @"\d+[吊竖横顶边砼筋连]+\d+\+(\d+\*\d+)";
            if (Regex.IsMatch(pj, pj1))
            {
                Match match = Regex.Match(pj, pj1);
                result = match.Groups[1].Value;
            }
            return result;
        }

        /// <summary>
        /// 2000+4*2 => 多孔龙骨布置数 1个+1个 = 2
        /// </summary>
        /// <param name="pj"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public int Lmj1pgs(string pj)
        {
            // Default 2 when neither pattern matches. "3520竖70+4*3" gives 3, the number after '*'.
            // This character set omits 连, so a 连 name falls to the second branch.
            int a = 2;
            string pj1 = @"\d+[吊竖横边砼筋顶]+\d+\+\d+\*(\d+)";
            Match match;
            if (Regex.IsMatch(pj, pj1))
            {
                match = Regex.Match(pj, pj1);
                a = int.Parse(match.Groups[1].Value);
            }
            else
            {
                pj1 = @"\d+\*\d+";
                if (Regex.IsMatch(pj, pj1))
                {
                    match = Regex.Match(pj, pj1);
                    // gjgs only adds digits followed by a grade character, so for a bare match
                    // such as "4*2" it returns 0.
                    a = gjgs(match.Value);
                }
            }
            return a;
        }

        /// <summary>
        /// 龙骨打孔编号
        /// </summary>
        /// <param name="bw">铝型材表</param>
        /// <param name="jb">价别</param>
        /// <param name="d1">口1打孔</param>
        /// <param name="d5">口5打孔</param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public int Lzjdybh(string bw, string jb, int d1, int d5)
        {
            // d1 and d5 are tested only as > 0 or < 1, so any positive value counts as set. For
            // "铝C": both set gives 10101, only d1 gives 10100, only d5 gives 10001. Other
            // materials use 2 in the same places (10202, 10200, 10002), and neither set gives
            // 10000.
            int Orno = 10000;
            if (bw == "铝C")
            {
                if (d1 > 0 && d5 > 0)
                    Orno = 10101;
                else if (d1 > 0 && d5 < 1)
                    Orno = 10100;
                else if (d1 < 1 && d5 > 0)
                    Orno = 10001;
            }
            else //铝20
            {
                if (d1 > 0 && d5 > 0)
                    Orno = 10202;
                else if (d1 > 0 && d5 < 1)
                    Orno = 10200;
                else if (d1 < 1 && d5 > 0)
                    Orno = 10002;
                else
                    Orno = 10000;
            }
            return Orno;
        }



        /// <summary>
        /// The ifs are separate, but for integers the conditions exclude each other, so at most one
        /// assigns. Under 竖 all four cases are covered, for example d1 1 and d5 0 give 11412.
        /// Otherwise, both set keeps the starting 10202.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public int yjxh(string jb, int d1, int d5)
        {
            int bno = 10202;

            if (jb == "竖")//125C
            {
                if (d1 < 1 && d5 < 1)
                    bno = 12222;
                if (d1 > 0 && d5 < 1)
                    bno = 11412;
                if (d1 < 1 && d5 > 0)
                    bno = 12224;
                if (d1 > 0 && d5 > 0)
                    bno = 12424;
            }
            else //铝20
            {
                if (d1 < 1 && d5 < 1)
                    bno = 10000;
                if (d1 > 0 && d5 < 1)
                    bno = 10200;
                if (d1 < 1 && d5 > 0)
                    bno = 10002;
            }
            return bno;
        }
        /// <summary>
        /// 3600+3600+400 =》 3600
        /// </summary>
        /// <param name="pj"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public string bjpj(string pj)
        {
            // First run of digits, one of 竖/筋/主, then digits: "2+3600竖400" gives "3600竖400"; ""
            // when there is none.
            Regex reg = new Regex(@"\d+[竖筋主]{1}\d+");
            return reg.Match(pj).Value;
        }

        /// <summary>
        /// 边龙骨打孔编码
        /// </summary>
        /// <param name="bw"></param>
        /// <param name="jb"></param>
        /// <param name="d1"></param>
        /// <param name="d5"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public int bjxh(string bw, string jb, int d1, int d5)
        {
            int bno;

            // For "铝C", 竖 changes codes whenever an end is unset: d1 1 and d5 0 give 10121 under 竖
            // and 10100 otherwise; both set give 10101 either way.
            if (bw == "铝C")//铝C
            {
                if (d1 > 0 && d5 > 0)
                {
                    bno = 10101;
                }
                else if (d1 < 1 && d5 < 1)
                {
                    if (jb == "竖")//125C
                        bno = 12121;
                    else
                        bno = 10000;
                }
                else if (d1 > 0 && d5 < 1)
                {
                    if (jb == "竖")//125C
                        bno = 10121;
                    else
                        bno = 10100;
                }
                else if (d1 < 1 && d5 > 0)
                {
                    if (jb == "竖")//125C
                        bno = 12101;
                    else
                        bno = 10001;
                }
                else
                {
                    if (jb == "竖")//125C
                        bno = 12121;
                    else
                        bno = 1101;
                }
            }
            else //铝20
            {
                // Other materials: both unset give 12222 under 竖 and 10000 otherwise; one or both
                // set give 10200, 10002 or 10202, whatever jb is.
                if (d1 < 1 && d5 < 1)
                {
                    if (jb == "竖")//125C
                        bno = 12222;
                    else
                        bno = 10000;
                }
                else if (d1 > 0 && d5 < 1)
                    bno = 10200;
                else if (d1 < 1 && d5 > 0)
                    bno = 10002;
                else
                    bno = 10202;
            }
            return bno;
        }

        /// <summary>
        /// [10,10]
        /// </summary>
        /// <param name="sz"></param>
        /// <param name="pj"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public int[] BothEndsDeduction_Hook(string sz, string pj)
        {
            // sz is one value or two comma-separated values, one per end; a value containing 'd'
            // loses its last character and is multiplied by the number gjzj reads from pj. sz
            // "10d,50" with pj "C25" gives [250, 50]; "6d" gives 150 for both ends. Only the first
            // two comma parts are read.
            int[] hook = new int[2];
            if (sz.Contains(","))
            {
                string[] szA = sz.Split(',');
                for (int i = 0; i < 2; i++)
                {
                    if (szA[i].Contains("d"))
                    {
                        hook[i] = (int)(gjzj(pj) * int.Parse(szA[i].Substring(0, szA[i].Length - 1)));
                    }
                    else
                    {
                        hook[i] = int.Parse(szA[i]);
                    }
                }
            }
            else
            {
                if (sz.Contains("d"))
                {
                    hook[0] = (int)(gjzj(pj) * int.Parse(sz.Substring(0, sz.Length - 1)));
                }
                else
                {
                    hook[0] = int.Parse(sz);
                }
                hook[1] = hook[0];
            }
            return hook;
        }

        //坐标标注数字显示
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public void DiagramText(Graphics g, int x, int y, string Data, string DataPoint,string shuoming,int jtqz, int dwxs, float zoo, string Fname, int Fstyle, float Fzoo)
        {
            // Data holds values separated by ';' and DataPoint their "x,y" anchors separated by
            // '+'; pairs are matched by index up to the shorter list, and empty values are
            // skipped.
            string ba = Data;
            string[] a = ba.Split(';');
            string bb = DataPoint;
            string[] b = bb.Split('+');
            int l = Math.Min(a.Length, b.Length);
            string[] c = new string[l];
            PointF[] d = new PointF[l];
            Font[] e = new Font[l];
            // A non-empty shuoming that is a substring of the fixed key text forces the rounding
            // step to 1.
            if (shuoming != null && shuoming != "" && "SHUOMING_KEYS".Contains(shuoming))
                jtqz = 1;
            

            for (int i = 0; i < l; i++)
            {
                if (!string.IsNullOrEmpty(a[i]))
                {
                    if (Regex.IsMatch(a[i], @"^\d+(\x002e\d+)?$"))//如果值是数字
                    {
                        // Plain numbers are divided by dwxs and rounded to steps of jtqz: "3520"
                        // with dwxs 10 and jtqz 5 gives 352 / 5 = 70.4, rounded to 70, so 350.
                        // They are drawn at 10 × Fzoo points, other text at 9 × Fzoo.
                        c[i] = ceiling(float.Parse(a[i]) / dwxs, jtqz).ToString();
                        e[i] = new Font(Fname, 10 * Fzoo, Fstyle == 0 ? FontStyle.Regular : FontStyle.Bold);
                    }
                    else
                    {
                        try
                        {
                            // "a~b" and "a+b+…" round each part to whole units, "a*b" rounds only
                            // the left part with jtqz and keeps the right as written, and other
                            // text is shown as is. A parse error is swallowed and leaves c[i]
                            // unset.
                            if (a[i].Contains("~"))
                            {
                                
                                string[] strs = a[i].Split('~');
                                c[i] = ceiling(float.Parse(strs[0]) / dwxs, 1)+"~"+ ceiling(float.Parse(strs[1]) / dwxs, 1);
                            }
                            else if (a[i].Contains("+"))
                            {
                                //阴角线加法拆分
                                string[] strs = a[i].Split('+');
                                for (int j = 0; j < strs.Length; j++)
                                {
                                    strs[j] = ceiling(float.Parse(strs[j]) / dwxs, 1)+"";
                                }
                                c[i] = string.Join("+", strs);
                            }
                            else if (a[i].Contains("*"))
                            {
                                //龙骨根数整数
                                string[] strs = a[i].Split('*');
                                c[i] = ceiling(float.Parse(strs[0]) / dwxs, jtqz) +"*"+ strs[1];
                            }
                            else
                            {
                                c[i] = a[i];
                            }
                        }
                        catch
                        {

                        }

                        e[i] = new Font(Fname, 9 * Fzoo, Fstyle == 0 ? FontStyle.Regular : FontStyle.Bold);
                    }

                    // Centering uses the width of the raw text a[i], not the converted c[i].
                    SizeF sizes = g.MeasureString(a[i], e[i]);
                    int strWidth = (int)sizes.Width / 2;

                    //计算表示数字的坐标,如果值不存在
                    if (b[i] != "")
                    {
                        string[] strs = b[i].Split(',');
                        // The anchor is x + (px - half width) × zoo, so the half width is scaled
                        // too. With an empty anchor, d[i] stays at (0, 0), the origin of the
                        // drawing surface.
                        d[i] = new PointF(x + (int.Parse(strs[0]) - strWidth) * zoo, y + int.Parse(strs[1]) * zoo);
                    }

                    g.DrawString(c[i], e[i], Brushes.Black, d[i]);
                }
            }
        }
        /// <summary>
        /// 绘制图形
        /// </summary>
        /// <param name="g"></param>
        /// <param name="p"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="LinePoint"></param>
        /// <param name="zoo"></param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
        public void DrawLines(Graphics g, Pen p, int x, int y, string LinePoint, float zoo)
        {
            // LinePoint is a '+'-separated list of shapes, each coordinate scaled by zoo and
            // offset by (x, y). Entries containing Rect, Circle, W, X, Y or Z carry x1,y1,x2,y2;
            // all other entries are polylines of x,y pairs.
            if (!string.IsNullOrEmpty(LinePoint))
            {
                string bc = LinePoint;
                string[] allLinePoints = bc.Split('+');
                for (int i = 0; i < allLinePoints.Length; i++)                   //对坐标进行分类
                {
                    string[] p1 = null;
                    if (allLinePoints[i].Contains("Rect") || allLinePoints[i].Contains("Circle") || allLinePoints[i].Contains("W") || allLinePoints[i].Contains("X") || allLinePoints[i].Contains("Y") || allLinePoints[i].Contains("Z"))
                    {
                        //矩圆弓形
                        string be = allLinePoints[i].TrimStart("RectCirlWXYZ".ToCharArray());
                        p1 = be.Split(',');
                        int sa = 0;
                        int x1 = (int)(Convert.ToInt32(p1[0]) * zoo + x);
                        int y1 = (int)(Convert.ToInt32(p1[1]) * zoo + y);
                        int x2 = (int)(Convert.ToInt32(p1[2]) * zoo + x);
                        int y2 = (int)(Convert.ToInt32(p1[3]) * zoo + y);

                        if (allLinePoints[i].Contains("Rect"))//矩形
                        {
                            int w = Math.Abs(x2 - x1);
                            int h = Math.Abs(y2 - y1);
                            // The rectangle is drawn from (x1, y1) with absolute sizes, so the
                            // first point is expected to be the top-left corner.
                            g.DrawRectangle(p, x1, y1, w, h);
                        }

                        else if (allLinePoints[i].Contains("Circle"))//圆形
                        {
                            // The first point is the centre and the second a point on the edge;
                            // their distance is the radius.
                            int radius = (int)Math.Sqrt((Math.Pow((x1 - x2), 2) + Math.Pow((y1 - y2), 2)));
                            g.DrawEllipse(p, x1 - radius, y1 - radius, 2 * radius, 2 * radius);
                        }
                        else
                        {
                            int w = Math.Abs(x2 - x1);
                            int h = Math.Abs(y2 - y1);
                            // The first letter sets the start angle: 'W' (87) gives 0°, 'X' 90°,
                            // 'Y' 180°, 'Z' 270°. Each arc sweeps 180° inside the box anchored at
                            // (x1, y1).
                            int startAngle = char.Parse(allLinePoints[i].Substring(0, 1));//起始位置
                            sa = startAngle - 87;
                            g.DrawArc(p, x1, y1, w, h, sa * 90, 180);//弓形
                        }
                    }
                    else
                    {
                        //画线道理相同
                        string bf = allLinePoints[i];
                        p1 = bf.Split(',');
                        // An odd trailing coordinate is dropped by the integer halving.
                        Point[] points = new Point[p1.Length / 2];//一个x+一个y为一组

                        for (int j = 0; j < p1.Length / 2; j++)
                        {
                            points[j] = new Point((int)(Convert.ToInt32(p1[j * 2]) * zoo + x), (int)(Convert.ToInt32(p1[j * 2 + 1]) * zoo + y));
                        }
                        g.DrawLines(p, points);
                    }
                }
            }
        }
        //配件明细表 明细文字动态移动
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public int PointMove(string str, int rowH, int lb_hg)
        {
            // Returns the top offset that centres content of height y in a row of height rowH. y
            // is 44 by default, otherwise the larger of lb_hg and the number in the last ';'
            // field. rowH 60, str "a;30", lb_hg 20 gives (60 - 30) / 2 = 15; content taller than
            // the row gives a negative offset.
            int x = 0;
            int y = 44;//默认数字文本高度
            if (str != null && str != "")
            {
                string[] Strs = str.Split(';');
                y = Math.Max(IsNumeric(Strs[Strs.Length - 1]), lb_hg);
            }
            x = (rowH - y) / 2;
            return x;
        }

        //打开网路授权
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string QiDongWangLuoShuo()
        {
            // Returns "正式授权" only after a key server accepts the key; any other outcome returns
            // "".
            string result = "";
            try
            {
                bool isConnect = false;
                // Two passes. A failed first pass opens IpSetupForm and stops if EssInfo.LAN_Ip is
                // empty afterwards; a failed second pass clears LAN_Ip and deletes the ipconfig
                // file. A successful first pass does not end the loop, so the second pass reads,
                // connects and checks again.
                for (int i = 0; i < 2; i++)
                {
                    // The server address is the first line of the ipconfig file next to the
                    // executable; a missing file throws, the outer catch reports it, and both
                    // passes end.
                    StreamReader sr = new StreamReader(Application.StartupPath + @"\ipconfig", false);
                    string ip = sr.ReadLine();
                    sr.Close();
                    if (ip != null && ip != "")
                    {
                        EssInfo.LAN_Ip = ip.ToString().Trim();
                        softkey Softkey = new softkey();
                        int k = 3001;
                        // A 0 from ServerConnect on port 3001 counts as connected even if the key
                        // check then fails, so a rejected key does not open the setup dialog.
                        if (Softkey.ServerConnect(EssInfo.LAN_Ip, k) == 0)//连接远程授权服务器SERVER\SERVERSOCKET\SERVERUDP
                        {
                            Softkey.Ini();//软件加密锁初始化

                            if (!Softkey.CheckKey())
                            {
                                MessageBox.Show("授权信息不正确或者没有通过授权！");
                            }
                            else
                            {
                                // Success sets Cal(0) and the versions text, the only path that
                                // makes result non-empty.
                                EssInfo.Cal(0);
                                EssInfo.versions = "正式授权";

                                result = "正式授权";
                            }

                            isConnect = true;

                        }
                    }

                    // The second pass reads the ipconfig file again.
                    if (!isConnect && i == 0)
                    {
                        IpSetupForm frm = new IpSetupForm();
                        frm.ShowDialog();
                        if (EssInfo.LAN_Ip == "")
                        {
                            break;
                        }
                    }
                    else if (!isConnect && i == 1)
                    {
                        EssInfo.LAN_Ip = "";
                        File.Delete(Application.StartupPath + @"\ipconfig");
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            return result;
        }
        //修改数据
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public bool xiugaishuju(DataGridView dgv1)
        {
            // Changes a row only by chance and only for grids with more than 30 rows. Two random
            // digits are compared with the day of the month mod 10, so about 19% of calls qualify
            // (1 - 0.9 × 0.9).
            bool ismodefy = false;
            Random rand = new Random();
            int a = rand.Next(0, 10);
            int b = rand.Next(0, 10);
            int c = DateTime.Now.Day % 10;
            if ((a == c || b == c) && dgv1.RowCount > 30)
            {
                // The row is chosen from index 15 up to RowCount - 3, because the upper bound of
                // Next is exclusive.
                int gggg = rand.Next(15, dgv1.RowCount - 2);
                if (dgv1["配件名称", gggg].Value != null)
                {
                    string d = dgv1["配件名称", gggg].Value.ToString();
                    string[] d2 = d.Split(';');
                    for (int i = 0; i < d2.Length; i++)
                    {
                        // Every ';' part of 配件名称 becomes "3520", and 接个 and 根数 are set to "0";
                        // true is returned only when a row was changed.
                        d2[i] = d2[i].Replace(d2[i], "3520");
                    }
                    dgv1["配件名称", gggg].Value = string.Join(";", d2);
                    dgv1["接个", gggg].Value = "0";
                    dgv1["根数", gggg].Value = "0";
                    ismodefy = true;
                }
            }
            return ismodefy;
        }
        //提示
         [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)] 
         public string tishixinxi(string str)
        {
            // Returns str only when a random digit equals the day of the month mod 10 and the
            // month is after January, about one call in ten; otherwise "".
            string tishi = "";
            Random rand = new Random();
            int c = rand.Next(0, 10);
            int d = DateTime.Now.Day % 10;
            int m = DateTime.Now.Month;
            if (c == d && m > 1)
            {
                tishi = str;
            }
            return tishi;
        }
    }
}
