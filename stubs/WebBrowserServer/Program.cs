// Stand-in for WebBrowserServer.exe, a companion program of the main window that can't be had here.
// Program.Main starts only where this file stands beside UI.exe; the stand-in itself does nothing.
static class Program
{
    static void Main() { }
}
