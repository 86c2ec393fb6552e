/*
 * CInput places SInput shapes through a preview that follows the mouse. Any move with no preview
 * appends a one-point SInput and sets hasTemp, and later moves replace that single point. A left
 * click on an existing preview fixes it at the click point and clears hasTemp, so it stays in
 * form.formShapes and the next move starts a new preview. A left click with no preview appends a
 * finished SInput directly.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Windows.Forms.VisualStyles;

namespace Diagram
{
    public class CInput : CreateBase
    {
        /// <summary>
        /// Set while the last entry of form.formShapes is this tool's preview; the casts in both
        /// handlers depend on that.
        /// </summary>
        public bool hasTemp;

        /// <summary>
        /// 鼠标左键添加文本的点，鼠标右键则是取消上一次的操作
        /// </summary>
        /// <param name="e"></param>
        public override void MouseDown(MouseEventArgs e)
        {
            //计算该点的值
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 40, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 6);

            //Left
            if (e.Button == MouseButtons.Left)
            {
                // The point above is the snapped grid point shifted 40 left and 6 up, so the
                // stored point sits off the grid; MouseMove applies the same offsets, so the fixed
                // shape lands where the preview was.
                if(hasTemp)
                {
                    SInput input = (SInput)form.formShapes[form.formShapes.Count - 1];
                    input.pointList.RemoveAt(0);
                    input.pointList.Add(point);
                    hasTemp = false;
                }
                else
                {
                    SInput input = new SInput();
                    input.pointList = new List<Point>();
                    input.pointList.Add(point);
                    form.formShapes.Add(input);
                }
            }
            //Right
            else if (e.Button == MouseButtons.Right)
            {
                if (hasTemp)
                {
                    // The preview is removed and hasTemp cleared, so the next move creates a new preview.
                    form.formShapes.RemoveAt(form.formShapes.Count - 1);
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
            Point point = new Point((int)Math.Round((double)e.X / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 40, (int)Math.Round((double)e.Y / DrawDiagram.roundCo + 0.1, 0) * DrawDiagram.roundCo - 6);

            //添加临时点
            if (hasTemp==true)
            {
                SInput input = (SInput)form.formShapes[form.formShapes.Count - 1];
                // The list holds a single point, so removing index 0 and adding the new point
                // replaces it.
                input.pointList.RemoveAt(0);
                input.pointList.Add(point);
            }
            else
            {
                SInput input = new SInput();
                input.pointList = new List<Point>();
                input.pointList.Add(point);
                form.formShapes.Add(input);
                hasTemp = true;
            }
        }
    }
}
