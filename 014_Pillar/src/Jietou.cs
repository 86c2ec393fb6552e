/*
 * Draws a filled marker in one of four shapes to the left of location, hit-tests it, and orders
 * markers by X. Draw picks width and height from type_jietou, with a nonzero length_jietou
 * overriding the width. It then builds rect from location.X - width to location.X, vertically
 * centered on location.Y. Draw must run before ContainsPoint because the hit test uses that rect.
 * A hit sets isSelected, which turns the next Draw red.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Pillar
{
    public class Jietou : IComparable<Jietou>
    {
        public int type_jietou = 0;
        public int length_jietou;
        public Point location;
        public int width=350;
        public int height = 180;
        public bool isSelected = false;
        public Color penColor;
        public Rectangle rect;
        public int minX, maxX;
        public GraphicsPath path;
        public void Draw(Graphics g)
        {
            if (type_jietou == 1)
            {
                width = 800;
                height = 180;
            }
            else if (type_jietou == 2)
            {
                width = 240;
                height = 300;
            }
            else if (type_jietou == 3)
            {
                width = 400;
                height = 180;
            }
            // For example, type 1 with length_jietou 1000 gives a rect 1000 wide instead of 800.
            if (length_jietou != 0)
                width = length_jietou;
            int x = location.X - width;
            int y = location.Y - height / 2;
            rect = new Rectangle(x, y, width, height);
            if (isSelected)
            {
                penColor = Color.Red;
            }
            else
            {
                penColor = Color.HotPink;
            }
            Brush brush = new SolidBrush(penColor);
            if (type_jietou == 0)
            {
                g.FillRectangle(brush, rect);
            }
            else
            {
                int w, h;
                if (type_jietou == 1)
                {
                    g.FillRectangle(brush, rect);
                    w = 20;
                    // Three 20-wide bars, 100 taller than the body, are drawn at the left edge,
                    // the right edge and the middle.
                    h = height + 100;
                    x = x;
                    y = location.Y - h / 2;
                    g.FillRectangle(brush, x, y, w, h);
                    x = location.X - 20;
                    g.FillRectangle(brush, x, y, w, h);
                    x = location.X - width / 2 - 10;
                    g.FillRectangle(brush, x, y, w, h);
                }
                else if (type_jietou == 2)
                {
                    g.FillEllipse(brush, rect);
                }
                else if (type_jietou == 3)
                {
                    g.FillRectangle(brush, rect);
                    // Two 30-wide lines start an eighth of the width either side of the body's
                    // center and run up and outward by a quarter width. For example, width 400
                    // starts them 50 from center and ends them 100 further out and 100 up.
                    int x1 = location.X - width / 8-width/2;
                    int y1 = location.Y - height / 2+6;
                    int x2 = location.X + width / 8 - width / 2;
                    Pen mypen = new Pen(penColor);
                    mypen.Width = 30F;
                    g.DrawLine(mypen, new Point(x1, y1), new Point(x1 - width / 4, y1 - width / 4));
                    g.DrawLine(mypen, new Point(x2, y1), new Point(x2 + width / 4, y1 - width / 4));
                }
            }
            brush.Dispose();
        }
        public bool ContainsPoint(Point point)
        {
            bool res = false;
            path = new GraphicsPath();
            path.AddRectangle(rect);
            // Widening with a 300-wide pen makes the hit area a band about 150 either side of
            // rect's outline.
            Pen pen = new Pen(Color.Transparent, 300f);
            path.Widen(pen);
            if (path.IsVisible(point))
            {
                // A miss leaves isSelected as it was.
                isSelected = true;
                res = true;
            }
            path.Dispose();
            return res;
        }
        public int CompareTo(Jietou compareJietou)
        {
            // A null argument compares as smaller, so nulls sort first.
            if (compareJietou == null)
                return 1;
            else
                return this.location.X.CompareTo(compareJietou.location.X);
        }
    }
}
