using System;
using System.Collections.Generic;

namespace Wall {
    /// <summary>
    /// Marked [Serializable] so the saved dialog choices can be written out and read back; renaming
    /// or retyping a field changes what older saved data maps to.
    /// </summary>
    [Serializable]
    public class WallSetup {
        //对话框记录
        public string xm_bw = ""; //项目
        /// <summary>
        /// Dialog on/off choices start at these defaults until saved values replace them.
        /// </summary>
        public bool xscj = false;
        public bool xsfjj = false; //是否岩板都是附加筋  主要用于400或800厚板的判断
        public bool hbsjsj = true;         //横板上截钢筋
        public bool hbspjsj = false;       //横板顶部最上皮不截钢筋

        public int kzdj = 3;      //受控的单击
        public string tqd = "HPB300";
        public string mgcs = "29,28,34,41"; //锚固长度倍数, 按级别A,B,C,D (同楼板)
        /// <summary>
        /// Float field with default 1.4; djxs1 further down holds a separate string value.
        /// </summary>
        public float djxs = 1.4f; //墙系数

        public int mrbhc = 25;
        public int qdbhc = 50;

        public string spjdbwz = "15";//上皮筋顶部处理: 两端弯折为直径的倍数
        public string bjqd = "默认";  //板筋墙顶 默认(四舍五入), 进, 或两端扣减毫米数

        public string jtxs = "2@100";
        public HashSet<string> ldwz = new HashSet<string>(); //楼顶位置


        public string bw = "";       //板位
        public string lghbh = "";    //楼个或编号
        public string lg = "";       //楼个

        public string cjmw = ""; //层间名称
        public string jcncd = ""; //基础内层单

        public string jd1 = "";   //净底1
        public string jd2 = "";

        public string dmw = ""; //底名为

        public string cg = "";  //厂个
        public string qh = "";  //墙高
        public string sj = "";  //实际
        public string spj = ""; //上皮筋


        public string lckj = "";  //连接块筋
        public string ldkj = "";  //拉筋块
        public string zwz = "";
        public string ywz = "";
        public string cd1 = "";  //长度

        public string djxs1 = "";

        public bool sqpj = true; //水平筋
        public bool sqqh = true; //墙筋
        public bool hzjt = true; //拉筋

        public bool bzpj = true;  //拉筋
        public bool fzjq = false; //附加筋弯曲长度


        /// <summary>
        /// The constructor seeds ldwz with seven default positions, so a fresh setup is never
        /// empty; being a HashSet, adding the same position again has no effect.
        /// </summary>
        public WallSetup() {
            ldwz.Add("位置1");
            ldwz.Add("位置2");
            ldwz.Add("位置3");
            ldwz.Add("位置4");
            ldwz.Add("位置5");
            ldwz.Add("位置6");
            ldwz.Add("位置7");
        }
    }
}
