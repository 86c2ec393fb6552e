/*
 * CText places numbered SText shapes with a mouse-following preview, like the input tool, and
 * keeps textNum as the running number. A move with no preview appends an SText numbered textNum +
 * 1 and advances textNum. A left click fixes the preview without changing textNum. A right click
 * removes the preview and steps textNum back, so the next preview reuses the number.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Windows.Forms.VisualStyles;

namespace Diagram
{
    public class CText : CreateBase
    {
        public int textNum;
        public bool hasTemp;

        /// <summary>
        /// 鼠标左键添加文本的点，鼠标右键则是取消上一次的操作
        /// </summary>
        /// <param name="e"></param>
        public override void MouseDown(MouseEventArgs e)
        {
            //计算该点的值
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 25, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 6);

            //Left
            if (e.Button == MouseButtons.Left)
            {
                // The point above is the snapped grid point shifted 25 left and 6 up, the same
                // offsets MouseMove uses.
                if(hasTemp)
                {
                    SText text = (SText)form.formShapes[form.formShapes.Count - 1];
                    text.pointList.RemoveAt(0);
                    text.pointList.Add(point);
                    hasTemp = false;
                }
                else
                {
                    // With no preview open, the new text takes the current textNum and then
                    // advances it; for example textNum 1 gives num 1 and leaves textNum at 2.
                    SText text = new SText();
                    text.num = textNum;
                    text.pointList = new List<Point>();
                    text.pointList.Add(point);
                    form.formShapes.Add(text);
                    textNum++;
                }
            }
            //Right
            else if (e.Button == MouseButtons.Right)
            {
                if (hasTemp)
                {
                    form.formShapes.RemoveAt(form.formShapes.Count - 1);
                    // Right click removes the preview and clears hasTemp, so the next move
                    // creates a new preview.
                    textNum--;
                    hasTemp = false;
                }
            }
        }


        /// <summary>
        /// 鼠标移动事件
        /// </summary>
        /// <param name="e"></param>
        public override void MouseMove(MouseEventArgs e)
        {
            //计算该点的值
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 25, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 6);

            //添加临时点
            if (!hasTemp)
            {
                SText text = new SText();
                // Trace from textNum 0: a move makes num 1 and textNum 1; a left click keeps 1; a
                // move makes num 2 and textNum 2; a right click drops it and textNum returns to 1;
                // the next move makes num 2 again.
                text.num = textNum + 1;
                text.pointList = new List<Point>();
                text.pointList.Add(point);
                form.formShapes.Add(text);
                textNum++;
                hasTemp = true;
            }
            else
            {
                SText text = (SText)form.formShapes[form.formShapes.Count - 1];
                text.pointList.RemoveAt(0);
                text.pointList.Add(point);
            }
        }
    }
}
