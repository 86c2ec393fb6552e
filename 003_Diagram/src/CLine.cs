/*
 * Turns clicks, snapped to a step of DrawDiagram.roundCo, into an SLine appended to
 * form.formShapes. A non-zero count marks a line in progress, taken to be the last shape in the
 * list; its last point follows the cursor through MouseMove, while earlier points are fixed
 * vertices.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Diagram
{
    /// <summary>
    /// 折线工具：左键逐点添加顶点（最后一点跟随鼠标），右键结束；少于两个顶点的折线删除。
    /// 画完一条后工具仍保持，由窗体在右键时释放。
    /// </summary>
    public class CLine : CreateBase
    {
        /// <summary>
        /// 鼠标按下事件
        /// </summary>
        public override void MouseDown(MouseEventArgs e)
        {
            // With roundCo 10, X 36 gives 3.6 + 0.1, rounding to 4 and then 40, while X 33 gives
            // 3.5 only at 34, so 33 gives 3.4, rounding to 3 and then 30.
            Point point = new Point((int)System.Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo, (int)System.Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo);

            if (e.Button == MouseButtons.Left)
            {
                if (count == 0)
                {
                    SLine line = new SLine();
                    line.pointList = new List<Point> { point, point };
                    form.formShapes.Add(line);
                    count++;
                }
                else
                {
                    // 固定跟随点，再添加一个跟随点；与上一顶点重合则不添加
                    SLine line = (SLine)form.formShapes[form.formShapes.Count - 1];
                    // Index Count-2 is the last fixed vertex, so clicking on it again adds no
                    // zero-length segment.
                    if (!line.pointList[line.pointList.Count - 2].Equals(point))
                    {
                        line.pointList[line.pointList.Count - 1] = point;
                        line.pointList.Add(point);
                    }
                }
            }
            else if (e.Button == MouseButtons.Right && count > 0)
            {
                // 去掉跟随点，结束本条折线
                SLine line = (SLine)form.formShapes[form.formShapes.Count - 1];
                line.pointList.RemoveAt(line.pointList.Count - 1);
                // A right click after a single left click leaves one point, so that line is
                // dropped.
                if (line.pointList.Count < 2) form.formShapes.Remove(line);
                count = 0;
            }
        }

        /// <summary>
        /// 鼠标移动事件：移动跟随点
        /// </summary>
        public override void MouseMove(MouseEventArgs e)
        {
            Point point = new Point((int)System.Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo, (int)System.Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo);

            if (count > 0)
            {
                SLine line = (SLine)form.formShapes[form.formShapes.Count - 1];
                line.pointList[line.pointList.Count - 1] = point;
            }
        }
    }
}
