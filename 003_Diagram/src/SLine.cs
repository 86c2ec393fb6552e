/*
 * SLine is a polyline drawn through every point in pointList. Draw copies the points into the
 * points array and paints the line red when isSelected, black otherwise. When selected, Draw also
 * stores an 8 by 8 handle square per vertex in pointRects, with the snapNo handle filled blue when
 * isSnapped. ContainsPoint hit-tests against points and pointRects, so it uses the geometry from
 * the latest Draw call. Move shifts all vertices and PointMove shifts only vertex snapNo, each
 * snapping the moved coordinates to the DrawDiagram.roundCo grid.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Diagram
{
    public class SLine : ShapeBase
    {
        //连接线的点的集合
        public Point[] points;

        /// <summary>
        /// 画连接线的重载函数
        /// </summary>
        /// <param name="g"></param>
        public override void Draw(Graphics g)
        {
            //连接的长度取决于顶点的长度
            points = new Point[pointList.Count];
            // points is rebuilt on every Draw, and ContainsPoint builds its hit path from it, so
            // hit-testing reflects the vertices as of the last Draw.
            for (int i = 0; i < pointList.Count; i++)
            {
                points[i] = pointList[i];
            }
            
            //选择状态则变色
            if (isSelected)
            {
                penColor = Color.Red;
            }
            else
            {
                penColor = Color.Black;
            }

            //声明笔和画刷
            Pen pen = new Pen(penColor);
            pen.Width = 2.0f;
            
            //画折线
            g.DrawLines(pen, points);

            pen.Dispose();
            
            //选择状态则标记顶点和接合点
            if (isSelected)
            {
                pointRects = new Rectangle[pointList.Count];
                for (int i = 0; i < pointList.Count; i++)
                {
                    // Each square is centered on its vertex: a vertex at (50,30) gives a handle at
                    // (46,26), 8 by 8.
                    pointRects[i] = new Rectangle(
                        pointList[i].X - 4,
                        pointList[i].Y - 4,
                        8, 8);
                }

                Brush brush = Brushes.Cyan;
                g.FillRectangles(brush, pointRects);
                Pen p = Pens.Black;
                g.DrawRectangles(p, pointRects);

                //标记接合点
                if (isSnapped)
                {
                    Brush snapBrush = Brushes.Blue;
                    // snapNo indexes pointRects, so it must be a valid vertex index whenever
                    // isSnapped is true.
                    g.FillRectangle(snapBrush, pointRects[snapNo]);
                    Pen snapPen = Pens.Black;
                    g.DrawRectangle(snapPen, pointRects[snapNo]);
                }
            }
            else
            {
                // Clearing the handles here means an unselected line is hit-tested on its stroke
                // only.
                pointRects = null;
            }
        }

        /// <summary>
        /// 判断是否在这个区域内
        /// </summary>
        public void IsInRect()
        {
            Rectangle rectangle = new Rectangle();
            
            for (int i = 0; i < pointList.Count; i++)
            {
                if (rectangle.Contains(pointList[i]))
                {
                    isSelected = true;
                }
            }

        }

        /// <summary>
        /// 整体拖动连接线位置
        /// </summary>
        /// <param name="x">x轴移动的距离</param>
        /// <param name="y">y轴移动的距离</param>
        public override void Move(int x, int y)
        {
            //对顶点集合中的每一顶点都进行相同大小的坐标移动
            List<Point> pl = new List<Point>();
            for (int i = 0; i < pointList.Count; i++)
            {
                // Snapping can absorb small drags: with roundCo 10, a vertex at x 20 moved by 3
                // gives 2.3 + 0.1 = 2.4, rounded to 2, so it stays at 20; moved by 6 it gives 2.6
                // + 0.1 = 2.7, rounded to 3, so 30.
                pl.Add(new Point(
                    (int)Math.Round((double)(pointList[i].X + x) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo,
                    (int)Math.Round((double)(pointList[i].Y + y) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo));
            }
            pointList = pl;
        }

        /// <summary>
        /// 拖动顶点的移动效果
        /// </summary>
        /// <param name="x">X坐标移动的距离</param>
        /// <param name="y">Y坐标移动的距离</param>
        public override void PointMove(int x, int y)
        {
            List<Point> pl = new List<Point>();
            for (int i = 0; i < pointList.Count; i++)
            {
                //等于入参节点索引的，则进行坐标的移动，不等于的则添加相同的点
                if (i == snapNo)
                {
                    pl.Add(new Point(
                        (int)Math.Round((double)(pointList[i].X + x) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo,
                        (int)Math.Round((double)(pointList[i].Y + y) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo));
                }
                else
                {
                    pl.Add(pointList[i]);
                }
            }

            pointList = pl;
        }

        /// <summary>
        /// 判断连接线是否被选中
        /// </summary>
        /// <param name="point">鼠标点击的坐标</param>
        /// <param name="g"></param>
        /// <returns>布尔值</returns>
        public override bool ContainsPoint(Point point, Graphics g)
        {
            bool result = false;

            path = new GraphicsPath();
            path.AddLines(points);

            //因为选择区域太小，不容易选中，所有将宽度扩大容易线条选中
            Pen pen = new Pen(Color.Transparent, 8.0f);
            // Widen turns the path into the band an 8-pixel pen would cover, about 4 pixels either
            // side of each segment, and IsVisible then tests that band.
            path.Widen(pen);

            //选择状态里包括线条的本身，和顶点的方框图
            if (pointRects != null)
            {
                path.AddRectangles(pointRects);
            }

            //判断鼠标是否单击了特定区域
            if (path.IsVisible(point))
            {
                // A hit sets isSelected, but a miss does not clear it.
                isSelected = true;
                result = true;
            }

            path.Dispose();
            return result;
        }
    }
}
