/*
 * Holds a picture placed in the box between two corner points, and adds to the rectangle shape an
 * image that is saved, loaded, drawn and hit-tested. Saving writes tag 4, both corners and the
 * image bytes through inFile. The stream constructor reads them back in the same order, starting
 * after the tag.
 */
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.ComponentModel;

namespace DataTables
{
    public class LaPai_Image : LaPai_Rectangle
    {
        /// <summary>
        /// Backing field for Image. Null means no picture, and Draw then shows a placeholder file
        /// instead.
        /// </summary>
        public Image image;

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public LaPai_Image(PointF sp, PointF ep) : base(sp, ep)
        {
            this.image = null;
        }
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]

        public LaPai_Image(FileStream f)
        {
            this.image = null;
            this.Spoint = inFile.ReadPointF(f);
            this.Epoint = inFile.ReadPointF(f);
            // The read order must mirror Write: start corner, end corner, then the length-prefixed
            // image. A zero length yields null.
            this.image = inFile.ReadImage(f);
        }

        public override void Write(FileStream f)
        {
            // Tag 4 tells the reader this is an image. The stream constructor does not read the
            // tag, so its caller must consume it first.
            inFile.WriteInt32(f, 4);
            inFile.WritePointF(f, this.Spoint);
            inFile.WritePointF(f, this.Epoint);
            inFile.WriteImage(f, this.image);
        }

        [global::System.ComponentModel.Category("属性")]
        [global::System.ComponentModel.DisplayName("图片")]
        public Image Image
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return this.image;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set
            {
                this.image = value;
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override void Draw(global::System.Drawing.Graphics g, float z)
        {
            // With no picture set, NoImage.bmp from the application's startup folder is loaded on
            // every draw. Position and size are scaled by zoom z.
            Image image = (this.Image == null) ? new Bitmap(Application.StartupPath + "\\NoImage.bmp") : this.Image;
            g.DrawImage(image, this.Spoint.X * z, this.Spoint.Y * z, this.Width * z, this.Heigth * z);
            // A selected image gets a dashed outline plus the eight handles from the rectangle
            // helpers.
            if (this.Sele)
            {
                this.drawBox(g, z, false);
                this.drawPoint(g, z);
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public override bool Select(PointF pt, float w)
        {
            // A click anywhere inside the box selects it when Spoint is the top-left corner.
            // Otherwise LaPai_Rectangle.Select tests nearness to the four edges.
            if (pt.X >= this.Spoint.X && pt.X <= this.Epoint.X && pt.Y >= this.Spoint.Y && pt.Y <= this.Epoint.Y) { return true; }
            return base.Select(pt, w);
        }
    }
}
