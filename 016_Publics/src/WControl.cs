/*
 * Toolbox controls: a panel that draws a row of titled frames, a serializable frame description,
 * and a button whose layout property sets image-above-text alignment.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WControl
{
    /// <summary>
    /// 按钮图文布局
    /// </summary>
    public enum 布局 { 上下, 上图下文 }

    /// <summary>
    /// 工具箱的一个框子:标题和宽度(窗体资源中保存)
    /// </summary>
    [Serializable]
    public class newTooLList
    {
        public string 标题 = "";
        /// <summary>
        /// Width in pixels; TooLBoxs places the frames side by side by adding up these widths.
        /// </summary>
        public int 宽度 = 100;
    }

    /// <summary>
    /// 工具箱按钮
    /// </summary>
    public class TooLBoxButton : Button
    {
        private 布局 _布局;

        public 布局 布局
        {
            get { return _布局; }
            set
            {
                _布局 = value;
                //两种布局都是图上文下
                TextImageRelation = TextImageRelation.ImageAboveText;
                ImageAlign = ContentAlignment.TopCenter;
                TextAlign = ContentAlignment.BottomCenter;
            }
        }
    }

    /// <summary>
    /// 工具箱:从左到右画出各框子,标题在框子底部
    /// </summary>
    public class TooLBoxs : Panel
    {
        public List<newTooLList> 框子 = new List<newTooLList>();

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int x = 0;
            foreach (newTooLList k in 框子)
            {
                // Each frame is inset 2 pixels on each side. With widths 100 and 80, the first
                // frame is drawn at x=2 with width 96 and the second at x=102 with width 76.
                Rectangle r = new Rectangle(x + 2, 2, k.宽度 - 4, Height - 5);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r);
                // The title goes in a 15-pixel strip ending one pixel above the frame's bottom
                // edge.
                TextRenderer.DrawText(e.Graphics, k.标题, Font, new Rectangle(r.X, r.Bottom - 16, r.Width, 15), ForeColor);
                x += k.宽度;
            }
        }
    }
}
