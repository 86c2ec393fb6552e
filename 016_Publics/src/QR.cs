/*
 * Shared texts: a message-box caption and a CAD command-line prompt, kept as static fields that
 * can be changed.
 */
namespace Publics
{
    /// <summary>提示框标题</summary>
    public static class QR
    {
        public static string sojf = "提示";
    }

    /// <summary>CAD 命令行提示</summary>
    public static class Commands
    {
        public static string pillar_xzcl = "请点选柱大样插入点";
    }
}
