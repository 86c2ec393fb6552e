/*
 * CCircle builds a two-point shape from two left clicks, with the same flow as the arc tool. The
 * first click appends a shape holding the snapped point twice, MouseMove drags its second point
 * while count is 1, and the second click fixes the point or removes the shape. The shape comes
 * from NewShape, so a subclass can reuse all the mouse handling for another shape type. A right
 * click while count is 1 discards the unfinished shape.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Windows.Forms.VisualStyles;

namespace Diagram
{
    public class CCircle : CreateBase
    {
        /// <summary>两次单击画出的图形：圆；矩形工具改为矩形</summary>
        protected virtual ShapeBase NewShape()
        {
            return new SCircle();
        }

        /// <summary>
        /// 鼠标下落事件，和直线相同
        /// </summary>
        /// <param name="e"></param>
        public override void MouseDown(MouseEventArgs e)
        {
            //计算该点的值
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo);

            // The point above is snapped to the grid; with roundCo 10, an e.Y of 27 gives 2.7 +
            // 0.1 = 2.8, rounded to 3, so 30.
            if (e.Button == MouseButtons.Left)
            {
                //添加两个相同的点，第一个静态，第二个跟着鼠标移动
                if (count == 0)
                {
                    ShapeBase circle = NewShape();
                    circle.pointList = new List<Point>();
                    circle.pointList.Add(point);
                    circle.pointList.Add(point);
                    form.formShapes.Add(circle);
                    // count 1 marks that the last entry of form.formShapes is the unfinished
                    // shape, and each path that ends it sets count back to 0.
                    count++;
                }
                //如果已经右两个相同的点，则修改第二个点的坐标，并把count赋为0
                else if (count == 1)
                {
                    ShapeBase circle = form.formShapes[form.formShapes.Count - 1];

                    //如果按下鼠标的两个坐标相同，则不进行作图操作
                    if (circle.pointList[0].Equals(circle.pointList[1]))
                    {
                        // Only fully identical points are rejected, so (10,10) and (10,50) still
                        // form a shape here even though they share an X value.
                        form.formShapes.RemoveAt(form.formShapes.Count - 1);
                    }
                    else
                    {
                        circle.pointList.RemoveAt(circle.pointList.Count - 1);
                        circle.pointList.Add(point);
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

            //在count的两种基础上，移动第二个点，更改最大化的矩形
            if (count == 1)
            {
                ShapeBase circle = form.formShapes[form.formShapes.Count - 1];
                circle.pointList.RemoveAt(circle.pointList.Count - 1);
                circle.pointList.Add(point);
            }
        }
    }
}
