using System.Xml.Serialization;

namespace Publics
{
	/// <summary>
	/// This is marked serializable so it can be saved and loaded as a whole. Every field is public
	/// so XmlSerializer can round-trip it.
	/// </summary>
	[System.Serializable]
	public class GlobalSetup
	{
		public string tjbb; //统计报表，生产管理或者经营管理 和 tabcontrol 项目选择
		public float gssrsz; //固定资产
		public string gjbbfbl; //成本统计
		public string dszdbc; //值班保存形式
		public bool kqyyts; // 设置是否 运用提示
		public bool xtyyts;//设置系统运用提示
		public string yjgfh;//令牌服务器
		public string ejgfh;//采油值班保存路径
		public string sjgfh;//测试
		public string sijgfh;//现场值班保存路径
		public string bzys;//班组颜色
		public float bzzg;//班组工资上限
		public float bzzk;//班组扣工资比例
		public float hxxk;//核销扣款
		//分段通长筋的图层和标注位置
		public static string mymiddledx = "分段通长筋", mymulinedx = "分段通长筋上下", qhjxdx = "竖向钢筋标注", mulinedx = "横向钢筋标注", mydbcdx = "分区线";
		public static string bzwz_中对齐 = "中对齐", bzwz_左下角 = "左下角", bzwz_多排Text = "多排";
		public static System.Data.DataTable jiantu0 = new System.Data.DataTable { Columns = { "Jiantuh", "Bjjg" } };//简图边角结构
		public int sqhwzys;//申请货物的颜色设置，文本框颜色
		public int gldydx;//系统查询打印几行
		public string tcgl;//退出系统时的方式
        /// <summary>
        /// Only 1, 2 or 3 are meaningful, as listed above.
        /// </summary>
        public int toolStrip_location;//toolStrip样式，有Win7，Win8和Win10样式可选择；1：Win7样式，2：Win8样式，3：Win10样式


        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public GlobalSetup()
		{
			// These are defaults only; a deserialized copy overwrites any field that is present in
			// the saved data.
			toolStrip_location = 1;
			this.tjbb = ""; //统计报表，生产管理或者经营管理 和 tabcontrol 项目选择
			this.gssrsz = (float)0.35; //固定资产
			// This holds five comma-separated values, all starting at 0.
			this.gjbbfbl = "0,0,0,0,0"; //成本统计
			// Entries are separated by "|", and each entry uses "*" between its parts.
			this.dszdbc = "扩展名*Excel文件(*.xls)|表PDF文件(*.pdf)|时间格式*服务器路径(*.fw)";
			this.kqyyts = true; // 设置是否 运用提示
			this.xtyyts = true;//设置系统运用提示
			this.yjgfh = @"ftp://10.100.201.251/SetData.mdb";
			this.ejgfh = @"\\10.100.201.251\设备工艺管理系统\数据交换\接受\示例数据自动传输接口\MODBDATA";
			this.sjgfh = @"\\10.100.201.251\设备工艺管理系统\数据交换\接受\示例数据自动传输接口\MODBDATA";
			this.sijgfh = @"\\10.100.201.251\设备工艺管理系统\数据交换\接受\示例数据自动传输接口\MODBDATA";
			// This holds four comma-separated numbers, starting as 0,0,255,255.
			this.bzys = "0,0,255,255";//班组
			this.bzzg = (float)300;//班组工资
			this.bzzk = (float)0.7;//班组题款
			this.hxxk = 40;//　核销扣款
			this.sqhwzys = 0;//申请货物的颜色设置
			// This caps the printed query rows at 100 by default.
			this.gldydx = 100;//查询报表打印几行
		}
	}
}
