/*
 * Wraps a native hardware-key library: Ini either reads the device's two key halves (Ini_2 takes
 * them from the caller instead) and probes devices until one passes a fixed challenge. The
 * arithmetic, string, comparison and boolean operations then each decrypt their own 16-byte table
 * through E_Dec_6 with the stored key halves and device path. They pass a few bytes to
 * CalculateEx_2 and mix its outputs locally into the result. KeyPath and LastError are static, so
 * all instances share the device path and last status, while the key halves belong to each
 * instance. Ini or Ini_2 must run before the operations, since they read KeyPath and the key
 * halves.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Windows.Forms;

public class softkey
{
    /// <summary>
    /// Native entry points of ClientKeyDll; the methods below treat a return of 0 from the
    /// int-returning calls as success and keep any other value in LastError.
    /// </summary>
    [DllImport("ClientKeyDll.dll")]
    public static extern int FindPort_3(string filename, int start, StringBuilder OutKeyPath);
    [DllImport("ClientKeyDll.dll")]
    public static extern int FindPort_4(string filename, int start,string HKey,string LKey, StringBuilder OutKeyPath);
    [DllImport("ClientKeyDll.dll")]
    public static extern int Cal_2(string filename, int start, int pos, ref short a, ref short b, ref short c, ref short d, string KeyPah, int cycle);
    [DllImport("ClientKeyDll.dll")]
    public static extern int CalculateEx_3(string filename, int start, int pos, ref short a, ref short b, ref short c, ref short d, string KeyPah, int cycle);
    [DllImport("ClientKeyDll.dll")]
    public static extern int E_Ex_3(string HKey, string LKey, string filename, string filename_lll, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int GetIDVersionEx(ref int ID, ref short version, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int YReadEx(int Address, ref byte OutData, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int YWriteEx(byte OutData, int Address, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int ReadString([In, Out] byte[] OutString, int Address, int vlen, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int FindPort(int start, StringBuilder OutKeyPath);
    [DllImport("ClientKeyDll.dll")]
    public static extern int WriteString(string OutString, int Address, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int E_Dec_6(string HKey, string LKey, byte[] array_ele2, [In, Out] byte[] out_array, string KeyPah);
    [DllImport("ClientKeyDll.dll")]
    public static extern int CalculateEx_2(byte[] array_ele, ref short a, ref short b, ref short c, ref short d, string KeyPath_2, int mylen, int cycle);
    [DllImport("ClientKeyDll.dll")]
    public static extern int ConnectServer(string servername,int port);
    [DllImport("ClientKeyDll.dll")]
    public static extern int DisconnectServer();
    [DllImport("ClientKeyDll.dll")]
    public static extern void AutoDisConnect(UInt32 timer,bool biao);

    /// <summary>
    /// Status of the most recent call, shared by every instance because it is static; 0 means
    /// success and -3 is set locally by compare for an unknown operator.
    /// </summary>
    private static int LastError; 
    /// <summary>
    /// Device path found by Ini or Ini_2 and used by every device call afterwards; it is static, so
    /// the last successful probe from any instance wins.
    /// </summary>
    private static string KeyPath;
    /// <summary>
    /// Hex text of device bytes 0..3 (or the caller's HKey), passed with E_Lkey to E_Dec_6 by every
    /// operation; null until Ini, Ini_2 or F_ReadKey sets it on this instance.
    /// </summary>
    private string E_Hkey;
    private string E_Lkey;

    public softkey()
    {
        // Resetting here clears the status seen by all existing instances, since LastError is
        // static.
        LastError = 0;
    }

    public int ServerConnect(string servername, int port)
    {
        // A nonzero result triggers a localized message box but does not stop AutoDisConnect from
        // being called next.
        LastError = ConnectServer(servername, port);
        if (LastError != 0)
        {
            MessageBox.Show(dradatra.CSShareDateStatic.CELanguageSet.Language("server") + LastError.ToString());
        }
        // Called whether or not the connect succeeded, with 10000 as the timer argument and true
        // as the flag.
        AutoDisConnect(10000, true);
        return LastError;
    }

    public int ServerDisConnect()
    {
        return DisconnectServer();
    }

    public int YGetLastError()
    {
        return LastError;
    }

    /// <summary>
    /// Builds E_Hkey from device bytes 0..3 and E_Lkey from bytes 4..7 as lowercase two-digit hex.
    /// Each byte is prepended, so the highest address ends up first: bytes 0x01,0x02,0x03,0x04 at
    /// addresses 0..3 give "04030201". Any failed read returns false at once, leaving a partly
    /// built string, and does not touch LastError.
    /// </summary>
    public bool F_ReadKey()
    {
        Byte key = 0;
        int i = 0;
        E_Hkey = "";
        E_Lkey = "";
        for (; i < 4; i++)
        {
            if (YReadEx(i, ref key, KeyPath) != 0)
                return false;
            E_Hkey = key.ToString("x2") + E_Hkey;
        }
        i = 4;
        for (; i < 8; i++)
        {
            if (YReadEx(i, ref key, KeyPath) != 0)
                return false;
            E_Lkey = key.ToString("x2") + E_Lkey;
        }
        return true;
    }
    
    /// <summary>
    /// Probes device slots 0,1,2,... through FindPort; for each it reads the key halves from the
    /// device, decrypts the fixed table and runs it through CalculateEx_2. The first device whose
    /// four outputs are all 0x7B is accepted and its path stays in KeyPath. The loop ends on any
    /// nonzero status or a failed key read, then shows the not-found message and returns false.
    /// </summary>
    public bool Ini()
    {
        Byte[] array_ele = { 0x0a, 0x3f, 0x36, 0xda, 0xfd, 0x39, 0x3d, 0xa0, 0x60, 0x50, 0x6f, 0x0f, 0x6e, 0x6a, 0xf8, 0x53 };
        Byte[] array_dec = new Byte[16]; StringBuilder sb = new StringBuilder("", 260);
        LastError = 0;
        short a = 0; short b = 0; short c = 0; short d = 0; short e = 0;
        while (LastError == 0)
        {
            // The buffer was created with capacity 260 for the returned path; KeyPath is
            // overwritten before the status is checked, so it holds whatever FindPort wrote even
            // on failure.
            LastError = FindPort(a, sb);
            KeyPath = sb.ToString();
            if (LastError != 0)
            {
                break;
            }
            // Advanced before the checks so that a device failing the challenge makes the next
            // pass probe the following slot.
            a++;
            if (!F_ReadKey())
            {
                // A read failure leaves LastError at 0 from FindPort, so YGetLastError cannot tell
                // this case from success.
                break;
            }
            LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
            if (LastError != 0)
            {
                break;
            }
            // b, c, d and e are passed by reference, so a pass that fails the test leaves the
            // device's outputs in them for the next pass.
            LastError = CalculateEx_2(array_dec, ref b, ref c, ref d, ref e, KeyPath, 16, 2000);
            if (b == 0x7B && c == 0x7B && d == 0x7B && e == 0x7B)
                return true;
        }
        MessageBox.Show(dradatra.CSShareDateStatic.CELanguageSet.Language("FindKey") + "           \n请检查是否有加密锁.\n有问题请c客服反馈信息,谢谢!");
        return false;
    }
    /// <summary>
    /// Same probe loop as Ini, but the key halves come from the arguments and are never read from
    /// the device, so each found device is tested against the caller's keys.
    /// </summary>
    public bool Ini_2(string HKey,string LKey)
    {
        Byte[] array_ele = { 0x0a, 0x3f, 0x36, 0xda, 0xfd, 0x39, 0x3d, 0xa0, 0x60, 0x50, 0x6f, 0x0f, 0x6e, 0x6a, 0xf8, 0x53 };
        Byte[] array_dec = new Byte[16]; StringBuilder sb = new StringBuilder("", 260);
        E_Hkey = HKey;
        E_Lkey = LKey;
        LastError = 0;
        short a = 0; short b = 0; short c = 0; short d = 0; short e = 0;
        while (LastError == 0)
        {
            LastError = FindPort(a, sb);
            KeyPath = sb.ToString();
            if (LastError != 0)
            {
                break;
            }
            a++;
            LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
            if (LastError != 0)
            {
                break;
            }
            LastError = CalculateEx_2(array_dec, ref b, ref c, ref d, ref e, KeyPath, 16, 2000);
            if (b == 0x7B && c == 0x7B && d == 0x7B && e == 0x7B)
                return true;
        }
        MessageBox.Show(dradatra.CSShareDateStatic.CELanguageSet.Language("FindKey") + "           \n请检查是否有加密锁.\n有问题请c客服反馈信息,谢谢!");
        return false;
    }
    /// <summary>
    /// Transforms the first two chars of each string through the device and concatenates the
    /// results; chars from index 2 on are copied unchanged. Returns "" when the table cannot be
    /// decrypted and null when CalculateEx_2 fails, with the code in LastError.
    /// </summary>
    public string Ystrcat(string s1,string s2)
    {
        
        Byte[] array_ele = { 0x52, 0xa3, 0x71, 0x01, 0xfc, 0xac, 0x49, 0x55, 0xfe, 0x1d, 0x89, 0xe8, 0xa4, 0xfb, 0xbe, 0xea };
        Byte[] array_dec = new Byte[16];

        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return "";
        LastError = 0;
        char[] cs1;char[] cs2;
        short a = 0; short b = 0; short c = 0; short d = 0; int ret = 0;
         cs1 = s1.ToCharArray();
        // Each UTF-16 char is split into its high byte (a or c) and low byte (b or d); for 'A'
        // (0x0041) that is a=0x00, b=0x41. A missing char leaves its pair at 0.
        if (s1.Length > 0)
        {
            a = (byte)(cs1[0] >> 8);
            b = (byte)(cs1[0] & 0xff);
        }
        
        if (s1.Length > 1)
        {
            c = (byte)(cs1[1] >> 8);
            d = (byte)(cs1[1] & 0xff);
        }            
        ret=CalculateEx_2(array_dec, ref a, ref b, ref c, ref d, KeyPath, 16, 2000);
        // Local byte mixing applied after the device call; every step is cast back to byte, so all
        // four values stay in 0..255. The rotate on c uses 8-bit width: 0x81 becomes 0x03.
        b = (byte)(b ^ a);
        c = (byte)(c ^ b);
        a = (byte)(a ^ b);
        d = (byte)(d ^ b);
        c = (byte)((c << 1) | (c >> 7));
        a = (byte)(a ^ c);
        b = (byte)(b ^ 0x2f);
        a = (byte)(a ^ c);
        if (ret != 0)
        {
            LastError = ret;
            return null;
        }
        if (s1.Length > 0)
        {
            // Rebuilds each char as high byte a or c shifted left 8 OR'd with low byte b or d, the
            // reverse of the split above.
            cs1[0] = (char)(a << 8);
            cs1[0] = (char)(cs1[0] | b);
        }
        if (s1.Length > 1)
        {
            cs1[1] = (char)(c << 8);
            cs1[1] = (char)(cs1[1] | d);
        }
        if (s1.Length > 0)
        {
            s1 = new string(cs1);
        }

        cs2 = s2.ToCharArray();
        // a..d are not reset here, so when s2 has one char, c and d still hold the values left by
        // the s1 step and go into the second call.
        if (s2.Length > 0)
        {
            a = (byte)(cs2[0] >> 8);
            b = (byte)(cs2[0] & 0xff);
        }

        if (s2.Length > 1)
        {
            c = (byte)(cs2[1] >> 8);
            d = (byte)(cs2[1] & 0xff);
        }
        ret = CalculateEx_2(array_dec, ref a, ref b, ref c, ref d, KeyPath, 16, 2000);
        b = (byte)(b ^ a);
        c = (byte)(c ^ b);
        a = (byte)(a ^ b);
        d = (byte)(d ^ b);
        c = (byte)((c << 1) | (c >> 7));
        a = (byte)(a ^ c);
        b = (byte)(b ^ 0x2f);
        a = (byte)(a ^ c);
        if (ret != 0)
        {
            LastError = ret;
            return null;
        }
        if (s2.Length > 0)
        {
            cs2[0] = (char)(a << 8);
            cs2[0] = (char)(cs2[0] | b);
        }
        if (s2.Length > 1)
        {
            cs2[1] = (char)(c << 8);
            cs2[1] = (char)(cs2[1] | d);
        }
        if (s2.Length > 0)
        {
            s2 = new string(cs2);
        }
        return s1 + s2;

    }

    /// <summary>
    /// Transforms the first char of s1 (as a,b) and of s2 (as c,d) through the device and compares
    /// the results with string.CompareTo. Both failure paths return 0, the same value as an equal
    /// comparison, so callers must check YGetLastError to tell them apart.
    /// </summary>
    public int YCompareString(string s1,string s2)
    {
        
        Byte[] array_ele = { 0xa2, 0x5e, 0xf0, 0x05, 0x46, 0x22, 0x1b, 0xfb, 0x76, 0xde, 0x07, 0xa0, 0x20, 0x8e, 0x1e, 0x90 };
        Byte[] array_dec = new Byte[16];

        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return 0;
        LastError = 0;
        char[] cs1; char[] cs2;
        short a = 0; short b = 0; short c = 0; short d = 0; int ret = 0;
        cs1 = s1.ToCharArray();
        cs2 = s2.ToCharArray();
        // An empty string leaves its pair at 0 for the call and is compared as empty afterwards.
        if (s1.Length > 0)
        {
            a = (byte)(cs1[0] >> 8);
            b = (byte)(cs1[0] & 0xff);
        }
        if (s2.Length > 0)
        {
            c = (byte)(cs2[0] >> 8);
            d = (byte)(cs2[0] & 0xff);
        }
        ret = CalculateEx_2(array_dec, ref a, ref b, ref c, ref d, KeyPath, 16, 2000);
        // Mixes c with both low bytes b and d as well as constants, then folds the mixed c into a;
        // b and d themselves are not changed locally.
        a = (byte)(a ^ 0xe9);
        c = (byte)((c >> 1) | (c << 7));
        c = (byte)(c ^ 0x8c);
        c = (byte)(c ^ b);
        c = (byte)(c ^ 0x1d);
        c = (byte)(c ^ d);
        c = (byte)((c << 1) | (c >> 7));
        a = (byte)(a ^ c);
        if (ret != 0)
        {
            LastError = ret;
            return 0;
        }
        if (s1.Length > 0)
        {
            cs1[0] = (char)(a << 8);
            cs1[0] = (char)(cs1[0] | b);
        }
        // The rebuilt first char of s2 is written back only when s2 has more than one char; a
        // one-char s2 keeps its original char for the comparison.
        if(s2.Length>1)
        {
            cs2[0] = (char)(c << 8);
            cs2[0] = (char)(cs2[0] | d);
        }
        if (s1.Length > 0)
        {
            s1 = new string(cs1);
        }
        if (s2.Length > 0)
        {
            s2 = new string(cs2);
        }
        return s1.CompareTo(s2);
    }
    /// <summary>
    /// Transforms the first two chars of s1 through the device with its own table and mixing steps
    /// and returns the string with the rest unchanged. Returns "" if the table cannot be decrypted
    /// and null if CalculateEx_2 fails.
    /// </summary>
    public string Ystrcpy(string s1)
    {
        Byte[] array_ele = { 0x09, 0x4b, 0xaa, 0xc2, 0xc6, 0xcb, 0x72, 0xc9, 0x51, 0x2e, 0x36, 0x46, 0xc0, 0x9f, 0x4a, 0xb8 };
        Byte[] array_dec = new Byte[16]; 
       
        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return "";
        LastError = 0;
        char[] cs1;
        short a = 0; short b = 0; short c = 0; short d = 0; int ret = 0;
        cs1 = s1.ToCharArray();
       
        if (s1.Length > 0)
        {
            a = (byte)(cs1[0] >> 8);
            b = (byte)(cs1[0] & 0xff);
        }
       
        if (s1.Length > 1)
        {
            c = (byte)(cs1[1] >> 8);
            d = (byte)(cs1[1] & 0xff);
        }
        
        ret = CalculateEx_2(array_dec, ref a, ref b, ref c, ref d, KeyPath, 16, 2000);
        d = (byte)(d ^ 0x1d);
        b = (byte)(b ^ 0x5f);
        b = (byte)(b ^ c);
        a = (byte)((a << 1) | (a >> 7));
        d = (byte)(d ^ a);
        c = (byte)(c ^ b);
        a = (byte)(a ^ c);
        d = (byte)(d ^ c);
        if (ret != 0)
        {
            LastError = ret;
            return null;
        }
        if (s1.Length > 0)
        {
            cs1[0] = (char)(a << 8);
            cs1[0] = (char)(cs1[0] | b);
        }
        if(s1.Length>1)
        {
            cs1[1] = (char)(c << 8);
            cs1[1] = (char)(cs1[1] | d);
        }
        if (s1.Length > 0)
        {
            s1 = new string(cs1);
        }
        return s1;

    }


    /// <summary>
    /// When both inputs share a sign, each is split into a multiple of 120 and a remainder. Only
    /// remainderA, after a pre-mix, the device call and a post-mix, is added to the two multiples;
    /// remainderB reaches the result only through the call. Zero or mixed signs skip the device and
    /// return a + b directly.
    /// </summary>
    public long YAdd(long a, long b)
    {
        Byte[] array_ele = { 0xc9, 0x43, 0xab, 0x69, 0x9c, 0x29, 0xe8, 0xdb, 0x0d, 0x32, 0x82, 0x4d, 0x68, 0x11, 0x4b, 0x73 };
        Byte[] array_dec = new Byte[16]; 

        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return 0L;
        LastError = 0;
        bool negative = false;
        // Both negative values are negated so the remainders are nonnegative; the sum is negated
        // back at the end.
        if(a>0&&b>0||a<0&&b<0)
        {
            if(a<0&&b<0)
            {
                a = -a;
                b = -b;
                negative = true;
            }
        // Example: a=250, b=130 gives remainders 10 and 10, so a becomes 240 and b becomes 120,
        // and the result is 360 plus the final remainderA.
        short remainderA = (short)(a % 120); short remainderB = (short)(b % 120);           
        
         a = a - remainderA;
         b = b - remainderB; 
        int ret = 0; short first = 0;short second=0;
            
        Random rt = new Random();
        // Next(0,255) yields 0..254; these random bytes only fill the call's third and fourth
        // slots.
        first = (short)rt.Next(0,255);
        second = (short)rt.Next(0, 255);                           
            remainderA = (byte)((remainderA << 1) | (remainderA >> 7));
            remainderA = (byte)(remainderA ^ 0xb6);
            remainderA = (byte)(remainderA ^ 0x91);
            remainderA = (byte)(remainderA ^ 0x01);
            ret = CalculateEx_2(array_dec, ref remainderA, ref remainderB, ref first, ref second, KeyPath, 16, 2000);
            remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
            remainderA = (byte)(remainderA ^ 0x3b);
            remainderA = (byte)(remainderA ^ 0xc7);
        // A failed call is recorded in LastError, but the sum is still returned from whatever
        // remainderA holds.
        if (ret != 0)
        {
            LastError = ret;
        }

        if (negative)
            return -(remainderA + a + b);
        else
            return remainderA + a + b;
        }
        else
            return a + b;

    }
    /// <summary>
    /// Splits |a| into its low byte and the rest, sends the low byte with three random bytes
    /// through the device, mixes it and adds it back. Example: a=1000 gives remainderA=232 and
    /// a=768, so the result is 768 plus the mixed byte, negated if a was negative. Returns 0 on any
    /// failure.
    /// </summary>
    public long YSetValue(long a)
    {
        Byte[] array_ele = { 0x3e, 0x16, 0x87, 0x59, 0x00, 0xe6, 0xeb, 0x5d, 0x3c, 0xd9, 0x06, 0x00, 0x16, 0x6a, 0x86, 0x7c };
        Byte[] array_dec = new Byte[16];
       
        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return 0L;
        LastError = 0;
        bool negative = false;
            if (a < 0)
            {                
                a = -a;
                negative = true;
            }
        short remainderA = (short)(a % 256); 

        a = a - remainderA;

        int ret = 0; short first = 0; short second = 0; short third = 0;
        Random rt = new Random();
        first = (short)rt.Next(0, 255);
        second = (short)rt.Next(0, 255); 
        third = (short)rt.Next(0, 255);
        ret = CalculateEx_2(array_dec, ref remainderA, ref first, ref second, ref third, KeyPath, 16, 2000);
        short p1 = first; short p2 = second; short p3 = third;
      
            // Only the steps on remainderA affect the result: it is XORed with the device's first
            // output p1 and rotated left; p2 and p3 are computed but not returned.
            p3 = (byte)((p3 << 1) | (p3 >> 7));
            p2 = (byte)(p2 ^ p3);
            p2 = (byte)((p2 << 1) | (p2 >> 7));
            remainderA = (byte)(remainderA ^ p1);
            p3 = (byte)(p3 ^ 0xb6);
            p2 = (byte)((p2 >> 1) | (p2 << 7));
            p3 = (byte)(p3 ^ remainderA);
            remainderA = (byte)((remainderA << 1) | (remainderA >> 7));
       
        
        if (ret != 0)
        {
            LastError = ret;
            return 0;
        }
        if(negative)
        {
            return -(remainderA + a);
        }
        return remainderA + a;
    }
    /// <summary>
    /// For same-signed inputs the quotient is rebuilt as floor(|a|/|b|)+1 and sent in pieces
    /// through the device; otherwise a / b is returned directly, which throws DivideByZeroException
    /// when b is 0. Results below 0 on the device path are clamped to 0.
    /// </summary>
    public long YDivide(long a, long b)
    {
        Byte[] array_ele = { 0xf3, 0x68, 0x8b, 0x5d, 0x29, 0xd0, 0x63, 0xbb, 0x21, 0x31, 0x9a, 0x85, 0x22, 0x38, 0xcc, 0x71 };
        Byte[] array_dec = new Byte[16];

        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return 0L;
        LastError = 0;
        if (a > 0 && b > 0 || a < 0 && b < 0 )
        {
                        
            a = Math.Abs(a);
            b = Math.Abs(b);            
            // Example: a=10, b=3 gives (13)/3 = 4, then b is fixed at 1.
            a = (a + b) / b;
            b = 1;
            bool postive;
            // The low byte of that value is processed on the device and the rest (a multiple of
            // 256) is kept locally.
            short remainderA = (short)(a % 256);
            a = a - remainderA;      
            short secondB; 
            int ret = 0; 
            short first = 0; short second = 0;

            Random rt = new Random();
            first = (short)rt.Next(0, 255);
            second = (short)rt.Next(0, 255);

            // With remainderA above 1 it is sent directly and the result is a plus the mixed
            // value.
            if (remainderA > b)
            {
                secondB = (short)b;
                ret = CalculateEx_2(array_dec, ref remainderA, ref secondB, ref first, ref second, KeyPath, 16, 2000);
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)(remainderA ^ 0xa2);
                remainderA = (byte)(remainderA ^ 0xdf);
                remainderA = (byte)(remainderA ^ second);
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)(remainderA ^ secondB);
                remainderA = (byte)((remainderA << 1) | (remainderA >> 7));             
                postive =true;
            }
            else
            {
                // With remainderA of 0 or 1 the roles swap: b takes that remainder and 1 is sent
                // in its place, and the result is a minus the mixed value.
                secondB = (short)b;
                b = remainderA;
                remainderA = secondB;
                ret = CalculateEx_2(array_dec, ref remainderA, ref secondB, ref first, ref second, KeyPath, 16, 2000);
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)(remainderA ^ 0xa2);
                remainderA = (byte)(remainderA ^ 0xdf);
                remainderA = (byte)(remainderA ^ second);
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)(remainderA ^ secondB);
                remainderA = (byte)((remainderA << 1) | (remainderA >> 7));  
                postive = false;                              
            }
            // b is overwritten after the branches, but both return paths use only a and
            // remainderA.
            b = secondB;
            if (ret != 0)
            {
                LastError = ret;
            }
            if (postive)
            {
                if (a + remainderA < 0)
                    return 0L;
                else
                    return a + remainderA;
            }
            else
            {
                if (a - remainderA < 0)
                    return 0L;
                else
                    return a - remainderA;
            }
               
        }
        return a / b;
    }
	   /// <summary>
	   /// For same-signed inputs, |a|·|b| is rewritten as |a|·(|b|-1) plus |a| so the two addends
	   /// can be split into multiples of 120 and remainders. Example: a=7, b=5 gives a=28 and b=7,
	   /// whose sum is 35. Zero or mixed signs return a * b directly.
	   /// </summary>
	   public long YMultiply(long a, long b)
    {
        Byte[] array_ele = { 0xa2, 0xcc, 0x8b, 0x3f, 0xf0, 0x36, 0x99, 0x1a, 0x48, 0x70, 0x17, 0xcb, 0x11, 0x0a, 0x6a, 0x1d };
        Byte[] array_dec = new Byte[16]; 
       LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return 0L;
        LastError = 0;

        if (a > 0 && b > 0 || a < 0 && b < 0)
        {

            a = Math.Abs(a);
            b = Math.Abs(b);
            long tempB = a;
            a = a * (b - 1);
            b = tempB;
            // Example: a=200, b=3 gives a=400 and b=200, so the remainders are 40 and 80 and the
            // kept multiples are 360 and 120.
            short remainderA = (short)(a % 120);
            short remainderB = (short)(b % 120);
     
            a = a - remainderA;          
            b = b - remainderB;
            int ret = 0; 
            short first = 0; short second = 0;

            Random rt = new Random();
            first = (short)rt.Next(0, 255);
            second = (short)rt.Next(0, 255);

            // Pre-mix of remainderA with constants and remainderB; unlike YAdd no local step
            // follows the device call, so its output is added as is.
            remainderA = (byte)(remainderA ^ 0x0C);
            remainderA = (byte)((remainderA << 1) | (remainderA >> 7));
            remainderA = (byte)(remainderA ^ 0x6a);
            remainderA = (byte)(remainderA ^ remainderB);
            remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
            remainderA = (byte)(remainderA ^ remainderB);
            remainderA = (byte)((remainderA >> 1) | (remainderA << 7));

            
            ret = CalculateEx_2(array_dec, ref remainderA, ref remainderB, ref first, ref second, KeyPath, 16, 2000);
            // A failed call sets LastError but the sum is still returned.
            if (ret != 0)
            {
                LastError = ret;
            }

           
            return remainderA + a + b;
               
        }
        return a * b;
    }
    /// <summary>
    /// For same-signed inputs, each value is split into a multiple of 256 and its low byte. The
    /// larger low byte goes through the same pre-mix, device call and post-mix, and is added to or
    /// subtracted from the difference of the multiples. Zero or mixed signs return a - b directly.
    /// </summary>
    public long YDecrease(long a,long b)
    {
        Byte[] array_ele = { 0x056, 0x099, 0x052, 0x0c1, 0x06f, 0x02f, 0x09c, 0x061, 0x0dc, 0x0ee, 0x0bb, 0x04a, 0x023, 0x0af, 0x048, 0x0ad };
        Byte[] array_dec = new Byte[16]; 

        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return 0L;

        bool postive;bool negative=false;
        
        LastError = 0;

        if (a > 0 && b > 0 || a < 0 && b < 0)
        {

            if (a < 0 && b < 0)
            {
                a = -a;
                b = -b;
                negative = true;
            }

            // Example: a=1000, b=300 gives remainders 232 and 44 and multiples 768 and 256, so a -
            // b is 512 and the larger remainder 232 takes the first branch.
            short remainderA = (short)(a % 256); 
            short remainderB = (short)(b % 256);
            

            a = a - remainderA;
            b = b - remainderB;

            int ret = 0; 
            short first = 0; short second = 0;

            Random rt = new Random();
            first= (short)rt.Next(0, 255);
            second = (short)rt.Next(0, 255);
            if (remainderA > remainderB)
            {
                remainderA = (byte)(remainderA ^ 0xf6);
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)(remainderA ^ first);
                remainderA =  (byte)(remainderA ^ 0xd9);
                ret = CalculateEx_2(array_dec, ref remainderA, ref remainderB, ref first, ref second, KeyPath, 16, 2000);

                remainderA = (byte)(remainderA ^ 0xae);
                remainderA = (byte)((remainderA << 1) | (remainderA >> 7));
                postive = true;                

            }
            else
            {
                // Swapping ensures the larger remainder is the one mixed and sent; postive=false
                // then makes it subtracted instead of added.
                short tmp = remainderB;
                remainderB = remainderA;
                remainderA = tmp;

                remainderA = (byte)(remainderA ^ 0xf6);
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)((remainderA >> 1) | (remainderA << 7));
                remainderA = (byte)(remainderA ^ first);
                remainderA = (byte)(remainderA ^ 0xd9);
                ret = CalculateEx_2(array_dec, ref remainderA, ref remainderB, ref first, ref second, KeyPath, 16, 2000);

                remainderA = (byte)(remainderA ^ 0xae);
                remainderA = (byte)((remainderA << 1) | (remainderA >> 7)); 
                postive = false;              
            }

            if (ret != 0)
            {
                LastError = ret;
            }
            // Both negative inputs were negated at the start, so the chosen formula is negated
            // back here.
            if (postive)
            {
                if (negative)
                    return -(a - b + remainderA);
                else
                    return a - b + remainderA;
            }
            else
            {
                if (negative)
                    return -(a - b - remainderA);
                else
                    return a - b - remainderA;
            }
        }
        return a - b;
    }
    
	
	/// <summary>
	/// Compares p1 with p2 using "&gt;", "&lt;" or "=". When both share a sign, p1 is first
	/// replaced by a device-transformed value built from its low four bytes, while p2 is compared
	/// as its absolute value. Any other exp, including null, sets LastError to -3 and returns
	/// false.
	/// </summary>
	public bool compare(long p1,long p2,string exp)
    {
        Byte[] array_ele = { 0x11, 0x09, 0x061, 0x06c, 0x02c, 0x082, 0x0aa, 0x08, 0x02d, 0x03f, 0x02a, 0x0da, 0x059, 0x0b5, 0x025, 0x15 };
        Byte[] array_dec = new Byte[16];
        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return false;
        if(p1>0&&p2>0||p1<0&&p2<0)
        {
            p1= Math.Abs(p1);
            p2 = Math.Abs(p2);
            int ret = 0;
            // Bytes are taken lowest first: p1=0x01020304 gives a=0x04, b=0x03, c=0x02, d=0x01.
            // Bits above 32 are dropped.
            Int16 a = (byte)p1;
            Int16 b = (byte)(p1 >> 8);
            Int16 c = (byte)(p1 >> 16);
            Int16 d = (byte)(p1 >> 24);
            ret = CalculateEx_2(array_dec, ref a, ref b, ref c, ref d, KeyPath, 16, 2000);
            if(ret!=0)
            {
                LastError = ret;
                return false;
            }
            // The mixing runs on 64-bit copies so the shifts when reassembling cannot overflow a
            // 16-bit value.
            Int64 a_1 = a;Int64 b_1 = b; Int64 c_1 = c;Int64 d_1=d;
            c_1 = (byte)(c_1 ^ b_1);
            d_1 = (byte)((d_1 >> 1) | (d_1 << 7));
            c_1 = (byte)(c_1 ^ a_1);
            d_1 = (byte)(d_1 ^ 0xa7);
            c_1 = (byte)(c_1 ^ a_1);
            b_1 = (byte)((b_1 >> 1) | (b_1 << 7));
            b_1 = (byte)(b_1 ^ d_1);
            d_1 = (byte)(d_1 ^ b_1);
            
            // The rebuilt p1 fits in 32 bits, since each part was cast to byte and shifted by 0,
            // 8, 16 or 24.
            p1 = a_1 |(b_1<<8) | (c_1<<16)|(d_1<<24);


        }
        
        switch (exp)
        {
            case ">":
                return p1 > p2;
            case "<":
                return p1 < p2;
            case "=":
                return p1 == p2;
            default:
                LastError = -3;
                return false;
        }
    }
	
	/// <summary>
	/// Challenge test: four random bytes go to the device as copies, the originals are transformed
	/// by a fixed local sequence, and the key passes only if all four local results equal the
	/// device outputs. Returns false if the table cannot be decrypted or the call fails.
	/// </summary>
	public bool CheckKey()
    {
        Byte[] array_ele = { 0x38, 0x0f, 0x28, 0x92, 0x35, 0x92, 0xd6, 0x1c, 0x6f, 0x52, 0xb6, 0xe9, 0x09, 0xd2, 0xb1, 0xba };
        Byte[] array_dec = new Byte[16]; 

        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return false;
        Random rt=new Random();
        
        short a=(short)rt.Next(0, 255);
        short b = (short)rt.Next(0, 255);
        short c = (short)rt.Next(0, 255);
        short d = (short)rt.Next(0, 255);
        // Copies are passed by reference so the call's outputs do not overwrite the inputs the
        // local sequence needs.
        short _a = a, _b = b, _c = c, _d = d;
        LastError = CalculateEx_2(array_dec, ref  _a, ref  _b, ref  _c, ref  _d, KeyPath, 16, 2000);
        if (LastError != 0)
            return false;
        c = (byte)(c ^ d);
        b = (byte)(b ^ c);
        c = (byte)(c ^ a);
        b = (byte)((b >> 1) | (b << 7));
        a = (byte)(a ^ b);
        b = (byte)(b ^ d);
        d = (byte)((d << 1) | (d >> 7));
        c = (byte)((c << 1) | (c >> 7));
        if (a == _a && b == _b && c == _c && d == _d)
            return true;
        else
            return false;
    }
	
	/// <summary>
	/// Encodes each bool as 0 or 1 and sends both with two random bytes through the device. The
	/// returned A is rotated and XORed with constants and with C and D as the call left them. The
	/// result is true only when A ends as exactly 1.
	/// </summary>
	public bool Yor(bool a,bool b)
    {
        Byte[] array_ele = { 0x4a, 0x0cc, 0x090, 0x0f5, 0x074, 0x37, 0x1a, 0x51, 0x4d, 0x72, 0x13, 0x46, 0x6a, 0x8f, 0xc0, 0x57 };
        Byte[] array_dec = new Byte[16];
        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return false;
        LastError = 0;
        short A, B;
        if (a)
            A = 1;
        else
            A = 0;
        if (b)
            B = 1;
        else
            B = 0;
        int ret;Random rt = new Random();
        short C = (short)rt.Next(0, 255);
        short D = (short)rt.Next(0, 255);
        ret = CalculateEx_2(array_dec, ref A, ref B, ref C, ref D, KeyPath, 16, 2000);
         A = (byte)((A >> 1) | (A << 7));
        A = (byte)((A >> 1) | (A << 7));
        A = (byte)(A ^ 0xfa);
        A = (byte)((A >> 1) | (A << 7));
           A = (byte)(A ^ C);
        A = (byte)((A >> 1) | (A << 7));
        A = (byte)(A ^ D);
        // A failed call sets LastError but the result is still taken from A.
        if (ret != 0)
        {
            LastError = ret;
        }
        if (A == 1)
            return true;
        else
            return false;

    }
  
    /// <summary>
    /// Like Yor, but A is first mixed with C, B, D and constants before the call, and only one
    /// rotate follows it. The result is true only when the returned A, rotated once, equals 1; a
    /// failed call is recorded without changing the return path.
    /// </summary>
    public bool YAnd(bool a,bool b)
    {
        Byte[] array_ele = { 0x36, 0x0c9, 0x019, 0xda, 0xf6, 0x0c9, 0x068, 0x31, 0x5a, 0x0cc, 0x08c, 0x06, 0x046, 0x36, 0x9e, 0x7d };
        Byte[] array_dec = new Byte[16];
        LastError = E_Dec_6(E_Hkey, E_Lkey, array_ele, array_dec, KeyPath);
        if (LastError != 0)
            return false;
        LastError = 0;
        short A, B;
        if (a)
            A = 1;
        else
            A = 0;
        if (b)
            B = 1;
        else
            B = 0;
        int ret; Random rt = new Random();
        short C = (short)rt.Next(0, 255);
        short D = (short)rt.Next(0, 255);
        A = (byte)(A ^ C);
        A = (byte)(A ^ B);
        A = (byte)(A ^ D);
        A = (byte)((A << 1) | (A >> 7));
        A = (byte)(A ^ 0x4b);
        A = (byte)((A << 1) | (A >> 7));
        ret = CalculateEx_2(array_dec, ref A, ref B, ref C, ref D, KeyPath, 16, 2000);
        A = (byte)((A << 1) | (A >> 7));
        if (ret != 0)
        {
            LastError = ret;
        }
        if (A == 1)
            return true;
        else
            return false;
    }
}
