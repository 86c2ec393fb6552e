/*
 * Draw derives the radius from the two points, rebuilds rect and, when selected, grips on both
 * points; ContainsPoint hit-tests an ellipse on that rect, so it reflects the last paint.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Diagram
{
    /// <summary>
    /// 圆：pointList[0] 为圆心，pointList[1] 为圆上一点；移动与拖动顶点同连接线。
    /// </summary>
    public class SCircle : SLine
    {
        public Rectangle rect;

        /// <summary>
        /// 画圆的重载函数
        /// </summary>
        public override void Draw(Graphics g)
        {
            // The distance is truncated: centre (0,0) and (3,4) give r 5 and rect (-5,-5,10,10);
            // (1,1) gives 1.41, so r 1.
            int r = (int)Math.Sqrt(Math.Pow(pointList[0].X - pointList[1].X, 2) + Math.Pow(pointList[0].Y - pointList[1].Y, 2));
            rect = new Rectangle(pointList[0].X - r, pointList[0].Y - r, 2 * r, 2 * r);
            penColor = isSelected ? Color.Red : Color.Black;
            Pen pen = new Pen(penColor, 2.0f);
            g.DrawEllipse(pen, rect);
            pen.Dispose();
            pointRects = isSelected ? new Rectangle[] { new Rectangle(pointList[0].X - 4, pointList[0].Y - 4, 8, 8), new Rectangle(pointList[1].X - 4, pointList[1].Y - 4, 8, 8) } : null;
            DrawGrips(g);
        }

        /// <summary>
        /// 判断圆是否选中
        /// </summary>
        public override bool ContainsPoint(Point point, Graphics g)
        {
            path = new GraphicsPath();
            path.AddEllipse(rect);
            return HitPath(point);
        }
    }
}
