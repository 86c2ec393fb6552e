/*
 * SRectangle is an axis-aligned rectangle given by two opposite corners in pointList. Draw
 * normalizes the corners into left, right, top and bottom, stores the result in rect and paints it
 * red or black by isSelected. When selected, Draw also stores four 8 by 8 corner handles in
 * pointRects. ContainsPoint hit-tests against rect and pointRects from the latest Draw. Move
 * shifts both corners, while PointMove reorders the corners and then moves the edges belonging to
 * handle snapNo, snapping moved coordinates to the DrawDiagram.roundCo grid.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Diagram
{
    public class SRectangle : ShapeBase
    {
        /// <summary>
        /// Rebuilt by each Draw, and ContainsPoint builds its hit path from it.
        /// </summary>
        public Rectangle rect;

        /// <summary>
        /// 画矩形的重载函数
        /// </summary>
        /// <param name="g"></param>
        public override void Draw(Graphics g)
        {
            //设置矩形的左上角和右下角的值
            int left = pointList[0].X < pointList[1].X ? pointList[0].X : pointList[1].X;
            // Each bound takes the min or max of both corners because they may come in any order:
            // (50,40) and (10,10) give left 10, right 50, top 10, bottom 40, so width and height
            // are never negative.
            int right = pointList[0].X > pointList[1].X ? pointList[0].X : pointList[1].X;
            int top = pointList[0].Y < pointList[1].Y ? pointList[0].Y : pointList[1].Y;
            int bottom = pointList[0].Y > pointList[1].Y ? pointList[0].Y : pointList[1].Y;
            
            //计算宽度和高度
            int width = right - left;
            int height = bottom - top;

            //声明矩形
            rect = new Rectangle(left, top, width, height);

            //为选中状态则改变颜色
            if (isSelected)
            {
                penColor = Color.Red;
            }
            else
            {
                penColor = Color.Black;
            }

            //声明笔和画刷属性
            Pen pen = new Pen(penColor);
            pen.Width = 2.0f;

            //画矩形
            g.DrawRectangle(pen, rect);
            pen.Dispose();

            //为选中状态则在四个顶点显示方框
            if (isSelected)
            {
                pointRects = new Rectangle[4];
                // Handle order is 0 top-left, 1 bottom-right, 2 bottom-left, 3 top-right, and
                // PointMove uses the same numbering for snapNo.
                pointRects[0] = new Rectangle(left - 4, top - 4, 8, 8);
                pointRects[1] = new Rectangle(right - 4, bottom - 4, 8, 8);
                pointRects[2] = new Rectangle(left - 4, bottom - 4, 8, 8);
                pointRects[3] = new Rectangle(right - 4, top - 4, 8, 8);

                Brush brush = Brushes.Cyan;
                g.FillRectangles(brush, pointRects);
                Pen p = Pens.Black;
                g.DrawRectangles(p, pointRects);

                if (isSnapped)
                {
                    Brush snapBrush = Brushes.Blue;
                    g.FillRectangle(snapBrush, pointRects[snapNo]);
                    Pen snapPen = Pens.Black;
                    g.DrawRectangle(snapPen, pointRects[snapNo]);
                }
            }
            else
            {
                pointRects = null;
            }
        }

        /// <summary>
        /// 整体拖动矩形位置
        /// </summary>
        /// <param name="x">x轴移动的距离</param>
        /// <param name="y">y轴移动的距离</param>
        public override void Move(int x, int y)
        {
            List<Point> pl = new List<Point>();
            for (int i = 0; i < pointList.Count; i++)
            {
                // Each corner is re-snapped, so a short drag can leave it in place: with roundCo
                // 10, a corner at 20 moved by 3 gives 2.3 + 0.1 = 2.4, rounded to 2, so still 20.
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
            // PointMove first puts the corners in order, so pointList[0] is the left-top and
            // pointList[1] the right-bottom corner, lining up with the handles drawn in Draw.
            pointList = new List<Point> {
                new Point(Math.Min(pointList[0].X, pointList[1].X), Math.Min(pointList[0].Y, pointList[1].Y)),
                new Point(Math.Max(pointList[0].X, pointList[1].X), Math.Max(pointList[0].Y, pointList[1].Y)) };
            List<Point> pl = new List<Point>();

            //移动第一个点的情况
            if (snapNo == 0)
            {
                pl.Add(new Point(
                    (int)Math.Round((double)(pointList[0].X + x) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo,
                    (int)Math.Round((double)(pointList[0].Y + y) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo));
                pl.Add(new Point(pointList[1].X, pointList[1].Y));
            }
            else if (snapNo == 1)
            {
                pl.Add(new Point(pointList[0].X, pointList[0].Y));
                pl.Add(new Point(
                    (int)Math.Round((double)(pointList[1].X + x) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo,
                    (int)Math.Round((double)(pointList[1].Y + y) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo));
            }
            //移动第三个顶点的情况：x方向拖多少，y方向拖多少
            else if (snapNo == 2)
            {
                // Handle 2 is the bottom-left corner, which owns the left edge in pointList[0].X
                // and the bottom edge in pointList[1].Y. With corners (10,10) and (50,40), roundCo
                // 10 and a drag of (-10,10), left becomes 0 + 0.1, rounded to 0, so 0. Bottom
                // becomes 5.0 + 0.1, rounded to 5, so 50, and the result is (0,10) and (50,50).
                pl.Add(new Point(
                    (int)Math.Round((double)(pointList[0].X + x) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo,
                    pointList[0].Y));
                pl.Add(new Point(
                    pointList[1].X,
                    (int)Math.Round((double)(pointList[1].Y + y) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo));
            }
            else if (snapNo == 3)
            {
                // Handle 3 is the top-right corner, so it moves the top edge in pointList[0].Y and
                // the right edge in pointList[1].X.
                pl.Add(new Point(
                    pointList[0].X,
                    (int)Math.Round((double)(pointList[0].Y + y) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo));
                pl.Add(new Point(
                    (int)Math.Round((double)(pointList[1].X + x) / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo,
                    pointList[1].Y));
            }

            // If a drag pushes one edge past the opposite one, Draw still uses min and max, and
            // the next PointMove reorders the corners first.
            pointList = pl;
        }

        /// <summary>
        /// 判断矩形是否选中
        /// </summary>
        /// <param name="point">鼠标点击的坐标</param>
        /// <param name="g"></param>
        /// <returns>布尔值</returns>
        public override bool ContainsPoint(Point point, Graphics g)
        {
            bool result = false;

            path = new GraphicsPath();
            path.AddRectangle(rect);
            
            //宽度变大，便于线条选中
            Pen pen = new Pen(Color.Transparent, 8.0f);
            // Widen keeps only a band about 4 pixels either side of the outline, so a click deep
            // inside the rectangle misses; the handle squares are added as extra hit areas.
            path.Widen(pen);

            //选中效果里包括矩形本身和顶点的方框
            if (pointRects != null)
            {
                path.AddRectangles(pointRects);
            }

            //判断鼠标是否占击了特定区域
            if (path.IsVisible(point))
            {
                isSelected = true;
                result = true;
            }

            path.Dispose();
            return result;
        }
    }
}
