/*
 * Pairs a serializable per-instance record (dqsz, time, four-slot string arrays, data fields) with
 * process-wide static settings, including a display scale and a state value that only Cal can
 * change.
 */
using System;

namespace Publics
{
    [Serializable]
    public class EssInfo
    {
        public string dqsz;
        /// <summary>
        /// Computed once, when the type is first used, so later changes to the current directory
        /// don't alter it; it ends with a backslash.
        /// </summary>
        public static string dqszPath = Environment.CurrentDirectory + "\\";
        public float time;
        public static float maxTime = 0f;
        public static string id = "";
        private static int _state = 0;

        /// <summary>
        /// Read-only outside the class; writes go through Cal.
        /// </summary>
        public static int state
        {
            get { return _state; }
        }
        public double update;
        public double recordDate;
        public static string versions = "H10.21.18.06.15";
        public static string LAN_Ip = "";
        public string[] cnn_arr;
        public string[] cnn1_arr;
        public string[] cnn2_arr;
        public static string szbl = "";
        public static float xtxsbl = 1f;//显示比例
        public string data1 = "";
        public string data2 = "";
        public string data3 = "";
        public string data4 = "";
        public static void Cal(int i)
        {
            _state = i;
        }

        public EssInfo()
        {
            dqsz = "123456";
            time = 0f;
            // Each array starts with four null entries.
            cnn_arr =new string[4];
            cnn1_arr= new string[4];
            cnn2_arr = new string[4];
        }
    }
}
