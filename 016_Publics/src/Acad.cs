/*
 * Drives a connected AutoCAD session through the ToCAD wrappers: it connects and sets up a text
 * style, plays spoken or recorded prompts, lets the user pick text, points and lines, switches
 * layers on and off, and draws lines, polylines and text. ConnectCAD stores the static g_setup,
 * which the prompt and rebar-text methods read, so ConnectCAD has to run first. NewBoFang has to
 * run before BoFang uses the system voice. The fields c_Text, c_PLine and c_Line are shared
 * scratch slots: each pick or draw overwrites them, and later calls modify whatever entity they
 * hold. DimensionReinforcingBarsLength1 reads a digit code out of each selected polyline's
 * Thickness, and DrawPolyLine can set that same property.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.IO;
using ToCAD;
using System.Media;
using System.Windows.Forms;
using System.Speech.Synthesis;
using Microsoft.VisualBasic;

namespace Publics
{
    /// <summary>
    /// 和CAD相关的类
    /// </summary>
    public partial class Acad : Methods
    {
        /// <summary>
        /// Hold the entity most recently picked or created by the methods below. Each call
        /// overwrites them, and DrawLine with a colour depends on c_Line still holding the line it
        /// just drew.
        /// </summary>
        Entity c_Text, c_PLine, c_Line, c_Arc;
        /// <summary>
        /// 系统设置(语音、文字样式等)
        /// </summary>
        public static GlobalSetup g_setup;

        #region 用户交互

        /// <summary>
        /// 连接AutoCAD
        /// </summary>
        /// <returns></returns>
        public bool ConnectCAD(GlobalSetup Gsetup = null)
        {
            // On a successful connection g_setup is replaced even when Gsetup is null. A null
            // setup makes BoFang return false without sound, and the rebar pickers fail when they
            // read its fields. When a setup is given, its style name bzys is created and activated
            // with width factor 0.8.
            if (Apption.Connect(true, true))
            {
                g_setup = Gsetup;
                if (g_setup != null) TextTypy(g_setup.bzys, 0.8f);
                return true;
            }
            else return false;
        }
        /// <summary>
        /// 控制AutoCAD窗体显示
        /// </summary>
        /// <param name="s">状态指示，=-1：最大化窗口，=1：最小化窗口，其他：还原窗口</param>
        public void SetWindow(int s)
        {
            // Only 1 and -1 lead to a call; any other value leaves the window unchanged.
            // Exceptions from the window calls are swallowed.
            try
            {
                if (s == 1)
                    Apption.MinWindow();
                else if (s == -1) Apption.MaxWindow();
            }
            catch { }
        }
        /// <summary>
        /// 语音播放
        /// </summary>
        static SpeechSynthesizer reader;
        /// <summary>
        /// Creates the synthesizer that BoFang uses in system-voice mode. BoFang reads reader
        /// without a null check, so this must run before that mode is used.
        /// </summary>
        public static void NewBoFang()
        {
            reader = new SpeechSynthesizer();
            reader.SpeakAsync("");
        }
        /// <summary>
        /// Plays a prompt only when a setup exists and its kqyyts flag is set. xtyyts selects the
        /// speech synthesizer; otherwise the file StartupPath\cs\&lt;txt&gt;.mp3 is played if it
        /// exists. Returns true only when playback was started, so a missing file or disabled
        /// prompts give false.
        /// </summary>
        public static bool BoFang(string txt)
        {
            bool brs = false;
            if (g_setup != null)
                if (g_setup.kqyyts)
                {
                    if (g_setup.xtyyts)
                    {
                        // Pending speech is cancelled first, so the newest prompt starts at once
                        // instead of queueing behind older ones.
                        reader.SpeakAsyncCancelAll();
                        reader.SpeakAsync(txt);
                        brs = true;
                    }
                    else
                    {
                        string mp3 = Application.StartupPath + "\\cs\\" + txt + ".mp3";
                        if (File.Exists(mp3))
                        {
                            player.SoundLocation = mp3;
                            player.LoadAsync();
                            player.Play();
                            brs = true;
                        }
                    }
                }
            return brs;
        }
        /// <summary>
        /// Unlike BoFang, ignores every g_setup flag and plays the named file whenever it exists.
        /// Nothing is returned, and a missing file is silently skipped.
        /// </summary>
        public void BoFang_bool(string txt)
        {
            string mp3 = Application.StartupPath + "\\cs\\" + txt + ".mp3";
            if (File.Exists(mp3))
            {
                player.SoundLocation = mp3;
                player.LoadAsync();
                player.Play();
            }
        }


        /// <summary>
        /// 交互方式选择实体
        /// </summary>
        /// <returns></returns>
        private SelectionSet mySelectionSets()
        {
            // Selection without a filter, so any entity type on any layer can be picked.
            SelectionSet _ss = new SelectionSet();
            _ss.SelectOnScreen();
            return _ss;
        }
        /// <summary>
        /// 交互方式选择实体
        /// </summary>
        /// <param name="entity">图元类型</param>
        /// <param name="layer">图层名称</param>
        /// <returns></returns>
        private static SelectionSet mySelectionSets(string entity, string layer)
        {
            // Builds a filter from parallel arrays of DXF group codes and values: code 0 is the
            // entity type and code 8 the layer name. Example: ("LINE", "A") gives codes {0, 8} and
            // values {"LINE", "A"}; an empty layer gives only {0} and {"LINE"}, so any layer is
            // accepted.
            SelectionSet _ss = new SelectionSet();
            int c = 1;
            if (layer != "") c++;
            short[] s = new short[c];
            object[] v = new object[c];
            s[0] = 0;
            v[0] = entity;
            if (layer != "")
            {
                s[1] = 8;
                v[1] = layer;
            }
            _ss.SelectOnScreen(s, v);
            return _ss;
        }
        /// <summary>
        /// 角度转换为弧度
        /// </summary>
        /// <param name="hd">弧度</param>
        /// <returns></returns>
        private double RadianChange(double hd)
        {
            // Folds an angle above π to 2π minus the angle, giving a result in 0..π for inputs up
            // to 2π. Example: 3π/2 becomes π/2, while π/4 is returned unchanged.
            double wdss = hd;
            if (hd > Math.PI) wdss = Math.Abs(wdss - 2 * Math.PI);
            return wdss;
        }
        /// <summary>
        /// 获取两点确定的弧度值
        /// </summary>
        /// <param name="ptSt">起点</param>
        /// <param name="ptEd">终点</param>
        /// <returns></returns>
        public double PointToRadian(double[] ptSt, double[] ptEd)
        {
            return Utility.AngleFromXAxis(ptSt, ptEd);
        }
        /// <summary>
        /// 交互方式获取数字
        /// </summary>
        /// <param name="info">提示信息</param>
        /// <param name="num">所获取的数字</param>
        /// <returns></returns>
        public int PromptInputNumber(string info, int num)
        {
            // A result of -1 is treated as no input and replaced by num, so an entered -1 can't be
            // told apart from the default.
            int rn = Utility.GetInteger(info);
            if (rn == -1) rn = num; 
            return rn;
        }
        /// <summary>
        /// 交互方式获取字符
        /// </summary>
        /// <param name="info">提示信息</param>
        /// <param name="str">所获取的字符</param>
        /// <returns></returns>
        public string PromptInputString(string info, string str)
        {
            // An empty reply falls back to str, which lets callers pass the expected value as a
            // default.
            string rn = Utility.GetString(false, info);
            if (rn == "") rn = str;
            return rn;
        }
        /// <summary>
        /// 交互方式提示信息
        /// </summary>
        /// <param name="info"></param>
        public void PromptMessage(string info)
        {
            try
            {
                // Uses an entity pick only to show info and wait for the user. The picked entity
                // is discarded, and any exception from the pick is swallowed.
                Utility.GetEntity(info);           
            }
            catch { }
        }

        /// <summary>
        /// Adds a style named bzys and gives fonts only to the three names tested below; other
        /// names keep the style's existing fonts. Then it applies the width factor bzzk and makes
        /// the style current. If setting the font files fails, a message is shown and width and
        /// activation still run. Any other failure skips the remaining steps silently.
        /// </summary>
        public void TextTypy(string bzys,float bzzk)//生成文字样式
        {
            try
            {
                TextStyle _ts = Document.AddTextStyle(bzys);
                if (bzys == "图框新宋体")
                {
                    _ts.Font = new FontType("新宋体");
                }
                else if (bzys == "宋体")
                {
                    _ts.Font = new FontType("宋体");
                }
                else if (bzys == "图框初始")
                {
                    try
                    {
                        _ts.FontFile = @"simhei.ttf";
                        _ts.BigFontFile = "大宋常规.shx";
                    }
                    catch
                    {
                        MessageBox.Show("缺失方正字体，请完整安装字体库", "温馨提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
                _ts.Width = bzzk;
                Document.ActiveTextStyle(bzys);
            }
            catch
            {
            }
        }
        #endregion
        #region 图层操作
        /// <summary>
        /// 替换命令
        /// </summary>
        /// <param name="pj"></param>
        /// <param name="yjg"></param>
        /// <param name="ejg"></param>
        /// <param name="sjg"></param>
        /// <param name="sijg"></param>
        /// <returns></returns>
        public string thgjfh(string pj, string yjg, string ejg, string sjg, string sijg)
        {
            // Maps the four configured grade symbols to letters: fourth to B, third to C, second
            // to D, first to E. Example: with yjg "X", "X12@200" becomes "E12@200". Order matters:
            // a later symbol that equals an earlier inserted letter would rewrite it. An empty
            // symbol makes string.Replace throw ArgumentException.
            pj = pj.Replace(sijg, "B");
            pj = pj.Replace(sjg, "C");
            pj = pj.Replace(ejg, "D");
            pj = pj.Replace(yjg, "E");
            return pj;
        }
        /// <summary>
        /// 添加图层
        /// </summary>
        /// <param name="layerName">图层名称</param>
        /// <param name="color">图层颜色</param>
        public void AddLayer(string layerName, int color)
        {
            // The new layer gets the colour and also becomes current, so everything drawn
            // afterwards lands on it until another layer is activated.
            Layer layer = Layers.Add(layerName);
            layer.Color = color;
            Document.ActiveLayer(layerName);
        }
        /// <summary>
        /// 目标图层
        /// </summary>
        /// <param name="layerName">目标图层名称</param>
        public void AsCurrentLayer(string layerName)
        {
            Document.ActiveLayer(layerName);
        }
        /// <summary>
        /// 显示或关闭全部图层
        /// </summary>
        /// <param name="OnOff"></param>
        public void ShowOrOffAllLayer(bool OnOff)
        {
            for (int i = 0; i < Layers.Count; i++)
            {
                Layers.Item(i).LayerOn = OnOff;
            }
        }
        /// <summary>
        /// 显示或关闭指定图层
        /// </summary>
        /// <param name="layerName">图层名称</param>
        /// <param name="OnOff"></param>
        public void ShowOrOffLayer(string[] layerName, bool OnOff)
        {
            // Compares names exactly and stops at the first matching layer. Names with no matching
            // layer are ignored.
            for (int i = 0; i < layerName.Length; i++)
            {
                for (int j = 0; j < Layers.Count; j++)
                {
                    if (layerName[i].Equals(Layers.Item(j).Name))
                    {
                        Layers.Item(j).LayerOn = OnOff;
                        break;
                    }
                }
            }
        }
        /// <summary>
        /// 关闭其他图层
        /// </summary>
        /// <param name="layerName"></param>
        /// <param name="OnOff"></param>
        public void CloseOtherLayer(string[] layerName, bool OnOff)
        {
            // A layer is left alone when its name is a substring of any given entry, not only when
            // it is equal to one. Example: with {"WALL-A"}, both "WALL-A" and "WALL" are kept, and
            // every other layer gets OnOff.
            for (int i = 0; i < Layers.Count; i++)
            {
                bool b = false;
                for (int j = 0; j < layerName.Length; j++)
                {
                    if (layerName[j].Contains(Layers.Item(i).Name))
                    {
                        b = true;
                        break;
                    }
                }
                if (!b)
                    Layers.Item(i).LayerOn = OnOff;
            }
        }
        /// <summary>
        /// 获取指定实体类型的图层名称
        /// </summary>
        /// <param name="entity">实体类型</param>
        /// <returns>图层名称</returns>
        public string[] GetLayerName(string entity, string original)
        {
            // Returns null when the user selects nothing of the given type, even if original lists
            // layers. Otherwise the comma-separated names in original are merged with the layers
            // of the picked entities. The HashSet removes duplicates, and Array.Sort orders the
            // result. Example: original "A,B" with picks on B and C gives {A, B, C}.
            string[] layerName = null;
            SelectionSet sellines = mySelectionSets(entity, "");
            int selsize = sellines.Count;
            if (selsize > 0)
            {
                HashSet<string> MyLayers = new HashSet<string>();
                if (original != null && original != "")
                {
                    string[] original_array = original.Split(',');
                    for (int i = 0; i < original_array.Length; i++)
                    {
                        MyLayers.Add(original_array[i]);
                    }
                }
                for (int i = 0; i < selsize; i++)
                {
                    MyLayers.Add(sellines[i].Layer.ToString());
                }
                layerName = new string[MyLayers.Count];
                MyLayers.CopyTo(layerName);
                Array.Sort(layerName);
            }
            return layerName;
        }
        /// <summary>
        /// 获取所选实体的图层名称
        /// </summary>
        /// <returns>图层名称</returns>
        public string[] GetLayerName()
        {
            // Same merge, deduplication and sorting as the filtered overload, but any entity type
            // can be picked and there is no preset list. An empty selection returns null.
            string[] layerName = null;
            SelectionSet sellines = mySelectionSets();
            int selsize = sellines.Count;
            if (selsize > 0)
            {
                HashSet<string> MyLayers = new HashSet<string>();
                for (int i = 0; i < selsize; i++)
                {
                    MyLayers.Add(sellines[i].Layer.ToString());
                }
                layerName = new string[MyLayers.Count];
                MyLayers.CopyTo(layerName);
                Array.Sort(layerName);
            }
            return layerName;
        }
        #endregion
        #region 选取实体
        /// <summary>
        /// 获取单个文字
        /// </summary>
        /// <param name="info">提示信息</param>
        /// <param name="sqhwzys">文字颜色</param>
        /// <returns></returns>
        public string PickText(string info, int sqhwzys = -1)
        {
            // Any exception, from an empty pick or from reading TextString, plays the empty-pick
            // sound and returns "". A colour of -1 or less leaves the picked entity's colour
            // unchanged. c_Text keeps the picked entity afterwards.
            try
            {
                c_Text = Utility.GetEntity(info);
                if (sqhwzys >= 0) c_Text.Color = sqhwzys;
                BoFang_bool("选取结束");
                return c_Text.TextString;
            }
            catch { BoFang_bool("选取为空"); return ""; }
        }
        /// <summary>
        /// 获取指定颜色值的文字
        /// </summary>
        /// <param name="color">颜色值</param>
        /// <returns>文字的内容</returns>
        public string[] PickText(int color)
        {
            // The end sound plays even when nothing was selected. The result has one trimmed entry
            // per selected TEXT entity, and every selected entity is recoloured to color.
            SelectionSet sellines = mySelectionSets("TEXT", "");
            BoFang_bool("选取结束");
            int selsize = sellines.Count;
            string[] strRes = new string[selsize];
            for (int i = 0; i < selsize; i++)
            {
                c_Text = sellines[i];
                strRes[i] = c_Text.TextString.Trim();
                sellines[i].Color = color;
            }
            return strRes;
        }
        /// <summary>
        /// 墙柱钢筋文字选取
        /// </summary>
        /// <param name="info">提示信息</param>
        /// <param name="wzmpj">文字命令</param>
        /// <returns></returns>
        public string PickReinforcingBars(string info, string wzmpj)
        {
            // Reads g_setup directly, so it needs a non-null setup from ConnectCAD. An empty pick
            // asks for manual input, with wzmpj as default. Otherwise symbols are mapped to
            // letters and the first match is rebuilt. Example: "2C25" gives "C25", and "D10@150"
            // gives "D10@150" because the spacing group keeps its "@". Text that doesn't match
            // returns "" without a manual prompt.
            string djt = "";
            string wzbz = PickText(info, g_setup.sqhwzys);
            if (string.IsNullOrEmpty(wzbz))
            {
                djt = PromptInputString("手动输入" + wzmpj, wzmpj);
            }
            else
            {
                wzbz = thgjfh(wzbz, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                // Only the first match is read: grade E, diameter D and, where given, spacing C.
                string rgx = @"(?<E>E|D|C|B)(?<D>\d+)(?<C>@\d+)?";
                if (Regex.IsMatch(wzbz, rgx))
                {
                    Match r = Regex.Match(wzbz, rgx);
                    djt = r.Groups["E"].Value + r.Groups["D"].Value + r.Groups["C"].Value;
                }
            }
            return djt;
        }
        /// <summary>
        /// 墙身钢筋文字选取
        /// </summary>
        /// <param name="info">提示信息</param>
        /// <param name="wzmpj">文字命令</param>
        /// <returns></returns>
        public string PickWallReinforcingBars(string info, string wzmpj)
        {
            // Unlike PickReinforcingBars, a spacing is required. Example: "C12@200" gives
            // "C12@200", but "C12" alone doesn't match. Both an empty pick and an unmatched text
            // fall back to manual input, with wzmpj as default.
            string djt = "";
            string wzbz = PickText(info, g_setup.sqhwzys);
            if (string.IsNullOrEmpty(wzbz))
            {
                djt = PromptInputString("手动输入" + wzmpj, wzmpj);
            }
            else
            {
                wzbz = thgjfh(wzbz, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                string rgx = @"(?<E>E|D|C|B)(?<D>\d+)@(?<C>\d+)";
                if (Regex.IsMatch(wzbz, rgx))
                {
                    Match r = Regex.Match(wzbz, rgx);
                    djt = r.Groups["E"].Value + r.Groups["D"].Value + "@" + r.Groups["C"].Value;
                }
                if (string.IsNullOrEmpty(djt))
                {
                    djt = PromptInputString("文字未读取，手动输入" + wzmpj, wzmpj);
                }
            }
            return djt;
        }
        /// <summary>
        /// 选取端点或任意位置点
        /// </summary>
        /// <param name="info">提示信息</param>
        /// <returns></returns>
        public double[] ClickSelectPoint(string info)
        {
            // The end sound is requested whether or not a point came back, and the point is
            // returned as given.
            double[] ptRes = Utility.GetPoint(info);
            BoFang_bool("选取结束");
            return ptRes;
        }
        /// <summary>
        /// 选取端点或任意位置点
        /// </summary>
        /// <param name="pt">基点</param>
        /// <param name="info">提示信息</param>
        /// <returns></returns>
        public double[] ClickSelectPoint(double[] pt, string info)
        {
            double[] ptRes = Utility.GetPoint(pt, info);
            BoFang_bool("选取结束");
            if (ptRes != null)
            {
              BoFang_bool("选取结束");  
            }
            return ptRes;
        }
        /// <summary>
        /// 测量长度
        /// </summary>
        /// <param name="info">交互提示信息</param>
        /// <param name="fzjb">是否返值距离(正交为false;非正交为true)</param>
        /// <returns></returns>
        public int MeasuringLength1(string info, bool fzjb)
        {
            // The second point is picked relative to the first. fzjb true gives the straight
            // distance; false gives the larger axis difference. The result is truncated to int
            // after adding 0.05. Example: dx 2999.96 and dy 10 give 3000 in the axis case. Inside
            // the square root, 0.05 adds only about 0.05/(2·d), so long distances still lose their
            // fraction.
            int cd = 0;
            double[] ej = Utility.GetPoint(info);
            BoFang_bool("选取结束");
            double[] ej2 = Utility.GetPoint(ej, "");
            BoFang_bool("选取结束");
            double cdx = Math.Abs(ej[0] - ej2[0]), cdy = Math.Abs(ej[1] - ej2[1]);
            if (fzjb)
                cd = (int)Math.Sqrt(cdx * cdx + cdy * cdy + 0.05);
            else
                cd = (int)Math.Max(cdx + 0.05, cdy + 0.05);
            return cd;
        }
        /// <summary>
        /// 测长返回具体数值
        /// </summary>
        /// <param name="info">交互提示信息</param>
        /// <param name="fzjb">是否返值距离(正交为false;非正交为true)</param>
        /// <returns></returns>
        public double[] MeasuringLength(string info, bool fzjb)
        {
            // Returns {length, angle, first x, first y}. In the non-straight case the angle is 0
            // when the X difference is larger and 1.571 otherwise, including when the differences
            // are equal.
            double[] RTN = new double[4];
            double[] ej = Utility.GetPoint(info);
            BoFang_bool("选取结束");
            double[] ej2 = Utility.GetPoint(ej, "");
            BoFang_bool("选取结束");
            double cdx = Math.Abs(ej[0] - ej2[0]), cdy = Math.Abs(ej[1] - ej2[1]);
            if (fzjb)
            {
                RTN[0] = Math.Sqrt(cdx * cdx + cdy * cdy);
                RTN[1] = Utility.AngleFromXAxis(ej, ej2);
            }
            else
            {
                RTN[0] = Math.Max(cdx, cdy);
                RTN[1] = cdx > cdy ? 0 : 1.571;
            }
            RTN[2] = ej[0];
            RTN[3] = ej[1];
            return RTN;
        }
        #endregion
        #region CAD画图操作
        /// <summary>
        /// 画多段线(两个坐标点)
        /// </summary>
        /// <param name="pt">多段线端点的坐标</param>
        /// <param name="width">线宽</param>
        /// <param name="color">颜色</param>
        /// <param name="Thickness">厚度，非线宽</param>
        public void DrawPolyLine(string layerName, double[] pt, float width, int color = -1, float Thickness = -1)
        {
            // The layer is added only for a non-empty name. pt is a flat x,y coordinate list.
            // Colour and thickness values of -1 leave those properties unchanged. A thickness set
            // here is what DimensionReinforcingBarsLength1 later reads as a digit code.
            if (layerName != "") Layers.Add(layerName);
            c_PLine = Document.AddLightWeightPolyline(pt);
            c_PLine.ConstantWidth = width;
            if (color > -1) c_PLine.Color = color;
            if (Thickness > -1) c_PLine.Thickness = Thickness;
        }
        /// <summary>
        /// 画直线
        /// </summary>
        /// <param name="ptSt">起点</param>
        /// <param name="ptEd">终点</param>
        public void DrawLine(double[] ptSt, double[] ptEd, int color)
        {
            // Draws on whichever layer is current; no layer is set here.
            c_Line = Document.AddLine(ptSt, ptEd);
            c_Line.Color = color;
        }
        /// <summary>
        /// 多段画线
        /// </summary>
        /// <param name="ptSt">起点</param>
        /// <param name="ptEd">终点</param>
        public void DrawLine(string layerName, double[] ptSt, double[] ptEd)
        {
            // Activating the layer changes the current layer for all later drawing, not just this
            // line.
            Document.ActiveLayer(layerName);
            c_Line = Document.AddLine(ptSt, ptEd);
        }
        /// <summary>
        /// 多段画线(指定颜色)
        /// </summary>
        public void DrawLine(string layerName, double[] ptSt, double[] ptEd, int color)
        {
            // Colours the line through c_Line, which the call above has just set.
            DrawLine(layerName, ptSt, ptEd);
            c_Line.Color = color;
        }
        /// <summary>
        /// 标注文字信息
        /// </summary>
        /// <param name="txt">文字内容</param>
        /// <param name="pt">文字定位点</param>
        /// <param name="fontHeight">文字高度</param>
        /// <param name="radian">文字倾斜角度</param>
        public void DimensionText(string layerName, string txt, double[] pt, float fontHeight, double radian = 0)
        {
            // An empty name keeps the current layer. radian is applied directly as the text
            // rotation.
            if (layerName != "") Document.ActiveLayer(layerName);
            c_Text = Document.AddText(txt, pt, fontHeight);
            c_Text.Rotation = radian;
        }
        /// <summary>
        /// 标注文字信息
        /// </summary>
        /// <param name="txt">文字内容</param>
        /// <param name="pt">文字定位点</param>
        /// <param name="fontHeight">文字高度</param>
        /// <param name="color">文字颜色</param>
        public void DimensionText(string txt, double[] pt, float fontHeight, int color)
        {
            // Places the text on the current layer.
            c_Text = Document.AddText(txt, pt, fontHeight);
            c_Text.Color = color;
        }
        /// <summary>
        /// For each selected lightweight polyline, decodes its Thickness, then labels every segment
        /// at least 500 long with its length. When the count exceeds 1, size is added to some
        /// segments and joint labels are placed, as described at those steps.
        /// </summary>
        public void DimensionReinforcingBarsLength1(float bzzg)
        {
            BoFang("选取钢筋插入点");
            SelectionSet ss = mySelectionSets("LWPOLYLINE", "");
            int ssNo = ss.Count;
            double[] p1 = new double[3], p2 = new double[3], p3 = new double[3];//点
            for (int i = 0; i < ss.Count; i++)
            {
                c_PLine = ss[i];
                // Thickness is formatted as a 15-digit zero-padded integer and read as fixed
                // fields: digits 1-2 are the count, 3-4 the segment code, 11-14 the size, digit 14
                // the joint code. Example: 012030000000250 gives count 12, code 03, size 250 and
                // joint character "0" (the size's last digit); any fractional part is rounded away
                // by the format.
                string j = c_PLine.Thickness.ToString("000000000000000");
                int shuliang = int.Parse(j.Substring(1, 2));
                int duanshu = FanHuiDuanShu(int.Parse(j.Substring(3, 2)));
                int chicun = int.Parse(j.Substring(11, 4));
                // wzjt becomes the joint text plus the size unless the joint is "无". Example:
                // "12d" and 250 give "12d250", and an empty joint gives "250".
                string jietou = jietouzhuanhuan(j.Substring(14, 1));
                string wzjt = jietou;
                if (jietou != "无") wzjt += chicun;
                double[] p4 = new double[3];//端点
                double[] p5 = new double[3];//端点
                double[] qua = c_PLine.Coordinates;
                double pdx = 0, pdy = 0;
                // Coordinates are x,y pairs, so n vertices give n-1 segments; segment k runs from
                // vertex k to vertex k+1.
                for (int k = 0; k < (qua.Length / 2) - 1; k++)
                {
                    pdx = Math.Abs(qua[k * 2 + 2] - qua[k * 2]);
                    pdy = Math.Abs(qua[k * 2 + 3] - qua[k * 2 + 1]);
                    double cdpd = Math.Sqrt(pdx * pdx + pdy * pdy);
                    // Short segments get no length label and none of the size adjustments below,
                    // even when their index falls in the adjusted range.
                    if (cdpd < 500) continue;
                    //求取中间点
                    p3[0] = (qua[k * 2] + qua[k * 2 + 2]) / 2;
                    p3[1] = (qua[k * 2 + 1] + qua[k * 2 + 3]) / 2;//求多段线的中点
                    p1[0] = qua[k * 2]; p1[1] = qua[k * 2 + 1];
                    p2[0] = qua[k * 2 + 2]; p2[1] = qua[k * 2 + 3];
                    double radian = Utility.AngleFromXAxis(p1, p2);
                    // Segment duanshu gets half the size added. Later segments below
                    // duanshu+shuliang get the full size, the last of them only half, and each of
                    // them gets a joint label. Example: duanshu 1, shuliang 3, chicun 250 gives
                    // +125, +250 and +125 on segments 1, 2 and 3. chicun/2 is integer division, so
                    // 251 also gives 125.
                    if (shuliang > 1)
                    {
                        if (k == duanshu) cdpd += chicun / 2;
                        else if (k > duanshu && k < duanshu + shuliang)
                        {
                            if (k < duanshu + shuliang - 1)
                            {
                                cdpd += chicun;
                            }
                            else cdpd += chicun / 2;
                            int wzCount = wzjt.Length;
                            // Segments within 0.1 rad of vertical place the joint label beside the
                            // start point; all others place it below. Label width is estimated as
                            // 0.35 times the height per character.
                            if (radian > Math.PI / 2 - 0.1 && radian < Math.PI / 2 + 0.1)
                            {
                                p4[0] = p1[0] + bzzg + 80;
                                p4[1] = p1[1] - bzzg * 0.35 * wzCount;
                            }
                            else
                            {
                                p4[0] = p1[0] - bzzg * 0.35 * wzCount;
                                p4[1] = p1[1] - bzzg - 80;
                            }
                            c_Text = Document.AddText(wzjt, p4, bzzg);
                            c_Text.Rotate(p4, radian);
                        }
                    }
                    // The label's character count is used below to shift it along the segment by
                    // 0.3 times the height per character.
                    string wzbz = "" + ceiling(cdpd, 5);//长度
                    int wzcdbz = wzbz.Length;
                    p5[0] = (p1[0] + p2[0]) / 2;
                    p5[1] = (p1[1] + p2[1]) / 2;
                    // For angles between π/2 and π+0.1, both offsets are negated, placing the
                    // label on the opposite side from the other directions.
                    if (radian > Math.PI / 2 && radian < Math.PI + 0.1)
                    {
                        p5 = CalTranslatedPoint(p5, radian, -bzzg * 0.25, -wzcdbz * bzzg * 0.3);
                    }
                    else
                    {
                        p5 = CalTranslatedPoint(p5, radian, bzzg * 0.25, wzcdbz * bzzg * 0.3);
                    }
                    c_Text = Document.AddText(wzbz, p5, bzzg);
                    c_Text.Rotate(p5, radian);
                }
            }
        }
        /// <summary>
        /// Maps a two-digit code to a segment index: 1-4 gives 1; 5-8, 11 and 12 give 2; 9 gives 3;
        /// 10 gives 4; anything else gives 0. Example: code 03 gives 1.
        /// </summary>
        private int FanHuiDuanShu(int bh)
        {
            int wzCount1 = 0;
            if (bh > 0 && bh < 5) wzCount1 = 1;
            else if (bh > 4 && bh < 9 || bh == 11 || bh == 12) wzCount1 = 2;
            else if (bh == 9) wzCount1 = 3;
            else if (bh == 10) wzCount1 = 4;
            return wzCount1;
        }
        /// <summary>
        /// Maps a code to joint text; any unmatched code gives "". "无" makes the caller omit the
        /// size.
        /// </summary>
        private string jietouzhuanhuan(string bh)
        {
            string jietou = "";
            if (bh == "6") jietou = "12d";
            else if (bh == "12") jietou = "无";
            else if (bh == "18") jietou = "15d";
            else if (bh == "24") jietou = "18d";
            else if (bh == "30") jietou = "1.5h";
            return jietou;
        }
        /// <summary>
        /// Collects one coordinate per selected LINE on layer lbx, or on any layer when lbx is
        /// empty. The values are sorted and merged when closer than gldyxt. The axis index is
        /// inserted at position 0, so callers must skip it. Example: vertical lines at x 0, 10 and
        /// 300 with gldyxt 50 give {0, 0, 300}. An empty selection returns an empty list without
        /// the end sound.
        /// </summary>
        public List<double> DragSelectLine_OneWay(string lbx, int gldyxt)
        {
            List<double> qdzb = new List<double>(); 
            BoFang("选取屏幕钢筋底线");
            SelectionSet ss = mySelectionSets("LINE", lbx);
            int ssNo = ss.Count;
            if (ssNo > 0)
            {
                BoFang_bool("选取结束");
                int oneWay = 1;
                c_Line = ss[0];
                // Only the first selected line decides the axis for all lines. A mostly vertical
                // first line selects X (index 0); otherwise Y is used.
                if (Math.Abs(c_Line.StartPoint[0] - c_Line.EndPoint[0]) <
                Math.Abs(c_Line.StartPoint[1] - c_Line.EndPoint[1])) oneWay = 0;
                for (int i = 0; i < ssNo; i++)
                {
                    c_Line = ss[i];
                    qdzb.Add(c_Line.StartPoint[oneWay]);
                }
                qdzb.Sort();
                int del = 0;
                // After sorting, any value closer than gldyxt to the last kept value is dropped.
                // Example: 0, 10, 20, 300 with gldyxt 50 keeps 0 and 300.
                while (del < qdzb.Count - 1)
                {
                    if (qdzb[del + 1] < qdzb[del] + gldyxt)
                        qdzb.RemoveAt(del + 1);
                    else
                        del++;
                }
                // With gldyxt 0 or below nothing is merged, so duplicates stay in the list.
                qdzb.Insert(0, oneWay);
            }
            return qdzb;
        }
        #endregion
    }
}
