// Stand-in for Tws, the USB dongle's library (a device). It finds no dongle: every call fails
// with a non-zero code, so the program runs as the trial edition (EssInfo.state 3).
public class Tws
{
    const int NoDongle = -1;

    public int FindPort(int start, ref string keyPath) { return NoDongle; }
    public int EncString_New(string inString, ref string outString, string keyPath) { return NoDongle; }
    public int GetID(ref int id1, ref int id2, string keyPath) { return NoDongle; }
    public int YReadString(ref string outString, int address, int length, string hKey, string lKey, string keyPath) { return NoDongle; }
    public int YWriteString(string inString, int address, string hKey, string lKey, string keyPath) { return NoDongle; }
}
