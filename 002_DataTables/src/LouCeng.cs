/*
 * Holds a name and a list of GouJian. Clone returns a deep copy made by round-tripping the object
 * through BinaryFormatter in memory.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace DataTables
{
    [Serializable]
    public class LouCeng : ICloneable
    {
        public string name;
        public List<GouJian> lisGouJian;
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Object Clone()
        {
            MemoryStream ms = new MemoryStream();
            BinaryFormatter bf = new BinaryFormatter();
            // Serialization succeeds only if every object reachable from this one is marked
            // Serializable.
            bf.Serialize(ms, this);
            // The stream must be rewound before it is read back.
            ms.Position = 0;
            return (bf.Deserialize(ms) as LouCeng);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LouCeng()
        {
            // Any instance built by this constructor starts with an empty, non-null list.
            lisGouJian = new List<GouJian>();
        }                             
    }

    /// <summary>
    /// 构件，楼层的组成
    /// </summary>
    [Serializable]
    public class GouJian
    {
    }
}
