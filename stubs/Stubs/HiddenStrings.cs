// Stand-ins for the lookups through which the code hides its own strings. They decode nothing
// and hold none of the program's texts: each returns a token made from its number alone, the same
// token for the same number.
namespace q3uifC6dT931xg0UY6
{
    public static class KYJngMCOCJNSf8T7gH
    {
        public static string Ushn1vyok(int id) { return "#" + id.ToString("X"); }

        /// <summary>
        /// The same lookup for a text the code holds scrambled (the main window's folder and image
        /// names): a token made from the scrambled text (its FNV-1a hash), e.g. "#1F0A33C2".
        /// </summary>
        public static string Ushn1vyok(string hidden)
        {
            uint h = 2166136261;
            foreach (char c in hidden) h = (h ^ c) * 16777619;
            return "#" + h.ToString("X8");
        }
    }
}

namespace Wb_bangzhu
{
    public static class DialogContent
    {
        public static string Ushn1vyok(int id) { return q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(id); }
    }
}

namespace dradatra.CSShareDateStatic
{
    /// <summary>Stand-in for softkey's message-text lookup: it returns its key.</summary>
    public static class CELanguageSet
    {
        public static string Language(string key) { return key; }
    }
}

// The VB parts' lookup of the same hidden strings (015 Property.vb): the same stand-in.
namespace 管理设置
{
    public static class 管理设置
    {
        public static string Ushn1vyok(int id) { return q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(id); }
    }
}
