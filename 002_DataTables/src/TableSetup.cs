/*
 * Holds the program's persisted settings as public fields with initial defaults, and saves or
 * loads them as an XML file whose element names come from the XmlElement attributes. A per-key
 * table, stored as JSON text in Llzl, is the only saved form of seven Hashtables that never go to
 * XML. SetValue builds a default table, and gangjinzhongliang splits any table into those
 * Hashtables by its first column. XmlSerialize writes every public instance field not marked
 * XmlIgnore. XmlDeserialize reads the file back node by node, then rebuilds the Hashtables, and
 * returns a fully default object when the file or its table is unusable. The static fields are
 * process-wide state shared by all code and never reach the file.
 */
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using System.Web.Script.Serialization;
using System.Windows.Forms;
using System;

namespace DataTables
{
    /// <summary>
    /// The public fields are both the in-memory settings and the XML layout. XmlDeserialize starts
    /// from a new instance and overwrites only the elements it finds, so each initializer is the
    /// value a field keeps when its element is absent.
    /// </summary>
    [Serializable]
    [XmlRoot("TableSetup")]
    public class TableSetup
    {
        /// <summary>
        /// Element names here must match the names tested in XmlDeserialize. An element that
        /// XmlSerialize writes but XmlDeserialize does not test is saved to the file, yet loads
        /// back as its initializer value.
        /// </summary>
        [XmlElement("open_path")]
        public string Open_path=string.Empty;
        // The project, floor and component last opened in the main window, and its tree's width.
        [XmlElement("open_xm")]
        public string Open_xm = string.Empty;
        [XmlElement("opens_lc")]
        public string Opens_lc = string.Empty;
        [XmlElement("opens_gj")]
        public string Opens_gj = string.Empty;
        [XmlElement("fgkkd")]
        public int Fgkkd = 200;
        [XmlElement("lb_fmbz")]
        public string Lb_fmbz = "新国网公司";
        [XmlElement("lb_hg")]
        public int Lb_hg=45;
        [XmlElement("jtsy")]
        public int Jtsy=1;
        [XmlElement("fmdwmc")]
        public string Fmdwmc=string.Empty;
        [XmlElement("fmdwmcStr")]
        public string FmdwmcStr=string.Empty;
        [XmlElement("fmlogo")]
        public string Fmlogo = string.Empty;

        /// <summary>
        /// Evaluated each time an instance is constructed, so the default points at a bitmap in the
        /// folder the running executable started from, not at a fixed path.
        /// </summary>
        [XmlElement("yctm_logoPath")]
        public string Yctm_logoPath = Application.StartupPath + "\\空.bmp";
        [XmlElement("yctm_xmmc")]
        public string Yctm_xmmc = "改造工程项目名称";
        [XmlElement("yctm_btmc")]
        public string Yctm_btmc = "土建基础 铁塔加工 铁塔组立 断子绝孙";
        [XmlElement("yctm_bhqz")]
        public string Yctm_bhqz = "合同编号：Z4E030154－4     标的名称：110kV线路加高工程";
        [XmlElement("yctm_qzbh")]
        public string Yctm_qzbh = "110kV线路加高工程   合同编号：Z4E030154－4";
        [XmlElement("mrxm")]
        public string Mrxm = string.Empty;
        [XmlElement("hsx_tpdq")]
        public string Hsx_tpdq = "Courier New";
        [XmlElement("hsx_ztdx")]
        public int Hsx_ztdx = 14;
        [XmlElement("hsx_wzdq")]
        public string Hsx_wzdq = "仿宋_GB2312";

        [XmlElement("lb_xlcdqztz")]
        public int Lb_xlcdqztz = 0;
        [XmlElement("lb_bt")]
        public string Lb_bt = "公称高度(m)\r\n（含地脚螺栓）";
        [XmlElement("lb_yj")]
        public string Lb_yj = "呼高：40米杆 总高设计按防护距离等1.0米.";
        [XmlElement("lb_cddw")]
        public string Lb_cddw = "kg";
        [XmlElement("lb_cddwxs")]
        public int Lb_cddwxs = 1;
        [XmlElement("lb_jtcdqz")]
        public int Lb_jtcdqz=5;
        [XmlElement("lb_xlcdqz")]
        public int Lb_xlcdqz=10;

        [XmlElement("kzdj")]
        public string Kzdj = "1.4";
        [XmlElement("tqd")]
        public string Tqd = "其他";
        [XmlElement("mgcs")]
        public string Mgcs = "29,28,34,41";
        /// <summary>
        /// Saved by the serializer in the invariant number format and parsed with the invariant
        /// culture, so a file reads the same whatever decimal mark the current culture uses.
        /// </summary>
        [XmlElement("djxs")]
        public float Djxs = 1.4f;
        [XmlElement("gujin")]
        public string Gujin = string.Empty;
        [XmlElement("yanshenlv")]
        public string Yanshenlv = string.Empty;

        [XmlElement("kqyybb")]
        public bool Kqyybb = true;
        [XmlElement("xsjtbh")]
        public bool Xsjtbh = true;
        [XmlElement("xszgs")]
        public bool Xszgs = true;
        [XmlElement("xsxh")]
        public bool Xsxh = false;
        [XmlElement("xszl")]
        public bool Xszl = true;
        [XmlElement("myybt")]
        public bool Myybt = true;
        [XmlElement("dyfm")]
        public bool Dyfm = true;
        [XmlElement("dyhzfm")]
        public bool Dyhzfm = true;
        [XmlElement("dygmz")]
        public bool Dygmz = true;
        [XmlElement("dyzl")]
        public bool Dyzl = true;
        [XmlElement("dysj")]
        public bool Dysj = true;
        [XmlElement("lb_ymsbj")]
        public int Lb_ymsbj = 10;
        [XmlElement("lb_ymxbj")]
        public int Lb_ymxbj = 10;
        [XmlElement("lb_ymzbj")]
        public int Lb_ymzbj = 10;
        [XmlElement("lb_ymybj")]
        public int Lb_ymybj = 10;
        [XmlElement("spjz")]
        public bool Spjz = true;
        /// <summary>
        /// Not written to XML; only Lb_lmpl_str is saved, and on load this list is rebuilt from it
        /// as a JSON string array. It stays null when the file has no lb_lmpl_str or a default
        /// object is returned. A change to the list persists only if Lb_lmpl_str is updated before
        /// saving.
        /// </summary>
        [XmlIgnore]
        public List<string> Lb_lmpl;
        [XmlElement("lb_lmpl_str")]
        public string Lb_lmpl_str;
        /// <summary>
        /// Same pairing as Lb_lmpl: saved only through Lb_lk_str, which XmlDeserialize parses as a
        /// JSON array of ints, and null when that element is absent.
        /// </summary>
        [XmlIgnore]
        public List<int> Lb_lk;
        [XmlElement("lb_lk_str")]
        public string Lb_lk_str;


        [XmlElement("fzblgg")]
        public bool Fzblgg = true;
        [XmlElement("fzblgs")]
        public bool Fzblgs = true;
        [XmlElement("blfmbz")]
        public bool Blfmbz = true;
        [XmlElement("hbxtfd")]
        public bool Hbxtfd = true;
        [XmlElement("xhmcybz")]
        public bool Xhmcybz = true;

        [XmlElement("lb_bjys")]
        public string Lb_bjys;

        [XmlElement("dyhfgx")]
        public string Dyhfgx = ".";

        [XmlElement("dysjcsj")]
        public bool Dysjcsj = true;

        [XmlElement("dgjzxzj")]
        public int Dgjzxzj = 14;
        [XmlElement("dgjzdcd")]
        public int Dgjzdcd = 12000;
        [XmlElement("dgjzxcd")]
        public int Dgjzxcd = 1000;
        [XmlElement("dgjzdgs")]
        public int Dgjzdgs = 99;
        [XmlElement("xgjzdgs")]
        public int Xgjzdgs = 500;

        [XmlElement("jtxs")]
        public string Jtxs = "加头形式为断开式扁铁搭接.";
        [XmlElement("crjgbjl")]
        public bool Crjgbjl = true;

        [XmlElement("ykhfghz")]
        public bool Ykhfghz = true;

        [XmlElement("lb_lpyj")]
        public string Lb_lpyj = "铁塔角钢：采用Q235钢材制造，连接螺栓：铁塔镀锌螺栓M16(等效规格M16*L)-4.6级，脚钉：铁塔镀锌螺栓M16*L-4.6级\r\n螺栓规格/孔径:M16-φ(φ17.5).接地螺栓满牙M16\r\n基础螺栓：M36-5.6及、R235高强度钢制作，Q345GJ-SX-355 /M36抗震螺栓[M36*L：含长度1米±50mm防松螺母]";
        [XmlElement("lb_lpys")]
        public string Lb_lpys = @"表面颜色铁塔绿（Tmc02-538），标志杆颜色白色";
        [XmlElement("lb_lpbj")]
        public string Lb_lpbj = ".";

        [XmlElement("lpxsfgzf")]
        public bool Lpxsfgzf = true;
        [XmlElement("lpxszl")]
        public bool Lpxszl = true;
        [XmlElement("hzllbblbz")]
        public bool Hzllbblbz = true;
        [XmlElement("tjbl2xs")]
        public bool Tjbl2xs = true;
        [XmlElement("tjstsl")]
        public bool Tjstsl = true;
        [XmlElement("szsdklbgb")]
        public bool Szsdklbgb = true;

        [XmlElement("xlcdcycts")]
        public bool Xlcdcycts = true;

        [XmlElement("xczdzj")]
        public int Xczdzj = 10;
        [XmlElement("specialNote")]
        public string SpecialNote = string.Empty;//特殊备注



        /// <summary>
        /// JSON array of rows, each an array of strings whose first entry is the row key.
        /// XmlDeserialize treats a missing value, or one shorter than 100 characters, as no table
        /// and returns defaults instead.
        /// </summary>
        [XmlElement("llzl")]
        public string Llzl;
        /// <summary>
        /// Each table maps a row's column 0 to one other column of the Llzl rows: this one to
        /// column 1, and the following ones to columns 2 through 7 in order, ending with Has_yccd.
        /// All seven are replaced with new objects, not cleared, each time gangjinzhongliang runs.
        /// </summary>
        [XmlIgnore]
        public Hashtable Has_gjzl;
        [XmlIgnore]
        public Hashtable Has_gkcd;
        [XmlIgnore]
        public Hashtable Has_lgwg;
        [XmlIgnore]
        public Hashtable Has_bjwg;
        [XmlIgnore]
        public Hashtable Has_jsdkj;
        [XmlIgnore]
        public Hashtable Has_gjsh;
        [XmlIgnore]
        public Hashtable Has_yccd;



        /// <summary>
        /// Static members belong to the type, so XmlSerializer skips them, and every instance and
        /// form sees the same values for the life of the process.
        /// </summary>
        public static string dqszPath;
        public static bool ygdbwg=false;
        public static bool bool_save = false;
        public static bool bool_checked = false;
        public static bool yishangchuan = false;
        public static string huizongmoshi = "汇总模式";
        public static string chazhao = "";
        public static string tihuan = "";
        public static bool bool_lock = false;
        public static string bh="";
        public static string tx = "";
        /// <summary>
        /// Created once when the type initializes; entries stay until some code removes them.
        /// </summary>
        public static ArrayList copyRow = new ArrayList();
        public static int PWidth=0;


        /// <summary>
        /// Builds the default table of 19 rows with eight strings each, stores it as JSON in
        /// setup.Llzl, and then splits it into setup's Hashtables, so the JSON and the lookups
        /// start out consistent. For example, the row "L50X5" gives Has_gjzl["L50X5"] = "1.78" and
        /// Has_yccd["L50X5"] = "-1". Every row already has eight entries, so gangjinzhongliang's
        /// widening step is skipped and nothing but setup is changed.
        /// </summary>
        public void SetValue(TableSetup setup)
        {
            // Column 0 values must stay distinct, because gangjinzhongliang adds them with
            // Hashtable.Add, which throws on a repeated key.
            List<string[]> lis = new List<string[]>();
            lis.Add(new string[] { "L40X4", "1.02",  "1.01", "1.02", "292.9", "40*40*4", "40*40*4", "-1" });
            lis.Add(new string[] { "L50X5", "1.78", "1.02", "1.14", "601.7", "50*50*5", "50*50*5", "-1" });
            lis.Add(new string[] { "L63X6", "1.39", "1.02", "1.45", "525.9", "63*63*6", "63*63*6", "-1" });
            lis.Add(new string[] { "L70X6", "1.39", "1.02", "1.45", "525.9", "70*70*6", "70*70*6", "-1" });
            lis.Add(new string[] { "L75X6", "1.39", "1.02", "1.45", "525.9", "75*75*6", "75*75*6", "-1" });
            lis.Add(new string[] { "L80X6", "1.39","  1.02", "1.45", "525.9", "80*80*6", "80*80*6", "-1"  });
            lis.Add(new string[] { "L100X7","1.88", "1.02", "1.45", "762.9", "100*100*7", "100*100*7", "-1"  });
            lis.Add(new string[] { "L125X8","2.28", "1.02", "1.54", "1072.7", "125*125*8", "125*125*8", "-1" });
            lis.Add(new string[] { "L125X10","2.227",    "1.45", "1.55",    "1060","125*125*10",    "125*125*10",   "-1" });
            lis.Add(new string[] { "L140X8","2.78", "1.02", "1.54", "1270.2", "140*140*8", "140*140*8", "-1"  });
            lis.Add(new string[] { "L160X10","3.58","    1.45", "1.59",    "1926.4",        "160*160*10",   "160*160*10",   "-1" });

            lis.Add(new string[] { "L20X3", "1.8",    "1.45", "1.59","1926.4","14*20*3",    "14*20*3",  "-1" });
            lis.Add(new string[] { "L40X3", "1.02",  "1.01", "1.02", "292.9", "40*40*3", "40*40*3", "-1"  });
            lis.Add(new string[] { "L30X4", "1.02", "1.01", "1.02", "292.9", "30*30*4", "30*30*4", "-1"  });

            lis.Add(new string[] { "L75X5", "1.39", "1.02", "1.45", "525.9", "75*75*5", "75*75*5", "-1"  });
            lis.Add(new string[] { "L125X12", "2.27",    "1.45", "1.55",    "1060", "125*125*12",   "125*125*12",   "-1" });
            lis.Add(new string[] { "L63X5", "1.39", "1.02", "1.45", "525.9", "63*63*5", "63*63*5", "-1"  });
            lis.Add(new string[] { "L70X5", "1.39", "1.02", "1.45", "525.9", "70*70*5", "70*70*5", "-1"  });
            lis.Add(new string[] { "L80X5", "1.39", "1.02", "1.45", "525.9", "80*80*5", "80*80*5", "-1"  });
            JavaScriptSerializer jss = new JavaScriptSerializer();
            // The JavaScriptSerializer default length limit is far smaller than Int32.MaxValue.
            // Raising it lets a table longer than that default serialize here instead of failing.
            jss.MaxJsonLength = Int32.MaxValue;
            setup.Llzl= jss.Serialize(lis);
           gangjinzhongliang(setup,lis);
        }
     

        /// <summary>
        /// Rebuilds setup's seven lookup tables from lis. If the first row has fewer than eight
        /// entries, every row is first widened to eight, with "L75*16" in the last slot, and the
        /// widened list is serialized again. Each row's column 0 then becomes the key in all seven
        /// tables. Example: with a seven-entry first row, every row passes through the widening
        /// loop, so a later Has_yccd lookup returns "L75*16".
        /// </summary>
        public void gangjinzhongliang(TableSetup setup,List<string[]> lis)
        {
            setup.Has_gjzl = new Hashtable();
            setup.Has_gkcd = new Hashtable();
            setup.Has_lgwg = new Hashtable();
            setup.Has_bjwg = new Hashtable();
            setup.Has_jsdkj = new Hashtable();
            setup.Has_gjsh = new Hashtable();
            setup.Has_yccd = new Hashtable();





            // An empty list skips both the widening and the fill, leaving seven empty tables.
            if (lis.Count > 0)
            {
            string[] item = lis[0]; 
            // Only the first row's length decides whether widening happens. Each row is copied
            // into a new eight-slot array, so every row must have at most eight entries, or the
            // copy throws IndexOutOfRangeException.
            if (item.Length < 8)
            {
                for (int i = 0; i < lis.Count; i++)
                {
                    string[] item1 = new string[8];
                    string[] item2 = lis[i];
                    for (int j = 0; j < item2.Length; j++)
                    {
                        item1[j] = item2[j];
                    }
                    // Slots between the end of a short row and index 7 stay null. Index 7 is set
                    // for every row, replacing any value a full-length row already had there.
                    item1[7] = "L75*16";
                    lis[i] = item1;
                }
                JavaScriptSerializer jss = new JavaScriptSerializer();
                jss.MaxJsonLength = Int32.MaxValue;
                // Assigns the Llzl of the instance this method is called on; the Hashtables below
                // are still filled on setup.
                Llzl = jss.Serialize(lis);
            }
            }


            // Indexes 0 through 7 are read, so each row needs at least eight entries at this
            // point.
            for (int i = 0; i < lis.Count; i++)
            {
                string[] item = lis[i];
                // Hashtable.Add throws ArgumentException on a duplicate key, so two rows with the
                // same column 0 stop the fill part-way. When called from XmlDeserialize, this
                // exception is not caught there.
                setup.Has_gjzl.Add(item[0], item[1]);
                setup.Has_gkcd.Add(item[0], item[2]);
                setup.Has_lgwg.Add(item[0], item[3]);
                setup.Has_bjwg.Add(item[0], item[4]);
                setup.Has_jsdkj.Add(item[0], item[5]);
                // A blank or whitespace-only column 6 is stored as "L90*6"; for example, " " trims
                // to "" and maps to "L90*6". Only the lookup value changes; the Llzl text keeps
                // the blank.
                setup.Has_gjsh.Add(item[0], item[6].Trim()==""?"L90*6":item[6]);
                setup.Has_yccd.Add(item[0], item[7]);
            }
        }

        /// <summary>
        /// Writes all public instance fields not marked XmlIgnore to path, so the Hashtables and
        /// the two lists are saved only through Llzl, Lb_lmpl_str and Lb_lk_str. Any failure,
        /// including an unwritable path, is shown in a message box and not rethrown, so the caller
        /// gets no signal that the save failed.
        /// </summary>
        public void XmlSerialize(string path,TableSetup setup)
        {
            Stream stream = null;
            try
            {
                // FileMode.Create truncates an existing file, so if serialization then fails, the
                // earlier contents are already gone.
                stream = new FileStream(path, FileMode.Create);
                XmlSerializer xs = new XmlSerializer(typeof(TableSetup));
                xs.Serialize(stream, setup);
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
            // Runs after the catch, so the stream is closed whether or not serialization failed.
            // If opening the file failed, stream is still null and nothing is closed.
            if (stream != null)
                stream.Close();
        }
        /// <summary>
        /// Reads settings from path into a new instance. Fields whose elements are missing keep
        /// their initializer values, and element names not tested below are ignored. Any exception
        /// while loading or parsing is swallowed and keeps whatever was read before it. Afterwards,
        /// a missing or short Llzl replaces the loaded object with a default one from SetValue;
        /// otherwise the table JSON is parsed and passed to gangjinzhongliang.
        /// </summary>
        public TableSetup XmlDeserialize(string path)
        {
            TableSetup ts = null;
            // One serializer serves both the list fields inside the loop and the Llzl table after
            // it.
            JavaScriptSerializer jss = new JavaScriptSerializer();
            jss.MaxJsonLength = Int32.MaxValue;
            try
            {
                if (File.Exists(path))
                {
                    XmlDocument xd = new XmlDocument();
                    // With no resolver, a DTD or external entity reference in the file is not
                    // fetched from disk or network while loading.
                    xd.XmlResolver = null;
                    xd.Load(path);
                    XmlElement xe;
                    // Takes the root only if it is named TableSetup. Otherwise the node list is
                    // empty, its indexer returns null, and the foreach below throws into the empty
                    // catch. The still-null Llzl then makes the method return defaults.
                    xe = (XmlElement)xd.SelectNodes("/TableSetup")[0];
                    ts = new TableSetup();
                    // Children are matched in document order, and a repeated element overwrites
                    // the earlier value. Parsing stops at the first value that fails to parse, so
                    // settings after it in the file keep their defaults.
                    foreach (XmlNode xn in xe)
                    {
                        // Kept as raw text here and parsed only after the loop, outside the try.
                        if (xn.Name == "llzl")
                            ts.Llzl = xn.InnerText;
                        else if (xn.Name == "lb_lmpl_str")
                        {
                            ts.Lb_lmpl_str = xn.InnerText; 
                            // A malformed lb_lmpl_str throws here and ends the loop like any other
                            // parse failure.
                            ts.Lb_lmpl = jss.Deserialize<List<string>>(ts.Lb_lmpl_str);
                        }
                        else if (xn.Name == "lb_lk_str")
                        {
                            ts.Lb_lk_str = xn.InnerText; 
                            ts.Lb_lk = jss.Deserialize<List<int>>(ts.Lb_lk_str);
                        }
                        else if (xn.Name == "open_path")
                            ts.Open_path = xn.InnerText;
                        else if (xn.Name == "lb_fmbz")
                            ts.Lb_fmbz = xn.InnerText;
                        else if (xn.Name == "lb_hg")
                            ts.Lb_hg = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "jtsy")
                            ts.Jtsy = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "fmdwmc")
                            ts.Fmdwmc = xn.InnerText;
                        else if (xn.Name == "fmdwmcStr")
                            ts.FmdwmcStr = xn.InnerText;
                        else if (xn.Name == "fmlogo")
                            ts.Fmlogo = xn.InnerText;
                        else if (xn.Name == "yctm_logoPath")
                            ts.Yctm_logoPath = xn.InnerText;
                        else if (xn.Name == "yctm_xmmc")
                            ts.Yctm_xmmc = xn.InnerText;
                        else if (xn.Name == "yctm_btmc")
                            ts.Yctm_btmc = xn.InnerText;
                        else if (xn.Name == "yctm_bhqz")
                            ts.Yctm_bhqz = xn.InnerText;
                        else if (xn.Name == "yctm_qzbh")
                            ts.Yctm_qzbh = xn.InnerText;
                        else if (xn.Name == "mrxm")
                            ts.Mrxm = xn.InnerText;
                        else if (xn.Name == "hsx_tpdq")
                            ts.Hsx_tpdq = xn.InnerText;
                        else if (xn.Name == "hsx_ztdx")
                            ts.Hsx_ztdx = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "hsx_wzdq")
                            ts.Hsx_wzdq = xn.InnerText;
                        else if (xn.Name == "lb_xlcdqztz")
                            ts.Lb_xlcdqztz = Int32.Parse(xn.InnerText);

                        else if (xn.Name == "lb_bt")
                            ts.Lb_bt = xn.InnerText;
                        else if (xn.Name == "lb_yj")
                            ts.Lb_yj = xn.InnerText;
                        else if (xn.Name == "lb_cddw")
                            ts.Lb_cddw = xn.InnerText;
                        else if (xn.Name == "lb_cddwxs")
                            ts.Lb_cddwxs = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "lb_jtcdqz")
                            ts.Lb_jtcdqz = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "lb_xlcdqz")
                            ts.Lb_xlcdqz = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "kzdj")
                            ts.Kzdj = xn.InnerText;
                        else if (xn.Name == "tqd")
                            ts.Tqd = xn.InnerText;
                        else if (xn.Name == "mgcs")
                            ts.Mgcs = xn.InnerText;
                        else if (xn.Name == "djxs")
                            ts.Djxs =Single.Parse( xn.InnerText, System.Globalization.CultureInfo.InvariantCulture);
                        else if (xn.Name == "gujin")
                            ts.Gujin = xn.InnerText;
                        else if (xn.Name == "yanshenlv")
                            ts.Yanshenlv = xn.InnerText;
                        else if (xn.Name == "kqyybb")
                            ts.Kqyybb = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xsjtbh")
                            ts.Xsjtbh = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xszgs")
                            ts.Xszgs = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xsxh")
                            ts.Xsxh = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xszl")
                            ts.Xszl = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "myybt")
                            ts.Myybt = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "dyfm")
                            ts.Dyfm = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "dyhzfm")
                            ts.Dyhzfm = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "dygmz")
                            ts.Dygmz = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "dyzl")
                            ts.Dyzl = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "dysj")
                            ts.Dysj = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "spjz")
                            ts.Spjz = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "lb_ymsbj")
                            ts.Lb_ymsbj = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "lb_ymxbj")
                            ts.Lb_ymxbj = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "lb_ymzbj")
                            ts.Lb_ymzbj = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "lb_ymybj")
                            ts.Lb_ymybj = Int32.Parse(xn.InnerText);


                        else if (xn.Name == "fzblgg")
                            ts.Fzblgg = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "fzblgs")
                            ts.Fzblgs = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "blfmbz")
                            ts.Blfmbz = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "hbxtfd")
                            ts.Hbxtfd = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xhmcybz")
                            ts.Xhmcybz = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "lb_bjys")
                            ts.Lb_bjys = xn.InnerText;
                        else if (xn.Name == "dyhfgx")
                            ts.Dyhfgx = xn.InnerText;
                        else if (xn.Name == "dysjcsj")
                            ts.Dysjcsj = Boolean.Parse(xn.InnerText);


                        else if (xn.Name == "dgjzxzj")
                            ts.Dgjzxzj = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "dgjzdcd")
                            ts.Dgjzdcd = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "dgjzxcd")
                            ts.Dgjzxcd = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "dgjzdgs")
                            ts.Dgjzdgs = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "xgjzdgs")
                            ts.Xgjzdgs = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "jtxs")
                            ts.Jtxs = xn.InnerText;
                        else if (xn.Name == "crjgbjl")
                            ts.Crjgbjl = Boolean.Parse(xn.InnerText);


                        else if (xn.Name == "ykhfghz")
                            ts.Ykhfghz = Boolean.Parse(xn.InnerText);

                        else if (xn.Name == "lb_lpyj")
                            ts.Lb_lpyj = xn.InnerText;
                        else if (xn.Name == "lb_lpys")
                            ts.Lb_lpys = xn.InnerText;
                        else if (xn.Name == "lb_lpbj")
                            ts.Lb_lpbj = xn.InnerText;
                        else if (xn.Name == "lpxsfgzf")
                            ts.Lpxsfgzf = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "lpxszl")
                            ts.Lpxszl = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "hzllbblbz")
                            ts.Hzllbblbz = Boolean.Parse(xn.InnerText);

                        else if (xn.Name == "tjbl2xs")
                            ts.Tjbl2xs = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "tjstsl")
                            ts.Tjstsl = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "szsdklbgb")
                            ts.Szsdklbgb = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xlcdcycts")
                            ts.Xlcdcycts = Boolean.Parse(xn.InnerText);
                        else if (xn.Name == "xczdzj")
                            ts.Xczdzj = Int32.Parse(xn.InnerText);
                        else if (xn.Name == "specialNote")
                            ts.SpecialNote = xn.InnerText;
                    }
                }
            }
            catch
            { }
            // A missing file leaves ts null; a file without llzl, or with fewer than 100
            // characters in it, leaves Llzl null or short. In each case every value read from the
            // file is dropped, not just the table. Example: a file with all settings but an empty
            // llzl element returns pure defaults.
            if (ts == null || ts.Llzl == null || ts.Llzl.Length < 100)
            {
                ts = new TableSetup();
                SetValue(ts);
                return ts;
            }
            else
            {
                // Outside the try, so malformed JSON in llzl throws to the caller instead of
                // producing defaults.
                List<string[]> lis = jss.Deserialize<List<string[]>>(ts.Llzl);
                // Rebuilds the Hashtables on the loaded object, since XML never stores them.
                gangjinzhongliang(ts,lis);
                return ts;
            }
            
            
        }
    }
}
