using System;
using System.Collections.Generic;

namespace LANMEREX
{
    /// <summary>
    /// 土木计算的设置，存为设置目录下的 LANMEREXSetup.dat
    /// </summary>
    [Serializable]
    public class LANMEREXSetup
    {
        public List<int> colWidth;//列宽
    }
}
