/*
 * Holds five per-instance text settings plus static find and replace histories that last for the
 * whole process.
 */
using System;

namespace Tool
{
	[Serializable]
	public class ToolSetup
	{
		public string logo_yctm;

		public string xm_yctm;

		public string bt_yctm;

		public string bhqz_yctm;

		public string qsbh_yctm;

		public static string chazhao;

		public static string tihuan;

		public ToolSetup()
		{
			logo_yctm = "";
			xm_yctm = "";
			bt_yctm = "";
			bhqz_yctm = "";
			qsbh_yctm = "";
		}

		static ToolSetup()
		{
			chazhao = "";
			tihuan = "";
		}
	}
}
