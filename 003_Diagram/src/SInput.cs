/*
 * Draw measures str in bold 27-point 宋体 to set textRect, which ContainsPoint hit-tests, so hits
 * use the size from the last paint. The first hit sets drawBordor, the next consecutive hit sets
 * isEdited, and a miss clears drawBordor only.
 */
using System.Drawing;

namespace Diagram
{
    /// <summary>
    /// 文字：pointList[0] 为左上角。第一次单击选中并加边框，再次单击进入编辑（isEdited），
    /// 由窗体的文本框改写 str。
    /// </summary>
    public class SInput : ShapeBase
    {
        public string str = "文字";
        public bool isEdited;
        public bool drawBordor;
        public Rectangle textRect;

        /// <summary>
        /// 画文字，选中过的加边框
        /// </summary>
        public override void Draw(Graphics g)
        {
            Font f = new Font("宋体", 27, FontStyle.Bold);
            textRect = new Rectangle(pointList[0], Size.Ceiling(g.MeasureString(str, f)));
            g.DrawString(str, f, isSelected ? Brushes.Red : Brushes.Black, pointList[0]);
            if (drawBordor) g.DrawRectangle(Pens.Gray, textRect);
            f.Dispose();
        }

        /// <summary>
        /// 整体移动，不再吸附（放置时已按步距偏移）
        /// </summary>
        public override void Move(int x, int y)
        {
            pointList[0] = new Point(pointList[0].X + x, pointList[0].Y + y);
        }

        public override void PointMove(int x, int y)
        {
            // With a single point, dragging its grip moves the whole text.
            Move(x, y);
        }

        /// <summary>
        /// 单击在文字范围内：已有边框则进入编辑，否则选中并加边框
        /// </summary>
        public override bool ContainsPoint(Point point, Graphics g)
        {
            bool result = textRect.Contains(point);
            if (result)
            {
                // isEdited takes the border state from before this click: false on the first hit,
                // true on the second.
                isEdited = drawBordor;
                isSelected = true;
            }
            drawBordor = result;
            return result;
        }
    }
}
