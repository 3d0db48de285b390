// GalraNo.Controls.UITheme: the window messages that HotTrackPanel switches on, written from its calls.
namespace GalraNo.Controls.UITheme
{
    /// <summary>
    /// Win32 window message ids used by the hot-track controls.
    /// </summary>
    public enum WindowMessageFlags : uint
    {
        WM_MOUSEMOVE = 0x0200,
        WM_MOUSELEAVE = 0x02A3
    }
}
