/*
 * Draws a text label centered horizontally on location, placed below it in cyan when isLength is
 * set and above it in orange otherwise, falling back to a string from
 * Wb_bangzhu.DialogContent.Ushn1vyok when str is empty.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Pillar
{
    public class Biaozhu
    {
        public string str = "";
        public Point location;
        public int fontSize = 250;
        public int textWidth, textHeight;
        public Color penColor;
        public GraphicsPath path;
        public bool isLength = false;
        public void Draw(Graphics g)
        {
            if(str.Length==0)
            {
                str= Wb_bangzhu.DialogContent.Ushn1vyok(6900);
            }
            Font font = new Font(Wb_bangzhu.DialogContent.Ushn1vyok(6910), fontSize, FontStyle.Regular);
            StringFormat format = new StringFormat();
            // The measured size is kept in the public fields after each Draw.
            textWidth = (int)g.MeasureString(str, font).Width;
            textHeight = (int)g.MeasureString(str, font).Height;
            Point point = new Point();
            point.X = location.X - textWidth / 2;
            if (isLength)
            {
                // The text starts a fifth of its height below location, e.g. height 300 puts its
                // top 60 lower.
                point.Y = location.Y + (int)((float)textHeight * 0.2f);
                penColor = Color.Cyan;
            }
            else
            {
                // The text starts 1.2 heights up, so its bottom ends 0.2 heights above location.
                point.Y = location.Y - (int)((float)textHeight * 1.2f);
                penColor = Color.Orange;
            }
            SolidBrush myBrush = new SolidBrush(penColor);
            g.DrawString(str, font, myBrush, point, format);

            myBrush.Dispose();
        }
    }
}
