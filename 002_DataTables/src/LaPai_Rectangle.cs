/*
 * An axis-aligned box defined by a start corner and an end corner, used as the base for image and
 * text items. It saves as tag 2 followed by both corners, draws a solid or dashed outline with
 * eight handles, and is picked by being near any of its four edges. GetCursor and GetFunc check
 * the same eight handle positions, four corners first and then four edge midpoints. GetFunc binds
 * the matched handle index into a closure that passes each drag offset to fang, which resizes the
 * box but keeps it more than 10 units wide and high.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DataTables
{
    public class LaPai_Rectangle : LaPaiMember
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_Rectangle(PointF sp, PointF ep) : base(sp, ep)
        {
        }

        /// <summary>
        /// The stream constructors of the subclasses call this one implicitly and then fill the
        /// corners from the file.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_Rectangle()
        {
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_Rectangle(FileStream f)
        {
            this.Spoint = inFile.ReadPointF(f);
            this.Epoint = inFile.ReadPointF(f);
        }

        public override void Write(FileStream f)
        {
            // Tag 2 marks a plain rectangle. Subclasses override Write with their own tag so that
            // a reader can tell them apart.
            inFile.WriteInt32(f, 2);
            inFile.WritePointF(f, this.Spoint);
            inFile.WritePointF(f, this.Epoint);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override void Draw(global::System.Drawing.Graphics g, float z)
        {
            this.drawBox(g, z, true);
            if (this.Sele) { this.drawPoint(g, z); }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void drawBox(global::System.Drawing.Graphics g, float z, bool isS = true)
        {
            float x = (float)this.Spoint.X * z;
            float y = (float)this.Spoint.Y * z;
            float x2 = (float)this.Epoint.X * z;
            float y2 = (float)this.Epoint.Y * z;
            if (isS) { g.DrawRectangle(new Pen(Color.Black, 1f), x, y, Math.Abs(x - x2), Math.Abs(y - y2)); }
            else
            {
                Pen p = new Pen(Color.Black, 1f);
                p.DashPattern = new float[] { 1f, 1f, 1f };
                g.DrawRectangle(p, x, y, Math.Abs(x - x2), Math.Abs(y - y2));
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void drawPoint(global::System.Drawing.Graphics g, float z)
        {
            float x = (float)this.Spoint.X * z;
            float num = (float)this.Spoint.Y * z;
            float num2 = (float)this.Epoint.X * z;
            float num3 = (float)this.Epoint.Y * z;
            float num4 = x + (num2 - x) * 0.5f;
            float num5 = num + (num3 - num) * 0.5f;
            g.DrawRectangle(new Pen(Color.Black, 1f), x - 3f, num - 3f, 6f, 6f);
            g.DrawRectangle(new Pen(Color.Black, 1f), x - 3f, num3 - 3f, 6f, 6f);
            g.DrawRectangle(new Pen(Color.Black, 1f), num2 - 3f, num - 3f, 6f, 6f);
            g.DrawRectangle(new Pen(Color.Black, 1f), num2 - 3f, num3 - 3f, 6f, 6f);
            g.DrawRectangle(new Pen(Color.Black, 1f), x - 2f, num5 - 2f, 4f, 4f);
            g.DrawRectangle(new Pen(Color.Black, 1f), num4 - 2f, num3 - 2f, 4f, 4f);
            g.DrawRectangle(new Pen(Color.Black, 1f), num2 - 2f, num5 - 2f, 4f, 4f);
            g.DrawRectangle(new Pen(Color.Black, 1f), num4 - 2f, num - 2f, 4f, 4f);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override bool Select(PointF pt, float w)
        {
            // Each edge is tested as a segment with tolerance w: the edges at Spoint.X, Epoint.Y,
            // Epoint.X and Spoint.Y in turn. A point inside the box but away from every edge is
            // not selected here.
            if (find(this.Spoint, new PointF(this.Spoint.X, this.Epoint.Y), pt, w)) { return true; }
            if (find(new PointF(this.Spoint.X, this.Epoint.Y), this.Epoint, pt, w)) { return true; }
            if (find(this.Epoint, new PointF(this.Epoint.X, this.Spoint.Y), pt, w)) { return true; }
            if (find(this.Spoint, new PointF(this.Epoint.X, this.Spoint.Y), pt, w)) { return true; }
            return false;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override Cursor GetCursor(global::System.Drawing.PointF pt, float w)
        {
            // Spoint and Epoint lie on the main diagonal and get the NW-SE cursor; the other two
            // corners get NE-SW. Edge midpoints are checked only after the corners, so corners win
            // when handles overlap on a small box.
            if (extpoint(this.Spoint, pt, w) || extpoint(this.Epoint, pt, w)) { return Cursors.SizeNWSE; }
            else if (extpoint(new PointF(this.Spoint.X, this.Epoint.Y), pt, w) || extpoint(new PointF(this.Epoint.X, this.Spoint.Y), pt, w)) { return Cursors.SizeNESW; }
            float x = this.Spoint.X + (this.Epoint.X - this.Spoint.X) * 0.5f;
            float y = this.Spoint.Y + (this.Epoint.Y - this.Spoint.Y) * 0.5f;
            if (extpoint(new PointF(this.Spoint.X, y), pt, w) || extpoint(new PointF(this.Epoint.X, y), pt, w)) { return Cursors.SizeWE; }
            else if (extpoint(new PointF(x, this.Epoint.Y), pt, w) || extpoint(new PointF(x, this.Spoint.Y), pt, w)) { return Cursors.SizeNS; }
            else { return base.GetCursor(pt, w); }

        }

        /// <summary>
        /// Resizes from handle i. Indexes 0 to 3 are the corners Spoint, (Spoint.X, Epoint.Y),
        /// Epoint and (Epoint.X, Spoint.Y); 4 to 7 are the midpoints of the edges at Spoint.X,
        /// Epoint.Y, Epoint.X and Spoint.Y. Each switch chooses whether handle i moves Spoint.X (0,
        /// 1, 4), Spoint.Y (0, 3, 7), Epoint.X (2, 3, 6) or Epoint.Y (1, 2, 5). A change is applied
        /// only if the new width or height stays above 10; otherwise that axis of m is set to zero.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void fang(MPoint m, int i)
        {
            float w = this.Epoint.X - this.Spoint.X;
            float h = this.Epoint.Y - this.Spoint.Y;
            switch (i)
            {
                case 0:
                case 1:
                case 4:
                    // Example: width 50 and m.X 45 give 50 - 45 = 5, which is not above 10, so
                    // Spoint.X stays and m.X becomes 0. With m.X 30 the width becomes 20, and
                    // Spoint.X moves.
                    if (w - m.X > 10) { this.Spoint.X += m.X; } else { m.X = 0; }
                    break;
            }
            switch (i)
            {
                case 0:
                case 3:
                case 7:
                    if (h - m.Y > 10) { this.Spoint.Y += m.Y; } else { m.Y = 0; }
                    break;
            }
            switch (i)
            {
                case 2:
                case 3:
                case 6:
                    // Moving the right edge adds m.X to the width. A drag left that would bring
                    // the width to 10 or less is refused.
                    if (w + m.X > 10) { this.Epoint.X += m.X; } else { m.X = 0; }
                    break;
            }
            switch (i)
            {
                case 1:
                case 2:
                case 5:
                    if (h + m.Y > 10) { this.Epoint.Y += m.Y; } else { m.Y = 0; }
                    break;
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override Action<MPoint> GetFunc(PointF pt, float w)
        {
            if (extpoint(this.Spoint, pt, w)) { return (MPoint m) => fang(m, 0); }
            else if (extpoint(new PointF(this.Spoint.X, this.Epoint.Y), pt, w)) { return (MPoint m) => fang(m, 1); }
            else if (extpoint(this.Epoint, pt, w)) { return (MPoint m) => fang(m, 2); }
            else if (extpoint(new PointF(this.Epoint.X, this.Spoint.Y), pt, w)) { return (MPoint m) => fang(m, 3); }

            // Midpoints are computed only when no corner matched. Each index passed to fang must
            // agree with the handle mapping that fang uses.
            float x = this.Spoint.X + (this.Epoint.X - this.Spoint.X) * 0.5f;
            float y = this.Spoint.Y + (this.Epoint.Y - this.Spoint.Y) * 0.5f;

            if (extpoint(new PointF(this.Spoint.X, y), pt, w)) { return (MPoint m) => fang(m, 4); }
            else if (extpoint(new PointF(x, this.Epoint.Y), pt, w)) { return (MPoint m) => fang(m, 5); }
            else if (extpoint(new PointF(this.Epoint.X, y), pt, w)) { return (MPoint m) => fang(m, 6); }
            else if (extpoint(new PointF(x, this.Spoint.Y), pt, w)) { return (MPoint m) => fang(m, 7); }
            else { return base.GetFunc(pt, w); }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override void Move(float x, float y)
        {
            // Both corners shift equally, so the size is unchanged.
            this.Spoint = new PointF(this.Spoint.X + x, this.Spoint.Y + y);
            this.Epoint = new PointF(this.Epoint.X + x, this.Epoint.Y + y);
        }
    }
}
