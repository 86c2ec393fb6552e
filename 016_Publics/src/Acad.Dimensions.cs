/*
 * Works on entities the user picks in a CAD drawing. It recolours size texts and returns their two
 * numbers, and writes segment-length labels beside lines and polylines. It also gathers a column's
 * outline, vertex angles, labels and rebar texts into one positional ArrayList, turns that list
 * into integer coordinate strings on a fixed grid, and changes text alignment. PickShape_Info
 * fills the ArrayList in a fixed index order that TransformCadShapes reads back by index and cast,
 * so the two must change together. Each public method prompts, builds a selection set and reads
 * entities through the shared c_Text, c_Line and c_PLine members, which are overwritten on every
 * pass.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.SqlTypes;
using ToCAD;
using System.Drawing;
using System.Collections;
using System.Text.RegularExpressions;
using System.Management;
using System.Media;



namespace Publics
{
    //柱子界面所有方法
    public partial class Acad : Methods
    {
        public Acad()
        {
        }

        #region 修改普通标注字母
        //柱子：普通标注的字母
        public double[] MB_NormalPositionSection_tiao(int color)
        {
            // wh stays {0,0} when no selected text matches; otherwise it holds the two numbers of
            // the last matching text in selection order.
            double[] wh = new double[2];
            BoFang("选择修改普通标注文字，左右标注文字");
            SelectionSet SS1 = mySelectionSets("修改普通标注文字", "");
            for (int i = 0; i < SS1.Count; i++)
            {
                // A selected entity that has no usable TextString, or whose numbers fail to parse,
                // is skipped and the loop goes on with the next one.
                try
                {
                    c_Text = SS1[i];
                    string Text1 = c_Text.TextString.Trim();
                    // The pattern is not anchored, so "KZ1 600x500" matches as well as "600x500",
                    // giving chang 600 and kuan 500; each side takes one to five digits.
                    string colour = @"(?<chang>\d{1,5})x(?<kuan>\d{1,5})";
                    // Texts that contain "(" are left alone even when they hold a size pattern.
                    if (!Text1.Contains("(") && System.Text.RegularExpressions.Regex.IsMatch(Text1, colour))
                    {
                        Match m = System.Text.RegularExpressions.Regex.Match(Text1, colour);
                        wh[0] = double.Parse(m.Groups["chang"].Value);
                        wh[1] = double.Parse(m.Groups["kuan"].Value);
                        // Only texts that pass both tests are recoloured, so other selected texts
                        // keep their colour.
                        c_Text.Color = color;
                    }
                }
                catch { }
            }
            return wh;
        }
        #endregion
        #region 根据选择柱子的大小修改g_DimensionText的预设标注字高
        //根据选择柱子的大小修改g_DimensionText的预设标注字高
        public void DimensionLineSize(float bzzg)
        {
            BoFang("根据选择的边长修改g_DimensionText预设高度");
            SelectionSet SS1 = mySelectionSets("根据选择的边长修改g_DimensionText预设高度", "");
            // Plain lines get one label at their midpoint; polylines get one label per segment,
            // offset from the segment by its direction.
            for (int i = 0; i < SS1.Count; i++)
            {
                if (SS1[i].ObjectName == "AcDbLine")//线
                {
                    c_Line = SS1[i];
                    double[] text_point = new double[3];
                    text_point[0] = (c_Line.StartPoint[0] + c_Line.EndPoint[0]) / 2;
                    text_point[1] = (c_Line.StartPoint[1] + c_Line.EndPoint[1]) / 2;
                    // The label is the line length passed through ceiling with 5, and its text
                    // height is bzzg.
                    c_Text = Document.AddText(ceiling(c_Line.Length, 5).ToString(), text_point, bzzg);
                }
                if (SS1[i].ObjectName == "AcDbPolyline")//多段线
                {
                    c_PLine = SS1[i];
                    try
                    {
                        // Polylines whose constant width lies strictly between 20 and 30 go to
                        // DimensionLineSize1 instead; if reading ConstantWidth throws, the
                        // polyline takes the normal path below.
                        if (c_PLine.ConstantWidth > 20 && c_PLine.ConstantWidth < 30)//装修固定的30
                        {
                            DimensionLineSize1(c_PLine, bzzg);
                            continue;
                        }
                    }
                    catch { }

                    double[] text_point = new double[3];
                    double[] pt1 = null; ;
                    // Coordinates is a flat x,y list; for a closed polyline the first vertex is
                    // appended so the closing segment is labelled too, e.g. a rectangle's 8 values
                    // become 10 and give 4 segments.
                    if (c_PLine.Closed)//闭合多段线加入第一个点
                    {
                        double[] ppt = c_PLine.Coordinates;
                        pt1 = new double[ppt.Length + 2];
                        ppt.CopyTo(pt1, 0);
                        pt1[ppt.Length] = ppt[0];
                        pt1[ppt.Length + 1] = ppt[1];
                    }
                    else pt1 = c_PLine.Coordinates;

                    // xj and yj get one entry per vertex; once sorted, their first and last
                    // entries give the bounding box, and widx, widy are its centre.
                    double[] xj = new double[pt1.Length / 2];//Coordinates 取得x坐标
                    double[] yj = new double[pt1.Length / 2];//Coordinates 取得y坐标
                    for (int j = 0; j < pt1.Length / 2; j++)
                    {
                        xj[j] = pt1[j * 2];
                        yj[j] = pt1[j * 2 + 1];
                    }
                    Array.Sort(xj);//排序找取中间 点
                    Array.Sort(yj);//排序找取中间 点
                    // The centre decides on which side of each segment its label goes, so labels
                    // land outside the outline.
                    double widx = (xj[0] + xj[xj.Length - 1]) / 2;
                    double widy = (yj[0] + yj[yj.Length - 1]) / 2;
                    double x1, y1;
                    x1 = 0; y1 = 0;
                    // j steps over vertex pairs and stops at pt1.Length - 3 so that pt1[j + 3] is
                    // valid; 10 values give j = 0, 2, 4, 6.
                    for (int j = 0; j < pt1.Length - 3; j = j + 2)//标注
                    {
                        x1 = Math.Abs(pt1[j + 2] - pt1[j]);
                        y1 = Math.Abs(pt1[j + 3] - pt1[j + 1]);
                        double hypotenuse = Math.Sqrt(x1 * x1 + y1 * y1);
                        string text_Length = ceiling(hypotenuse, 5).ToString();
                        // Estimated label width is characters × bzzg × 0.7, e.g. "600" with bzzg
                        // 100 gives 210.
                        double hightWide = text_Length.Length * bzzg * 0.7;//标注宽度
                        text_point[0] = (pt1[j] + pt1[j + 2]) / 2;
                        text_point[1] = (pt1[j + 1] + pt1[j + 3]) / 2;//计算两点的中间点，也就是直线上的中间点

                        double[] pt2 = new double[3];
                        double[] pt3 = new double[3];
                        pt2[0] = pt1[j];
                        pt2[1] = pt1[j + 1];
                        pt3[0] = pt1[j + 2];
                        pt3[1] = pt1[j + 3];


                        //计算线段角度
                        double angele = ToCAD.Utility.AngleFromXAxis(pt2, pt3);
                        // Folding the angle into [0, π) makes a segment drawn in either direction
                        // get the same placement.
                        if (angele >= Math.PI) angele -= Math.PI;
                        // Segments under 40° or over 140° count as horizontal: the label is
                        // centred on the midpoint by its estimated width, then raised 0.8·bzzg
                        // when the segment lies above the centre, or lowered 1.8·bzzg when it lies
                        // below.
                        if ((angele >= 0 && angele < 40d / 180d * Math.PI) || (angele > 140d / 180d * Math.PI && angele < Math.PI))
                        {
                            text_point[0] = text_point[0] - hightWide / 2;
                            if (text_point[1] > widy)
                            {
                                text_point[1] = text_point[1] + bzzg * 0.8;
                            }
                            else
                            {
                                text_point[1] = text_point[1] - bzzg * 1.8;
                            }
                        }
                        else
                        {
                            // Steep segments: the label is lowered half a text height, then placed
                            // bzzg to the right of a segment right of centre, or a full width plus
                            // bzzg to the left, so its end stops short of a segment left of
                            // centre.
                            text_point[1] = text_point[1] - bzzg / 2f;
                            if (text_point[0] > widx)
                            {
                                text_point[0] = text_point[0] + bzzg;
                            }
                            else
                            {
                                text_point[0] = text_point[0] - (hightWide + bzzg);
                            }
                        }


                        c_Text = Document.AddText(text_Length, text_point, bzzg);
                    }
                }
            }
        }
        #endregion
        #region 根据选择柱子的大小修改4个角度值标注话格式
        /// <summary>
        /// Labels each segment of a polyline along its direction: the same closing-vertex step as
        /// above, then the midpoint is moved by CalTranslatedPoint and the text is rotated by the
        /// segment angle.
        /// </summary>
        private void DimensionLineSize1(Entity c_PLine, float bzzg)
        {
            double[] text_point = new double[3];

            double[] pt1 = null;
            if (c_PLine.Closed)
            {
                double[] ppt = c_PLine.Coordinates;
                pt1 = new double[ppt.Length + 2];
                ppt.CopyTo(pt1, 0);
                pt1[ppt.Length] = ppt[0];
                pt1[ppt.Length + 1] = ppt[1];
            }
            else pt1 = c_PLine.Coordinates;

            double[] xj = new double[pt1.Length / 2];//Coordinates 取得x坐标
            double[] yj = new double[pt1.Length / 2];//Coordinates 取得y坐标
            for (int j = 0; j < pt1.Length / 2; j++)
            {
                xj[j] = pt1[j * 2];
                yj[j] = pt1[j * 2 + 1];
            }
            Array.Sort(xj);//排序找取中间 点
            Array.Sort(yj);//排序找取中间 点
            double widx = (xj[0] + xj[xj.Length - 1]) / 2;
            double widy = (yj[0] + yj[yj.Length - 1]) / 2;
            double x1, y1;
            x1 = 0; y1 = 0;
            for (int j = 0; j < pt1.Length - 3; j = j + 2)//标注
            {
                x1 = Math.Abs(pt1[j + 2] - pt1[j]);
                y1 = Math.Abs(pt1[j + 3] - pt1[j + 1]);
                double hypotenuse = Math.Sqrt(x1 * x1 + y1 * y1);
                string text_Length = ceiling(hypotenuse, 5).ToString();
                int length = text_Length.Length;
                double hightWide = length * bzzg * 0.7;//标注宽度
                text_point[0] = (pt1[j] + pt1[j + 2]) / 2;
                text_point[1] = (pt1[j + 1] + pt1[j + 3]) / 2;//计算两点的中间点，也就是直线上的中间点

                double[] pt2 = new double[3];
                double[] pt3 = new double[3];
                pt2[0] = pt1[j];
                pt2[1] = pt1[j + 1];
                pt3[0] = pt1[j + 2];
                pt3[1] = pt1[j + 3];



                //计算线段角度
                double angele = ToCAD.Utility.AngleFromXAxis(pt2, pt3);
                // The offsets scale with the label, e.g. "600" at bzzg 100 passes 25 and 90 to
                // CalTranslatedPoint.
                length=text_Length.Length;
                //偏移量
                text_point[0] = (pt2[0] + pt3[0]) / 2;
                text_point[1] = (pt2[1] + pt3[1]) / 2;
                text_point = CalTranslatedPoint(text_point, angele, bzzg * 0.25, length * bzzg * 0.3);
                 c_Text = Document.AddText(text_Length, text_point, bzzg);
                // The rotation uses the raw, unfolded angle about the insertion point, so the text
                // follows the segment direction as drawn.
                c_Text.Rotate(text_point, angele);
            }
        }
        #endregion
        #region 标注柱子的形状
        //标注柱子的形状
        public ArrayList PickShape_Info(int height, int num, int color)
        {
            // Items added at the end, by index: 0 point arrays, 1 label positions, 2 label texts,
            // 3 label height, 4 angle arrays, 5 hdsl, 6 height, 7 wzh, 8 hm1, 9 hm2, 10 holefn, 11
            // BZmm, 12 num.
            ArrayList shapeInfoAList = new ArrayList();

            List<double[]> linePList = new List<double[]>();//线的始末点集合
            List<double[]> lineTextPList = new List<double[]>();//线的文字始末点坐标
            List<string> textList = new List<string>();//线的文字
            double lineTextHeight = 0;//记录线的文字高度
            List<int[]> angleList = new List<int[]>();//直线段或弧线段角度集合
            // hdsl adds a weight for each interior vertex angle of the selected polylines; it is
            // fed into BZmm.
            float hdsl = 0;
            string holefn = "";
            // dingfn becomes true once a marker polyline supplies holefn; later polylines are then
            // not checked again.
            bool dingfn = false;
            BoFang("选择当前柱子的参数线及角度弧线");
            SelectionSet SS1 = mySelectionSets("选择当前柱子的参数线及角度弧线", "");

            int lineCount = SS1.Count;

            for (int i = 0; i < lineCount; i++)
            {
                if (SS1[i].ObjectName == "AcDbLine")//线
                {
                    c_Line = SS1[i];
                    // A line is stored as [x1, y1, x2, y2], the same flat x,y layout as polyline
                    // coordinates.
                    double[] LindPoint = new double[4];
                    LindPoint[0] = c_Line.StartPoint[0];
                    LindPoint[1] = c_Line.StartPoint[1];
                    LindPoint[2] = c_Line.EndPoint[0];
                    LindPoint[3] = c_Line.EndPoint[1];
                    linePList.Add(LindPoint);
                }
                else if (SS1[i].ObjectName == "AcDbPolyline")//多段线
                {
                    Entity c_PLine = SS1[i];
                    try
                    {
                        // A marker is a polyline with width strictly between 20 and 30 and
                        // thickness strictly between 999 and 99999, e.g. thickness 3456 gives
                        // holefn "3456".
                        if (!dingfn && c_PLine.ConstantWidth > 20 && c_PLine.ConstantWidth < 30)//装修固定的30
                        {
                            if (c_PLine.Thickness > 999 && c_PLine.Thickness < 99999)
                            {
                                holefn = Math.Round(c_PLine.Thickness, 0).ToString();
                                // A rounded thickness whose second digit is 2, e.g. 1234, is
                                // dropped and the search goes on with later polylines.
                                if (holefn.Substring(1, 1) != "2")
                                {
                                    dingfn = true;
                                }
                                else
                                {
                                    holefn = "";
                                }
                            }
                        }
                    }
                    catch { }
                    double[] pt1 = null;
                    if (c_PLine.Closed)
                    {
                        double[] ppt = c_PLine.Coordinates;
                        pt1 = new double[ppt.Length + 2];
                        ppt.CopyTo(pt1, 0);
                        pt1[ppt.Length] = ppt[0];
                        pt1[ppt.Length + 1] = ppt[1];
                    }
                    else
                        pt1 = c_PLine.Coordinates;

                    linePList.Add(pt1);
                    int[] angle = null;
                    // Angles exist only with at least three vertices (six values); there is one
                    // per interior vertex, (n - 4) / 2, so a closed rectangle's 10 values give 3.
                    if (pt1.Length > 5)
                    {
                        angle = new int[(pt1.Length - 4) / 2];
                        double[] pt2 = new double[3];
                        double[] pt3 = new double[3];
                        double[] pt4 = new double[3];
                        int k = 0;
                        for (int j = 0; j < pt1.Length - 5; j = j + 2)//角度
                        {
                            pt2[0] = pt1[j]; pt2[1] = pt1[j + 1];
                            pt3[0] = pt1[j + 2]; pt3[1] = pt1[j + 3];
                            pt4[0] = pt1[j + 4]; pt4[1] = pt1[j + 5];
                            //两zhong线的夹角
                            double hd = jisuanneijiao(ToCAD.Utility.AngleFromXAxis(pt2, pt3), ToCAD.Utility.AngleFromXAxis(pt3, pt4));
                            double hd2 = Math.Abs(hd - 3.14159);
                            // A right angle gives hd2 ≈ 1.5708, just under 1.571, so it adds 2; a
                            // 135° angle gives hd2 ≈ 0.785 and adds 0.5. A closed rectangle adds
                            // 6.
                            if (hd2 > 0.393d && hd2 < 1.178d) hdsl += 0.5f;//定角
                            else if (hd2 >= 1.178d && hd2 < 1.571d) hdsl += 2f;//非弧角
                            // The angle is stored in degrees after ceiling with 5, cast to int.
                            angle[k] = ceiling((hd / Math.PI) * 180, 5);
                            k++;
                        }
                    }
                    // angleList gets one entry per polyline and none per line, and the entry is
                    // null when the polyline is too short, so its indexes need not match
                    // linePList.
                    angleList.Add(angle);
                    double x1, y1;
                    x1 = 0; y1 = 0;
                    // One length text per segment, in vertex order, using the same step rule as
                    // DimensionLineSize.
                    for (int j = 0; j < pt1.Length - 3; j = j + 2)//标注
                    {
                        x1 = Math.Abs(pt1[j + 2] - pt1[j]);
                        y1 = Math.Abs(pt1[j + 3] - pt1[j + 1]);
                        double hypotenuse = Math.Sqrt(x1 * x1 + y1 * y1);
                        textList.Add(ceiling(hypotenuse, 5).ToString());
                    }

                    SS1[i].Color = color;
                }
            }

            // Without a marker polyline, the segment lengths are discarded and replaced by the
            // texts and insertion points of the selected dimension entities. The first one's
            // height becomes lineTextHeight, so with a marker, index 1 stays empty and index 3
            // stays 0.
            if (!dingfn)
            {
                textList.Clear();
                for (int i = 0; i < lineCount; i++)
                {
                    if (SS1[i].ObjectName == "AcDbDimension")
                    {
                        c_Text = SS1[i];
                        lineTextPList.Add(c_Text.InsertionPoint);
                        textList.Add(c_Text.TextString.Trim());
                        if (lineTextHeight == 0)
                            lineTextHeight = c_Text.Height;
                        SS1[i].Color = color;
                    }
                }
            }
            string wzh = "";
            string hm1 = "";
            string hm2 = "";
            // The second selection is asked for only when the first one held something.
            if (lineCount > 0)
            {
                BoFang("选择表示柱杂筋的文字");
                SS1 = mySelectionSets("修改普通标注文字", "");
                for (int i = 0; i < SS1.Count; i++)
                {
                    c_Text = SS1[i];
                    string zzj = c_Text.TextString.Trim();
                    // Each text first passes through thgjfh with the four g_setup values before it
                    // is tested.
                    zzj = thgjfh(zzj, g_setup.yjgfh, g_setup.ejgfh, g_setup.sjgfh, g_setup.sijgfh);
                    string hm =@" ";
                    // The first two texts that contain a space add their first word to wzh. Any
                    // other text goes to the else branch: the first one starting with A or a
                    // becomes hm1, and the rest are joined into hm2.
                    if (i < 2 && System.Text.RegularExpressions.Regex.IsMatch(zzj, hm))
                    {
                        wzh += zzj.Split(' ')[0];
                    }
                    else
                    {
                        hm =@"^[Aa].*";
                        if (hm1 == "" && System.Text.RegularExpressions.Regex.IsMatch(zzj, hm))
                        {
                            // Because .* runs to the end of the line, hm1 takes the whole first
                            // line of the matched text.
                            Match m = System.Text.RegularExpressions.Regex.Match(zzj, hm);
                            hm1 = m.Value;
                        }
                        else
                            hm2 += zzj;
                    }
                }

            }
            string BZmm = "";
            // Without holefn, the labels are lettered from A: four labels and hdsl 6 give BZmm
            // "A-B-C-D\X6ø16@" and holefn "4.ø16@". The count in holefn is capped at 9.
            if (lineCount > 0 && holefn == "" && textList.Count > 0)
            {
                int bzl = 0;
                for (int i = 0; i < textList.Count; i++)
                {
                    BZmm = BZmm + "-" + (char)(i + 65);
                    bzl++;
                }
                if (bzl > 9) bzl = 9;
                holefn = bzl + @".ø16@";
                BZmm = BZmm.Substring(1) + @"\X" + hdsl + @"ø16@";
            }
            // The order of the Add calls is the contract TransformCadShapes relies on; items 3 and
            // 6 must stay a boxed double and a boxed int for its casts.
            shapeInfoAList.Add(linePList);
            shapeInfoAList.Add(lineTextPList);
            shapeInfoAList.Add(textList);
            shapeInfoAList.Add(lineTextHeight);
            shapeInfoAList.Add(angleList);//角度
            shapeInfoAList.Add(hdsl);
            shapeInfoAList.Add(height);
            shapeInfoAList.Add(wzh);
            shapeInfoAList.Add(hm1);
            shapeInfoAList.Add(hm2);
            shapeInfoAList.Add(holefn);
            shapeInfoAList.Add(BZmm);
            shapeInfoAList.Add(num);
            return shapeInfoAList;
        }
        //计算角度余角
        private double jisuanneijiao(double hd1, double hd2)
        {
            // Gives the angle between two direction angles in [0, π]: east then north is |π + π/2|
            // = 4.712, which is more than π, so 2π is taken away and 1.571 (90°) is returned. An
            // unchanged direction returns π.
            double jd = Math.Abs(Math.PI - hd1 + hd2);
            if (jd > Math.PI) jd -= Math.PI * 2;
            return Math.Abs(jd);
        }
        #endregion
        #region 转换成Cad的横向、纵向DimLinear ,间距取整（即无保留小数位）取色0x40
        public string[] TransformCadShapes(ArrayList shapesList)
        {
            // Results: [0] each point array as "x,y,x,y" with groups joined by "-", [1] label
            // positions joined by "-", [2] label texts joined by "#", [3] a height value as text.
            // All four stay empty when there is nothing to place.
            string[] returnArray = new string[] { "", "", "", "" };
            // Index 6 must be a boxed int; zt of 0 keeps bzzd at 6, and any other value gives 9 ×
            // zt, e.g. 2 gives 18.
            int zt = (int)shapesList[6];
            int bzzd = 6;
            if (zt != 0)
            {
                bzzd = 9 * zt;
            }
            //线
            List<double[]> lindPointList = (List<double[]>)shapesList[0];
            //线的文字始末点坐标
            List<double[]> lineTextPointList = (List<double[]>)shapesList[1];
            //线的文字
            List<string> textList = (List<string>)shapesList[2];
            // Index 3 is a boxed double, so it is unboxed as double before narrowing to float.
            float fontH = (float)(double)shapesList[3];
            //判断线的个数
            if (lindPointList.Count == 0)
            {
                return returnArray;
            }
            else
            { //两个集合的起始坐标
                List<double> pointX = new List<double>();//排序找取中间 点
                List<double> pointY = new List<double>();//排序找取中间 点
                float xup = 0;
                float xdown = 0;
                float yup = 0;
                float ydown = 0;
                for (int i = 0; i < lindPointList.Count; i = i + 1)
                {
                    for (int j = 0; j < lindPointList[i].Length / 2; j++)
                    {
                        float x = (float)lindPointList[i][j * 2]; //存x坐标
                        // y is negated so that larger y lies lower on the output grid; each label
                        // also adds its top edge, y minus fontH, to the extent.
                        float y = -(float)lindPointList[i][j * 2 + 1]; //存y坐标
                        pointX.Add(x);
                        pointY.Add(y);
                    }
                }

                for (int i = 0; i < lineTextPointList.Count; i++)
                {
                    //文字高度也要进行y轴反射
                    float y = -(float)lineTextPointList[i][1];
                    //文字的上边缘y
                    float y1 = -(float)lineTextPointList[i][1] - fontH;
                    pointY.Add(y);
                    pointY.Add(y1);
                }



                pointX.Sort();
                pointY.Sort();


                xdown = (float)pointX[0];
                xup = (float)pointX[pointX.Count - 1];
                ydown = (float)pointY[0];
                yup = (float)pointY[pointY.Count - 1];
                int pyzys = 3;//上下偏移值
                int xpyz = 84;
                float px = 0;//记录px值
                float py = 0;//记录py值
                int x20x = 0;//水平偏移值
                int x20y = 0;//垂直偏移值
                float difX = xup - xdown;
                float difY = yup - ydown;

                //当构件截面框选出现的长宽值均为 0，无尺寸标注可导出
                if (difY == 0 && difX == 0)
                {
                    return returnArray;
                }

                // A purely horizontal shape maps its width onto 120 units starting at 30. x20x
                // works out to 0 here, so x runs from 30 to 150, e.g. difX 600 gives px 5 and a
                // point 300 in from xdown maps to 90.
                if (difY == 0) //横条的情况
                {
                    x20y = 22;

                    px = difX / 120;
                    x20x = 60 - (int)(difX / px / 2);

                    for (int i = 0; i < lindPointList.Count; i++)
                    {
                        if (!returnArray[0].Equals(""))
                        {
                            returnArray[0] += "-";
                        }
                        for (int j = 0; j < lindPointList[i].Length / 2; j++)
                        {
                            int currSPX = (int)((lindPointList[i][j * 2] - xdown) / px + 30 + x20x);
                            int currSPY = x20y;
                            returnArray[0] += currSPX + "," + currSPY;
                            if (j != lindPointList[i].Length / 2 - 1)
                            {
                                returnArray[0] += ",";
                            }
                        }
                    }
                    for (int i = 0; i < lineTextPointList.Count; i++)
                    {
                        int currSPX = (int)((lineTextPointList[i][0] - xdown) / px + 30 + x20x);
                        // Label x positions on a horizontal shape are clamped to 3…150.
                        if (currSPX < 3)
                        {
                            currSPX = 3;
                        }
                        else if (currSPX > 150)
                        {
                            currSPX = 150;
                        }
                        int currSPY = x20y;
                        if (!returnArray[1].Equals(""))
                        {
                            returnArray[1] += "-";
                            returnArray[2] += "#";
                        }
                        returnArray[1] += currSPX + "," + currSPY;
                        returnArray[2] += textList[i];
                    }
                    returnArray[3] = "45";//偏移量
                    return returnArray;
                }
                else if (difX == 0)  //纵条
                {
                    // A purely vertical shape maps its height onto 39 units at x 90, with 6 added,
                    // so y runs from 6 to 45.
                    x20x = 90;
                    py = difY / 39;//柱子的最大高度
                    x20y = 3;//给一个垂直偏移值
                    for (int i = 0; i < lindPointList.Count; i++)
                    {
                        if (!returnArray[0].Equals(""))
                        {
                            returnArray[0] += "-";
                        }
                        for (int j = 0; j < lindPointList[i].Length / 2; j++)
                        {
                            int currSPX = x20x;
                            int currSPY = (int)((-lindPointList[i][j * 2 + 1] - ydown) / py + 3 + x20y);
                            returnArray[0] += currSPX + "," + currSPY;
                            if (j != lindPointList[i].Length / 2 - 1)
                            {
                                returnArray[0] += ",";
                            }
                        }
                    }
                    for (int i = 0; i < lineTextPointList.Count; i++)
                    {
                        int currSPX = x20x;
                        int currSPY = (int)((-lineTextPointList[i][1] - ydown) / py + 3 + x20y);
                        if (!returnArray[1].Equals(""))
                        {
                            returnArray[1] += "-";
                            returnArray[2] += "#";
                        }
                        returnArray[1] += currSPX + "," + currSPY;
                        returnArray[2] += textList[i];
                    }
                    returnArray[3] = "45";
                    return returnArray;
                }
                else
                {
                    bool xjbt = false;//窄柱子判断
                    // cdb is width over height; above 10 the shape counts as narrow, which
                    // tightens the label clamping further down.
                    float cdb = difX / difY;
                    if (cdb > 10) xjbt = true;
                    //判断矩形的长度和距离
                    if (zt == 0)
                    {
                        // When zt is 0, the thresholds are 20, about 1.43, about 0.952 and about
                        // 0.143. A 600 × 500 shape has cdb 1.2 and takes the third branch: px = 5
                        // and py = 500 / 84 ≈ 5.95.
                        if (cdb >= 120f / bzzd)
                        {
                            px = difX / 120;//横向偏移量，为120的偏移量
                            py = difY / bzzd;
                        }
                        else if (cdb >= 120f / xpyz)
                        {
                            px = difX / 120;//横向偏移量，为120的偏移量
                            py = px;
                        }
                        else if (cdb >= 120f / xpyz / 1.5f)
                        {
                            px = difX / 120;//横向偏移量，为120的偏移量
                            py = difY / xpyz;
                        }
                        else if (cdb >= 12f / xpyz)
                        {
                            py = difY / xpyz;
                            px = py;
                        }
                        else
                        {
                            py = difY / xpyz;
                            px = difX / 12;
                        }
                    }
                    else
                    {
                        // With a non-zero zt, the width always maps onto 120 units and the height
                        // onto bzzd units.
                        px = difX / 120;
                        py = difY / bzzd;
                    }

                    int pyHeight = xpyz;
                    // Heights scaling below 39 units use 39; otherwise height plus 6 is rounded up
                    // to a multiple of 15, less 6. E.g. 84 gives (90 / 15 + 0.4) → 6 → 84, and [3]
                    // becomes "90".
                    if (difY / py < 45 - 2 * pyzys)
                    {
                        pyHeight = 45 - 2 * pyzys;
                    }
                    else
                    {
                        pyHeight = (int)Math.Round((difY / py + 2 * pyzys) / 15 + 0.4, 0) * 15 - 2 * pyzys;
                    }

                    returnArray[3] = (pyHeight + 2 * pyzys) + "";//偏移线高度，保持和图片高度一致
                    // x20y and x20x centre the shape: vertically in pyHeight, and horizontally
                    // around 60 within the 30-unit left margin.
                    x20y = pyHeight / 2 - (int)(difY / py / 2);
                    x20x = 60 - (int)(difX / px / 2);

                    for (int i = 0; i < lindPointList.Count; i++)
                    {
                        if (!returnArray[0].Equals(""))
                        {
                            returnArray[0] += "-";
                        }
                        for (int j = 0; j < lindPointList[i].Length / 2; j++)
                        {
                            int currSPX = (int)((lindPointList[i][j * 2] - xdown) / px + 30 + x20x);
                            int currSPY = (int)((-lindPointList[i][j * 2 + 1] - ydown) / py + pyzys + x20y);
                            returnArray[0] += currSPX + "," + currSPY;
                            if (j != lindPointList[i].Length / 2 - 1)
                            {
                                returnArray[0] += ",";
                            }
                        }
                    }
                    for (int i = 0; i < lineTextPointList.Count; i++)
                    {
                        // A label is moved right by 3 units per character before clamping.
                        int zfc = textList[i].Length * 3;
                        int currSPX = (int)((lineTextPointList[i][0] - xdown) / px + 30 + zfc + x20x);
                        // Label x below 30 jumps to 15 and above 164 is capped at 164; narrow
                        // shapes widen this, so anything under 40 goes to 15 and anything over 130
                        // goes to 164.
                        if (currSPX < 30)
                        {
                            currSPX = 15;
                        }
                        else if (currSPX > 164)
                        {
                            currSPX = 164;
                        }
                        if (xjbt)
                        {
                            if (currSPX < 40)
                            {
                                currSPX = 15;
                            }
                            else if (currSPX > 130)
                            {
                                currSPX = 164;
                            }
                        }
                        // y uses the label's top edge and is clamped to 0…77 (84 + 3 - 10).
                        int currSPY = (int)((-lineTextPointList[i][1] - fontH - ydown) / py + x20y);
                        if (currSPY < 0)
                        {
                            currSPY = 0;
                        }
                        else if (currSPY > xpyz + pyzys - 10)
                        {
                            currSPY = xpyz + pyzys - 10;
                        }
                        if (!returnArray[1].Equals(""))
                        {
                            returnArray[1] += "-";
                            returnArray[2] += "#";
                        }
                        returnArray[1] += currSPX + "," + currSPY;
                        returnArray[2] += textList[i];
                    }
                    return returnArray;
                }
            }

        }
        #endregion
        #region 修改普通标注，对其文字的方式，绘图配置虽能修改，但文字已经标注了就不修改，currpaper修改
        public string[] xiugaiwenziduiqifangshi()
        {
            SelectionSet SS1 = mySelectionSets("修改普通标注文字", "");
            BoFang_bool("修改标注文字为左上对齐");
            int shus = SS1.Count;
            string[] returnArray = new string[shus];
            for (int i = 0; i < shus; i++)
            {
                c_Text = SS1[i];
                // Bottom-left texts become left-aligned and bottom-right texts right-aligned;
                // texts with any other alignment are not changed.
                if (c_Text.Alignment == Entity.acAlignment.acAlignmentBottomLeft)
                {
                    c_Text.Alignment = Entity.acAlignment.acAlignmentLeft;
                }
                else if (c_Text.Alignment == Entity.acAlignment.acAlignmentBottomRight)
                {
                    c_Text.Alignment = Entity.acAlignment.acAlignmentRight;
                }
            }
            return returnArray;
        }
        #endregion
        //声音
        private static SoundPlayer player = new SoundPlayer();
    }
}
