/*
 * CArc turns two left clicks into an SArc shape in form.formShapes. The first click appends an arc
 * whose two points are the same snapped point. While count is 1, MouseMove keeps replacing the
 * second point, and the second click either fixes that point or drops the arc. A right click while
 * count is 1 removes the unfinished arc, and every input point is snapped to multiples of
 * DrawDiagram.roundCo.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Windows.Forms.VisualStyles;

namespace Diagram
{
    public class CArc : CreateBase
    {

        /// <summary>
        /// 鼠标按下事件
        /// </summary>
        /// <param name="e"></param>
        public override void MouseDown(MouseEventArgs e)
        {
            //计算该点的值
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo);

            // The point above is snapped to the grid; with roundCo 10, an x of 13 gives 1.3 + 0.1
            // = 1.4, rounded to 1, so 10, while an x of 16 gives 1.7, rounded to 2, so 20.
            if (e.Button == MouseButtons.Left)
            {
                //添加两个相同的点，第一个静态，第二个跟着鼠标移动
                if (count == 0)
                {
                    SArc line = new SArc();
                    line.pointList = new List<Point>();
                    line.pointList.Add(point);
                    line.pointList.Add(point);
                    form.formShapes.Add(line);
                    count++;
                }
                //如果已经右两个相同的点，则修改第二个点的坐标，并把count赋为0
                else if (count == 1)
                {
                    // While count is 1 the arc being drawn is the last entry of form.formShapes,
                    // and this cast depends on that.
                    SArc arc = (SArc)form.formShapes[form.formShapes.Count - 1];

                    //如果两个点的X坐标相同，或Y坐标相米，则删除绘制的弧线，不进行赋值操作
                    if (arc.pointList[0].X == arc.pointList[1].X || arc.pointList[0].Y == arc.pointList[1].Y)
                    {
                        form.formShapes.RemoveAt(form.formShapes.Count - 1);
                    }
                    else
                    {
                        // The check above uses the second point last set by MouseMove; only here
                        // does the clicked point replace it.
                        arc.pointList.RemoveAt(arc.pointList.Count - 1);
                        arc.pointList.Add(point);
                    }
                    count = 0;
                }


            }
            else if (e.Button == MouseButtons.Right)
            {
                if (count == 1)
                {
                    form.formShapes.RemoveAt(form.formShapes.Count - 1);
                    count = 0;
                }
            }
        }


        /// <summary>
        /// 鼠标移动事件
        /// </summary>
        /// <param name="e"></param>
        public override void MouseMove(MouseEventArgs e)
        {
            //计算该点的值
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo);

            //在count的两种基础上，移动第二个点，更改最大化的弧线
            if (count == 1)
            {
                SArc arc = (SArc)form.formShapes[form.formShapes.Count - 1];
                arc.pointList.RemoveAt(arc.pointList.Count - 1);
                arc.pointList.Add(point);
            }
        }

    }
}
