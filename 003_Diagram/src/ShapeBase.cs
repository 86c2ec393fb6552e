using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Diagram
{
    /// <summary>
    /// Subclasses supply drawing, moving, point moving and hit-testing over the shared point list
    /// and outline path.
    /// </summary>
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
            // snapNo starts at -1 so a fresh shape carries no snap index; it is set apart from
            // isSnapped, which also starts false.
            snapNo=-1;
        }
    }
}
