/*
 * Extension methods that give a FileStream a simple binary format. Integers and floats are stored
 * as raw four-byte BitConverter values, points as two floats, and strings and images as a 32-bit
 * byte count followed by the bytes. The shape classes call the Write methods in a fixed order, and
 * their stream constructors call the matching Read methods in that same order, so a change must be
 * made on both sides together. A zero count stands for an empty string or a missing image.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace DataTables
{
    public static class inFile
    {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void WriteInt32(this FileStream f, int v) { f.Write(BitConverter.GetBytes(v), 0, 4); }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static int ReadInt32(this FileStream f) { byte[] b = new byte[4]; f.Read(b, 0, 4); return BitConverter.ToInt32(b, 0); }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void WriteFloat(this FileStream f, float v) { f.Write(BitConverter.GetBytes(v), 0, 4); }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static float ReadFloat(this FileStream f) { byte[] b = new byte[4]; f.Read(b, 0, 4); return BitConverter.ToSingle(b, 0); }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void WritePointF(this FileStream f, PointF p) { f.WriteFloat(p.X); f.WriteFloat(p.Y); }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static PointF ReadPointF(this FileStream f) { return new PointF { X = f.ReadFloat(), Y = f.ReadFloat() }; }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void WriteString(this FileStream f, string s)
        {
            // Null and empty strings both become a zero count, so both read back as an empty
            // string.
            if (string.IsNullOrEmpty(s))
            {
                f.WriteInt32(0);
            }
            else
            {
                // The text is stored as UTF-16 little-endian. The prefix counts bytes, not
                // characters: "abc" stores 6.
                byte[] b = Encoding.Unicode.GetBytes(s);
                f.WriteInt32(b.Length);
                f.Write(b, 0, b.Length);
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string ReadString(this FileStream f)
        {
            int L = f.ReadInt32();
            if (L == 0) { return ""; }
            // A negative count, or one larger than the bytes left in the file, raises
            // InvalidDataException before any buffer is allocated.
            if (L < 0 || L > f.Length - f.Position) { throw new InvalidDataException(); }
            byte[] b = new byte[L];
            f.Read(b, 0, L);
            return Encoding.Unicode.GetString(b, 0, L);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void WriteImage(this FileStream f, Image img)
        {
            // A null image gives a null array and a zero count, which ReadImage turns back into
            // null.
            byte[] b = inFile.GetByteImage(img);
            if (b == null) { f.WriteInt32(0); }
            else
            {
                f.WriteInt32(b.Length);
                f.Write(b, 0, b.Length);
            }
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static Image ReadImage(this FileStream f)
        {
            int L = f.ReadInt32();
            if (L == 0) { return null; }
            // The same length check as ReadString, applied before the image bytes are read.
            if (L < 0 || L > f.Length - f.Position) { throw new InvalidDataException(); }
            byte[] b = new byte[L];
            f.Read(b, 0, L);
            return inFile.GetImageByBytes(b);
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static byte[] GetByteImage(Image img)
        {
            byte[] bytes = null;

            if (img != null)
            {
                using (MemoryStream ms = new MemoryStream())
                {
                    Bitmap bmp = new Bitmap(img);   //不能直接使用img的Save方法，因为这样会锁住文件的，以后也不能用到这个图片
                    // The image is always re-encoded as BMP, so the stored bytes are uncompressed
                    // whatever the source format was.
                    bmp.Save(ms, ImageFormat.Bmp);
                    bytes = new byte[ms.Length];
                    ms.Position = 0;
                    ms.Read(bytes, 0, Convert.ToInt32(bytes.Length));
                }
            }
            return bytes;
        }

        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static Image GetImageByBytes(byte[] bytes)
        {
            Image img = null;

            using (MemoryStream ms = new MemoryStream(bytes))
            {
                ms.Write(bytes, 0, bytes.Length);
                // The loaded image is copied into a new Bitmap and the temporary one disposed. The
                // returned image therefore does not need the memory stream after it closes.
                using (Image tmp = Image.FromStream(ms, true))
                {
                    img = new Bitmap(tmp);
                }
            }

            return img;
        }

    }
}
