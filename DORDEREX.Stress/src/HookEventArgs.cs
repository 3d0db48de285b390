/*
 * Carries a hook code and two pointer-sized parameters as event data.
 */
using System;

namespace DORDEREX.Stress
{
    class HookEventArgs : EventArgs
    {
        public int HookCode;
        public IntPtr wParam;
        public IntPtr lParam;
    }
}
