using System;
using System.Runtime.InteropServices;

namespace DORDEREX.Stress
{
    /// <summary>Windows hook types (SetWindowsHookEx idHook).</summary>
    internal enum HookType
    {
        WH_KEYBOARD = 2,
        WH_GETMESSAGE = 3,
        WH_MOUSE = 7
    }

    /// <summary>
    /// A hook on this thread's messages (SetWindowsHookEx with the thread id): each call raises HookInvoked; a handler
    /// that sets HookEventProcessed swallows the message, otherwise it goes on to the next hook.
    /// </summary>
    internal class LocalWindowsHook
    {
        public delegate void HookEventHandler(object sender, HookEventArgs e);

        public event HookEventHandler HookInvoked;

        private delegate int HookProc(int code, IntPtr wParam, IntPtr lParam);

        [DllImport("user32.dll")]
        private static extern IntPtr SetWindowsHookEx(HookType code, HookProc func, IntPtr hInstance, int threadID);

        [DllImport("user32.dll")]
        private static extern int UnhookWindowsHookEx(IntPtr hhook);

        [DllImport("user32.dll")]
        private static extern int CallNextHookEx(IntPtr hhook, int code, IntPtr wParam, IntPtr lParam);

        [DllImport("kernel32.dll")]
        private static extern int GetCurrentThreadId();

        private readonly HookType m_HookType;
        private readonly HookProc m_Filter;
        private IntPtr m_Hook = IntPtr.Zero;

        public LocalWindowsHook(HookType hook)
        {
            m_HookType = hook;
            m_Filter = new HookProc(CoreHookProc);
        }

        /// <summary>Set by a handler that has dealt with the message, so that it goes no further.</summary>
        public bool HookEventProcessed { get; set; }

        public void Install()
        {
            m_Hook = SetWindowsHookEx(m_HookType, m_Filter, IntPtr.Zero, GetCurrentThreadId());
        }

        public void Uninstall()
        {
            if (m_Hook != IntPtr.Zero)
            {
                UnhookWindowsHookEx(m_Hook);
                m_Hook = IntPtr.Zero;
            }
        }

        private int CoreHookProc(int code, IntPtr wParam, IntPtr lParam)
        {
            if (code < 0)
                return CallNextHookEx(m_Hook, code, wParam, lParam);
            HookEventProcessed = false;
            if (HookInvoked != null)
                HookInvoked(this, new HookEventArgs { HookCode = code, wParam = wParam, lParam = lParam });
            return HookEventProcessed ? 1 : CallNextHookEx(m_Hook, code, wParam, lParam);
        }
    }
}
