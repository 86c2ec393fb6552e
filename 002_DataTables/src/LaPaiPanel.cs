/*
 * Implements an interactive layout canvas for a label: a white rectangle sized in millimetres that
 * holds a list of drawable members that can be positioned and selected. LaPaiPanel renders the
 * label and its members through a double buffer, using a translation matrix plus a separate zoom
 * factor. Mouse and keyboard input pan, zoom, select, drag, resize and nudge members. A pending
 * member set through ShowMember follows the cursor until a left-button release adds it to the
 * list. A bound PropertyGrid shows the selected member, or the label size when nothing is
 * selected, and edits there trigger a redraw. Save and OpenFile write and read the label size, the
 * members and a trailing string as one binary file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;

namespace DataTables
{

    public class LaPaiPanel : UserControl
    {
        public CRegBox CRegBox;
        PointF BoxPoint, BoxPoint2;

        public LaPaiPanel()
        {
            CRegBox = new CRegBox();
            InitializeComponent();
            // Opaque with AllPaintingInWmPaint stops Windows erasing the background, because Draw
            // clears and repaints the whole client area itself.
            this.SetStyle(ControlStyles.Opaque | ControlStyles.AllPaintingInWmPaint, true);
        }

        PropertyGrid propertyGrid = null;
        public PropertyGrid PropertyGrid
        {
            set
            {
                // Assigning the same grid again returns early, so the change handler is not
                // subscribed twice.
                if (propertyGrid != null && value != null && propertyGrid.Equals(value)) return;
                propertyGrid = value;
                if (propertyGrid != null) propertyGrid.PropertyValueChanged += new PropertyValueChangedEventHandler(propertyGrid_PropertyValueChanged);
            }
        }

        void propertyGrid_PropertyValueChanged(object s, PropertyValueChangedEventArgs e)
        {
            Draw();
        }

        /// <summary>
        /// Only ever holds translations (identity at start, Translate in ShowAll, translation
        /// matrices in wheel and pan), so FormToPoint and PointToForm can rely on OffsetX/OffsetY
        /// alone; zoom is kept in ZoomNum and applied by scaling coordinates.
        /// </summary>
        Matrix math = new Matrix();
        float ZoomNum = 1.0f;
        /// <summary>
        /// Drawn in list order, so later members paint over earlier ones; Select_1 searches from
        /// the end so the topmost member wins a hit test.
        /// </summary>
        public List<LaPaiMember> MemberS = new List<LaPaiMember>();
        /// <summary>
        /// The member being placed; it is not in MemberS until OnMouseUp adds it, and Draw paints
        /// it after every listed member.
        /// </summary>
        LaPaiMember showMember = null;
        public LaPaiMember ShowMember
        {
            get { return showMember; }
            set
            {
                MoveFun = null;
                if (SelectObj != null) SelectObj.Sele = false;
                SelectObj = null;
                // Redrawn after the new member is stored, so the old placement is cleared away.
                showMember = value;
                // Both box corners start at the member's start point, so the drag box has zero
                // size and Draw shows no box until the user drags.
                BoxPoint2 = BoxPoint = (showMember != null ? showMember.Spoint : new PointF());
                Draw();
            }
        }
        public void Draw()
        {
            // Very small sizes are skipped; ShowAll uses the same limit, which also keeps its
            // Width - 20 margin positive.
            if (this.Width < 50 || this.Height < 50) return;
            BufferedGraphics myBuffer = null;
            Graphics newg = this.CreateGraphics();
            myBuffer = BufferedGraphicsManager.Current.Allocate(newg, this.ClientRectangle);
            myBuffer.Graphics.Clear(this.BackColor);
            myBuffer.Graphics.Transform = math;
            GraphicsContainer gContainer = myBuffer.Graphics.BeginContainer();
            using (SolidBrush whiteBrush = new SolidBrush(Color.White))
                myBuffer.Graphics.FillRectangle(whiteBrush, 0, 0, CRegBox.width * ZoomNum, CRegBox.height * ZoomNum);
            foreach (LaPaiMember member in MemberS)
            {
                member.Draw(myBuffer.Graphics, ZoomNum);
            }
            if (showMember != null) showMember.Draw(myBuffer.Graphics, ZoomNum);
            if (showMember != null)
            {
                float x0 = System.Math.Min(BoxPoint2.X, BoxPoint.X);
                float y0 = System.Math.Min(BoxPoint2.Y, BoxPoint.Y);
                float w0 = System.Math.Max(BoxPoint2.X, BoxPoint.X) - x0;
                float h0 = System.Math.Max(BoxPoint2.Y, BoxPoint.Y) - y0;
                // The drag box appears only after a left drag during placement has pulled BoxPoint
                // away from BoxPoint2.
                if (w0 > 0 || h0 > 0)
                {
                    using (Pen boxPen = new Pen(Color.FromArgb(105, 105, 105), 2.0f))
                        myBuffer.Graphics.DrawRectangle(boxPen, x0 * ZoomNum, y0 * ZoomNum, w0 * ZoomNum, h0 * ZoomNum);
                }
            }
            myBuffer.Graphics.EndContainer(gContainer);
            myBuffer.Render();
            // The buffer and window Graphics are created and released on every call, so Draw can
            // be called from any handler without holding resources.
            myBuffer.Dispose();
            newg.Dispose();
        }


        public void ShowAll()
        {
            if (this.Width < 50 || this.Height < 50) return;
            math = new Matrix();
            // Example: a 569x355 control and a 390x236 label give rx 549/390 = 1.408 and ry
            // 335/236 = 1.419, so the zoom is 1.408; the offsets become (569 - 549) / 2 = 10 and
            // (355 - 332.2) / 2 = 11.4, which centres the label with a 10-pixel margin on the
            // tighter axis.
            float rx = (this.Width - 20) / CRegBox.width;
            float ry = (this.Height - 20) / CRegBox.height;
            ZoomNum = System.Math.Min(rx, ry);
            rx = (this.Width - CRegBox.width * ZoomNum) / 2.0f;
            ry = (this.Height - CRegBox.height * ZoomNum) / 2.0f;
            math.Translate(rx, ry);
        }
        private void LaPaiPanel_Paint(object sender, PaintEventArgs e)
        {
            Draw();
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            // The canvas point under the cursor is captured before zooming so it can be kept under
            // the cursor afterwards.
            PointF pt = FormToPoint(e.Location);
            // Steps are not exact inverses: one step in and one out gives 1.5 * 0.67 = 1.005.
            ZoomNum *= e.Delta > 0 ? 1.5f : 0.67f;
            Point xp = PointToForm(pt);
            // Example: offset 10, zoom 1, cursor x 110 gives pt.X 100; at zoom 1.5 that lands at
            // 160, so a -50 shift makes the offset -40 and 100 * 1.5 - 40 = 110 again.
            Matrix xmath = new Matrix(1, 0, 0, 1, e.X - xp.X, e.Y - xp.Y);
            math.Multiply(xmath, MatrixOrder.Prepend);
            Draw();
        }
        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Middle)
            {
                ShowAll();
                Draw();
            }
            base.OnMouseDoubleClick(e);
        }
        /// <summary>
        /// Assigning this field directly skips the property-grid update done by the SelectObj
        /// setter.
        /// </summary>
        public LaPaiMember selectObj = null;
        LaPaiMember SelectObj
        {
            get { return selectObj; }
            set
            {
                selectObj = value;
                if (propertyGrid != null)
                {
                    // With nothing selected the grid edits the label size instead.
                    if (selectObj != null) propertyGrid.SelectedObject = selectObj; else propertyGrid.SelectedObject = this.CRegBox;
                }
            }
        }
        Point MiddleDownPoint;
        PointF LeftDownPoint;
        /// <summary>
        /// Handle-drag action returned by the selected member's GetFunc; when it is null, a left
        /// drag moves the whole member instead.
        /// </summary>
        Action<MPoint> MoveFun = null;
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Middle)
            {
                MiddleDownPoint = e.Location;
            }
            if (e.Button == MouseButtons.Left)
            {
                if (showMember != null)
                {
                    // During placement a left press anchors both corners of the drag box at the
                    // canvas point.
                    BoxPoint = FormToPoint(e.Location);
                    BoxPoint2 = BoxPoint;
                    Draw();
                }
                else
                {
                    MoveFun = null;
                    LeftDownPoint = e.Location;
                    PointF pt = FormToPoint(e.Location);
                    // The hit tolerance is 10 screen pixels expressed in canvas units, e.g. 5
                    // units at zoom 2.
                    float w = 10.0f / ZoomNum;
                    if (SelectObj != null)
                    {
                        if (SelectObj.Select(pt, w) == false)
                        {
                            SelectObj.Sele = false;
                            SelectObj = Select_1(pt, w);
                            if (SelectObj != null) SelectObj.Sele = true;
                            Draw();
                        }
                        else
                        {
                            // A press on the current selection keeps it and asks it for a handle
                            // action instead of reselecting.
                            MoveFun = SelectObj.GetFunc(pt, w);
                        }
                    }
                    else
                    {
                        SelectObj = Select_1(pt, w);
                        if (SelectObj != null) SelectObj.Sele = true;
                        Draw();
                    }
                }
            }
            else if (e.Button == MouseButtons.Right)
            {
                // A right click cancels placement, and the pending member is discarded without
                // being added.
                if (showMember != null) ShowMember = null;
            }
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            // Reassigning the same object makes the grid show values changed by the drag.
            if (propertyGrid != null) propertyGrid.SelectedObject = propertyGrid.SelectedObject;
            if (showMember != null)
            {
                LaPaiMember pm = new LaPaiMember(BoxPoint2, BoxPoint);
                // A drag larger than 10 units on either axis resizes the member to the box; a
                // plain click keeps the size the member already had.
                if (pm.Width > 10 || pm.Heigth > 10) showMember.SetPoint(BoxPoint2, BoxPoint);
                MemberS.Add(showMember);
                SelectObj = showMember;
                SelectObj.Sele = true;
                showMember = null;
                Draw();
            }
            base.OnMouseUp(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Middle)
            {
                // Panning shifts the matrix by the movement since the last event, then makes this
                // position the new reference.
                Matrix xmath = new Matrix(1, 0, 0, 1, e.X - MiddleDownPoint.X, e.Y - MiddleDownPoint.Y);
                math.Multiply(xmath, MatrixOrder.Prepend);
                MiddleDownPoint = e.Location;
                Draw();
            }
            else if (e.Button == MouseButtons.Left)
            {
                if (showMember != null)
                {
                    BoxPoint = FormToPoint(e.Location);
                    // The member keeps its size while its start point follows the cursor.
                    showMember.Epoint = new PointF(BoxPoint.X + showMember.Width, BoxPoint.Y + showMember.Heigth);
                    showMember.Spoint = BoxPoint;
                    Draw();
                }
                else
                {
                    // The delta since the last reference point is converted from pixels to canvas
                    // units.
                    float x = (e.X - LeftDownPoint.X) / ZoomNum, y = (e.Y - LeftDownPoint.Y) / ZoomNum;
                    if (System.Math.Abs(x) > 2.0f || System.Math.Abs(y) > 2.0f)// 不能超过双击误差
                    {
                        if (MoveFun != null)
                        {
                            MPoint mp = new MPoint(x, y);
                            MoveFun(mp);
                            // The reference advances only by whatever mp holds after MoveFun
                            // returns, since MPoint is a class and the action can change it; any
                            // remainder stays in the next delta.
                            LeftDownPoint.X += mp.X * ZoomNum;
                            LeftDownPoint.Y += mp.Y * ZoomNum;
                            Draw();
                        }
                        else
                        {
                            if (SelectObj != null)
                            {
                                SelectObj.Move(x, y);
                                // Whole-member moves restart the delta from the current cursor
                                // position.
                                LeftDownPoint = e.Location;
                                Draw();
                            }
                        }
                    }
                }
            }
            else
            {
                if (showMember != null)
                {
                    // Without a button pressed, the pending member follows the cursor so the user
                    // can preview where it will go.
                    PointF pt = FormToPoint(e.Location);
                    showMember.Epoint = new PointF(pt.X + showMember.Width, pt.Y + showMember.Heigth);
                    showMember.Spoint = pt;
                    Draw();
                }
                else
                {
                    // Hover feedback: a member-specific cursor over the selection, SizeAll over
                    // any other member, the default otherwise.
                    this.Cursor = Cursors.Default;
                    PointF pt = FormToPoint(e.Location);
                    float w = 10.0f / ZoomNum;
                    if (SelectObj != null)
                    {
                        if (SelectObj.Select(pt, w))
                        {
                            this.Cursor = SelectObj.GetCursor(pt, w);
                        }
                        else
                        {
                            Select_2(pt, w);
                        }
                    }
                    else
                    {
                        Select_2(pt, w);
                    }
                }
            }
            base.OnMouseMove(e);
        }

        /// <summary>
        /// 选择一个对象
        /// </summary>
        /// <param name="pf"></param>
        /// <returns></returns>
        LaPaiMember Select_1(PointF pf, float w)
        {
            // Searches from the end so the member drawn last (on top) is found first; returns null
            // when nothing is within w.
            for (int i = MemberS.Count - 1; i >= 0; i--)
            {
                if (MemberS[i].Select(pf, w)) return MemberS[i];
            }
            return null;
        }
        void Select_2(PointF pf, float w)
        {
            if (Select_1(pf, w) != null) this.Cursor = Cursors.SizeAll;
        }


        public PointF FormToPoint(Point pt)
        {
            // Inverse of PointToForm: the translation is removed, then the result is divided by
            // the zoom.
            return new PointF((pt.X - math.OffsetX) / ZoomNum, (pt.Y - math.OffsetY) / ZoomNum);
        }
        public Point PointToForm(PointF pt)
        {
            // The result is truncated to whole pixels, so a round trip through FormToPoint can
            // differ by a fraction.
            return new Point((int)(pt.X * ZoomNum + math.OffsetX), (int)(pt.Y * ZoomNum + math.OffsetY));
        }


        public void Save(string path, string str)
        {
            // The layout is a leading 0, the label W and H in mm, the member count, each member's
            // own record, then the string; FileMode.Create overwrites any existing file.
            FileStream f = new FileStream(path, FileMode.Create);
            inFile.WriteInt32(f, 0);
            // 标记大小
            CRegBox.Write(f);

            inFile.WriteInt32(f, MemberS.Count);
            foreach (LaPaiMember member in MemberS)
            {
                member.Write(f);
            }
            inFile.WriteString(f, str);
            f.Close();
        }

        public void OpenFile(string path)
        {
            MemberS = new List<LaPaiMember>();
            FileStream f = new FileStream(path, FileMode.Open);
            // The leading value is read only to advance the stream; n is overwritten by the count
            // below.
            int n = inFile.ReadInt32(f);
            CRegBox = new CRegBox(f);
            n = inFile.ReadInt32(f);
            for (int i = 0; i < n; i++)
            {
                // Type codes 1 to 4 select line, rectangle, string and image members.
                int type = inFile.ReadInt32(f);
                switch (type)
                {
                    case 1:
                        MemberS.Add(new LaPai_Line(f));
                        break;
                    case 2:
                        MemberS.Add(new LaPai_Rectangle(f));
                        break;
                    case 3:
                        MemberS.Add(new LaPai_String(f));
                        break;
                    case 4:
                        MemberS.Add(new LaPai_Image(f));
                        break;
                }
            }
            string str = inFile.ReadString(f);

            f.Close();
            // Clearing the selection through the property makes the grid show the newly read label
            // size.
            SelectObj = null;
            showMember = null;
            ShowAll();
            Draw();
        }
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Arrow keys nudge the selection by one canvas unit per press.
            if (SelectObj != null && (keyData == Keys.Left || keyData == Keys.Right || keyData == Keys.Up || keyData == Keys.Down))
            {
                if (keyData == Keys.Left) SelectObj.Move(-1, 0);
                else if (keyData == Keys.Right) SelectObj.Move(1, 0);
                else if (keyData == Keys.Up) SelectObj.Move(0, -1);
                else if (keyData == Keys.Down) SelectObj.Move(0, 1);
                Draw();
                // Base handling is skipped for these keys, so they do not move focus to another
                // control.
                return false;
            }
            else
            {
                return base.ProcessDialogKey(keyData);
            }
        }
        public void Delete()
        {
            if (SelectObj != null)
            {
                MemberS.Remove(SelectObj);
                // Clearing through the property sends the grid back to the label size.
                SelectObj = null;
                Draw();
            }
        }

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets the default size and wires Paint to Draw, so every system repaint rebuilds the
        /// whole buffer.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Name = "LaPaiPanel";
            this.Size = new Size(569, 355);
            this.Paint += new PaintEventHandler(this.LaPaiPanel_Paint);
            this.ResumeLayout(false);
        }
    }


    /// <summary>
    /// Is a class rather than a struct, so a handle action receiving it can change X and Y and the
    /// caller sees the new values.
    /// </summary>
    public class MPoint
    {
        public float X, Y;
        public MPoint(float x, float y) { X = x; Y = y; }
    }


    /// <summary>
    /// Holds the label size twice: W and H in millimetres for storage and the grid, and width and
    /// height in canvas units for drawing.
    /// </summary>
    public class CRegBox
    {
        public float width, height;
        /// <summary>
        /// Each setter takes the absolute value and converts at 3.93701 units per mm, rounding to
        /// one decimal and then truncating; e.g. 99 mm gives 389.76, which becomes 389.8 and then
        /// 389.
        /// </summary>
        [DisplayName("宽度(mm)")]
        [Category("属性")]
        public int Width { get { return W; } set { W = System.Math.Abs(value); width = (int)Math.Round(W * 3.93701, 1); } }
        [DisplayName("高度(mm)")]
        [Category("属性")]
        public int Heigth { get { return H; } set { H = System.Math.Abs(value); height = (int)Math.Round(H * 3.93701, 1); } }
        public int W, H;
        public void Write(FileStream f)
        {
            inFile.WriteInt32(f, W);
            inFile.WriteInt32(f, H);
        }
        public CRegBox()
        {
            width = 390;
            height = 236;
            W = 99;
            H = 59;
        }
        /// <summary>
        /// Defaults are set first, then the two values read in order go through the setters, so
        /// width and height are recomputed from the stored millimetres.
        /// </summary>
        public CRegBox(FileStream f)
        {
            width = 390;
            height = 236;
            W = 99;
            H = 59;
            Width = inFile.ReadInt32(f);
            Heigth = inFile.ReadInt32(f);
        }
    }
    /// <summary>
    /// Base type for drawable members: Spoint and Epoint bound the member, and the virtual defaults
    /// draw nothing, never hit and cannot move, so only subclasses are interactive.
    /// </summary>
    public class LaPaiMember
    {
        public PointF Spoint, Epoint;
        public bool Sele;
        public LaPaiMember() { Sele = false; }
         public LaPaiMember(PointF sp, PointF ep) { Sele = false; SetPoint(sp, ep); }
        /// <summary>
        /// Normalises the corners so Spoint is the top-left and Epoint is the bottom-right; e.g.
        /// (30,5) and (10,20) become (10,5) and (30,20).
        /// </summary>
        public virtual void SetPoint(PointF sp, PointF ep)
        {
            float xsp = System.Math.Min(sp.X, ep.X);
            float ysp = System.Math.Min(sp.Y, ep.Y);
            float xep = System.Math.Max(sp.X, ep.X);
            float yep = System.Math.Max(sp.Y, ep.Y);
            Spoint = new PointF(xsp, ysp);
            Epoint = new PointF(xep, yep);
        }
        public virtual void Draw(Graphics g, float z) { }
        public virtual bool Select(PointF pt, float w) { return false; }
        public virtual Cursor GetCursor(PointF pt, float w) { return Cursors.SizeAll; }

        public virtual Action<MPoint> GetFunc(PointF pt, float w) { return null; }
        public virtual void Move(float x, float y) { }

        /// <summary>
        /// Width and Heigth are canvas-unit extents hidden from the grid; the setters keep Spoint
        /// fixed and move Epoint by the absolute value.
        /// </summary>
        [Bindable(false)]
        [Browsable(false)]
        public float Width { get { return Epoint.X - Spoint.X; } set { Epoint.X = Spoint.X + System.Math.Abs(value); } }
        [Browsable(false)]
        [Bindable(false)]
        public float Heigth { get { return Epoint.Y - Spoint.Y; } set { Epoint.Y = Spoint.Y + System.Math.Abs(value); } }
        [DisplayName("宽度(mm)")]
        [Category("属性")]
        public int mmWidth
        {
            // Millimetre view of the canvas width, e.g. 39.37 units reads back as 10 mm; setting
            // it moves only Epoint.
            get { return (int)Math.Round((double)(Width / 3.93701f)); }
            set { Epoint.X = Spoint.X + System.Math.Abs(value) * 3.93701f; }
        }


        [DisplayName("高度(mm)"), Description("字号 = 高度*2，比如：高度6mm就是12号字")]
        [Category("属性")]
        public int mmHeigth
        {
            get { return (int)Math.Round((double)(Heigth / 3.93701f)); }
            set { Epoint.Y = Spoint.Y + System.Math.Abs(value) * 3.93701f; }
        }

        public virtual void Write(FileStream f) { }

        /// <summary>
        /// Hit test for a segment with tolerance w: pt is projected onto the unit direction from sp
        /// to ep, rejected if it falls more than w past ep, then accepted only if its perpendicular
        /// distance is at most w.
        /// </summary>
        protected bool find(PointF sp, PointF ep, PointF pt, float w)
        {
            float vx = ep.X - sp.X, vy = ep.Y - sp.Y;
            float px = pt.X - sp.X, py = pt.Y - sp.Y;
            float c = (float)System.Math.Sqrt(vx * vx + vy * vy);
            vx /= c; vy /= c;
            float dis = vx * px + vy * py;
            if (dis<w - w || dis>c + w) return false;// 是否在范围内
            px -= dis * vx; py -= dis * vy;// 到直线号的距离
            if (px * px + py * py > w * w) return false;
            return true;
        }
        /// <summary>
        /// True when the two points lie within w of each other on both axes (a square, not a
        /// circle); e.g. w 5 accepts (0,0) and (3,-4).
        /// </summary>
        protected bool extpoint(PointF sp, PointF ep, float w)
        {
            return System.Math.Abs(sp.X - ep.X) < w && System.Math.Abs(sp.Y - ep.Y) < w;
        }
    }
}
