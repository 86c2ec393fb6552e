/*
 * A text item laid out inside a rectangle. It is saved as tag 3 followed by both corners and the
 * text, and drawn so that it fits the box. Draw sets the font size from the scaled box height,
 * squeezes the text on either axis if it overflows, centres it when it is narrower than the box,
 * and changes its colour when it contains a brace-prefixed keyword. Selection and resizing come
 * from the rectangle base.
 */
using System;
using System.Drawing;
using System.IO;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DataTables
{
    public class LaPai_String : LaPai_Rectangle
    {
        public string text;

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_String(PointF sp, PointF ep, string txt) : base(sp, ep)
        {
            this.text = "";
            // The constructor stores txt unchanged. Only the Text setter trims the value and
            // replaces empty text.
            this.text = txt;
        }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]


        public LaPai_String(FileStream f)
        {
            this.text = "";
            this.Spoint = inFile.ReadPointF(f);
            this.Epoint = inFile.ReadPointF(f);
            // Fields are read in Write's order. A zero-length string reads back as an empty
            // string.
            this.text = inFile.ReadString(f);
        }

        public override void Write(FileStream f)
        {
            inFile.WriteInt32(f, 3);
            inFile.WritePointF(f, this.Spoint);
            inFile.WritePointF(f, this.Epoint);
            inFile.WriteString(f, this.text);
        }

        [global::System.ComponentModel.Category("属性")]
        [global::System.ComponentModel.Description("可用关键字：简图、标题、栋号、楼层_料表、料牌页脚、序号、规格、根数、下料长度、重量、分隔字符、构件名称、备注、二维码、条码")]
        [global::System.ComponentModel.DisplayName("内容")]
        public string Text
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return this.text;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set
            {
                // Text that is empty after trimming becomes a single full-width space. A value set
                // through this setter is therefore never empty and still has a measurable width.
                this.text = value.Trim();
                if (string.IsNullOrEmpty(this.text)) { this.text = "　"; }
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override void Draw(global::System.Drawing.Graphics g, float z)
        {
            float num = this.Spoint.X * z;
            float num2 = this.Spoint.Y * z;
            float num3 = (this.Epoint.X - this.Spoint.X) * z;
            float num4 = (this.Epoint.Y - this.Spoint.Y) * z;
            // The font size equals the scaled box height. Each scale factor shrinks only an axis
            // that overflows. Example: a box 100 by 20 and text measuring 150 by 30 give factors
            // 100/150 and 20/30.
            SizeF size = g.MeasureString(this.Text, new System.Drawing.Font("宋体", num4));
            float num5 = (size.Width > num3) ? (num3 / size.Width) : 1f;
            float num6 = (size.Height > num4) ? (num4 / size.Height) : 1f;
            // Only text that fits horizontally is centred. Wider text starts at the left edge and
            // is compressed.
            if (size.Width <= num3) { num += (num3 - size.Width) * 0.5f; }
            // The current transform is saved so that the translate and scale apply only to this
            // text, and it is restored after drawing.
            global::System.Drawing.Drawing2D.Matrix transform = g.Transform.Clone();
            g.TranslateTransform(num, num2);
            g.ScaleTransform(num5, num6);
            Color black = Color.Black;

            string[] array = new string[]{
                "简图",
				"标题",
				"栋号",
				"楼层_料表",
				"料牌页脚",
				"序号",
				"规格",
				"根数",
				"下料长度",
				"重量",
				"分隔字符",
				"构件名称",
				"备注",
				"二维码",
				"条码"
            };
            string[] array2 = array;
            for (int i = 0; i < array2.Length; i++)
            {
                string word = array2[i];
                // Any listed keyword that follows an opening brace turns the text crimson, and the
                // first match ends the search.
                if (this.Text.Contains("{" + word))
                {
                    black = Color.Crimson;
                    break;
                }
            }

            // The text is drawn at the origin because the translate has already moved the origin
            // to the box.
            g.DrawString(this.Text, new System.Drawing.Font("宋体", num4), new SolidBrush(black), new RectangleF(0f, 0f, size.Width, size.Height));
            g.Transform = transform;
            if (this.Sele)
            {
                // The frame and handles are drawn after the transform is restored, so they use
                // plain scaled coordinates.
                this.drawBox(g, z, false);
                this.drawPoint(g, z);
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override bool Select(PointF pt, float w)
        {
            if (pt.X >= this.Spoint.X && pt.X <= this.Epoint.X && pt.Y >= this.Spoint.Y && pt.Y <= this.Epoint.Y) { return true; }
            return base.Select(pt, w);
        }
    }
}
