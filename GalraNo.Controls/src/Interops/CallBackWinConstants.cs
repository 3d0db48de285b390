// GalraNo.Controls.Interops: the window message constants that NGSplitter switches on, written from its calls.
namespace GalraNo.Controls.Interops
{
    /// <summary>
    /// Win32 window message ids, as constants for switch statements on Message.Msg.
    /// </summary>
    public static class CallBackWinConstants
    {
        public const int WM_MOUSEMOVE = 0x0200;
        public const int WM_MOUSELEAVE = 0x02A3;
    }
}
