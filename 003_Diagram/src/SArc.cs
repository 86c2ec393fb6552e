/*
 * Draw orders the two points into top-left and bottom-right, rebuilds rect and, when selected,
 * five grips; ContainsPoint hit-tests the same 180-degree arc on that rect, so hit-testing follows
 * the last paint. PointMove reshapes the box through the corner grips.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Diagram
{
    /// <summary>
    /// 圆弧：两点为外接矩形的对角，画半个椭圆，起始方向 StartP（0~3，每级 90 度）。
    /// 方框 0、1 为两点，2、3 为另两个角，4 为中心（单击改变起始方向）。
    /// </summary>
    public class SArc : SLine
    {
        private int startP;
        public Rectangle rect;

        /// <summary>起始方向，转过四级回到 0</summary>
        public int StartP
        {
            get { return startP; }
            // Wraps any int into 0 to 3: 5 gives 1, and -1 gives (-1 + 4) % 4 = 3.
            set { startP = (value % 4 + 4) % 4; }
        }

        /// <summary>
        /// 画圆弧的重载函数
        /// </summary>
        public override void Draw(Graphics g)
        {
            // 两点整理为左上、右下，与缩略图和料表的画法（从第一点起画）一致
            Point a = new Point(Math.Min(pointList[0].X, pointList[1].X), Math.Min(pointList[0].Y, pointList[1].Y));
            Point b = new Point(Math.Max(pointList[0].X, pointList[1].X), Math.Max(pointList[0].Y, pointList[1].Y));
            // Points (50,10) and (10,40) become (10,10) and (50,40), so after a drag that crosses
            // over, grips 0 and 1 swap indexes.
            pointList = new List<Point> { a, b };
            rect = new Rectangle(a.X, a.Y, b.X - a.X, b.Y - a.Y);
            penColor = isSelected ? Color.Red : Color.Black;
            Pen pen = new Pen(penColor, 2.0f);
            if (rect.Width > 0 && rect.Height > 0) g.DrawArc(pen, rect, startP * 90, 180);
            pen.Dispose();
            pointRects = null;
            if (isSelected)
            {
                // This order fixes the snapNo values PointMove uses: 2 is corner (a.X, b.Y) and 3
                // is (b.X, a.Y).
                Point[] ps = { a, b, new Point(a.X, b.Y), new Point(b.X, a.Y), new Point((a.X + b.X) / 2, (a.Y + b.Y) / 2) };
                pointRects = Array.ConvertAll(ps, p => new Rectangle(p.X - 4, p.Y - 4, 8, 8));
            }
            DrawGrips(g);
        }

        /// <summary>
        /// 拖动顶点：2 号角带动第一点的 X 和第二点的 Y，3 号角相反
        /// </summary>
        public override void PointMove(int x, int y)
        {
            if (snapNo < 2)
            {
                base.PointMove(x, y);
                return;
            }
            // snapNo 2 gives i 0: X of the first point and Y of the second, which is that corner;
            // snapNo 3 swaps the roles.
            int i = snapNo - 2;
            Point[] ps = pointList.ToArray();
            ps[i].X = Snap(ps[i].X + x);
            ps[1 - i].Y = Snap(ps[1 - i].Y + y);
            pointList = new List<Point>(ps);
        }

        /// <summary>
        /// 判断圆弧是否选中
        /// </summary>
        public override bool ContainsPoint(Point point, Graphics g)
        {
            path = new GraphicsPath();
            if (rect.Width > 0 && rect.Height > 0) path.AddArc(rect, startP * 90, 180);
            return HitPath(point);
        }
    }
}
