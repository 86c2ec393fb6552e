/*
 * Abstract shape whose subclasses draw, move and hit-test; shared helpers round coordinates to
 * DrawDiagram.roundCo, paint selection grips and test clicks against a widened path plus the grip
 * rectangles.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Diagram
{
    public abstract class ShapeBase
    {
        public List<Point> pointList;
        public Rectangle[] pointRects;
        public bool isSelected;
        public bool isSnapped;
        public int snapNo;
        public Color penColor;
        public GraphicsPath path;
        public abstract void Draw(Graphics g);
        public abstract void Move(int x, int y);
        public abstract void PointMove(int x, int y);
        public abstract bool ContainsPoint(Point point, Graphics g);
        protected ShapeBase()
        {
            isSelected = false;
            isSnapped = false;
            snapNo=-1;
        }

        /// <summary>吸附到当前步距 DrawDiagram.roundCo</summary>
        protected static int Snap(int v)
        {
            // The added 0.1 shifts the rounding point: with roundCo 10, v=25 gives 2.6, rounds to
            // 3, returns 30; v=23 gives 2.4, returns 20.
            return (int)System.Math.Round((double)v / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo;
        }

        /// <summary>画选中时的顶点方框，捕捉的方框为蓝色</summary>
        protected void DrawGrips(Graphics g)
        {
            if (pointRects == null) return;
            g.FillRectangles(Brushes.Cyan, pointRects);
            g.DrawRectangles(Pens.Black, pointRects);
            // snapNo must index pointRects whenever isSnapped is true.
            if (isSnapped) g.FillRectangle(Brushes.Blue, pointRects[snapNo]);
        }

        /// <summary>path 加宽后连同顶点方框判断是否单击到，单击到则选中</summary>
        protected bool HitPath(Point point)
        {
            // Widening the outline by 8 pixels lets clicks near a thin line still hit.
            if (path.PointCount > 0) path.Widen(new Pen(Color.Transparent, 8.0f));
            if (pointRects != null) path.AddRectangles(pointRects);
            // Winding fills overlapping grip rectangles and the outline instead of cancelling them
            // out.
            path.FillMode = FillMode.Winding;
            bool result = path.IsVisible(point);
            // A miss leaves isSelected unchanged.
            if (result) isSelected = true;
            // The path is disposed here, so it must be rebuilt before the next hit test.
            path.Dispose();
            return result;
        }
    }
}
