/*
 * Models a straight segment between two points that can be saved, drawn, picked, moved as a whole
 * or reshaped by dragging one end. GetCursor and GetFunc both check whether the pointer sits on an
 * endpoint. GetFunc then returns a closure that passes each drag offset to movePoint for that end.
 * Saving writes tag 1 followed by both points. The stream constructor reads only the points, so
 * its caller consumes the tag.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DataTables
{
    public class LaPai_Line : LaPaiMember
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_Line(PointF sp, PointF ep) : base(sp, ep)
        {
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_Line(FileStream f)
        {
            this.Spoint = inFile.ReadPointF(f);
            // Points are read in the order Write stores them: start point, then end point.
            this.Epoint = inFile.ReadPointF(f);
        }

        public override void Write(FileStream f)
        {
            inFile.WriteInt32(f, 1);
            inFile.WritePointF(f, this.Spoint);
            inFile.WritePointF(f, this.Epoint);
        }
        public override void SetPoint(PointF sp, PointF ep)
        {
            this.Spoint = sp;
            this.Epoint = ep;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override void Draw(global::System.Drawing.Graphics g, float z)
        {
            // Coordinates are model units multiplied by zoom z. The line is always drawn black and
            // one unit wide.
            g.DrawLine(new Pen(Color.Black, 1), (float)this.Spoint.X * z, (float)this.Spoint.Y * z, (float)this.Epoint.X * z, (float)this.Epoint.Y * z);
            if (this.Sele)
            {
                // Handles are 6x6 squares centred on each scaled endpoint, shown only while
                // selected.
                g.DrawRectangle(new Pen(Color.Black, 1), (float)this.Spoint.X * z - 3f, (float)this.Spoint.Y * z - 3f, 6f, 6f);
                g.DrawRectangle(new Pen(Color.Black, 1), (float)this.Epoint.X * z - 3f, (float)this.Epoint.Y * z - 3f, 6f, 6f);
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override bool Select(PointF pt, float w)
        {
            // The hit test goes to the base find helper with both ends of the segment and
            // tolerance w.
            return find(this.Spoint, this.Epoint, pt, w);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override Cursor GetCursor(global::System.Drawing.PointF pt, float w)
        {
            // Either endpoint under the pointer shows the diagonal resize cursor, whatever the
            // segment's direction.
            if (extpoint(this.Spoint, pt, w) || extpoint(this.Epoint, pt, w)) { return Cursors.SizeNWSE; }
            else { return base.GetCursor(pt, w); }
        }

        /// <summary>
        /// Applies drag offset p to the start point when i is 0 and to the end point otherwise, one
        /// axis at a time. If the new coordinate lands within 10 units of the other point's
        /// coordinate, it snaps to that value, making the line exactly vertical or horizontal, and
        /// p is overwritten with the offset actually applied. Example: Spoint.X 100, Epoint.X 105
        /// and p.X 2 give 102, which is within 10, so Spoint.X becomes 105 and p.X becomes 5.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void movePoint(MPoint p, int i)
        {
            float x, y;
            if (i == 0)
            {
                x = this.Spoint.X + p.X;
                if (Math.Abs(x - this.Epoint.X) < 10) { p.X = this.Epoint.X - this.Spoint.X; this.Spoint.X = this.Epoint.X; }
                else { this.Spoint.X = x; }
                y = this.Spoint.Y + p.Y;
                if (Math.Abs(y - this.Epoint.Y) < 10) { p.Y = this.Epoint.Y - this.Spoint.Y; this.Spoint.Y = this.Epoint.Y; }
                else { this.Spoint.Y = y; }
            }
            else
            {
                x = this.Epoint.X + p.X;
                if (Math.Abs(x - this.Spoint.X) < 10) { p.X = this.Spoint.X - this.Epoint.X; this.Epoint.X = this.Spoint.X; }
                else { this.Epoint.X = x; }
                y = this.Epoint.Y + p.Y;
                if (Math.Abs(y - this.Spoint.Y) < 10) { p.Y = this.Spoint.Y - this.Epoint.Y; this.Epoint.Y = this.Spoint.Y; }
                else { this.Epoint.Y = y; }
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override Action<MPoint> GetFunc(PointF pt, float w)
        {
            // The start point is tested first, so when both ends lie within w of the pointer, the
            // start point is dragged. The test is a square of half-width w around each end.
            if (Math.Abs(pt.X - this.Spoint.X) < w && Math.Abs(pt.Y - this.Spoint.Y) < w) { 
                return (MPoint m) => movePoint(m, 0);
            }
            else if (Math.Abs(pt.X - this.Epoint.X) < w && Math.Abs(pt.Y - this.Epoint.Y) < w) { 
                return (MPoint m) => movePoint(m, 1);
            }
            else { return base.GetFunc(pt, w); }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override void Move(float x, float y)
        {
            // A whole-line move shifts both ends by the same offset, with no snapping.
            this.Spoint = new PointF(this.Spoint.X + x, this.Spoint.Y + y);
            this.Epoint = new PointF(this.Epoint.X + x, this.Epoint.Y + y);
        }
    }
}
