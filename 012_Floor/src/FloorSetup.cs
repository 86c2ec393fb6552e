/*
 * Holds the user-editable settings for slab rebar work: each property carries Category,
 * DisplayName, DefaultValue and Description attributes, and some carry an Editor, so a
 * PropertyGrid can group, label and edit them. The class is marked Serializable, so all of its
 * fields, including the public ones, can be stored as one object. Most properties only wrap a
 * private field. Yes/no options are stored as the 是否 enum, and each such getter copies its value
 * into a public bool field, so those bools are current only after the matching property has been
 * read. Several length-rounding getters reset an out-of-range stored value when they are read, and
 * the zdybh getter rebuilds the has_zdybh lookup table on every read.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;

using Publics;
using System.Collections;
using System.Windows.Forms;
using 工程数据管理;
using Wb_工程名;
namespace Floor
{
    /// <summary>
    /// 设置界面数据
    /// </summary>
    [Serializable]
    public class FloorSetup
    {
        //公共数据编辑
        public enum 是否 { 是, 否 }
        /// <summary>
        /// A PropertyGrid shows these member names as the drop-down choices; bzzbzfs and zzzbzfs
        /// both start at 到支座边.
        /// </summary>
        public enum 负筋标注选项 { 到支座中, 到支座边, 钢筋长度 }
        /// <summary>
        /// dmj_ turns the chosen member into its name with ToString and stores it in bw, so bw
        /// receives one of these three names whenever that getter runs.
        /// </summary>
        public enum 底面筋选项 { 面筋, 底筋, 底筋4 }
        public string xm_bw, tqd;//母材和梯墙段
        public int fgkkd, kzdj = 3;
        public string _lbx = "";//栏选图层

        string _mgcs = "29,28,34,41";
        float _djxs = 1.4f;
        string _jtxs = "小于16搭接,小于22单面焊,小于40套筒";
        string _bjqd = "50";
        是否 _aszpj = 是否.否;
        是否 _xthb = 是否.是;
        是否 _fzjb = 是否.否;
        是否 _scbzcc = 是否.否;
        string _dmhjtcd = "10d";
        /// <summary>
        /// This stays null until zdybh is set. While it is null, the zdybh getter returns null and
        /// leaves has_zdybh as it was.
        /// </summary>
        string[] _zdybh;
        /// <summary>
        /// No setter in this class assigns these bools. Each one is assigned only inside the getter
        /// of its enum property (aszpj_, xthb_, fzjb_, scbzcc_), so after a setter call it keeps
        /// its old value until that getter is read. The initial xthb = true matches the 是 default
        /// of _xthb.
        /// </summary>
        public bool aszpj, xthb = true, fzjb, scbzcc;
        /// <summary>
        /// The key is the trimmed code before the separator and the value is the text after it. The
        /// zdybh getter replaces this table with a new one on each read while _zdybh is not null.
        /// </summary>
        public Hashtable has_zdybh = new Hashtable();

        string _bdj = "C6@200";
        string _srzzcd = "W/2+25";
        是否 _fxbhx = 是否.是;
        是否 _lqcc = 是否.否, _lqcc_4d = 是否.否;
        /// <summary>
        /// The setter stores any value; a value outside 10 to 100 is corrected only when bjcdqz is
        /// read.
        /// </summary>
        int _bjcdqz = 50;
        /// <summary>
        /// These are mirrors set only by the fxbhx_, lqcc_ and lqcc_4d_ getters, in the same way as
        /// the bools above.
        /// </summary>
        public bool fxbhx, lqcc, lqcc_4d;


        string _bfj = "C8@200";
        int _fjwgkj = 20, _fjcdqz = 100, _wzmfjcd = 500, _wzmbh = 120;
        负筋标注选项 _bzzbzfs = 负筋标注选项.到支座边, _zzzbzfs = 负筋标注选项.到支座边;
        是否 _sqbh = 是否.否, _bkw15d = 是否.是, _bjfwhx = 是否.是, _lqfjcd = 是否.否, _wzmpjbz = 是否.是;
        /// <summary>
        /// These are mirrors set only by the sqbh_, bkw15d_, bjfwhx_, lqfjcd_ and wzmpjbz_ getters;
        /// bkw15d starts true to match its 是 default.
        /// </summary>
        public bool sqbh, bkw15d = true, bjfwhx, lqfjcd, wzmpjbz;

        string _fbj = "C6@200";
        int _fbjdj = 150, _fbjcdqz = 250;
        是否 _fbjwg = 是否.否;
        /// <summary>
        /// This is set only when the fbjwg_ getter is read.
        /// </summary>
        public bool fbjwg;

        string _wdj = "C8@200";
        int _wdjdj = 300, _wdjcdqz = 100;

        string _tcj = "C10@150";
        /// <summary>
        /// The dmj_ getter overwrites this with _dmj.ToString(); the initial "面筋" matches the
        /// default 底面筋选项.面筋.
        /// </summary>
        public string bw = "面筋";

        底面筋选项 _dmj = 底面筋选项.面筋;
        int _schb = 50;
        float _xbl = 1,_ybl=1;
        string _ldw = "15d";
        string _dbkj = "50";

        string _fdtcj = "C12@200";
        string[] _ldkj;

        /// <summary>
        /// The fields from here down to sqfs are plain public fields with no property wrapper. A
        /// PropertyGrid lists properties only, so they do not appear among the settings but are
        /// still serialized with the object.
        /// </summary>
        public string zdlx = "请";
        public string ydlx = "请";
        public string jtqy="全1-126跨", pjxx = "";
        public int qscd1 = 9000, qscd2 = 6000, yccd1 = 12000, yccd2 = 9000, cdqz = 500, ckcd = 1000, xtjg = 500;
        public string zwzsj="C30砼",ywzsj="C30砼";
        public int sqfs = 1;

        [Category("1、公共"),
        DisplayName("01.锚固长度"), Editor(typeof(PropertyEditor), typeof(UITypeEditor)),
        DefaultValue("29,28,34,41"), Description("根据抗震等级和砼强度计算,(1、2、3、4级钢)")]
        public string mgcs
        {
            get { return _mgcs; }
            set { _mgcs = value; }
        }
        [Category("1、公共"),
        DisplayName("02.搭接系数"),
        DefaultValue(1.40f), Description("根据接头百分率,(25%=1.2,50%=1.4,100%=1.6)")]
        public float djxs
        {
            get { return _djxs; }
            set { _djxs = value; }
        }
        [Category("1、公共"),
        DisplayName("03.接头型式"),
        DefaultValue("小于16搭接,小于22单面焊,小于40套筒"), Description("从左到右判断,满足左边选项就赋值。")]
        public string jtxs
        {
            get { return _jtxs; }
            set { _jtxs = value; }
        }

        [Category("1、公共"),
        DisplayName("04.可栏选图层"), Editor(typeof(PickupText), typeof(UITypeEditor)), Description("计算底筋、分段通长筋时，可栏选到的图层")]
        public string lbx
        {
            get { return _lbx; }
            set { _lbx = value; }
        }
        [Category("1、公共"),
        DisplayName("05.按设置配筋"),
        DefaultValue(是否.否), Description("如果为是,就不拾取配筋,按设置配筋数据。")]
        public 是否 aszpj_
        {
            // The getter does two things: it returns the enum and sets aszpj to true only for 是. A
            // PropertyGrid reads this getter when it shows the value, which is what brings aszpj
            // up to date after an edit.
            get { if (_aszpj == 是否.是) aszpj = true; else aszpj = false; return _aszpj; }
            set { _aszpj = value; }
        }
        [Category("1、公共"),
       DisplayName("06.布筋起点"), Editor(typeof(PropertyEditor), typeof(UITypeEditor)),
       DefaultValue("50"), Description("第一根钢筋与支座简的距离。")]
        public string bjqd
        {
            get { return _bjqd; }
            set { _bjqd = value; }
        }
        [Category("1、公共"),
       DisplayName("07.相同合并"),
       DefaultValue(是否.是), Description("如果为是,拾取数据时,相同合并为一个编号。")]
        public 是否 xthb_
        {
            // This follows the same pattern as aszpj_: each read writes true or false into xthb
            // before the enum is returned.
            get { if (_xthb == 是否.是) xthb = true; else xthb = false; return _xthb; }
            set { _xthb = value; }
        }
        [Category("1、公共"),
       DisplayName("08.非正交板"),
       DefaultValue(是否.否), Description("对非正交的支座线,计算负筋或通长筋需设置为是。")]
        public 是否 fzjb_
        {
            get { if (_fzjb == 是否.是) fzjb = true; else fzjb = false; return _fzjb; }
            set { _fzjb = value; }
        }
        [Category("1、公共"),
       DisplayName("09.删除标注尺寸"),
       DefaultValue(是否.否), Description("设置为是,拾取板筋或负筋的时候删除钢筋线和标注。")]
        public 是否 scbzcc_
        {
            get { if (_scbzcc == 是否.是) scbzcc = true; else scbzcc = false; return _scbzcc; }
            set { _scbzcc = value; }
        }
        [Category("1、公共"),
       DisplayName("10.单面焊接头长度"),
       DefaultValue("10d"), Description("")]
        public string dmhjtcd
        {
            get { return _dmhjtcd; }
            set { _dmhjtcd = value; }
        }
        [Category("1、公共"),
       DisplayName("11.自定义编号"), Description("拾取配筋时调用的,编号对应配筋")]
        public string[] zdybh
        {
            // Each read rebuilds has_zdybh and rewrites the entries of _zdybh in place. The first
            // space or colon found in an entry becomes the target of Replace, so every occurrence
            // of that character in the entry is changed to a space.
            get
            {
                // The empty catch swallows any exception. Entries after a failing one are then not
                // added, has_zdybh keeps the entries added before it, and the array is still
                // returned.
                try
                {
                    if (_zdybh != null)
                    {
                        // Building a fresh table on every read means entries removed from the
                        // array also leave the lookup, and repeated reads do not hit duplicate
                        // keys from an earlier pass.
                        has_zdybh = new Hashtable();
                        string[] data;
                        int i;
                        for (i = 0; i < _zdybh.Length; i++)
                        {

                            // kg1 is the position of the first separator; -1 means the entry has
                            // none and is split as it stands.
                            int kg1 = _zdybh[i].IndexOfAny(new char[] { ' ', ' ', ':' });
                            if (kg1 > -1)
                            {
                                _zdybh[i] = _zdybh[i].Replace(_zdybh[i].Substring(kg1, 1), " ");
                            }
                            // Example: "B1:C8@200" first becomes "B1 C8@200", which splits into
                            // ["B1","C8@200"]. For "B1 C8@200:X" the separator found first is the
                            // space, so the colon stays and the split gives ["B1","C8@200:X"].
                            data = _zdybh[i].Split(' ');
                            // From the examples above, the key is "B1" and the value is "C8@200";
                            // a third part is joined back with a colon, so "B1 C8@200 X" stores
                            // "C8@200:X". An entry with no separator leaves data with one element,
                            // so data[1] throws and the catch above ends the pass. A repeated key
                            // makes Add throw in the same way.
                            has_zdybh.Add(data[0].Trim(), data[1].Trim() + (data.Length > 2 ? ":" + data[2] : ""));
                        }
                    }
                }
                catch { }
                // This returns the array after the in-place rewrites, so a caller or the grid sees
                // the separators already changed to spaces.
                return _zdybh;
            }
            set { _zdybh = value; }
        }

        [Category("2、底筋"),
       DisplayName("01.未注明板底筋"),
       DefaultValue("C6@200"), Description("")]
        public string bdj
        {
            get { return _bdj; }
            set { _bdj = value; }
        }
        [Category("2、底筋"),
       DisplayName("02.伸入支座长度"), Editor(typeof(PropertyEditor), typeof(UITypeEditor)),
       DefaultValue("W/2+25"), Description("伸入支座的长度,W表示支座宽")]
        public string srzzcd
        {
            get { return _srzzcd; }
            set { _srzzcd = value; }
        }
        [Category("2、底筋"),
       DisplayName("03.板筋长度取整"),
       DefaultValue(50), Description("为下料减少尺寸种类,可以设置10-100之间")]
        public int bjcdqz
        {
            get
            {
                // Example: a stored 5 or 150 makes this read write 50 back into _bjcdqz and return
                // 50, while 80 is returned unchanged.
                if (_bjcdqz < 10 || _bjcdqz > 100) _bjcdqz = 50;
                return _bjcdqz;
            }
            set { _bjcdqz = value; }
        }
        [Category("2、底筋"),
       DisplayName("04.底筋画线"),
       DefaultValue(是否.是), Description("排布图是否画钢筋线。")]
        public 是否 fxbhx_
        {
            get { if (_fxbhx == 是否.是) fxbhx = true; else fxbhx = false; return _fxbhx; }
            set { _fxbhx = value; }
        }
        [Category("2、底筋"),
        DisplayName("05.量取长度"),
        DefaultValue(是否.否), Description("栏选不了的可以设置为是,用量取尺寸的方式。")]
        public 是否 lqcc_
        {
            get { if (_lqcc == 是否.是) lqcc = true; else lqcc = false; return _lqcc; }
            set { _lqcc = value; }
        }
        [Category("2、底筋"),
        DisplayName("06.量取长度_4点"),
        DefaultValue(是否.否), Description("设置为是时量取4点自动结束,减少右键的使用。")]
        public 是否 lqcc_4d_
        {
            get { if (_lqcc_4d == 是否.是) lqcc_4d = true; else lqcc_4d = false; return _lqcc_4d; }
            set { _lqcc_4d = value; }
        }

        [Category("3、负筋"),
       DisplayName("01.未注明负筋"),
       DefaultValue("C8@200"), Description("")]
        public string bfj
        {
            get { return _bfj; }
            set { _bfj = value; }
        }
        [Category("3、负筋"),
        DisplayName("02.拾取板厚"),
        DefaultValue(是否.否), Description("设为True拾取负筋两端的板厚数据")]
        public 是否 sqbh_
        {
            get { if (_sqbh == 是否.是) sqbh = true; else sqbh = false; return _sqbh; }
            set { _sqbh = value; }
        }
        [Category("3、负筋"),
        DisplayName("03.边跨弯15d"),
        DefaultValue(是否.是), Description("在梁的一端会按15d弯折,只有栏选才起作用")]
        public 是否 bkw15d_
        {
            get { if (_bkw15d == 是否.是) bkw15d = true; else bkw15d = false; return _bkw15d; }
            set { _bkw15d = value; }
        }
        [Category("3、负筋"),
        DisplayName("04.布筋范围画线"),
        DefaultValue(是否.是), Description("设为是,可以多次量取布筋范围,并在量取过的画线标记")]
        public 是否 bjfwhx_
        {
            get { if (_bjfwhx == 是否.是) bjfwhx = true; else bjfwhx = false; return _bjfwhx; }
            set { _bjfwhx = value; }
        }
        [Category("3、负筋"),
        DisplayName("05.量取负筋长度"),
        DefaultValue(是否.否), Description("设为是,用量取尺寸的方式,不会画负筋线")]
        public 是否 lqfjcd_
        {
            get { if (_lqfjcd == 是否.是) lqfjcd = true; else lqfjcd = false; return _lqfjcd; }
            set { _lqfjcd = value; }
        }
        [Category("3、负筋"),
        DisplayName("06.未注明配筋标注"),
        DefaultValue(是否.是), Description("设为是,栏选的时,没标注配筋的就自动加上")]
        public 是否 wzmpjbz_
        {
            get { if (_wzmpjbz == 是否.是) wzmpjbz = true; else wzmpjbz = false; return _wzmpjbz; }
            set { _wzmpjbz = value; }
        }
        [Category("3、负筋"),
        DisplayName("07.负筋弯勾扣减"),
        DefaultValue(30), Description("板厚减去本设置值,即为弯勾长度")]
        public int fjwgkj
        {
            get { return _fjwgkj; }
            set { _fjwgkj = value; }
        }
        [Category("3、负筋"),
        DisplayName("08.负筋长度取整"),
        DefaultValue(100), Description("为下料减少尺寸种类,可以设置10-200之间")]
        public int fjcdqz
        {
            get
            {
                // The limits here are 10 to 200 with a fallback of 100: a stored 250 is reset to
                // 100 when read.
                if (_fjcdqz < 10 || _fjcdqz > 200) _fjcdqz = 100;
                return _fjcdqz;
            }
            set { _fjcdqz = value; }
        }
        [Category("3、负筋"),
        DisplayName("09.未注明负筋长度"),
        DefaultValue(500), Description("没有注明尺寸的负筋,按此长度计算")]
        public int wzmfjcd
        {
            get { return _wzmfjcd; }
            set { _wzmfjcd = value; }
        }
        [Category("3、负筋"),
        DisplayName("10.未注明板厚"),
        DefaultValue(120), Description("如果不拾取板厚就以此板厚计算")]
        public int wzmbh
        {
            get { return _wzmbh; }
            set { _wzmbh = value; }
        }
        [Category("3、负筋"),
        DisplayName("11.边支座标注方式"),
        DefaultValue(负筋标注选项.到支座边), Description("根据图纸说明选项")]
        public 负筋标注选项 bzzbzfs
        {
            get { return _bzzbzfs; }
            set { _bzzbzfs = value; }
        }
        [Category("3、负筋"),
        DisplayName("12.中支座标注方式"),
        DefaultValue(负筋标注选项.到支座边), Description("根据图纸说明选项")]
        public 负筋标注选项 zzzbzfs
        {
            get { return _zzzbzfs; }
            set { _zzzbzfs = value; }
        }

        [Category("4、分布筋"),
       DisplayName("01.未注明分布筋"),
       DefaultValue("C6@200"), Description("")]
        public string fbj
        {
            get { return _fbj; }
            set { _fbj = value; }
        }
        [Category("4、分布筋"),
       DisplayName("02.分布筋搭接"),
       DefaultValue(150), Description("与负筋搭接长度,图集为150")]
        public int fbjdj
        {
            get { return _fbjdj; }
            set { _fbjdj = value; }
        }
        [Category("4、分布筋"),
        DisplayName("03.分布筋长度取整"),
        DefaultValue(250), Description("为下料减少尺寸种类,可以设置10-500之间")]
        public int fbjcdqz
        {
            get
            {
                // The fallback here is 50, not the 250 the field starts with: a stored 600 or 5
                // reads back as 50 and is saved that way.
                if (_fbjcdqz < 10 || _fbjcdqz > 500) _fbjcdqz = 50;
                return _fbjcdqz;
            }
            set { _fbjcdqz = value; }
        }

        [Category("4、分布筋"),
        DisplayName("04.分布筋弯勾"),
        DefaultValue(是否.否), Description("一级钢是否弯勾,设置为是有弯勾")]
        public 是否 fbjwg_
        {
            get { if (_fbjwg == 是否.是) fbjwg = true; else fbjwg = false; return _fbjwg; }
            set { _fbjwg = value; }
        }
        [Category("5、温度筋"),
       DisplayName("01.未注明温度筋"),
       DefaultValue("C8@200"), Description("")]
        public string wdj
        {
            get { return _wdj; }
            set { _wdj = value; }
        }
        [Category("5、温度筋"),
       DisplayName("02.温度筋搭接长度"),
       DefaultValue(300), Description("与负筋搭接长度")]
        public int wdjdj
        {
            get { return _wdjdj; }
            set { _wdjdj = value; }
        }
        [Category("5、温度筋"),
        DisplayName("03.温度筋长度取整"),
        DefaultValue(100), Description("为下料减少尺寸种类,可以设置10-500之间")]
        public int wdjcdqz
        {
            get
            {
                // The limits are 10 to 500 with a fallback of 100, applied only when the value is
                // read, as for the other rounding settings.
                if (_wdjcdqz < 10 || _wdjcdqz > 500) _wdjcdqz = 100;
                return _wdjcdqz;
            }
            set { _wdjcdqz = value; }
        }

        [Category("6、通长筋"),
        DisplayName("01.未注明通长筋"),
        DefaultValue("C10@150"), Description("")]
        public string tcj
        {
            get { return _tcj; }
            set { _tcj = value; }
        }
        [Category("6、通长筋"),
        DisplayName("02.底筋或面筋"),
        DefaultValue(底面筋选项.面筋), Description("根据此选项画出底筋或面筋")]
        public 底面筋选项 dmj_
        {
            // Each read refreshes bw, so code that uses bw sees the current choice only after dmj_
            // has been read.
            get { bw = _dmj.ToString(); return _dmj; }
            set { _dmj = value; }
        }
        [Category("6、通长筋"),
       DisplayName("03.两端弯折"),
       DefaultValue("15d"), Description("两端弯勾长度,可以输入两个不同的值,用逗号分隔")]
        public string ldw
        {
            get { return _ldw; }
            set { _ldw = value; }
        }
        [Category("6、通长筋"),
       DisplayName("04.到边扣减"),
       DefaultValue("50"), Description("到边扣减长度,可以输入两个不同的值,用逗号分隔,可以输入负数")]
        public string dbkj
        {
            get { return _dbkj; }
            set { _dbkj = value; }
        }
        [Category("6、通长筋"),
        DisplayName("05.X比例"), Editor(typeof(PickupText), typeof(UITypeEditor)),
        DefaultValue(1.0f), Description("计算斜坡板用的,是斜边和投影长度比")]
        public float xbl
        {
            // This is stored as given, with no range check, unlike the rounding settings.
            get { return _xbl; }
            set { _xbl = value; }
        }
        [Category("6、通长筋"),
        DisplayName("06.Y比例"), Editor(typeof(PickupText), typeof(UITypeEditor)),
        DefaultValue(1.0f), Description("计算斜坡板用的,是斜边和投影长度比")]
        public float ybl
        {
            get { return _ybl; }
            set { _ybl = value; }
        }

        [Category("6、通长筋"),
       DisplayName("07.缩尺合并"),
       DefaultValue(50), Description("多线段拾取时用,相差小于此数据就和前一个数据合并")]
        public int schb
        {
            get { return _schb; }
            set { _schb = value; }
        }

        [Category("7、分段通长筋"),
       DisplayName("01.分段通长筋配筋"),
       DefaultValue("C12@200"), Description("")]
        public string fdtcj
        {
            get { return _fdtcj; }
            set { _fdtcj = value; }
        }
        [Category("7、分段通长筋"),
        DisplayName("02.两端扣减选项"), Description("两端扣减的下拉框中显示的内容。")]
        public string[] ldkj
        {
            // Unlike zdybh, this array is returned untouched: no parsing or side effect, and it is
            // null until it is set.
            get { return _ldkj; }
            set { _ldkj = value; }
        }

      
    }
}
